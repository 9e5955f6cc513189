''' <summary>
''' Reads service URLs through SqlSettingsReader with an empty-string default, and only the base URL
''' is normalised.
''' </summary>
Public NotInheritable Class ResourceUrls
    Friend Shared Function GetBaseUrl() As String
        Dim key As String = ""
        Dim result As String
        Dim value As String
        Dim defaultValue As String = String.Empty
        value = SqlSettingsReader.ReadString(key, defaultValue)
        If String.IsNullOrEmpty(value) Then
            result = value
        Else
            ' TrimEnd removes every trailing slash, so a/b// becomes a/b, and callers can then
            ' append a path with a single slash.
            result = value.TrimEnd(New Char() {"/"c})
        End If
        Return result
    End Function

    Friend Shared Function GetApiUrl() As String
        Dim key As String = ""
        Dim defaultValue As String = String.Empty
        Return SqlSettingsReader.ReadString(key, defaultValue)
    End Function

    Friend Shared Function GetStatusUrl() As String
        Dim key As String = ""
        Dim defaultValue As String = String.Empty
        Return SqlSettingsReader.ReadString(key, defaultValue)
    End Function
End Class
