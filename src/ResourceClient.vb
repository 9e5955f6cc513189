Imports Newtonsoft.Json.Linq
Imports System.Net.WebResponse

Public NotInheritable Class ResourceClient
    Inherits RestClientBase

    ''' <summary>
    ''' customerCode goes into the route, and the signed URL is built from the full URL and method.
    ''' Returns the raw response text.
    ''' </summary>
    Friend Function FetchResourceById(ByVal customerCode As Guid) As String
        Me._rootUrl = String.Format(StringTable.aba(-890351292), customerCode)
        Me._httpMethod = StringTable.aba(-890351260)
        Me._baseUrl = ResourceUrls.GetBaseUrl() & _rootUrl
        Dim authHeader As String = BuildSignedUrl(_baseUrl, _httpMethod)
        Return SendRequest(authHeader)
    End Function

End Class
