''' <summary>
''' ActivationException subtype whose constructor supplies a fixed string-table message.
''' </summary>
Public NotInheritable Class EntityKindEight
    Inherits ActivationException
#Region "Costruttori"
    Public Sub New()
        MyBase.New(StringTable.aba(-890345142))
    End Sub
#End Region
End Class
