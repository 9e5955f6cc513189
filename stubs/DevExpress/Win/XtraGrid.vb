' Stand-in for DevExpress.XtraGrid (DevExpress WinForms, not to be had here): a GridControl on a
' read-only DataGridView that shows the columns its main GridView declares (visible ones, in
' VisibleIndex order, headed by Caption) filled from the rows of its DataSource (a list of
' objects, or anything enumerable): each cell is the row's property named by the column's
' FieldName, passed through the column's DisplayFormat; a field the row lacks shows blank.
Imports System.Collections
Imports System.ComponentModel
Imports DevExpress.Utils
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid

Namespace DevExpress.XtraGrid

    Public Class ViewCollection
        Inherits System.Collections.ObjectModel.Collection(Of BaseView)

        Private ReadOnly _grid As GridControl

        Friend Sub New(grid As GridControl)
            _grid = grid
        End Sub

        Public Sub AddRange(views As BaseView())
            If views Is Nothing Then Return
            For Each v As BaseView In views
                If v IsNot Nothing AndAlso Not Contains(v) Then Add(v)
            Next
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As BaseView)
            MyBase.InsertItem(index, item)
            If item IsNot Nothing AndAlso item.GridControl Is Nothing Then item.GridControl = _grid
        End Sub
    End Class

    ''' <summary>The grid: see the top of this file.</summary>
    Public Class GridControl
        Inherits DataGridView

        Private _dataSource As Object
        Private _mainView As BaseView
        Private ReadOnly _views As ViewCollection

        Public Sub New()
            _views = New ViewCollection(Me)
            AutoGenerateColumns = False
            AllowUserToAddRows = False
            AllowUserToDeleteRows = False
            AllowUserToResizeRows = False
            [ReadOnly] = True
            RowHeadersVisible = False
            SelectionMode = DataGridViewSelectionMode.FullRowSelect
            MultiSelect = False
            BackgroundColor = SystemColors.Window
            AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        End Sub

        Public ReadOnly Property ViewCollection As ViewCollection
            Get
                Return _views
            End Get
        End Property

        Public Property MainView As BaseView
            Get
                Return _mainView
            End Get
            Set(value As BaseView)
                _mainView = value
                If value IsNot Nothing Then
                    If value.GridControl Is Nothing Then value.GridControl = Me
                    If Not _views.Contains(value) Then _views.Add(value)
                End If
                RefreshGrid()
            End Set
        End Property

        Public ReadOnly Property DefaultView As BaseView
            Get
                Return _mainView
            End Get
        End Property

        ''' <summary>The rows shown: a list (or any enumerable) of objects, or Nothing for none.</summary>
        Public Shadows Property DataSource As Object
            Get
                Return _dataSource
            End Get
            Set(value As Object)
                _dataSource = value
                RefreshGrid()
            End Set
        End Property

        Public Shadows Property DataMember As String = String.Empty

        Public Sub RefreshDataSource()
            RefreshGrid()
        End Sub

        ''' <summary>Rebuilds the columns from the main view and the rows from the data source.</summary>
        Friend Sub RefreshGrid()
            Dim view As GridView = TryCast(_mainView, GridView)
            Columns.Clear()
            Rows.Clear()
            If view Is Nothing Then Return

            Dim shown As New List(Of GridColumn)()
            For Each c As GridColumn In view.Columns
                If c.Visible AndAlso c.VisibleIndex >= 0 Then shown.Add(c)
            Next
            shown = shown.OrderBy(Function(c) c.VisibleIndex).ToList()

            For Each c As GridColumn In shown
                Dim col As New DataGridViewTextBoxColumn()
                col.Name = If(String.IsNullOrEmpty(c.Name), c.FieldName, c.Name)
                col.HeaderText = If(String.IsNullOrEmpty(c.Caption), c.FieldName, c.Caption)
                col.SortMode = DataGridViewColumnSortMode.Automatic
                If c.Width > 0 Then
                    col.FillWeight = c.Width
                    col.MinimumWidth = 20
                End If
                Dim ap As AppearanceObject = c.AppearanceCell
                If ap.Options.UseFont OrElse ap.FontStyleDelta <> FontStyle.Regular OrElse ap.FontSizeDelta <> 0 Then
                    col.DefaultCellStyle.Font = ap.GetFont(Font)
                End If
                If ap.Options.UseForeColor AndAlso Not ap.ForeColor.IsEmpty Then col.DefaultCellStyle.ForeColor = ap.ForeColor
                If ap.Options.UseBackColor AndAlso Not ap.BackColor.IsEmpty Then col.DefaultCellStyle.BackColor = ap.BackColor
                If ap.Options.UseTextOptions Then
                    Select Case ap.TextOptions.HAlignment
                        Case HorzAlignment.Near : col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        Case HorzAlignment.Center : col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                        Case HorzAlignment.Far : col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    End Select
                End If
                col.Tag = c
                Columns.Add(col)
            Next

            If shown.Count = 0 OrElse _dataSource Is Nothing Then Return
            Dim rowsSource As IEnumerable = TryCast(_dataSource, IEnumerable)
            If TypeOf _dataSource Is IListSource Then rowsSource = CType(_dataSource, IListSource).GetList()
            If rowsSource Is Nothing OrElse TypeOf _dataSource Is String Then Return

            For Each item As Object In rowsSource
                Dim values(shown.Count - 1) As Object
                Dim props As PropertyDescriptorCollection = If(item Is Nothing, Nothing, TypeDescriptor.GetProperties(item))
                For i As Integer = 0 To shown.Count - 1
                    Dim value As Object = Nothing
                    If props IsNot Nothing AndAlso Not String.IsNullOrEmpty(shown(i).FieldName) Then
                        Dim pd As PropertyDescriptor = props.Find(shown(i).FieldName, True)
                        If pd IsNot Nothing Then value = pd.GetValue(item)
                    End If
                    values(i) = shown(i).DisplayFormat.GetDisplayText(value)
                Next
                Rows.Add(values)
            Next
        End Sub

        Public Property UseEmbeddedNavigator As Boolean
    End Class

End Namespace

Namespace DevExpress.XtraGrid.Views.Base

    ''' <summary>A view of a grid's data. Designers call BeginInit/EndInit on it.</summary>
    Public Class BaseView
        Inherits Component
        Implements ISupportInitialize

        Private _grid As GridControl
        Private _initCount As Integer

        Public Property Name As String = String.Empty

        Public Property GridControl As GridControl
            Get
                Return _grid
            End Get
            Set(value As GridControl)
                _grid = value
                Changed()
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            _initCount += 1
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            If _initCount > 0 Then _initCount -= 1
            Changed()
        End Sub

        ''' <summary>Shows the view's current settings in its grid.</summary>
        Protected Friend Sub Changed()
            If _initCount > 0 OrElse _grid Is Nothing Then Return
            If _grid.MainView Is Me Then _grid.RefreshGrid()
        End Sub

        Public Sub RefreshData()
            Changed()
        End Sub
    End Class

    Public Class ColumnView
        Inherits BaseView
    End Class

End Namespace

Namespace DevExpress.XtraGrid.Views.Grid

    Public Class GridOptionsView
        Public Property ShowGroupPanel As Boolean = True
        Public Property ShowIndicator As Boolean = True
        Public Property ColumnAutoWidth As Boolean = True
        Public Property ShowAutoFilterRow As Boolean
        Public Property ShowFooter As Boolean
        Public Property EnableAppearanceEvenRow As Boolean
        Public Property EnableAppearanceOddRow As Boolean
    End Class

    Public Class GridOptionsBehavior
        Public Property Editable As Boolean = True
        Public Property [ReadOnly] As Boolean
    End Class

    Public Class GridColumnCollection
        Inherits System.Collections.ObjectModel.Collection(Of GridColumn)

        Private ReadOnly _view As GridView

        Friend Sub New(view As GridView)
            _view = view
        End Sub

        Public Sub AddRange(columns As GridColumn())
            If columns Is Nothing Then Return
            For Each c As GridColumn In columns
                Add(c)
            Next
        End Sub

        ''' <summary>The column showing the given field, or Nothing.</summary>
        Default Public Overloads ReadOnly Property Item(fieldName As String) As GridColumn
            Get
                For Each c As GridColumn In Me
                    If String.Equals(c.FieldName, fieldName, StringComparison.OrdinalIgnoreCase) Then Return c
                Next
                Return Nothing
            End Get
        End Property

        Public Function ColumnByFieldName(fieldName As String) As GridColumn
            Return Item(fieldName)
        End Function

        Protected Overrides Sub InsertItem(index As Integer, item As GridColumn)
            If item Is Nothing Then Return
            MyBase.InsertItem(index, item)
            item.View = _view
            _view.RefreshData()
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            MyBase.RemoveItem(index)
            _view.RefreshData()
        End Sub
    End Class

    Public Class GridView
        Inherits Views.Base.ColumnView

        Private ReadOnly _columns As GridColumnCollection

        Public Sub New()
            _columns = New GridColumnCollection(Me)
        End Sub

        Public Sub New(grid As GridControl)
            Me.New()
            Me.GridControl = grid
        End Sub

        Public ReadOnly Property Columns As GridColumnCollection
            Get
                Return _columns
            End Get
        End Property

        Public ReadOnly Property OptionsView As New GridOptionsView()
        Public ReadOnly Property OptionsBehavior As New GridOptionsBehavior()
    End Class

