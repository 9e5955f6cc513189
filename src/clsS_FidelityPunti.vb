''' <summary>
''' Holds a list of clsS_FidelityPunto items that callers append through add. getByDate requests the
''' s_fidelityPunto/dacreazione resource for a given moment and returns SendRequest's text without
''' touching the list.
''' </summary>
Public Class clsS_FidelityPunti
    Inherits RestClientBase

    Private _punti As List(Of clsS_FidelityPunto)

    Public Sub New()
        _punti = New List(Of clsS_FidelityPunto)
    End Sub

    Public Sub add(ByVal p As clsS_FidelityPunto)
        _punti.Add(p)
    End Sub

    Friend Function getByDate(ByVal daData As DateTime) As String

        ' The moment is sent as its Ticks count, so the path segment is a whole number and the
        ' DateTime Kind is not carried.
        _rootUrl = "/s_fidelityPunto" & "/dacreazione/" & daData.Ticks
        _httpMethod = Net.WebRequestMethods.Http.Get
        _baseUrl = ResourceUrls.GetBaseUrl() & _rootUrl
        Dim signedQuery As String = BuildSignedQuery(_baseUrl, _httpMethod)

        Return SendRequest(signedQuery)
    End Function


    Public Property punti As List(Of clsS_FidelityPunto)
        Get
            Return _punti
        End Get
        Set(ByVal value As List(Of clsS_FidelityPunto))
            _punti = value
        End Set
    End Property


End Class
