Imports synoTro

Public Class DateRangeTests
    Private Shared Function Check(ByVal form As frm_da_data_a_data, ByRef seen As List(Of String)) As Boolean
        Dim result As Boolean
        seen = TestSupport.AnswerDialogs(Sub() result = CBool(TestSupport.CallPrivate(form, "check")))
        Return result
    End Function

    <Fact>
    Public Sub CheckRefusesAnEmptyDateAndAStartAfterTheEndAndAcceptsEqualDates()
        Using form As New frm_da_data_a_data()
            Dim seen As List(Of String) = Nothing
            form.daData = #12/10/2026#
            form.aData = #12/9/2026#
            Assert.False(Check(form, seen))
            Assert.Contains("maggiore della data di fine", Assert.Single(seen))

            form.aData = #12/10/2026#
            Assert.True(Check(form, seen))
            Assert.Empty(seen)

            form.dt_da.EditValue = Nothing
            Assert.False(Check(form, seen))
            Assert.Contains("data di inizio valida", Assert.Single(seen))
        End Using
    End Sub

    <Fact>
    Public Sub TheRangeRunsFromTheStartOfTheFirstDayToTheEndOfTheLast()
        Using form As New frm_da_data_a_data()
            form.daData = #12/9/2026 3:30:00 PM#
            form.aData = #12/11/2026 8:00:00 AM#
            Assert.Equal(#12/9/2026#, form.daData)
            Assert.Equal(#12/12/2026#.AddTicks(-1), form.aData)
            ' Dates set before the dialog shows are kept.
            form.Show()
            Assert.Equal(#12/9/2026#, form.daData)
        End Using
    End Sub
End Class
