Imports System.IO.Compression
Imports System.Reflection
Imports MySql.Data.MySqlClient

''' <summary>
''' Lays out the program's folder, the TOP database and the patches for a test, and drives the
''' program's own forms as a user does. The program's folder is this output folder, where the console
''' runner starts. The database is the one the README prepares.
''' </summary>
Public MustInherit Class ProgramFixture
    Implements IDisposable

    Protected Const ConnectionString As String = "server=localhost;database=TOP;user id=topupdate;password=topupdate"
    Protected Const AnyMember As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Static
    Protected ReadOnly ProgramFolder As String = Path.GetDirectoryName(GetType(frmRegister).Assembly.Location)
    Protected ReadOnly PatchFolder As String = Path.Combine(ProgramFolder, "Patches")
    Protected ReadOnly WorkFolder As String = If(Environment.GetEnvironmentVariable("TOPUPDATE_CHILD"), Path.Combine(Path.GetTempPath(), "topupdate-" & Guid.NewGuid().ToString("N")))
    Protected ReadOnly Repository As String = WorkFolder & "/repository/"
    Protected ReadOnly ReportFolder As String = WorkFolder & "/reports/"

    Protected Sub New()
        For Each strFile In Directory.GetFiles(ProgramFolder, "*.ini").Concat(Directory.GetFiles(ProgramFolder, "ErrList.txt"))
            File.Delete(strFile)
        Next
        If Directory.Exists(PatchFolder) Then Directory.Delete(PatchFolder, True)
        Directory.CreateDirectory(PatchFolder)
        Directory.CreateDirectory(Repository)
        Directory.CreateDirectory(ReportFolder)
        Sql("DROP PROCEDURE IF EXISTS TOPUPDATE_VERSION")
        Sql("DELETE FROM COMPANY")
        Sql("DELETE FROM COMPBRANCH")
        Sql("INSERT INTO COMPANY (REPOSITORY, VERSION) VALUES (@p0, @p1)", Repository, "2.0")
        Sql("INSERT INTO COMPBRANCH (TKOUTDIR) VALUES (@p0)", ReportFolder)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        FormsProperty("frmUpdateTOPVersion").SetValue(MyForms, Nothing)
        FormsProperty("frmRegister").SetValue(MyForms, Nothing)
        Directory.Delete(WorkFolder, True)
    End Sub

    Protected Function Sql(ByVal strSql As String, ByVal ParamArray values() As Object) As Object
        Using connection As New MySqlConnection(ConnectionString), command As New MySqlCommand(strSql, connection)
            For i As Integer = 0 To values.Length - 1
                command.Parameters.AddWithValue("@p" & i, values(i))
            Next
            connection.Open()
            Return command.ExecuteScalar()
        End Using
    End Function

    ''' <summary>
    ''' A settings file written as frmRegister.cmdOk_Click writes it: the encrypted licence keys and
    ''' values in the section "" and the database settings in "Setting Database". Default.ini names it
    ''' when asked.
    ''' </summary>
    Protected Sub WriteSettingsFile(ByVal strName As String, ByVal strCompID As String, Optional ByVal boolDefault As Boolean = True)
        Dim security As New Security
        Dim ini As New IniFile(Path.Combine(ProgramFolder, strName))
        For Each pair In {({"COMPID", strCompID}), ({"SERIALNUMBER", "SN-" & strCompID}), ({"MACADDRESS", ""})}
            ini.WriteString("", security.Encrypt(pair(0)), security.Encrypt(pair(1)))
        Next
        ini.WriteString("Setting Database", "Server Name", "localhost")
        ini.WriteString("Setting Database", "Database Name", "TOP")
        Dim setting As New SecuritySetting
        ini.WriteString("Setting Database", "User Name", setting.Encrypt("topupdate"))
        ini.WriteString("Setting Database", "Password", setting.Encrypt("topupdate"))
        ini.WriteString("Setting Database", "Port", "3306")
        If boolDefault Then Call New IniFile(Path.Combine(ProgramFolder, "Default.ini")).WriteString("Default", "FileName", strName)
    End Sub

    ''' <summary>
    ''' A patch archive in the Patches folder, as the licence web service serves it: the update script
    ''' and the Update Report folder with its ReportCustom folder.
    ''' </summary>
    Protected Sub WritePatch(ByVal strVersion As String, ByVal strScript As String)
        Dim strSource As String = Path.Combine(WorkFolder, "patch-" & strVersion)
        Directory.CreateDirectory(Path.Combine(strSource, "Update TOP"))
        Directory.CreateDirectory(Path.Combine(strSource, "Update Report", "ReportCustom"))
        File.WriteAllText(Path.Combine(strSource, "Update TOP", "UpdateTOP.TOP"), strScript)
        File.WriteAllText(Path.Combine(strSource, "Update Report", "Sales.rpt"), "report " & strVersion)
        File.WriteAllText(Path.Combine(strSource, "Update Report", "ReportCustom", "Custom.rpt"), "custom " & strVersion)
        ZipFile.CreateFromDirectory(strSource, Path.Combine(PatchFolder, strVersion & ".zip"))
    End Sub

    ''' <summary>
    ''' The program's own frmRegister (My.Forms.frmRegister), made anew and shown.
    ''' </summary>
    Protected Function StartProgram() As frmRegister
        FormsProperty("frmRegister").SetValue(MyForms, Nothing)
        Dim form As frmRegister = FormsProperty("frmRegister").GetValue(MyForms)
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    ''' <summary>
    ''' Runs an action of the program and answers each message box and file dialog it opens: a message
    ''' box with reply, a file dialog with strFile. Returns the messages shown.
    ''' </summary>
    Protected Function Answer(ByVal action As Action, Optional ByVal reply As DialogResult = DialogResult.OK, Optional ByVal strFile As String = Nothing) As List(Of String)
        Dim messages As New List(Of String)
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   For Each form As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                       If form.GetType().Name = "MessageBoxForm" Then
                                           messages.Add(Member(form, "msgbox_text"))
                                           form.DialogResult = reply
                                       ElseIf form.GetType().Name = "DialogForm" Then
                                           Member(Member(form, "owner"), "fileNameComboBox").Text = strFile
                                           Member(Member(form, "owner"), "openSaveButton").PerformClick()
                                       End If
                                   Next
                               End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Dispose()
        End Try
        Return messages
    End Function

    ''' <summary>
    ''' A field or property that a test reads, private ones and those of base classes included.
    ''' </summary>
    Protected Shared Function Member(ByVal target As Object, ByVal strName As String) As Object
        Dim type As Type = target.GetType()
        Do
            Dim field As FieldInfo = type.GetField(strName, AnyMember)
            If field IsNot Nothing Then Return field.GetValue(target)
            Dim [property] As PropertyInfo = type.GetProperty(strName, AnyMember)
            If [property] IsNot Nothing Then Return [property].GetValue(target)
            type = type.BaseType
        Loop
    End Function

    Protected Shared Function Texts(ByVal form As Object, ByVal ParamArray fields() As String) As IEnumerable(Of String)
        Return fields.Select(Function(f) CStr(Member(form, f).Text))
    End Function

    Protected ReadOnly Property InChild As Boolean = Environment.GetEnvironmentVariable("TOPUPDATE_CHILD") IsNot Nothing

    ''' <summary>
    ''' Runs a test of this class again in a child process, the console runner in the program's
    ''' folder, with TOPUPDATE_CHILD naming this work folder. True when the child ended, within a
    ''' minute, without finishing the test.
    ''' </summary>
    Protected Function EndedInChild(ByVal strMethod As String) As Boolean
        Dim child As New ProcessStartInfo("mono", "xunit.console.exe TOPUpdate.Tests.dll -noshadow -noappdomain -method " & Me.GetType().FullName & "." & strMethod) With {
            .WorkingDirectory = ProgramFolder, .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        child.EnvironmentVariables("TOPUPDATE_CHILD") = WorkFolder
        Using process As Process = Process.Start(child)
            Dim strOutput As String = process.StandardOutput.ReadToEnd() & process.StandardError.ReadToEnd()
            Return process.WaitForExit(60000) AndAlso Not strOutput.Contains("Finished:")
        End Using
    End Function

    Protected Shared Function Run(ByVal target As Object, ByVal strMethod As String) As Object
        Return target.GetType().GetMethod(strMethod, AnyMember).Invoke(target, Nothing)
    End Function

    Private ReadOnly Property MyForms As Object
        Get
            Return GetType(frmRegister).Assembly.GetType("TOPUpdate.My.MyProject").GetProperty("Forms", AnyMember).GetValue(Nothing)
        End Get
    End Property

    Private Function FormsProperty(ByVal strForm As String) As PropertyInfo
        Return MyForms.GetType().GetProperty(strForm, AnyMember)
    End Function
End Class
