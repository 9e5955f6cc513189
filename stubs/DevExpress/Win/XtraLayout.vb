' Stand-in for DevExpress.XtraLayout (DevExpress WinForms, not to be had here): a LayoutControl
' (a Panel) that really places its items' controls. Each item's Location and Size, as the
' designer set them, are relative to its group; the control puts each item's Control in the
' item's bounds (less a 2 px margin and the room of its caption, which it draws), scales the
' items of a group to the room the group has, draws the tab headers of a TabbedControlGroup, and
' shows only the controls of the selected tab page. The program's groups have no frames.
Imports System.ComponentModel
Imports DevExpress.Utils
Imports DevExpress.XtraEditors

Namespace DevExpress.XtraLayout

    Public Enum TextAlignModeGroup
        AlignLocal = 1
    End Enum

    Public Class OptionsItemText
        Public Property TextAlignMode As TextAlignModeGroup
        Public Property TextToControlDistance As Integer
    End Class

    Public Class OptionsCustomizationForm
        Public Property DesignTimeCustomizationFormPositionAndSize As Nullable(Of Rectangle)
    End Class

    Public Class AppearanceTabPage
        Public ReadOnly Property Header As New AppearanceObject()
        Public ReadOnly Property HeaderActive As New AppearanceObject()
        Public ReadOnly Property HeaderDisabled As New AppearanceObject()
        Public ReadOnly Property HeaderHotTracked As New AppearanceObject()
        Public ReadOnly Property PageClient As New AppearanceObject()
    End Class

    Public Class OptionsPrintItem
        Public ReadOnly Property AppearanceItem As New AppearanceObject()
        Public ReadOnly Property AppearanceItemControl As New AppearanceObject()
        Public ReadOnly Property AppearanceItemText As New AppearanceObject()
    End Class

    Public Class OptionsPrintGroup
        Inherits OptionsPrintItem
        Public ReadOnly Property AppearanceGroupCaption As New AppearanceObject()
    End Class

    ' ---------------------------------------------------------------------------------------
    ' Items
    ' ---------------------------------------------------------------------------------------

    ''' <summary>
    ''' What all layout items share: name, caption and bounds relative to the parent group.
    ''' Designers call BeginInit/EndInit on every item.
    ''' </summary>
    Public MustInherit Class BaseLayoutItem
        Implements ISupportInitialize

        Public Property Name As String
        Public Property CustomizationFormText As String
        Public Property Text As String
        Public Property TextVisible As Boolean = True
        Public Property TextSize As Size
        Public Property Location As Point
        Public Property Size As Size
        Public ReadOnly Property AppearanceItemCaption As New AppearanceObject()

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>An item that shows one control, with a caption beside or above it.</summary>
    Public Class LayoutControlItem
        Inherits BaseLayoutItem

        Public Property Control As Control
        Public Property ControlAlignment As ContentAlignment = ContentAlignment.MiddleCenter
        Public Property TextLocation As Locations
        Public Property TextToControlDistance As Integer
        Public ReadOnly Property AppearanceItemCaptionDisabled As New AppearanceObject()
        Public ReadOnly Property OptionsPrint As New OptionsPrintItem()
    End Class

    ''' <summary>Blank room in a layout.</summary>
    Public Class EmptySpaceItem
        Inherits BaseLayoutItem

        Public Property AllowHotTrack As Boolean
    End Class

    ''' <summary>A group of items.</summary>
    Public Class LayoutControlGroup
        Inherits BaseLayoutItem

        Public ReadOnly Property Items As New List(Of BaseLayoutItem)()
        Public Property GroupBordersVisible As Boolean
        Public Property EnableIndentsWithoutBorders As DefaultBoolean = DefaultBoolean.Default
        Public ReadOnly Property OptionsItemText As New OptionsItemText()
        Public ReadOnly Property AppearanceGroup As New AppearanceObject()
        Public ReadOnly Property AppearanceTabPage As New AppearanceTabPage()
        Public ReadOnly Property OptionsPrint As New OptionsPrintGroup()
    End Class

    ''' <summary>Groups shown one at a time under tab headers.</summary>
    Public Class TabbedControlGroup
        Inherits BaseLayoutItem

        ''' <summary>The pages: LayoutControlGroups.</summary>
        Public ReadOnly Property TabPages As New List(Of BaseLayoutItem)()
        Public Property SelectedTabPage As LayoutControlGroup
    End Class

    ' ---------------------------------------------------------------------------------------
    ' The layout control
    ' ---------------------------------------------------------------------------------------

    ''' <summary>
    ''' A Panel that lays out its Root group's items: see the top of this file. Layout runs on
    ''' EndInit, on every resize and when a tab header is clicked.
    ''' </summary>
    Public Class LayoutControl
        Inherits Panel
        Implements ISupportInitialize, IStyleController

        ' Room around the items of a group that keeps its indents without borders (the root).
        Private Const IndentWithoutBorders As Integer = 10
        ' Margin between an item's bounds and its control.
        Private Const ItemMargin As Integer = 2
        ' Room around the items of a tab page, and the height of the tab headers.
        Private Const FramePadding As Integer = 12
        Private Const TabHeaderHeight As Integer = 23

        Private _initializing As Boolean
        Private _arranging As Boolean

        Private ReadOnly _captions As New List(Of CaptionPaint)()
        Private ReadOnly _tabs As New List(Of TabPaint)()

        Private Class CaptionPaint
            Public Text As String
            Public Bounds As Rectangle
            Public Flags As TextFormatFlags
        End Class

        Private Class TabPaint
            Public Group As TabbedControlGroup
            Public Page As LayoutControlGroup
            Public Header As Rectangle
            Public PageArea As Rectangle
        End Class

        Public Sub New()
            DoubleBuffered = True
            SetStyle(ControlStyles.ResizeRedraw, True)
        End Sub

        Public ReadOnly Property OptionsCustomizationForm As New OptionsCustomizationForm()

        ''' <summary>The top group of the layout.</summary>
        Public Property Root As LayoutControlGroup

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            _initializing = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            _initializing = False
            ArrangeItems()
        End Sub

        Protected Overrides Sub OnLayout(levent As LayoutEventArgs)
            MyBase.OnLayout(levent)
            If Not _initializing Then ArrangeItems()
        End Sub

        ''' <summary>Places every item's control and records what OnPaint draws.</summary>
        Private Sub ArrangeItems()
            If _arranging OrElse Root Is Nothing Then Return
            _arranging = True
            Try
                _captions.Clear()
                _tabs.Clear()
                Dim client As Rectangle = DisplayRectangle
                If client.Width <= 0 OrElse client.Height <= 0 Then Return
                ArrangeItem(Root, client, True, 0)
            Finally
                _arranging = False
            End Try
            Invalidate()
        End Sub

        Private Shared Function ShowsCaption(item As BaseLayoutItem) As Boolean
            Return TypeOf item Is LayoutControlItem AndAlso item.TextVisible AndAlso Not String.IsNullOrEmpty(item.Text)
        End Function

        ''' <summary>Lays out the items of a group inside the given room, scaled to fit it.</summary>
        Private Sub ArrangeGroupContent(group As LayoutControlGroup, content As Rectangle, visible As Boolean)
            Dim items As List(Of BaseLayoutItem) = group.Items
            Dim sx As Double = content.Width / CDbl(items.Max(Function(it) it.Location.X + it.Size.Width))
            Dim sy As Double = content.Height / CDbl(items.Max(Function(it) it.Location.Y + it.Size.Height))

            ' Side captions of a group line up: all take the widest one's room.
            Dim captionWidth As Integer = 0
            For Each it As BaseLayoutItem In items
                If ShowsCaption(it) AndAlso CType(it, LayoutControlItem).TextLocation <> Locations.Top Then
                    captionWidth = Math.Max(captionWidth, Math.Max(it.TextSize.Width, TextRenderer.MeasureText(it.Text, Font).Width))
                End If
            Next

            For Each it As BaseLayoutItem In items
                Dim x0 As Integer = content.X + CInt(Math.Round(it.Location.X * sx))
                Dim y0 As Integer = content.Y + CInt(Math.Round(it.Location.Y * sy))
                Dim x1 As Integer = content.X + CInt(Math.Round((it.Location.X + it.Size.Width) * sx))
                Dim y1 As Integer = content.Y + CInt(Math.Round((it.Location.Y + it.Size.Height) * sy))
                ArrangeItem(it, Rectangle.FromLTRB(x0, y0, x1, y1), visible, captionWidth)
            Next
        End Sub

        Private Sub ArrangeItem(item As BaseLayoutItem, bounds As Rectangle, visible As Boolean, captionWidth As Integer)
            If TypeOf item Is LayoutControlItem Then
                PlaceControlItem(CType(item, LayoutControlItem), bounds, visible, captionWidth)
            ElseIf TypeOf item Is TabbedControlGroup Then
                ArrangeTabbedGroup(CType(item, TabbedControlGroup), bounds, visible)
            ElseIf TypeOf item Is LayoutControlGroup Then
                Dim group As LayoutControlGroup = CType(item, LayoutControlGroup)
                Dim content As Rectangle = bounds
                If group.EnableIndentsWithoutBorders = DefaultBoolean.True Then content = Rectangle.Inflate(bounds, -IndentWithoutBorders, -IndentWithoutBorders)
                ArrangeGroupContent(group, content, visible)
            End If
            ' Empty space holds nothing.
        End Sub

        Private Sub ArrangeTabbedGroup(tabbed As TabbedControlGroup, bounds As Rectangle, visible As Boolean)
            Dim outer As Rectangle = Rectangle.Inflate(bounds, -ItemMargin, -ItemMargin)
            Dim pageArea As Rectangle = Rectangle.FromLTRB(outer.Left, outer.Top + TabHeaderHeight, outer.Right, outer.Bottom)

            If visible Then
                Dim x As Integer = outer.Left
                For Each page As LayoutControlGroup In tabbed.TabPages
                    Dim w As Integer = Math.Max(40, TextRenderer.MeasureText(page.Text, Font).Width + 16)
                    _tabs.Add(New TabPaint With {.Group = tabbed, .Page = page, .Header = New Rectangle(x, outer.Top, w, TabHeaderHeight + 1), .PageArea = pageArea})
                    x += w
                Next
            End If

            ' The page's items lie inside the page area, with the usual padding.
            Dim content As Rectangle = Rectangle.FromLTRB(pageArea.Left + FramePadding - ItemMargin, pageArea.Top + FramePadding, pageArea.Right - FramePadding + ItemMargin, pageArea.Bottom - FramePadding + ItemMargin)
            For Each page As LayoutControlGroup In tabbed.TabPages
                ArrangeGroupContent(page, content, visible AndAlso page Is tabbed.SelectedTabPage)
            Next
        End Sub

        Private Sub PlaceControlItem(item As LayoutControlItem, bounds As Rectangle, visible As Boolean, captionWidth As Integer)
            Dim inner As Rectangle = Rectangle.Inflate(bounds, -ItemMargin, -ItemMargin)
            Dim controlRect As Rectangle = inner

            If ShowsCaption(item) Then
                Dim measured As Size = TextRenderer.MeasureText(item.Text, Font)
                Dim flags As TextFormatFlags = TextFormatFlags.NoPrefix Or TextFormatFlags.EndEllipsis Or TextFormatFlags.SingleLine Or TextFormatFlags.Left
                Dim captionRect As Rectangle
                If item.TextLocation = Locations.Top Then
                    Dim h As Integer = Math.Max(item.TextSize.Height, measured.Height)
                    captionRect = New Rectangle(inner.Left, inner.Top, inner.Width, h)
                    controlRect = Rectangle.FromLTRB(inner.Left, inner.Top + h + 3, inner.Right, inner.Bottom)
                    flags = flags Or TextFormatFlags.Bottom
                Else
                    Dim w As Integer = Math.Max(captionWidth, Math.Max(item.TextSize.Width, measured.Width))
                    captionRect = New Rectangle(inner.Left, inner.Top, w, inner.Height)
                    controlRect = Rectangle.FromLTRB(inner.Left + w + 5, inner.Top, inner.Right, inner.Bottom)
                    flags = flags Or TextFormatFlags.VerticalCenter
                End If
                If visible Then _captions.Add(New CaptionPaint With {.Text = item.Text, .Bounds = captionRect, .Flags = flags})
            End If

            Dim ctl As Control = item.Control
            controlRect.Width = Math.Max(0, controlRect.Width)
            controlRect.Height = Math.Max(0, controlRect.Height)
            ctl.Bounds = controlRect
            ' A control that keeps its own height (a one-line text box) is centred in the room.
            If ctl.Height < controlRect.Height AndAlso item.ControlAlignment <> ContentAlignment.TopLeft Then
                ctl.Top = controlRect.Top + (controlRect.Height - ctl.Height) \ 2
            End If
            ctl.Visible = visible
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g As Graphics = e.Graphics
            Using pen As New Pen(SystemColors.ControlDark)
                For Each t As TabPaint In _tabs
                    g.DrawRectangle(pen, t.PageArea.X, t.PageArea.Y, t.PageArea.Width - 1, t.PageArea.Height - 1)
                Next
                For Each t As TabPaint In _tabs
                    Dim selected As Boolean = t.Page Is t.Group.SelectedTabPage
                    Dim r As Rectangle = t.Header
                    If Not selected Then r = Rectangle.FromLTRB(r.Left, r.Top + 2, r.Right, r.Bottom - 1)
                    Using b As New SolidBrush(If(selected, SystemColors.Window, SystemColors.Control))
                        g.FillRectangle(b, r)
                    End Using
                    g.DrawLine(pen, r.Left, r.Bottom - 1, r.Left, r.Top)
                    g.DrawLine(pen, r.Left, r.Top, r.Right - 1, r.Top)
                    g.DrawLine(pen, r.Right - 1, r.Top, r.Right - 1, r.Bottom - 1)
                    TextRenderer.DrawText(g, t.Page.Text, Font, r, ForeColor,
                                          TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.NoPrefix Or TextFormatFlags.SingleLine)
                Next
            End Using

            For Each c As CaptionPaint In _captions
                TextRenderer.DrawText(g, c.Text, Font, c.Bounds, ForeColor, c.Flags)
            Next
        End Sub

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            If e.Button <> MouseButtons.Left Then Return
            For Each t As TabPaint In _tabs
                If t.Header.Contains(e.Location) AndAlso t.Page IsNot t.Group.SelectedTabPage Then
                    t.Group.SelectedTabPage = t.Page
                    ArrangeItems()
                    Return
                End If
            Next
        End Sub
    End Class

End Namespace
