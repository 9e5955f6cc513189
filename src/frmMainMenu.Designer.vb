<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmMainMenu
  Inherits DevExpress.XtraEditors.XtraForm

  <System.Diagnostics.DebuggerNonUserCode()>
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    If disposing AndAlso components IsNot Nothing Then
      components.Dispose()
    End If
    MyBase.Dispose(disposing)
  End Sub

  'Richiesto da Progettazione Windows Form
  Private components As System.ComponentModel.IContainer

  'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
  'Può essere modificata utilizzando Progettazione Windows Form.  
  'Non modificarla nell'editor del codice.
  <System.Diagnostics.DebuggerStepThrough()>
  Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMainMenu))
    Me.ExitButton = New DevExpress.XtraEditors.SimpleButton()
    Me.StatusLabel = New DevExpress.XtraEditors.LabelControl()
    Me.TrayIcon = New System.Windows.Forms.NotifyIcon(Me.components)
    Me.StartTimer = New System.Windows.Forms.Timer(Me.components)
    Me.RetryTimer = New System.Windows.Forms.Timer(Me.components)
    Me.SyncWorker = New System.ComponentModel.BackgroundWorker()
    Me.XtraTabControl1 = New DevExpress.XtraTab.XtraTabControl()
    Me.HomeTabPage = New DevExpress.XtraTab.XtraTabPage()
    Me.SearchButton = New DevExpress.XtraEditors.SimpleButton()
    Me.SearchTextEdit = New DevExpress.XtraEditors.TextEdit()
    Me.LabelRequisiti = New DevExpress.XtraEditors.LabelControl()
    Me.VersionLabel = New DevExpress.XtraEditors.LabelControl()
    Me.ResetButton = New DevExpress.XtraEditors.SimpleButton()
    Me.SettingsButton = New DevExpress.XtraEditors.SimpleButton()
    Me.SettingsTabPage = New DevExpress.XtraTab.XtraTabPage()
    Me.SettingsLayout = New DevExpress.XtraLayout.LayoutControl()
    Me.DateRangeButton = New DevExpress.XtraEditors.SimpleButton()
    Me.StockSyncButton = New DevExpress.XtraEditors.SimpleButton()
    Me.StartMinimizedToggle = New DevExpress.XtraEditors.ToggleSwitch()
    Me.SkipCheckToggle = New DevExpress.XtraEditors.ToggleSwitch()
    Me.SendLogButton = New DevExpress.XtraEditors.SimpleButton()
    Me.ProcessDateButton = New DevExpress.XtraEditors.SimpleButton()
    Me.BalloonToggle = New DevExpress.XtraEditors.ToggleSwitch()
    Me.SaveSettingsButton = New DevExpress.XtraEditors.SimpleButton()
    Me.BackButton = New DevExpress.XtraEditors.SimpleButton()
    Me.ReferenceDateEdit = New DevExpress.XtraEditors.DateEdit()
    Me.CheckDatesButton = New DevExpress.XtraEditors.SimpleButton()
    Me.AutoSyncToggle = New DevExpress.XtraEditors.ToggleSwitch()
    Me.HeaderLabel = New DevExpress.XtraEditors.LabelControl()
    Me.RootGroup = New DevExpress.XtraLayout.LayoutControlGroup()
    Me.HeaderItem = New DevExpress.XtraLayout.LayoutControlItem()
    Me.AutoSyncItem = New DevExpress.XtraLayout.LayoutControlItem()
    Me.BalloonToggleItem = New DevExpress.XtraLayout.LayoutControlItem()
    Me.SettingsTabGroup = New DevExpress.XtraLayout.TabbedControlGroup()
    Me.SettingsGroup = New DevExpress.XtraLayout.LayoutControlGroup()
    Me.CheckDatesItem = New DevExpress.XtraLayout.LayoutControlItem()
    Me.SpacerItem = New DevExpress.XtraLayout.EmptySpaceItem()
    Me.DateItem = New DevExpress.XtraLayout.LayoutControlItem()
    Me.ProcessDateItem = New DevExpress.XtraLayout.LayoutControlItem()
    Me.StockSyncItem = New DevExpress.XtraLayout.LayoutControlItem()
    Me.DateRangeItem = New DevExpress.XtraLayout.LayoutControlItem()
    Me.TrailingSpacer = New DevExpress.XtraLayout.EmptySpaceItem()
    Me.ActionsGroup = New DevExpress.XtraLayout.LayoutControlGroup()
    Me.BottomSpacer = New DevExpress.XtraLayout.EmptySpaceItem()
    Me.SendLogItem = New DevExpress.XtraLayout.LayoutControlItem()
    Me.SaveItem = New DevExpress.XtraLayout.LayoutControlItem()
    Me.BackItem = New DevExpress.XtraLayout.LayoutControlItem()
    Me.SkipCheckItem = New DevExpress.XtraLayout.LayoutControlItem()
    Me.StartMinimizedItem = New DevExpress.XtraLayout.LayoutControlItem()
    Me.TransitionManager = New DevExpress.Utils.Animation.TransitionManager(Me.components)
    Me.SplashScreenManager1 = New DevExpress.XtraSplashScreen.SplashScreenManager(Me, GetType(WaitForm1), True, True)
    Me.CountWorker = New System.ComponentModel.BackgroundWorker()
    CType(Me.XtraTabControl1, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.XtraTabControl1.SuspendLayout()
    Me.HomeTabPage.SuspendLayout()
    CType(Me.SearchTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SettingsTabPage.SuspendLayout()
    CType(Me.SettingsLayout, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SettingsLayout.SuspendLayout()
    CType(Me.StartMinimizedToggle.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.SkipCheckToggle.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.BalloonToggle.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.ReferenceDateEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.ReferenceDateEdit.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.AutoSyncToggle.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.RootGroup, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.HeaderItem, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.AutoSyncItem, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.BalloonToggleItem, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.SettingsTabGroup, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.SettingsGroup, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.CheckDatesItem, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.SpacerItem, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.DateItem, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.ProcessDateItem, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.StockSyncItem, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.DateRangeItem, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.TrailingSpacer, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.ActionsGroup, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.BottomSpacer, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.SendLogItem, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.SaveItem, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.BackItem, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.SkipCheckItem, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.StartMinimizedItem, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'ExitButton
    '
    Me.ExitButton.ImageOptions.Image = ImageResources.ExitImage()
    Me.ExitButton.Location = New System.Drawing.Point(406, 274)
    Me.ExitButton.Name = "btnMinimize"
    Me.ExitButton.Size = New System.Drawing.Size(163, 43)
    Me.ExitButton.TabIndex = 0
    Me.ExitButton.Text = "Minimizza"
    '
    'StatusLabel
    '
    Me.StatusLabel.Location = New System.Drawing.Point(27, 30)
    Me.StatusLabel.Name = "lblVersion"
    Me.StatusLabel.Size = New System.Drawing.Size(45, 13)
    Me.StatusLabel.TabIndex = 1
    Me.StatusLabel.Text = "My Version"
    '
    'TrayIcon
    '
    Me.TrayIcon.Icon = CType(resources.GetObject("notifyIcon.Icon"), System.Drawing.Icon)
    Me.TrayIcon.Text = "NegozioFacile CloudSync"
    Me.TrayIcon.Visible = True
    '
    'RetryTimer
    '
    Me.RetryTimer.Interval = 15000
    '
    'SyncWorker
    '
    Me.SyncWorker.WorkerReportsProgress = True
    Me.SyncWorker.WorkerSupportsCancellation = True
    '
    'XtraTabControl1
    '
    Me.XtraTabControl1.Dock = System.Windows.Forms.DockStyle.Fill
    Me.XtraTabControl1.Location = New System.Drawing.Point(0, 0)
    Me.XtraTabControl1.Name = "XtraTabControl1"
    Me.XtraTabControl1.SelectedTabPage = Me.HomeTabPage
    Me.XtraTabControl1.ShowTabHeader = DevExpress.Utils.DefaultBoolean.[False]
    Me.XtraTabControl1.Size = New System.Drawing.Size(578, 326)
    Me.XtraTabControl1.TabIndex = 2
    Me.XtraTabControl1.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.HomeTabPage, Me.SettingsTabPage})
    '
    'HomeTabPage
    '
    Me.HomeTabPage.Controls.Add(Me.SearchButton)
    Me.HomeTabPage.Controls.Add(Me.SearchTextEdit)
    Me.HomeTabPage.Controls.Add(Me.LabelRequisiti)
    Me.HomeTabPage.Controls.Add(Me.VersionLabel)
    Me.HomeTabPage.Controls.Add(Me.ResetButton)
    Me.HomeTabPage.Controls.Add(Me.SettingsButton)
    Me.HomeTabPage.Controls.Add(Me.StatusLabel)
    Me.HomeTabPage.Controls.Add(Me.ExitButton)
    Me.HomeTabPage.Name = "XtraTabPage1"
    Me.HomeTabPage.Size = New System.Drawing.Size(576, 324)
    Me.HomeTabPage.Text = "XtraTabPage1"
    '
    'SearchButton
    '
    Me.SearchButton.Location = New System.Drawing.Point(191, 104)
    Me.SearchButton.Name = "btnUpdateCloudUser"
    Me.SearchButton.Size = New System.Drawing.Size(75, 23)
    Me.SearchButton.TabIndex = 7
    Me.SearchButton.Text = "Cambia"
    Me.SearchButton.Visible = False
    '
    'SearchTextEdit
    '
    Me.SearchTextEdit.Location = New System.Drawing.Point(27, 106)
    Me.SearchTextEdit.Name = "TextEditPasswordClound"
    Me.SearchTextEdit.Size = New System.Drawing.Size(136, 20)
    Me.SearchTextEdit.TabIndex = 6
    Me.SearchTextEdit.Visible = False
    '
    'LabelRequisiti
    '
    Me.LabelRequisiti.Location = New System.Drawing.Point(27, 70)
    Me.LabelRequisiti.Name = "LabelRequisiti"
    Me.LabelRequisiti.Size = New System.Drawing.Size(0, 13)
    Me.LabelRequisiti.TabIndex = 5
    '
    'VersionLabel
    '
    Me.VersionLabel.Location = New System.Drawing.Point(27, 11)
    Me.VersionLabel.Name = "LabelControl2"
    Me.VersionLabel.Size = New System.Drawing.Size(66, 13)
    Me.VersionLabel.TabIndex = 4
    Me.VersionLabel.Text = "Versione App"
    '
    'ResetButton
    '
    Me.ResetButton.ImageOptions.Image = ImageResources.ResetImage()
    Me.ResetButton.Location = New System.Drawing.Point(221, 290)
    Me.ResetButton.Name = "btnLoginCloud"
    Me.ResetButton.Size = New System.Drawing.Size(75, 23)
    Me.ResetButton.TabIndex = 3
    Me.ResetButton.Text = "btnLoginCloud"
    Me.ResetButton.Visible = False
    '
    'SettingsButton
    '
    Me.SettingsButton.ImageOptions.Image = ImageResources.SettingsImage()
    Me.SettingsButton.Location = New System.Drawing.Point(3, 274)
    Me.SettingsButton.Name = "btnLogoutCloud"
    Me.SettingsButton.Size = New System.Drawing.Size(150, 43)
    Me.SettingsButton.TabIndex = 2
    Me.SettingsButton.Text = "Esci Admin"
    '
    'SettingsTabPage
    '
    Me.SettingsTabPage.Controls.Add(Me.SettingsLayout)
    Me.SettingsTabPage.Name = "XtraTabPage2"
    Me.SettingsTabPage.Size = New System.Drawing.Size(576, 324)
    Me.SettingsTabPage.Text = "XtraTabPage2"
    '
    'SettingsLayout
    '
    Me.SettingsLayout.Controls.Add(Me.DateRangeButton)
    Me.SettingsLayout.Controls.Add(Me.StockSyncButton)
    Me.SettingsLayout.Controls.Add(Me.StartMinimizedToggle)
    Me.SettingsLayout.Controls.Add(Me.SkipCheckToggle)
    Me.SettingsLayout.Controls.Add(Me.SendLogButton)
    Me.SettingsLayout.Controls.Add(Me.ProcessDateButton)
    Me.SettingsLayout.Controls.Add(Me.BalloonToggle)
    Me.SettingsLayout.Controls.Add(Me.SaveSettingsButton)
    Me.SettingsLayout.Controls.Add(Me.BackButton)
    Me.SettingsLayout.Controls.Add(Me.ReferenceDateEdit)
    Me.SettingsLayout.Controls.Add(Me.CheckDatesButton)
    Me.SettingsLayout.Controls.Add(Me.AutoSyncToggle)
    Me.SettingsLayout.Controls.Add(Me.HeaderLabel)
    Me.SettingsLayout.Dock = System.Windows.Forms.DockStyle.Fill
    Me.SettingsLayout.Location = New System.Drawing.Point(0, 0)
    Me.SettingsLayout.Name = "LayoutControl1"
    Me.SettingsLayout.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(658, 35, 250, 350)
    Me.SettingsLayout.Root = Me.RootGroup
    Me.SettingsLayout.Size = New System.Drawing.Size(576, 324)
    Me.SettingsLayout.TabIndex = 0
    Me.SettingsLayout.Text = "LayoutControl1"
    '
    'DateRangeButton
    '
    Me.DateRangeButton.ImageOptions.SvgImage = ImageResources.DateRangeSvgImage()
    Me.DateRangeButton.Location = New System.Drawing.Point(24, 217)
    Me.DateRangeButton.Name = "btnReToken"
    Me.DateRangeButton.Size = New System.Drawing.Size(220, 36)
    Me.DateRangeButton.StyleController = Me.SettingsLayout
    Me.DateRangeButton.TabIndex = 13
    Me.DateRangeButton.Text = "Connetti Cloud CLIENT"
    '
    'StockSyncButton
    '
    Me.StockSyncButton.ImageOptions.Image = ImageResources.StockSyncImage()
    Me.StockSyncButton.Location = New System.Drawing.Point(24, 177)
    Me.StockSyncButton.Name = "btnForceResend"
    Me.StockSyncButton.Size = New System.Drawing.Size(165, 36)
    Me.StockSyncButton.StyleController = Me.SettingsLayout
    Me.StockSyncButton.TabIndex = 16
    Me.StockSyncButton.Text = "Accoda tutto di nuovo"
    '
    'StartMinimizedToggle
    '
    Me.StartMinimizedToggle.Location = New System.Drawing.Point(281, 52)
    Me.StartMinimizedToggle.Name = "toggleForceResendAbsent"
    Me.StartMinimizedToggle.Properties.OffText = "VERIFICA OK"
    Me.StartMinimizedToggle.Properties.OnText = "ACCODA MANCANTI"
    Me.StartMinimizedToggle.Size = New System.Drawing.Size(266, 18)
    Me.StartMinimizedToggle.StyleController = Me.SettingsLayout
    Me.StartMinimizedToggle.TabIndex = 15
    '
    'SkipCheckToggle
    '
    Me.SkipCheckToggle.Location = New System.Drawing.Point(66, 96)
    Me.SkipCheckToggle.Name = "toggleAlwaysStartMinimized"
    Me.SkipCheckToggle.Properties.OffText = "AL LANCIO APPLICAZIONE"
    Me.SkipCheckToggle.Properties.OnText = "SPOSTIAMOCI NELLA BARRA AUTOMATICAMENTE"
    Me.SkipCheckToggle.Size = New System.Drawing.Size(481, 18)
    Me.SkipCheckToggle.StyleController = Me.SettingsLayout
    Me.SkipCheckToggle.TabIndex = 14
    '
    'SendLogButton
    '
    Me.SendLogButton.ImageOptions.Image = CType(resources.GetObject("btnAccetta.ImageOptions.Image"), System.Drawing.Image)
    Me.SendLogButton.Location = New System.Drawing.Point(24, 153)
    Me.SendLogButton.Name = "btnAccetta"
    Me.SendLogButton.Size = New System.Drawing.Size(511, 36)
    Me.SendLogButton.StyleController = Me.SettingsLayout
    Me.SendLogButton.TabIndex = 13
    Me.SendLogButton.Text = "AGGIORNA MIE FIDELITY CARD"
    '
    'ProcessDateButton
    '
    Me.ProcessDateButton.ImageOptions.Image = ImageResources.DateImage()
    Me.ProcessDateButton.Location = New System.Drawing.Point(358, 177)
    Me.ProcessDateButton.Name = "btnVerifica"
    Me.ProcessDateButton.Size = New System.Drawing.Size(177, 36)
    Me.ProcessDateButton.StyleController = Me.SettingsLayout
    Me.ProcessDateButton.TabIndex = 12
    Me.ProcessDateButton.Text = "RESET UTENTE"
    '
    'BalloonToggle
    '
    Me.BalloonToggle.Location = New System.Drawing.Point(66, 74)
    Me.BalloonToggle.Name = "toggleCloudEnabled"
    Me.BalloonToggle.Properties.OffText = "Off-Line Mode"
    Me.BalloonToggle.Properties.OnText = "CV Connesso"
    Me.BalloonToggle.Size = New System.Drawing.Size(481, 18)
    Me.BalloonToggle.StyleController = Me.SettingsLayout
    Me.BalloonToggle.TabIndex = 10
    '
    'SaveSettingsButton
    '
    Me.SaveSettingsButton.ImageOptions.Image = ImageResources.SaveSettingsImage()
    Me.SaveSettingsButton.Location = New System.Drawing.Point(281, 279)
    Me.SaveSettingsButton.Name = "btnForzaReset"
    Me.SaveSettingsButton.Size = New System.Drawing.Size(266, 36)
    Me.SaveSettingsButton.StyleController = Me.SettingsLayout
    Me.SaveSettingsButton.TabIndex = 9
    Me.SaveSettingsButton.Text = "VAI OFF-LINE"
    '
    'BackButton
    '
    Me.BackButton.ImageOptions.Image = ImageResources.BackImage()
    Me.BackButton.Location = New System.Drawing.Point(12, 279)
    Me.BackButton.Name = "btnSync"
    Me.BackButton.Size = New System.Drawing.Size(265, 36)
    Me.BackButton.StyleController = Me.SettingsLayout
    Me.BackButton.TabIndex = 8
    Me.BackButton.Text = "Aggiorna Adesso *"
    '
    'ReferenceDateEdit
    '
    Me.ReferenceDateEdit.EditValue = Nothing
    Me.ReferenceDateEdit.Location = New System.Drawing.Point(74, 153)
    Me.ReferenceDateEdit.Name = "getDate"
    Me.ReferenceDateEdit.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
    Me.ReferenceDateEdit.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
    Me.ReferenceDateEdit.Properties.CalendarView = DevExpress.XtraEditors.Repository.CalendarView.TouchUI
    Me.ReferenceDateEdit.Properties.DisplayFormat.FormatString = "dd/MM/yyyy HH:mm"
    Me.ReferenceDateEdit.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
    Me.ReferenceDateEdit.Properties.EditFormat.FormatString = "dd/MM/yyyy HH:mm"
    Me.ReferenceDateEdit.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.DateTime
    Me.ReferenceDateEdit.Properties.VistaDisplayMode = DevExpress.Utils.DefaultBoolean.[False]
    Me.ReferenceDateEdit.Size = New System.Drawing.Size(461, 20)
    Me.ReferenceDateEdit.StyleController = Me.SettingsLayout
    Me.ReferenceDateEdit.TabIndex = 7
    '
    'CheckDatesButton
    '
    Me.CheckDatesButton.ImageOptions.Image = ImageResources.DateImage()
    Me.CheckDatesButton.Location = New System.Drawing.Point(193, 177)
    Me.CheckDatesButton.Name = "btnGetById"
    Me.CheckDatesButton.Size = New System.Drawing.Size(161, 36)
    Me.CheckDatesButton.StyleController = Me.SettingsLayout
    Me.CheckDatesButton.TabIndex = 6
    Me.CheckDatesButton.Text = "UTENTE by LOGIN"
    '
    'AutoSyncToggle
    '
    Me.AutoSyncToggle.Location = New System.Drawing.Point(66, 52)
    Me.AutoSyncToggle.Name = "MostraLog"
    Me.AutoSyncToggle.Properties.OffText = "In silenzio"
    Me.AutoSyncToggle.Properties.OnText = "MOSTRA LOG DEBUG"
    Me.AutoSyncToggle.Size = New System.Drawing.Size(211, 18)
    Me.AutoSyncToggle.StyleController = Me.SettingsLayout
    Me.AutoSyncToggle.TabIndex = 5
    '
    'HeaderLabel
    '
    Me.HeaderLabel.Appearance.Image = ImageResources.SettingsImage()
    Me.HeaderLabel.Appearance.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
    Me.HeaderLabel.Appearance.Options.UseImage = True
    Me.HeaderLabel.Appearance.Options.UseImageAlign = True
    Me.HeaderLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
    Me.HeaderLabel.ImageAlignToText = DevExpress.XtraEditors.ImageAlignToText.LeftCenter
    Me.HeaderLabel.Location = New System.Drawing.Point(12, 12)
    Me.HeaderLabel.Name = "lblWaiting"
    Me.HeaderLabel.Size = New System.Drawing.Size(535, 36)
    Me.HeaderLabel.StyleController = Me.SettingsLayout
    Me.HeaderLabel.TabIndex = 4
    Me.HeaderLabel.Text = "Esci Admin"
    '
    'RootGroup
    '
    Me.RootGroup.CustomizationFormText = "Root"
    Me.RootGroup.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
    Me.RootGroup.GroupBordersVisible = False
    Me.RootGroup.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.HeaderItem, Me.AutoSyncItem, Me.BalloonToggleItem, Me.SettingsTabGroup, Me.SaveItem, Me.BackItem, Me.SkipCheckItem, Me.StartMinimizedItem})
    Me.RootGroup.Name = "Root"
    Me.RootGroup.Size = New System.Drawing.Size(559, 327)
    Me.RootGroup.TextVisible = False
    '
    'HeaderItem
    '
    Me.HeaderItem.Control = Me.HeaderLabel
    Me.HeaderItem.CustomizationFormText = "lblVersionLayout"
    Me.HeaderItem.Location = New System.Drawing.Point(0, 0)
    Me.HeaderItem.Name = "lblVersionLayout"
    Me.HeaderItem.Size = New System.Drawing.Size(539, 40)
    Me.HeaderItem.TextVisible = False
    '
    'AutoSyncItem
    '
    Me.AutoSyncItem.Control = Me.AutoSyncToggle
    Me.AutoSyncItem.CustomizationFormText = "SelectoreMODAZIONE"
    Me.AutoSyncItem.Location = New System.Drawing.Point(0, 40)
    Me.AutoSyncItem.Name = "layoutLblWaiting"
    Me.AutoSyncItem.Size = New System.Drawing.Size(269, 22)
    Me.AutoSyncItem.Text = "SelectoreMODAZIONE"
    Me.AutoSyncItem.TextSize = New System.Drawing.Size(42, 13)
    '
    'BalloonToggleItem
    '
    Me.BalloonToggleItem.Control = Me.BalloonToggle
    Me.BalloonToggleItem.CustomizationFormText = "Mostra Log"
    Me.BalloonToggleItem.Location = New System.Drawing.Point(0, 62)
    Me.BalloonToggleItem.Name = "layoutMostraLog"
    Me.BalloonToggleItem.Size = New System.Drawing.Size(539, 22)
    Me.BalloonToggleItem.Text = "Mostra Log"
    Me.BalloonToggleItem.TextSize = New System.Drawing.Size(42, 13)
    '
    'SettingsTabGroup
    '
    Me.SettingsTabGroup.CustomizationFormText = "TabbedControlGroup1"
    Me.SettingsTabGroup.Location = New System.Drawing.Point(0, 106)
    Me.SettingsTabGroup.Name = "TabbedControlGroup1"
    Me.SettingsTabGroup.SelectedTabPage = Me.SettingsGroup
    Me.SettingsTabGroup.Size = New System.Drawing.Size(539, 161)
    Me.SettingsTabGroup.TabPages.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.SettingsGroup, Me.ActionsGroup})
    '
    'SettingsGroup
    '
    Me.SettingsGroup.CustomizationFormText = "Credenziali d'accesso"
    Me.SettingsGroup.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.CheckDatesItem, Me.SpacerItem, Me.DateItem, Me.ProcessDateItem, Me.StockSyncItem, Me.DateRangeItem, Me.TrailingSpacer})
    Me.SettingsGroup.Location = New System.Drawing.Point(0, 0)
    Me.SettingsGroup.Name = "layoutGroupCloud"
    Me.SettingsGroup.OptionsItemText.TextAlignMode = DevExpress.XtraLayout.TextAlignModeGroup.AlignLocal
    Me.SettingsGroup.Size = New System.Drawing.Size(515, 114)
    Me.SettingsGroup.Text = "In Sicurezza"
    '
    'CheckDatesItem
    '
    Me.CheckDatesItem.Control = Me.CheckDatesButton
    Me.CheckDatesItem.CustomizationFormText = "layoutItemInfoCloudUser"
    Me.CheckDatesItem.Location = New System.Drawing.Point(169, 24)
    Me.CheckDatesItem.Name = "layoutItemInfoCloudUser"
    Me.CheckDatesItem.Size = New System.Drawing.Size(165, 40)
    Me.CheckDatesItem.TextVisible = False
    '
    'SpacerItem
    '
    Me.SpacerItem.CustomizationFormText = "LayoutControlItem1"
    Me.SpacerItem.Location = New System.Drawing.Point(0, 104)
    Me.SpacerItem.Name = "LayoutControlItem1"
    Me.SpacerItem.Size = New System.Drawing.Size(515, 10)
    '
    'DateItem
    '
    Me.DateItem.Control = Me.ReferenceDateEdit
    Me.DateItem.CustomizationFormText = "Data dal quale scaricare"
    Me.DateItem.Location = New System.Drawing.Point(0, 0)
    Me.DateItem.Name = "layoutVoceUsername"
    Me.DateItem.Size = New System.Drawing.Size(515, 24)
    Me.DateItem.Text = "Data dal quale scaricare"
    Me.DateItem.TextSize = New System.Drawing.Size(38, 13)
    '
    'ProcessDateItem
    '
    Me.ProcessDateItem.Control = Me.ProcessDateButton
    Me.ProcessDateItem.CustomizationFormText = "layoutVocePassword"
    Me.ProcessDateItem.Location = New System.Drawing.Point(334, 24)
    Me.ProcessDateItem.Name = "layoutVocePassword"
    Me.ProcessDateItem.Size = New System.Drawing.Size(181, 40)
    Me.ProcessDateItem.TextVisible = False
    '
    'StockSyncItem
    '
    Me.StockSyncItem.Control = Me.StockSyncButton
    Me.StockSyncItem.CustomizationFormText = "layoutVoceVerificaPassword"
    Me.StockSyncItem.Location = New System.Drawing.Point(0, 24)
    Me.StockSyncItem.Name = "layoutVoceVerificaPassword"
    Me.StockSyncItem.Size = New System.Drawing.Size(169, 40)
    Me.StockSyncItem.TextVisible = False
    '
    'DateRangeItem
    '
    Me.DateRangeItem.Control = Me.DateRangeButton
    Me.DateRangeItem.Location = New System.Drawing.Point(0, 64)
    Me.DateRangeItem.Name = "layoutControlBTNPw"
    Me.DateRangeItem.Size = New System.Drawing.Size(224, 40)
    Me.DateRangeItem.TextVisible = False
    '
    'TrailingSpacer
    '
    Me.TrailingSpacer.Location = New System.Drawing.Point(224, 64)
    Me.TrailingSpacer.Name = "EmptySpaceItem1"
    Me.TrailingSpacer.Size = New System.Drawing.Size(291, 40)
    '
    'ActionsGroup
    '
    Me.ActionsGroup.CustomizationFormText = StringTable.aba(-890360260)
    Me.ActionsGroup.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.BottomSpacer, Me.SendLogItem})
    Me.ActionsGroup.Location = New System.Drawing.Point(0, 0)
    Me.ActionsGroup.Name = StringTable.aba(-890360272)
    Me.ActionsGroup.Size = New System.Drawing.Size(515, 114)
    Me.ActionsGroup.Text = StringTable.aba(-890360234)
    '
    'BottomSpacer
    '
    Me.BottomSpacer.CustomizationFormText = StringTable.aba(-890348735)
    Me.BottomSpacer.Location = New System.Drawing.Point(0, 40)
    Me.BottomSpacer.Name = StringTable.aba(-890348735)
    Me.BottomSpacer.Size = New System.Drawing.Size(515, 74)
    '
    'SendLogItem
    '
    Me.SendLogItem.Control = Me.SendLogButton
    Me.SendLogItem.CustomizationFormText = StringTable.aba(-890348744)
    Me.SendLogItem.Location = New System.Drawing.Point(0, 0)
    Me.SendLogItem.Name = StringTable.aba(-890348744)
    Me.SendLogItem.Size = New System.Drawing.Size(515, 40)
    Me.SendLogItem.TextVisible = False
    '
    'SaveItem
    '
    Me.SaveItem.Control = Me.SaveSettingsButton
    Me.SaveItem.CustomizationFormText = StringTable.aba(-890349106)
    Me.SaveItem.Location = New System.Drawing.Point(269, 267)
    Me.SaveItem.Name = StringTable.aba(-890349106)
    Me.SaveItem.Size = New System.Drawing.Size(270, 40)
    Me.SaveItem.TextVisible = False
    '
    'BackItem
    '
    Me.BackItem.Control = Me.BackButton
    Me.BackItem.CustomizationFormText = StringTable.aba(-890347835)
    Me.BackItem.Location = New System.Drawing.Point(0, 267)
    Me.BackItem.Name = StringTable.aba(-890347835)
    Me.BackItem.Size = New System.Drawing.Size(269, 40)
    Me.BackItem.TextVisible = False
    '
    'SkipCheckItem
    '
    Me.SkipCheckItem.Control = Me.SkipCheckToggle
    Me.SkipCheckItem.CustomizationFormText = StringTable.aba(-890360216)
    Me.SkipCheckItem.Location = New System.Drawing.Point(0, 84)
    Me.SkipCheckItem.Name = StringTable.aba(-890348693)
    Me.SkipCheckItem.Size = New System.Drawing.Size(539, 22)
    Me.SkipCheckItem.Text = StringTable.aba(-890360216)
    Me.SkipCheckItem.TextSize = New System.Drawing.Size(42, 13)
    '
    'StartMinimizedItem
    '
    Me.StartMinimizedItem.Control = Me.StartMinimizedToggle
    Me.StartMinimizedItem.CustomizationFormText = StringTable.aba(-890348687)
    Me.StartMinimizedItem.Location = New System.Drawing.Point(269, 40)
    Me.StartMinimizedItem.Name = StringTable.aba(-890348687)
    Me.StartMinimizedItem.Size = New System.Drawing.Size(270, 22)
    Me.StartMinimizedItem.TextVisible = False
    '
    'CountWorker
    '
    Me.CountWorker.WorkerReportsProgress = True
    Me.CountWorker.WorkerSupportsCancellation = True
    '
    'frmMainMenu
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(578, 326)
    Me.Controls.Add(Me.XtraTabControl1)
    Me.IconOptions.Icon = CType(resources.GetObject("frmMainMenu.IconOptions.Icon"), System.Drawing.Icon)
    Me.Name = "frmMainMenu"
    Me.Text = "NegozioFacile"
    CType(Me.XtraTabControl1, System.ComponentModel.ISupportInitialize).EndInit()
    Me.XtraTabControl1.ResumeLayout(False)
    Me.HomeTabPage.ResumeLayout(False)
    Me.HomeTabPage.PerformLayout()
    CType(Me.SearchTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
    Me.SettingsTabPage.ResumeLayout(False)
    CType(Me.SettingsLayout, System.ComponentModel.ISupportInitialize).EndInit()
    Me.SettingsLayout.ResumeLayout(False)
    CType(Me.StartMinimizedToggle.Properties, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.SkipCheckToggle.Properties, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.BalloonToggle.Properties, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.ReferenceDateEdit.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.ReferenceDateEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.AutoSyncToggle.Properties, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.RootGroup, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.HeaderItem, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.AutoSyncItem, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.BalloonToggleItem, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.SettingsTabGroup, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.SettingsGroup, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.CheckDatesItem, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.SpacerItem, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.DateItem, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.ProcessDateItem, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.StockSyncItem, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.DateRangeItem, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.TrailingSpacer, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.ActionsGroup, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.BottomSpacer, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.SendLogItem, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.SaveItem, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.BackItem, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.SkipCheckItem, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.StartMinimizedItem, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

  End Sub

  Friend WithEvents ExitButton As DevExpress.XtraEditors.SimpleButton
  Friend WithEvents StatusLabel As DevExpress.XtraEditors.LabelControl
  Friend WithEvents TrayIcon As System.Windows.Forms.NotifyIcon
  Friend WithEvents StartTimer As System.Windows.Forms.Timer
  Friend WithEvents RetryTimer As System.Windows.Forms.Timer
  Friend WithEvents SyncWorker As System.ComponentModel.BackgroundWorker
  Friend WithEvents XtraTabControl1 As DevExpress.XtraTab.XtraTabControl
  Friend WithEvents HomeTabPage As DevExpress.XtraTab.XtraTabPage
  Friend WithEvents SettingsTabPage As DevExpress.XtraTab.XtraTabPage
  Friend WithEvents SettingsLayout As DevExpress.XtraLayout.LayoutControl
  Friend WithEvents HeaderLabel As DevExpress.XtraEditors.LabelControl
  Friend WithEvents RootGroup As DevExpress.XtraLayout.LayoutControlGroup
  Friend WithEvents HeaderItem As DevExpress.XtraLayout.LayoutControlItem
  Friend WithEvents TransitionManager As DevExpress.Utils.Animation.TransitionManager
  Friend WithEvents SettingsButton As DevExpress.XtraEditors.SimpleButton
  Friend WithEvents CheckDatesButton As DevExpress.XtraEditors.SimpleButton
  Friend WithEvents AutoSyncToggle As DevExpress.XtraEditors.ToggleSwitch
  Friend WithEvents AutoSyncItem As DevExpress.XtraLayout.LayoutControlItem
  Friend WithEvents ReferenceDateEdit As DevExpress.XtraEditors.DateEdit
  Friend WithEvents BackButton As DevExpress.XtraEditors.SimpleButton
  Friend WithEvents SaveSettingsButton As DevExpress.XtraEditors.SimpleButton
  Friend WithEvents CountWorker As System.ComponentModel.BackgroundWorker
  Friend WithEvents BalloonToggle As DevExpress.XtraEditors.ToggleSwitch
  Friend WithEvents BalloonToggleItem As DevExpress.XtraLayout.LayoutControlItem
  Friend WithEvents SettingsTabGroup As DevExpress.XtraLayout.TabbedControlGroup
  Friend WithEvents ActionsGroup As DevExpress.XtraLayout.LayoutControlGroup
  Friend WithEvents SettingsGroup As DevExpress.XtraLayout.LayoutControlGroup
  Friend WithEvents CheckDatesItem As DevExpress.XtraLayout.LayoutControlItem
  Friend WithEvents BackItem As DevExpress.XtraLayout.LayoutControlItem
  Friend WithEvents SpacerItem As DevExpress.XtraLayout.EmptySpaceItem
  Friend WithEvents SaveItem As DevExpress.XtraLayout.LayoutControlItem
  Friend WithEvents DateItem As DevExpress.XtraLayout.LayoutControlItem
  Friend WithEvents ProcessDateButton As DevExpress.XtraEditors.SimpleButton
  Friend WithEvents ProcessDateItem As DevExpress.XtraLayout.LayoutControlItem
  Friend WithEvents BottomSpacer As DevExpress.XtraLayout.EmptySpaceItem
  Friend WithEvents ResetButton As DevExpress.XtraEditors.SimpleButton
  Friend WithEvents SendLogButton As DevExpress.XtraEditors.SimpleButton
  Friend WithEvents SendLogItem As DevExpress.XtraLayout.LayoutControlItem
  Friend WithEvents VersionLabel As DevExpress.XtraEditors.LabelControl
  Friend WithEvents LabelRequisiti As DevExpress.XtraEditors.LabelControl
  Friend WithEvents SkipCheckToggle As DevExpress.XtraEditors.ToggleSwitch
  Friend WithEvents SkipCheckItem As DevExpress.XtraLayout.LayoutControlItem
  Friend WithEvents StartMinimizedToggle As DevExpress.XtraEditors.ToggleSwitch
  Friend WithEvents StartMinimizedItem As DevExpress.XtraLayout.LayoutControlItem
  Friend WithEvents StockSyncButton As DevExpress.XtraEditors.SimpleButton
  Friend WithEvents StockSyncItem As DevExpress.XtraLayout.LayoutControlItem
  Private WithEvents SplashScreenManager1 As DevExpress.XtraSplashScreen.SplashScreenManager
  Friend WithEvents SearchButton As DevExpress.XtraEditors.SimpleButton
  Friend WithEvents SearchTextEdit As DevExpress.XtraEditors.TextEdit
  Friend WithEvents DateRangeButton As DevExpress.XtraEditors.SimpleButton
  Friend WithEvents DateRangeItem As DevExpress.XtraLayout.LayoutControlItem
  Friend WithEvents TrailingSpacer As DevExpress.XtraLayout.EmptySpaceItem
End Class
