' Stand-in for DevExpress XPO (not to be had here): the persistent base classes (XPBaseObject,
' XPLiteObject, XPObject) whose public read/write properties are stored by the Session, and
' XPCollection(Of T) with criteria, sorting and a row limit, loaded on first use.
Imports System.Collections.ObjectModel
Imports DevExpress.Data.Filtering

Namespace DevExpress.Xpo

    ''' <summary>
    ''' Base of the persistent classes. Stored: the public read/write properties of simple types or
    ''' of persistent classes (references, stored as the referenced key), except NonPersistent ones.
    ''' </summary>
    Public MustInherit Class XPBaseObject
        Private ReadOnly _session As Session
        Private _isNew As Boolean = True
        Private _isDeleted As Boolean
        Private _storedKey As Object

        Protected Sub New(session As Session)
            If session Is Nothing Then Throw New ArgumentNullException(NameOf(session))
            _session = session
        End Sub

        Public ReadOnly Property Session As Session
            Get
                Return _session
            End Get
        End Property

        Public ReadOnly Property IsDeleted As Boolean
            Get
                Return _isDeleted
            End Get
        End Property

        ''' <summary>Writes the object at once: INSERT when new, UPDATE otherwise.</summary>
        Public Overridable Sub Save()
            _session.SaveObject(Me)
        End Sub

        ''' <summary>Deletes the row at once.</summary>
        Public Overridable Sub Delete()
            _session.DeleteObject(Me)
        End Sub

        ''' <summary>The value of the public property with this name; Nothing for an unknown or empty name.</summary>
        Public Function GetMemberValue(propertyName As String) As Object
            If String.IsNullOrWhiteSpace(propertyName) Then Return Nothing
            Dim flags = Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance
            Dim p As Reflection.PropertyInfo
            Try
                p = Me.GetType().GetProperty(propertyName, flags)
                If p Is Nothing Then p = Me.GetType().GetProperty(propertyName, flags Or Reflection.BindingFlags.IgnoreCase)
            Catch ex As Reflection.AmbiguousMatchException
                p = Me.GetType().GetProperties(flags).FirstOrDefault(Function(x) x.Name = propertyName)
            End Try
            If p Is Nothing OrElse Not p.CanRead OrElse p.GetIndexParameters().Length > 0 Then Return Nothing
            Return p.GetValue(Me, Nothing)
        End Function

        Friend ReadOnly Property IsNewObject As Boolean
            Get
                Return _isNew
            End Get
        End Property

        ''' <summary>The key of the stored row (the key property may have been changed since).</summary>
        Friend ReadOnly Property StoredKey As Object
            Get
                Return _storedKey
            End Get
        End Property

        Friend Sub MarkStored(key As Object)
            _isNew = False
            _isDeleted = False
            _storedKey = key
        End Sub

        Friend Sub MarkDeleted()
            _isNew = True
            _isDeleted = True
            _storedKey = Nothing
        End Sub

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

    ''' <summary>Persistent base with an Integer key Oid given by the database.</summary>
    Public MustInherit Class XPObject
        Inherits XPBaseObject
        Protected Sub New(session As Session)
            MyBase.New(session)
        End Sub

        <Key(True)>
        Public Property Oid As Integer
    End Class

    Public Class SortProperty
        Public Sub New()
        End Sub
        Public Sub New(propertyName As String, sortingDirection As DB.SortingDirection)
            Me.PropertyName = propertyName
            Me.Direction = sortingDirection
        End Sub
        Public Property PropertyName As String
        Public Property Direction As DB.SortingDirection
    End Class

    Public Class SortingCollection
        Inherits Collection(Of SortProperty)

        Friend Event Changed()

        Protected Overrides Sub InsertItem(index As Integer, item As SortProperty)
            MyBase.InsertItem(index, item)
            RaiseEvent Changed()
        End Sub
        Protected Overrides Sub SetItem(index As Integer, item As SortProperty)
            MyBase.SetItem(index, item)
            RaiseEvent Changed()
        End Sub
        Protected Overrides Sub RemoveItem(index As Integer)
            MyBase.RemoveItem(index)
            RaiseEvent Changed()
        End Sub
        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            RaiseEvent Changed()
        End Sub
    End Class

    ''' <summary>
    ''' The objects of T that meet Criteria, in Sorting order, at most TopReturnedObjects (0: all).
    ''' Loaded on first Count, Item or enumeration when LoadingEnabled, or by Load(); changing
    ''' Criteria, Sorting or TopReturnedObjects loads again on next use.
    ''' </summary>
    Public Class XPCollection(Of T As XPBaseObject)
        Implements IEnumerable(Of T), IDisposable

        Private ReadOnly _session As Session
        Private _criteria As CriteriaOperator
        Private _top As Integer
        Private _items As List(Of T)
        Private WithEvents _sorting As New SortingCollection()

        Public Sub New(session As Session)
            Me.New(session, True)
        End Sub

        Public Sub New(session As Session, loadingEnabled As Boolean)
            If session Is Nothing Then Throw New ArgumentNullException(NameOf(session))
            _session = session
            Me.LoadingEnabled = loadingEnabled
        End Sub

        Public Sub New(session As Session, criteria As CriteriaOperator, ParamArray sortProperties As SortProperty())
            Me.New(session, True)
            _criteria = criteria
            If sortProperties IsNot Nothing Then
                For Each sp In sortProperties
                    _sorting.Add(sp)
                Next
            End If
        End Sub

        Public ReadOnly Property Session As Session
            Get
                Return _session
            End Get
        End Property

        Public Property Criteria As CriteriaOperator
            Get
                Return _criteria
            End Get
            Set(value As CriteriaOperator)
                _criteria = value
                _items = Nothing
            End Set
        End Property

        Public ReadOnly Property Sorting As SortingCollection
            Get
                Return _sorting
            End Get
        End Property

        Public Property TopReturnedObjects As Integer
            Get
                Return _top
            End Get
            Set(value As Integer)
                _top = value
                _items = Nothing
            End Set
        End Property

        ''' <summary>Rows are deleted for real here, so there are no deleted objects to show.</summary>
        Public Property SelectDeleted As Boolean

        Public Property LoadingEnabled As Boolean

        Public ReadOnly Property IsLoaded As Boolean
            Get
                Return _items IsNot Nothing
            End Get
        End Property

        ''' <summary>Reads the objects now (whatever LoadingEnabled says).</summary>
        Public Sub Load()
            _items = _session.LoadObjects(GetType(T), _criteria, _sorting, _top).Cast(Of T)().ToList()
        End Sub

        Public Sub Reload()
            Load()
        End Sub

        Private Function Items() As List(Of T)
            If _items Is Nothing Then
                If Not LoadingEnabled Then Return New List(Of T)()
                Load()
            End If
            Return _items
        End Function

        Private Sub Sorting_Changed() Handles _sorting.Changed
            _items = Nothing
        End Sub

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
            ' A copy, so objects may be deleted while the loop runs.
            Return Items().ToList().GetEnumerator()
        End Function

        Private Function GetEnumerator1() As Collections.IEnumerator Implements Collections.IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            _items = Nothing
        End Sub
    End Class
End Namespace
