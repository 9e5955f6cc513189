' Gates application features on a license state obtained from a LicenseActivator built from the
' service URL and machine id that AppPaths supplies. StartUp loads an embedded assembly first and
' then extracts a second embedded resource, keeping the string returned for it in the shared
' keyData field that GetKeyData exposes. Each check creates its own activator and repeats the same
' IsGenuineEx call, and most also consult AppPaths.IsDemoMode. The feature checks then read one
' feature value and pass it to DecodePermissions, which turns it into a number whose individual
' bits grant individual features. Failures inside the checks end as False or NotLicensed,
' sometimes after a dialog is shown.
Imports System.Reflection
Imports System.IO
Imports DevExpress.XtraEditors

''' <summary>
''' NotInheritable and made only of Shared members and one enum, so its only state is keyData, which
''' lives for the whole process.
''' </summary>
Public NotInheritable Class LicenseGate
#Region "Definizioni "
    ''' <summary>
    ''' Set only by LoadEncryptedKey, so GetKeyData returns an empty string until StartUp or
    ''' LoadEncryptedKey has run.
    ''' </summary>
    Private Shared keyData As String = String.Empty
#End Region
    Public Shared Sub StartUp()
        ' The assembly is loaded before the key is extracted. The second argument is the same
        ' table entry that VerifyHostFile later combines with the startup path and looks for.
        AssemblyLoader.LoadEmbeddedAssembly(StringTable.aba(-890354090), StringTable.aba(-890354064))
        LoadEncryptedKey()
        ' The activator is built from the same service URL and machine id that every later check
        ' passes to its own activator.
        Dim _rr As LicenseActivator = New LicenseActivator(AppPaths.GetServiceUrl, AppPaths.GetMachineId)
    End Sub
    Public Shared Sub LoadEncryptedKey()
        ' If the resource is absent, ReadEmbeddedResource throws, the write below is skipped and
        ' keyData keeps its earlier value.
        Dim data As Byte() = ReadEmbeddedResource(StringTable.aba(-890354024))
        keyData = AssemblyLoader.WriteAssemblyToTempFile(StringTable.aba(-890353992), data)
    End Sub

    ''' <summary>
    ''' True exactly when File.Exists finds the named file in the application's startup directory.
    ''' The If/Else only passes that result through.
    ''' </summary>
    Friend Shared Function StartupFileExists() As Boolean
        ' verifica presenza articoli lotto promozione
        If File.Exists(System.IO.Path.Combine(Application.StartupPath, StringTable.aba(-890353977))) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Reads one manifest resource of the executing assembly into a byte array sized from the
    ''' stream's Length.
    ''' </summary>
    Private Shared Function ReadEmbeddedResource(resourceName As String) As Byte()

        Dim buffer As Byte()
        buffer = Nothing
        Using stream = Assembly.GetExecutingAssembly().GetManifestResourceStream(resourceName)
            ' GetManifestResourceStream yields Nothing for an unknown name, so this throws an
            ' exception whose message is the name plus a table suffix instead of returning
            ' Nothing.
            If stream Is Nothing Then
                Throw New System.Exception(resourceName + Convert.ToString(StringTable.aba(-890353962)))
            End If
            ' Read the bytes from the stream
            buffer = New Byte(CInt(stream.Length - 1)) {}
            ' VB array bounds are upper indices, so the buffer above has exactly Length elements:
            ' a 10-byte resource gives bound 9 and indices 0 to 9. This single Read asks for all
            ' of them from offset 0.
            stream.Read(buffer, 0, CInt(stream.Length))
        End Using
        Return buffer
    End Function

    ''' <summary>
    ''' Returns an empty string when GetLicenseState reports NotLicensed. Otherwise it reads one
    ''' feature value from a fresh activator.
    ''' </summary>
    Friend Shared Function ReadRegistrationCode() As String
        ' verifica presenza account email associato al cloud
        If GetLicenseState() = 0 Then
            Return String.Empty
        End If
        Dim _rr As New LicenseActivator(AppPaths.GetServiceUrl, AppPaths.GetMachineId)
        Dim _ta As String = _rr.GetFeatureValue(StringTable.aba(-890355452))
        ' A value with the table prefix returns its text after the first six characters, so a
        ' 10-character value returns its last 4. A prefixed value of six characters or fewer
        ' returns a fixed table string, and an unprefixed value falls through to an empty string.
        If _ta.StartsWith(StringTable.aba(-890355431)) Then
            If _ta.Length > 6 Then
                Return _ta.Substring(6)
            Else
                Return StringTable.aba(-890355414)
            End If
        End If
        Return String.Empty
    End Function

    ''' <summary>
    ''' Demo counts as licensed here. Both sides of the non-short-circuiting Or are plain
    ''' comparisons, so evaluating both has no side effect.
    ''' </summary>
    Friend Shared Function IsLicensed() As Boolean

        Dim state As LicenseStatus = GetLicenseState()
        Return If(state = LicenseStatus.Licensed Or state = LicenseStatus.Demo, True, False)

    End Function
    ''' <summary>
    ''' The values are 0, 2 and 3, and 1 is not used. ReadRegistrationCode and the Catch in
    ''' GetLicenseState both rely on 0 meaning NotLicensed.
    ''' </summary>
    Friend Enum LicenseStatus
        NotLicensed = 0
        Licensed = 2
        Demo = 3
    End Enum
    ''' <summary>
    ''' An exception from IsGenuineEx returns NotLicensed at once. An allowed result is split into
    ''' Licensed or Demo by IsDemoMode, and every other result is NotLicensed.
    ''' </summary>
    Friend Shared Function GetLicenseState() As LicenseStatus
        Dim result As ActivationResult = 2
        Dim _rr As New LicenseActivator(AppPaths.GetServiceUrl, AppPaths.GetMachineId)
        Try
            result = _rr.IsGenuineEx(20, 14, True, False)
        Catch
            result = 2
            ' The literal 0 converts implicitly to LicenseStatus.NotLicensed.
            Return 0
        End Try
        If AppPaths.IsActionAllowed(result) Then
            If Not AppPaths.IsDemoMode() Then
                Return LicenseStatus.Licensed
            Else
                Return LicenseStatus.Demo
            End If
        End If
        Return LicenseStatus.NotLicensed
    End Function
    ''' <summary>
    ''' Needs both an allowed IsGenuineEx result and a successful IsDateValid against the server UTC
    ''' time. Demo mode is not consulted, and an exception shows a report dialog and returns False.
    ''' </summary>
    Friend Shared Function CanUseBasicFeatures() As Boolean

        ' verifica presenza del diritto db remoto
        Dim result As ActivationResult = 2
        Dim _rr As New LicenseActivator(AppPaths.GetServiceUrl, AppPaths.GetMachineId)
        Try
            result = _rr.IsGenuineEx(20, 14, True, False)
        Catch ex As Exception
            Dim _wh As New ErrorReport(StringTable.aba(-890355395), ex, StringTable.aba(-890342477))
            _wh.ShowReportDialog()
            result = 2
            Return False
        End Try
        If AppPaths.IsActionAllowed(result) Then
            If _rr.IsDateValid(AppPaths.FormatServerTimeUtc, DateValidationInfo.ro) Then
                Return True
            Else
                Return False
            End If
        End If
        Return False

    End Function

    ''' <summary>
    ''' There is no demo gate here. The feature value is read even when IsGenuineEx threw or its
    ''' result was not allowed, so the outcome depends only on the decoded bits.
    ''' </summary>
    Friend Shared Function IsFeatureBit1Enabled() As Boolean

        ' verifica presenza abbonamento sincronizzatore di dati
        Dim result As ActivationResult = 2
        Dim _rr As New LicenseActivator(AppPaths.GetServiceUrl, AppPaths.GetMachineId)
        Try
            result = _rr.IsGenuineEx(20, 14, True, False)
        Catch
            result = 2
        End Try
        If AppPaths.IsActionAllowed(result) Then
            AppPaths.IsDemoMode()
        End If
        Dim _ta As String = _rr.GetFeatureValue(StringTable.aba(-890355390))
        ' Empty, whitespace-only and shorter-than-3 values give False without calling
        ' DecodePermissions.
        If String.IsNullOrWhiteSpace(_ta) Then
            Return False
        End If
        If _ta.Length < 3 Then
            Return False
        End If
        Try
            ' A decoded value of 13 (binary 1101) has bit 1 set and gives True, while 12 gives
            ' False. Any decoding exception shows its message and gives False.
            Return If((DecodePermissions(_ta) And 1) = 1, True, False)
        Catch ex As Exception
            XtraMessageBox.Show(ex.Message, StringTable.aba(-890355372), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Returns True without creating an activator or reading any feature value.
    ''' </summary>
    Friend Shared Function AlwaysAllowed() As Boolean

        ' verifica presenza abbonamento fatturalibera
        Return True

    End Function
    Friend Shared Function IsFeatureBit4Enabled() As Boolean

        ' verifica presenza abbonamento generatore di codici prodotto
        Dim result As ActivationResult = 2
        ' Starts as True, so it is cleared only when IsGenuineEx succeeds, its result is allowed
        ' and IsDemoMode returns False. A thrown check, a disallowed result or demo mode all
        ' return False before the feature value is read. Bits 8, 32, 64, 256 and 512 use the same
        ' gate.
        Dim demoMode As Boolean = True
        Dim _rr As New LicenseActivator(AppPaths.GetServiceUrl, AppPaths.GetMachineId)
        Try
            result = _rr.IsGenuineEx(20, 14, True, False)
        Catch
            result = 2
        End Try
        If AppPaths.IsActionAllowed(result) Then
            If Not AppPaths.IsDemoMode() Then
                demoMode = False
            Else
                demoMode = True
            End If
        End If
        If demoMode = True Then Return False
        Dim _ta As String = _rr.GetFeatureValue(StringTable.aba(-890355390))
        If String.IsNullOrWhiteSpace(_ta) Then
            Return False
        End If
        If _ta.Length < 3 Then
            Return False
        End If
        Try
            ' A decoded value of 13 gives 13 And 4 = 4, so True. A value of 8 gives 0, so False.
            Return If((DecodePermissions(_ta) And 4) = 4, True, False)
        Catch ex As Exception
            XtraMessageBox.Show(ex.Message, StringTable.aba(-890355372), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End Try
    End Function
    Friend Shared Function IsFeatureBit8Enabled() As Boolean

        ' verifica presenza del diritto generazione codici lotto
        Dim result As ActivationResult = 2
        ' Same gate as bit 4: the check stays True, and the function returns False, unless an
        ' allowed non-demo result clears it.
        Dim demoMode As Boolean = True
        Dim _rr As New LicenseActivator(AppPaths.GetServiceUrl, AppPaths.GetMachineId)
        Try
            result = _rr.IsGenuineEx(20, 14, True, False)
        Catch
            result = 2
        End Try
        If AppPaths.IsActionAllowed(result) Then
            If Not AppPaths.IsDemoMode() Then
                demoMode = False
            Else
                demoMode = True
            End If
        End If
        If demoMode = True Then Return False
        Dim _ta As String = _rr.GetFeatureValue(StringTable.aba(-890355390))
        If String.IsNullOrWhiteSpace(_ta) Then
            Return False
        End If
        If _ta.Length < 3 Then
            Return False
        End If
        Try
            ' A decoded value of 13 gives 13 And 8 = 8, so True. Decoding failures go to an error
            ' dialog rather than a message box.
            Return If((DecodePermissions(_ta) And 8) = 8, True, False)
        Catch ex As Exception
            Dim _wh As New ErrorReport(StringTable.aba(-890355331), ex, StringTable.aba(-890342477))
            _wh.ShowErrorDialog(True)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Like bit 1, this has no demo gate. The bits alone decide once the value is at least three
    ''' characters long.
    ''' </summary>
    Friend Shared Function IsFeatureBit16Enabled() As Boolean

        ' verifica presenza del diritto generazione codici seriali unici
        Dim result As ActivationResult = 2
        Dim _rr As New LicenseActivator(AppPaths.GetServiceUrl, AppPaths.GetMachineId)
        Try
            result = _rr.IsGenuineEx(20, 14, True, False)
        Catch
            result = 2
        End Try
        If AppPaths.IsActionAllowed(result) Then
            AppPaths.IsDemoMode()
        End If
        Dim _ta As String = _rr.GetFeatureValue(StringTable.aba(-890355390))
        If String.IsNullOrWhiteSpace(_ta) Then
            Return False
        End If
        If _ta.Length < 3 Then
            Return False
        End If
        Try
            ' A decoded value of 48 (32 + 16) gives 48 And 16 = 16, so True.
            Return If((DecodePermissions(_ta) And 16) = 16, True, False)
        Catch ex As Exception
            Dim _wh As New ErrorReport(StringTable.aba(-890355289), ex, StringTable.aba(-890342477))
            _wh.ShowErrorDialog(True)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Public, and gated on an allowed non-demo result in the same way as bit 4.
    ''' </summary>
    Public Shared Function IsFeatureBit32Enabled() As Boolean

        ' verifica presenza del diritto generatore prodotti composti
        Dim result As ActivationResult = 2
        Dim demoMode As Boolean = True
        Dim _rr As New LicenseActivator(AppPaths.GetServiceUrl, AppPaths.GetMachineId)
        Try
            result = _rr.IsGenuineEx(20, 14, True, False)
        Catch
            result = 2
        End Try
        If AppPaths.IsActionAllowed(result) Then
            If Not AppPaths.IsDemoMode() Then
                demoMode = False
            Else
                demoMode = True
            End If
        End If
        If demoMode = True Then Return False
        Dim _ta As String = _rr.GetFeatureValue(StringTable.aba(-890355390))
        If String.IsNullOrWhiteSpace(_ta) Then
            Return False
        End If
        If _ta.Length < 3 Then
            Return False
        End If
        Try
            ' A decoded value of 48 gives 48 And 32 = 32, so True. A value of 16 gives False.
            Return If((DecodePermissions(_ta) And 32) = 32, True, False)
        Catch ex As Exception
            Dim _wh As New ErrorReport(StringTable.aba(-890355247), ex, StringTable.aba(-890342477))
            _wh.ShowErrorDialog(True)
            Return False
        End Try

    End Function
    Public Shared Function IsFeatureBit64Enabled() As Boolean

        ' verifica presenza del diritto generatore liste
        Dim result As ActivationResult = 2
        ' Stays True, which blocks the feature, unless an allowed result arrives outside demo
        ' mode.
        Dim demoMode As Boolean = True
        Dim _rr As New LicenseActivator(AppPaths.GetServiceUrl, AppPaths.GetMachineId)
        Try
            result = _rr.IsGenuineEx(20, 14, True, False)
        Catch
            result = 2
        End Try
        If AppPaths.IsActionAllowed(result) Then
            If Not AppPaths.IsDemoMode() Then
                demoMode = False
            Else
                demoMode = True
            End If
        End If
        If demoMode = True Then Return False
        Dim _ta As String = _rr.GetFeatureValue(StringTable.aba(-890355390))
        If String.IsNullOrWhiteSpace(_ta) Then
            Return False
        End If
        If _ta.Length < 3 Then
            Return False
        End If
        Try
            ' A decoded value of 100 (64 + 32 + 4) gives 100 And 64 = 64, so True.
            Return If((DecodePermissions(_ta) And 64) = 64, True, False)
        Catch ex As Exception
            Dim _wh As New ErrorReport(StringTable.aba(-890355685), ex, StringTable.aba(-890342477))
            _wh.ShowErrorDialog(True)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Has no demo gate, so a demo installation whose decoded value has bit 128 set still gets
    ''' True.
    ''' </summary>
    Friend Shared Function IsFeatureBit128Enabled() As Boolean

        ' verifica presenza del diritto generatore codici di sicurezza
        Dim result As ActivationResult = 2
        Dim _rr As New LicenseActivator(AppPaths.GetServiceUrl, AppPaths.GetMachineId)
        Try
            result = _rr.IsGenuineEx(20, 14, True, False)
        Catch
            result = 2
        End Try
        If AppPaths.IsActionAllowed(result) Then
            AppPaths.IsDemoMode()
        End If
        Dim _ta As String = _rr.GetFeatureValue(StringTable.aba(-890355390))
        If String.IsNullOrWhiteSpace(_ta) Then
            Return False
        End If
        If _ta.Length < 3 Then
            Return False
        End If
        Try
            ' A decoded value of 384 (256 + 128) gives 384 And 128 = 128, so True.
            Return If((DecodePermissions(_ta) And 128) = 128, True, False)
        Catch ex As Exception
            Dim _wh As New ErrorReport(StringTable.aba(-890355643), ex, StringTable.aba(-890355372))
            _wh.ShowErrorDialog(True)
            Return False
        End Try

    End Function
    Friend Shared Function IsFeatureBit256Enabled() As Boolean

        ' verifica presenza del diritto generazione classi merceologiche
        Dim result As ActivationResult = 2
        ' Uses the same demo gate as bit 4.
        Dim demoMode As Boolean = True
        Dim _rr As New LicenseActivator(AppPaths.GetServiceUrl, AppPaths.GetMachineId)
        Try
            result = _rr.IsGenuineEx(20, 14, True, False)
        Catch
            result = 2
        End Try
        If AppPaths.IsActionAllowed(result) Then
            If Not AppPaths.IsDemoMode() Then
                demoMode = False
            Else
                demoMode = True
            End If
        End If
        If demoMode = True Then Return False
        Dim _ta As String = _rr.GetFeatureValue(StringTable.aba(-890355390))
        If String.IsNullOrWhiteSpace(_ta) Then
            Return False
        End If
        If _ta.Length < 3 Then
            Return False
        End If
        Try
            ' A decoded value of 384 gives 384 And 256 = 256, so True.
            Return If((DecodePermissions(_ta) And 256) = 256, True, False)
        Catch ex As Exception
            Dim _wh As New ErrorReport(StringTable.aba(-890355643), ex, StringTable.aba(-890355372))
            ' This is the only check that attaches extra details to the error report before
            ' showing it.
            _wh.SetExtraDetails(StringTable.aba(-890355607))
            _wh.ShowErrorDialog(True)
            Return False
        End Try

    End Function
    Friend Shared Function IsFeatureBit512Enabled() As Boolean

        ' verifica presenza del diritto generazione credenziali e registrazione servizio
        Dim result As ActivationResult = 2
        ' Uses the same demo gate as bit 4.
        Dim demoMode As Boolean = True
        Dim _rr As New LicenseActivator(AppPaths.GetServiceUrl, AppPaths.GetMachineId)
        Try
            result = _rr.IsGenuineEx(20, 14, True, False)
        Catch
            result = 2
        End Try
        If AppPaths.IsActionAllowed(result) Then
            If Not AppPaths.IsDemoMode() Then
                demoMode = False
            Else
                demoMode = True
            End If
        End If
        If demoMode = True Then Return False
        Dim _ta As String = _rr.GetFeatureValue(StringTable.aba(-890355390))
        If String.IsNullOrWhiteSpace(_ta) Then
            Return False
        End If
        If _ta.Length < 3 Then
            Return False
        End If
        Try
            ' A decoded value of 1536 (1024 + 512) gives 1536 And 512 = 512, so True.
            Return If((DecodePermissions(_ta) And 512) = 512, True, False)
        Catch ex As Exception
            Dim _wh As New ErrorReport(StringTable.aba(-890355581), ex, StringTable.aba(-890342477))
            _wh.ShowErrorDialog(True)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Public and without a demo gate, like bits 1, 16, 128 and 2048.
    ''' </summary>
    Public Shared Function IsFeatureBit1024Enabled() As Boolean

        ' verifica presenza del diritto generazione compra oro
        Dim result As ActivationResult = 2
        Dim _rr As New LicenseActivator(AppPaths.GetServiceUrl, AppPaths.GetMachineId)
        Try
            result = _rr.IsGenuineEx(20, 14, True, False)
        Catch
            result = 2
        End Try
        If AppPaths.IsActionAllowed(result) Then
            AppPaths.IsDemoMode()
        End If
        Dim _ta As String = _rr.GetFeatureValue(StringTable.aba(-890355390))
        If String.IsNullOrWhiteSpace(_ta) Then
            Return False
        End If
        If _ta.Length < 3 Then
            Return False
        End If
        Try
            ' A decoded value of 1536 gives 1536 And 1024 = 1024, so True. A value of 512 gives
            ' False.
            Return If((DecodePermissions(_ta) And 1024) = 1024, True, False)
        Catch ex As Exception
            Dim _wh As New ErrorReport(StringTable.aba(-890355510), ex, StringTable.aba(-890342477))
            _wh.ShowErrorDialog(True)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Has no demo gate. The result depends only on bit 2048 of the decoded value.
    ''' </summary>
    Public Shared Function IsFeatureBit2048Enabled() As Boolean

        ' verifica presenza del diritto generazione movimenti di magazzino
        Dim result As ActivationResult = 2
        Dim _rr As New LicenseActivator(AppPaths.GetServiceUrl, AppPaths.GetMachineId)
        Try
            result = _rr.IsGenuineEx(20, 14, True, False)
        Catch
            result = 2
        End Try
        If AppPaths.IsActionAllowed(result) Then
            AppPaths.IsDemoMode()
        End If
        Dim _ta As String = _rr.GetFeatureValue(StringTable.aba(-890355390))
        If String.IsNullOrWhiteSpace(_ta) Then
            Return False
        End If
        If _ta.Length < 3 Then
            Return False
        End If
        Try
            ' A decoded value of 4095 gives 4095 And 2048 = 2048, so True. A value of 2047 gives
            ' False.
            Return If((DecodePermissions(_ta) And 2048) = 2048, True, False)
        Catch ex As Exception
            Dim _wh As New ErrorReport(StringTable.aba(-890355467), ex, StringTable.aba(-890342477))
            _wh.ShowErrorDialog(True)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Unlocks the Chilkat RSA component, loads a PEM public key from the UTF-8 text of
    ''' ImageResources.fe, imports it and decrypts the encoded value with it. It then parses the
    ''' plaintext as a Long. Every failure throws, and every caller catches it and returns False.
    ''' </summary>
    Private Shared Function DecodePermissions(encodedValue As String) As Long

        ' decodifica numerica permessi licenza
        Dim _rsa As New Chilkat.Rsa()
        Try
            ' A failed unlock throws before any key is loaded. The Finally still disposes the RSA
            ' object.
            If Not _rsa.UnlockComponent(StringTable.aba(-890339763)) Then
                Throw New System.Exception(StringTable.aba(-890354884))
            End If
            Using _pib64 As New Chilkat.PublicKey()
                If Not _pib64.LoadOpenSslPem(System.Text.Encoding.UTF8.GetString(ImageResources.fe())) Then
                    Throw New Exception(StringTable.aba(-890354849))
                End If
                ' The encoding mode must be set before DecryptStringENC, because it decides how
                ' the encoded input text is turned back into bytes.
                _rsa.EncodingMode = StringTable.aba(-890354820)
                If Not _rsa.ImportPublicKey(_pib64.GetXml()) Then
                    Throw New Exception(StringTable.aba(-890354831))
                End If
                ' With False as the second argument, Chilkat decrypts using the imported public
                ' key rather than a private key.
                Dim _eds As String = _rsa.DecryptStringENC(encodedValue, False)
                ' Decrypted text of "2052" parses to 2052, which sets bits 4 and 2048. Non-numeric
                ' text throws a FormatException that reaches the caller's Catch.
                Return Long.Parse(_eds)
            End Using
        Finally
            _rsa.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' Checks the same file name that StartUp loads as an assembly. A missing file and a mismatch
    ''' each show their own error dialog and return False.
    ''' </summary>
    Friend Shared Function VerifyHostFile() As Boolean
        Dim _frn As String = System.IO.Path.Combine(Application.StartupPath, StringTable.aba(-890354064))
        If Not File.Exists(_frn) Then
            Dim _wh As New ErrorReport(StringTable.aba(-890354793), Nothing, StringTable.aba(-890354744))
            _wh.ShowErrorDialog(True)
            Return False
        Else
            Try
                ' Only the string FileHasher.jv returns for the file is compared. The file's
                ' contents are not otherwise inspected here.
                Dim _itm As String = FileHasher.jv(_frn)
                ' The comparison ignores case, so values differing only in letter case still count
                ' as a match.
                If String.Compare(_itm, StringTable.aba(-890355046), True) = 0 Then
                    Return True
                Else
                    Dim _wh As New ErrorReport(StringTable.aba(-890354793), Nothing, StringTable.aba(-890354987))
                    _wh.ShowErrorDialog(True)
                    Return False
                End If
            Catch ex As Exception
                ' An exception raised while computing or comparing shows a report dialog instead,
                ' and the method still returns False.
                Dim _wh As New ErrorReport(StringTable.aba(-890352193), ex, StringTable.aba(-890352190))
                _wh.ShowReportDialog()
                Return False
            End Try
        End If
    End Function

    ''' <summary>
    ''' Calls CheckGenuine once and shows exactly one message. Results ki, qa and cj each have their
    ''' own text.
    ''' </summary>
    Friend Shared Sub ShowActivationStatus()
        Try
            Dim _rr As New LicenseActivator(AppPaths.GetServiceUrl, AppPaths.GetMachineId)
            Dim result As ActivationResult = _rr.CheckGenuine()
            If result = ActivationResult.ki Then
                XtraMessageBox.Show(StringTable.aba(-890352615), StringTable.aba(-890352496), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End If
            If result = ActivationResult.qa Then
                MessageBox.Show(StringTable.aba(-890352460), StringTable.aba(-890351825), MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return
            End If
            If result = ActivationResult.cj Then
                XtraMessageBox.Show(StringTable.aba(-890351823), StringTable.aba(-890351692), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return
            End If
            ' Any other result gets a generic error whose caption ends with the numeric result, so
            ' a result of value 5 appends "5".
            XtraMessageBox.Show(StringTable.aba(-890351662), StringTable.aba(-890352038) + CStr(CInt(result)), MessageBoxButtons.OK, MessageBoxIcon.Error)
        Catch
            ' An exception from the activator or CheckGenuine produces a separate error message
            ' instead of propagating.
            XtraMessageBox.Show(StringTable.aba(-890352004), StringTable.aba(-890353366), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Returns an empty string until LoadEncryptedKey has stored the string returned for the
    ''' extracted resource.
    ''' </summary>
    Friend Shared Function GetKeyData() As String
        Return keyData
    End Function
End Class
