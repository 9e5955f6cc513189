' Loads assemblies stored as manifest resources of the executing assembly and records each managed
' one in a shared dictionary keyed by full name, where FindLoadedAssembly can look it up later.
' Loading first tries Assembly.Load on the raw bytes. If that throws, the bytes go into a fixed
' subfolder of the temp directory and are loaded from that file, with the Win32 LoadLibrary as the
' last step for files that are not managed assemblies. WriteAssemblyToTempFile performs the same
' temp-file step on its own and returns the path.
Imports System.Runtime.InteropServices

Public NotInheritable Class AssemblyLoader
    ''' <summary>
    ''' Stays Nothing until the first LoadEmbeddedAssembly call, which creates it.
    ''' </summary>
    Private Shared _ReferencedAssemblies2 As Dictionary(Of String, System.Reflection.Assembly) = Nothing

    Public Shared Sub LoadEmbeddedAssembly(ByVal ResourceName As String, ByVal AssemblyFileName As String)
        If _ReferencedAssemblies2 Is Nothing Then
            _ReferencedAssemblies2 = New Dictionary(Of String, System.Reflection.Assembly)
        End If
        Dim Assem As System.Reflection.Assembly
        Dim AssemblyBytes() As Byte = Nothing
        Dim tFileName As String
        Assem = Nothing
        With System.Reflection.Assembly.GetExecutingAssembly()
            Using ResourceStream As IO.Stream = .GetManifestResourceStream(ResourceName)
                If ResourceStream Is Nothing Then
                    ' A missing resource is fatal. The message is the resource name followed by a
                    ' fixed suffix.
                    Throw New Exception(ResourceName + Convert.ToString(StringTable.aba(-890345764)))
                End If
                ' One buffer sized from the stream length, so a 10-byte resource gives indexes 0
                ' to 9. The bytes are kept after the stream closes for the temp-file path below.
                ReDim AssemblyBytes(CInt(ResourceStream.Length) - 1)
                ResourceStream.Read(AssemblyBytes, 0, CInt(ResourceStream.Length))
                Try
                    'with this method the assembly is already loaded as a .net assembly in it application domain, so it is not need to do anything else
                    Assem = System.Reflection.Assembly.Load(AssemblyBytes)
                    ' Add throws if the same full name is already recorded. The empty Catch below
                    ' turns that, like any load failure, into the temp-file path instead of an
                    ' error.
                    _ReferencedAssemblies2.Add(Assem.FullName, Assem)
                    Return
                Catch
                End Try
            End Using
        End With
        'something goes wrong so try writing assembly in a file in "Local file system temp directory " and then loading it from this file.
        ''WARNING this could cause some problem in write access denied if the applicaton is not running as administrator :-(
        ' following block of code is for standard dll not .net assemblies..
        Dim FileNeedsUpdate As Boolean = False
        tFileName = String.Empty
        Dim sha1Obj As New System.Security.Cryptography.SHA1CryptoServiceProvider
        Using sha1Obj
            ' The SHA-1 is formatted by BitConverter.ToString with one fixed substring removed. It
            ' is only compared with hash2, which is formatted the same way.
            Dim hash1 As String = BitConverter.ToString(sha1Obj.ComputeHash(AssemblyBytes)).Replace(StringTable.aba(-890345741), String.Empty)
            ' The target is the temp folder, then one fixed subfolder, then the given file name,
            ' the same layout WriteAssemblyToTempFile uses.
            tFileName = IO.Path.Combine(IO.Path.GetTempPath, StringTable.aba(-890347253), AssemblyFileName)
            If Not IO.Directory.Exists(IO.Path.GetDirectoryName(tFileName)) Then
                IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(tFileName))
            End If
            If IO.File.Exists(tFileName) Then
                Dim f() As Byte = IO.File.ReadAllBytes(tFileName)
                Dim hash2 As String = BitConverter.ToString(sha1Obj.ComputeHash(f)).Replace(StringTable.aba(-890345741), String.Empty)
                ' Despite its name, FileNeedsUpdate True means the file on disk already has
                ' identical content, so the write below is skipped. A mismatch or a missing file
                ' leaves it False, and the file is overwritten.
                If (hash1 = hash2) Then
                    FileNeedsUpdate = True
                    GoTo WriteReferenceNamedAssembly3
                End If
                FileNeedsUpdate = False
                GoTo WriteReferenceNamedAssembly3
            Else
                FileNeedsUpdate = False
            End If
' Both GoTo jumps land here, just before the hash object is disposed.
WriteReferenceNamedAssembly3:
        End Using
        If FileNeedsUpdate = False Then
            IO.File.WriteAllBytes(tFileName, AssemblyBytes)
        End If
        Try
            ' If LoadFile fails, the file is handed to LoadLibrary. Its returned handle is
            ' discarded and nothing is added to the dictionary.
            Assem = System.Reflection.Assembly.LoadFile(tFileName)
            _ReferencedAssemblies2.Add(Assem.FullName, Assem)
        Catch
            Call LoadLibrary(tFileName)
        End Try
    End Sub

    ''' <param name="FullAssemblyName">
    ''' FullName Property
    ''' The full name of the assembly, also known as the display name.
    ''' </param>
    ''' <returns>Requested referenced assembly</returns>
    Public Shared Function FindLoadedAssembly(ByVal FullAssemblyName As String) As System.Reflection.Assembly
        ' A dictionary that is Nothing or empty returns Nothing, the same as an unknown name.
        ' Matching is by exact key, the assembly's FullName.
        If (_ReferencedAssemblies2 Is Nothing) OrElse (_ReferencedAssemblies2.Count = 0) Then
            Return Nothing
        End If
        If _ReferencedAssemblies2.ContainsKey(FullAssemblyName) = True Then
            Return _ReferencedAssemblies2.Item(FullAssemblyName)
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Win32 import used only as the native fallback in LoadEmbeddedAssembly.
    ''' </summary>
    <DllImport("kernel32.dll")>
    Private Shared Function LoadLibrary(ByVal dllName As String) As IntPtr
    End Function

    ''' <summary>
    ''' Repeats the hash-compare-and-write logic from LoadEmbeddedAssembly. It returns the path
    ''' without loading anything, and an identical existing file is left untouched.
    ''' </summary>
    Friend Shared Function WriteAssemblyToTempFile(ByVal AssemblyFileName As String, ByVal AssemblyBytes() As Byte) As String
        Dim FileNeedsUpdate As Boolean = False
        Dim tFileName As String = String.Empty
        Dim sha1Obj As New System.Security.Cryptography.SHA1CryptoServiceProvider
        Using sha1Obj
            Dim hash1 As String = BitConverter.ToString(sha1Obj.ComputeHash(AssemblyBytes)).Replace(StringTable.aba(-890345741), String.Empty)
            tFileName = IO.Path.Combine(IO.Path.GetTempPath, StringTable.aba(-890347253), AssemblyFileName)
            If Not IO.Directory.Exists(IO.Path.GetDirectoryName(tFileName)) Then
                IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(tFileName))
            End If
            If IO.File.Exists(tFileName) Then
                Dim f() As Byte = IO.File.ReadAllBytes(tFileName)
                Dim hash2 As String = BitConverter.ToString(sha1Obj.ComputeHash(f)).Replace(StringTable.aba(-890345741), String.Empty)
                If (hash1 = hash2) Then
                    FileNeedsUpdate = True
                    GoTo WriteReferenceNamedAssembly3
                End If
                FileNeedsUpdate = False
                GoTo WriteReferenceNamedAssembly3
            Else
                FileNeedsUpdate = False
            End If
WriteReferenceNamedAssembly3:
        End Using
        If FileNeedsUpdate = False Then
            IO.File.WriteAllBytes(tFileName, AssemblyBytes)
        End If
        Return tFileName
    End Function

End Class
