' Stand-in for CALTEVEX.COM.dati (the maker's own library, not to be had here): the store's
' persistent classes, on the XPO stand-in (one SQLite table per class, key gid), with only the
' members the program reads and writes. References to other store classes are stored as the
' referenced gid; docTes.docRigs and docTes.fidelityPuntoes are the rows pointing back at it.
Imports DevExpress.Xpo
Imports DevExpress.Data.Filtering

Namespace CALTEVEX.COM.dati

    ''' <summary>Common base: the key gid, which the program sets before the first save.</summary>
    Public MustInherit Class datiBase
        Inherits XPLiteObject
        Protected Sub New(session As Session)
            MyBase.New(session)
        End Sub
        <Key(True)>
        Public Property gid As Guid
    End Class

    Public Class docTes
        Inherits datiBase
        Public Sub New(session As Session)
            MyBase.New(session)
        End Sub
        Public Property dataCreazione As DateTime
        Public Property dataUltimaModifica As DateTime
        Public Property numDoc As Short
        Public Property idAzienda As azi
        Public Property tipoDoc As String
        Public Property dataDoc As DateTime
        Public Property totDoc As Decimal
        Public Property totDocIvato As Decimal
        Public Property modalitaPagamento As String
        Public Property idCliente As cliente
        Public Property idAgente As agente
        Public Property idPagamento As pagamento
        Public Property acconto As Decimal
        Public Property pagato As Boolean
        Public Property consegnaConCorriere As Boolean
        Public Property noteConsegna As String
        Public Property nColli As String
        Public Property idVettore As vettore
        Public Property postazione As postazione
        Public Property datiCliente As String
        Public Property idUtente As utente
        Public Property gidOrdineWeb As Guid
        Public Property totReso As Decimal
        Public Property pCash As Decimal
        Public Property pPOS As Decimal
        Public Property pCCRED As Decimal
        Public Property pCHECK As Decimal
        Public Property pADEBITO As Decimal
        Public Property pNONFISCALE As Decimal
        Public Property pBONIFICO As Decimal
        Public Property pGIFTCARD As Decimal
        Public Property pRESTO As Decimal
        Public Property note As String
        Public Property dtOrigine As Guid
        Public Property dtOrigine_MP As Short
        Public Property riparazione As riparazione
        Public Property serie As fattureSerie

        ''' <summary>The rows of this document (docRig.idDocTes = this).</summary>
        Public ReadOnly Property docRigs As XPCollection(Of docRig)
            Get
                Return New XPCollection(Of docRig)(Session, New BinaryOperator("idDocTes", Me))
            End Get
        End Property

        ''' <summary>The loyalty point movements of this document (fidelityPunto.docTes = this).</summary>
        Public ReadOnly Property fidelityPuntoes As XPCollection(Of fidelityPunto)
            Get
                Return New XPCollection(Of fidelityPunto)(Session, New BinaryOperator("docTes", Me))
            End Get
        End Property
    End Class

    Public Class docRig
        Inherits datiBase
        Public Sub New(session As Session)
            MyBase.New(session)
        End Sub
        Public Property dataCreazione As DateTime
        Public Property dataUltimaModifica As DateTime
        Public Property idDocTes As docTes
        Public Property nRiga As Short
        Public Property idArticolo As articolo
        Public Property idArt As String
        Public Property descrizione As String
        Public Property desCassa As String
        Public Property idDipartimento As Dipartimenti
        Public Property listino As Decimal
        Public Property listinoIvato As Decimal
        Public Property Qta As Decimal
        Public Property idIVA As codiciIVA
        Public Property percIVA As Decimal
        Public Property prezzoAcquisto As Decimal
        Public Property prezzoAcquistoIvato As Decimal
        Public Property prezzoAcquistoMedio As Decimal
        Public Property prezzoAcquistoMedioIvato As Decimal
        Public Property listinoNetto As Decimal
        Public Property listinoNettoIvato As Decimal
        Public Property sconto As Decimal
        Public Property scontoOri As Decimal
        Public Property idLotto As String
        Public Property dataScadenza As String
        Public Property serial As String
        Public Property noleggio As Boolean
        Public Property NOFidelity As Boolean
        Public Property NOScontrino As Boolean
        ''' <summary>Promotional row.</summary>
        Public Property isp As Boolean
    End Class

    Public Class cliente
        Inherits datiBase
        Public Sub New(session As Session)
            MyBase.New(session)
        End Sub
        Public Property dataCreazione As DateTime
        Public Property dataUltimaModifica As DateTime
        Public Property descrizione As String
        Public Property indirizzo As String
        Public Property CAP As String
        Public Property city As String
        Public Property provincia As String
        Public Property CF As String
        Public Property PIVA As String
        Public Property idCliente As Integer
        Public Property descrizione2 As String
        Public Property tessera As String
        Public Property idNazione As nazione
        Public Property idPagamento As pagamento
        Public Property idBanca As banca
        Public Property IBAN As String
        Public Property Piazza As String
        Public Property CAB As String
        Public Property idAgente As agente
        Public Property idTipoCliente As tipoCliente
        Public Property nominativoDiRiferimento As String
        Public Property dataDiNascita As Date
        Public Property telefono As String
        Public Property fax As String
        Public Property mobile As String
        Public Property email As String
        Public Property note As String
        Public Property outOfBusiness As Boolean
        Public Property presentatoDa As cliente
        Public Property sospesoQuick As Decimal
        Public Property siglaPV As String
        Public Property privacyEmail As Boolean
        Public Property privacyMobile As Boolean
        Public Property privacyGenerale As Boolean
        Public Property privacyDataAccettazione As DateTime
        Public Property PEC As String
        Public Property personaFisica As Boolean
        Public Property codiceDestinatario As String
        Public Property codiceIVA As codiciIVA
        Public Property numeroCivico As String
        Public Property sex As String
        Public Property Frazione As String
        Public Property ExtraUrbana As String

        ''' <summary>The customer's name for display: descrizione, then descrizione2 when set (not stored).</summary>
        Public ReadOnly Property RagioneSociale As String
            Get
                If String.IsNullOrWhiteSpace(descrizione2) Then Return descrizione
                Return (descrizione & " " & descrizione2).Trim()
            End Get
        End Property
    End Class

    Public Class nazione
        Inherits datiBase
        Public Sub New(session As Session)
            MyBase.New(session)
        End Sub
        Public Property dataCreazione As DateTime
        Public Property dataUltimaModifica As DateTime
        Public Property descrizione As String
        Public Property sigla As String
    End Class

    Public Class articolo
        Inherits datiBase
        Public Sub New(session As Session)
            MyBase.New(session)
        End Sub
        ''' <summary>The article's code.</summary>
        Public Property idArticolo As String
        Public Property idbarcode As String
        Public Property carico As Decimal
        Public Property scarico As Decimal
        Public Property giacenza As Decimal
    End Class

    ''' <summary>An extra barcode of an article.</summary>
    Public Class cab
        Inherits datiBase
        Public Sub New(session As Session)
            MyBase.New(session)
        End Sub
        Public Property codice As String
        Public Property codice_cab As String
        Public Property idArticolo As articolo
    End Class

    ''' <summary>The company (store).</summary>
    Public Class azi
        Inherits datiBase
        Public Sub New(session As Session)
            MyBase.New(session)
        End Sub
        Public Property siglaPV As String
    End Class

    Public Class fidelityPunto
        Inherits datiBase
        Public Sub New(session As Session)
            MyBase.New(session)
        End Sub
        Public Property dataCreazione As DateTime
        Public Property dataUltimaModifica As DateTime
        Public Property rid As Guid
        Public Property cliente As cliente
        Public Property punti As Integer
        Public Property docTes As docTes
        Public Property gold As Boolean
        Public Property scadenza As DateTime
        Public Property tipoMovimento As fidelityTipiMovimento
        Public Property siglaPV As String
    End Class

    Public Class fattureSerie
        Inherits datiBase
        Public Sub New(session As Session)
            MyBase.New(session)
        End Sub
        Public Property dataCreazione As DateTime
        Public Property dataUltimaModifica As DateTime
        Public Property rid As Guid
        Public Property serie As String
        Public Property costante As Costanti
        Public Property formato As String
        Public Property modelloStampa As String
        Public Property fatturaElettronica As Boolean
        Public Property predefinito As Boolean
    End Class

    ' Types only referred to by key.
    Public Class fidelityTipiMovimento
        Inherits datiBase
        Public Sub New(session As Session)
            MyBase.New(session)
        End Sub
    End Class

    Public Class Costanti
        Inherits datiBase
        Public Sub New(session As Session)
            MyBase.New(session)
        End Sub
    End Class

    Public Class pagamento
        Inherits datiBase
        Public Sub New(session As Session)
            MyBase.New(session)
        End Sub
    End Class

    Public Class banca
        Inherits datiBase
        Public Sub New(session As Session)
            MyBase.New(session)
        End Sub
    End Class

    Public Class agente
        Inherits datiBase
        Public Sub New(session As Session)
            MyBase.New(session)
        End Sub
    End Class

    Public Class tipoCliente
        Inherits datiBase
        Public Sub New(session As Session)
            MyBase.New(session)
        End Sub
    End Class

    Public Class codiciIVA
        Inherits datiBase
        Public Sub New(session As Session)
            MyBase.New(session)
        End Sub
    End Class

    Public Class Dipartimenti
        Inherits datiBase
        Public Sub New(session As Session)
            MyBase.New(session)
        End Sub
    End Class

    Public Class vettore
        Inherits datiBase
        Public Sub New(session As Session)
            MyBase.New(session)
        End Sub
    End Class

    Public Class postazione
        Inherits datiBase
        Public Sub New(session As Session)
            MyBase.New(session)
        End Sub
    End Class

    Public Class utente
        Inherits datiBase
        Public Sub New(session As Session)
            MyBase.New(session)
        End Sub
    End Class

    Public Class riparazione
        Inherits datiBase
        Public Sub New(session As Session)
            MyBase.New(session)
        End Sub
    End Class

    ''' <summary>Only the type is used (RestClientBase.GetBaseDescription returns it, as Nothing).</summary>
    Public Class BASE_ALL_DESC
    End Class
End Namespace
