''' <summary>
''' Holds a report entry's name, label and IndexPair, exposed through get and set methods. The
''' IndexPair is stored by reference, so changes made through the object GetIndexes returns affect
''' this item.
''' </summary>
Public NotInheritable Class ReportItem
    Private _indexes As IndexPair
    Private _name As String
    Private _label As String

#Region "Proprieta"
    Public Function GetLabel() As String
        Return _label
    End Function

    Public Sub SetLabel(ByVal value As String)
        _label = value
    End Sub

    Public Function GetName() As String
        Return _name
    End Function

    Public Sub SetName(ByVal value As String)
        _name = value
    End Sub

    Public Function GetIndexes() As IndexPair
        Return _indexes
    End Function

    Public Sub SetIndexes(ByVal value As IndexPair)
        _indexes = value
    End Sub
#End Region
End Class
