Imports synoTro

Public Class SettingsTests
    <Fact>
    Public Sub SavedTogglesComeBackWhenTheSettingsPageOpensAgain()
        Dim form As frmMainMenu = TestSupport.MainMenu()
        For Each saved As Boolean In {True, False}
            TestSupport.CallPrivate(form, "SettingsButton_Click", Nothing, EventArgs.Empty)
            Assert.Same(form.SettingsTabPage, form.XtraTabControl1.SelectedTabPage)
            form.AutoSyncToggle.IsOn = saved
            form.BalloonToggle.IsOn = saved
            form.SkipCheckToggle.IsOn = Not saved
            form.StartMinimizedToggle.IsOn = saved
            TestSupport.CallPrivate(form, "SaveSettingsButton_Click", Nothing, EventArgs.Empty)
            Assert.Same(form.HomeTabPage, form.XtraTabControl1.SelectedTabPage)

            form.AutoSyncToggle.IsOn = Not saved
            form.BalloonToggle.IsOn = Not saved
            form.SkipCheckToggle.IsOn = saved
            form.StartMinimizedToggle.IsOn = Not saved
            TestSupport.CallPrivate(form, "SettingsButton_Click", Nothing, EventArgs.Empty)
            Assert.Equal(saved, form.AutoSyncToggle.IsOn)
            Assert.Equal(saved, StartupRegistration.IsStartupEnabled())
            Assert.Equal(saved, form.BalloonToggle.IsOn)
            Assert.Equal(Not saved, form.SkipCheckToggle.IsOn)
            Assert.Equal(saved, form.StartMinimizedToggle.IsOn)
            TestSupport.CallPrivate(form, "BackButton_Click", Nothing, EventArgs.Empty)
        Next
    End Sub

    <Fact>
    Public Sub ClosingTheMainFormDoesNotEndIt()
        Dim form As frmMainMenu = TestSupport.MainMenu()
        TestSupport.AnswerDialogs(Sub() form.Show())
        TestSupport.AnswerDialogs(Sub() form.Close())
        Assert.False(form.IsDisposed)
        Assert.True(form.Visible)
        ' The start flag that tells a second start to hand over outlives a garbage collection.
        GC.Collect()
        GC.WaitForPendingFinalizers()
        Assert.True(IO.File.Exists(IO.Path.Combine(AppDataPaths.EnsureExportDirectory(), "ned.cloud")))
    End Sub

    <Fact>
    Public Sub TheRegistryStoreSavesAndLoadsAKeysPairs()
        Dim key As String = "tests-" & Guid.NewGuid().ToString("N")
        Assert.Null(RegistrySettingsStore.LoadRegistrySettings(key))
        RegistrySettingsStore.SaveRegistrySettings(key, New Dictionary(Of String, String) From {{"a", "1"}, {"b", "2"}})
        RegistrySettingsStore.SaveRegistrySettings(key, New Dictionary(Of String, String) From {{"b", "3"}})
        Dim loaded As Dictionary(Of String, String) = RegistrySettingsStore.LoadRegistrySettings(key)
        Assert.Equal("1", loaded("a"))
        Assert.Equal("3", loaded("b"))
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(key)
    End Sub
End Class
