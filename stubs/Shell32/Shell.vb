' Stand-in for the Windows Shell's COM automation (Shell32.Shell, Folder, FolderItems), which is
' Windows only. 019_GalroDor uses it to unpack a zip: NameSpace of a .zip file lists its entries,
' and CopyHere on a folder extracts them there. Done with System.IO.Compression.
Imports System.IO
Imports System.IO.Compression

Public Class Shell
    ''' <summary>The folder or zip file at the path; Nothing when there is none, as the shell gives.</summary>
    Public Function [NameSpace](ByVal dir As Object) As Folder
        Dim folderPath As String = Convert.ToString(dir)
        If Directory.Exists(folderPath) OrElse File.Exists(folderPath) Then
            Return New Folder(folderPath)
        End If
        Return Nothing
    End Function
End Class

Public Class Folder
    Private ReadOnly folderPath As String

    Friend Sub New(ByVal folderPath As String)
        Me.folderPath = folderPath
    End Sub

    Public Function Items() As FolderItems
        Return New FolderItems(folderPath)
    End Function

    ''' <summary>Copies the items here; zip entries are extracted and existing files overwritten.</summary>
    Public Sub CopyHere(ByVal vItem As Object, Optional ByVal vOptions As Object = Nothing)
        Dim source As String = CType(vItem, FolderItems).Source
        If File.Exists(source) Then
            Using zip As ZipArchive = ZipFile.OpenRead(source)
                For Each entry As ZipArchiveEntry In zip.Entries
                    Dim target As String = Path.Combine(folderPath, entry.FullName)
                    If entry.Name.Length = 0 Then
                        Directory.CreateDirectory(target)
                    Else
                        Directory.CreateDirectory(Path.GetDirectoryName(target))
                        entry.ExtractToFile(target, True)
                    End If
                Next
            End Using
        Else
            For Each item As String In Directory.GetFiles(source, "*", SearchOption.AllDirectories)
                Dim target As String = Path.Combine(folderPath, item.Substring(source.Length).TrimStart("/"c, "\"c))
                Directory.CreateDirectory(Path.GetDirectoryName(target))
                File.Copy(item, target, True)
            Next
        End If
    End Sub
End Class

Public Class FolderItems
    Friend ReadOnly Source As String

    Friend Sub New(ByVal source As String)
        Me.Source = source
    End Sub
End Class
