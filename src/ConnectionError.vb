''' <summary>
''' ActivationException subtype built without arguments, passing a fixed message upward.
''' </summary>
Public NotInheritable Class ConnectionError
    Inherits ActivationException
    Public Sub New()
        MyBase.New("")
    End Sub
End Class
