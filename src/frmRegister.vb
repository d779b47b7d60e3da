''' <summary>
''' Registers a client with a licensing SOAP service, writes the returned settings to an INI file
''' beside the executable, and on later runs reads that file back to check for and download newer
''' versions. On load, the form looks for the register INI named by EntityGeneral. If it is there,
''' the form enables the second page and fills the fields from it and from two database queries. The
''' OK handler validates input, calls GetLicense with a "||"-joined request, and writes company,
''' branch and database settings to a fresh INI. It then records that file's name in the default INI
''' and runs a batch file. SetVariable reads from IniFileRegisterPath, so that path must point at
''' the chosen register file before the call.
''' </summary>
Public Class frmRegister
    ''' <summary>
    ''' Web credentials sent as the first two "||"-separated fields of every license request.
    ''' </summary>
    Public strUserWeb As String = "YOUR_WEB_USER"
    Public strPasswordWeb As String = "YOUR_WEB_PASSWORD"

    ''' <summary>
    ''' SetVariable fills these from the register INI and EntityGeneral, and CheckLicense and
    ''' CheckNewVersion read them after that call.
    ''' </summary>
    Public strCompID As String
    Public strSerialNumber As String
    Public strMacAddress As String
    Public strServerName As String
    Public strDatabaseName As String
    Public strUserName As String
    Public strPassword As String
    Public strPort As String

    ''' <summary>
    ''' GetReportDirectory and GetRepository fill these, and strRepository becomes txtFolder's text
    ''' on load.
    ''' </summary>
    Dim strTKOutDir As String
    Dim strRepository As String
    Private m_security As New Security
    Private m_securitySetting As New SecuritySetting
    Private m_entitygeneral As New EntityGeneral
    ''' <summary>
    ''' Holds the register file name only, with no folder, and it is written into the default INI
    ''' under Default/FileName.
    ''' </summary>
    Private m_filename As String

    Private Sub cmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click
        Dim service As TOPWebServiceLic.LicSoapClient
        Dim dtTable As TOPWebServiceLic.dtTableSet
        Dim i As Integer
        Dim j As Integer
        Dim ii As Integer
        Dim jj As Integer
        Dim k As Integer
        Dim strbranchNo As String
        Dim strbranchName As String
        Dim strbranchKey As String
        Dim strMacAddress As String

        ' Each required field is checked in order, and the first blank one is reported before the
        ' method stops; the port field is not checked.
        If txtCompID.Text = "" Then
            MessageBox.Show("Comp ID can not be blank ", "TOP Update", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        If txtSerialNumber.Text = "" Then
            MessageBox.Show("Serial Number can not be blank", "TOP Update", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        If txtServerName.Text = "" Then
            MessageBox.Show("Server Name can not be blank", "TOP Update", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        If txtDatabaseName.Text = "" Then
            MessageBox.Show("Database Name can not be blank", "TOP Update", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        If txtUserName.Text = "" Then
            MessageBox.Show("User Name can not be blank", "TOP Update", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        If txtPassword.Text = "" Then
            MessageBox.Show("Password can not be blank", "TOP Update", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        ' The MAC address is sent with the request and is also stored in the file when the service
        ' returns an empty one.
        strMacAddress = GetMACAddress()

        service = New TOPWebServiceLic.LicSoapClient
        ' Request layout is user||password||compID||serial||mac, e.g.
        ' "u||p||C01||S99||AABBCCDDEEFF".
        dtTable = service.GetLicense(strUserWeb & "||" & strPasswordWeb & "||" & txtCompID.Text & "||" & txtSerialNumber.Text & "||" & strMacAddress)
        ' The status table's first cell must equal "1"; anything else exits before any file is
        ' deleted or written.
        If dtTable.dtTableStatus.Rows(0).Item(0) <> "1" Then
            MessageBox.Show("Invalid TOP Update", "TOP Update", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        ' Column names come back encrypted, so each one is decrypted to find the FILENAME and
        ' MACADDRESS columns, and only row 0 is inspected.
        For i = 0 To dtTable.dtTableCompany.Columns.Count - 1

            If dtTable.dtTableCompany.Rows.Count > 0 Then
                If UCase(m_security.Decrypt(dtTable.dtTableCompany.Columns(i).ColumnName)) = "FILENAME" Then
                    ' The file name value gains ".ini" and sets fileLoc; if no column decrypts to
                    ' FILENAME, fileLoc keeps the value set by the load handler or the file
                    ' picker.
                    m_filename = m_security.Decrypt(dtTable.dtTableCompany.Rows(0).Item(i)) & ".ini"
                    m_entitygeneral.IniFileRegisterPath = New IniFile(My.Application.Info.DirectoryPath & "\\" & m_filename)
                    fileLoc = My.Application.Info.DirectoryPath & "\\" & m_filename
                End If
                ' An empty stored MAC is replaced with the encrypted local one, and every other
                ' cell is rewritten as its string form so later WriteString calls get text. "And"
                ' evaluates both sides, so Decrypt runs on the value of every column.
                If UCase(m_security.Decrypt(dtTable.dtTableCompany.Columns(i).ColumnName)) = "MACADDRESS" And m_security.Decrypt(Convert.ToString(dtTable.dtTableCompany.Rows(0).Item(i))) = "" Then
                    dtTable.dtTableCompany.Rows(0).Item(i) = m_security.Encrypt(strMacAddress)
                Else
                    dtTable.dtTableCompany.Rows(0).Item(i) = Convert.ToString(dtTable.dtTableCompany.Rows(0).Item(i))
                End If
            End If
        Next
        ' Branch row 0 is converted to strings the same way, and other branch rows are left as
        ' they are.
        For ii = 0 To dtTable.dtTableBranch.Columns.Count - 1
            If dtTable.dtTableBranch.Rows.Count > 0 Then
                dtTable.dtTableBranch.Rows(0).Item(ii) = Convert.ToString(dtTable.dtTableBranch.Rows(0).Item(ii))
            End If

        Next
        ' Deleting first means the new file holds only what this method writes, with no keys left
        ' from an earlier registration.
        DeleteFilesFromFolders(fileLoc)
        m_RegisterFile = New IniFile(fileLoc)

        ' Keys are written with an empty section name, using the still-encrypted column names and
        ' row 0 values.
        For j = 0 To dtTable.dtTableCompany.Columns.Count - 1
            m_RegisterFile.WriteString("", dtTable.dtTableCompany.Columns(j).ColumnName, dtTable.dtTableCompany.Rows(0).Item(j))
        Next

        ' Each company row's first column is written under the same encrypted COMPNAME key, so
        ' with several rows the last row's value is the one kept.
        For jj = 0 To dtTable.dtTableCompany.Rows.Count - 1
            m_RegisterFile.WriteString("", m_security.Encrypt("COMPNAME"), dtTable.dtTableCompany.Rows(jj).Item(0))
        Next
        strbranchNo = ""
        strbranchName = ""
        strbranchKey = ""
        ' Branch cells are looked up by the encrypted column name. For branch number "01" named
        ' "Main", the key is the encryption of "01BRANCHNAME" and the value is the encryption of
        ' "01Main".
        For k = 0 To dtTable.dtTableBranch.Rows.Count - 1
            strbranchNo = m_security.Decrypt(dtTable.dtTableBranch.Rows(k).Item(m_security.Encrypt("BRANCHNO")))
            strbranchKey = strbranchNo & "BRANCHNAME"
            strbranchName = strbranchNo & m_security.Decrypt(dtTable.dtTableBranch.Rows(k).Item(m_security.Encrypt("BRANCHNAME")))
            m_RegisterFile.WriteString("", m_security.Encrypt(strbranchKey), m_security.Encrypt(strbranchName))
        Next
        ' The database user and password go through SecuritySetting rather than Security, so
        ' reading them back needs the matching class.
        m_RegisterFile.WriteString("Setting Database", "Server Name", txtServerName.Text)
        m_RegisterFile.WriteString("Setting Database", "Database Name", txtDatabaseName.Text)
        m_RegisterFile.WriteString("Setting Database", "User Name", m_securitySetting.Encrypt(txtUserName.Text))
        m_RegisterFile.WriteString("Setting Database", "Password", m_securitySetting.Encrypt(txtPassword.Text))
        m_RegisterFile.WriteString("Setting Database", "Port", txtPort.Text)

        ' The default INI is recreated so it holds only the FileName entry pointing at the
        ' register file just written.
        DeleteFilesFromFolders(m_entitygeneral.m_default)
        m_DefaultFile = New IniFile(m_entitygeneral.m_default)
        m_DefaultFile.WriteString("Default", "FileName", m_filename)

        ' Runs the batch file beside the executable in a hidden window, and Shell returns without
        ' waiting for it to finish.
        Shell(My.Application.Info.DirectoryPath & "\Starting Service.bat", AppWinStyle.Hide)


        MessageBox.Show("Registration Success")
        Me.Close()
    End Sub
    Private m_RegisterFile As IniFile
    Private m_DefaultFile As IniFile
    Private fileLoc As String
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Walks every interface and keeps the last nonempty address that is not the one excluded
    ''' value, so the result depends on enumeration order; an empty string comes back if none
    ''' qualifies.
    ''' </summary>
    Private Function GetMACAddress() As String

        Dim nics() As System.Net.NetworkInformation.NetworkInterface
        Dim sMacAddress As String = String.Empty
        Dim adapter As System.Net.NetworkInformation.NetworkInterface
        Dim sMac As String
        nics = System.Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces()

        For Each adapter In nics
            sMac = adapter.GetPhysicalAddress().ToString()
            If sMac <> "" Then
                If sMac <> "00000000000000E0" Then
                    sMacAddress = sMac
                End If
            End If
        Next
        Return sMacAddress
    End Function
    ''' <summary>
    ''' Deletes a single file if it exists, and a missing file leaves nothing to do.
    ''' </summary>
    Public Sub DeleteFilesFromFolders(ByVal sourcePath As String)
        If IO.File.Exists(sourcePath) Then
            IO.File.Delete(sourcePath)
        End If

    End Sub
    ''' <summary>
    ''' Reloads values from the register INI and then asks the service for a status, which callers
    ''' compare with "1".
    ''' </summary>
    Private Function CheckLicense() As String
        Dim service As New TOPWebServiceLic.LicSoapClient
        Dim strStatus As String
        SetVariable()
        strStatus = service.CheckLicense(strUserWeb & "||" & strPasswordWeb & "||" & strCompID & "||" & strSerialNumber & "||" & strMacAddress)
        Return strStatus
    End Function
    ''' <summary>
    ''' Any returned row means a new version exists. Only row 0's patch folder, date and version are
    ''' shown, with the folder cut down to its last path segment.
    ''' </summary>
    Private Function CheckNewVersion() As Boolean
        Dim service As New TOPWebServiceLic.LicSoapClient
        Dim dtResult As DataTable
        Dim boolNewVersion As Boolean

        SetVariable()

        dtResult = service.CheckNewVersion(strCompID)
        If dtResult.Rows.Count > 0 Then
            boolNewVersion = True
            txtFileName.Text = getFileName(dtResult.Rows(0).Item("PATCHFOLDER"))
            txtPatch.Text = dtResult.Rows(0).Item("PATCHDATE")
            txtVersion.Text = dtResult.Rows(0).Item("VERSION")
        Else
            boolNewVersion = False
        End If

        Return boolNewVersion

    End Function
    ''' <summary>
    ''' Reads a raw value through EntityGeneral's default indexer by section and key, then decrypts
    ''' it.
    ''' </summary>
    Private Function DecryptPlus(ByVal strSection As String, ByVal strKey As String) As String
        Dim m_security As New Security
        Dim strResult As String = m_security.Decrypt(m_entitygeneral(strSection, strKey))
        Return strResult
    End Function
    ''' <summary>
    ''' Splits on backslash and returns the last part, e.g. "a\b\patch.zip" gives "patch.zip"; a
    ''' string with no backslash comes back whole.
    ''' </summary>
    Private Function getFileName(ByVal strFolderFile As String) As String
        Dim strParts() As String = Split(strFolderFile, "\")
        getFileName = strParts(strParts.Count - 1)
    End Function
    ''' <summary>
    ''' Keys are encrypted before lookup because the register file stores encrypted key names in the
    ''' empty section, matching what cmdOk_Click writes.
    ''' </summary>
    Private Sub SetVariable()
        Dim m_security As New Security
        strCompID = DecryptPlus("", m_security.Encrypt("COMPID"))
        strSerialNumber = DecryptPlus("", m_security.Encrypt("SERIALNUMBER"))
        strMacAddress = DecryptPlus("", m_security.Encrypt("MACADDRESS"))
        strServerName = m_entitygeneral.servername
        strDatabaseName = m_entitygeneral.databasename
        strUserName = m_entitygeneral.username
        strPassword = m_entitygeneral.password
        strPort = m_entitygeneral.port
    End Sub
    ''' <summary>
    ''' Only a license status of "1" leads to the version check. When no new version exists, the
    ''' fields are cleared and the download and folder buttons are disabled.
    ''' </summary>
    Private Sub cmdCheckNewVersion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCheckNewVersion.Click
        Dim strStatus As String
        strStatus = CheckLicense()
        If strStatus = "1" Then
            If CheckNewVersion() Then
                cmdDownload.Enabled = True
                cmdFolder.Enabled = True
            Else
                txtPatch.Text = ""
                txtVersion.Text = ""
                txtFileName.Text = ""
                cmdDownload.Enabled = False
                cmdFolder.Enabled = False
                MessageBox.Show("New Version doesn't exist", "Check New Version", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Else
            MessageBox.Show("Invalid Registration", "Check New Version", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub
    Private Sub cmdDownload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDownload.Click
        ' An empty repository folder blocks the update, and the folder text comes from the
        ' database query at load.
        If txtFolder.Text = "" Then
            MessageBox.Show("Please Setting Repository, go to System Parameter -> Company -> Repository ", "Update New Version", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            If MessageBox.Show("Are You Sure To Update Version ?", "Update New Version", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                Exit Sub
            End If
            frmUpdateTOPVersion.ShowDialog()
            ' The next update gets a new window, whose Load prepares it again.
            frmUpdateTOPVersion.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' Reports the company ID and the displayed version to the service as "compID||version".
    ''' </summary>
    Private Sub UpdatePatchStatus()
        Dim service As New TOPWebServiceLic.LicSoapClient

        service.UpdateStatusPatch(strCompID & "||" & txtVersion.Text)
    End Sub
    ''' <summary>
    ''' CheckIniFile runs first, so the load-file button's visibility is set whether or not a
    ''' register file exists.
    ''' </summary>
    Private Sub frmRegister_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        CheckIniFile()
        ' The update page is enabled only when the register file named by EntityGeneral exists
        ' beside the executable; otherwise the form opens on the registration page.
        fileLoc = My.Application.Info.DirectoryPath & "\\" & m_entitygeneral.filename

        If IO.File.Exists(fileLoc) Then
            m_entitygeneral.IniFileRegisterPath = New IniFile(My.Application.Info.DirectoryPath & "\\" & m_entitygeneral.filename)
            RadPageView1.Pages(1).Enabled = True
            RadPageView1.SelectedPage = RadPageView1.Pages(1)
            SetVariable()

            txtCompID.Text = strCompID
            txtSerialNumber.Text = strSerialNumber
            txtServerName.Text = strServerName
            txtDatabaseName.Text = strDatabaseName
            txtPort.Text = strPort
            ' Both lookups read only the first row of their table.
            GetReportDirectory()
            GetRepository()
            txtFolder.Text = strRepository

        Else
            RadPageView1.Pages(1).Enabled = False
            RadPageView1.SelectedPage = RadPageView1.Pages(0)
        End If
    End Sub
    ''' <summary>
    ''' Hides this form before showing the update dialog modally.
    ''' </summary>
    Private Sub ProcessUpdate()
        Me.Visible = False
        frmUpdateTOPVersion.ShowDialog()
    End Sub
    Private Sub GetReportDirectory()
        Dim cmd As New MySql.Data.MySqlClient.MySqlCommand
        Using da As New DataAccessBase
            Dim dtTable As DataTable


            cmd.Connection = da.Connection
            cmd.CommandText = "SELECT TKOUTDIR FROM COMPBRANCH LIMIT 1"
            cmd.CommandType = CommandType.Text
            dtTable = da.GetTableByReader(cmd)
            ' A DBNull value becomes an empty string, the same rule GetRepository applies.
            strTKOutDir = If(IsDBNull(dtTable.Rows(0).Item(0)), "", dtTable.Rows(0).Item(0))
        End Using
    End Sub
    Private Sub GetRepository()
        Dim cmd As New MySql.Data.MySqlClient.MySqlCommand
        Using da As New DataAccessBase
            Dim dtTable As DataTable


            cmd.Connection = da.Connection
            cmd.CommandText = "SELECT REPOSITORY FROM COMPANY LIMIT 1"
            cmd.CommandType = CommandType.Text
            dtTable = da.GetTableByReader(cmd)
            If IsDBNull(dtTable.Rows(0).Item(0)) Then
                strRepository = ""
            Else
                strRepository = dtTable.Rows(0).Item(0)
            End If

        End Using
    End Sub
    ''' <summary>
    ''' Picking an INI switches the form to that register file and records it as the default, while
    ''' picking Default.ini itself changes nothing.
    ''' </summary>
    Private Sub cmdLoadFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLoadFile.Click

        Dim openFileDialog As New OpenFileDialog()
        Dim strArr() As String
        Dim separator(0) As Char
        openFileDialog.InitialDirectory = My.Application.Info.DirectoryPath
        openFileDialog.Filter = "Ini (*.ini)|*.ini"

        If openFileDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            fileLoc = openFileDialog.FileName

            separator(0) = IO.Path.DirectorySeparatorChar
            strArr = fileLoc.Split(separator)
            ' Only the file name goes into the default INI, so a file chosen from another folder
            ' is recorded without its folder.
            m_filename = strArr(strArr.Length - 1)

            If m_filename = "Default.ini" Then
                Exit Sub
            End If

            m_entitygeneral.IniFileRegisterPath = New IniFile(fileLoc)

            SetVariable()

            txtCompID.Text = strCompID
            txtSerialNumber.Text = strSerialNumber
            txtServerName.Text = strServerName
            txtDatabaseName.Text = strDatabaseName
            txtPort.Text = strPort

            DeleteFilesFromFolders(m_entitygeneral.m_default)
            m_DefaultFile = New IniFile(m_entitygeneral.m_default)
            m_DefaultFile.WriteString("Default", "FileName", m_filename)
        End If
    End Sub
    ''' <summary>
    ''' Counts INI entries in the application folder other than Default.ini, and shows the load-file
    ''' button only when two or more exist to choose between. InStr matches on the whole path, so
    ''' any entry whose path contains ".ini" is counted.
    ''' </summary>
    Private Sub CheckIniFile()
        Dim strline As String
        Dim intSettingsFiles As Int16 = 0
        Dim fileEntries As String() = IO.Directory.GetFileSystemEntries(My.Application.Info.DirectoryPath & "\\")
        Try
            For Each strline In fileEntries
                Application.DoEvents()

                If InStr(strline, "Default.ini") = 0 And InStr(strline, ".ini") > 0 Then
                    intSettingsFiles = intSettingsFiles + 1
                End If
            Next
            If intSettingsFiles <= 1 Then

                cmdLoadFile.Visible = False
            Else
                cmdLoadFile.Visible = True
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error Copy TOP", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Sub
End Class
