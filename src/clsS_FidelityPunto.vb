' Carries one fidelityPunto record between the XPO persistence layer and the server as a flat,
' serializable object. The constructor that takes a persistent fidelityPunto copies its values,
' converts the customer into a clsS_Cliente and keeps only the Guid keys of docTes and
' tipoMovimento. getXpoObject does the reverse inside a given Session: it loads or creates the
' persistent object and resolves those keys again. sendToServer serializes the current values to
' JSON and posts them through RestClientBase.
Imports Newtonsoft.Json
Imports CALTEVEX.COM

Public Class clsS_FidelityPunto
    Inherits RestClientBase

    'campi che corrspondono a clsS_FidelityPunto
    Private _rowGuid As Guid
    Private _dataCreazione As DateTime
    Private _dataUltimaModifica As DateTime
    Private _gid As Guid
    Private _rid As Guid
    Private _cliente As clsS_Cliente
    Private _punti As Integer
    Private _docTes As Guid
    Private _gold As Boolean
    Private _scadenza As DateTime
    Private _tipoMovimento As Guid
    Private _siglaPV As String


    Public Sub New()

    End Sub


    Public Sub New(ByRef w As CALTEVEX.COM.dati.fidelityPunto)

        _dataCreazione = w.dataCreazione
        _dataUltimaModifica = w.dataUltimaModifica
        _gid = w.gid
        _rid = w.rid
        ' A missing customer is shown in a dialog but does not stop construction, so _cliente
        ' stays Nothing. getXpoObject then skips the customer, and the persistent object keeps
        ' whatever customer it already had.
        If Not IsNothing(w.cliente) Then
            _cliente = New clsS_Cliente(w.cliente)
        Else
            Dim objError = New ErrorReport("clsFidelityPunto errore in creazione cliente", Nothing, "clGestErr.bIsPubblica")
            objError.ShowReportDialog()

        End If

        _punti = w.punti
        ' Nothing converted to Guid gives Guid.Empty, which marks an absent reference. For
        ' example, a row without docTes stores Guid.Empty, and getXpoObject then does not resolve
        ' it.
        _docTes = If(Not IsNothing(w.docTes), w.docTes.gid, Nothing)
        _gold = w.gold
        _scadenza = w.scadenza
        _tipoMovimento = If(Not IsNothing(w.tipoMovimento), w.tipoMovimento.gid, Nothing)
        _siglaPV = w.siglaPV

    End Sub
    Public Function getXpoObject(ByVal s As DevExpress.Xpo.Session) As CALTEVEX.COM.dati.fidelityPunto

        Dim w As CALTEVEX.COM.dati.fidelityPunto

        'recupero oggetto
        w = s.GetObjectByKey(Of CALTEVEX.COM.dati.fidelityPunto)(_gid)
        ' Because the lookup uses _gid, an existing object with that key is updated in place; a
        ' new persistent object is created only when the lookup returns Nothing.
        If IsNothing(w) Then
            w = New CALTEVEX.COM.dati.fidelityPunto(s)
        End If

        'scrittura campi 
        w.dataCreazione = _dataCreazione
        w.dataUltimaModifica = _dataUltimaModifica
        w.gid = _gid
        w.rid = _rid

        'cliente
        If Not (_cliente Is Nothing) Then

            ' The customer is converted and saved before it is linked. A save failure is only
            ' shown in a dialog, and the link is still attempted.
            Dim cliente = _cliente.getXpoObject(s)
            Try
                cliente.Save()
            Catch ex As Exception
                Dim objError = New ErrorReport("", ex, "clGestErr.bIsPubblica")
                objError.ShowReportDialog()
            End Try

            ' Any exception from this assignment is discarded, so the fields below are still
            ' written.
            Try
                w.cliente = cliente
            Catch
            End Try
        End If
        w.punti = _punti

        '---Fix problem--
        If _docTes <> Guid.Empty Then
            Dim docTes As CALTEVEX.COM.dati.docTes = s.GetObjectByKey(Of CALTEVEX.COM.dati.docTes)(_docTes)
            w.docTes = docTes
        End If
        w.gold = _gold
        w.scadenza = _scadenza

        ' Same rule as docTes: an empty key keeps the existing tipoMovimento.
        If _tipoMovimento <> Guid.Empty Then
            Dim tipoMovimento As CALTEVEX.COM.dati.fidelityTipiMovimento = s.GetObjectByKey(Of CALTEVEX.COM.dati.fidelityTipiMovimento)(_tipoMovimento)
            w.tipoMovimento = tipoMovimento
        End If


        w.siglaPV = _siglaPV

        ' The object is returned unsaved, so committing it is left to the caller.
        Return w

    End Function

    Public Property dataCreazione() As DateTime
        Get
            Return _dataCreazione
        End Get
        Set(ByVal value As DateTime)
            _dataCreazione = value
        End Set
    End Property

    Public Property dataUltimaModifica() As DateTime
        Get
            Return _dataUltimaModifica
        End Get
        Set(ByVal value As DateTime)
            _dataUltimaModifica = value
        End Set
    End Property

    Public Property gid() As Guid
        Get
            Return _gid
        End Get
        Set(ByVal value As Guid)
            _gid = value
        End Set
    End Property

    Public Property rid() As Guid
        Get
            Return _rid
        End Get
        Set(ByVal value As Guid)
            _rid = value
        End Set
    End Property


    Public Property cliente() As clsS_Cliente
        Get
            Return _cliente
        End Get
        Set(ByVal value As clsS_Cliente)
            _cliente = value
        End Set
    End Property


    Public Property punti() As Integer
        Get
            Return _punti
        End Get
        Set(ByVal value As Integer)
            _punti = value
        End Set
    End Property


    Public Property docTes() As Guid
        Get
            Return _docTes
        End Get
        Set(ByVal value As Guid)
            _docTes = value
        End Set
    End Property


    Public Property gold() As Boolean
        Get
            Return _gold
        End Get
        Set(ByVal value As Boolean)
            _gold = value
        End Set
    End Property


    Public Property scadenza() As DateTime
        Get
            Return _scadenza
        End Get
        Set(ByVal value As DateTime)
            _scadenza = value
        End Set
    End Property


    Public Property tipoMovimento() As Guid
        Get
            Return _tipoMovimento
        End Get
        Set(ByVal value As Guid)
            _tipoMovimento = value
        End Set
    End Property

    Public Property siglaPV() As String
        Get
            Return _siglaPV
        End Get
        Set(ByVal value As String)
            _siglaPV = value
        End Set
    End Property

    Public Property RowGuid() As Guid
        Get
            Return _rowGuid
        End Get
        Set(ByVal value As Guid)
            _rowGuid = value
        End Set
    End Property

    ''' <summary>
    ''' Uses the same endpoint file as GuidBatchDto with a different method name. The body is this
    ''' object serialized with the settings from CreateJsonSettings.
    ''' </summary>
    Friend Function sendToServer() As String
        'Sub che invia l'oggetto al server
        _rootUrl = "_qfGid.php"
        _httpMethod = "setFidelityPuntoAsync"
        _baseUrl = ResourceUrls.GetBaseUrl() & _rootUrl
        Dim signedQuery As String = RestClientBase.BuildSignedQuery(_baseUrl, _httpMethod)
        Dim jsonString As String = JsonConvert.SerializeObject(Me, CreateJsonSettings())
        Return SendRequestWithBody(signedQuery, jsonString)

    End Function


End Class
