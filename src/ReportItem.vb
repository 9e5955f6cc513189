''' <summary>
''' Holds a label, a name and an IndexPair. The IndexPair is kept by reference, so changes made to
''' it later show here.
''' </summary>
Public NotInheritable Class ReportItem
    Private _premium As IndexPair
    Private _mailBox As String
    Private _webProvider As String

#Region "Proprieta"
    Public Function GetLabel() As String
        Return _webProvider
    End Function

    Public Sub SetLabel(ByVal value As String)
        _webProvider = value
    End Sub

    Public Function GetName() As String
        Return _mailBox
    End Function

    Public Sub SetName(ByVal value As String)
        _mailBox = value
    End Sub

    Public Function GetIndexes() As IndexPair
        Return _premium
    End Function

    Public Sub SetIndexes(ByVal value As IndexPair)
        _premium = value
    End Sub
#End Region
End Class
