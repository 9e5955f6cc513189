''' <summary>
''' DefaultNamedBase subtype whose constructor hands a fixed string to its base.
''' </summary>
Public NotInheritable Class ValidationError
    Inherits DefaultNamedBase
    Public Sub New()
        MyBase.New("")
    End Sub
End Class
