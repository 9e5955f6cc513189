Imports Newtonsoft.Json.Linq
Imports System.Net.WebResponse

Public NotInheritable Class ResourceClient
    Inherits RestClientBase

    ''' <summary>
    ''' articleId goes into the route, and the signed query is built from the full URL and method.
    ''' Returns the raw response text.
    ''' </summary>
    Friend Function FetchArticleStock(ByVal articleId As Guid) As String
        Me._rootUrl = String.Format(StringTable.aba(-890351292), articleId)
        Me._httpMethod = StringTable.aba(-890351260)
        Me._baseUrl = ResourceUrls.GetBaseUrl() & _rootUrl
        Dim signedQuery As String = BuildSignedQuery(_baseUrl, _httpMethod)
        Return SendRequest(signedQuery)
    End Function

End Class
