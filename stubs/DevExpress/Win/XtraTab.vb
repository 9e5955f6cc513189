' Stand-in for DevExpress.XtraTab (DevExpress WinForms, not to be had here): a tab control made
' of a Panel that shows only its selected page (a Panel too), with a strip of clickable tab
' headers on top unless ShowTabHeader is False. SelectedPageChanging is raised before a switch
' (it may cancel it) and SelectedPageChanged after.
Imports System.ComponentModel
Imports DevExpress.Utils

Namespace DevExpress.XtraTab

    ''' <summary>A page of an XtraTabControl: a Panel with a caption (Text).</summary>
    Public Class XtraTabPage
        Inherits Panel

        Public Sub New()
        End Sub

        Public Sub New(text As String)
            Me.Text = text
        End Sub

        <Browsable(True)>
        Public Overrides Property Text As String
            Get
                Return MyBase.Text
            End Get
            Set(value As String)
                MyBase.Text = value
                Dim tc As XtraTabControl = TabControl
                If tc IsNot Nothing Then tc.Invalidate()
            End Set
        End Property

        Public ReadOnly Property TabControl As XtraTabControl
            Get
                Return TryCast(Parent, XtraTabControl)
            End Get
        End Property

        Public Property PageVisible As Boolean = True
        Public Property PageEnabled As Boolean = True
        Public Property Image As Image
    End Class

    Public Class XtraTabPageCollection
        Inherits System.Collections.ObjectModel.Collection(Of XtraTabPage)

        Private ReadOnly _owner As XtraTabControl

        Friend Sub New(owner As XtraTabControl)
            _owner = owner
        End Sub

        Public Sub AddRange(pages As XtraTabPage())
            If pages Is Nothing Then Return
            For Each p As XtraTabPage In pages
                Add(p)
            Next
        End Sub

        Public Overloads Function Add(text As String) As XtraTabPage
            Dim p As New XtraTabPage(text)
            Add(p)
            Return p
        End Function

        Protected Overrides Sub InsertItem(index As Integer, item As XtraTabPage)
            If item Is Nothing OrElse Contains(item) Then Return
            MyBase.InsertItem(index, item)
            _owner.PageAdded(item)
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            Dim p As XtraTabPage = Me(index)
            MyBase.RemoveItem(index)
            _owner.PageRemoved(p)
        End Sub
    End Class

    Public Class TabPageChangingEventArgs
        Inherits CancelEventArgs

        Public Sub New(prevPage As XtraTabPage, page As XtraTabPage)
            Me.PrevPage = prevPage
            Me.Page = page
        End Sub

        Public ReadOnly Property PrevPage As XtraTabPage
        Public ReadOnly Property Page As XtraTabPage
    End Class

    Public Class TabPageChangedEventArgs
        Inherits EventArgs

        Public Sub New(prevPage As XtraTabPage, page As XtraTabPage)
            Me.PrevPage = prevPage
            Me.Page = page
        End Sub

        Public ReadOnly Property PrevPage As XtraTabPage
        Public ReadOnly Property Page As XtraTabPage
    End Class

    Public Delegate Sub TabPageChangingEventHandler(sender As Object, e As TabPageChangingEventArgs)
    Public Delegate Sub TabPageChangedEventHandler(sender As Object, e As TabPageChangedEventArgs)

    ''' <summary>
    ''' Tab control: a Panel holding its pages, of which only the selected one is visible. Page
    ''' changes made during BeginInit/EndInit raise no events.
    ''' </summary>
    Public Class XtraTabControl
        Inherits Panel
        Implements ISupportInitialize

        Private Const HeaderHeight As Integer = 22

        Private ReadOnly _pages As XtraTabPageCollection
        Private _selected As XtraTabPage
        Private _showTabHeader As DefaultBoolean = DefaultBoolean.Default
        Private _initCount As Integer
        Private ReadOnly _headerRects As New List(Of KeyValuePair(Of XtraTabPage, Rectangle))()

        Public Event SelectedPageChanging As TabPageChangingEventHandler
        Public Event SelectedPageChanged As TabPageChangedEventHandler

        Public Sub New()
            _pages = New XtraTabPageCollection(Me)
            DoubleBuffered = True
            SetStyle(ControlStyles.ResizeRedraw, True)
        End Sub

        Public ReadOnly Property TabPages As XtraTabPageCollection
            Get
                Return _pages
            End Get
        End Property

        Public ReadOnly Property AppearancePage As New DevExpress.XtraLayout.AppearanceTabPage()

        ''' <summary>False hides the header strip; the selected page then fills the control.</summary>
        Public Property ShowTabHeader As DefaultBoolean
            Get
                Return _showTabHeader
            End Get
            Set(value As DefaultBoolean)
                _showTabHeader = value
                PerformLayout()
                Invalidate()
            End Set
        End Property

        Private ReadOnly Property HeadersShown As Boolean
            Get
                Return _showTabHeader <> DefaultBoolean.False
            End Get
        End Property

        ''' <summary>The page shown. It may be set before the page is added to TabPages.</summary>
        Public Property SelectedTabPage As XtraTabPage
            Get
                If _selected IsNot Nothing AndAlso _pages.Contains(_selected) Then Return _selected
                If _pages.Count > 0 Then Return _pages(0)
                Return Nothing
            End Get
            Set(value As XtraTabPage)
                SelectPage(value)
            End Set
        End Property

        Public Property SelectedTabPageIndex As Integer
            Get
                Return _pages.IndexOf(SelectedTabPage)
            End Get
            Set(value As Integer)
                If value >= 0 AndAlso value < _pages.Count Then SelectPage(_pages(value))
            End Set
        End Property

        Private Sub SelectPage(page As XtraTabPage)
            Dim prev As XtraTabPage = SelectedTabPage
            If page Is _selected AndAlso page Is prev Then Return
            Dim raise As Boolean = _initCount = 0 AndAlso page IsNot Nothing AndAlso _pages.Contains(page) AndAlso page IsNot prev
            If raise Then
                Dim e As New TabPageChangingEventArgs(prev, page)
                RaiseEvent SelectedPageChanging(Me, e)
                If e.Cancel Then Return
            End If
            _selected = page
            UpdatePages()
            If raise Then RaiseEvent SelectedPageChanged(Me, New TabPageChangedEventArgs(prev, page))
        End Sub

        Friend Sub PageAdded(page As XtraTabPage)
            If page.Parent IsNot Me Then Controls.Add(page)
            UpdatePages()
        End Sub

        Friend Sub PageRemoved(page As XtraTabPage)
            If page.Parent Is Me Then Controls.Remove(page)
            If _selected Is page Then _selected = Nothing
            UpdatePages()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            _initCount += 1
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            If _initCount > 0 Then _initCount -= 1
            UpdatePages()
        End Sub

        ''' <summary>The room of the pages: the client area below the header strip.</summary>
        Public Overrides ReadOnly Property DisplayRectangle As Rectangle
            Get
                Dim r As Rectangle = ClientRectangle
                If HeadersShown Then r = Rectangle.FromLTRB(r.Left + 1, r.Top + HeaderHeight, r.Right - 1, r.Bottom - 1)
                If r.Width < 0 Then r.Width = 0
                If r.Height < 0 Then r.Height = 0
                Return r
            End Get
        End Property

        Private Sub UpdatePages()
            Dim sel As XtraTabPage = SelectedTabPage
            Dim area As Rectangle = DisplayRectangle
            For Each p As XtraTabPage In _pages
                p.Bounds = area
                p.Visible = (p Is sel)
            Next
            If sel IsNot Nothing Then sel.BringToFront()
            Invalidate()
        End Sub

        Protected Overrides Sub OnLayout(levent As LayoutEventArgs)
            MyBase.OnLayout(levent)
            Dim area As Rectangle = DisplayRectangle
            For Each p As XtraTabPage In _pages
                If p.Bounds <> area Then p.Bounds = area
            Next
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            _headerRects.Clear()
            If Not HeadersShown Then Return
            Dim g As Graphics = e.Graphics
            Dim sel As XtraTabPage = SelectedTabPage
            Dim area As Rectangle = DisplayRectangle
            Using pen As New Pen(SystemColors.ControlDark)
                g.DrawRectangle(pen, area.X - 1, area.Y - 1, area.Width + 1, area.Height + 1)
            End Using
            Dim x As Integer = 2
            For Each p As XtraTabPage In _pages
                If Not p.PageVisible Then Continue For
                Dim w As Integer = Math.Max(40, TextRenderer.MeasureText(If(p.Text, String.Empty), Font).Width + 16)
                Dim r As New Rectangle(x, If(p Is sel, 0, 2), w, HeaderHeight - If(p Is sel, 0, 2))
                Using b As New SolidBrush(If(p Is sel, SystemColors.Window, SystemColors.Control))
                    g.FillRectangle(b, r)
                End Using
                Using pen As New Pen(SystemColors.ControlDark)
                    g.DrawLine(pen, r.Left, r.Bottom, r.Left, r.Top)
                    g.DrawLine(pen, r.Left, r.Top, r.Right - 1, r.Top)
                    g.DrawLine(pen, r.Right - 1, r.Top, r.Right - 1, r.Bottom)
                End Using
                TextRenderer.DrawText(g, p.Text, Font, r, ForeColor, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.SingleLine Or TextFormatFlags.NoPrefix)
                _headerRects.Add(New KeyValuePair(Of XtraTabPage, Rectangle)(p, r))
                x += w
            Next
        End Sub

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            If e.Button <> MouseButtons.Left Then Return
            For Each kv As KeyValuePair(Of XtraTabPage, Rectangle) In _headerRects
                If kv.Value.Contains(e.Location) AndAlso kv.Key.PageEnabled Then
                    SelectPage(kv.Key)
                    Return
                End If
            Next
        End Sub
    End Class

End Namespace
