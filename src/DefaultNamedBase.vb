Public Class DefaultNamedBase
    Inherits ActivationException

    ''' <summary>
    ''' Without a message, the default text comes from the string table.
    ''' </summary>
    Public Sub New()
        MyBase.New(StringTable.aba(-890346504))
    End Sub

    Public Sub New(message As String)
        MyBase.New(message)
    End Sub

End Class
