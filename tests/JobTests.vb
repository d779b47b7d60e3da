''' <summary>
''' One test for each thing the program does, through its own forms.
''' </summary>
Public Class JobTests
    Inherits ProgramFixture

    ''' <summary>
    ''' Startup loads the settings file that Default.ini's FileName names. When that file does not
    ''' exist, the form stays on the first page with the second page disabled.
    ''' </summary>
    <Fact>
    Public Sub StartFirstRunShowsCompanyPageAndLoadFileOnlyForSeveralSettingsFiles()
        ' False keeps this file out of Default.ini, which the next line points at a missing file
        ' instead.
        WriteSettingsFile("First.ini", "C001", False)
        Call New IniFile(Path.Combine(ProgramFolder, "Default.ini")).WriteString("Default", "FileName", "Missing.ini")
        Dim form As frmRegister = StartProgram()
        Dim pages As Object = Member(form, "RadPageView1")
        Assert.Same(pages.Pages(0), pages.SelectedPage)
        Assert.False(pages.Pages(1).Enabled)
        Assert.False(Member(form, "cmdLoadFile").Visible)

        ' A second settings file beside First.ini and Default.ini is enough for a newly started
        ' form to show cmdLoadFile; with only one it stays hidden.
        WriteSettingsFile("Second.ini", "C002", False)
        Assert.True(Member(StartProgram(), "cmdLoadFile").Visible)
    End Sub

    <Fact>
    Public Sub RegisterAsksForEachBlankFieldThenIsRefusedByTheLicenceCheck()
        Dim form As frmRegister = StartProgram()
        Dim fields() As String = {"txtCompID", "txtSerialNumber", "txtServerName", "txtDatabaseName", "txtUserName", "txtPassword"}
        Dim blank() As String = {"Comp ID can not be blank ", "Serial Number can not be blank", "Server Name can not be blank",
                                 "Database Name can not be blank", "User Name can not be blank", "Password can not be blank"}
        ' Each pass blanks one field and fills the rest with x, so exactly one message is
        ' expected, the one for that field; the first message's trailing space must match too.
        For i As Integer = 0 To fields.Length - 1
            For Each strField In fields
                Member(form, strField).Text = If(strField = fields(i), "", "x")
            Next
            Assert.Equal({blank(i)}, Answer(Sub() Member(form, "cmdOk").PerformClick()))
        Next

        ' With every field filled the form reaches the licence check, which the licence stub
        ' always refuses, so no settings file may be written.
        Member(form, "txtPassword").Text = "x"
        Assert.Equal({"Invalid TOP Update"}, Answer(Sub() Member(form, "cmdOk").PerformClick()))
        Assert.Empty(Directory.GetFiles(ProgramFolder, "*.ini"))
    End Sub

    <Fact>
    Public Sub CancelClosesTheWindow()
        ' Closing a form shown without ShowDialog disposes it, so IsDisposed is the sign that the
        ' window closed.
        Dim form As frmRegister = StartProgram()
        Member(form, "cmdCancel").PerformClick()
        Assert.True(form.IsDisposed)
    End Sub

    <Fact>
    Public Sub LoadFileFillsTheFieldsAndMakesTheFileTheDefault()
        WriteSettingsFile("First.ini", "C001", False)
        WriteSettingsFile("Second.ini", "C002", False)
        Dim form As frmRegister = StartProgram()
        ' strFile answers the open-file dialog; an empty list means no message box appeared while
        ' loading.
        Assert.Empty(Answer(Sub() Member(form, "cmdLoadFile").PerformClick(), strFile:=Path.Combine(ProgramFolder, "Second.ini")))
        Assert.Equal({"C002", "SN-C002", "localhost", "TOP", "3306"}, Texts(form, "txtCompID", "txtSerialNumber", "txtServerName", "txtDatabaseName", "txtPort"))
        Dim defaultFile As New IniFile(Path.Combine(ProgramFolder, "Default.ini"))
        Assert.Equal("Second.ini", defaultFile.GetString("Default", "FileName"))

        ' Choosing Default.ini itself must change neither the name it holds nor the fields already
        ' loaded.
        Answer(Sub() Member(form, "cmdLoadFile").PerformClick(), strFile:=Path.Combine(ProgramFolder, "Default.ini"))
        Assert.Equal("Second.ini", defaultFile.GetString("Default", "FileName"))
        Assert.Equal("C002", Member(form, "txtCompID").Text)
    End Sub

    <Fact>
    Public Sub StartWithASettingsFileOpensTheUpdatePageWithTheDatabaseFolders()
        ' Default.ini names this file, so startup loads it and enables the update page. It reads
        ' the report folder from COMPBRANCH.TKOUTDIR and the repository from COMPANY, both set by
        ' the fixture.
        WriteSettingsFile("C001.ini", "C001")
        Dim form As frmRegister = StartProgram()
        Dim pages As Object = Member(form, "RadPageView1")
        Assert.True(pages.Pages(1).Enabled)
        Assert.Same(pages.Pages(1), pages.SelectedPage)
        Assert.Equal({"C001", "SN-C001", "localhost", "TOP", "3306"}, Texts(form, "txtCompID", "txtSerialNumber", "txtServerName", "txtDatabaseName", "txtPort"))
        Assert.Equal(ReportFolder, Member(form, "strTKOutDir"))
        Assert.Equal(Repository, form.txtFolder.Text)

        ' With no report folder for the branch, the repository shown is still the company's.
        Sql("UPDATE COMPBRANCH SET TKOUTDIR = NULL")
        Assert.Equal(Repository, StartProgram().txtFolder.Text)
    End Sub

    <Fact>
    Public Sub CheckVersionIsRefusedAndBehindTheCheckOffersTheLastPatch()
        WriteSettingsFile("C001.ini", "C001")
        WritePatch("2.0", "")
        WritePatch("2.1", "")
        Dim form As frmRegister = StartProgram()
        ' The licence stub refuses the check, so the button leaves download disabled.
        Assert.Equal({"Invalid Registration"}, Answer(Sub() Member(form, "cmdCheckNewVersion").PerformClick()))
        Assert.False(Member(form, "cmdDownload").Enabled)

        ' Calling the private CheckNewVersion directly passes the refused check. The stub offers
        ' the last unapplied archive by ordinal file name, and 2.1.zip sorts after 2.0.zip.
        Assert.True(Run(form, "CheckNewVersion"))
        Assert.Equal({"2.1", "2.1.zip", CStr(File.GetLastWriteTime(Path.Combine(PatchFolder, "2.1.zip")).Date)},
                     Texts(form, "txtVersion", "txtFileName", "txtPatch"))
        ' Only the offered 2.1 is marked applied, so 2.0.zip is deleted first; otherwise it would
        ' still be offered and CheckNewVersion would return True.
        File.Delete(Path.Combine(PatchFolder, "2.0.zip"))
        Run(form, "UpdatePatchStatus")
        Assert.False(Run(form, "CheckNewVersion"))
    End Sub

    <Fact>
    Public Sub UpdateVersionDownloadsExtractsRunsTheScriptAndCopiesTheReports()
        WriteSettingsFile("C001.ini", "C001")
        ' Two [UPDATETABLE] sections, the first with a statement over two lines, then a
        ' [PROCEDURE] section; the statement after [END] must not run, since VERSION ends as 2.1.
        WritePatch("2.1", String.Join(vbNewLine, "[UPDATETABLE]", "UPDATE COMPANY", "SET VERSION = '2.1';",
                                      "INSERT INTO COMPBRANCH (TKOUTDIR) VALUES ('branch 2');", "[UPDATETABLE]", "[PROCEDURE]",
                                      "CREATE PROCEDURE TOPUPDATE_VERSION()", "BEGIN", "SELECT VERSION FROM COMPANY;", "END", "[END]",
                                      "UPDATE COMPANY SET VERSION = 'after end';"))
        ' These old entries show that a completed update leaves only the patch's own entries in
        ' the repository.
        File.WriteAllText(Repository & "Old.txt", "")
        Directory.CreateDirectory(Repository & "Old")
        Dim form As frmRegister = StartProgram()
        Assert.True(Run(form, "CheckNewVersion"))
        ' The form's own check is refused, so download is enabled by hand.
        Member(form, "cmdDownload").Enabled = True

        Assert.Equal({"Are You Sure To Update Version ?"}, Answer(Sub() Member(form, "cmdDownload").PerformClick(), DialogResult.No))
        Assert.True(File.Exists(Repository & "Old.txt"))

        ' No 2.2 archive exists, so the stub's Single throws and its message is shown; the
        ' repository is left as it was.
        Member(form, "txtVersion").Text = "2.2"
        Assert.Equal({"Are You Sure To Update Version ?", "Sequence contains no matching element"},
                     Answer(Sub() Member(form, "cmdDownload").PerformClick(), DialogResult.Yes))
        Assert.True(File.Exists(Repository & "Old.txt"))
        Member(form, "txtVersion").Text = "2.1"

        Assert.Equal({"Are You Sure To Update Version ?", "Download & Update TOP Completed"},
                     Answer(Sub() Member(form, "cmdDownload").PerformClick(), DialogResult.Yes))
        ' The downloaded archive and its two extracted folders remain; Old.txt and Old are gone.
        Assert.Equal({"2.1.zip", "Update Report", "Update TOP"},
                     Directory.GetFileSystemEntries(Repository).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f))
        Assert.Equal("2.1", Sql("SELECT VERSION FROM COMPANY"))
        Assert.Equal(2L, Sql("SELECT COUNT(*) FROM COMPBRANCH"))
        Assert.Equal(1L, Sql("SELECT COUNT(*) FROM information_schema.ROUTINES WHERE ROUTINE_NAME = 'TOPUPDATE_VERSION'"))
        ' Reports go to the branch's TKOUTDIR folder, ReportCustom included, and ReportVersion.ini
        ' records the version.
        Assert.Equal("report 2.1", File.ReadAllText(ReportFolder & "Sales.rpt"))
        Assert.Equal("custom 2.1", File.ReadAllText(ReportFolder & "ReportCustom/Custom.rpt"))
        Assert.Equal("2.1", New IniFile(ReportFolder & "ReportVersion.ini").GetString("Report", "Version"))
        ' After a completed update the version is marked applied and no longer offered.
        Assert.False(Run(form, "CheckNewVersion"))

        form.txtFolder.Text = ""
        Assert.Equal({"Please Setting Repository, go to System Parameter -> Company -> Repository "}, Answer(Sub() Member(form, "cmdDownload").PerformClick()))
    End Sub
End Class
