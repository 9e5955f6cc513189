''' <summary>
''' The settings page's toggles, kept in the program's settings.
''' </summary>
Friend NotInheritable Class AppSettings
    Private Shared Function Read(ByVal name As String) As Boolean
        Return SettingsProvider.GetSettings().getValue(name, False, AppPaths.GetDefaultSettingsKey())
    End Function

    Private Shared Sub Write(ByVal name As String, ByVal value As Boolean)
        SettingsProvider.GetSettings().setValue(name, CStr(value), AppPaths.GetDefaultSettingsKey())
    End Sub

    ''' <summary>
    ''' BalloonToggle: a balloon after each download pass.
    ''' </summary>
    Friend Shared Function GetShowBalloon() As Boolean
        Return Read("balloon")
    End Function
    Friend Shared Sub SetShowBalloon(ByVal b As Boolean)
        Write("balloon", b)
    End Sub

    ''' <summary>
    ''' SkipCheckToggle: customers are sent whatever their siglaPV.
    ''' </summary>
    Friend Shared Function GetSkipCheck() As Boolean
        Return Read("skipCheck")
    End Function
    Friend Shared Sub SetSkipCheck(ByVal b As Boolean)
        Write("skipCheck", b)
    End Sub

    ''' <summary>
    ''' StartMinimizedToggle: the form goes to the tray at the first pass.
    ''' </summary>
    Friend Shared Function GetStartMinimized() As Boolean
        Return Read("startMinimized")
    End Function
    Friend Shared Sub SetStartMinimized(ByVal b As Boolean)
        Write("startMinimized", b)
    End Sub
End Class
