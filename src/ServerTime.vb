''' <summary>
''' The service's clock. The reply carries the time as a DateTime tick count.
''' </summary>
Public Class ServerTime
    Inherits RestClientBase

    Public Property dateTime As Long

    Friend Function RequestTime() As String
        _rootUrl = "/s_serverTime"
        _httpMethod = Net.WebRequestMethods.Http.Get
        _baseUrl = ResourceUrls.GetBaseUrl() & _rootUrl
        Return SendRequest(BuildSignedQuery(_baseUrl, _httpMethod))
    End Function
End Class
