Imports Newtonsoft.Json.Linq
Imports System.Net.WebResponse

Public NotInheritable Class AuthenticatedRequestClient
    Inherits RestClientBase

    ''' <summary>
    ''' Route and method must be set before signing, because the signed query is built from them. The
    ''' JSON body pairs docGid with a fixed value. Returns the raw response text.
    ''' </summary>
    Friend Function SendAuthenticatedRequest(ByVal docGid As String) As String
        Me._rootUrl = String.Format(StringTable.aba(-890350737), docGid)
        Me._httpMethod = StringTable.aba(-890350726)
        Me._baseUrl = ResourceUrls.GetBaseUrl() & _rootUrl
        Dim signedQuery As String = BuildSignedQuery(_baseUrl, _httpMethod)
        Dim jsonString As String = JObject.FromObject(New ActionPair(Of String, String)(docGid, StringTable.aba(-890350705))).ToString
        Return SendRequestWithBody(signedQuery, jsonString)
    End Function

End Class
