' Stand-in for DevExpress.XtraLayout (DevExpress WinForms, not to be had here): a LayoutControl
' (a Panel) that really places its items' controls. Each item's Location and Size, as the
' designer set them, are relative to its group; the control puts each item's Control in the
' item's bounds (less a 2 px margin and the room of its caption, which it draws), scales the
' items of a group to the room the group has, draws group frames and the tab headers of a
' TabbedControlGroup, and shows only the controls of the selected tab page.
Imports System.ComponentModel
Imports DevExpress.Utils
Imports DevExpress.XtraEditors

Namespace DevExpress.XtraLayout

    Public Enum TextAlignModeGroup
        UseParentOptions = 0
        AlignLocal = 1
        AlignWithChildren = 2
        CustomSize = 3
        AutoSize = 4
    End Enum

    Public Enum TextAlignModeItem
        UseParentOptions = 0
        CustomSize = 1
        AutoSize = 2
    End Enum

    Public Enum TextAlignMode
        AlignInLayoutControl = 0
        AlignInGroups = 1
        AlignInGroupsRecursive = 2
        CustomSize = 3
        AutoSize = 4
    End Enum

    Public Class OptionsItemText
        Public Property TextAlignMode As TextAlignModeGroup = TextAlignModeGroup.UseParentOptions
        ''' <summary>-1 (the default) means the usual distance.</summary>
        Public Property TextToControlDistance As Integer = -1
    End Class

    Public Class LayoutControlOptionsItemText
        Public Property TextAlignMode As TextAlignMode = TextAlignMode.AlignInLayoutControl
        Public Property TextToControlDistance As Integer = -1
    End Class

    Public Class OptionsCustomizationForm
        Public Property DesignTimeCustomizationFormPositionAndSize As Nullable(Of Rectangle)
        Public Property ShowPropertyGrid As Boolean
        Public Property ShowLoadButton As Boolean = True
        Public Property ShowSaveButton As Boolean = True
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
        Public Property AllowPrint As Boolean = True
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
        Inherits Component
        Implements ISupportInitialize

        Private _text As String = String.Empty
        Private _textVisible As Boolean = True
        Private _location As Point
        Private _size As Size
        Private _textSize As Size
        Private _textLocation As Locations = Locations.Default
        Private _textToControlDistance As Integer = -1
        Private _visible As Boolean = True

        Friend ParentItem As BaseLayoutItem
        Friend OwnerControl As LayoutControl

        Public Property Name As String = String.Empty
        Public Property CustomizationFormText As String = String.Empty
        Public Property AllowHotTrack As Boolean = True
        Public Property Tag As Object

        Public ReadOnly Property AppearanceItemCaption As New AppearanceObject()
        Public ReadOnly Property AppearanceItemCaptionDisabled As New AppearanceObject()

        Public Property Text As String
            Get
                Return _text
            End Get
            Set(value As String)
                _text = If(value, String.Empty)
                Changed()
            End Set
        End Property

        Public Overridable Property TextVisible As Boolean
            Get
                Return _textVisible
            End Get
            Set(value As Boolean)
                _textVisible = value
                Changed()
            End Set
        End Property

        Public Property Location As Point
            Get
                Return _location
            End Get
            Set(value As Point)
                _location = value
                Changed()
            End Set
        End Property

        Public Property Size As Size
            Get
                Return _size
            End Get
            Set(value As Size)
                _size = value
                Changed()
            End Set
        End Property

        Public Property X As Integer
            Get
                Return _location.X
            End Get
            Set(value As Integer)
                Location = New Point(value, _location.Y)
            End Set
        End Property

        Public Property Y As Integer
            Get
                Return _location.Y
            End Get
            Set(value As Integer)
                Location = New Point(_location.X, value)
            End Set
        End Property

        Public Property Width As Integer
            Get
                Return _size.Width
            End Get
            Set(value As Integer)
                Size = New Size(value, _size.Height)
            End Set
        End Property

        Public Property Height As Integer
            Get
                Return _size.Height
            End Get
            Set(value As Integer)
                Size = New Size(_size.Width, value)
            End Set
        End Property

        Public ReadOnly Property Bounds As Rectangle
            Get
                Return New Rectangle(_location, _size)
            End Get
        End Property

        Public Property TextSize As Size
            Get
                Return _textSize
            End Get
            Set(value As Size)
                _textSize = value
                Changed()
            End Set
        End Property

        Public Property TextLocation As Locations
            Get
                Return _textLocation
            End Get
            Set(value As Locations)
                _textLocation = value
                Changed()
            End Set
        End Property

        ''' <summary>-1 (the default) means the usual distance.</summary>
        Public Property TextToControlDistance As Integer
            Get
                Return _textToControlDistance
            End Get
            Set(value As Integer)
                _textToControlDistance = value
                Changed()
            End Set
        End Property

        ''' <summary>Hidden items take no part in the layout.</summary>
        Public Property Visibility As LayoutVisibility
            Get
                Return If(_visible, LayoutVisibility.Always, LayoutVisibility.Never)
            End Get
            Set(value As LayoutVisibility)
                _visible = (value <> LayoutVisibility.Never)
                Changed()
            End Set
        End Property

        Public ReadOnly Property Parent As LayoutGroup
            Get
                Return TryCast(ParentItem, LayoutGroup)
            End Get
        End Property

        ''' <summary>The layout control the item belongs to (through its parents), or Nothing.</summary>
        Public ReadOnly Property Owner As LayoutControl
            Get
                Dim it As BaseLayoutItem = Me
                While it IsNot Nothing
                    If it.OwnerControl IsNot Nothing Then Return it.OwnerControl
                    it = it.ParentItem
                End While
                Return Nothing
            End Get
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            Changed()
        End Sub

        Protected Sub Changed()
            Dim o As LayoutControl = Owner
            If o IsNot Nothing Then o.RequestLayout()
        End Sub

        Public Overrides Function ToString() As String
            Return If(String.IsNullOrEmpty(Name), MyBase.ToString(), Name)
        End Function
    End Class

    Public Enum LayoutVisibility
        Always = 0
        Never = 1
        OnlyInCustomization = 2
        OnlyInRuntime = 3
    End Enum

    ''' <summary>An item that shows one control, with an optional caption beside or above it.</summary>
    Public Class LayoutControlItem
        Inherits BaseLayoutItem

        Private _control As Control

        Public Property Control As Control
            Get
                Return _control
            End Get
            Set(value As Control)
                _control = value
                Changed()
            End Set
        End Property

        Public Property ControlAlignment As ContentAlignment = ContentAlignment.MiddleCenter
        Public ReadOnly Property OptionsPrint As New OptionsPrintItem()
        Public Property MinSize As Size
        Public Property MaxSize As Size
        Public Property SizeConstraintsType As SizeConstraintsType = SizeConstraintsType.Default
    End Class

    Public Enum SizeConstraintsType
        [Default] = 0
        SupportHorzAlignment = 1
        Custom = 2
    End Enum

    ''' <summary>Blank room in a layout.</summary>
    Public Class EmptySpaceItem
        Inherits BaseLayoutItem

        Public Sub New()
            MyBase.TextVisible = False
        End Sub
    End Class

    Public Class SimpleSeparator
        Inherits BaseLayoutItem

        Public Sub New()
            MyBase.TextVisible = False
        End Sub
    End Class

    ''' <summary>The items of a group; adding one makes the group its parent.</summary>
    Public Class LayoutGroupItemCollection
        Inherits System.Collections.ObjectModel.Collection(Of BaseLayoutItem)

        Private ReadOnly _group As BaseLayoutItem

        Friend Sub New(group As BaseLayoutItem)
            _group = group
        End Sub

        Public Sub AddRange(items As BaseLayoutItem())
            If items Is Nothing Then Return
            For Each it As BaseLayoutItem In items
                Add(it)
            Next
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As BaseLayoutItem)
            If item Is Nothing Then Return
            MyBase.InsertItem(index, item)
            item.ParentItem = _group
            Dim o As LayoutControl = _group.Owner
            If o IsNot Nothing Then o.RequestLayout()
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            Dim it As BaseLayoutItem = Me(index)
            MyBase.RemoveItem(index)
            If it.ParentItem Is _group Then it.ParentItem = Nothing
            Dim o As LayoutControl = _group.Owner
            If o IsNot Nothing Then o.RequestLayout()
        End Sub
    End Class

    ''' <summary>A group of items, drawn with a captioned frame when GroupBordersVisible.</summary>
    Public Class LayoutGroup
        Inherits BaseLayoutItem

        Private ReadOnly _items As LayoutGroupItemCollection
        Private _groupBordersVisible As Boolean = True

        Public Sub New()
            _items = New LayoutGroupItemCollection(Me)
        End Sub

        Public ReadOnly Property Items As LayoutGroupItemCollection
            Get
                Return _items
            End Get
        End Property

        Public Property GroupBordersVisible As Boolean
            Get
                Return _groupBordersVisible
            End Get
            Set(value As Boolean)
                _groupBordersVisible = value
                Changed()
            End Set
        End Property

        Public Property EnableIndentsWithoutBorders As DefaultBoolean = DefaultBoolean.Default
        Public ReadOnly Property OptionsItemText As New OptionsItemText()
        Public ReadOnly Property AppearanceGroup As New AppearanceObject()
        Public ReadOnly Property AppearanceTabPage As New AppearanceTabPage()
        Public ReadOnly Property OptionsPrint As New OptionsPrintGroup()
        Public Property ExpandButtonVisible As Boolean
        Public Property Expanded As Boolean = True

        Public Function AddItem() As LayoutControlItem
            Dim it As New LayoutControlItem()
            _items.Add(it)
            Return it
        End Function

        Public Function AddItem(text As String, control As Control) As LayoutControlItem
            Dim it As New LayoutControlItem() With {.Text = text, .Control = control}
            _items.Add(it)
            Return it
        End Function
    End Class

    Public Class LayoutControlGroup
        Inherits LayoutGroup
    End Class

    ''' <summary>The tab pages (groups) of a tabbed group.</summary>
    Public Class TabbedGroupPageCollection
        Inherits System.Collections.ObjectModel.Collection(Of LayoutGroup)

        Private ReadOnly _owner As TabbedGroup

        Friend Sub New(owner As TabbedGroup)
            _owner = owner
        End Sub

        Public Sub AddRange(pages As BaseLayoutItem())
            If pages Is Nothing Then Return
            For Each p As BaseLayoutItem In pages
                Dim g As LayoutGroup = TryCast(p, LayoutGroup)
                If g IsNot Nothing Then Add(g)
            Next
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As LayoutGroup)
            If item Is Nothing Then Return
            MyBase.InsertItem(index, item)
            item.ParentItem = _owner
            _owner.PagesChanged()
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            Dim it As LayoutGroup = Me(index)
            MyBase.RemoveItem(index)
            If it.ParentItem Is _owner Then it.ParentItem = Nothing
            _owner.PagesChanged()
        End Sub
    End Class

    Public Class LayoutTabPageChangedEventArgs
        Inherits EventArgs

        Public Sub New(prevPage As LayoutGroup, page As LayoutGroup)
            Me.PrevPage = prevPage
            Me.Page = page
        End Sub

        Public ReadOnly Property PrevPage As LayoutGroup
        Public ReadOnly Property Page As LayoutGroup
    End Class

    Public Delegate Sub LayoutTabPageChangedEventHandler(sender As Object, e As LayoutTabPageChangedEventArgs)

    ''' <summary>Groups shown one at a time under tab headers.</summary>
    Public Class TabbedGroup
        Inherits BaseLayoutItem

        Private ReadOnly _pages As TabbedGroupPageCollection
        Private _selected As LayoutGroup

        Public Sub New()
            _pages = New TabbedGroupPageCollection(Me)
        End Sub

        Public Event SelectedPageChanged As LayoutTabPageChangedEventHandler

        Public ReadOnly Property TabPages As TabbedGroupPageCollection
            Get
                Return _pages
            End Get
        End Property

        Public ReadOnly Property AppearanceTabPage As New AppearanceTabPage()
        Public Property ShowTabHeader As DefaultBoolean = DefaultBoolean.Default

        ''' <summary>The page shown; the first page when none was chosen.</summary>
        Public Property SelectedTabPage As LayoutGroup
            Get
                If _selected IsNot Nothing AndAlso _pages.Contains(_selected) Then Return _selected
                If _pages.Count > 0 Then Return _pages(0)
                Return _selected
            End Get
            Set(value As LayoutGroup)
                Dim prev As LayoutGroup = SelectedTabPage
                _selected = value
                Changed()
                If prev IsNot value AndAlso _pages.Contains(value) Then
                    RaiseEvent SelectedPageChanged(Me, New LayoutTabPageChangedEventArgs(prev, value))
                End If
            End Set
        End Property

        Public Property SelectedTabPageIndex As Integer
            Get
                Return _pages.IndexOf(SelectedTabPage)
            End Get
            Set(value As Integer)
                If value >= 0 AndAlso value < _pages.Count Then SelectedTabPage = _pages(value)
            End Set
        End Property

        Friend Sub PagesChanged()
            Changed()
        End Sub
    End Class

    Public Class TabbedControlGroup
        Inherits TabbedGroup
    End Class

    ' ---------------------------------------------------------------------------------------
    ' The layout control
    ' ---------------------------------------------------------------------------------------

    ''' <summary>
    ''' A Panel that lays out its Root group's items: see the top of this file. Layout runs on
    ''' EndInit, when Root is set, and on every resize.
    ''' </summary>
    Public Class LayoutControl
        Inherits Panel
        Implements ISupportInitialize, IStyleController

        ' Room around the items of a group without borders that keeps its indents (the root).
        Private Const IndentWithoutBorders As Integer = 10
        ' Margin between an item's bounds and its control.
        Private Const ItemMargin As Integer = 2
        ' Room of a captioned group frame, and of a tabbed group (header band included).
        Private Const FramePadding As Integer = 12
        Private Const FrameCaptionHeight As Integer = 21
        Private Const TabHeaderHeight As Integer = 23

        Private _root As LayoutControlGroup
        Private _initCount As Integer
        Private _updateCount As Integer
        Private _arranging As Boolean

        Private ReadOnly _captions As New List(Of CaptionPaint)()
        Private ReadOnly _frames As New List(Of FramePaint)()
        Private ReadOnly _tabs As New List(Of TabPaint)()
        Private ReadOnly _layoutVisibility As New Dictionary(Of Control, Boolean)()

        Private Class CaptionPaint
            Public Text As String
            Public Bounds As Rectangle
            Public Font As Font
            Public Color As Color
            Public Flags As TextFormatFlags
        End Class

        Private Class FramePaint
            Public Bounds As Rectangle
            Public Caption As String
            Public Font As Font
        End Class

        Private Class TabPaint
            Public Group As TabbedGroup
            Public Page As LayoutGroup
            Public Header As Rectangle
            Public PageArea As Rectangle
            Public Selected As Boolean
            Public Font As Font
        End Class

        Public Sub New()
            DoubleBuffered = True
            SetStyle(ControlStyles.ResizeRedraw, True)
        End Sub

        Public ReadOnly Property OptionsCustomizationForm As New OptionsCustomizationForm()
        Public ReadOnly Property OptionsItemText As New LayoutControlOptionsItemText()
        Public Property AllowCustomization As Boolean = True

        Public ReadOnly Property Appearance As New LayoutAppearance()

        ''' <summary>The top group of the layout.</summary>
        Public Property Root As LayoutControlGroup
            Get
                Return _root
            End Get
            Set(value As LayoutControlGroup)
                If _root IsNot Nothing AndAlso _root.OwnerControl Is Me Then _root.OwnerControl = Nothing
                _root = value
                If value IsNot Nothing Then value.OwnerControl = Me
                RequestLayout()
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            _initCount += 1
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            If _initCount > 0 Then _initCount -= 1
            RequestLayout()
        End Sub

        Public Sub BeginUpdate()
            _updateCount += 1
        End Sub

        Public Sub EndUpdate()
            If _updateCount > 0 Then _updateCount -= 1
            RequestLayout()
        End Sub

        ''' <summary>Lays the items out again now (unless initialization or an update is under way).</summary>
        Public Sub RequestLayout()
            If _initCount > 0 OrElse _updateCount > 0 Then Return
            ArrangeItems()
        End Sub

        Public Function GetItemByControl(control As Control) As LayoutControlItem
            If _root Is Nothing Then Return Nothing
            Return FindItem(_root, control)
        End Function

        Private Shared Function FindItem(group As LayoutGroup, control As Control) As LayoutControlItem
            For Each it As BaseLayoutItem In group.Items
                Dim lci As LayoutControlItem = TryCast(it, LayoutControlItem)
                If lci IsNot Nothing AndAlso lci.Control Is control Then Return lci
                Dim g As LayoutGroup = TryCast(it, LayoutGroup)
                If g IsNot Nothing Then
                    Dim r As LayoutControlItem = FindItem(g, control)
                    If r IsNot Nothing Then Return r
                End If
                Dim t As TabbedGroup = TryCast(it, TabbedGroup)
                If t IsNot Nothing Then
                    For Each p As LayoutGroup In t.TabPages
                        Dim r As LayoutControlItem = FindItem(p, control)
                        If r IsNot Nothing Then Return r
                    Next
                End If
            Next
            Return Nothing
        End Function

        Protected Overrides Sub OnLayout(levent As LayoutEventArgs)
            MyBase.OnLayout(levent)
            If _initCount = 0 AndAlso _updateCount = 0 Then ArrangeItems()
        End Sub

        Protected Overrides Sub OnFontChanged(e As EventArgs)
            MyBase.OnFontChanged(e)
            RequestLayout()
        End Sub

        ''' <summary>Places every item's control and records what OnPaint draws.</summary>
        Private Sub ArrangeItems()
            If _arranging OrElse _root Is Nothing Then Return
            _arranging = True
            Try
                _captions.Clear()
                _frames.Clear()
                _tabs.Clear()
                Dim client As Rectangle = DisplayRectangle
                If client.Width <= 0 OrElse client.Height <= 0 Then Return
                ArrangeItem(_root, client, True, 0, Font)
            Finally
                _arranging = False
            End Try
            Invalidate()
        End Sub

        Private Function CaptionFont(item As BaseLayoutItem, inherited As Font) As Font
            If item.AppearanceItemCaption.Options.UseFont AndAlso item.AppearanceItemCaption.Font IsNot Nothing Then
                Return item.AppearanceItemCaption.GetFont(inherited)
            End If
            Return inherited
        End Function

        Private Shared Function ShowsCaption(item As BaseLayoutItem) As Boolean
            Return TypeOf item Is LayoutControlItem AndAlso item.TextVisible AndAlso Not String.IsNullOrEmpty(item.Text)
        End Function

        Private Shared Function IsSideCaption(item As BaseLayoutItem) As Boolean
            Return item.TextLocation = Locations.Default OrElse item.TextLocation = Locations.Left OrElse item.TextLocation = Locations.Right
        End Function

        ''' <summary>Lays out the items of a group inside the given room, scaled to fit it.</summary>
        Private Sub ArrangeGroupContent(group As LayoutGroup, content As Rectangle, visible As Boolean, groupFont As Font)
            Dim items As New List(Of BaseLayoutItem)()
            For Each it As BaseLayoutItem In group.Items
                If it.Visibility <> LayoutVisibility.Never Then items.Add(it)
            Next
            If items.Count = 0 Then Return

            Dim extentW As Integer = 0, extentH As Integer = 0
            For Each it As BaseLayoutItem In items
                extentW = Math.Max(extentW, it.Location.X + it.Size.Width)
                extentH = Math.Max(extentH, it.Location.Y + it.Size.Height)
            Next
            Dim sx As Double = If(extentW > 0, content.Width / CDbl(extentW), 1.0)
            Dim sy As Double = If(extentH > 0, content.Height / CDbl(extentH), 1.0)

            Dim itemFont As Font = groupFont
            If group.AppearanceItemCaption.Options.UseFont AndAlso group.AppearanceItemCaption.Font IsNot Nothing Then
                itemFont = group.AppearanceItemCaption.GetFont(groupFont)
            End If

            ' Side captions of a group line up: all take the widest one's room.
            Dim captionWidth As Integer = 0
            For Each it As BaseLayoutItem In items
                If ShowsCaption(it) AndAlso IsSideCaption(it) Then
                    Dim measured As Size = TextRenderer.MeasureText(it.Text, CaptionFont(it, itemFont))
                    captionWidth = Math.Max(captionWidth, Math.Max(it.TextSize.Width, measured.Width))
                End If
            Next

            For Each it As BaseLayoutItem In items
                Dim x0 As Integer = content.X + CInt(Math.Round(it.Location.X * sx))
                Dim y0 As Integer = content.Y + CInt(Math.Round(it.Location.Y * sy))
                Dim x1 As Integer = content.X + CInt(Math.Round((it.Location.X + it.Size.Width) * sx))
                Dim y1 As Integer = content.Y + CInt(Math.Round((it.Location.Y + it.Size.Height) * sy))
                Dim distance As Integer = If(it.TextToControlDistance >= 0, it.TextToControlDistance, group.OptionsItemText.TextToControlDistance)
                ArrangeItem(it, Rectangle.FromLTRB(x0, y0, x1, y1), visible, captionWidth, itemFont, distance)
            Next
        End Sub

        Private Sub ArrangeItem(item As BaseLayoutItem, bounds As Rectangle, visible As Boolean, captionWidth As Integer, font As Font, Optional distance As Integer = -1)
            Dim lci As LayoutControlItem = TryCast(item, LayoutControlItem)
            If lci IsNot Nothing Then
                PlaceControlItem(lci, bounds, visible, captionWidth, font, distance)
                Return
            End If

            Dim tabbed As TabbedGroup = TryCast(item, TabbedGroup)
            If tabbed IsNot Nothing Then
                ArrangeTabbedGroup(tabbed, bounds, visible, font)
                Return
            End If

            Dim group As LayoutGroup = TryCast(item, LayoutGroup)
            If group IsNot Nothing Then
                Dim groupFont As Font = font
                If group.AppearanceGroup.Options.UseFont AndAlso group.AppearanceGroup.Font IsNot Nothing Then
                    groupFont = group.AppearanceGroup.GetFont(font)
                End If
                Dim content As Rectangle
                If group.GroupBordersVisible Then
                    Dim captionH As Integer = If(group.TextVisible, FrameCaptionHeight, 0)
                    If visible Then _frames.Add(New FramePaint With {.Bounds = Rectangle.Inflate(bounds, -ItemMargin, -ItemMargin), .Caption = If(group.TextVisible, group.Text, Nothing), .Font = groupFont})
                    content = Rectangle.FromLTRB(bounds.Left + FramePadding, bounds.Top + FramePadding + captionH, bounds.Right - FramePadding, bounds.Bottom - FramePadding)
                ElseIf group.EnableIndentsWithoutBorders = DefaultBoolean.True Then
                    content = Rectangle.Inflate(bounds, -IndentWithoutBorders, -IndentWithoutBorders)
                Else
                    content = bounds
                End If
                ArrangeGroupContent(group, content, visible, font)
            End If
            ' Empty space and separators hold nothing.
        End Sub

        Private Sub ArrangeTabbedGroup(tabbed As TabbedGroup, bounds As Rectangle, visible As Boolean, font As Font)
            Dim selected As LayoutGroup = tabbed.SelectedTabPage
            Dim outer As Rectangle = Rectangle.Inflate(bounds, -ItemMargin, -ItemMargin)
            Dim showHeaders As Boolean = tabbed.ShowTabHeader <> DefaultBoolean.False
            Dim pageArea As Rectangle = If(showHeaders, Rectangle.FromLTRB(outer.Left, outer.Top + TabHeaderHeight, outer.Right, outer.Bottom), outer)
            Dim headerFont As Font = font
            If tabbed.AppearanceTabPage.Header.Options.UseFont AndAlso tabbed.AppearanceTabPage.Header.Font IsNot Nothing Then
                headerFont = tabbed.AppearanceTabPage.Header.GetFont(font)
            End If

            If visible Then
                Dim x As Integer = outer.Left
                For Each page As LayoutGroup In tabbed.TabPages
                    Dim caption As String = If(page.Text, String.Empty)
                    Dim w As Integer = Math.Max(40, TextRenderer.MeasureText(caption, headerFont).Width + 16)
                    Dim header As Rectangle = If(showHeaders, New Rectangle(x, outer.Top, w, TabHeaderHeight + 1), Rectangle.Empty)
                    _tabs.Add(New TabPaint With {.Group = tabbed, .Page = page, .Header = header, .PageArea = pageArea, .Selected = page Is selected, .Font = headerFont})
                    x += w
                Next
            End If

            ' The page's items lie inside the page area, with the usual padding.
            Dim content As Rectangle = Rectangle.FromLTRB(pageArea.Left + FramePadding - ItemMargin, pageArea.Top + FramePadding, pageArea.Right - FramePadding + ItemMargin, pageArea.Bottom - FramePadding + ItemMargin)
            For Each page As LayoutGroup In tabbed.TabPages
                ArrangeGroupContent(page, content, visible AndAlso page Is selected, font)
            Next
        End Sub

        Private Sub PlaceControlItem(item As LayoutControlItem, bounds As Rectangle, visible As Boolean, captionWidth As Integer, font As Font, distance As Integer)
            Dim inner As Rectangle = Rectangle.Inflate(bounds, -ItemMargin, -ItemMargin)
            Dim controlRect As Rectangle = inner

            If ShowsCaption(item) Then
                Dim f As Font = CaptionFont(item, font)
                Dim measured As Size = TextRenderer.MeasureText(item.Text, f)
                Dim flags As TextFormatFlags = TextFormatFlags.NoPrefix Or TextFormatFlags.EndEllipsis Or TextFormatFlags.SingleLine
                Dim captionRect As Rectangle
                Select Case item.TextLocation
                    Case Locations.Top
                        Dim d As Integer = If(distance >= 0, distance, 3)
                        Dim h As Integer = Math.Max(item.TextSize.Height, measured.Height)
                        captionRect = New Rectangle(inner.Left, inner.Top, inner.Width, h)
                        controlRect = Rectangle.FromLTRB(inner.Left, inner.Top + h + d, inner.Right, inner.Bottom)
                        flags = flags Or TextFormatFlags.Left Or TextFormatFlags.Bottom
                    Case Locations.Bottom
                        Dim d As Integer = If(distance >= 0, distance, 3)
                        Dim h As Integer = Math.Max(item.TextSize.Height, measured.Height)
                        captionRect = New Rectangle(inner.Left, inner.Bottom - h, inner.Width, h)
                        controlRect = Rectangle.FromLTRB(inner.Left, inner.Top, inner.Right, inner.Bottom - h - d)
                        flags = flags Or TextFormatFlags.Left Or TextFormatFlags.Top
                    Case Locations.Right
                        Dim d As Integer = If(distance >= 0, distance, 5)
                        Dim w As Integer = Math.Max(captionWidth, measured.Width)
                        captionRect = New Rectangle(inner.Right - w, inner.Top, w, inner.Height)
                        controlRect = Rectangle.FromLTRB(inner.Left, inner.Top, inner.Right - w - d, inner.Bottom)
                        flags = flags Or TextFormatFlags.Left Or TextFormatFlags.VerticalCenter
                    Case Else
                        Dim d As Integer = If(distance >= 0, distance, 5)
                        Dim w As Integer = Math.Max(captionWidth, Math.Max(item.TextSize.Width, measured.Width))
                        captionRect = New Rectangle(inner.Left, inner.Top, w, inner.Height)
                        controlRect = Rectangle.FromLTRB(inner.Left + w + d, inner.Top, inner.Right, inner.Bottom)
                        flags = flags Or TextFormatFlags.Left Or TextFormatFlags.VerticalCenter
                End Select
                If visible Then
                    _captions.Add(New CaptionPaint With {.Text = item.Text, .Bounds = captionRect, .Font = f,
                                  .Color = item.AppearanceItemCaption.GetForeColor(ForeColor), .Flags = flags})
                End If
            End If

            Dim ctl As Control = item.Control
            If ctl Is Nothing Then Return
            If ctl.Parent Is Nothing Then Controls.Add(ctl)
            If controlRect.Width < 0 Then controlRect.Width = 0
            If controlRect.Height < 0 Then controlRect.Height = 0
            ctl.Bounds = controlRect
            ' A control that keeps its own height (a one-line text box) is centred in the room.
            If ctl.Height < controlRect.Height AndAlso item.ControlAlignment <> ContentAlignment.TopLeft Then
                ctl.Top = controlRect.Top + (controlRect.Height - ctl.Height) \ 2
            End If
            ' Visibility is set only when the layout's own decision changes (a tab page shown or
            ' hidden), so a control that the program hid itself stays hidden.
            Dim last As Boolean
            If Not _layoutVisibility.TryGetValue(ctl, last) OrElse last <> visible Then
                _layoutVisibility(ctl) = visible
                ctl.Visible = visible
            End If
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g As Graphics = e.Graphics

            For Each fr As FramePaint In _frames
                Using pen As New Pen(SystemColors.ControlDark)
                    g.DrawRectangle(pen, fr.Bounds.X, fr.Bounds.Y, fr.Bounds.Width - 1, fr.Bounds.Height - 1)
                End Using
                If Not String.IsNullOrEmpty(fr.Caption) Then
                    Dim band As New Rectangle(fr.Bounds.X + 1, fr.Bounds.Y + 1, fr.Bounds.Width - 2, FrameCaptionHeight - 2)
                    Using b As New SolidBrush(SystemColors.ControlLight)
                        g.FillRectangle(b, band)
                    End Using
                    TextRenderer.DrawText(g, fr.Caption, fr.Font, Rectangle.Inflate(band, -6, 0), ForeColor,
                                          TextFormatFlags.Left Or TextFormatFlags.VerticalCenter Or TextFormatFlags.NoPrefix Or TextFormatFlags.EndEllipsis)
                End If
            Next

            Dim drawnAreas As New HashSet(Of TabbedGroup)()
            For Each t As TabPaint In _tabs
                If drawnAreas.Add(t.Group) Then
                    Using pen As New Pen(SystemColors.ControlDark)
                        g.DrawRectangle(pen, t.PageArea.X, t.PageArea.Y, t.PageArea.Width - 1, t.PageArea.Height - 1)
                    End Using
                End If
                If t.Header.IsEmpty Then Continue For
                Dim r As Rectangle = t.Header
                If Not t.Selected Then r = Rectangle.FromLTRB(r.Left, r.Top + 2, r.Right, r.Bottom - 1)
                Using b As New SolidBrush(If(t.Selected, SystemColors.Window, SystemColors.Control))
                    g.FillRectangle(b, r)
                End Using
                Using pen As New Pen(SystemColors.ControlDark)
                    g.DrawLine(pen, r.Left, r.Bottom - 1, r.Left, r.Top)
                    g.DrawLine(pen, r.Left, r.Top, r.Right - 1, r.Top)
                    g.DrawLine(pen, r.Right - 1, r.Top, r.Right - 1, r.Bottom - 1)
                End Using
                TextRenderer.DrawText(g, t.Page.Text, t.Font, r, ForeColor,
                                      TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.NoPrefix Or TextFormatFlags.SingleLine)
            Next

            For Each c As CaptionPaint In _captions
                TextRenderer.DrawText(g, c.Text, c.Font, c.Bounds, c.Color, c.Flags)
            Next
        End Sub

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            If e.Button <> MouseButtons.Left Then Return
            For Each t As TabPaint In _tabs
                If t.Header.Contains(e.Location) AndAlso Not t.Selected Then
                    t.Group.SelectedTabPage = t.Page
                    RequestLayout()
                    Return
                End If
            Next
        End Sub
    End Class

    Public Class LayoutAppearance
        Public ReadOnly Property Control As New AppearanceObject()
        Public ReadOnly Property ControlFocused As New AppearanceObject()
        Public ReadOnly Property DisabledLayoutGroupCaption As New AppearanceObject()
        Public ReadOnly Property DisabledLayoutItem As New AppearanceObject()
    End Class

End Namespace
