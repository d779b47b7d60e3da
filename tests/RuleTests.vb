Imports MySql.Data.MySqlClient

''' <summary>
''' The rules that the jobs rest on: the settings file's encryption, DataAccessBase's table reading
''' and the update's error paths.
''' </summary>
Public Class RuleTests
    Inherits ProgramFixture

    <Fact>
    Public Sub SecurityClassesAreDeterministicReversibleAndKeyedApart()
        ' Both classes take each text through Encrypt and back; two encryptions of one text are
        ' equal because of the fixed key and IV.
        Dim security As New Security
        Dim setting As New SecuritySetting
        For Each cipher As Security In {security, setting}
            ' These cover empty input, a single block, multi-byte UTF-8 and a text spanning
            ' several AES blocks.
            For Each strText In {"", "C001", "Main = Branch; [01] é 東京", New String("x"c, 100)}
                Dim strEncrypted As String = cipher.Encrypt(strText)
                Assert.Equal(strEncrypted, cipher.Encrypt(strText))
                Assert.Equal(strText, cipher.Decrypt(strEncrypted))
            Next
        Next
        ' Decrypt returns "" for "" before any Base64 decoding.
        Assert.Equal("", security.Decrypt(""))
        Assert.NotEqual(security.Encrypt("topupdate"), setting.Encrypt("topupdate"))
        Dim strOther As String = ""
        ' Decrypting under the other key usually fails the padding check and throws.
        ' Record.Exception swallows that, and either way the plain text must not come back.
        Record.Exception(Sub() strOther = setting.Decrypt(security.Encrypt("topupdate")))
        Assert.NotEqual("topupdate", strOther)
    End Sub

    <Fact>
    Public Sub DataAccessBaseReadsColumnTypesNullCellsAndEmptyResults()
        WriteSettingsFile("C001.ini", "C001")
        ' A NULL VERSION gives a cell to check DBNull with.
        Sql("UPDATE COMPANY SET VERSION = NULL")
        Using data As New DataAccessBase
            Dim command As New MySqlCommand("SELECT REPOSITORY, VERSION, (SELECT COUNT(*) FROM COMPBRANCH) AS BRANCHES FROM COMPANY", data.Connection)
            Dim table As DataTable = data.GetTableByReader(command)
            ' COUNT(*) comes back as Long and text columns as String. The NULL cell reads as
            ' DBNull.Value, and the connection is closed again after a read outside a transaction.
            Assert.Equal({GetType(String), GetType(String), GetType(Long)}, table.Columns.Cast(Of DataColumn).Select(Function(c) c.DataType))
            Assert.Equal({Repository, DBNull.Value, 1L}, table.Rows(0).ItemArray)
            Assert.Equal(ConnectionState.Closed, data.Connection.State)

            ' Without an argument GetTableByReader uses the object's own MySqlCommand; a query
            ' with no rows still yields its column.
            data.MySqlCommand.CommandText = "SELECT TKOUTDIR FROM COMPBRANCH WHERE TKOUTDIR IS NULL"
            table = data.GetTableByReader()
            Assert.Equal("TKOUTDIR", table.Columns.Cast(Of DataColumn).Single().ColumnName)
            Assert.Empty(table.Rows)
        End Using

        Dim transaction As New DataAccessBase
        Using transaction
            ' Inside the transaction, both the object's own command and one bound to its
            ' Transaction see the uncommitted update.
            transaction.BeginTransaction()
            transaction.MySqlCommand.CommandText = "UPDATE COMPANY SET VERSION = '2.2'"
            transaction.ExecuteNonQueryCommand()
            transaction.MySqlCommand.CommandText = "SELECT VERSION FROM COMPANY"
            Assert.Equal("2.2", transaction.GetTableByReader().Rows(0)(0))
            Dim command As New MySqlCommand("SELECT VERSION FROM COMPANY", transaction.Connection, transaction.Transaction)
            Assert.Equal("2.2", transaction.GetTableByReader(command).Rows(0)(0))
            transaction.CommitTransaction()
        End Using
        ' Disposing closes the connection, and the fixture's separate connection sees the
        ' committed value.
        Assert.Equal(ConnectionState.Closed, transaction.Connection.State)
        Assert.Equal("2.2", Sql("SELECT VERSION FROM COMPANY"))
    End Sub

    ''' <summary>
    ''' The program ends on these paths, so each runs in a child process (see EndedInChild).
    ''' </summary>
    <Fact>
    Public Sub AFailingScriptSectionGoesToErrListAndEndsTheProgram()
        ' In the child process started by EndedInChild this branch only drives the update, which
        ' ends the process; the asserts run in the parent.
        If InChild Then
            WriteSettingsFile("C001.ini", "C001")
            ' The second [UPDATETABLE] section names a missing table, and the [PROCEDURE] section
            ' comes after it.
            WritePatch("2.1", String.Join(vbNewLine, "[UPDATETABLE]", "UPDATE COMPANY SET VERSION = '2.1';", "[UPDATETABLE]",
                                          "UPDATE NO_SUCH_TABLE SET VERSION = '2.1';", "[PROCEDURE]", "CREATE PROCEDURE TOPUPDATE_VERSION() SELECT 1;", "[END]"))
            UpdateBehindTheCheck()
            Return
        End If
        ' EndedInChild is True when the child exits within a minute without the runner printing
        ' Finished:.
        Assert.True(EndedInChild(NameOf(AFailingScriptSectionGoesToErrListAndEndsTheProgram)))
        Dim strErrors As String = File.ReadAllText(Path.Combine(ProgramFolder, "ErrList.txt"))
        Assert.Contains("NO_SUCH_TABLE' doesn't exist" & vbNewLine & "At Line 3" & vbNewLine & "UPDATE NO_SUCH_TABLE", strErrors)
        ' The first section's update stays, and the procedure after the failing section is never
        ' created.
        Assert.Equal("2.1", Sql("SELECT VERSION FROM COMPANY"))
        Assert.Equal(0L, Sql("SELECT COUNT(*) FROM information_schema.ROUTINES WHERE ROUTINE_NAME = 'TOPUPDATE_VERSION'"))
    End Sub

    <Fact>
    Public Sub AnArchiveThatCannotBeExtractedEndsTheProgramBeforeTheScript()
        If InChild Then
            WriteSettingsFile("C001.ini", "C001")
            ' A text file under an archive's name cannot be opened by the extractor.
            File.WriteAllText(Path.Combine(PatchFolder, "2.1.zip"), "not an archive")
            UpdateBehindTheCheck()
            Return
        End If
        Assert.True(EndedInChild(NameOf(AnArchiveThatCannotBeExtractedEndsTheProgramBeforeTheScript)))
        ' Neither the script nor the report copy ran.
        Assert.Equal("2.0", Sql("SELECT VERSION FROM COMPANY"))
        Assert.False(File.Exists(ReportFolder & "ReportVersion.ini"))
    End Sub

    ''' <summary>
    ''' Gets past the refused licence check by calling CheckNewVersion directly, enables download by
    ''' hand and answers Yes to the confirmation.
    ''' </summary>
    Private Sub UpdateBehindTheCheck()
        Dim form As frmRegister = StartProgram()
        Run(form, "CheckNewVersion")
        Member(form, "cmdDownload").Enabled = True
        Answer(Sub() Member(form, "cmdDownload").PerformClick(), DialogResult.Yes)
    End Sub
End Class
