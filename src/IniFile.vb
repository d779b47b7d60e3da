Imports System.Text

Public Class IniFile
    ''' <summary>
    ''' Both API functions are declared Ansi, so strings are marshalled through the ANSI code page
    ''' rather than passed as Unicode.
    ''' </summary>
    Private Declare Ansi Function GetPrivateProfileString Lib "kernel32.dll" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As StringBuilder, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
    Private Declare Ansi Function WritePrivateProfileString Lib "kernel32.dll" Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer
    Private strFilename As String

    Public Sub New(ByVal Filename As String)
        strFilename = Filename
    End Sub

    Public ReadOnly Property FileName() As String
        Get
            Return strFilename
        End Get
    End Property

    Public Function GetString(ByVal Section As String, ByVal Key As String) As String
        ' The API writes at most Capacity minus one characters plus a terminator, so values longer
        ' than 255 characters come back truncated. A missing section or key yields the empty
        ' default passed below.
        Dim RetVal As New StringBuilder(256)
        Dim v As Integer
        v = GetPrivateProfileString(Section, Key, "", RetVal, RetVal.Capacity, strFilename)
        If v > 0 Then GetString = Left(RetVal.ToString, v)
        GetString = RetVal.ToString
    End Function

    ''' <summary>
    ''' The API adds or replaces Key under Section, and it creates the file and the section when
    ''' they do not exist yet.
    ''' </summary>
    Public Sub WriteString(ByVal Section As String, ByVal Key As String, ByVal Value As String)
        WritePrivateProfileString(Section, Key, Value, strFilename)
    End Sub

End Class
