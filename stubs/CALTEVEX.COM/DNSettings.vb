' Stand-in for DNSettings of CALTEVEX.COM (the maker's own library, not to be had here): keeps
' named values as text in the current user's registry (Mono emulates it under ~/.mono/registry),
' under "Software\" + percorso + "\" + section, and reads them back converted to the asked type.
Imports Microsoft.Win32

Namespace CALTEVEX.COM

    Public Class DNSettings

        Public Enum eTipoStorage
            registryUser
        End Enum

        Public Sub New(storage As eTipoStorage)
        End Sub

        ''' <summary>The program's own part of the registry path, below "Software".</summary>
        Public Property percorso As String

        ''' <summary>"Software\percorso\section", leaving out the empty parts.</summary>
        Private Function KeyPath(section As String) As String
            Return String.Join("\", {"Software", percorso, section}.Where(Function(p) p <> ""))
        End Function

        ''' <summary>
        ''' The value stored under name in section, converted to T with Visual Basic conversion
        ''' (current culture, so a Date saved with CStr reads back); defaultValue when it is missing
        ''' or cannot be converted.
        ''' </summary>
        Public Function getValue(Of T)(name As String, defaultValue As T, section As String) As T
            Using key As RegistryKey = Registry.CurrentUser.OpenSubKey(KeyPath(section), False)
                Dim stored As Object = key?.GetValue(name)
                If stored Is Nothing Then Return defaultValue
                Try
                    Return CType(CTypeDynamic(stored, GetType(T)), T)
                Catch ex As Exception When TypeOf ex Is InvalidCastException OrElse TypeOf ex Is FormatException
                    Return defaultValue
                End Try
            End Using
        End Function

        ''' <summary>Stores value (as text) under name in section, creating the key when missing.</summary>
        Public Sub setValue(name As String, value As String, section As String)
            Using key As RegistryKey = Registry.CurrentUser.CreateSubKey(KeyPath(section))
                key.SetValue(name, value, RegistryValueKind.String)
            End Using
        End Sub
    End Class
End Namespace
