' Detached copy of the five fields of a nazione persistent object, which can be kept outside any
' session and written back later. FindOrCreateNazione finds the target in a given session by key,
' then by sigla, and otherwise creates a new object. It then overwrites all five fields from the
' snapshot.
Imports DevExpress.Xpo
Imports DevExpress.Data.Filtering

Public NotInheritable Class NazioneSnapshot
    Private _dataCreazione As Date
    Private _dataUltimaModifica As Date
    Private _gid As Guid
    Private _descrizione As String
    Private _sigla As String

#Region "Costruttori"
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Copies the values once. Later changes to obj are not reflected here.
    ''' </summary>
    Public Sub New(ByRef obj As CALTEVEX.COM.dati.nazione)
        _dataCreazione = obj.dataCreazione
        _dataUltimaModifica = obj.dataUltimaModifica
        _gid = obj.gid
        _descrizione = obj.descrizione
        _sigla = obj.sigla
    End Sub
#End Region

#Region "Proprieta"
    Public Property dataCreazione As Date
        Get
            Return _dataCreazione
        End Get
        Set(value As Date)
            _dataCreazione = value
        End Set
    End Property

    Public Property dataUltimaModifica As Date
        Get
            Return _dataUltimaModifica
        End Get
        Set(value As Date)
            _dataUltimaModifica = value
        End Set
    End Property

    Public Property gid As Guid
        Get
            Return _gid
        End Get
        Set(value As Guid)
            _gid = value
        End Set
    End Property

    Public Property descrizione As String
        Get
            Return _descrizione
        End Get
        Set(value As String)
            _descrizione = value
        End Set
    End Property

    Public Property sigla As String
        Get
            Return _sigla
        End Get
        Set(value As String)
            _sigla = value
        End Set
    End Property
#End Region

#Region "Metodi"
    Public Function FindOrCreateNazione(ByVal xSession As DevExpress.Xpo.Session) As CALTEVEX.COM.dati.nazione
        ' The sigla query runs only when no object has this gid as its key.
        Dim obj As CALTEVEX.COM.dati.nazione = xSession.GetObjectByKey(Of CALTEVEX.COM.dati.nazione)(_gid)
        If obj Is Nothing Then
            'Cerco richercando la sigla
            obj = xSession.FindObject(Of CALTEVEX.COM.dati.nazione)(CriteriaOperator.Parse(StringTable.aba(-890351046), _sigla))
            If obj Is Nothing Then
                obj = New CALTEVEX.COM.dati.nazione(xSession)
            End If
        End If
        ' Every field is overwritten, including gid, so an object found by sigla takes this
        ' snapshot's gid. Nothing is saved here; the object changes only in the given session.
        obj.dataCreazione = _dataCreazione
        obj.dataUltimaModifica = _dataUltimaModifica
        obj.gid = _gid
        obj.descrizione = _descrizione
        obj.sigla = _sigla

        Return obj
    End Function
#End Region
End Class
