' Holds the data transfer objects for a REST exchange of customer and stock data. clsS_Cliente
' copies a cliente XPO object into flat auto-properties, with linked records reduced to Guids or a
' NazioneSnapshot, and sends itself as JSON. getXpoObject reverses that, loading or creating the
' cliente in a given Session and resolving each Guid back to an object. clsS_Articolo_updateStock
' and clsS_Clienti send the same way: set _rootUrl and _httpMethod, prepend
' ResourceUrls.GetBaseUrl(), sign with BuildSignedQuery, then call SendRequest or
' SendRequestWithBody. clsRisultatoOperazione and clsRisultatoQueryEsi only carry values, and
' Settings exposes one shared instance.
Imports CALTEVEX.COM.dati

<Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
<Global.System.CodeDom.Compiler.GeneratedCode("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "16.1.0.0")>
Friend NotInheritable Class Settings
    Inherits System.Configuration.ApplicationSettingsBase


    ''' <summary>
    ''' ApplicationSettingsBase.Synchronized wraps the new instance so that every caller of Default
    ''' shares one thread-safe settings object, created once when the class is first touched.
    ''' </summary>
    Private Shared defaultInstance As Settings = (CType(Synchronized(New Settings), Settings))

#Disable Warning BC51012
    Public Shared ReadOnly Property [Default]() As Settings
#Enable Warning BC51012
        Get
            Return defaultInstance
        End Get
    End Property
End Class

Public Class clsRisultatoOperazione

    Protected _idWC_str As String
    Protected _PSMessage As String
    Protected _WCMessage As String
    Protected _idPS As Integer
    Protected _idWC As Integer
    Protected _requestId As Guid
    Protected _portalResult As String

    ''' <summary>
    ''' The two ids start at -1 so a result that never receives an id can be told apart from one
    ''' explicitly set to 0. Assigning Guid.Empty only restates the default value of a Guid field.
    ''' </summary>
    Public Sub New()
        _requestId = Guid.Empty

        _idWC = -1
        _idPS = -1

    End Sub


    Public Property portalResult As String
        Get
            Return _portalResult
        End Get
        Set(value As String)
            _portalResult = value
        End Set
    End Property

    ''' <summary>
    ''' Newtonsoft serializes and reads this property under the JSON name "rid" instead of
    ''' "RequestId"; clsS_Cliente uses the same name for its own RequestId.
    ''' </summary>
    <Newtonsoft.Json.JsonProperty("rid")>
    Public Property RequestId As Guid
        Get
            Return _requestId
        End Get
        Set(value As Guid)
            _requestId = value
        End Set
    End Property


    ''' <summary>
    ''' idwc
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property idWC() As Integer
        Get
            Return _idWC
        End Get
        Set(value As Integer)
            _idWC = value
        End Set
    End Property

    Public Property idWC_str As String
        Get
            Return _idWC_str
        End Get
        Set(value As String)
            _idWC_str = value
        End Set
    End Property

    ''' <summary>
    ''' Messaggio di web
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property WCmessage As String
        Get
            Return _WCMessage
        End Get
        Set(value As String)
            _WCMessage = value
        End Set
    End Property

    ''' <summary>
    ''' idps
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property idPS() As Integer
        Get
            Return _idPS
        End Get
        Set(value As Integer)
            _idPS = value
        End Set
    End Property

    ''' <summary>
    ''' messaggio di ps
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property PSMessage As String
        Get
            Return _PSMessage
        End Get
        Set(value As String)
            _PSMessage = value
        End Set
    End Property


    ''' <summary>
    ''' slug del prodotto/cliente su web
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property slug() As String

    ''' <summary>
    ''' E' andato a buon fine l'esame del cliente?
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property validationResult() As Boolean

    Public Property webSiteResult As Boolean

End Class

Public Class clsRisultatoQueryEsi

    Public Property idArticolo As String
    Public Property descrizione As String
    Public Property punto_vendita As String
    Public Property indirizzo As String
    Public Property city As String
    Public Property esi As Decimal


End Class

''' <summary>
''' Carries the stock figures of one articolo to the server; the underscore fields set in the
''' constructors are the backing fields of the auto-properties below.
''' </summary>
Public Class clsS_Articolo_updateStock
    Inherits RestClientBase

    Public Sub New()

        _idFamiglia = -1
    End Sub

    ''' <summary>
    ''' Copies only gid, carico, giacenza, scarico and idArticolo from art. The four listino prices
    ''' therefore stay 0 and idFamiglia stays -1 unless the caller sets them before sendToServer.
    ''' For example, an articolo with giacenza 12 sends giacenza 12 and listino 0.
    ''' </summary>
    Public Sub New(art As articolo)
        _idFamiglia = -1


        _gid = art.gid
        _carico = art.carico
        _giacenza = art.giacenza
        _scarico = art.scarico
        _idArticolo = art.idArticolo
    End Sub

    Friend Function sendToServer() As String

        ' The resource path ends in the article's gid, so each article is addressed by its own
        ' URL. An unset gid puts Guid.Empty's text into the path.
        _rootUrl = StringTable.aba(-890351238) + _gid.ToString
        _httpMethod = StringTable.aba(-890351229)

        _baseUrl = ResourceUrls.GetBaseUrl() + _rootUrl

        ' BuildSignedQuery gets the complete URL and the method, so both must be set before it
        ' is called.
        Dim signedQuery As String = BuildSignedQuery(_baseUrl, _httpMethod)

        ' The body is this object's own public properties as serialized with the settings from
        ' CreateJsonSettings, so adding a public property here also adds it to the request.
        Dim jsonString As String = Newtonsoft.Json.JsonConvert.SerializeObject(Me, CreateJsonSettings())

        Return SendRequestWithBody(signedQuery, jsonString)
    End Function
    Public Property gid As Guid
    Public Property carico As Decimal
    Public Property scarico As Decimal
    Public Property giacenza As Decimal



    Public Property listinoWeb As Decimal
    Public Property listinoWebIvato As Decimal

    Public Property listino As Decimal
    Public Property listinoIvato As Decimal


    Public Property idFamiglia As Integer
    Public Property idArticolo As String

End Class


''' <summary>
''' Flat, serializable copy of a cliente; linked records are kept as Guids, where Guid.Empty means
''' "no link" both when building from a cliente and in getXpoObject.
''' </summary>
Public Class clsS_Cliente
    Inherits RestClientBase

    Public Sub New()
    End Sub

    ''' <summary>
    ''' w is taken ByRef but only read. If w is Nothing, every property keeps its default value:
    ''' Nothing for strings and idNazione, Guid.Empty for Guids, False and 0 otherwise.
    ''' </summary>
    Public Sub New(ByRef w As cliente)

        If w IsNot Nothing Then
            _dataCreazione = w.dataCreazione
            _dataUltimaModifica = w.dataUltimaModifica
            _gid = w.gid
            _descrizione = w.descrizione

            _indirizzo = w.indirizzo
            _CAP = w.CAP
            _city = w.city
            _provincia = w.provincia
            _CF = w.CF
            _PIVA = w.PIVA

            _idCliente = w.idCliente
            _descrizione2 = w.descrizione2
            _tessera = w.tessera

            ' The nation is copied as a NazioneSnapshot rather than a Guid, so getXpoObject can
            ' fall back to its sigla when the gid is not found.
            If w.idNazione IsNot Nothing Then
                _idNazione = New NazioneSnapshot(w.idNazione)
            End If

            ' Nothing converted to a Guid becomes Guid.Empty. A cliente without a pagamento
            ' therefore yields idPagamento = Guid.Empty, and getXpoObject then leaves the target's
            ' pagamento untouched. The same holds for banca, agente, tipoCliente, presentatoDa and
            ' codiceIVA.
            _idPagamento = If(IsNothing(w.idPagamento), Nothing, w.idPagamento.gid)

            _idBanca = If(IsNothing(w.idBanca), Nothing, w.idBanca.gid)

            _IBAN = w.IBAN
            _Piazza = w.Piazza
            _CAB = w.CAB

            _idAgente = If(IsNothing(w.idAgente), Nothing, w.idAgente.gid)
            _idTipoCliente = If(IsNothing(w.idTipoCliente), Nothing, w.idTipoCliente.gid)

            _nominativoDiRiferimento = w.nominativoDiRiferimento
            _dataDiNascita = w.dataDiNascita
            _telefono = w.telefono
            _fax = w.fax
            _mobile = w.mobile
            _email = w.email
            _note = w.note
            _outOfBusiness = w.outOfBusiness


            _presentatoDa = If(IsNothing(w.presentatoDa), Nothing, w.presentatoDa.gid)
            _sospesoQuick = w.sospesoQuick
            _siglaPV = w.siglaPV


            _privacyEmail = w.privacyEmail
            _privacyMobile = w.privacyMobile
            _privacyGenerale = w.privacyGenerale
            _privacyDataAccettazione = w.privacyDataAccettazione

            _pEC = w.PEC
            _personaFisica = w.personaFisica

            _codiceDestinatario = w.codiceDestinatario
            ' Any exception raised while reading codiceIVA is swallowed, leaving _codiceIVA at
            ' Guid.Empty while the other fields are still copied.
            Try
                _codiceIVA = If(IsNothing(w.codiceIVA), Nothing, w.codiceIVA.gid)
            Catch ex As Exception

            End Try


            _numeroCivico = w.numeroCivico
            _sex = w.sex
            _frazione = w.Frazione
            _extraUrbana = w.ExtraUrbana


        End If

    End Sub

    Public Property dataCreazione As DateTime
    Public Property dataUltimaModifica As DateTime
    Public Property gid As Guid
    ''' <summary>
    ''' Sent as "rid" in JSON. Nothing in this class sets it, so it stays Guid.Empty unless a caller
    ''' assigns it.
    ''' </summary>
    <Newtonsoft.Json.JsonProperty("rid")>
    Public Property RequestId As Guid


    Public Property descrizione As String


    ''' <summary>
    ''' indirizzo 1
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property indirizzo As String
    ''' <summary>
    ''' Cap 
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property CAP As String
    ''' <summary>
    ''' Citta'
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property city As String
    ''' <summary>
    ''' provincia
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property provincia As String

    ''' <summary>
    ''' Identificativo fiscale
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property CF As String

    ''' <summary>
    ''' Partita IVA
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property PIVA As String


    ''' <summary>
    ''' Identificativo cliente INT32 (appoggio)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property idCliente As Integer

    ''' <summary>
    ''' max 128
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property descrizione2 As String

    ''' <summary>
    ''' max 32
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property tessera As String

    ''' <summary>
    ''' id nazione - corrispondono alle sigle delle nazioni
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property idNazione As NazioneSnapshot

    Public Property idPagamento As Guid

    Public Property idBanca As Guid

    ''' <summary>
    ''' max 27
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property IBAN As String

    ''' <summary>
    ''' max 64
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Piazza As String


    ''' <summary>
    ''' max 5
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property CAB As String

    ''' <summary>
    ''' Chiave di riferimento alla tabella agenti
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property idAgente As Guid

    ''' <summary>
    ''' Chiave di riferimento alla tabella Tipi cliente
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property idTipoCliente As Guid

    ''' <summary>
    ''' max 64
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property nominativoDiRiferimento As String

    Public Property dataDiNascita As Date


    ''' <summary>
    ''' max 32
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property telefono As String
    ''' <summary>
    ''' max 32
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property fax As String

    ''' <summary>
    ''' max 32
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property mobile As String

    ''' <summary>
    ''' max 64
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property email As String

    ''' <summary>
    ''' max 128
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property note As String


    ''' <summary>
    ''' L'azienda ha chiuso bottega
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property outOfBusiness As Boolean

    Public Property presentatoDa As Guid

    Public Property sospesoQuick As Decimal

    Public Property siglaPV As String

    Public Property privacyMobile As Boolean

    Public Property privacyEmail As Boolean

    Public Property privacyGenerale As Boolean



    Public Property privacyDataAccettazione As DateTime

    ''' <summary>
    ''' Sent as "rQ" in JSON. Like RequestId, it is set only by callers or by deserialization.
    ''' </summary>
    <Newtonsoft.Json.JsonProperty("rQ")>
    Public Property ReferenceId As Guid

    Public Property PEC As String

    Public Property codiceDestinatario As String

    Public Property personaFisica As Boolean

    Public Property codiceIVA As Guid

    Public Property numeroCivico As String

    Public Property sex As String

    Public Property frazione As String

    Public Property extraUrbana As String


    ''' <summary>
    ''' Writes this object's values into the cliente in session s whose key is gid, creating a new
    ''' one if none exists. The object is returned with its changes pending in the session; nothing
    ''' here saves or commits it.
    ''' </summary>
    Public Function getXpoObject(s As DevExpress.Xpo.Session) As cliente

        Dim c As cliente
        ' When no cliente has this key, c is a new object, and the c.gid assignment below gives it
        ' the same key as this transfer object.
        c = s.GetObjectByKey(Of cliente)(_gid)

        If c Is Nothing Then
            c = New cliente(s)
        End If

        c.dataCreazione = _dataCreazione
        c.dataUltimaModifica = _dataUltimaModifica
        c.gid = _gid

        c.descrizione = _descrizione

        c.indirizzo = _indirizzo
        c.CAP = _CAP
        c.city = _city
        c.provincia = _provincia
        c.CF = _CF
        c.PIVA = _PIVA

        c.idCliente = _idCliente
        c.descrizione2 = _descrizione2
        c.tessera = _tessera

        ' The nation is matched by gid first, then by sigla only when the sigla is not blank. If
        ' neither lookup finds one, c.idNazione keeps its previous value instead of being cleared.
        If _idNazione IsNot Nothing Then
            Dim nz As nazione = s.GetObjectByKey(Of nazione)(_idNazione.gid)
            If nz Is Nothing AndAlso Not String.IsNullOrWhiteSpace(_idNazione.sigla) Then
                nz = s.FindObject(Of nazione)(New DevExpress.Data.Filtering.BinaryOperator(StringTable.aba(-890351207), _idNazione.sigla))
            End If

            If nz IsNot Nothing Then
                c.idNazione = nz
            End If
        End If

        ' Guid.Empty skips the assignment, so an existing link cannot be cleared this way. A
        ' non-empty Guid that GetObjectByKey does not find sets the link to Nothing.
        If _idPagamento <> Guid.Empty Then
            Dim mod_pagamento As pagamento = s.GetObjectByKey(Of pagamento)(_idPagamento)
            c.idPagamento = mod_pagamento
        End If

        If _idBanca <> Guid.Empty Then
            Dim bn As banca = s.GetObjectByKey(Of banca)(_idBanca)
            c.idBanca = bn
        End If

        c.IBAN = _IBAN
        c.Piazza = _Piazza
        c.CAB = _CAB

        If _idAgente <> Guid.Empty Then
            Dim ag_i As agente = s.GetObjectByKey(Of agente)(_idAgente)
            c.idAgente = ag_i
        End If

        If _idTipoCliente <> Guid.Empty Then
            Dim tp As tipoCliente = s.GetObjectByKey(Of tipoCliente)(_idTipoCliente)
            c.idTipoCliente = tp
        End If
        c.nominativoDiRiferimento = _nominativoDiRiferimento
        c.dataDiNascita = _dataDiNascita
        c.telefono = _telefono
        c.fax = _fax
        c.mobile = _mobile
        c.email = _email
        c.note = _note
        c.outOfBusiness = _outOfBusiness

        ' presentatoDa points to another cliente in the same session. A gid equal to this record's
        ' own gid resolves to c itself.
        If _presentatoDa <> Guid.Empty Then
            Dim presentatore As cliente = s.GetObjectByKey(Of cliente)(_presentatoDa)
            c.presentatoDa = presentatore
        End If

        c.sospesoQuick = _sospesoQuick

        c.siglaPV = _siglaPV

        c.privacyEmail = _privacyEmail
        c.privacyMobile = _privacyMobile
        c.privacyGenerale = _privacyGenerale
        c.privacyDataAccettazione = _privacyDataAccettazione


        c.personaFisica = _personaFisica
        c.PEC = _pEC
        c.codiceDestinatario = _codiceDestinatario


        ' Failures while resolving codiceIVA are swallowed, leaving c.codiceIVA as it was, while
        ' the remaining fields are still written.
        Try
            If _codiceIVA <> Guid.Empty Then
                Dim iv As codiciIVA = s.GetObjectByKey(Of codiciIVA)(_codiceIVA)
                c.codiceIVA = iv
            End If
        Catch ex As Exception

        End Try


        c.numeroCivico = _numeroCivico
        c.sex = _sex
        c.Frazione = _frazione
        c.ExtraUrbana = _extraUrbana

        Return c
    End Function

    ''' <summary>
    ''' Uses the same StringTable method entry as clsS_Clienti.sendToServer but a different resource
    ''' path, and sends this single customer as the JSON body.
    ''' </summary>
    Friend Function sendToServer() As String
        _rootUrl = StringTable.aba(-890351187)
        _httpMethod = StringTable.aba(-890351181)

        _baseUrl = ResourceUrls.GetBaseUrl() + _rootUrl

        Dim signedQuery As String = BuildSignedQuery(_baseUrl, _httpMethod)

        Dim jsonString As String = Newtonsoft.Json.JsonConvert.SerializeObject(Me, CreateJsonSettings())

        Return SendRequestWithBody(signedQuery, jsonString)
    End Function


    ''' <summary>
    ''' Fetches one customer by appending g to the resource path. No body is sent, and the server's
    ''' reply is returned as a raw string for the caller to parse.
    ''' </summary>
    Friend Function getById(g As Guid) As String
        _rootUrl = StringTable.aba(-890351162) + g.ToString
        _httpMethod = StringTable.aba(-890351260)

        _baseUrl = ResourceUrls.GetBaseUrl() + _rootUrl

        Dim signedQuery As String = BuildSignedQuery(_baseUrl, _httpMethod)


        Return SendRequest(signedQuery)

    End Function

End Class


''' <summary>
''' Batch wrapper whose only serializable content is the clienti list, so one request carries many
''' clsS_Cliente objects.
''' </summary>
Public Class clsS_Clienti
    Inherits RestClientBase

    Public Sub New()
        _clienti = New List(Of clsS_Cliente)()

    End Sub


    ''' <summary>
    ''' No check for Nothing or duplicate gids; each call adds one more entry to the array sent by
    ''' sendToServer.
    ''' </summary>
    Public Sub add(c As clsS_Cliente)
        _clienti.Add(c)
    End Sub

    Friend Function sendToServer() As String
        ' Posts the whole list in one body. An empty list is still sent, as an empty array.
        _rootUrl = StringTable.aba(-890351126)
        _httpMethod = StringTable.aba(-890351181)

        _baseUrl = ResourceUrls.GetBaseUrl() + _rootUrl

        Dim signedQuery As String = BuildSignedQuery(_baseUrl, _httpMethod)

        Dim jsonString As String = Newtonsoft.Json.JsonConvert.SerializeObject(Me, CreateJsonSettings())

        Return SendRequestWithBody(signedQuery, jsonString)
    End Function

    Friend Function getByDate(daData As Date) As String
        ' The date goes into the URL as DateTime.Ticks, 100-nanosecond units counted from the
        ' start of year 1, so one day later adds 864,000,000,000. Ticks carry no time zone or
        ' Kind, and the server receives only the number.
        _rootUrl = StringTable.aba(-890351120) & daData.Ticks
        _httpMethod = StringTable.aba(-890351260)

        _baseUrl = ResourceUrls.GetBaseUrl() + _rootUrl

        Dim signedQuery As String = BuildSignedQuery(_baseUrl, _httpMethod)


        Return SendRequest(signedQuery)

    End Function


    Public Property clienti As List(Of clsS_Cliente)

End Class
