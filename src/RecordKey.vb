''' <summary>
''' Identifies a table record by its guid and table id, and also keeps the row's object id. It
''' implements IEquatable, comparing on guid and table only.
''' </summary>
Public NotInheritable Class RecordKey
    Implements IEquatable(Of RecordKey)
    Private _oid As Integer
    Private _tbl As Int16
    Private _gid As Guid

    Private Sub New(gid As Guid, tbl As Int16)
        _gid = gid
        _tbl = tbl
    End Sub
    Public Sub New(ByVal row As TableRecord)
        Me.New(row.gid, row.tbl)
        _oid = row.Oid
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

    Public Overloads Function Equals(other As RecordKey) As Boolean Implements IEquatable(Of RecordKey).Equals
        ' The object id is ignored, so keys for two rows with the same guid and table but
        ' different Oid values are equal. Object.Equals and GetHashCode are not overridden, so
        ' hash-based collections do not use this comparison.
        If other Is Nothing Then Return False
        If other.GetGuid = Me._gid AndAlso other.GetTableId = Me._tbl Then
            Return True
        Else
            Return False
        End If
    End Function
End Class
