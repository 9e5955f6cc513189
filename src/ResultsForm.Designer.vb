<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ResultsForm
    Inherits DevExpress.XtraEditors.XtraForm

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificare nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ResultsForm))
        Me.MainLayout = New DevExpress.XtraLayout.LayoutControl()
        Me.ResultsGrid = New DevExpress.XtraGrid.GridControl()
        Me.ResultsView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.ArticleIdColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.DescriptionColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.StoreColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.AddressColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.CityColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.AmountColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.CancelButton = New DevExpress.XtraEditors.SimpleButton()
        Me.CloseButton = New DevExpress.XtraEditors.SimpleButton()
        Me.RootGroup = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.GridItem = New DevExpress.XtraLayout.LayoutControlItem()
        Me.CancelItem = New DevExpress.XtraLayout.LayoutControlItem()
        Me.CloseItem = New DevExpress.XtraLayout.LayoutControlItem()
        CType(Me.MainLayout, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MainLayout.SuspendLayout()
        CType(Me.ResultsGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ResultsView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RootGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CancelItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CloseItem, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MainLayout
        '
        Me.MainLayout.Controls.Add(Me.ResultsGrid)
        Me.MainLayout.Controls.Add(Me.CancelButton)
        Me.MainLayout.Controls.Add(Me.CloseButton)
        Me.MainLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainLayout.Location = New System.Drawing.Point(0, 0)
        Me.MainLayout.Name = "LayoutControl1"
        Me.MainLayout.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(-607, 369, 650, 400)
        Me.MainLayout.Root = Me.RootGroup
        Me.MainLayout.Size = New System.Drawing.Size(878, 396)
        Me.MainLayout.TabIndex = 0
        Me.MainLayout.Text = "LayoutControl1"
        '
        'ResultsGrid
        '
        Me.ResultsGrid.Location = New System.Drawing.Point(12, 12)
        Me.ResultsGrid.MainView = Me.ResultsView
        Me.ResultsGrid.Name = "gcDBase"
        Me.ResultsGrid.Size = New System.Drawing.Size(854, 332)
        Me.ResultsGrid.TabIndex = 4
        Me.ResultsGrid.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.ResultsView})
        '
        'ResultsView
        '
        Me.ResultsView.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.ArticleIdColumn, Me.DescriptionColumn, Me.StoreColumn, Me.AddressColumn, Me.CityColumn, Me.AmountColumn})
        Me.ResultsView.GridControl = Me.ResultsGrid
        Me.ResultsView.Name = "GridView1"
        Me.ResultsView.OptionsView.ShowGroupPanel = False
        '
        'ArticleIdColumn
        '
        Me.ArticleIdColumn.Caption = "CODICE FISCALE"
        Me.ArticleIdColumn.FieldName = "idArticolo"
        Me.ArticleIdColumn.Name = "colCODFISCSTU"
        Me.ArticleIdColumn.Visible = True
        Me.ArticleIdColumn.VisibleIndex = 0
        '
        'DescriptionColumn
        '
        Me.DescriptionColumn.Caption = "COGNOME"
        Me.DescriptionColumn.FieldName = "descrizione"
        Me.DescriptionColumn.Name = "colCOGNOME"
        Me.DescriptionColumn.Visible = True
        Me.DescriptionColumn.VisibleIndex = 1
        '
        'StoreColumn
        '
        Me.StoreColumn.Caption = "NOME"
        Me.StoreColumn.FieldName = "punto_vendita"
        Me.StoreColumn.Name = "colNOME"
        Me.StoreColumn.Visible = True
        Me.StoreColumn.VisibleIndex = 2
        '
        'AddressColumn
        '
        Me.AddressColumn.Caption = "PROVINCIA"
        Me.AddressColumn.FieldName = "indirizzo"
        Me.AddressColumn.Name = "colPROVINCIA"
        Me.AddressColumn.Visible = True
        Me.AddressColumn.VisibleIndex = 3
        '
        'CityColumn
        '
        Me.CityColumn.Caption = "VOTO DIPLOMA"
        Me.CityColumn.FieldName = "city"
        Me.CityColumn.Name = "colVoti"
        Me.CityColumn.Visible = True
        Me.CityColumn.VisibleIndex = 4
        '
        'AmountColumn
        '
        Me.AmountColumn.AppearanceCell.FontStyleDelta = System.Drawing.FontStyle.Bold
        Me.AmountColumn.AppearanceCell.Options.UseFont = True
        Me.AmountColumn.AppearanceCell.Options.UseTextOptions = True
        Me.AmountColumn.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.AmountColumn.Caption = "SCUOLA"
        Me.AmountColumn.FieldName = "esi"
        Me.AmountColumn.Name = "colSCUOLA"
        Me.AmountColumn.Visible = True
        Me.AmountColumn.VisibleIndex = 5
        '
        'CancelButton
        '
        Me.CancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelButton.ImageOptions.Image = CType(resources.GetObject("cmdEseguiCorrez.ImageOptions.Image"), System.Drawing.Image)
        Me.CancelButton.Location = New System.Drawing.Point(12, 348)
        Me.CancelButton.Name = "cmdEseguiCorrez"
        Me.CancelButton.Size = New System.Drawing.Size(425, 36)
        Me.CancelButton.StyleController = Me.MainLayout
        Me.CancelButton.TabIndex = 4
        Me.CancelButton.Text = "ESEGUI"
        '
        'CloseButton
        '
        Me.CloseButton.ImageOptions.Image = CType(resources.GetObject("cmdAnnulla.ImageOptions.Image"), System.Drawing.Image)
        Me.CloseButton.Location = New System.Drawing.Point(441, 348)
        Me.CloseButton.Name = "cmdAnnulla"
        Me.CloseButton.Size = New System.Drawing.Size(425, 36)
        Me.CloseButton.StyleController = Me.MainLayout
        Me.CloseButton.TabIndex = 5
        Me.CloseButton.Text = "ANNULLA E CHIUDI"
        '
        'RootGroup
        '
        Me.RootGroup.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.RootGroup.GroupBordersVisible = False
        Me.RootGroup.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.GridItem, Me.CancelItem, Me.CloseItem})
        Me.RootGroup.Name = "Root"
        Me.RootGroup.Size = New System.Drawing.Size(878, 396)
        Me.RootGroup.TextVisible = False
        '
        'GridItem
        '
        Me.GridItem.Control = Me.ResultsGrid
        Me.GridItem.Location = New System.Drawing.Point(0, 0)
        Me.GridItem.Name = "LayoutControlItem1"
        Me.GridItem.Size = New System.Drawing.Size(858, 336)
        Me.GridItem.TextSize = New System.Drawing.Size(0, 0)
        Me.GridItem.TextVisible = False
        '
        'CancelItem
        '
        Me.CancelItem.Control = Me.CancelButton
        Me.CancelItem.ControlAlignment = System.Drawing.ContentAlignment.TopLeft
        Me.CancelItem.CustomizationFormText = "LayoutControlItem3"
        Me.CancelItem.Location = New System.Drawing.Point(0, 336)
        Me.CancelItem.Name = "LayoutControlItem3"
        Me.CancelItem.Size = New System.Drawing.Size(429, 40)
        Me.CancelItem.TextSize = New System.Drawing.Size(0, 0)
        Me.CancelItem.TextVisible = False
        '
        'CloseItem
        '
        Me.CloseItem.Control = Me.CloseButton
        Me.CloseItem.ControlAlignment = System.Drawing.ContentAlignment.TopLeft
        Me.CloseItem.CustomizationFormText = "LayoutControlItem4"
        Me.CloseItem.Location = New System.Drawing.Point(429, 336)
        Me.CloseItem.Name = "LayoutControlItem4"
        Me.CloseItem.Size = New System.Drawing.Size(429, 40)
        Me.CloseItem.TextSize = New System.Drawing.Size(0, 0)
        Me.CloseItem.TextVisible = False
        '
        'ResultsForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(878, 396)
        Me.Controls.Add(Me.MainLayout)
        Me.IconOptions.SvgImage = CType(resources.GetObject("j.IconOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.Name = "ResultsForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "LISTA ELLEGIBILI"
        CType(Me.MainLayout, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MainLayout.ResumeLayout(False)
        CType(Me.ResultsGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ResultsView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RootGroup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CancelItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CloseItem, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MainLayout As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents RootGroup As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents ResultsGrid As DevExpress.XtraGrid.GridControl
    Friend WithEvents ResultsView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend Shadows WithEvents CancelButton As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents CloseButton As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents GridItem As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents CancelItem As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents CloseItem As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents ArticleIdColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents DescriptionColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents StoreColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents AddressColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CityColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents AmountColumn As DevExpress.XtraGrid.Columns.GridColumn
End Class
