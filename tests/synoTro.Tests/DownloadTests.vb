Imports System.ComponentModel
Imports DevExpress.Xpo
Imports CALTEVEX.COM.dati
Imports Newtonsoft.Json
Imports synoTro

Public Class DownloadTests
    Private Shared Function Queued(ByVal table As TableRecord.eTABELLA) As List(Of Guid)
        Using s As New Session(), queue As New XPCollection(Of TableRecord)(s)
            Return queue.Where(Function(r) r.tbl = table).Select(Function(r) r.gid).ToList()
        End Using
    End Function

    <Fact>
    Public Sub DateProcessorQueuesWhatChangedSinceTheDateAndFjOnlyTheDocuments()
        TestSupport.NewStore()
        Dim since As Date = #12/1/2026#
        Dim newDoc, newCustomer, newPoint As Guid
        Using s As New Session()
            Dim oldDoc As New docTes(s) With {.gid = Guid.NewGuid(), .dataUltimaModifica = since.AddDays(-1)}
            oldDoc.Save()
            Dim doc As New docTes(s) With {.gid = Guid.NewGuid(), .dataUltimaModifica = since}
            doc.Save()
            Dim customer As New cliente(s) With {.gid = Guid.NewGuid(), .dataUltimaModifica = since.AddHours(5)}
            customer.Save()
            Dim point As New fidelityPunto(s) With {.gid = Guid.NewGuid(), .dataUltimaModifica = since.AddDays(3), .cliente = customer}
            point.Save()
            newDoc = doc.gid
            newCustomer = customer.gid
            newPoint = point.gid
        End Using

        Assert.Equal(3, DateProcessor.QueueChangesSince(since, False))
        Assert.Equal({newDoc}, Queued(TableRecord.eTABELLA.docTes))
        Assert.Equal({newCustomer}, Queued(TableRecord.eTABELLA.cliente))
        Assert.Equal({newPoint}, Queued(TableRecord.eTABELLA.fidelityPunto))

        Assert.Equal(1, DateProcessor.QueueDocumentsSince(since))
        Assert.Equal({newDoc, newDoc}, Queued(TableRecord.eTABELLA.docTes))
        Assert.Single(Queued(TableRecord.eTABELLA.cliente))
    End Sub

    ''' <summary>
    ''' A point made in one store travels as JSON and is saved into another, with its customer,
    ''' its document and the document's row and series.
    ''' </summary>
    <Fact>
    Public Sub TransferObjectsCarryRecordsIntoAnotherStore()
        TestSupport.NewStore()
        Dim pointJson, rowJson, seriesJson As String
        Dim nation As Guid = Guid.NewGuid()
        Using s As New Session()
            Dim italy As New nazione(s) With {.gid = nation, .sigla = "IT"}
            Dim customer As New cliente(s) With {.gid = Guid.NewGuid(), .descrizione = "Rossi", .siglaPV = "PV1", .idNazione = italy, .dataDiNascita = #3/4/1980#}
            Dim doc As New docTes(s) With {.gid = Guid.NewGuid(), .numDoc = 7, .idCliente = customer}
            Dim row As New docRig(s) With {.gid = Guid.NewGuid(), .idDocTes = doc, .nRiga = 1, .Qta = 2.5D, .isp = True}
            Dim series As New fattureSerie(s) With {.gid = Guid.NewGuid(), .serie = "A", .predefinito = True}
            Dim point As New fidelityPunto(s) With {.gid = Guid.NewGuid(), .cliente = customer, .docTes = doc, .punti = 12, .siglaPV = "PV1"}
            For Each o As XPBaseObject In {italy, customer, doc, row, series, point}
                o.Save()
            Next
            pointJson = JsonConvert.SerializeObject(New clsS_FidelityPunto(point))
            rowJson = JsonConvert.SerializeObject(New clsS_DocRig(row))
            seriesJson = JsonConvert.SerializeObject(New clsS_fattureSerie(series))
        End Using

        TestSupport.NewStore()
        Using s As New Session()
            Dim italy As New nazione(s) With {.gid = nation, .sigla = "IT"}
            italy.Save()
            Dim doc As New docTes(s) With {.gid = JsonConvert.DeserializeObject(Of clsS_DocRig)(rowJson).idDocTes, .numDoc = 7}
            doc.Save()
            JsonConvert.DeserializeObject(Of clsS_FidelityPunto)(pointJson).getXpoObject(s).Save()
            JsonConvert.DeserializeObject(Of clsS_DocRig)(rowJson).getXpoObject(s).Save()
            ' The series is here already, linked to a constant that the incoming copy no longer has.
            Dim constant As New Costanti(s) With {.gid = Guid.NewGuid()}
            constant.Save()
            Call New fattureSerie(s) With {.gid = JsonConvert.DeserializeObject(Of clsS_fattureSerie)(seriesJson).gid, .costante = constant}.Save()
            JsonConvert.DeserializeObject(Of clsS_fattureSerie)(seriesJson).getXpoObject(s).Save()
        End Using
        Using s As New Session(), points As New XPCollection(Of fidelityPunto)(s)
            Dim point As fidelityPunto = Assert.Single(points)
            Assert.Equal(12, point.punti)
            Assert.Equal("Rossi", point.cliente.descrizione)
            Assert.Equal(#3/4/1980#, point.cliente.dataDiNascita)
            Assert.Equal(nation, point.cliente.idNazione.gid)
            Assert.Equal(CShort(7), point.docTes.numDoc)
            Dim row As docRig = Assert.Single(point.docTes.docRigs)
            Assert.Equal(2.5D, row.Qta)
            Assert.True(row.isp)
            Dim storedSeries As fattureSerie = Assert.Single(New XPCollection(Of fattureSerie)(s))
            Assert.Equal("A", storedSeries.serie)
            Assert.Null(storedSeries.costante)
        End Using
    End Sub

    <Fact>
    Public Sub WithoutTheServiceTheImportsReturnTheErrorCodeAndTheNextWaitIsLonger()
        TestSupport.NewStore()
        Dim form As frmMainMenu = TestSupport.MainMenu()
        Assert.Equal(-9, TestSupport.CallPrivate(form, "ImportClientsSince", #12/1/2026#, False))
        Assert.Equal(-9, TestSupport.CallPrivate(form, "ImportFidelityPointsSince", #12/1/2026#, False))
        TestSupport.CallPrivate(form, "CountWorker_ProgressChanged", Nothing, New ProgressChangedEventArgs(-9, "-9"))
        Assert.Equal(600000, form.RetryTimer.Interval)
        TestSupport.CallPrivate(form, "CountWorker_ProgressChanged", Nothing, New ProgressChangedEventArgs(0, "0"))
        Assert.Equal(300000, form.RetryTimer.Interval)
    End Sub
End Class
