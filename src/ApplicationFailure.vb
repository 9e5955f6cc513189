''' <summary>
''' An ActivationException whose message is a fixed entry from StringTable.
''' </summary>
Public NotInheritable Class ApplicationFailure
    Inherits ActivationException

    Public Sub New()
        MyBase.New(StringTable.aba(-890346138))
    End Sub

End Class
