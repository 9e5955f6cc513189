' Stand-in for DevExpress.XtraGrid (DevExpress WinForms, not to be had here): a GridControl on a
' read-only DataGridView that shows the columns its main GridView declares (visible ones, in
' VisibleIndex order, headed by Caption) filled from the rows of its DataSource (a list of
' objects): each cell is the row's property named by the column's FieldName; a field the row
' lacks shows blank.
Imports System.Collections
Imports System.ComponentModel
Imports DevExpress.Utils
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid

Namespace DevExpress.XtraGrid

    ''' <summary>The grid: see the top of this file. Columns and rows are made when DataSource is set.</summary>
    Public Class GridControl
        Inherits DataGridView

        Private _dataSource As Object

        Public Sub New()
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

        Public ReadOnly Property ViewCollection As New List(Of BaseView)()

        Public Property MainView As BaseView

        ''' <summary>The rows shown: a list of objects, or Nothing for none.</summary>
        Public Shadows Property DataSource As Object
            Get
                Return _dataSource
            End Get
            Set(value As Object)
                _dataSource = value
                Columns.Clear()
                Rows.Clear()
                Dim shown As List(Of GridColumn) = CType(MainView, GridView).Columns.Where(Function(c) c.Visible).OrderBy(Function(c) c.VisibleIndex).ToList()
                For Each c As GridColumn In shown
                    Dim col As New DataGridViewTextBoxColumn() With {.HeaderText = c.Caption}
                    Dim ap As AppearanceObject = c.AppearanceCell
                    If ap.Options.UseFont Then col.DefaultCellStyle.Font = New Font(Font, Font.Style Or ap.FontStyleDelta)
                    If ap.Options.UseTextOptions AndAlso ap.TextOptions.HAlignment = HorzAlignment.Center Then
                        col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    End If
                    Columns.Add(col)
                Next
                If value Is Nothing Then Return
                For Each item As Object In CType(value, IEnumerable)
                    Dim props As PropertyDescriptorCollection = TypeDescriptor.GetProperties(item)
                    Rows.Add(shown.Select(Function(c) CStr(props.Find(c.FieldName, True)?.GetValue(item))).ToArray())
                Next
            End Set
        End Property
    End Class

End Namespace

Namespace DevExpress.XtraGrid.Views.Base

    ''' <summary>A view of a grid's data. Designers call BeginInit/EndInit on it.</summary>
    Public Class BaseView
        Implements ISupportInitialize

        Public Property Name As String
        Public Property GridControl As GridControl

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace

Namespace DevExpress.XtraGrid.Views.Grid

    Public Class GridOptionsView
        Public Property ShowGroupPanel As Boolean
    End Class

    Public Class GridView
        Inherits BaseView

        Public ReadOnly Property Columns As New List(Of GridColumn)()
        Public ReadOnly Property OptionsView As New GridOptionsView()
    End Class

End Namespace

Namespace DevExpress.XtraGrid.Columns

    ''' <summary>A column of a grid view: the field it shows, its caption and its place.</summary>
    Public Class GridColumn
        Public Property Name As String
        Public Property Caption As String
        Public Property FieldName As String
        Public Property Visible As Boolean
        Public Property VisibleIndex As Integer
        Public ReadOnly Property AppearanceCell As New AppearanceObject()
    End Class

End Namespace
