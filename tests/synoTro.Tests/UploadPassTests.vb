Imports DevExpress.Xpo
Imports CALTEVEX.COM.dati
Imports synoTro

Public Class UploadPassTests
    Private Shared Sub Queue(ByVal s As Session, ByVal gid As Guid, ByVal table As TableRecord.eTABELLA, Optional ByVal action As String = Nothing)
        Dim entry As New TableRecord(s) With {.gid = gid, .tbl = CShort(table), .action = action}
        entry.Save()
    End Sub

    <Fact>
    Public Sub APassKeepsTheFirstEntryOfEachKeyThatCouldNotBeSentAndDeletesTheRest()
        TestSupport.NewStore()
        Dim form As frmMainMenu = TestSupport.MainMenu()
        Using s As New Session()
            ' The download pass that follows needs the store's company.
            Dim company As New azi(s) With {.gid = Guid.NewGuid(), .siglaPV = "PV1"}
            company.Save()
            Dim customer As New cliente(s) With {.gid = Guid.NewGuid(), .descrizione = "Rossi", .siglaPV = "PV1"}
            customer.Save()
            Dim article As New articolo(s) With {.gid = Guid.NewGuid(), .idArticolo = "A1"}
            article.Save()
            Queue(s, customer.gid, TableRecord.eTABELLA.cliente)
            Queue(s, customer.gid, TableRecord.eTABELLA.cliente)
            ' An entry with an action goes to SendDocument; this document no longer exists.
            Queue(s, Guid.NewGuid(), TableRecord.eTABELLA.docTes, "update")
            Queue(s, article.gid, TableRecord.eTABELLA.articolo)
        End Using

        form.SyncWorker.RunWorkerAsync()
        TestSupport.AwaitCycleEnd(form)

        Using s As New Session(), left As New XPCollection(Of TableRecord)(s)
            Assert.Equal(New Integer() {1, 4}, left.Select(Function(r) r.Oid).ToArray())
        End Using
        ' The two sends that stay queued failed on the service's address and logged why.
        Assert.Contains("SqlException", TestSupport.LogText())
        ' An empty reply is a failed send, not an error that ends the pass.
        Assert.False(frmMainMenu.IsSuccessResult(""))
    End Sub

    ''' <summary>
    ''' The automatic cycle: a tick starts the upload pass on SyncWorker, its completion starts the
    ''' download pass on CountWorker, and that completion starts RetryTimer again.
    ''' </summary>
    <Fact>
    Public Sub OneTickRunsTheUploadPassThenTheDownloadPassAndRestartsTheTimer()
        TestSupport.NewStore()
        Dim form As frmMainMenu = TestSupport.MainMenu()
        Dim customer As Guid
        Using s As New Session()
            Dim company As New azi(s) With {.gid = Guid.NewGuid(), .siglaPV = "PV1"}
            company.Save()
            Dim client As New cliente(s) With {.gid = Guid.NewGuid(), .descrizione = "Rossi", .siglaPV = "PV1"}
            client.Save()
            customer = client.gid
            Queue(s, customer, TableRecord.eTABELLA.cliente)
            ' This article does not exist, so its entry is dropped.
            Queue(s, Guid.NewGuid(), TableRecord.eTABELLA.articolo)
        End Using

        TestSupport.CallPrivate(form, "RetryTimer_Tick", Nothing, EventArgs.Empty)
        Dim restarted As Boolean = TestSupport.AwaitCycleEnd(form)

        Assert.StartsWith("Controllo effettuato il ", form.StatusLabel.Text)
        Using s As New Session(), left As New XPCollection(Of TableRecord)(s)
            Assert.Equal({customer}, left.Select(Function(r) r.gid).ToArray())
        End Using
        Assert.True(restarted)
    End Sub
End Class
