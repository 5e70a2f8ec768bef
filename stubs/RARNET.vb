' Stand-in for RARNET, the wrapper of the Windows-only unrar.dll: lists and unpacks the entries
' of a RAR archive through the SharpCompress package.
Imports SharpCompress.Archives
Imports SharpCompress.Archives.Rar

Namespace RARNET

    Public Class Decompressor

        Public Class RAREntry
            Public FileName As String
        End Class

        Private ReadOnly ArchivePath As String
        Public ReadOnly RARFiles As New List(Of RAREntry)

        Public Sub New(ByVal archive As String)
            ArchivePath = archive
            Using rar As RarArchive = RarArchive.Open(archive)
                For Each e As RarArchiveEntry In rar.Entries
                    If Not e.IsDirectory Then RARFiles.Add(New RAREntry With {.FileName = e.Key})
                Next
            End Using
        End Sub

        ''' <summary>Writes the entry under destinationFolder, keeping its folders in the archive.</summary>
        Public Sub UnPack(ByVal entryName As String, ByVal destinationFolder As String)
            Using rar As RarArchive = RarArchive.Open(ArchivePath)
                For Each e As RarArchiveEntry In rar.Entries
                    If e.Key = entryName Then
                        Dim target As String = IO.Path.Combine(destinationFolder.Replace("\"c, IO.Path.DirectorySeparatorChar), entryName)
                        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(target))
                        Using output As IO.FileStream = IO.File.Create(target)
                            e.WriteTo(output)
                        End Using
                    End If
                Next
            End Using
        End Sub

    End Class

End Namespace
