''' <summary>
''' ActivationException subtype; the constructor passes a fixed string-table message.
''' </summary>
Public NotInheritable Class EntityKindSix
    Inherits ActivationException
#Region "Costruttori"
    Public Sub New()
        MyBase.New(StringTable.aba(-890344618))
    End Sub
#End Region
End Class
