' Gathers a batch of Guids and posts them to the server: callers fill the list through add or the
' gids property, then sendToServer serializes the whole object to JSON and sends it with a signed
' query.
Imports Newtonsoft.Json

Public Class GuidBatchDto
    Inherits RestClientBase

    Private _gids As List(Of Guid)

    Public Sub New()
        _gids = New List(Of System.Guid)
    End Sub

    ''' <summary>
    ''' add needs a non-null list, so assigning Nothing through gids makes later calls to add throw.
    ''' </summary>
    Public Sub add(ByVal g As Guid)
        _gids.Add(g)

    End Sub

    Friend Function sendToServer() As String
        'Sub che invia l'oggetto al server
        _rootUrl = "_qfGid.php"
        _httpMethod = "setGids"
        ' _rootUrl must be set before _baseUrl is composed from it, since the signed query is
        ' built from the finished URL.
        _baseUrl = ResourceUrls.GetBaseUrl() & _rootUrl
        Dim signedQuery As String = RestClientBase.BuildSignedQuery(_baseUrl, _httpMethod)
        Dim jsonString As String = JsonConvert.SerializeObject(Me, CreateJsonSettings())
        Return SendRequestWithBody(signedQuery, jsonString)

    End Function

    Public Property gids() As List(Of Guid)
        Get
            Return _gids
        End Get
        Set(ByVal value As List(Of Guid))
            _gids = value
        End Set
    End Property

End Class
