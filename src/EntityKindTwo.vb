''' <summary>
''' ActivationException subtype raised with one fixed message from StringTable.
''' </summary>
Public NotInheritable Class EntityKindTwo
    Inherits ActivationException
#Region "Costruttori"
    Public Sub New()
        MyBase.New(StringTable.aba(-890347230))
    End Sub
#End Region
End Class
