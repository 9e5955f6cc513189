Imports DevExpress.XtraWaitForm

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class WaitForm1
    Inherits DevExpress.XtraWaitForm.WaitForm

#Region "Private fields"
    Private components As System.ComponentModel.IContainer
    Private WithEvents progressPanel1 As ProgressPanel
    Private WithEvents tableLayoutPanel1 As TableLayoutPanel
#End Region

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(disposing As Boolean)
        Try
            If disposing AndAlso (Not components Is Nothing) Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

#Region "WaitForm generated code"
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        progressPanel1 = New ProgressPanel()
        tableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        tableLayoutPanel1.SuspendLayout()
        SuspendLayout()
        ' 
        ' progressPanel1
        ' 
        progressPanel1.Appearance.BackColor = Color.Transparent
        progressPanel1.Appearance.Options.UseBackColor = True
        progressPanel1.AppearanceCaption.Font = New Font(StringTable.aba(-890341683), 12.0F)
        progressPanel1.AppearanceCaption.Options.UseFont = True
        progressPanel1.AppearanceDescription.Font = New Font(StringTable.aba(-890341683), 8.25F)
        progressPanel1.AppearanceDescription.Options.UseFont = True
        progressPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        progressPanel1.ImageHorzOffset = 20
        progressPanel1.Location = New Point(0, 17)
        progressPanel1.Margin = New System.Windows.Forms.Padding(0, 3, 0, 3)

        progressPanel1.Name = StringTable.aba(-890341680)
        progressPanel1.Size = New Size(246, 39)
        progressPanel1.TabIndex = 0
        progressPanel1.Text = StringTable.aba(-890341680)
        ' 
        ' tableLayoutPanel1
        ' 
        tableLayoutPanel1.AutoSize = True
        tableLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        tableLayoutPanel1.BackColor = Color.Transparent
        tableLayoutPanel1.ColumnCount = 1
        tableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0F))
        tableLayoutPanel1.Controls.Add(progressPanel1, 0, 0)
        tableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        tableLayoutPanel1.Location = New Point(0, 0)

        tableLayoutPanel1.Name = StringTable.aba(-890341635)
        tableLayoutPanel1.Padding = New System.Windows.Forms.Padding(0, 14, 0, 14)
        tableLayoutPanel1.RowCount = 1
        tableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0F))
        tableLayoutPanel1.Size = New Size(246, 73)
        tableLayoutPanel1.TabIndex = 1
        ' 
        ' Form1
        ' 
        AutoScaleDimensions = New SizeF(6.0F, 13.0F)
        AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        AutoSize = True
        AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        ClientSize = New Size(246, 73)

        Controls.Add(tableLayoutPanel1)
        DoubleBuffered = True

        Name = StringTable.aba(-890343163)
        ShowOnTopMode = DevExpress.XtraWaitForm.ShowFormOnTopMode.AboveAll
        StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Text = StringTable.aba(-890343147)
        tableLayoutPanel1.ResumeLayout(False)
        ResumeLayout(False)
        PerformLayout()

    End Sub
#End Region

End Class
