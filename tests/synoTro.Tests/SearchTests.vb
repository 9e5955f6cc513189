Imports DevExpress.Xpo
Imports CALTEVEX.COM.dati
Imports synoTro

Public Class SearchTests
    ''' <summary>
    ''' A found article's stock is asked of the service, which cannot be reached here: its error
    ''' dialog shows that the lookup found an article. An unknown code gets the warning instead.
    ''' </summary>
    <Fact>
    Public Sub ABarcodeIsLookedUpAsAnArticleThenAsACabCode()
        TestSupport.NewStore()
        Using s As New Session()
            Dim article As New articolo(s) With {.gid = Guid.NewGuid(), .idArticolo = "A1", .idbarcode = "8001"}
            article.Save()
            Dim code As New cab(s) With {.gid = Guid.NewGuid(), .codice = "C-42", .idArticolo = article}
            code.Save()
        End Using
        Using form As New frmRicerca()
            For Each barcode As String In {"8001", "C-42"}
                form.TxtBarcode.Text = barcode
                Dim found As String = Assert.Single(TestSupport.AnswerDialogs(Sub() TestSupport.CallPrivate(form, "ricercaBarcode")))
                Assert.Contains("Visualizzazione Magazzini", found)
            Next
            form.TxtBarcode.Text = "unknown"
            Dim warning As String = Assert.Single(TestSupport.AnswerDialogs(Sub() TestSupport.CallPrivate(form, "ricercaBarcode")))
            Assert.Contains("Nessun articolo corrispondente", warning)
        End Using
    End Sub

    <Fact>
    Public Sub ClosingOnlyHidesTheSearchWindow()
        Using form As New frmRicerca()
            form.Show()
            form.Close()
            Assert.False(form.IsDisposed)
            Assert.False(form.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub TheResultsGridShowsEachRowsStock()
        Dim rows As New List(Of clsRisultatoQueryEsi) From {
            New clsRisultatoQueryEsi With {.idArticolo = "A1", .descrizione = "Maglia", .punto_vendita = "PV1", .indirizzo = "Via Roma 1", .city = "Milano", .esi = 4.5D},
            New clsRisultatoQueryEsi With {.idArticolo = "A1", .descrizione = "Maglia", .punto_vendita = "PV2", .indirizzo = "Corso Italia 9", .city = "Torino", .esi = 2D}}
        Using form As New ResultsForm(rows)
            form.Show()
            Dim shown = form.ResultsGrid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) String.Join("|", r.Cells.Cast(Of DataGridViewCell)().Select(Function(c) c.Value)))
            Assert.Equal({"A1|Maglia|PV1|Via Roma 1|Milano|4.5", "A1|Maglia|PV2|Corso Italia 9|Torino|2"}, shown)
        End Using
    End Sub
End Class
