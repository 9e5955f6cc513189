Imports Newtonsoft.Json.Linq
Imports System.Net.WebResponse

Public NotInheritable Class AuthenticatedRequestClient
    Inherits RestClientBase

    ''' <summary>
    ''' Route and method must be set before signing, because the signed URL is built from them. The
    ''' JSON body pairs namefile with a fixed value. Returns the raw response text.
    ''' </summary>
    Friend Function BuildAuthenticatedRequest(ByVal namefile As String) As String
        Me._rootUrl = String.Format(StringTable.aba(-890350737), namefile)
        Me._httpMethod = StringTable.aba(-890350726)
        Me._baseUrl = ResourceUrls.GetBaseUrl() & _rootUrl
        Dim auth As String = BuildSignedUrl(_baseUrl, _httpMethod)
        Dim jsonResult As String = JObject.FromObject(New ActionPair(Of String, String)(namefile, StringTable.aba(-890350705))).ToString
        Dim res As String = SendRequestWithBody(auth, jsonResult)
        Return res
    End Function

End Class
