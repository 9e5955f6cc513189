''' <summary>
''' ActivationException subtype raised with one fixed message from StringTable.
''' </summary>
Public NotInheritable Class EntityKindEleven
    Inherits ActivationException
#Region "Costruttori"
    Public Sub New()
        MyBase.New(StringTable.aba(-890345940))
    End Sub
#End Region
End Class
