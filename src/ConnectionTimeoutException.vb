''' <summary>
''' Activation error with a fixed message from StringTable; CreateException builds it for native
''' return code 34.
''' </summary>
Public NotInheritable Class ConnectionTimeoutException
    Inherits ActivationException

    Public Sub New()
        MyBase.New(StringTable.aba(-890346256))
    End Sub
End Class
