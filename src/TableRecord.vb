Imports DevExpress.Xpo

''' <summary>
''' One entry of the upload queue, table rTblQ: the record gid, its table and an optional action.
''' </summary>
<Persistent("rTblQ")>
Public Class TableRecord
    Inherits XPLiteObject

    Public Sub New(ByVal session As Session)
        MyBase.New(session)
    End Sub

    <Key(True)>
    Public Property Oid As Integer
    Public Property gid As Guid
    Public Property tbl As Short
    Public Property action As String

    Public Enum eTABELLA
        docTes
        cliente
        articolo
        fidelityPunto
    End Enum
End Class
