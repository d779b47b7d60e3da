''' <summary>
''' Encrypts the database user name and password of the settings file as Security does, under a key
''' of its own, so that neither class decrypts the other's values.
''' </summary>
Public Class SecuritySetting
    Inherits Security

    Public Sub New()
        MyBase.New("TOP Update database setting")
    End Sub
End Class
