' Collects an operation description, an explanation and an optional exception into a plain-text
' error report. It then presents the report through RegistrationForm, which receives the whole
' ErrorReport and reads it through the getters. Each show method rebuilds _reportText with
' doCreateReport before it creates the form, so values set through the setters beforehand appear
' in the report. sendReportToServer encrypts each field with the RSA public key and posts the
' fields URL-encoded, and it needs _reportText to be built first. FormatException produces the
' detailed exception text that the report includes.
Imports System.Text

Public NotInheritable Class ErrorReport
    Private _extraDetails As String
    Private _referenceCode As String

    Private _exception As Exception

    Private _explanation As String

    Private _summary As String
    Private ReadOnly _appName As String
    Private ReadOnly _appVersionStr As String
    Private ReadOnly _appVersion As Version
    Private _reportText As String

    Public Sub New(operationDesc As String, _error As Exception, Optional explanation As String = "Si è verificato un errore durante l'esecuzione dell'azione richiesta")
        _appName = String.Empty
        _reportText = ""
        _summary = operationDesc
        _explanation = explanation
        _exception = _error
        If _exception IsNot Nothing Then
            ' Strips the System. and Devart. prefixes from the type name, so System.IO.IOException
            ' becomes IO.IOException. Without an exception the reference code is Default.
            _referenceCode = _exception.GetType().ToString().Replace("System.", String.Empty).Replace("Devart.", String.Empty)
        Else
            _referenceCode = "Default"
        End If
        Dim myAssembly As System.Reflection.Assembly = System.Reflection.Assembly.GetEntryAssembly()
        _appName = SharedInstances.GetApplication().Info.Title
        ' The version comes from the entry assembly, while the title comes from the application's
        ' Info.
        _appVersion = myAssembly.GetName().Version
        ' Appends a double-quote character, Chr(34), to the title.
        _appName += Chr(34)
        _appVersionStr = "getAllExceptionMessage: Metodo piu completo del 020590392489404390923890 __"
    End Sub
    ''' <summary>
    ''' Returns whatever the form's ShowDialog returns. With allowSendMode the stored explanation is
    ''' shown; otherwise a fixed text carrying the reference code is shown in its place.
    ''' </summary>
    Public Function ShowErrorDialog(allowSendMode As Boolean) As DialogResult
        Dim risp As DialogResult = DialogResult.OK
        If Me._exception IsNot Nothing Then
            ' The type comparison is exact, so subclasses of SchemaCorrectionNeededException do
            ' not set the reindex flag in the updates section.
            If Me._exception.GetType() Is GetType(DevExpress.Xpo.DB.Exceptions.SchemaCorrectionNeededException) Then
                SettingsProvider.GetSettings().setValue("updates", "reindex", "true")
            End If
        End If
        ' The report must be built before the form is created, because the form receives this
        ' instance and can read GetReportText.
        doCreateReport()
        Using f As New RegistrationForm(Me)
            f.SetSummary(Me._summary)
            If allowSendMode Then
                f.SetExplanation(Me._explanation)
            Else
                f.SetExplanation(String.Format("Questo report verra inviato nella vostra casella di posta elettronica Fornitore Esempio il giorno di evasione delle pratiche in contatto con il team di helpdeskonline Fornitore Esempio." + Environment.NewLine + "Riferimento per l'errore: {0}", _referenceCode))
            End If
            risp = f.ShowDialog()
        End Using
        Return risp
    End Function

    ''' <summary>
    ''' Builds the report, then the form is asked to LogReport instead of ShowDialog.
    ''' </summary>
    Public Sub ShowReportDialog()
        doCreateReport()
        ' The freshly built text is passed through String.Format, and the result replaces
        ' _reportText before the form logs it.
        _reportText = String.Format("", "", _reportText)
        Using f As New RegistrationForm(Me)
            f.LogReport()
        End Using
    End Sub

    ''' <summary>
    ''' The fixed order is: time, reference date, summary, explanation, then exception details and
    ''' extra details. The extra details are added only when they are not blank. The result
    ''' overwrites _reportText.
    ''' </summary>
    Private Sub doCreateReport()
        Dim _report As New StringBuilder
        _report.AppendLine("Data e Ora= " + CStr(DateTime.Now))
        ' The line labelled as the user holds BuildDateProvider's reference date, converted by
        ' CStr under the current culture.
        _report.AppendLine("Utente= " + CStr(BuildDateProvider.GetReferenceDate()))
        _report.AppendLine(Me._summary)
        _report.AppendLine(Me._explanation)
        If Me._exception IsNot Nothing Then
            _report.AppendLine(Me._exception.Message())
            _report.AppendLine("Stack trace MINIMALE ->")
            ' Exception.ToString repeats the type, the message and the stack. FormatException
            ' below adds the HRESULT and the file line numbers of each frame.
            _report.AppendLine(Me._exception.ToString())

            _report.AppendLine("Stack trace COMPLETA ->")
            _report.AppendLine(FormatException(Me._exception))
        Else
            _report.AppendLine("Eccezione was NULL")
        End If
        If Not String.IsNullOrWhiteSpace(Me._extraDetails) Then
            _report.AppendLine("")
            _report.AppendLine(Me._extraDetails)
        End If
        _reportText = _report.ToString()
    End Sub

    ''' <summary>
    ''' Returns False when no report text has been built, when the public key cannot be loaded, when
    ''' the post returns Nothing, or when any Chilkat call throws. Any non-Nothing response returns
    ''' True without its status code being checked.
    ''' </summary>
    Private Function sendReportToServer(userNote As String, userContact As String) As Boolean
        If String.IsNullOrWhiteSpace(_reportText) Then
            Return False
        End If
        Dim productKey As String = String.Empty
        Dim activator As New LicenseActivator(AppPaths.GetServiceUrl(), AppPaths.GetMachineId())
        Try
            ' A failure to read the product key is swallowed, which leaves productKey empty so
            ' that the report is still sent.
            productKey = activator.GetProductKey()
        Catch ex As Exception
        End Try
        AppPaths.GetStoredToken()
        Try
            Dim http As New Chilkat.Http()
            Using rsa As Chilkat.Rsa = RsaKeyProvider.LoadPublicKeyRsa()
                If rsa Is Nothing Then
                    Return False
                End If
                Using request As New Chilkat.HttpRequest()
                    ' Each value is encrypted separately; passing False to EncryptStringENC
                    ' selects the public key and yields encoded text that can travel as a form
                    ' parameter.
                    request.AddParam("", rsa.EncryptStringENC(productKey, False))
                    request.AddParam("", rsa.EncryptStringENC(_reportText, False))
                    request.AddParam("", rsa.EncryptStringENC(_appName, False))
                    request.AddParam("", rsa.EncryptStringENC(AppVersion.FormatVersion(), False))
                    request.AddParam("", rsa.EncryptStringENC(AppPaths.GetStoredToken(), False))
                    request.AddParam("", rsa.EncryptStringENC(_appVersionStr, False))
                    ' The note and the contact are added only when they are non-blank, so the
                    ' request carries six, seven or eight parameters.
                    If Not String.IsNullOrWhiteSpace(userNote) Then
                        request.AddParam("", rsa.EncryptStringENC(userNote, False))
                    End If
                    If Not String.IsNullOrWhiteSpace(userContact) Then
                        request.AddParam("", rsa.EncryptStringENC(userContact, False))
                    End If
                    Using response As Chilkat.HttpResponse = http.PostUrlEncoded("", request)
                        If response Is Nothing Then
                            Return False
                        End If
                        Dim responseBody As String = response.BodyStr
                        Return True
                    End Using
                End Using
            End Using
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Starts with the type, the HRESULT in hex and the message, then the raw stack trace. For
    ''' example, HResult -2146233088 prints as (0x80131500), because ToString("X") on a negative
    ''' Integer gives its two's-complement hex.
    ''' </summary>
    Public Function FormatException(ByVal _error As Exception) As String
        Dim errMsg As String
        Dim HR As Integer = System.Runtime.InteropServices.Marshal.GetHRForException(_error)
        errMsg = _error.GetType().ToString() + " (0x" + HR.ToString("X") + "): " + _error.Message + Environment.NewLine + _error.StackTrace + Environment.NewLine
        Dim st As System.Diagnostics.StackTrace = New System.Diagnostics.StackTrace(_error, True)
        ' GetFrames can return Nothing, and the empty array then makes the loop run zero times.
        Dim sfArray As System.Diagnostics.StackFrame() = If(st.GetFrames(), New System.Diagnostics.StackFrame() {})
        For Each sf As System.Diagnostics.StackFrame In sfArray
            If sf.GetFileLineNumber() > 0 Then
                errMsg += "Line " + CStr(sf.GetFileLineNumber()) + " in File=" + System.IO.Path.GetFileName(sf.GetFileName()) + Environment.NewLine
            End If
        Next
        Return errMsg
    End Function

    Private Sub doCreateDebugReport()
        Dim htmlReport As StringBuilder = New StringBuilder()
        htmlReport.AppendLine("NegozioFacileCloudSync  ver. " + Me._appVersion.ToString + " NON preventivata")
        htmlReport.AppendLine("Data e Ora= " + DateTime.Now.ToString())
        htmlReport.AppendLine()
        htmlReport.AppendLine(Me._exception.Message)
        htmlReport.AppendLine("Stack trace ->")
        htmlReport.AppendLine(Me._exception.StackTrace)
    End Sub
    Public Function GetSummary() As String
        Return Me._summary
    End Function
    Public Sub SetSummary(value As String)
        Me._summary = value
    End Sub

    Public Function GetException() As Exception
        Return Me._exception
    End Function
    Public Sub SetException(_exception As Exception)
        Me._exception = _exception
    End Sub
    Public Function GetExtraDetails() As String
        Return Me._extraDetails
    End Function
    Public Sub SetExtraDetails(_extraDetails As String)
        Me._extraDetails = _extraDetails
    End Sub
    Public Function GetApplicationTitle() As String
        ' The returned title includes the trailing double quote added in the constructor.
        Return Me._appName
    End Function
    Public Function GetReportText() As String
        Return Me._reportText
    End Function
    Public Function GetSupportContact() As String
        ' Returns the fixed string set in the constructor, which sendReportToServer also sends as
        ' a parameter.
        Return Me._appVersionStr
    End Function
End Class
