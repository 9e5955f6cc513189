''' <summary>
''' ActivationException subtype carrying a fixed message read from StringTable.
''' </summary>
Public NotInheritable Class EntityKindNine
    Inherits ActivationException
#Region "Costruttori"
    Public Sub New()
        MyBase.New(StringTable.aba(-890344397))
    End Sub
#End Region
End Class
