''' <summary>
''' Identity of a table record. Equals compares only the guid and the table id, so two keys with
''' different object ids still count as equal.
''' </summary>
Public NotInheritable Class RecordKey
    Implements IEquatable(Of RecordKey)
    Private _oid As Integer
    Private _tbl As Int16
    Private _gid As Guid

    Private Sub New(tmp_gid As Guid, tmp_tbl As Int16)
        _gid = tmp_gid
        _tbl = tmp_tbl
    End Sub
    ''' <summary>
    ''' Guid, table id and Oid are copied from the row here. Later changes to the row do not reach
    ''' this key.
    ''' </summary>
    Public Sub New(ByVal _Row As TableRecord)
        Me.New(_Row.gid, _Row.tbl)
        _oid = _Row.Oid
    End Sub
    Public Function GetGuid() As Guid
        Return _gid
    End Function
    Public Sub SetGuid(_gid As Guid)
        Me._gid = _gid
    End Sub
    Public Function GetTableId() As Int16
        Return _tbl
    End Function
    Public Sub SetTableId(_tbl As Int16)
        Me._tbl = _tbl
    End Sub
    Public Function GetObjectId() As Integer
        Return _oid
    End Function
    Public Sub SetObjectId(_oid As Integer)
        Me._oid = _oid
    End Sub

    Public Overloads Function Equals(xo As RecordKey) As Boolean Implements IEquatable(Of RecordKey).Equals
        If xo Is Nothing Then Return False
        Dim tmpxo As RecordKey = xo
        If tmpxo Is Nothing Then Return False
        If tmpxo.GetGuid = Me._gid AndAlso tmpxo.GetTableId = Me._tbl Then
            Return True
        Else
            Return False
        End If
    End Function
End Class
