''' <summary>
''' Dialog that shows a list of query results in a grid: the constructor keeps the list, and the
''' Load handler binds it to the grid.
''' </summary>
Public NotInheritable Class ResultsForm

    Friend Sub New(ByVal lista As List(Of synoTro.clsRisultatoQueryEsi))
        ' -------
        Tabella = lista
        ' -------
        ' This call is required by the designer.
        InitializeComponent()
    End Sub

    Private Tabella As List(Of synoTro.clsRisultatoQueryEsi) = Nothing

    Private Sub RiempiGrid() Handles Me.Load
        ResultsGrid.DataSource = Tabella
    End Sub

    Private Sub CloseButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CloseButton.Click
        ' Setting DialogResult closes the form when it is shown with ShowDialog.
        Me.DialogResult = DialogResult.Cancel
    End Sub
End Class
