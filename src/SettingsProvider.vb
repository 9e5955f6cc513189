' Lazily creates one shared DNSettings backed by the user registry. Every GetSettings call resets
' its path to a fixed value.
Imports CALTEVEX.COM

Friend NotInheritable Class SettingsProvider
    Private Shared config As DNSettings

    Protected Sub New()
        config = Nothing
    End Sub
    Public Shared Function GetSettingsPath() As String
        Return StringTable.aba(-890342823)
    End Function
    Public Shared Function GetSettings() As DNSettings
        If config Is Nothing Then config = New DNSettings(DNSettings.eTipoStorage.registryUser)
        config.percorso = GetSettingsPath()
        Return config
    End Function
End Class
