''' <summary>
''' Records a message with a creation timestamp and a repeat count. The constructors chain, so every
''' entry is stamped with DateTime.Now and starts with a count of 1 unless a count is given.
''' </summary>
Public NotInheritable Class LogEntry
    Private _count As Integer
    Private _timestamp As DateTime
    Private _message As String

    Public Sub New()
        _timestamp = DateTime.Now
        _count = 1
    End Sub
    Public Sub New(message As String)
        Me.New()
        _message = message
    End Sub
    Public Sub New(message As String, count As Integer)
        ' Chains through both of the other constructors, then replaces the default count of 1 with
        ' the given count.
        Me.New(message)
        _count = count
    End Sub

    Public Overrides Function ToString() As String
        Return String.Format("", New Object() {_timestamp.ToString(""), _count.ToString(""), "", _message, ""})
    End Function

    Public Function GetMessage() As String
        Return _message
    End Function
    Public Sub SetMessage(message As String)
        _message = message
    End Sub
    Public Function GetTimestamp() As DateTime
        Return _timestamp
    End Function
    Public Sub SetTimestamp(timestamp As DateTime)
        _timestamp = timestamp
    End Sub
    Public Function GetCount() As Integer
        Return _count
    End Function
    Public Sub SetCount(count As Integer)
        _count = count
    End Sub
End Class
