''' <summary>
''' Pairs a document identifier with an action, both of generic type and both replaceable through
''' the properties after construction. ToString passes the two values to String.Format as its
''' arguments.
''' </summary>
Friend NotInheritable Class ActionPair(Of TDocId, TAction)
    Private _docId As TDocId
    Private _action As TAction

    Public Sub New(docIdValue As TDocId, actionValue As TAction)
        _docId = docIdValue
        _action = actionValue
    End Sub

    Public Property docId As TDocId
        Get
            Return _docId
        End Get
        Set(value As TDocId)
            _docId = value
        End Set
    End Property

    Public Property action As TAction
        Get
            Return _action
        End Get
        Set(value As TAction)
            _action = value
        End Set
    End Property

    Public Overrides Function ToString() As String
        Return String.Format(CType(Nothing, IFormatProvider), "", New Object() {_docId, _action})
    End Function
End Class
