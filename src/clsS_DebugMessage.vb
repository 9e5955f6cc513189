Imports Newtonsoft.Json
''' <summary>
''' Holds one diagnostic report (user text, optional attachment and its name, contact email,
''' application name and version, licence and install token). sendToServer serializes its public
''' properties to JSON and posts them to the fixed address in DEBUG_MESSAGE_URL.
''' </summary>
Public Class clsS_DebugMessage

    Private _userMessage As String

    Private _nomeAllegato As String
    Private _allegato() As Byte
    Private _email As String
    Private _appVersion As String
    Private _appName As String
    Private _report As String

    Private _installId As String
    Private _licenza As String


    Private Const DEBUG_MESSAGE_URL As String = "http://bugs.reports.example/aLog.ashx"

    ''' <summary>
    ''' Fills in the application identity, licence and install token, so a caller only sets report,
    ''' userMessage, email and the attachment before sending. The version is read from the entry
    ''' assembly, which GetEntryAssembly returns as Nothing when there is no managed entry assembly.
    ''' </summary>
    Public Sub New()

        Dim entryAssembly As Reflection.Assembly
        entryAssembly = Reflection.Assembly.GetEntryAssembly
        _appName = My.Application.Info.Title
        _appVersion = entryAssembly.GetName.Version.ToString
        Dim ut As New LicenseActivator(AppPaths.GetServiceUrl(), AppPaths.GetMachineId())
        ' A failing product-key lookup is ignored. _licenza stays Nothing, and because
        ' getSerializationSettings ignores nulls, no licenza key appears in the posted JSON.
        Try
            _licenza = ut.GetProductKey()
        Catch ex As Exception

        End Try

        _installId = AppPaths.GetStoredToken()

    End Sub

    Friend Function sendToServer() As String

        Dim dc As New Caltevex.com.Sicurezza.dnCrypt
        dc.iv = Convert.FromBase64String("juYNEco9Wwo=")
        dc.key = Convert.FromBase64String("OQf7k2BMNQE=")
        ' Every public property of this object becomes a JSON key. Null strings and a null
        ' attachment are left out, and Json.NET writes the byte array as a Base64 string.
        Dim jsonString As String = JsonConvert.SerializeObject(Me, getSerializationSettings)

        ' Create a request for the URL.
        Dim request As System.Net.HttpWebRequest
        request = DirectCast(Net.WebRequest.Create(Me.DEBUG_MESSAGE_URL), Net.HttpWebRequest)
        request.Method = "POST"
        ' The body is the UTF-8 bytes of the text returned by dc.Codifica, sent as one block
        ' rather than as name=value pairs.
        request.ContentType = "application/x-www-form-urlencoded"
        ' Get the response.
        If Not String.IsNullOrWhiteSpace(jsonString) Then
            Dim byteArray() As Byte = System.Text.Encoding.UTF8.GetBytes(dc.Codifica(jsonString))
            Dim dataStream As IO.Stream
            ' If the request stream cannot be opened, for example when the host cannot be reached,
            ' a report dialog is shown and the exception is rethrown to the caller. Failures on
            ' the response path below are not rethrown.
            Try
                dataStream = request.GetRequestStream()
            Catch ex As Exception
                Dim lerr As New ErrorReport("sendToServer", ex, "passi")
                lerr.ShowReportDialog()
                Throw
            End Try

            ' Closing the stream completes the upload before GetResponse waits for the server's
            ' reply.
            dataStream.Write(byteArray, 0, byteArray.Length)
            dataStream.Close()
            Dim responseText As String
            Try
                Dim response As System.Net.HttpWebResponse
                response = DirectCast(request.GetResponse(), Net.HttpWebResponse)
                responseText = String.Empty

                Using reader = New IO.StreamReader(response.GetResponseStream())
                    responseText = reader.ReadToEnd
                End Using
                Return responseText
            Catch exweb As System.Net.WebException

                ' WebException.Response is set when the server answered with an error status. It
                ' is Nothing for failures such as timeouts or name resolution errors, so it must
                ' be checked before it is read.
                If Not exweb.Response Is Nothing Then

                    Dim lstreamCodeError As IO.Stream
                    lstreamCodeError = exweb.Response.GetResponseStream()
                    Using readerErr As New IO.StreamReader(exweb.Response.GetResponseStream())
                        Dim resCodeError As String
                        resCodeError = readerErr.ReadToEnd()
                    End Using

                End If

                ' In both cases the error is shown to the user and control falls through to the
                ' final Return. A failed response therefore yields String.Empty, the same result
                ' as blank JSON.
                Dim lerr As New ErrorReport("sendToServer", exweb, "request2")

                lerr.ShowReportDialog()
            End Try
        End If
        Return String.Empty
    End Function

    ''' <summary>
    ''' ReferenceLoopHandling.Ignore skips a property that leads back to an object already being
    ''' written, instead of throwing. NullValueHandling.Ignore drops null-valued properties; value
    ''' types are always written.
    ''' </summary>
    Protected Friend Function getSerializationSettings() As JsonSerializerSettings
        Dim res As New JsonSerializerSettings
        res.ReferenceLoopHandling = ReferenceLoopHandling.Ignore
        res.NullValueHandling = NullValueHandling.Ignore
        Return res
    End Function

    Public Property licenza() As String
        Get
            Return _licenza
        End Get
        Set(ByVal value As String)
            _licenza = value
        End Set
    End Property
    Public Property installId() As String
        Get
            Return _installId
        End Get
        Set(ByVal value As String)
            _installId = value
        End Set
    End Property

    Public Property report() As String
        Get
            Return _report
        End Get
        Set(ByVal value As String)
            _report = value
        End Set
    End Property

    Public Property appName() As String
        Get
            Return _appName
        End Get
        Set(ByVal value As String)
            _appName = value
        End Set
    End Property

    ''' <summary>
    ''' The JSON key follows the property name, so the version is sent as appVersione, not
    ''' appVersion.
    ''' </summary>
    Public Property appVersione() As String
        Get
            Return _appVersion
        End Get
        Set(ByVal value As String)
            _appVersion = value
        End Set
    End Property

    Public Property email() As String
        Get
            Return _email
        End Get
        Set(ByVal value As String)
            _email = value
        End Set
    End Property

    Public Property allegato() As Byte()
        Get
            Return _allegato
        End Get
        Set(ByVal value As Byte())
            _allegato = value
        End Set
    End Property

    Public Property nomeAllegato() As String
        Get
            Return _nomeAllegato
        End Get
        Set(ByVal value As String)
            _nomeAllegato = value
        End Set
    End Property

    Public Property userMessage() As String
        Get
            Return _userMessage
        End Get
        Set(ByVal value As String)
            _userMessage = value
        End Set
    End Property
End Class
