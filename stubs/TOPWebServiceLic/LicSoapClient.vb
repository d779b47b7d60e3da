' Stand-in for the maker's licence web service (the TOPWebServiceLic web reference), whose server
' cannot be had here. The licence checks always refuse. Patches are served from the folder Patches
' beside TOPUpdate.exe, one archive a version named by it (Patches\2.1.rar), and the versions each
' company has applied are kept in Patches\Status.txt, one "compId||version" line each.
Imports System.IO

Namespace TOPWebServiceLic

    Public Class dtTableSet
        Inherits DataSet

        Public ReadOnly Property dtTableStatus As DataTable = Tables.Add("dtTableStatus")
        Public ReadOnly Property dtTableCompany As DataTable = Tables.Add("dtTableCompany")
        Public ReadOnly Property dtTableBranch As DataTable = Tables.Add("dtTableBranch")
    End Class

    Public Class LicSoapClient
        Private m_patchFolder As String = Path.Combine(My.Application.Info.DirectoryPath, "Patches")
        Private m_statusFile As String = Path.Combine(m_patchFolder, "Status.txt")

        Public Function GetLicense(ByVal strRequest As String) As dtTableSet
            Dim dtTable As New dtTableSet
            dtTable.dtTableStatus.Columns.Add("STATUS")
            dtTable.dtTableStatus.Rows.Add("0")
            Return dtTable
        End Function

        Public Function CheckLicense(ByVal strRequest As String) As String
            Return "0"
        End Function

        Public Function CheckNewVersion(ByVal strCompID As String) As DataTable
            Dim dtResult As New DataTable
            dtResult.Columns.Add("PATCHFOLDER")
            dtResult.Columns.Add("PATCHDATE", GetType(Date))
            dtResult.Columns.Add("VERSION")
            Dim strApplied() As String = If(File.Exists(m_statusFile), File.ReadAllLines(m_statusFile), {})
            Dim strPatch As String = PatchFiles().Where(Function(f) Not strApplied.Contains(strCompID & "||" & Path.GetFileNameWithoutExtension(f))).OrderBy(Function(f) Path.GetFileName(f), StringComparer.Ordinal).LastOrDefault()
            If strPatch IsNot Nothing Then
                dtResult.Rows.Add(strPatch.Replace("/", "\"), File.GetLastWriteTime(strPatch).Date, Path.GetFileNameWithoutExtension(strPatch))
            End If
            Return dtResult
        End Function

        ''' <summary>
        ''' The request's last "||" field names the version whose archive is sent.
        ''' </summary>
        Public Function UpdateNewVersion(ByVal strRequest As String) As Byte()
            Dim strVersion As String = Split(strRequest, "||").Last()
            Return File.ReadAllBytes(PatchFiles().Single(Function(f) Path.GetFileNameWithoutExtension(f) = strVersion))
        End Function

        ''' <summary>
        ''' Records "compId||version", so that CheckNewVersion stops offering that version to that company.
        ''' </summary>
        Public Sub UpdateStatusPatch(ByVal strRequest As String)
            File.AppendAllLines(m_statusFile, {strRequest})
        End Sub

        Private Function PatchFiles() As IEnumerable(Of String)
            If Not Directory.Exists(m_patchFolder) Then Return {}
            Return Directory.GetFiles(m_patchFolder).Where(Function(f) f <> m_statusFile)
        End Function
    End Class

End Namespace
