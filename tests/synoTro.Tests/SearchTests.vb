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
            Dim loose As New cab(s) With {.gid = Guid.NewGuid(), .codice = "C-0"}
            loose.Save()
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
            ' A cab code with no article finds nothing to show.
            form.TxtBarcode.Text = "C-0"
            Assert.Empty(TestSupport.AnswerDialogs(Sub() TestSupport.CallPrivate(form, "ricercaBarcode")))
        End Using
    End Sub

    <Fact>
    Public Sub ClosingOnlyHidesTheSearchWindow()
        TestSupport.NewStore()
        Using form As New frmRicerca()
            form.Show()
            form.Close()
            Assert.False(form.IsDisposed)
            Assert.False(form.Visible)

            ' A mouse click on Annulla after a code is typed hides the window and searches nothing.
            form.Show()
            form.TxtBarcode.Text = "unknown"
            form.TxtBarcode.Focus()
            Application.DoEvents()
            Dim target As Drawing.Point = form.btnCancel.PointToScreen(New Drawing.Point(form.btnCancel.Width \ 2, form.btnCancel.Height \ 2))
            Dim seen As List(Of String) = TestSupport.AnswerDialogs(
                Sub()
                    Process.Start("xdotool", String.Format("mousemove {0} {1} click 1", target.X, target.Y)).WaitForExit()
                    Dim deadline As Date = Date.Now.AddSeconds(3)
                    Do While form.Visible AndAlso Date.Now < deadline
                        Application.DoEvents()
                        Threading.Thread.Sleep(20)
                    Loop
                End Sub)
            Assert.Empty(seen)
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
            ' The button labelled "ANNULLA E CHIUDI" cancels.
            form.CloseButton.PerformClick()
            Assert.Equal(DialogResult.Cancel, form.DialogResult)
        End Using
    End Sub
End Class
