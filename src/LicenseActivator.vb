Imports System.Runtime.InteropServices
Imports System.Text
Imports System.ComponentModel
Imports System.Threading

''' <summary>
''' Wraps one handle from the native TurboActivate library. Each public method passes _handle to a
''' native call and turns the integer it returns into a result or an exception. Trial status changes
''' reach StatusChanged listeners through the native callback, which is registered in
''' AddStatusListener, and through _asyncOperation, which the trial methods create.
''' </summary>
Public NotInheritable Class LicenseActivator

    ''' <summary>
    ''' Set only in the constructors. A zero handle makes the constructor throw, so every instance
    ''' that exists holds a nonzero handle.
    ''' </summary>
    Private ReadOnly _handle As UInteger
    ''' <summary>
    ''' The byte-array constructor reads this back through GetProductCode, so it must be assigned
    ''' before GetHandle is called there.
    ''' </summary>
    Private _productCode As String
    ''' <summary>
    ''' Created by UseTrial, UseTrialVerifiedFromFile or ExtendTrial when it is Nothing, and cleared
    ''' by the delegate that OnTrialCallback posts. A native status arriving while it is Nothing is
    ''' dropped, so each raised event needs a successful trial call after the previous one.
    ''' AsyncOperationManager captures the current SynchronizationContext, so the event runs in the
    ''' context of the call that created the operation.
    ''' </summary>
    Private _asyncOperation As AsyncOperation

    ''' <summary>
    ''' VB keeps this event's handler list in the hidden field StatusChangedEvent, which is Nothing
    ''' while no handler is attached. AddStatusListener and RemoveStatusListener test that field.
    ''' </summary>
    Private Event StatusChanged As DataHandler

    ''' <summary>
    ''' Necessita per la corretta gestione, quando non più necessario, della scadenza periodo di prova
    ''' </summary>
    Private _trialCallback As TrialCallback

    ''' <summary>
    ''' The details file is loaded before GetHandle, so the handle is requested after the details
    ''' are in place. VB compares strings so that Nothing equals an empty string, which means an
    ''' empty path also skips the load.
    ''' </summary>
    Public Sub New(ByVal productCode As String, Optional ByVal productDetailsPath As String = Nothing)
        _handle = 0UI
        If productDetailsPath <> Nothing Then
            Dim ret As Integer = NativeMethods.PDetsFromPath(productDetailsPath)
            ' Return codes 0 and 1 are both accepted as a successful load. Code 8 gets its own
            ' exception type, and any other code gets a generic ActivationException.
            If ret <> 0 AndAlso ret <> 1 Then
                If ret = 8 Then
                    Throw New EntityKindTwelve()
                End If
                Throw New ActivationException(StringTable.aba(-890344751))
            End If
        End If
        _productCode = productCode
        _handle = CUInt(NativeMethods.GetHandle(productCode))
        ' A zero handle is treated as failure, which keeps the nonzero-handle rule that every
        ' other method relies on.
        If _handle = 0UI Then
            Throw New EntityKindTwelve()
        End If
    End Sub

    ''' <summary>
    ''' Same steps as the path constructor, but the details are always loaded from memory.
    ''' productDetails must not be Nothing, because its Length is read before the native call.
    ''' </summary>
    Public Sub New(ByVal productCode As String, ByVal productDetails As Byte())
        _handle = 0UI
        Dim ret As Integer = NativeMethods.PDetsFromByteArray(productDetails, productDetails.Length)
        If ret <> 0 AndAlso ret <> 1 Then
            If ret = 8 Then
                Throw New EntityKindTwelve()
            End If
            Throw New ActivationException(StringTable.aba(-890344751))
        End If
        _productCode = productCode
        ' Relies on _productCode having been set on the line above, since GetProductCode only
        ' returns that field.
        _handle = CUInt(NativeMethods.GetHandle(GetProductCode()))
        If _handle = 0UI Then
            Throw New EntityKindTwelve()
        End If
    End Sub

    Public Function GetProductCode() As String
        Return _productCode
    End Function

    ''' <summary>
    ''' The native callback is registered only when the event has no handlers yet. The delegate is
    ''' kept in _trialCallback so it stays reachable for as long as native code holds its function
    ''' pointer. If registration fails, the exception is thrown before AddHandler, so the handler is
    ''' not added.
    ''' </summary>
    Public Sub AddStatusListener(ByVal handler As DataHandler)
        If StatusChangedEvent Is Nothing Then
            _trialCallback = New TrialCallback(AddressOf OnTrialCallback)
            Dim ret As Integer = NativeMethods.SetTrialCallback(_handle, _trialCallback)
            If ret <> 0 Then
                If ret = 27 Then
                    Throw New EntityKindNine()
                End If
                Throw New ActivationException(StringTable.aba(-890342114))
            End If
        End If
        AddHandler StatusChanged, handler
    End Sub

    ''' <summary>
    ''' When removing the handler would leave the event empty, the handler is put back and an
    ''' exception is thrown. So once AddStatusListener has succeeded, the event keeps at least one
    ''' handler and the native callback is not registered again.
    ''' </summary>
    Public Sub RemoveStatusListener(ByVal handler As DataHandler)
        RemoveHandler StatusChanged, handler
        If StatusChangedEvent Is Nothing Then
            AddHandler StatusChanged, handler
            Throw New ActivationException(StringTable.aba(-890342085))
        End If
    End Sub

    ''' <summary>
    ''' Passes sender and arguments unchanged to the StatusChanged handlers.
    ''' </summary>
    Private Sub OnStatusChanged(ByVal sender As Object, ByVal e As ItemEventArgs)
        RaiseEvent StatusChanged(sender, e)
    End Sub

    ''' <summary>
    ''' Returns the exception rather than throwing it, and every caller throws the result. No caller
    ''' passes 0. The message text is used only for code 1 and for unlisted codes. For example, code
    ''' 19 has no case, so it becomes an ActivationException whose text is the message, a table
    ''' string and "19". Codes 7, 8, 10, 14, 17, 18, 19, 21, 22 and 23 all take that path.
    ''' </summary>
    Private Shared Function CreateException(ByVal code As Integer, ByVal message As String) As ActivationException
        Dim ex As ActivationException
        Select Case code
            Case 1
                ex = New ActivationException(message & StringTable.aba(-890342027))
            Case 2
                ex = New EntityKindThree()
            Case 3
                ex = New InvalidProductKeyException()
            Case 4
                ex = New DefaultNamedBase()
            Case 5
                ex = New ConfigurationFailure()
            Case 6
                ex = New EntityKindSix()
            Case 9
                ex = New EntityKindSeven()
            Case 11
                ex = New EntityKindFour()
            Case 12
                ex = New EntityKindTen()
            Case 13
                ex = New EntityKindEleven()
            Case 15
                ex = New MissingFileException()
            Case 16
                ex = New PermissionError()
            Case 20
                ex = New GenericActivationException()
            Case 24
                ex = New EntityKindEight()
            Case 25
                ex = New TimeoutError()
            Case 26
                ex = New ApplicationFailure()
            Case 27
                ex = New EntityKindNine()
            Case 28
                ex = New EntityKindTwo()
            Case 29
                ex = New EntityKindFive()
            Case 30
                ex = New SalesError()
            Case 31
                ex = New ConfigurationError()
            Case 32
                ex = New InvalidDataException()
            Case 33
                ex = New ConnectionError()
            Case 34
                ex = New ConnectionTimeoutException()
            Case 35
                ex = New ValidationError()
            Case 36
                ex = New FeatureUnavailableException()
            Case Else
                ex = New ActivationException(message & StringTable.aba(-890341987) & code.ToString())
        End Select
        Return ex
    End Function

    ''' <summary>
    ''' The native library calls this with the status registered through SetTrialCallback. The uint
    ''' is cast to ActivationStatus and carried in ItemEventArgs. When no AsyncOperation is armed,
    ''' nothing is raised.
    ''' </summary>
    Private Sub OnTrialCallback(ByVal status As UInteger)
        If _asyncOperation IsNot Nothing Then
            Dim eventArgs As New ItemEventArgs()
            eventArgs.SetItem(CType(status, ActivationStatus))
            ' PostOperationCompleted ends this operation. The posted delegate clears the field
            ' before raising the event, so a handler that calls UseTrial again creates a fresh
            ' operation. Handlers receive Nothing as the sender.
            _asyncOperation.PostOperationCompleted(New SendOrPostCallback(Sub(state As Object)
                                                                              Dim args As ItemEventArgs = CType(state, ItemEventArgs)
                                                                              _asyncOperation = Nothing
                                                                              RaiseEvent StatusChanged(Nothing, args)
                                                                          End Sub), eventArgs)
        End If
    End Sub

    ''' <summary>
    ''' If extraData is given, it is sent in the request structure's ProductKey field, passed by
    ''' reference. Otherwise the IntPtr overload sends a null pointer for the options. An empty
    ''' string counts as Nothing here.
    ''' </summary>
    Public Sub Activate(ByVal extraData As String)
        Dim ret As Integer
        If extraData <> Nothing Then
            Dim request As NativeMethods.ActivationRequest = New NativeMethods.ActivationRequest With {.ProductKey = extraData}
            ' Size is filled with the unmanaged size that Marshal.SizeOf reports for the
            ' structure, so the native side receives the structure's length along with its fields.
            request.Size = CUInt(Marshal.SizeOf(Of NativeMethods.ActivationRequest)(request))
            ret = NativeMethods.Activate(_handle, request)
        Else
            ret = NativeMethods.Activate(_handle, IntPtr.Zero)
        End If
        If ret <> 0 Then
            Throw CreateException(ret, StringTable.aba(-890341968))
        End If
    End Sub

    ''' <summary>
    ''' Writes a request file for offline activation. It builds the options exactly as Activate
    ''' does, and a failure becomes an exception through CreateException.
    ''' </summary>
    Public Sub SaveActivationRequest(ByVal filename As String, ByVal extraData As String)
        Dim ret As Integer
        If extraData <> Nothing Then
            Dim request As NativeMethods.ActivationRequest = New NativeMethods.ActivationRequest With {.ProductKey = extraData}
            request.Size = CUInt(Marshal.SizeOf(Of NativeMethods.ActivationRequest)(request))
            ret = NativeMethods.ActivationRequestToFile(_handle, filename, request)
        Else
            ret = NativeMethods.ActivationRequestToFile(_handle, filename, IntPtr.Zero)
        End If
        If ret <> 0 Then
            Throw CreateException(ret, StringTable.aba(-890341949))
        End If
    End Sub

    ''' <summary>
    ''' Completes activation from a file, such as a response to a request written by
    ''' SaveActivationRequest.
    ''' </summary>
    Public Sub ActivateFromFile(ByVal filename As String)
        Dim ret As Integer = NativeMethods.ActivateFromFile(_handle, filename)
        If ret <> 0 Then
            Throw CreateException(ret, StringTable.aba(-890341915))
        End If
    End Sub

    ''' <summary>
    ''' Code 0 returns True and code 1 returns False. Any other code throws, so False means only the
    ''' native code 1.
    ''' </summary>
    Public Function CheckAndSaveKey(ByVal productKey As String, ByVal flags As CallbackData) As Boolean
        Dim result As Boolean
        Dim ret As Integer = NativeMethods.CheckAndSavePKey(_handle, productKey, flags)
        Select Case ret
            Case 0
                result = True
            Case 1
                result = False
            Case Else
                Throw CreateException(ret, StringTable.aba(-890342388))
        End Select
        Return result
    End Function

    ''' <summary>
    ''' IIf returns an Object, and CByte turns it back into the byte value 1 or 0 that the native
    ''' call expects.
    ''' </summary>
    Public Sub Deactivate(ByVal eraseKey As Boolean)
        Dim ret As Integer = NativeMethods.Deactivate(_handle, CByte(IIf(eraseKey, CByte(1), CByte(0))))
        If ret <> 0 Then
            Throw CreateException(ret, StringTable.aba(-890342377))
        End If
    End Sub

    Public Sub SaveDeactivationRequest(ByVal filename As String, ByVal eraseKey As Boolean)
        Dim ret As Integer = NativeMethods.DeactivationRequestToFile(_handle, filename, CByte(IIf(eraseKey, CByte(1), CByte(0))))
        If ret <> 0 Then
            Throw CreateException(ret, StringTable.aba(-890342364))
        End If
    End Sub

    ''' <summary>
    ''' Uses two calls. The first passes no buffer and length 0, and its return value is used as the
    ''' buffer size. The second call fills the buffer. Code 27 throws; any other failure returns
    ''' Nothing instead of throwing.
    ''' </summary>
    Public Function GetExtraData() As String
        Dim result As String
        Dim length As Integer = NativeMethods.GetExtraData(_handle, Nothing, 0)
        Dim buffer As New StringBuilder(length)
        Select Case NativeMethods.GetExtraData(_handle, buffer, length)
            Case 0
                result = buffer.ToString()
            Case 27
                Throw New EntityKindNine()
            Case Else
                result = Nothing
        End Select
        Return result
    End Function

    Public Function GetFeatureValue(ByVal featureName As String) As String
        Dim value As String = TryGetFeatureValue(featureName, Nothing)
        ' The = Nothing test is also true for an empty string, so an empty feature value throws
        ' just as a missing one does.
        If value = Nothing Then
            Throw New ActivationException(StringTable.aba(-890342332))
        End If
        Return value
    End Function

    ''' <summary>
    ''' Uses the same two-call sizing as GetExtraData. Only code 27 throws; any other failure
    ''' returns defaultValue.
    ''' </summary>
    Public Function TryGetFeatureValue(ByVal featureName As String, ByVal defaultValue As String) As String
        Dim result As String
        Dim length As Integer = NativeMethods.GetFeatureValue(_handle, featureName, Nothing, 0)
        Dim buffer As New StringBuilder(length)
        Select Case NativeMethods.GetFeatureValue(_handle, featureName, buffer, length)
            Case 0
                result = buffer.ToString()
            Case 27
                Throw New EntityKindNine()
            Case Else
                result = defaultValue
        End Select
        Return result
    End Function

    ''' <summary>
    ''' Uses a fixed 35-character buffer instead of a size query. Codes 2 and 27 map to the same
    ''' exception types CreateException would give them, and every other nonzero code gets a generic
    ''' message.
    ''' </summary>
    Public Function GetProductKey() As String
        Dim result As String
        Dim buffer As New StringBuilder(35)
        Select Case NativeMethods.GetPKey(_handle, buffer, 35)
            Case 2
                Throw New EntityKindThree()
            Case 27
                Throw New EntityKindNine()
            Case 0
                result = buffer.ToString()
            Case Else
                Throw New ActivationException(StringTable.aba(-890342266))
        End Select
        Return result
    End Function

    ''' <summary>
    ''' Code 0 means True and code 1 means False. All other codes go to CreateException, so its case
    ''' 1 is never reached from here.
    ''' </summary>
    Public Function IsActivated() As Boolean
        Dim result As Boolean
        Dim ret As Integer = NativeMethods.IsActivated(_handle)
        Select Case ret
            Case 0
                result = True
            Case 1
                result = False
            Case Else
                Throw CreateException(ret, StringTable.aba(-890342237))
        End Select
        Return result
    End Function

    ''' <summary>
    ''' Passes the date string and flags through unchanged, and maps the result the same way
    ''' IsActivated does.
    ''' </summary>
    Public Function IsDateValid(ByVal dateTime As String, ByVal flags As DateValidationInfo) As Boolean
        Dim result As Boolean
        Dim ret As Integer = NativeMethods.IsDateValid(_handle, dateTime, flags)
        Select Case ret
            Case 0
                result = True
            Case 1
                result = False
            Case Else
                Throw CreateException(ret, StringTable.aba(-890342223))
        End Select
        Return result
    End Function

    ''' <summary>
    ''' Some codes that CreateException would turn into exceptions become results here. For example,
    ''' code 3 returns NotGenuine instead of throwing InvalidProductKeyException, and code 4 returns
    ''' InternetError. Only codes outside 0, 1, 3, 4, 6, 17 and 22 throw.
    ''' </summary>
    Public Function CheckGenuine() As ActivationResult
        Dim result As ActivationResult
        Dim ret As Integer = NativeMethods.IsGenuine(_handle)
        Select Case ret
            Case 0
                result = ActivationResult.Genuine
            Case 22
                result = ActivationResult.GenuineFeaturesChanged
            Case 4
                result = ActivationResult.InternetError
            Case 1, 3, 6
                result = ActivationResult.NotGenuine
            Case 17
                result = ActivationResult.NotGenuineInVM
            Case Else
                Throw CreateException(ret, StringTable.aba(-890342177))
        End Select
        Return result
    End Function

    ''' <summary>
    ''' offlineShowInetErr is read only when skipOffline is True. With both set, Flags becomes 1 Or
    ''' 2 = 3. With skipOffline False, Flags stays None whatever the second flag is. Unlike
    ''' CheckGenuine, code 21 is also mapped to InternetError here.
    ''' </summary>
    Public Function IsGenuineEx(ByVal daysBetweenChecks As UInteger, ByVal graceDaysOnInetErr As UInteger, ByVal skipOffline As Boolean, ByVal offlineShowInetErr As Boolean) As ActivationResult
        Dim result As ActivationResult
        Dim options As NativeMethods.GenuineExInfo
        Dim ret As Integer
        options = New NativeMethods.GenuineExInfo With {.MaxOfflineDays = daysBetweenChecks, .GraceDays = graceDaysOnInetErr, .Flags = NativeMethods.GenuineExFlags.None}
        ' Size is set after the initializer because Marshal.SizeOf needs the structure value. The
        ' four 32-bit fields give 16.
        options.Size = CUInt(Marshal.SizeOf(Of NativeMethods.GenuineExInfo)(options))
        If skipOffline Then
            options.Flags = NativeMethods.GenuineExFlags.SkipOffline
            If offlineShowInetErr Then
                options.Flags = options.Flags Or NativeMethods.GenuineExFlags.OfflineShowInternetError
            End If
        End If
        ret = NativeMethods.IsGenuineEx(_handle, options)
        Select Case ret
            Case 0
                result = ActivationResult.Genuine
            Case 22
                result = ActivationResult.GenuineFeaturesChanged
            Case 4, 21
                result = ActivationResult.InternetError
            Case 1, 3, 6
                result = ActivationResult.NotGenuine
            Case 17
                result = ActivationResult.NotGenuineInVM
            Case Else
                Throw CreateException(ret, StringTable.aba(-890342161))
        End Select
        Return result
    End Function

    ''' <summary>
    ''' The native call reports the grace state as a Char, and only character code 1 counts as True.
    ''' inGracePeriod is assigned only on success, because a failure throws first.
    ''' </summary>
    Public Function GetGenuineDays(ByVal daysBetweenChecks As UInteger, ByVal graceDaysOnInetErr As UInteger, ByRef inGracePeriod As Boolean) As UInteger
        Dim ret As Integer
        Dim daysRemaining As UInteger = 0UI
        Dim inGrace As Char = ControlChars.NullChar
        ret = NativeMethods.GenuineDays(_handle, daysBetweenChecks, graceDaysOnInetErr, daysRemaining, inGrace)
        If ret <> 0 Then
            Throw CreateException(ret, StringTable.aba(-890342147))
        End If
        inGracePeriod = (inGrace = ChrW(1))
        Return daysRemaining
    End Function

    ''' <summary>
    ''' Only code 27 throws. Every other nonzero code returns False, unlike IsActivated, which
    ''' throws for unknown codes.
    ''' </summary>
    Public Function IsProductKeyValid() As Boolean
        Dim result As Boolean
        Select Case NativeMethods.IsProductKeyValid(_handle)
            Case 0
                result = True
            Case 27
                Throw New EntityKindNine()
            Case Else
                result = False
        End Select
        Return result
    End Function

    ''' <summary>
    ''' Takes no handle, so the setting does not depend on this instance. Any failure gives a
    ''' generic ActivationException rather than going through CreateException.
    ''' </summary>
    Public Sub SetCustomProxy(ByVal proxy As String)
        If NativeMethods.SetCustomProxy(proxy) <> 0 Then
            Throw New ActivationException(StringTable.aba(-890341621))
        End If
    End Sub

    ''' <summary>
    ''' daysRemaining is returned only when the call succeeds; a nonzero code throws instead.
    ''' </summary>
    Public Function GetTrialDaysRemaining(ByVal flags As CallbackData) As UInteger
        Dim ret As Integer
        Dim daysRemaining As UInteger = 0UI
        ret = NativeMethods.TrialDaysRemaining(_handle, flags, daysRemaining)
        If ret <> 0 Then
            Throw CreateException(ret, StringTable.aba(-890341595))
        End If
        Return daysRemaining
    End Function

    ''' <summary>
    ''' The AsyncOperation is created only after the native call succeeds, so a failed trial start
    ''' does not arm status delivery. An operation that already exists is reused rather than
    ''' replaced.
    ''' </summary>
    Public Sub UseTrial(ByVal flags As CallbackData, ByVal extraData As String)
        Dim ret As Integer = NativeMethods.UseTrial(_handle, flags, extraData)
        If ret <> 0 Then
            Throw CreateException(ret, StringTable.aba(-890341558))
        End If
        If _asyncOperation Is Nothing Then
            _asyncOperation = AsyncOperationManager.CreateOperation(Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Unlike the other trial methods, this one does not create an AsyncOperation, so it does not
    ''' arm the StatusChanged event.
    ''' </summary>
    Public Sub UseTrialVerifiedRequest(ByVal filename As String, ByVal extraData As String)
        Dim ret As Integer = NativeMethods.UseTrialVerifiedRequest(_handle, filename, extraData)
        If ret <> 0 Then
            Throw CreateException(ret, StringTable.aba(-890341539))
        End If
    End Sub

    Public Sub UseTrialVerifiedFromFile(ByVal filename As String, ByVal flags As CallbackData)
        Dim ret As Integer = NativeMethods.UseTrialVerifiedFromFile(_handle, filename, flags)
        If ret <> 0 Then
            Throw CreateException(ret, StringTable.aba(-890341505))
        End If
        If _asyncOperation Is Nothing Then
            _asyncOperation = AsyncOperationManager.CreateOperation(Nothing)
        End If
    End Sub

    ''' <summary>
    ''' The native call takes flags before the extension string, the reverse of this method's
    ''' parameter order.
    ''' </summary>
    Public Sub ExtendTrial(ByVal trialExtension As String, ByVal flags As CallbackData)
        Dim ret As Integer = NativeMethods.ExtendTrial(_handle, flags, trialExtension)
        If ret <> 0 Then
            Throw CreateException(ret, StringTable.aba(-890341474))
        End If
        If _asyncOperation Is Nothing Then
            _asyncOperation = AsyncOperationManager.CreateOperation(Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Any nonzero result is passed through CreateException.
    ''' </summary>
    Public Sub SetCustomActDataPath(ByVal path As String)
        Dim ret As Integer = NativeMethods.SetCustomActDataPath(_handle, path)
        If ret <> 0 Then
            Throw CreateException(ret, StringTable.aba(-890341460))
        End If
    End Sub

    ''' <summary>
    ''' Shared and handle-free, so it can run before any instance exists. Each part is converted to
    ''' Integer because System.Version takes Integer components.
    ''' </summary>
    Public Shared Function GetVersion() As Version
        Dim ret As Integer
        Dim major As UInteger = 0UI
        Dim minor As UInteger = 0UI
        Dim build As UInteger = 0UI
        Dim revision As UInteger = 0UI
        ret = NativeMethods.GetVersion(major, minor, build, revision)
        If ret <> 0 Then
            Throw CreateException(ret, StringTable.aba(-890341453))
        End If
        Return New Version(CInt(Int(major)), CInt(Int(minor)), CInt(Int(build)), CInt(Int(revision)))
    End Function

    ''' <summary>
    ''' P/Invoke declarations for TurboActivate.dll. All of them use the Cdecl calling convention
    ''' and the Unicode character set, so strings cross as UTF-16.
    ''' </summary>
    Private NotInheritable Class NativeMethods

        <DllImport("TurboActivate.dll", EntryPoint:="TA_GetHandle", CharSet:=CharSet.Unicode, CallingConvention:=CallingConvention.Cdecl)>
        Public Shared Function GetHandle(ByVal versionGuid As String) As Integer
        End Function

        <DllImport("TurboActivate.dll", EntryPoint:="TA_Activate", CharSet:=CharSet.Unicode, CallingConvention:=CallingConvention.Cdecl)>
        Public Shared Function Activate(ByVal handle As UInteger, ByRef options As ActivationRequest) As Integer
        End Function

        ''' <summary>
        ''' This IntPtr overload shares its entry point with the ByRef overload above, so callers
        ''' can pass IntPtr.Zero as a null options pointer. The ActivationRequestToFile pair below
        ''' works the same way.
        ''' </summary>
        <DllImport("TurboActivate.dll", EntryPoint:="TA_Activate", CharSet:=CharSet.Unicode, CallingConvention:=CallingConvention.Cdecl)>
        Public Shared Function Activate(ByVal handle As UInteger, ByVal options As IntPtr) As Integer
        End Function

        <DllImport("TurboActivate.dll", EntryPoint:="TA_ActivationRequestToFile", CharSet:=CharSet.Unicode, CallingConvention:=CallingConvention.Cdecl)>
        Public Shared Function ActivationRequestToFile(ByVal handle As UInteger, ByVal filename As String, ByRef options As ActivationRequest) As Integer
        End Function

        <DllImport("TurboActivate.dll", EntryPoint:="TA_ActivationRequestToFile", CharSet:=CharSet.Unicode, CallingConvention:=CallingConvention.Cdecl)>
        Public Shared Function ActivationRequestToFile(ByVal handle As UInteger, ByVal filename As String, ByVal options As IntPtr) As Integer
        End Function

        <DllImport("TurboActivate.dll", EntryPoint:="TA_ActivateFromFile", CharSet:=CharSet.Unicode, CallingConvention:=CallingConvention.Cdecl)>
        Public Shared Function ActivateFromFile(ByVal handle As UInteger, ByVal filename As String) As Integer
        End Function

        <DllImport("TurboActivate.dll", EntryPoint:="TA_CheckAndSavePKey", CharSet:=CharSet.Unicode, CallingConvention:=CallingConvention.Cdecl)>
        Public Shared Function CheckAndSavePKey(ByVal handle As UInteger, ByVal productKey As String, ByVal flags As CallbackData) As Integer
        End Function

        ''' <summary>
        ''' eraseKey crosses as a single byte, 0 or 1.
        ''' </summary>
        <DllImport("TurboActivate.dll", EntryPoint:="TA_Deactivate", CharSet:=CharSet.Unicode, CallingConvention:=CallingConvention.Cdecl)>
        Public Shared Function Deactivate(ByVal handle As UInteger, ByVal eraseKey As Byte) As Integer
        End Function

        <DllImport("TurboActivate.dll", EntryPoint:="TA_DeactivationRequestToFile", CharSet:=CharSet.Unicode, CallingConvention:=CallingConvention.Cdecl)>
        Public Shared Function DeactivationRequestToFile(ByVal handle As UInteger, ByVal filename As String, ByVal eraseKey As Byte) As Integer
        End Function

        ''' <summary>
        ''' A Nothing buffer with length 0 is the size query that GetExtraData and
        ''' TryGetFeatureValue make first. The StringBuilder capacity is the room the native side
        ''' writes into.
        ''' </summary>
        <DllImport("TurboActivate.dll", EntryPoint:="TA_GetExtraData", CharSet:=CharSet.Unicode, CallingConvention:=CallingConvention.Cdecl)>
        Public Shared Function GetExtraData(ByVal handle As UInteger, ByVal buffer As StringBuilder, ByVal length As Integer) As Integer
        End Function

        <DllImport("TurboActivate.dll", EntryPoint:="TA_GetFeatureValue", CharSet:=CharSet.Unicode, CallingConvention:=CallingConvention.Cdecl)>
        Public Shared Function GetFeatureValue(ByVal handle As UInteger, ByVal featureName As String, ByVal buffer As StringBuilder, ByVal length As Integer) As Integer
        End Function

        <DllImport("TurboActivate.dll", EntryPoint:="TA_GetPKey", CharSet:=CharSet.Unicode, CallingConvention:=CallingConvention.Cdecl)>
        Public Shared Function GetPKey(ByVal handle As UInteger, ByVal buffer As StringBuilder, ByVal length As Integer) As Integer
        End Function

        <DllImport("TurboActivate.dll", EntryPoint:="TA_IsActivated", CharSet:=CharSet.Unicode, CallingConvention:=CallingConvention.Cdecl)>
        Public Shared Function IsActivated(ByVal handle As UInteger) As Integer
        End Function

        <DllImport("TurboActivate.dll", EntryPoint:="TA_IsDateValid", CharSet:=CharSet.Unicode, CallingConvention:=CallingConvention.Cdecl)>
        Public Shared Function IsDateValid(ByVal handle As UInteger, ByVal dateTime As String, ByVal flags As DateValidationInfo) As Integer
        End Function

        <DllImport("TurboActivate.dll", EntryPoint:="TA_IsGenuine", CharSet:=CharSet.Unicode, CallingConvention:=CallingConvention.Cdecl)>
        Public Shared Function IsGenuine(ByVal handle As UInteger) As Integer
        End Function

        <DllImport("TurboActivate.dll", EntryPoint:="TA_IsGenuineEx", CharSet:=CharSet.Unicode, CallingConvention:=CallingConvention.Cdecl)>
        Public Shared Function IsGenuineEx(ByVal handle As UInteger, ByRef options As GenuineExInfo) As Integer
        End Function

        ''' <summary>
        ''' Both ByRef values are written by the native side; the wrapper reads them only after a
        ''' zero return.
        ''' </summary>
        <DllImport("TurboActivate.dll", EntryPoint:="TA_GenuineDays", CharSet:=CharSet.Unicode, CallingConvention:=CallingConvention.Cdecl)>
        Public Shared Function GenuineDays(ByVal handle As UInteger, ByVal daysBetweenChecks As UInteger, ByVal graceDaysOnInetErr As UInteger, ByRef daysRemaining As UInteger, ByRef inGracePeriod As Char) As Integer
        End Function

        <DllImport("TurboActivate.dll", EntryPoint:="TA_IsProductKeyValid", CharSet:=CharSet.Unicode, CallingConvention:=CallingConvention.Cdecl)>
        Public Shared Function IsProductKeyValid(ByVal handle As UInteger) As Integer
        End Function

        <DllImport("TurboActivate.dll", EntryPoint:="TA_SetCustomProxy", CharSet:=CharSet.Unicode, CallingConvention:=CallingConvention.Cdecl)>
        Public Shared Function SetCustomProxy(ByVal proxy As String) As Integer
        End Function

        <DllImport("TurboActivate.dll", EntryPoint:="TA_TrialDaysRemaining", CharSet:=CharSet.Unicode, CallingConvention:=CallingConvention.Cdecl)>
        Public Shared Function TrialDaysRemaining(ByVal handle As UInteger, ByVal flags As CallbackData, ByRef daysRemaining As UInteger) As Integer
        End Function

        <DllImport("TurboActivate.dll", EntryPoint:="TA_UseTrial", CharSet:=CharSet.Unicode, CallingConvention:=CallingConvention.Cdecl)>
        Public Shared Function UseTrial(ByVal handle As UInteger, ByVal flags As CallbackData, ByVal extraData As String) As Integer
        End Function

        <DllImport("TurboActivate.dll", EntryPoint:="TA_UseTrialVerifiedRequest", CharSet:=CharSet.Unicode, CallingConvention:=CallingConvention.Cdecl)>
        Public Shared Function UseTrialVerifiedRequest(ByVal handle As UInteger, ByVal filename As String, ByVal extraData As String) As Integer
        End Function

        <DllImport("TurboActivate.dll", EntryPoint:="TA_UseTrialVerifiedFromFile", CharSet:=CharSet.Unicode, CallingConvention:=CallingConvention.Cdecl)>
        Public Shared Function UseTrialVerifiedFromFile(ByVal handle As UInteger, ByVal filename As String, ByVal flags As CallbackData) As Integer
        End Function

        <DllImport("TurboActivate.dll", EntryPoint:="TA_ExtendTrial", CharSet:=CharSet.Unicode, CallingConvention:=CallingConvention.Cdecl)>
        Public Shared Function ExtendTrial(ByVal handle As UInteger, ByVal flags As CallbackData, ByVal trialExtension As String) As Integer
        End Function

        <DllImport("TurboActivate.dll", EntryPoint:="TA_PDetsFromPath", CharSet:=CharSet.Unicode, CallingConvention:=CallingConvention.Cdecl)>
        Public Shared Function PDetsFromPath(ByVal filename As String) As Integer
        End Function

        <DllImport("TurboActivate.dll", EntryPoint:="TA_PDetsFromByteArray", CharSet:=CharSet.Unicode, CallingConvention:=CallingConvention.Cdecl)>
        Public Shared Function PDetsFromByteArray(ByVal data As Byte(), ByVal length As Integer) As Integer
        End Function

        <DllImport("TurboActivate.dll", EntryPoint:="TA_SetCustomActDataPath", CharSet:=CharSet.Unicode, CallingConvention:=CallingConvention.Cdecl)>
        Public Shared Function SetCustomActDataPath(ByVal handle As UInteger, ByVal path As String) As Integer
        End Function

        ''' <summary>
        ''' The delegate is marshalled as a function pointer. Its lifetime depends on the managed
        ''' reference that LicenseActivator keeps in _trialCallback.
        ''' </summary>
        <DllImport("TurboActivate.dll", EntryPoint:="TA_SetTrialCallback", CharSet:=CharSet.Unicode, CallingConvention:=CallingConvention.Cdecl)>
        Public Shared Function SetTrialCallback(ByVal handle As UInteger, ByVal callback As TrialCallback) As Integer
        End Function

        ''' <summary>
        ''' Marked Out, so the native side writes the four values and their starting zeros in
        ''' GetVersion are not read by native code.
        ''' </summary>
        <DllImport("TurboActivate.dll", EntryPoint:="TA_GetVersion", CharSet:=CharSet.Unicode, CallingConvention:=CallingConvention.Cdecl)>
        Public Shared Function GetVersion(<Out()> ByRef major As UInteger, <Out()> ByRef minor As UInteger, <Out()> ByRef build As UInteger, <Out()> ByRef revision As UInteger) As Integer
        End Function

        Public Sub New()
        End Sub

        ''' <summary>
        ''' A bit set where 1 and 2 are combined with Or, as IsGenuineEx does.
        ''' </summary>
        <Flags()>
        Public Enum GenuineExFlags As UInteger
            None = 0UI
            SkipOffline = 1UI
            OfflineShowInternetError = 2UI
        End Enum

        ''' <summary>
        ''' Sequential layout, so the field order here is the order the native side receives. The
        ''' 32-bit Size is followed by a string pointer, which gives a marshalled size of 8 bytes in
        ''' a 32-bit process and 16 in a 64-bit one, because of pointer alignment.
        ''' </summary>
        <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)>
        Public Structure ActivationRequest
            Public Size As UInteger
            ''' <summary>
            ''' Sent as a pointer to a null-terminated UTF-16 string rather than an inline buffer.
            ''' </summary>
            <MarshalAs(UnmanagedType.LPWStr)>
            Public ProductKey As String
        End Structure

        ''' <summary>
        ''' Four 32-bit fields in this fixed order, with Flags stored as a UInteger. Sequential
        ''' layout therefore gives 16 bytes with no padding.
        ''' </summary>
        <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)>
        Public Structure GenuineExInfo
            Public Size As UInteger
            Public Flags As GenuineExFlags
            Public MaxOfflineDays As UInteger
            Public GraceDays As UInteger
        End Structure

    End Class

    ''' <summary>
    ''' Necessita per la corretta gestione, quando non più necessario, della scadenza periodo di prova
    ''' </summary>
    <UnmanagedFunctionPointer(CallingConvention.Cdecl)>
    Private Delegate Sub TrialCallback(ByVal status As UInteger)

End Class
