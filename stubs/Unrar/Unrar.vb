' Stand-in for Unrar.exe, the outside Windows program that extracts the downloaded patch. It takes
' only the form that frmUpdateTOPVersion uses, Unrar x -o+ "archive" "folder", and extracts every
' entry of the archive, with its folders, into the folder, overwriting what is there. SharpCompress
' reads the archive: RAR, ZIP, 7z or tar.
Imports System.IO
Imports System.Reflection
Imports System.Runtime.CompilerServices
Imports SharpCompress.Archives
Imports SharpCompress.Common

Module Unrar

    ''' <summary>
    ''' The caller names this program with "\" before its file name, so Mono looks for SharpCompress
    ''' in the folder above; it is loaded from this program's own folder.
    ''' </summary>
    Sub Main(ByVal args() As String)
        Dim strFolder As String = Path.GetDirectoryName(Assembly.GetEntryAssembly().Location.Replace("\", "/"))
        AddHandler AppDomain.CurrentDomain.AssemblyResolve, Function(sender, e) Assembly.LoadFrom(Path.Combine(strFolder, New AssemblyName(e.Name).Name & ".dll"))
        Extract(args(2), args(3))
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Private Sub Extract(ByVal strArchive As String, ByVal strFolder As String)
        Using archive As IArchive = ArchiveFactory.Open(strArchive)
            archive.WriteToDirectory(strFolder, New ExtractionOptions With {.ExtractFullPath = True, .Overwrite = True})
        End Using
    End Sub

End Module
