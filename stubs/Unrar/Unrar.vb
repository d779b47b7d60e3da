' Stand-in for Unrar.exe, the outside Windows program that extracts the downloaded patch. It takes
' only the form that frmUpdateTOPVersion uses, Unrar x -o+ "archive" "folder", and extracts every
' entry of the archive, with its folders, into the folder, overwriting what is there. SharpCompress
' reads the archive: RAR, ZIP, 7z or tar.
Imports SharpCompress.Archives
Imports SharpCompress.Common

Module Unrar

    Sub Main(ByVal args() As String)
        Using archive As IArchive = ArchiveFactory.Open(args(2))
            archive.WriteToDirectory(args(3), New ExtractionOptions With {.ExtractFullPath = True, .Overwrite = True})
        End Using
    End Sub

End Module
