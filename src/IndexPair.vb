''' <summary>
''' Holder for two integers. Both read as 0 until set.
''' </summary>
Public NotInheritable Class IndexPair
    Private _premium As Integer
    Private _mailBox As Integer

#Region "Proprieta"
    Public Function GetSecondValue() As Integer
        Return _mailBox
    End Function

    Public Sub SetSecondValue(ByVal value As Integer)
        _mailBox = value
    End Sub

    Public Function GetFirstValue() As Integer
        Return _premium
    End Function

    Public Sub SetFirstValue(ByVal value As Integer)
        _premium = value
    End Sub
#End Region
End Class
