' Implements a barcode search dialog that is reused rather than recreated, because closing it only
' hides it. A search resolves the typed code to an article id, either directly by barcode or
' through a matching `cab` record's linked article. It then asks a `ResourceClient` for that
' article's stock as JSON. The rows are shown in a modal `ResultsForm`, after which the search
' form hides. Each time the form becomes visible, it brings itself forward and focuses the input
' box.
Imports System.ComponentModel
Imports DevExpress.Data.Filtering
Imports DevExpress.Xpo
Imports Newtonsoft.Json
Imports CALTEVEX.COM.dati

Public Class frmRicerca

    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Cancelling the close keeps this instance and its controls alive, so later calls can
        ' simply show it again.
        e.Cancel = True
        Me.Visible = False
    End Sub

    Private Sub ricercaBarcode()
        ' Blank or whitespace-only input does nothing, with no message.
        If String.IsNullOrWhiteSpace(TxtBarcode.Text) = False Then
            Using db2 As New Session()
                Dim articoloId As Guid = Guid.Empty
                ' The barcode match on `articolo` is tried first, so a code that also matches a
                ' `cab` codice resolves to the article.
                Dim art As articolo = db2.FindObject(Of articolo)(CriteriaOperator.Parse("idbarcode=?", Me.TxtBarcode.Text))
                If art Is Nothing Then
                    Dim carrello = db2.FindObject(Of cab)(CriteriaOperator.Parse("codice=?", Me.TxtBarcode.Text))
                    If carrello Is Nothing Then
                        DevExpress.XtraEditors.XtraMessageBox.Show("Nessun articolo corrispondente al codice inserito, ripetere", "Errore di ricerca", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Exit Sub
                    Else
                        ' A `cab` with no linked article gives Guid.Empty, which ends the search
                        ' silently below.
                        articoloId = If(carrello.idArticolo?.gid, Guid.Empty)
                    End If
                Else
                    articoloId = art.gid
                End If
                If articoloId <> Guid.Empty Then
                    Dim client As New ResourceClient
                    Dim json_string As String = String.Empty
                    Try
                        ' A service failure is reported and stops the search before any parsing.
                        json_string = client.FetchArticleStock(articoloId)
                    Catch ex As Exception
                        Call New ErrorReport("Error", ex, "Visualizzazione Magazzini").ShowErrorDialog(True)
                        Exit Sub
                    End Try
                    Try
                        Dim result_list As List(Of clsRisultatoQueryEsi) = JsonConvert.DeserializeObject(Of List(Of clsRisultatoQueryEsi))(json_string)
                        ' A JSON "null" reply deserializes to Nothing and shows nothing, while an
                        ' empty list still opens the dialog.
                        If result_list IsNot Nothing Then
                            Using resultsDialog As New ResultsForm(result_list)
                                resultsDialog.ShowDialog(Me)
                                ' Runs after the modal dialog closes.
                                Me.Hide()
                            End Using
                        End If
                    Catch ex As Exception
                        Dim report As New ErrorReport("Error", ex, "Visualizzazione Magazzini")
                        ' The raw reply is attached so a parse failure can be matched to the data
                        ' received.
                        report.SetExtraDetails(String.Format("Errore durante il processo con la stringa dati [{0}]", json_string))
                        report.ShowErrorDialog(True)
                    End Try
                Else
                    Exit Sub
                End If
            End Using
        End If
    End Sub

    Friend Sub ClearSearchText()
        Me.TxtBarcode.Text = String.Empty
        Me.TxtBarcode.Focus()
    End Sub

    Private Sub frmRicerca_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    End Sub

    Private Sub frmRicerca_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Me.Activate()
        Me.TxtBarcode.Focus()
        Me.TopMost = False
    End Sub

    Private Sub frmRicerca_VisibleChanged(sender As Object, e As EventArgs) Handles MyBase.VisibleChanged
        If Me.Visible Then
            ' Setting TopMost to True and then False brings the window to the front once without
            ' keeping it above other windows.
            Me.TopMost = True
            Me.Activate()
            Me.TxtBarcode.Focus()
            Me.TxtBarcode.Select()
            Me.TopMost = False
        End If
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Hide()
        Return
    End Sub

    Private Sub TxtBarcode_Validating(ByVal sender As Object, ByVal e As CancelEventArgs) Handles TxtBarcode.Validating
        ' EnterMoveNextControl makes Enter move focus out of the box, so pressing Enter starts the
        ' search here. A mouse click on a button leaves the search to that button.
        If Control.MouseButtons = MouseButtons.None Then Call ricercaBarcode()
    End Sub

    Private Sub BtnSearch_Click(sender As Object, e As EventArgs) Handles BtnSearch.Click
        Call ricercaBarcode()
    End Sub

End Class
