''' <summary>
''' Starts the program on an STA thread by calling AppConfig.Start.
''' </summary>
Friend Module ApplicationEntry
    <STAThread>
    Friend Sub Main()
        AppConfig.Start()
    End Sub
End Module
