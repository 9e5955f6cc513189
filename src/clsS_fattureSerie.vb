' Mirrors one fattureSerie record as a flat object that can be built from the persistent XPO
' entity and written back to it. The constructor copies each value and keeps only the Guid key of
' the costante reference. getXpoObject loads the entity by _gid from the given Session, or creates
' it, then copies every value back and turns the key into a Costanti reference again. The
' properties expose the same values one to one.
Imports CALTEVEX.COM
Public Class clsS_fattureSerie
    Inherits RestClientBase

    'campi che corrspondono a fattureSerie
    Private _dataCreazione As DateTime
    Private _dataUltimaModifica As DateTime
    Private _gid As Guid
    Private _rid As Guid
    Private _serie As String
    Private _costante As Guid
    Private _formato As String
    Private _modelloStampa As String
    Private _fatturaElettronica As Boolean
    Private _predefinito As Boolean

    Public Sub New()

    End Sub

    ''' <summary>
    ''' The ByRef parameter is only read, so the caller's variable is never replaced. The costante
    ''' object is not copied; only its key is kept.
    ''' </summary>
    Public Sub New(ByRef w As CALTEVEX.COM.dati.fattureSerie)

        _dataCreazione = w.dataCreazione
        _dataUltimaModifica = w.dataUltimaModifica
        _gid = w.gid
        _rid = w.rid

        _serie = w.serie
        ' Nothing converted to Guid gives Guid.Empty, which getXpoObject treats as no reference.
        ' For example, a series without costante stores Guid.Empty here, and writing it back
        ' clears the link.
        _costante = If(Not IsNothing(w.costante), w.costante.gid, Nothing)
        _formato = w.formato
        _modelloStampa = w.modelloStampa
        _fatturaElettronica = w.fatturaElettronica
        _predefinito = w.predefinito

    End Sub

    Public Function getXpoObject(ByVal s As DevExpress.Xpo.Session) As CALTEVEX.COM.dati.fattureSerie

        Dim w As CALTEVEX.COM.dati.fattureSerie

        'recupero oggetto
        w = s.GetObjectByKey(Of CALTEVEX.COM.dati.fattureSerie)(_gid)
        ' An existing entity with the key _gid is updated in place; a new one is created only when
        ' the lookup returns Nothing.
        If IsNothing(w) Then
            w = New CALTEVEX.COM.dati.fattureSerie(s)
        End If

        'scrittura campi 
        w.dataCreazione = _dataCreazione
        w.dataUltimaModifica = _dataUltimaModifica
        w.gid = _gid
        w.rid = _rid

        w.serie = _serie

        '---Fix problem--
        If _costante <> Guid.Empty Then
            Dim costante As CALTEVEX.COM.dati.Costanti = s.GetObjectByKey(Of CALTEVEX.COM.dati.Costanti)(_costante)
            w.costante = costante
        Else
            w.costante = Nothing
        End If

        w.formato = _formato
        w.modelloStampa = _modelloStampa
        w.fatturaElettronica = _fatturaElettronica
        w.predefinito = _predefinito

        ' The entity is returned without Save, so the caller decides when the changes are
        ' committed.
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

    Public Property serie() As String
        Get
            Return _serie
        End Get
        Set(ByVal value As String)
            _serie = value
        End Set
    End Property


    Public Property costante() As Guid
        Get
            Return _costante
        End Get
        Set(ByVal value As Guid)
            _costante = value
        End Set
    End Property


    Public Property formato() As String
        Get
            Return _formato
        End Get
        Set(ByVal value As String)
            _formato = value
        End Set
    End Property

    Public Property modelloStampa() As String
        Get
            Return _modelloStampa
        End Get
        Set(ByVal value As String)
            _modelloStampa = value
        End Set
    End Property

    Public Property fatturaElettronica() As Boolean
        Get
            Return _fatturaElettronica
        End Get
        Set(ByVal value As Boolean)
            _fatturaElettronica = value
        End Set
    End Property

    Public Property predefinito() As Boolean
        Get
            Return _predefinito
        End Get
        Set(ByVal value As Boolean)
            _predefinito = value
        End Set
    End Property

End Class
