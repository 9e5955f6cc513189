''' <summary>
''' Mutable pair of integers, read and written through get and set methods. Both values start at
''' zero, and nothing limits their range or their order.
''' </summary>
Public NotInheritable Class IndexPair
    Private _firstValue As Integer
    Private _secondValue As Integer

#Region "Proprieta"
    Public Function GetSecondValue() As Integer
        Return _secondValue
    End Function

    Public Sub SetSecondValue(ByVal value As Integer)
        _secondValue = value
    End Sub

    Public Function GetFirstValue() As Integer
        Return _firstValue
    End Function

    Public Sub SetFirstValue(ByVal value As Integer)
        _firstValue = value
    End Sub
#End Region
End Class