End Namespace

Namespace DevExpress.XtraGrid.Columns

    ''' <summary>A column of a grid view: the field it shows, its caption and its place.</summary>
    Public Class GridColumn
        Inherits Component

        Private _caption As String = String.Empty
        Private _fieldName As String = String.Empty
        Private _visible As Boolean
        Private _visibleIndex As Integer = -1
        Private _width As Integer = 75

        Friend View As DevExpress.XtraGrid.Views.Grid.GridView

        Public Property Name As String = String.Empty

        Private Sub Changed()
            If View IsNot Nothing Then View.RefreshData()
        End Sub

        Public Property Caption As String
            Get
                Return _caption
            End Get
            Set(value As String)
                _caption = If(value, String.Empty)
                Changed()
            End Set
        End Property

        Public Property FieldName As String
            Get
                Return _fieldName
            End Get
            Set(value As String)
                _fieldName = If(value, String.Empty)
                Changed()
            End Set
        End Property

        ''' <summary>Setting it True gives the column the next free VisibleIndex (as in DevExpress).</summary>
        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value
                If value AndAlso _visibleIndex < 0 Then _visibleIndex = If(View Is Nothing, 0, View.Columns.Where(Function(c) c.Visible AndAlso c IsNot Me).Count())
                If Not value Then _visibleIndex = -1
                Changed()
            End Set
        End Property

        ''' <summary>The column's place among the shown ones; -1 hides it.</summary>
        Public Property VisibleIndex As Integer
            Get
                Return _visibleIndex
            End Get
            Set(value As Integer)
                _visibleIndex = value
                _visible = value >= 0
                Changed()
            End Set
        End Property

        Public Property Width As Integer
            Get
                Return _width
            End Get
            Set(value As Integer)
                _width = value
                Changed()
            End Set
        End Property

        Public ReadOnly Property DisplayFormat As New FormatInfo()
        Public ReadOnly Property AppearanceCell As New AppearanceObject()
        Public ReadOnly Property AppearanceHeader As New AppearanceObject()
        Public ReadOnly Property OptionsColumn As New OptionsColumn()

        Public ReadOnly Property AbsoluteIndex As Integer
            Get
                Return If(View Is Nothing, -1, View.Columns.IndexOf(Me))
            End Get
        End Property
    End Class

    Public Class OptionsColumn
        Public Property AllowEdit As Boolean = True
        Public Property [ReadOnly] As Boolean
        Public Property AllowSort As DefaultBoolean = DefaultBoolean.Default
    End Class

End Namespace
