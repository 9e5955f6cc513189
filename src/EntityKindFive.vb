''' <summary>
''' ActivationException subtype; the constructor passes a fixed string-table message.
''' </summary>
Public NotInheritable Class EntityKindFive
    Inherits ActivationException
#Region "Costruttori"
    Public Sub New()
        MyBase.New(StringTable.aba(-890346436))
    End Sub
#End Region
End Class
