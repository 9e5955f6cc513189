''' <summary>
''' An ActivationException that takes its fixed message from the string table.
''' </summary>
Public NotInheritable Class ConfigurationFailure
    Inherits ActivationException

    Public Sub New()
        MyBase.New(StringTable.aba(-890344689))
    End Sub

End Class
