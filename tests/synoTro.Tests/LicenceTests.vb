Imports synoTro

Public Class LicenceTests
    <Fact>
    Public Sub TheStartStopsAtTheHiddenLicenceLibrary()
        Assert.ThrowsAny(Of Exception)(Sub() LicenseGate.StartUp())
    End Sub

    <Fact>
    Public Sub EveryCheckGivesTheRefusedAnswer()
        Assert.Equal(LicenseGate.LicenseStatus.NotLicensed, LicenseGate.GetLicenseState())
        Assert.False(LicenseGate.IsLicensed())
        Assert.False(LicenseGate.CanUseBasicFeatures())
        Assert.Equal(String.Empty, LicenseGate.ReadRegistrationCode())
    End Sub

    <Fact>
    Public Sub FeatureBitsBehindTheDemoRuleAreOffAndTheOthersFindNoFeatureValue()
        Assert.False(LicenseGate.IsFeatureBit4Enabled())
        Assert.False(LicenseGate.IsFeatureBit512Enabled())
        Assert.Throws(Of ActivationException)(Sub() LicenseGate.IsFeatureBit1Enabled())
    End Sub

    <Fact>
    Public Sub RefusalsMapToTheExceptionsCreateExceptionNames()
        Dim activator As New LicenseActivator("", "")
        Assert.Throws(Of InvalidProductKeyException)(Sub() activator.Activate("KEY"))
        Assert.Throws(Of EntityKindThree)(Sub() activator.GetProductKey())
        Assert.Throws(Of ActivationException)(Sub() activator.UseTrial(CallbackData.None, Nothing))
        Assert.False(activator.IsActivated())
        Assert.False(activator.CheckAndSaveKey("KEY", CallbackData.None))
        Assert.Equal(ActivationResult.NotGenuine, activator.CheckGenuine())
    End Sub

    <Fact>
    Public Sub TheActivationStatusExplainsANotGenuineResult()
        Dim seen As List(Of String) = TestSupport.AnswerDialogs(Sub() LicenseGate.ShowActivationStatus())
        ' Any result without its own message would carry its number in the caption.
        Assert.DoesNotContain(CStr(CInt(ActivationResult.NotGenuine)), Assert.Single(seen))
    End Sub
End Class
