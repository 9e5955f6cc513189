Public Class WaitForm1

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' This must follow InitializeComponent, which is where progressPanel1 is created.
        progressPanel1.AutoHeight = True
    End Sub

    ''' <summary>
    ''' The caption and description go to the base form and are also shown on the progress
    ''' panel.
    ''' </summary>
    Public Overrides Sub SetCaption(caption As String)
        MyBase.SetCaption(caption)
        progressPanel1.Caption = caption
    End Sub
    Public Overrides Sub SetDescription(description As String)
        MyBase.SetDescription(description)
        progressPanel1.Description = description
    End Sub
    Public Overrides Sub ProcessCommand(cmd As [Enum], arg As Object)
        MyBase.ProcessCommand(cmd, arg)
    End Sub

End Class
