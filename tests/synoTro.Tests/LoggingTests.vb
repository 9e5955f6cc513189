Imports synoTro

Public Class LoggingTests
    <Fact>
    Public Sub TheDialogShowsSummaryAndExplanationAndTheReportHoldsEveryPart()
        Dim report As New ErrorReport("the summary", New InvalidOperationException("the cause"), "the explanation")
        report.SetExtraDetails("the details")
        Dim seen As String = Assert.Single(TestSupport.AnswerDialogs(Sub() report.ShowErrorDialog(True)))
        Assert.Contains("the summary", seen)
        Assert.Contains("the explanation", seen)
        For Each part As String In {"Data e Ora= ", "the summary", "the explanation", "the cause", "the details"}
            Assert.Contains(part, report.GetReportText())
        Next
    End Sub

    <Fact>
    Public Sub WithoutSendModeTheNoticeNamesTheReferenceCode()
        Dim report As New ErrorReport("the summary", New InvalidOperationException("the cause"), "the explanation")
        Dim seen As String = Assert.Single(TestSupport.AnswerDialogs(Sub() report.ShowErrorDialog(False)))
        Assert.Contains("Riferimento per l'errore: InvalidOperationException", seen)
        Assert.DoesNotContain("the explanation", seen)
    End Sub

    <Fact>
    Public Sub ASchemaCorrectionStoresTheReindexRequest()
        Dim report As New ErrorReport("the summary", New DevExpress.Xpo.DB.Exceptions.SchemaCorrectionNeededException(), "the explanation")
        TestSupport.AnswerDialogs(Sub() report.ShowErrorDialog(True))
        Assert.Equal("reindex", SettingsProvider.GetSettings().getValue("updates", String.Empty, "true"))
    End Sub

    <Fact>
    Public Sub ASilentReportShowsNothingAndLeavesItsExceptionInTheLog()
        Dim cause As String = "silent " & Guid.NewGuid().ToString()
        Dim report As New ErrorReport("the summary", New InvalidOperationException(cause), "the explanation")
        Assert.Empty(TestSupport.AnswerDialogs(Sub() report.ShowReportDialog()))
        Assert.Contains(cause, TestSupport.LogText())
    End Sub

    <Fact>
    Public Sub LogLinesCarryTimeCountAndTextAndANewLoggerAppends()
        Dim first As String = "first " & Guid.NewGuid().ToString()
        Dim second As String = "second " & Guid.NewGuid().ToString()
        Using logger As New AppLogger()
            logger.Log(first, 80)
        End Using
        Using logger As New AppLogger()
            logger.Info(second)
        End Using
        Dim lines As String() = TestSupport.LogText().Split({Environment.NewLine}, StringSplitOptions.None)
        Assert.Matches("^\d{4}-\d\d-\d\d \d\d:\d\d:\d\d\t80\t" & first & "$", lines.Single(Function(l) l.Contains(first)))
        Assert.Matches("^\d{4}-\d\d-\d\d \d\d:\d\d:\d\d\t1\t" & second & "$", lines.Single(Function(l) l.Contains(second)))
    End Sub
End Class
