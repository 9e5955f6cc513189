''' <summary>
''' The error dialog that ErrorReport opens: the summary, the explanation and an OK button.
''' </summary>
Public NotInheritable Class RegistrationForm
    Inherits DevExpress.XtraEditors.XtraForm

    Private ReadOnly report As ErrorReport
    Private ReadOnly summaryLabel As New Label() With {.Dock = DockStyle.Top, .Height = 48, .Padding = New Padding(8)}
    Private ReadOnly explanationLabel As New Label() With {.Dock = DockStyle.Fill, .Padding = New Padding(8)}
    Private ReadOnly okButton As New Button() With {.Dock = DockStyle.Bottom, .Height = 32, .Text = "OK", .DialogResult = DialogResult.OK}

    Public Sub New(ByVal report As ErrorReport)
        Me.report = report
        Text = report.GetApplicationTitle()
        ClientSize = New Size(460, 220)
        StartPosition = FormStartPosition.CenterScreen
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        summaryLabel.Font = New Font(Font, FontStyle.Bold)
        Controls.Add(explanationLabel)
        Controls.Add(summaryLabel)
        Controls.Add(okButton)
        AcceptButton = okButton
    End Sub

    Public Sub SetSummary(ByVal text As String)
        summaryLabel.Text = text
    End Sub

    Public Sub SetExplanation(ByVal text As String)
        explanationLabel.Text = text
    End Sub

    ''' <summary>
    ''' Records the report in the log without showing anything. It must not fail into a new report,
    ''' so a log that cannot be written is left alone.
    ''' </summary>
    Public Sub LogReport()
        Try
            Dim logger As AppLogger = AppConfig.GetMainForm()?.GetLogger()
            If logger IsNot Nothing Then
                logger.LogException(report.GetReportText(), report.GetException())
            Else
                Using own As New AppLogger()
                    own.LogException(report.GetReportText(), report.GetException())
                End Using
            End If
        Catch
        End Try
    End Sub
End Class
