''' <summary>
''' An ActivationException carrying a fixed message taken from StringTable.
''' </summary>
Public NotInheritable Class SecurityFailure
    Inherits ActivationException

    Public Sub New()
        MyBase.New(StringTable.aba(-890346659))
    End Sub

End Class
