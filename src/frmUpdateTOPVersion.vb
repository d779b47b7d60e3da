Imports System.IO
Imports MySql.Data.MySqlClient
Imports TOPUpdate.TOPWebServiceLic

Public Class frmUpdateTOPVersion

    Dim m_strFileName As String
    Dim m_strFolderFile As String
    Dim m_strExtractToFolder As String
    Dim m_strFolderFileUpdateTOP As String
    Dim m_strSourceFolderReport As String
    Dim m_strDestinationFolderReport As String
    Dim m_strVersionDB As String
    Dim inifile As IniFile
    ''' <summary>
    ''' The extractor is expected beside the executable, and ProcessExtractFile runs it to unpack
    ''' the downloaded archive.
    ''' </summary>
    Dim m_strFolderUnrar As String = My.Application.Info.DirectoryPath & "\\Unrar.exe"
    Dim m_fileReportVersion As String
    ''' <summary>
    ''' Any failing step sets this, and the Activated handler reports success and patch status only
    ''' while it stays False.
    ''' </summary>
    Dim m_boolErr As Boolean = False
    ''' <summary>
    ''' Load sets this as its last step, so the update sequence starts on the first activation, once
    ''' the form is visible.
    ''' </summary>
    Dim m_boolLoad As Boolean = False

    Private Sub frmUpdateTOPVersion_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        If m_boolLoad = True Then
            ' The flag is cleared before the work starts, so later activations, such as when a
            ' message box closes, do not run the sequence again.
            m_boolLoad = False
            ' The order matters: the archive is downloaded, every other entry in the folder is
            ' removed, the archive is extracted, the SQL script is run, and then the reports are
            ' copied. A failed download skips the rest and only closes the form, while the other
            ' steps end the application from their own error handlers instead of returning.
            If DownloadFile() = True Then
                DeleteFile()
                ProcessExtractFile()
                ProcessUpdateTOP()
                ProcessCopyReport()
                If Not m_boolErr Then
                    UpdatePatchStatus()
                    MessageBox.Show("Download & Update TOP Completed", "Download & Update TOP", MessageBoxButtons.OK, MessageBoxIcon.Information)

                End If
            End If
            Me.Close()
        End If
    End Sub

    Private Sub frmUpdateTOPVersion_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        m_strFolderFile = frmRegister.txtFolder.Text
        m_strFileName = frmRegister.txtFileName.Text
        m_strExtractToFolder = m_strFolderFile
        ' Paths are joined with no separator, so the folder text is expected to end with a
        ' backslash, for example C:\Upd\ plus Update TOP\UpdateTOP.TOP.
        m_strFolderFileUpdateTOP = m_strExtractToFolder & "Update TOP\UpdateTOP.TOP"
        m_strSourceFolderReport = m_strExtractToFolder & "Update Report" & "\"
        RadLabel1.Text = "Download File To Folder " & m_strFolderFile & m_strFileName
        ' The report destination is loaded from the database before the sequence runs, and this
        ' throws if COMPBRANCH has no rows.
        GetReportDirectory()
        m_boolLoad = True
    End Sub

    Private Sub ProcessUpdateTOP()
        Dim intLine As Long
        Dim intSkip As Long = 0
        Dim intEnd As Long = 0
        Dim strScript As String = ""
        Dim arlResult As List(Of String)

        arlResult = ReadFile()

        ProgressBar1.Maximum = arlResult.Count - 1
        ProgressBar1.Step = 1

        For intLine = 0 To arlResult.Count - 1
            Application.DoEvents()
            ProgressBar1.Style = ProgressBarStyle.Continuous
            ProgressBar1.PerformStep()
            If intLine = 0 And (arlResult(intLine).Contains("[UPDATETABLE]") Or arlResult(intLine).Contains("[PROCEDURE]")) = True Then
                intSkip = intLine + 1
            ElseIf (arlResult(intLine).Contains("[UPDATETABLE]") Or arlResult(intLine).Contains("[PROCEDURE]") Or arlResult(intLine).Contains("[END]")) = True Then
                intEnd = intLine - 1
                For i As Integer = 0 To CInt(intEnd - intSkip)
                    If i = 0 Then
                        strScript = arlResult(intSkip + i)
                    Else
                        strScript = strScript & vbNewLine & arlResult(intSkip + i)
                    End If
                Next
                ' Two adjacent markers give an intEnd below intSkip. The loop above then does
                ' nothing, and this guard keeps the previous block, still held in strScript, from
                ' running again.
                If intEnd >= intSkip Then FunctionUpdateTable(strScript, intSkip)
                intSkip = intLine + 1
            End If
        Next
        ProgressBar1.Value = 0
    End Sub

    Private Function ReadFile() As List(Of String)
        Dim objSr As System.IO.StreamReader = Nothing
        Dim arlResult As New List(Of String)
        Dim strCurrentLine As String

        Try
            ' Any open or read error propagates to ProcessUpdateTOP, and the Finally still closes
            ' the reader.
            objSr = New System.IO.StreamReader(m_strFolderFileUpdateTOP)

            strCurrentLine = objSr.ReadLine()

            While Not strCurrentLine Is Nothing

                arlResult.Add(strCurrentLine)

                strCurrentLine = objSr.ReadLine()

            End While
        Finally
            If Not objSr Is Nothing Then
                objSr.Close()
            End If
        End Try

        Return arlResult
    End Function

    ''' <summary>
    ''' intLine is the zero-based index of the block's first line and is used only in the error log.
    ''' </summary>
    Private Function FunctionUpdateTable(ByVal strScript As String, ByVal intLine As Long) As Boolean
        Dim cmdInsert As New MySqlCommand
        Using objData As New DataAccessBase
            Try
                cmdInsert.Connection = objData.Connection
                cmdInsert.CommandText = strScript
                cmdInsert.CommandType = CommandType.Text

                ' Each block runs in its own transaction, so blocks committed earlier stay applied
                ' when a later block fails.
                objData.BeginTransaction()
                objData.ExecuteNonQueryCommand(cmdInsert)
                objData.CommitTransaction()

                objData.Connection.Close()
                cmdInsert.Connection.Close()
            Catch ex As Exception
                ' This logs the error, the line index and the full script, and then End terminates
                ' the whole application, so no later block, report copy or status update runs.
                InsertIntoErrorLogFile(ex.Message & vbNewLine & "At Line " & intLine & vbNewLine & strScript)
                m_boolErr = True
                End
            End Try
        End Using
    End Function

    Private Sub InsertIntoErrorLogFile(ByVal strString As String)
        Dim strFileName As String
        Dim sw As System.IO.StreamWriter = Nothing
        ' The log sits beside the executable. It is created on first use and appended to
        ' afterwards.
        strFileName = My.Application.Info.DirectoryPath & "\\ErrList.txt"
        If Not File.Exists(strFileName) Then
            sw = New System.IO.StreamWriter(strFileName, False)
        Else
            sw = New System.IO.StreamWriter(strFileName, True)
        End If
        sw.WriteLine(strString)
        sw.Close()
    End Sub

    Private Sub ProcessExtractFile()
        Dim myProcess As Process

        Try
            myProcess = New Process

            With myProcess
                With .StartInfo
                    .FileName = m_strFolderUnrar
                    ' The x switch extracts with folder paths and -o+ overwrites existing files.
                    ' The quotes allow spaces, as in x -o+ "C:\Upd\p.rar" "C:\Upd\".
                    .Arguments = "x -o+ """ & m_strFolderFile & m_strFileName & """ """ & m_strExtractToFolder & """"
                    .CreateNoWindow = True
                End With
                .Start()
                ' This blocks the UI thread until extraction ends. A nonzero exit code is turned
                ' into an exception, so the Catch reports it and ends the application.
                .WaitForExit()
                If .ExitCode <> 0 Then Throw New IOException("Unrar.exe could not extract " & m_strFileName)
                .Dispose()
            End With
            Application.DoEvents()
            RadLabel1.Text = "Update TOP " & m_strFolderFileUpdateTOP
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error Extract File", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            m_boolErr = True
            End
        End Try
    End Sub

    Private Sub ProcessCopyReport()
        Try
            ' Report files are copied only when the archive held an Update Report folder, but the
            ' version file is written either way.
            If Directory.Exists(m_strSourceFolderReport) Then
                RadLabel1.Text = "Copy Report To Folder " & m_strDestinationFolderReport
                CopyReport()
            End If
            UpdateReportVersion()
            Application.DoEvents()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error Copy Report", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            m_boolErr = True
            End
        End Try
    End Sub

    Private Sub GetReportDirectory()
        Dim cmdSelect As New MySqlCommand
        Using objData As New DataAccessBase
            Dim dtResult As DataTable

            cmdSelect.Connection = objData.Connection
            cmdSelect.CommandText = "SELECT TKOUTDIR FROM COMPBRANCH LIMIT 1"
            cmdSelect.CommandType = CommandType.Text

            dtResult = objData.GetTableByReader(cmdSelect)
            m_strDestinationFolderReport = CStr(dtResult.Rows(0).Item(0))
        End Using
    End Sub

    Private Sub CopyReport()
        Dim strFile As String, strFiles() As String

        Try
            strFiles = Directory.GetFileSystemEntries(m_strSourceFolderReport)
            ' The maximum counts every file and subfolder at the top level, while the steps below
            ' count top-level files and ReportCustom files.
            ProgressBar1.Maximum = strFiles.Count - 1
            ProgressBar1.Step = 1
            For Each strFile In Directory.GetFiles(m_strSourceFolderReport & "\")
                ProgressBar1.Style = ProgressBarStyle.Continuous
                ProgressBar1.PerformStep()
                ' InStr checks the full path, so any file whose path contains CopyFile is skipped.
                ' Copies overwrite existing files and rely on the destination text ending with a
                ' backslash.
                If InStr(strFile, "CopyFile") = 0 Then
                    File.Copy(strFile, m_strDestinationFolderReport & Path.GetFileName(strFile), True)
                End If
            Next
            If Directory.Exists(m_strSourceFolderReport & "ReportCustom\") Then
                For Each strFile In Directory.GetFiles(m_strSourceFolderReport & "ReportCustom\")
                    ProgressBar1.Style = ProgressBarStyle.Continuous
                    ProgressBar1.PerformStep()
                    If InStr(strFile, "CopyFile") = 0 Then
                        ' The destination ReportCustom folder is created only when at least one
                        ' file is about to be copied into it.
                        If Not Directory.Exists(m_strDestinationFolderReport & "ReportCustom\") Then
                            Directory.CreateDirectory(m_strDestinationFolderReport & "ReportCustom\")
                        End If
                        File.Copy(strFile, m_strDestinationFolderReport & "ReportCustom\" & Path.GetFileName(strFile), True)
                    End If
                Next
            End If
            ProgressBar1.Value = 0

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error Copy Report", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            m_boolErr = True
            End
        End Try
    End Sub

    Private Sub UpdateReportVersion()
        GetVersion()
        m_fileReportVersion = m_strDestinationFolderReport & "\ReportVersion.ini"
        inifile = New IniFile(m_fileReportVersion)

        ' The version read from COMPANY is stored as Version under [Report] in ReportVersion.ini
        ' in the destination folder.
        inifile.WriteString("Report", "Version", m_strVersionDB)
    End Sub

    Private Function DownloadFile() As Boolean
        Dim intByteCount As Integer, oStream As System.IO.FileStream = Nothing
        Dim objModule As New LicSoapClient
        Dim strFolder As String = frmRegister.txtFolder.Text
        Dim objBytes() As Byte
        Try
            Application.DoEvents()
            ProgressBar1.Value = 0
            ' The service receives the user, password, company ID, serial number, MAC address and
            ' current version joined by ||, and it returns the whole archive as one byte array
            ' held in memory.
            objBytes = objModule.UpdateNewVersion(frmRegister.strUserWeb & "||" & frmRegister.strPasswordWeb & "||" & frmRegister.strCompID & "||" & frmRegister.strSerialNumber & "||" & frmRegister.strMacAddress & "||" & frmRegister.txtVersion.Text)
            ' FileMode.Create replaces any existing archive of the same name.
            oStream = System.IO.File.Open(strFolder & frmRegister.txtFileName.Text, System.IO.FileMode.Create, System.IO.FileAccess.Write)

            ' One step per 100 bytes plus 1000 spare keeps Value within range. For example, 250000
            ' bytes gives a Maximum of 3500 and 2500 steps.
            ProgressBar1.Maximum = CInt((objBytes.Length / 100) + 1000)

            For i As Long = 0 To objBytes.Length - 1
                intByteCount += 1
                If intByteCount = 100 Then
                    ProgressBar1.Value += 1
                    intByteCount = 0
                End If
                oStream.WriteByte(objBytes(i))
            Next

            oStream.Flush()
            oStream.Close()
            ProgressBar1.Value = 0
            Return True
        Catch e As Exception
            MessageBox.Show(e.Message, "Error Download File", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            m_boolErr = True
            ' False makes the Activated handler skip every later step and close the form.
            Return False
        Finally
            ' Closing again after the successful path does nothing, since closing an already
            ' closed FileStream has no effect.
            If Not oStream Is Nothing Then
                oStream.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' This empties the download folder before extraction. Every subfolder is deleted recursively,
    ''' and so is every file except the downloaded archive, so stale files from a previous update
    ''' are not picked up.
    ''' </summary>
    Private Sub DeleteFile()
        Dim oDir As System.IO.DirectoryInfo
        Dim strFile As String, strFiles() As String
        Dim strDestinationFile As String

        Try
            ' Grab Directory Map:
            oDir = New System.IO.DirectoryInfo(frmRegister.txtFolder.Text)

            For Each strDirectory As System.IO.DirectoryInfo In oDir.GetDirectories
                System.IO.Directory.Delete(frmRegister.txtFolder.Text & strDirectory.Name, True)
            Next
            strFiles = System.IO.Directory.GetFileSystemEntries(frmRegister.txtFolder.Text)
            For Each strFile In strFiles
                ' Stripping the folder text leaves the bare name, so C:\Upd\p.rar becomes p.rar
                ' for comparison with the archive name.
                strDestinationFile = Replace(strFile, frmRegister.txtFolder.Text, "")

                If strDestinationFile <> frmRegister.txtFileName.Text Then
                    IO.File.Delete(strFile)
                End If
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error Delete File", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End
        End Try
    End Sub

    Private Sub UpdatePatchStatus()
        Dim objModule As New LicSoapClient
        ' This is reached only when no step set m_boolErr, and it sends the company ID and the
        ' version text to the service.
        objModule.UpdateStatusPatch(frmRegister.strCompID & "||" & frmRegister.txtVersion.Text)
    End Sub

    Private Sub GetVersion()
        Dim cmdSelect As New MySqlCommand
        Using objData As New DataAccessBase
            Dim dtResult As DataTable

            cmdSelect.Connection = objData.Connection
            cmdSelect.CommandText = "SELECT VERSION FROM COMPANY LIMIT 1"
            cmdSelect.CommandType = CommandType.Text

            dtResult = objData.GetTableByReader(cmdSelect)
            ' This throws if COMPANY has no rows, and CStr of a database null also throws.
            m_strVersionDB = CStr(dtResult.Rows(0).Item(0))
        End Using
    End Sub
End Class
