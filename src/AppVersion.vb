''' <summary>
''' The version string is stored under "general" with the default settings key. The running version
''' comes from the assembly info.
''' </summary>
Public NotInheritable Class AppVersion
    Private versionJson As String

    Friend Sub New()
        Dim dn As caltevex.com.DNSettings = SettingsProvider.GetSettings()
        Me.versionJson = dn.getValue("general", String.Empty, AppPaths.GetDefaultSettingsKey())
        ' An empty setting is filled once with the running four-part version and saved.
        If String.IsNullOrWhiteSpace(Me.versionJson) Then
            versionJson = FormatVersion()
            dn.setValue("general", versionJson, AppPaths.GetDefaultSettingsKey())
        End If
        dn = Nothing
    End Sub

    Friend Shared Function ParseVersion() As Version
        Return System.Version.Parse(FormatVersion())
    End Function
    Friend Shared Function FormatVersion() As String
        Return String.Format("{0}.{1}.{2}.{3}",
            SharedInstances.GetAbInstance().Info.Version.Major,
            SharedInstances.GetAbInstance().Info.Version.Minor,
            SharedInstances.GetAbInstance().Info.Version.Build,
            SharedInstances.GetAbInstance().Info.Version.Revision)
    End Function
    Friend Shared Function FormatShortVersion() As String
        Return String.Format("{0}.{1}.{2}",
            SharedInstances.GetAbInstance().Info.Version.Major,
            SharedInstances.GetAbInstance().Info.Version.Minor,
            SharedInstances.GetAbInstance().Info.Version.Build)
    End Function

    ''' <summary>
    ''' Overwrites the stored value only. The versionJson of existing instances is left unchanged.
    ''' </summary>
    Friend Shared Sub SaveVersion()
        SettingsProvider.GetSettings().setValue("general", FormatVersion(), AppPaths.GetDefaultSettingsKey())
    End Sub
    Public Function GetStoredVersion() As String
        Return versionJson
    End Function

    Public Sub SetStoredVersion(versionJson As String)
        Me.versionJson = versionJson
    End Sub
End Class
