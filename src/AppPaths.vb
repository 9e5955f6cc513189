' Gathers static helpers that resolve application folders and file paths, read and write flags in
' the shared settings store, and query the license service. The folder choice depends on
' LicenseGate.IsFeatureBit32Enabled. When that feature is on and a custom folder is stored, the
' work, database and template folders sit under it; otherwise they sit under the user's Personal
' folder. GetOutputFilePath builds on GetTemplateFolder and creates the subfolder for each
' document type on demand. GetServerTime and GetServerStatus each build a new LicenseActivator
' from GetServiceUrl and GetMachineId on every call.
Imports System.IO

Friend NotInheritable Class AppPaths
    Friend Shared Function GetProductName() As String
        Return ""
    End Function

    Friend Shared Function GetStoredToken() As String
        Return SettingsProvider.GetSettings().getValue("", String.Empty, "localKey1")
    End Function

    Public Shared Function GetDefaultProfileName() As String
        Return ""
    End Function

    ''' <summary>
    ''' Only the Valid, Trial and Renewed results pass the first test, and those then defer to
    ''' IsAlwaysEnabled, so for them the answer comes from that function. Any other result returns
    ''' False, and an exception during the check also yields False.
    ''' </summary>
    Friend Shared Function IsActionAllowed(result As ActivationResult) As Boolean
        Try
            Dim allowed As Boolean = (result = ActivationResult.Valid OrElse result = ActivationResult.Trial OrElse result = ActivationResult.Renewed)
            If allowed Then
                Return IsAlwaysEnabled()
            End If
            Return allowed
        Catch ex As Exception
            Return False
        End Try
    End Function

    Friend Shared Function IsDemoMode() As Boolean
        Return False
    End Function

    Friend Shared Function GetServiceUrl() As String
        Return ""
    End Function

    Friend Shared Function GetMachineId() As String
        Dim keyData As String = LicenseGate.GetKeyData()
        Return keyData
    End Function

    Friend Shared Function GetServerTime() As DateTime
        Dim activator As New LicenseActivator(GetServiceUrl(), GetMachineId())
        ' DateTime.Parse reads the activator's value under the current culture. A value that is
        ' not a date throws FormatException to the caller, because nothing here catches it.
        Return DateTime.Parse(activator.GetFeatureValue(""))
    End Function

    Friend Shared Function FormatServerTimeUtc() As String
        ' Converting to UTC before formatting keeps the text independent of the local time zone.
        Return Format(GetServerTime().ToUniversalTime(), "")
    End Function

    Friend Shared Function GetServerStatus() As String
        Dim activator As New LicenseActivator(GetServiceUrl(), GetMachineId())
        Return activator.GetFeatureValue("")
    End Function

    Friend Shared Function IsAlwaysEnabled() As Boolean
        Return True
    End Function

    Public Shared Function IsLegacyMode() As Boolean
        Return False
    End Function

    Public Shared Function IsAutoUpdateEnabled() As Boolean
        ' True is passed as the default argument of the settings lookup.
        Return SettingsProvider.GetSettings().getValue("", True, "")
    End Function

    Public Shared Sub SetAutoUpdateEnabled(enabled As Boolean)
        ' CStr turns the flag into the text "True" or "False" before it is stored.
        SettingsProvider.GetSettings().setValue("", CStr(enabled), "")
    End Sub

    Friend Shared Function GetDocumentsFolder() As String
        Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "", "")
    End Function

    Friend Shared Function GetCustomFolder() As String
        Dim folder As String
        ' When the feature bit is off, the stored setting is ignored and String.Empty is returned,
        ' so the folder resolvers fall back to the Personal folder.
        If LicenseGate.IsFeatureBit32Enabled() Then
            folder = SettingsProvider.GetSettings().getValue("", String.Empty, "localKey1")
        Else
            folder = String.Empty
        End If
        Return folder
    End Function

    Friend Shared Sub SetCustomFolder(folder As String)
        ' Does nothing unless the feature bit is on. A non-blank folder is created if it is
        ' missing and then stored. A blank value is stored as it is, which makes GetWorkFolder,
        ' GetDatabaseFolder and GetTemplateFolder use the Personal folder.
        If LicenseGate.IsFeatureBit32Enabled() Then
            If Not String.IsNullOrWhiteSpace(folder) AndAlso Not Directory.Exists(folder) Then
                Directory.CreateDirectory(folder)
            End If
            SettingsProvider.GetSettings().setValue("", folder, "localKey1")
        End If
    End Sub

    Friend Shared Function GetDataFilePath() As String
        Return Path.Combine(GetDocumentsFolder(), "")
    End Function

    Friend Shared Function GetWorkFolder() As String
        Dim folder As String
        ' The custom folder is read twice, once for the test and once for the value, and both
        ' reads go to the settings store.
        If LicenseGate.IsFeatureBit32Enabled() AndAlso Not String.IsNullOrWhiteSpace(GetCustomFolder()) Then
            folder = GetCustomFolder()
        Else
            folder = GetDocumentsFolder()
        End If
        Return folder
    End Function

    Friend Shared Function GetDatabaseFolder() As String
        Dim folder As String
        If LicenseGate.IsFeatureBit32Enabled() AndAlso Not String.IsNullOrWhiteSpace(GetCustomFolder()) Then
            folder = Path.Combine(GetCustomFolder(), "")
        Else
            folder = Path.Combine(GetDocumentsFolder(), "")
        End If
        Return folder
    End Function

    Friend Shared Function GetTemplateFolder() As String
        Dim folder As String
        If LicenseGate.IsFeatureBit32Enabled() AndAlso Not String.IsNullOrWhiteSpace(GetCustomFolder()) Then
            folder = Path.Combine(GetCustomFolder(), "", "")
        Else
            folder = Path.Combine(GetDocumentsFolder(), "", "")
        End If
        Return folder
    End Function

    Friend Shared Function GetOutputFilePath(fileName As String, docType As DocumentType) As String
        ' Appends the expected ending when it is missing. A Nothing fileName throws here, because
        ' EndsWith is called on it.
        If Not fileName.EndsWith("") Then
            fileName += ""
        End If
        ' docType.ToString() yields the enum member name, so DocumentType.GIFT_CARD maps to a
        ' subfolder named GIFT_CARD.
        Dim folder As String = Path.Combine(GetTemplateFolder(), docType.ToString())
        Dim filePath As String = Path.Combine(folder, fileName)
        ' Creating the folder here lets callers write to filePath at once. Only the folder is
        ' created; the file itself is not.
        If Not Directory.Exists(folder) Then
            Directory.CreateDirectory(folder)
        End If
        Return filePath
    End Function

    Public Shared Function GetLogFilePath() As String
        Return Path.Combine(GetDocumentsFolder(), "")
    End Function

    Friend Shared Function GetDatabaseFileName() As String
        Return ""
    End Function

    Friend Shared Function GetDatabaseFilePath() As String
        ' Combines the resolved database folder with the file name, so the path follows the custom
        ' folder whenever the feature bit allows it.
        Return Path.Combine(GetDatabaseFolder(), GetDatabaseFileName())
    End Function

    Friend Shared Function GetAppDataFolder() As String
        Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "")
    End Function

    Friend Shared Function GetAppDataSubfolder() As String
        Return Path.Combine(GetAppDataFolder(), "")
    End Function

    Friend Shared Function GetTempFolder(subFolder As String) As String
        Dim folder As String
        ' A blank subFolder selects a fixed folder under the app data folder. Otherwise subFolder
        ' is appended one level further down.
        If String.IsNullOrWhiteSpace(subFolder) Then
            folder = Path.Combine(GetAppDataFolder(), "")
        Else
            folder = Path.Combine(GetAppDataFolder(), "", subFolder)
        End If
        Return folder
    End Function

    Public Shared Function GetVersionedLabel(suffix As String) As String
        Dim label As String
        If String.IsNullOrWhiteSpace(suffix) Then
            ' Right and Len drop the first five characters of the settings path: for a path 12
            ' characters long, Right keeps the last 7. A path shorter than five characters gives
            ' Right a negative length, and Right then throws ArgumentException.
            label = Right(SettingsProvider.GetSettingsPath(), Len(SettingsProvider.GetSettingsPath()) - 5) + ""
        Else
            label = String.Format("", Right(SettingsProvider.GetSettingsPath(), Len(SettingsProvider.GetSettingsPath()) - 5), suffix)
        End If
        Return label
    End Function

    Public Shared Function GetVersionedName(suffix As String) As String
        Dim name As String
        ' Uses exactly the same computation as GetVersionedLabel, so the two return equal strings
        ' for the same suffix.
        If String.IsNullOrWhiteSpace(suffix) Then
            name = Right(SettingsProvider.GetSettingsPath(), Len(SettingsProvider.GetSettingsPath()) - 5) + ""
        Else
            name = String.Format("", Right(SettingsProvider.GetSettingsPath(), Len(SettingsProvider.GetSettingsPath()) - 5), suffix)
        End If
        Return name
    End Function

    Public Shared Function GetDefaultSettingsKey() As String
        Return "localKey1"
    End Function

    Friend Shared Function GetSettingsSection() As String
        Return ""
    End Function

    Friend Shared Function IsFirstRun() As Boolean
        Dim settings As caltevex.com.DNSettings = SettingsProvider.GetSettings()
        Dim firstRun As Boolean = True
        ' firstRun starts as True and is passed as the default argument of the lookup.
        firstRun = settings.getValue("", firstRun, "")
        Return firstRun
    End Function

    Friend Shared Sub SetFirstRun(firstRun As Boolean)
        SettingsProvider.GetSettings().setValue("", CStr(firstRun), "")
    End Sub

    Public Shared Function IsRegistered() As Boolean
        Dim settings As caltevex.com.DNSettings = SettingsProvider.GetSettings()
        Dim registered As Boolean = False
        ' False is passed as the default argument of the lookup.
        registered = settings.getValue("", registered, "localKey1")
        Return registered
    End Function

    Public Shared Sub SetRegistered(registered As Boolean)
        SettingsProvider.GetSettings().setValue("", CStr(registered), "localKey1")
    End Sub

    Public Shared Function GetDecimalSeparator() As String
        ' Follows the current thread's culture, so the separator changes with regional settings;
        ' under an Italian culture, for example, it is a comma.
        Return System.Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
    End Function

    Public Shared Function GetRevisionTag() As String
        ' The default precision of 2 is appended as text.
        Return "" + GetDefaultPrecision().ToString()
    End Function

    Public Shared Function GetDefaultPrecision() As Integer
        Return 2
    End Function

    Public Shared Function GetTimeoutSeconds() As Integer
        Return 10
    End Function

    Public Shared Function GetStartupPageUri() As Uri
        Dim pagePath As String = Path.Combine(System.Windows.Forms.Application.StartupPath, "", "")
        ' New Uri on an absolute local path gives a URI with the file scheme.
        Return New Uri(pagePath)
    End Function

    Public Shared Function GetDefaultGuid() As Guid
        Return New Guid("")
    End Function

    ''' <summary>
    ''' Members are numbered in order from 0, so ARTICOLI is 0, FATTURA is 1 and
    ''' RIPARAZIONE_ETICHETTE is 14. GetOutputFilePath uses the member names as subfolder names, so
    ''' renaming a member changes where its files are written.
    ''' </summary>
    Friend Enum DocumentType As Integer
        ARTICOLI = 0
        FATTURA
        CLIENTI
        DDT
        BUONO
        INFORMATIVA
        STATIS
        SCONTRINO
        PREVENTIVO
        CONTRATTO
        SCONTRINO_DI_CORTESIA
        GIFT_CARD
        BUONO_RITIRO
        SCHEDA_RIPARAZIONE
        RIPARAZIONE_ETICHETTE
    End Enum
End Class
