' Stand-in for DevExpress.Compression (DevExpress, not to be had here): a zip archive built for
' real with System.IO.Compression. Files are read when the archive is saved, opened with
' FileShare.ReadWrite so that a file a logger still holds open for writing can be read.
Imports System.IO
Imports System.IO.Compression

Namespace DevExpress.Compression

    Public Class ZipArchive
        Implements IDisposable

        Private ReadOnly _entries As New List(Of KeyValuePair(Of String, String))()
        Private _disposed As Boolean

        Public Sub New()
        End Sub

        Public Property CompressionLevel As System.IO.Compression.CompressionLevel = System.IO.Compression.CompressionLevel.Optimal

        ''' <summary>The names the archive will hold, in the order they were added.</summary>
        Public ReadOnly Property EntryNames As IList(Of String)
            Get
                Return _entries.Select(Function(kv) kv.Key).ToList().AsReadOnly()
            End Get
        End Property

        Public Sub AddDirectory(sourceDirectory As String)
            AddDirectory(sourceDirectory, String.Empty)
        End Sub

        ''' <summary>
        ''' Adds every file of the folder tree under the given path inside the archive (an empty
        ''' path is the archive's root).
        ''' </summary>
        Public Sub AddDirectory(sourceDirectory As String, archivePath As String)
            CheckNotDisposed()
            If sourceDirectory Is Nothing Then Throw New ArgumentNullException(NameOf(sourceDirectory))
            Dim root As String = Path.GetFullPath(sourceDirectory)
            If Not Directory.Exists(root) Then Throw New DirectoryNotFoundException("Directory not found: " & sourceDirectory)
            Dim prefix As String = NormalizeArchivePath(archivePath)
            Dim files As String() = Directory.GetFiles(root, "*", SearchOption.AllDirectories)
            Array.Sort(files, StringComparer.Ordinal)
            For Each file As String In files
                Dim relative As String = file.Substring(root.Length).TrimStart(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar)
                relative = relative.Replace(Path.DirectorySeparatorChar, "/"c).Replace(Path.AltDirectorySeparatorChar, "/"c)
                _entries.Add(New KeyValuePair(Of String, String)(prefix & relative, file))
            Next
        End Sub

        Public Sub AddFile(fileName As String)
            AddFile(fileName, String.Empty)
        End Sub

        ''' <summary>Adds one file under the given folder path inside the archive.</summary>
        Public Sub AddFile(fileName As String, archivePath As String)
            CheckNotDisposed()
            If Not File.Exists(fileName) Then Throw New FileNotFoundException("File not found", fileName)
            _entries.Add(New KeyValuePair(Of String, String)(NormalizeArchivePath(archivePath) & Path.GetFileName(fileName), Path.GetFullPath(fileName)))
        End Sub

        Private Shared Function NormalizeArchivePath(archivePath As String) As String
            Dim p As String = If(archivePath, String.Empty).Replace("\"c, "/"c).Trim("/"c)
            Return If(p.Length = 0, String.Empty, p & "/")
        End Function

        ''' <summary>Writes the archive to the file, replacing it if it exists.</summary>
        Public Sub Save(fileName As String)
            CheckNotDisposed()
            Using fs As New FileStream(fileName, FileMode.Create, FileAccess.Write, FileShare.None)
                Save(fs)
            End Using
        End Sub

        Public Sub Save(stream As Stream)
            CheckNotDisposed()
            Using zip As New System.IO.Compression.ZipArchive(stream, ZipArchiveMode.Create, True)
                For Each kv As KeyValuePair(Of String, String) In _entries
                    Dim entry As ZipArchiveEntry = zip.CreateEntry(kv.Key, CompressionLevel)
                    Try
                        entry.LastWriteTime = New DateTimeOffset(File.GetLastWriteTime(kv.Value))
                    Catch ex As ArgumentOutOfRangeException
                    End Try
                    Using src As New FileStream(kv.Value, FileMode.Open, FileAccess.Read, FileShare.ReadWrite Or FileShare.Delete)
                        Using dst As Stream = entry.Open()
                            src.CopyTo(dst)
                        End Using
                    End Using
                Next
            End Using
        End Sub

        Private Sub CheckNotDisposed()
            If _disposed Then Throw New ObjectDisposedException(NameOf(ZipArchive))
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            _disposed = True
            _entries.Clear()
        End Sub
    End Class

End Namespace
