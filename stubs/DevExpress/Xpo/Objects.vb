' Stand-in for DevExpress XPO (not to be had here): the persistent base classes (XPBaseObject,
' XPLiteObject) whose public read/write properties are stored by the Session, and
' XPCollection(Of T) with criteria, sorting and a row limit, loaded on first use.
Imports DevExpress.Data.Filtering

Namespace DevExpress.Xpo

    ''' <summary>
    ''' Base of the persistent classes. Stored: the public read/write properties of value types or
    ''' of persistent classes (references, stored as the referenced key).
    ''' </summary>
    Public MustInherit Class XPBaseObject
        Protected Sub New(session As Session)
            Me.Session = session
        End Sub

        Protected Friend ReadOnly Property Session As Session

        ''' <summary>Not yet written to the database.</summary>
        Friend Property IsNewObject As Boolean = True

        ''' <summary>Writes the object at once: INSERT when new, UPDATE otherwise.</summary>
        Public Sub Save()
            Session.SaveObject(Me)
        End Sub

        ''' <summary>Deletes the row at once.</summary>
        Public Sub Delete()
            Session.DeleteObject(Me)
        End Sub

        ''' <summary>The value of the public property with this name; Nothing for an unknown name.</summary>
        Public Function GetMemberValue(propertyName As String) As Object
            Return Me.GetType().GetProperty(propertyName)?.GetValue(Me, Nothing)
        End Function

        Friend Function GetKeyValue() As Object
            Return ClassInfo.Get(Me.GetType()).Key.Property.GetValue(Me, Nothing)
        End Function
    End Class

    ''' <summary>Persistent base without extra service columns; declare a key with &lt;Key&gt;.</summary>
    Public MustInherit Class XPLiteObject
        Inherits XPBaseObject
        Protected Sub New(session As Session)
            MyBase.New(session)
        End Sub
    End Class

    Public Class SortProperty
        Public Sub New(propertyName As String, sortingDirection As DB.SortingDirection)
            Me.PropertyName = propertyName
            Me.Direction = sortingDirection
        End Sub
        Friend ReadOnly Property PropertyName As String
        Friend ReadOnly Property Direction As DB.SortingDirection
    End Class

    ''' <summary>
    ''' The objects of T that meet Criteria, in Sorting order, at most TopReturnedObjects (0: all),
    ''' set before the first use. Loaded on first Count, Item or enumeration when LoadingEnabled,
    ''' or by Load().
    ''' </summary>
    Public Class XPCollection(Of T As XPBaseObject)
        Implements IEnumerable(Of T), IDisposable

        Private ReadOnly _session As Session
        Private _items As List(Of T)

        Public Sub New(session As Session)
            Me.New(session, True)
        End Sub

        Public Sub New(session As Session, loadingEnabled As Boolean)
            _session = session
            Me.LoadingEnabled = loadingEnabled
        End Sub

        Public Sub New(session As Session, criteria As CriteriaOperator)
            Me.New(session, True)
            Me.Criteria = criteria
        End Sub

        Public Property Criteria As CriteriaOperator
        Public ReadOnly Property Sorting As New List(Of SortProperty)
        Public Property TopReturnedObjects As Integer
        ''' <summary>Rows are deleted for real here, so there are no deleted objects to show.</summary>
        Public Property SelectDeleted As Boolean
        Public Property LoadingEnabled As Boolean

        ''' <summary>Reads the objects now (whatever LoadingEnabled says).</summary>
        Public Sub Load()
            _items = _session.LoadObjects(GetType(T), Criteria, Sorting, TopReturnedObjects).Cast(Of T)().ToList()
        End Sub

        Private Function Items() As List(Of T)
            If _items Is Nothing Then
                If Not LoadingEnabled Then Return New List(Of T)()
                Load()
            End If
            Return _items
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return Items().Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As T
            Get
                Return Items()(index)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator(Of T) Implements IEnumerable(Of T).GetEnumerator
            Return Items().GetEnumerator()
        End Function

        Private Function GetEnumerator1() As Collections.IEnumerator Implements Collections.IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class
End Namespace
