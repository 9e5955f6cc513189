Imports Newtonsoft.Json

''' <summary>
''' Mirrors one document header for sending to the server as JSON. Built from a persisted docTes, it
''' carries the header values, each referenced entity as a Guid (Guid.Empty for none), and nested
''' copies of the customer, every line, the loyalty points and the series. sendToServer posts the
''' whole graph in one request.
''' </summary>
Public Class clsS_DocTes
    Inherits RestClientBase

    Private _serie As clsS_fattureSerie
    ''' <summary>
    ''' Points copied from the document, leaving out any whose cliente is missing, so this list can
    ''' hold fewer items than the source. The accented property name is also the JSON key.
    ''' </summary>
    Private _puntiFedeltà As List(Of clsS_FidelityPunto)
    Private _righe As List(Of clsS_DocRig)
    Private _cliente As clsS_Cliente
    Private _dataCreazione As DateTime
    Private _dataUltimaModifica As DateTime
    Private _gid As Guid
    ''' <summary>
    ''' Not filled by the constructor; it changes only through the rid property.
    ''' </summary>
    Private _rid As Guid
    ''' <summary>
    ''' Declared as Short, so document numbers are limited to -32768 to 32767.
    ''' </summary>
    Private _numDoc As Short
    Private _idAzienda As Guid
    Private _tipoDoc As String
    Private _dataDoc As DateTime
    Private _totDoc As Decimal
    Private _totDocIvato As Decimal
    Private _modalitaPagamento As String
    Private _idCliente As Guid
    Private _idAgente As Guid
    Private _idPagamento As Guid
    Private _acconto As Decimal
    Private _pagato As Boolean
    Private _consegnaConCorriere As Boolean
    Private _noteConsegna As String
    Private _nColli As String
    Private _idVettore As Guid
    Private _postazione As Guid
    Private _datiCliente As String
    Private _idUtente As Guid
    Private _gidOrdineWeb As Guid
    Private _totReso As Decimal
    Private _pCash As Decimal
    Private _pPOS As Decimal
    Private _pCCRED As Decimal
    Private _pCHECK As Decimal
    Private _pADEBITO As Decimal
    Private _pNONFISCALE As Decimal
    Private _pBONIFICO As Decimal
    Private _pGIFTCARD As Decimal
    Private _pRESTO As Decimal
    Private _note As String
    ''' <summary>
    ''' Copied directly as a Guid rather than read from an entity reference like the id fields, so
    ''' no Nothing check is needed for it.
    ''' </summary>
    Private _dtOrigine As Guid
    Private _dtOrigine_MP As Short
    Private _riparazione As Guid

    ''' <summary>
    ''' Leaves cliente, righe, puntiFedeltà and serie at Nothing; they stay so in the object sent by
    ''' sendToServer unless assigned through their properties.
    ''' </summary>
    Public Sub New()


    End Sub
    ''' <summary>
    ''' Copies the whole header graph in one pass. w.docRigs and w.fidelityPuntoes are enumerated
    ''' here, so both must be readable from w.
    ''' </summary>
    Public Sub New(ByRef w As CALTEVEX.COM.dati.docTes)
        _dataCreazione = w.dataCreazione
        _dataUltimaModifica = w.dataUltimaModifica
        _gid = w.gid
        _numDoc = w.numDoc
        ' Each reference becomes its gid, and a missing one becomes Guid.Empty because the If
        ' expression is typed Guid.
        _idAzienda = If(IsNothing(w.idAzienda), Nothing, w.idAzienda.gid)
        _tipoDoc = w.tipoDoc
        _dataDoc = w.dataDoc
        _totDoc = w.totDoc
        _totDocIvato = w.totDocIvato
        _modalitaPagamento = w.modalitaPagamento
        _idCliente = If(IsNothing(w.idCliente), Nothing, w.idCliente.gid)
        _idAgente = If(IsNothing(w.idAgente), Nothing, w.idAgente.gid)
        _idPagamento = If(IsNothing(w.idPagamento), Nothing, w.idPagamento.gid)
        _acconto = w.acconto
        _pagato = w.pagato
        _consegnaConCorriere = w.consegnaConCorriere
        _noteConsegna = w.noteConsegna
        _nColli = w.nColli
        _idVettore = If(IsNothing(w.idVettore), Nothing, w.idVettore.gid)
        _postazione = If(IsNothing(w.postazione), Nothing, w.postazione.gid)
        _datiCliente = w.datiCliente
        _idUtente = If(IsNothing(w.idUtente), Nothing, w.idUtente.gid)
        _gidOrdineWeb = w.gidOrdineWeb
        _totReso = w.totReso
        _pCash = w.pCash
        _pPOS = w.pPOS
        _pCCRED = w.pCCRED
        _pCHECK = w.pCHECK
        _pADEBITO = w.pADEBITO
        _pNONFISCALE = w.pNONFISCALE
        _pBONIFICO = w.pBONIFICO
        _pGIFTCARD = w.pGIFTCARD
        _pRESTO = w.pRESTO
        _note = w.note
        _dtOrigine = w.dtOrigine
        _dtOrigine_MP = w.dtOrigine_MP
        _riparazione = If(IsNothing(w.riparazione), Nothing, w.riparazione.gid)
        ' Built even when w.idCliente is Nothing. Unlike the Guid fields, the reference itself is
        ' passed on, and the clsS_Cliente constructor decides what to copy.
        _cliente = New clsS_Cliente(w.idCliente)
        _righe = New List(Of clsS_DocRig)
        ' Lines are converted one at a time, in the order w.docRigs yields them, through the
        ' clsS_DocRig constructor, so righe holds one entry per source line.
        For Each rig As CALTEVEX.COM.dati.docRig In w.docRigs
            _righe.Add(New clsS_DocRig(rig))
        Next

        _puntiFedeltà = New List(Of clsS_FidelityPunto)
        For Each p As CALTEVEX.COM.dati.fidelityPunto In w.fidelityPuntoes
            ' A point without cliente is logged with this document's gid and skipped. For example,
            ' of three points with one lacking cliente, puntiFedeltà ends with two entries and one
            ' log entry.
            If IsNothing(p.cliente) Then
                AppConfig.GetMainForm().GetLogger().LogException("p.cliente = nothing " & _gid.ToString(), Nothing)
            Else
                _puntiFedeltà.Add(New clsS_FidelityPunto(p))
            End If
        Next
        ' When w has no series, _serie stays Nothing.
        If Not IsNothing(w.serie) Then
            _serie = New clsS_fattureSerie(w.serie)
        End If


    End Sub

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

    Public Property numDoc() As Short
        Get
            Return _numDoc
        End Get
        Set(ByVal value As Short)
            _numDoc = value
        End Set
    End Property

    Public Property idAzienda() As Guid
        Get
            Return _idAzienda
        End Get
        Set(ByVal value As Guid)
            _idAzienda = value
        End Set
    End Property

    Public Property tipoDoc() As String
        Get
            Return _tipoDoc
        End Get
        Set(ByVal value As String)
            _tipoDoc = value
        End Set
    End Property

    Public Property dataDoc() As DateTime
        Get
            Return _dataDoc
        End Get
        Set(ByVal value As DateTime)
            _dataDoc = value
        End Set
    End Property

    Public Property totDoc() As Decimal
        Get
            Return _totDoc
        End Get
        Set(ByVal value As Decimal)
            _totDoc = value
        End Set
    End Property

    Public Property totDocIvato() As Decimal
        Get
            Return _totDocIvato
        End Get
        Set(ByVal value As Decimal)
            _totDocIvato = value
        End Set
    End Property

    Public Property modalitaPagamento() As String
        Get
            Return _modalitaPagamento
        End Get
        Set(ByVal value As String)
            _modalitaPagamento = value
        End Set
    End Property

    Public Property idCliente() As Guid
        Get
            Return _idCliente
        End Get
        Set(ByVal value As Guid)
            _idCliente = value
        End Set
    End Property

    Public Property idAgente() As Guid
        Get
            Return _idAgente
        End Get
        Set(ByVal value As Guid)
            _idAgente = value
        End Set
    End Property

    Public Property idPagamento() As Guid
        Get
            Return _idPagamento
        End Get
        Set(ByVal value As Guid)
            _idPagamento = value
        End Set
    End Property

    Public Property acconto() As Decimal
        Get
            Return _acconto
        End Get
        Set(ByVal value As Decimal)
            _acconto = value
        End Set
    End Property

    Public Property pagato() As Boolean
        Get
            Return _pagato
        End Get
        Set(ByVal value As Boolean)
            _pagato = value
        End Set
    End Property

    Public Property consegnaConCorriere() As Boolean
        Get
            Return _consegnaConCorriere
        End Get
        Set(ByVal value As Boolean)
            _consegnaConCorriere = value
        End Set
    End Property

    Public Property noteConsegna() As String
        Get
            Return _noteConsegna
        End Get
        Set(ByVal value As String)
            _noteConsegna = value
        End Set
    End Property

    Public Property nColli() As String
        Get
            Return _nColli
        End Get
        Set(ByVal value As String)
            _nColli = value
        End Set
    End Property

    Public Property idVettore() As Guid
        Get
            Return _idVettore
        End Get
        Set(ByVal value As Guid)
            _idVettore = value
        End Set
    End Property

    Public Property postazione() As Guid
        Get
            Return _postazione
        End Get
        Set(ByVal value As Guid)
            _postazione = value
        End Set
    End Property

    Public Property datiCliente() As String
        Get
            Return _datiCliente
        End Get
        Set(ByVal value As String)
            _datiCliente = value
        End Set
    End Property

    Public Property idUtente() As Guid
        Get
            Return _idUtente
        End Get
        Set(ByVal value As Guid)
            _idUtente = value
        End Set
    End Property

    Public Property gidOrdineWeb() As Guid
        Get
            Return _gidOrdineWeb
        End Get
        Set(ByVal value As Guid)
            _gidOrdineWeb = value
        End Set
    End Property

    Public Property totReso() As Decimal
        Get
            Return _totReso
        End Get
        Set(ByVal value As Decimal)
            _totReso = value
        End Set
    End Property

    Public Property pCash() As Decimal
        Get
            Return _pCash
        End Get
        Set(ByVal value As Decimal)
            _pCash = value
        End Set
    End Property

    Public Property pPOS() As Decimal
        Get
            Return _pPOS
        End Get
        Set(ByVal value As Decimal)
            _pPOS = value
        End Set
    End Property

    Public Property pCCRED() As Decimal
        Get
            Return _pCCRED
        End Get
        Set(ByVal value As Decimal)
            _pCCRED = value
        End Set
    End Property

    Public Property pCHECK() As Decimal
        Get
            Return _pCHECK
        End Get
        Set(ByVal value As Decimal)
            _pCHECK = value
        End Set
    End Property

    Public Property pADEBITO() As Decimal
        Get
            Return _pADEBITO
        End Get
        Set(ByVal value As Decimal)
            _pADEBITO = value
        End Set
    End Property

    Public Property pNONFISCALE() As Decimal
        Get
            Return _pNONFISCALE
        End Get
        Set(ByVal value As Decimal)
            _pNONFISCALE = value
        End Set
    End Property

    Public Property pBONIFICO() As Decimal
        Get
            Return _pBONIFICO
        End Get
        Set(ByVal value As Decimal)
            _pBONIFICO = value
        End Set
    End Property

    Public Property pGIFTCARD() As Decimal
        Get
            Return _pGIFTCARD
        End Get
        Set(ByVal value As Decimal)
            _pGIFTCARD = value
        End Set
    End Property

    Public Property pRESTO() As Decimal
        Get
            Return _pRESTO
        End Get
        Set(ByVal value As Decimal)
            _pRESTO = value
        End Set
    End Property

    Public Property note() As String
        Get
            Return _note
        End Get
        Set(ByVal value As String)
            _note = value
        End Set
    End Property

    Public Property dtOrigine() As Guid
        Get
            Return _dtOrigine
        End Get
        Set(ByVal value As Guid)
            _dtOrigine = value
        End Set
    End Property

    Public Property dtOrigine_MP() As Short
        Get
            Return _dtOrigine_MP
        End Get
        Set(ByVal value As Short)
            _dtOrigine_MP = value
        End Set
    End Property

    Public Property riparazione() As Guid
        Get
            Return _riparazione
        End Get
        Set(ByVal value As Guid)
            _riparazione = value
        End Set
    End Property

    Public Property cliente As clsS_Cliente
        Get
            Return _cliente
        End Get
        Set(value As clsS_Cliente)
            _cliente = value
        End Set
    End Property

    ''' <summary>
    ''' The live list is returned, so lines added or removed through this property before
    ''' sendToServer are part of the posted JSON.
    ''' </summary>
    Public Property righe As List(Of clsS_DocRig)
        Get
            Return _righe
        End Get
        Set(value As List(Of clsS_DocRig))
            _righe = value
        End Set
    End Property

    Public Property puntiFedeltà As List(Of clsS_FidelityPunto)
        Get
            Return _puntiFedeltà
        End Get
        Set(value As List(Of clsS_FidelityPunto))
            _puntiFedeltà = value
        End Set
    End Property

    ''' <summary>
    ''' Nothing when the source document had no series, or after the parameterless constructor.
    ''' </summary>
    Public Property serie As clsS_fattureSerie
        Get
            Return _serie
        End Get
        Set(value As clsS_fattureSerie)
            _serie = value
        End Set
    End Property

    ''' <summary>
    ''' Posts this header with its nested objects as JSON and returns whatever SendRequestWithBody
    ''' returns. The request goes to the base URL plus /s_docTes; for example, if GetBaseUrl returns
    ''' X, the target is X/s_docTes.
    ''' </summary>
    Friend Function sendToServer() As String

        ' These three inherited fields are shared instance state and must be set before
        ' BuildSignedQuery, which receives the full URL and the method. Another request made
        ' through the same instance overwrites them.
        _rootUrl = "/s_docTes"
        _httpMethod = Net.WebRequestMethods.Http.Post
        _baseUrl = ResourceUrls.GetBaseUrl() & _rootUrl
        Dim signedQuery As String = BuildSignedQuery(_baseUrl, _httpMethod)
        Dim jsonString As String
        ' Serialization runs on Me, so every public property, including the nested cliente, righe,
        ' puntiFedeltà and serie, is part of the body. The settings come from CreateJsonSettings.
        jsonString = JsonConvert.SerializeObject(Me, CreateJsonSettings())

        Return SendRequestWithBody(signedQuery, jsonString)
    End Function

End Class
