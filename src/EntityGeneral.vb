''' <summary>
''' Reads database connection settings and a default file name from INI files, querying the file
''' again on each property read and keeping the last result in its backing field. Connection values
''' come from the "Setting Database" section of IniFileRegisterPath, which must be assigned before
''' those properties are read. User name and password are passed through SecuritySetting.Decrypt.
''' The file name comes from Default.ini in the application directory.
''' </summary>
Public Class EntityGeneral
    Public IniFileDefaultFile As New IniFile(My.Application.Info.DirectoryPath & "\\Default.ini")
    Public IniFileRegisterPath As IniFile

    Private m_servername As String
    Private m_databasename As String
    Private m_username As String
    Private m_password As String
    Private m_port As String
    Public m_filename As String
    Public m_default = My.Application.Info.DirectoryPath & "\\Default.ini"
    Private m_security As New SecuritySetting
    Private m_registertop As String

    Default Public ReadOnly Property GetStringRegisterTOP(ByVal strSection As String, ByVal strKey As String) As String
        Get
            Dim strValue As String
            ' The last two characters of the key are dropped before the lookup, so key "TopX1"
            ' reads entry "Top".
            strValue = IniFileRegisterPath.GetString(strSection, Left(strKey, Len(strKey) - 2))
            ' The first two characters of the stored value are dropped, so "abcd" returns "cd".
            m_registertop = Right(strValue, Len(strValue) - 2)
            Return m_registertop

        End Get
    End Property

    Public ReadOnly Property servername() As String
        Get
            m_servername = IniFileRegisterPath.GetString("Setting Database", "Server Name")
            Return m_servername
        End Get
    End Property

    Public ReadOnly Property databasename() As String
        Get
            m_databasename = IniFileRegisterPath.GetString("Setting Database", "Database Name")
            Return m_databasename
        End Get
    End Property

    Public ReadOnly Property username() As String
        Get
            m_username = m_security.Decrypt(IniFileRegisterPath.GetString("Setting Database", "User Name"))
            Return m_username
        End Get
    End Property

    Public ReadOnly Property password() As String
        Get
            m_password = m_security.Decrypt(IniFileRegisterPath.GetString("Setting Database", "Password"))
            Return m_password
        End Get
    End Property

    Public ReadOnly Property port() As String
        Get
            m_port = IniFileRegisterPath.GetString("Setting Database", "Port")
            Return m_port
        End Get
    End Property

    Public ReadOnly Property filename() As String
        Get
            m_filename = IniFileDefaultFile.GetString("Default", "FileName")
            Return m_filename
        End Get
    End Property

End Class
