' Saves and loads flat sets of string name/value pairs under a named subkey of a fixed base key in
' HKEY_CURRENT_USER. Saving creates both keys as needed and writes every pair. Loading returns
' Nothing when the subkey is missing; otherwise it returns a dictionary of all its values,
' converted with CStr.
Imports Microsoft.Win32

Public NotInheritable Class RegistrySettingsStore
    Public Shared Sub SaveRegistrySettings(ByVal subKey As String, ByVal entryPairs As Dictionary(Of String, String))

        Dim regKey As RegistryKey = Registry.CurrentUser
        Dim baseKey As RegistryKey = regKey.OpenSubKey(StringTable.aba(-890351028), True)

        If baseKey Is Nothing Then
            baseKey = regKey.CreateSubKey(StringTable.aba(-890351028), True)
        End If

        ' Existing values whose names are not in entryPairs are kept. Only the given names are
        ' written or replaced.
        Dim myKey As RegistryKey = baseKey.OpenSubKey(subKey, True)
        If myKey Is Nothing Then
            myKey = baseKey.CreateSubKey(subKey, True)
        End If

        For Each inkvp As KeyValuePair(Of String, String) In entryPairs
            myKey.SetValue(inkvp.Key, inkvp.Value)
        Next
        myKey.Close()
        baseKey.Close()
    End Sub

    Public Shared Function LoadRegistrySettings(ByVal subKey As String) As Dictionary(Of String, String)
        Dim regKey As RegistryKey = Registry.CurrentUser
        ' The base key is created if missing even on a read, so a load can leave an empty key
        ' behind.
        Dim baseKey As RegistryKey = regKey.OpenSubKey(StringTable.aba(-890351028))
        If baseKey Is Nothing Then
            baseKey = regKey.CreateSubKey(StringTable.aba(-890351028))
        End If

        Dim myKey As RegistryKey = baseKey.OpenSubKey(subKey)
        baseKey.Close()
        If myKey Is Nothing Then Return Nothing

        Dim result As New Dictionary(Of String, String)

        For Each valueKey As String In myKey.GetValueNames()
            result.Add(valueKey, CStr(myKey.GetValue(valueKey)))
        Next
        myKey.Close()

        Return result
    End Function
End Class
