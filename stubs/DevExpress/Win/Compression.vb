' Stand-in for DevExpress.Compression (DevExpress, not to be had here): a zip archive built for
' real with System.IO.Compression. Files are read when the archive is saved, opened with
' FileShare.ReadWrite so that a file a logger still holds open for writing can be read.
Imports System.IO
Imports System.IO.Compression

Namespace DevExpress.Compression

    Public Class ZipArchive
        Implements IDisposable

        ''' <summary>Archive name, file path.</summary>
        Private ReadOnly _entries As New List(Of KeyValuePair(Of String, String))()

        ''' <summary>
        ''' Adds every file of the folder tree under the given path inside the archive (an empty
        ''' path is the archive's root).
        ''' </summary>
        Public Sub AddDirectory(sourceDirectory As String, archivePath As String)
            Dim root As String = Path.GetFullPath(sourceDirectory)
            Dim prefix As String = If(archivePath = "", "", archivePath & "/")
            For Each file As String In Directory.GetFiles(root, "*", SearchOption.AllDirectories)
                Dim relative As String = file.Substring(root.Length).TrimStart(Path.DirectorySeparatorChar).Replace(Path.DirectorySeparatorChar, "/"c)
                _entries.Add(New KeyValuePair(Of String, String)(prefix & relative, file))
            Next
        End Sub

        ''' <summary>Writes the archive to the file, replacing it if it exists.</summary>
        Public Sub Save(fileName As String)
            Using fs As New FileStream(fileName, FileMode.Create), zip As New System.IO.Compression.ZipArchive(fs, ZipArchiveMode.Create)
                For Each kv As KeyValuePair(Of String, String) In _entries
                    Dim entry As ZipArchiveEntry = zip.CreateEntry(kv.Key)
                    entry.LastWriteTime = File.GetLastWriteTime(kv.Value)
                    Using src As New FileStream(kv.Value, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                        Using dst As Stream = entry.Open()
                            src.CopyTo(dst)
                        End Using
                    End Using
                Next
            End Using
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace
