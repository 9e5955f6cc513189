''' <summary>
''' Keeps the application version as stored under the general settings section, and formats the
''' version from the running application's Info. Constructing an instance loads the stored value,
''' and when that value is blank it seeds both the field and the store with the running version.
''' ParseVersion, the format methods and SaveVersion are static and work without an instance.
''' </summary>
Public NotInheritable Class AppVersion
    Private storedVersion As String

    Friend Sub New()
        Dim dn As caltevex.com.DNSettings = SettingsProvider.GetSettings()
        Me.storedVersion = dn.getValue("general", String.Empty, AppPaths.GetDefaultSettingsKey())
        ' After the constructor the field is never blank, because a blank read is replaced by
        ' FormatVersion, whose text always contains the dots.
        If String.IsNullOrWhiteSpace(Me.storedVersion) Then
            storedVersion = FormatVersion()
            dn.setValue("general", storedVersion, AppPaths.GetDefaultSettingsKey())
        End If
        dn = Nothing
    End Sub

    Friend Shared Function ParseVersion() As Version
        Return System.Version.Parse(FormatVersion())
    End Function
    Friend Shared Function FormatVersion() As String
        Return String.Format("{0}.{1}.{2}.{3}",
            SharedInstances.GetApplication().Info.Version.Major,
            SharedInstances.GetApplication().Info.Version.Minor,
            SharedInstances.GetApplication().Info.Version.Build,
            SharedInstances.GetApplication().Info.Version.Revision)
    End Function
    Friend Shared Function FormatShortVersion() As String
        Return String.Format("{0}.{1}.{2}",
            SharedInstances.GetApplication().Info.Version.Major,
            SharedInstances.GetApplication().Info.Version.Minor,
            SharedInstances.GetApplication().Info.Version.Build)
    End Function

    ''' <summary>
    ''' Overwrites the stored value only. The storedVersion of existing instances is left unchanged.
    ''' </summary>
    Friend Shared Sub SaveVersion()
        SettingsProvider.GetSettings().setValue("general", FormatVersion(), AppPaths.GetDefaultSettingsKey())
    End Sub
    Public Function GetStoredVersion() As String
        Return storedVersion
    End Function

    Public Sub SetStoredVersion(storedVersion As String)
        Me.storedVersion = storedVersion
    End Sub
End Class
