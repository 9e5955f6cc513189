''' <summary>
''' Mirrors one document line as plain properties that can travel as JSON. The constructor copies
''' every value from a persisted docRig and turns each referenced entity (docTes, articolo,
''' Dipartimenti, codiciIVA) into its Guid, with Guid.Empty standing for no reference. getXpoObject
''' reverses this inside a DevExpress XPO session: it finds the row by gid or creates it, writes
''' every value back, and resolves each non-empty Guid to an entity loaded from the same session.
''' Both directions map isPromo to the entity's isp, while rid is read and written only through its
''' own property.
''' </summary>
Public Class clsS_DocRig
    Inherits RestClientBase

    Private _dataCreazione As DateTime
    Private _dataUltimaModifica As DateTime
    ''' <summary>
    ''' Key of the line. getXpoObject uses it to find an existing row and assigns it to a new row,
    ''' so the line keeps one identity on both sides.
    ''' </summary>
    Private _gid As Guid
    Private _rid As Guid
    ''' <summary>
    ''' Guid.Empty means the line has no docTes. The same convention holds for _idArticolo,
    ''' _idDipartimento and _idIVA.
    ''' </summary>
    Private _idDocTes As Guid
    ''' <summary>
    ''' Declared as Short, so line numbers must stay within -32768 to 32767.
    ''' </summary>
    Private _nRiga As Short
    Private _idArticolo As Guid
    Private _idArt As String
    Private _descrizione As String
    Private _desCassa As String
    Private _idDipartimento As Guid
    Private _listino As Decimal
    Private _listinoIvato As Decimal
    Private _Qta As Decimal
    Private _idIVA As Guid
    Private _percIVA As Decimal
    Private _prezzoAcquisto As Decimal
    Private _prezzoAcquistoIvato As Decimal
    Private _prezzoAcquistoMedio As Decimal
    Private _prezzoAcquistoMedioIvato As Decimal
    Private _listinoNetto As Decimal
    Private _listinoNettoIvato As Decimal
    Private _sconto As Decimal
    Private _scontoOri As Decimal
    Private _idLotto As String
    ''' <summary>
    ''' Stored as a string and copied verbatim in both directions; no date parsing or formatting
    ''' happens in this class.
    ''' </summary>
    Private _dataScadenza As String
    Private _serial As String
    Private _noleggio As Boolean
    Private _NOFidelity As Boolean
    Private _NOScontrino As Boolean
    Private _isPromo As Boolean

    ''' <summary>
    ''' Leaves every Guid at Guid.Empty, every number at zero, every flag False and every string
    ''' Nothing.
    ''' </summary>
    Public Sub New()


    End Sub

    ''' <summary>
    ''' w is only read. ByRef would let the constructor reassign the caller's variable, but it never
    ''' does.
    ''' </summary>
    Public Sub New(ByRef w As CALTEVEX.COM.dati.docRig)

        _dataCreazione = w.dataCreazione
        _dataUltimaModifica = w.dataUltimaModifica
        _gid = w.gid

        ' The If expression is typed Guid, so Nothing becomes Guid.Empty. A line with no docTes
        ' therefore gets Guid.Empty instead of failing on a read of gid from Nothing.
        _idDocTes = If(IsNothing(w.idDocTes), Nothing, w.idDocTes.gid)
        _nRiga = w.nRiga
        _idArticolo = If(IsNothing(w.idArticolo), Nothing, w.idArticolo.gid)
        _idArt = w.idArt
        _descrizione = w.descrizione
        _desCassa = w.desCassa
        _idDipartimento = If(IsNothing(w.idDipartimento), Nothing, w.idDipartimento.gid)
        _listino = w.listino
        _listinoIvato = w.listinoIvato
        _Qta = w.Qta
        _idIVA = If(IsNothing(w.idIVA), Nothing, w.idIVA.gid)
        _percIVA = w.percIVA
        _prezzoAcquisto = w.prezzoAcquisto
        _prezzoAcquistoIvato = w.prezzoAcquistoIvato
        _prezzoAcquistoMedio = w.prezzoAcquistoMedio
        _prezzoAcquistoMedioIvato = w.prezzoAcquistoMedioIvato
        _listinoNetto = w.listinoNetto
        _listinoNettoIvato = w.listinoNettoIvato
        _sconto = w.sconto
        _scontoOri = w.scontoOri
        _idLotto = w.idLotto
        _dataScadenza = w.dataScadenza
        _serial = w.serial
        _noleggio = w.noleggio
        _NOFidelity = w.NOFidelity
        _NOScontrino = w.NOScontrino
        ' The entity's isp value is kept under the name isPromo, and getXpoObject writes it back
        ' to isp.
        _isPromo = w.isp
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

    Public Property idDocTes() As Guid
        Get
            Return _idDocTes
        End Get
        Set(ByVal value As Guid)
            _idDocTes = value
        End Set
    End Property

    Public Property nRiga() As Short
        Get
            Return _nRiga
        End Get
        Set(ByVal value As Short)
            _nRiga = value
        End Set
    End Property

    Public Property idArticolo() As Guid
        Get
            Return _idArticolo
        End Get
        Set(ByVal value As Guid)
            _idArticolo = value
        End Set
    End Property

    Public Property idArt() As String
        Get
            Return _idArt
        End Get
        Set(ByVal value As String)
            _idArt = value
        End Set
    End Property

    Public Property descrizione() As String
        Get
            Return _descrizione
        End Get
        Set(ByVal value As String)
            _descrizione = value
        End Set
    End Property

    Public Property desCassa() As String
        Get
            Return _desCassa
        End Get
        Set(ByVal value As String)
            _desCassa = value
        End Set
    End Property

    Public Property idDipartimento() As Guid
        Get
            Return _idDipartimento
        End Get
        Set(ByVal value As Guid)
            _idDipartimento = value
        End Set
    End Property

    Public Property listino() As Decimal
        Get
            Return _listino
        End Get
        Set(ByVal value As Decimal)
            _listino = value
        End Set
    End Property

    Public Property listinoIvato() As Decimal
        Get
            Return _listinoIvato
        End Get
        Set(ByVal value As Decimal)
            _listinoIvato = value
        End Set
    End Property

    Public Property Qta() As Decimal
        Get
            Return _Qta
        End Get
        Set(ByVal value As Decimal)
            _Qta = value
        End Set
    End Property

    Public Property idIVA() As Guid
        Get
            Return _idIVA
        End Get
        Set(ByVal value As Guid)
            _idIVA = value
        End Set
    End Property

    Public Property percIVA() As Decimal
        Get
            Return _percIVA
        End Get
        Set(ByVal value As Decimal)
            _percIVA = value
        End Set
    End Property

    Public Property prezzoAcquisto() As Decimal
        Get
            Return _prezzoAcquisto
        End Get
        Set(ByVal value As Decimal)
            _prezzoAcquisto = value
        End Set
    End Property

    Public Property prezzoAcquistoIvato() As Decimal
        Get
            Return _prezzoAcquistoIvato
        End Get
        Set(ByVal value As Decimal)
            _prezzoAcquistoIvato = value
        End Set
    End Property

    Public Property prezzoAcquistoMedio() As Decimal
        Get
            Return _prezzoAcquistoMedio
        End Get
        Set(ByVal value As Decimal)
            _prezzoAcquistoMedio = value
        End Set
    End Property

    Public Property prezzoAcquistoMedioIvato() As Decimal
        Get
            Return _prezzoAcquistoMedioIvato
        End Get
        Set(ByVal value As Decimal)
            _prezzoAcquistoMedioIvato = value
        End Set
    End Property

    Public Property listinoNetto() As Decimal
        Get
            Return _listinoNetto
        End Get
        Set(ByVal value As Decimal)
            _listinoNetto = value
        End Set
    End Property

    Public Property listinoNettoIvato() As Decimal
        Get
            Return _listinoNettoIvato
        End Get
        Set(ByVal value As Decimal)
            _listinoNettoIvato = value
        End Set
    End Property

    Public Property sconto() As Decimal
        Get
            Return _sconto
        End Get
        Set(ByVal value As Decimal)
            _sconto = value
        End Set
    End Property

    Public Property scontoOri() As Decimal
        Get
            Return _scontoOri
        End Get
        Set(ByVal value As Decimal)
            _scontoOri = value
        End Set
    End Property

    Public Property idLotto() As String
        Get
            Return _idLotto
        End Get
        Set(ByVal value As String)
            _idLotto = value
        End Set
    End Property

    Public Property dataScadenza() As String
        Get
            Return _dataScadenza
        End Get
        Set(ByVal value As String)
            _dataScadenza = value
        End Set
    End Property

    Public Property serial() As String
        Get
            Return _serial
        End Get
        Set(ByVal value As String)
            _serial = value
        End Set
    End Property

    Public Property noleggio() As Boolean
        Get
            Return _noleggio
        End Get
        Set(ByVal value As Boolean)
            _noleggio = value
        End Set
    End Property

    Public Property NOFidelity() As Boolean
        Get
            Return _NOFidelity
        End Get
        Set(ByVal value As Boolean)
            _NOFidelity = value
        End Set
    End Property

    Public Property NOScontrino() As Boolean
        Get
            Return _NOScontrino
        End Get
        Set(ByVal value As Boolean)
            _NOScontrino = value
        End Set
    End Property

    Public Property isPromo() As Boolean
        Get
            Return _isPromo
        End Get
        Set(ByVal value As Boolean)
            _isPromo = value
        End Set
    End Property
    ''' <summary>
    ''' Returns the entity without saving it; values reach the database only when the caller commits
    ''' session s. If no row with _gid exists, a new docRig is created in s, so the same call covers
    ''' both update and insert.
    ''' </summary>
    Public Function getXpoObject(s As DevExpress.Xpo.Session) As CALTEVEX.COM.dati.docRig

        Dim xRiga As CALTEVEX.COM.dati.docRig
        ' GetObjectByKey returns Nothing when the key is not found in s, which is the insert case.
        xRiga = s.GetObjectByKey(Of CALTEVEX.COM.dati.docRig)(Me._gid)
        If IsNothing(xRiga) Then
            xRiga = New CALTEVEX.COM.dati.docRig(s)
        End If
        xRiga.dataCreazione = Me._dataCreazione
        xRiga.dataUltimaModifica = Me._dataUltimaModifica
        ' For a new row this sets the key to the line's own gid instead of leaving a generated
        ' one. For a found row it writes the same value again.
        xRiga.gid = Me._gid


        ' An empty Guid skips the assignment rather than clearing the reference. For example, a
        ' found row pointing to header A keeps A when _idDocTes is Guid.Empty. The same holds for
        ' articolo, Dipartimenti and codiciIVA below.
        If Not Me._idDocTes = Guid.Empty Then
            Dim xDocTes As CALTEVEX.COM.dati.docTes
            ' The referenced docTes must be reachable from s. If its key is not found,
            ' GetObjectByKey returns Nothing and the line is left with no header even though
            ' _idDocTes was set.
            xDocTes = s.GetObjectByKey(Of CALTEVEX.COM.dati.docTes)(Me._idDocTes)
            xRiga.idDocTes = xDocTes
        End If
        xRiga.nRiga = Me._nRiga
        If Not Me._idArticolo = Guid.Empty Then
            Dim xArticolo As CALTEVEX.COM.dati.articolo
            xArticolo = s.GetObjectByKey(Of CALTEVEX.COM.dati.articolo)(Me._idArticolo)
            xRiga.idArticolo = xArticolo
        End If
        xRiga.idArt = Me._idArt
        xRiga.descrizione = Me._descrizione
        xRiga.desCassa = Me._desCassa
        If Not Me._idDipartimento = Guid.Empty Then
            Dim xDipartimento As CALTEVEX.COM.dati.Dipartimenti
            xDipartimento = s.GetObjectByKey(Of CALTEVEX.COM.dati.Dipartimenti)(Me._idDipartimento)
            xRiga.idDipartimento = xDipartimento
        End If
        ' Prices, quantity and discounts are copied as they are. No value is recalculated from
        ' another, so listinoIvato is not derived here from listino and percIVA.
        xRiga.listino = Me._listino
        xRiga.listinoIvato = Me._listinoIvato
        xRiga.Qta = Me._Qta
        If Not Me._idIVA = Guid.Empty Then
            Dim xIdIVA As CALTEVEX.COM.dati.codiciIVA
            xIdIVA = s.GetObjectByKey(Of CALTEVEX.COM.dati.codiciIVA)(Me._idIVA)
            xRiga.idIVA = xIdIVA
        End If
        xRiga.percIVA = Me._percIVA
        xRiga.prezzoAcquisto = Me._prezzoAcquisto

        xRiga.prezzoAcquistoIvato = Me._prezzoAcquistoIvato
        xRiga.prezzoAcquistoMedio = Me._prezzoAcquistoMedio
        xRiga.prezzoAcquistoMedioIvato = Me._prezzoAcquistoMedioIvato
        xRiga.listinoNetto = Me._listinoNetto
        xRiga.listinoNettoIvato = Me._listinoNettoIvato
        xRiga.sconto = Me._sconto
        xRiga.scontoOri = Me._scontoOri
        xRiga.idLotto = Me._idLotto
        xRiga.dataScadenza = Me._dataScadenza
        xRiga.serial = Me._serial
        xRiga.noleggio = Me._noleggio
        xRiga.NOFidelity = Me._NOFidelity
        xRiga.NOScontrino = Me._NOScontrino
        ' Maps isPromo back to the entity's isp field, the reverse of the constructor.
        xRiga.isp = Me._isPromo
        Return xRiga
    End Function


End Class
