''' <summary>
''' Event arguments carrying one ActivationStatus value, read and replaced through GetItem and
''' SetItem.
''' </summary>
Public NotInheritable Class ItemEventArgs
    Inherits EventArgs
    Private _state As ActivationStatus

    Public Function GetItem() As ActivationStatus
        Return _state
    End Function

    Public Sub SetItem(ByVal value As ActivationStatus)
        _state = value
    End Sub
End Class
