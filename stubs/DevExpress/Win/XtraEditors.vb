' Stand-in for DevExpress.XtraEditors (DevExpress WinForms, not to be had here): each editor is
' a thin subclass of the Windows Forms control it stands for (Form, Button, Label, TextBox,
' DateTimePicker, CheckBox), with only the members the program's files use. XtraMessageBox is
' MessageBox.
Imports System.ComponentModel
Imports System.Globalization
Imports DevExpress.Utils
Imports DevExpress.Utils.Svg
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository

Namespace DevExpress.XtraEditors

    ''' <summary>What a LayoutControl is to the editors that name it as their StyleController.</summary>
    Public Interface IStyleController
    End Interface

    Public Enum LabelAutoSizeMode
        [Default] = 0
        None = 1
        Horizontal = 2
        Vertical = 3
    End Enum

    Public Enum ImageAlignToText
        None = 0
        LeftTop = 1
        LeftCenter = 2
        LeftBottom = 3
        RightTop = 4
        RightCenter = 5
        RightBottom = 6
        TopLeft = 7
        TopCenter = 8
        TopRight = 9
        BottomLeft = 10
        BottomCenter = 11
        BottomRight = 12
    End Enum

    ' ---------------------------------------------------------------------------------------
    ' Forms and message box
    ' ---------------------------------------------------------------------------------------

    Public Class FormIconOptions
        Private ReadOnly _owner As Form
        Private _icon As Icon
        Private _svgImage As SvgImage
        Private _image As Image

        Friend Sub New(owner As Form)
            _owner = owner
        End Sub

        ''' <summary>The form's icon; setting it sets Form.Icon.</summary>
        Public Property Icon As Icon
            Get
                Return _icon
            End Get
            Set(value As Icon)
                _icon = value
                If value IsNot Nothing Then _owner.Icon = value
            End Set
        End Property

        Public Property SvgImage As SvgImage
            Get
                Return _svgImage
            End Get
            Set(value As SvgImage)
                _svgImage = value
                If value IsNot Nothing AndAlso value.Image IsNot Nothing Then ApplyBitmap(value.Image)
            End Set
        End Property

        Public Property Image As Image
            Get
                Return _image
            End Get
            Set(value As Image)
                _image = value
                If value IsNot Nothing Then ApplyBitmap(value)
            End Set
        End Property

        Public Property ShowIcon As Boolean = True

        Private Sub ApplyBitmap(img As Image)
            Try
                Using bmp As New Bitmap(img, 32, 32)
                    _owner.Icon = Drawing.Icon.FromHandle(bmp.GetHicon())
                End Using
            Catch ex As Exception
                ' An icon that cannot be made leaves the form's icon as it was.
            End Try
        End Sub
    End Class

    ''' <summary>A Windows Forms Form with DevExpress's IconOptions.</summary>
    Public Class XtraForm
        Inherits Form

        Private ReadOnly _iconOptions As FormIconOptions

        Public Sub New()
            _iconOptions = New FormIconOptions(Me)
        End Sub

        <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
        Public ReadOnly Property IconOptions As FormIconOptions
            Get
                Return _iconOptions
            End Get
        End Property

        Private ReadOnly _appearance As New AppearanceObject()
        Public ReadOnly Property Appearance As AppearanceObject
            Get
                Return _appearance
            End Get
        End Property

        ''' <summary>
        ''' On .NET an exception of a Load or Shown handler reaches the message loop, which shows
        ''' the unhandled-exception dialog: Continue keeps the form, Quit ends the program. Mono
        ''' instead hides the form (Load) or ends Application.Run (Shown), so the dialog is shown here.
        ''' </summary>
        Protected Overrides Sub OnLoad(e As EventArgs)
            Try
                MyBase.OnLoad(e)
            Catch ex As Exception
                ShowUnhandled(ex)
            End Try
        End Sub

        Protected Overrides Sub OnShown(e As EventArgs)
            Try
                MyBase.OnShown(e)
            Catch ex As Exception
                ShowUnhandled(ex)
            End Try
        End Sub

        Private Shared Sub ShowUnhandled(ex As Exception)
            Using dialog As New ThreadExceptionDialog(ex)
                If dialog.ShowDialog() = DialogResult.Abort Then Application.Exit()
            End Using
        End Sub
    End Class

    ''' <summary>DevExpress's message box: the Windows Forms MessageBox.</summary>
    Public NotInheritable Class XtraMessageBox
        Private Sub New()
        End Sub

        Public Shared Function Show(text As String) As DialogResult
            Return MessageBox.Show(text)
        End Function

        Public Shared Function Show(text As String, caption As String) As DialogResult
            Return MessageBox.Show(text, caption)
        End Function

        Public Shared Function Show(text As String, caption As String, buttons As MessageBoxButtons) As DialogResult
            Return MessageBox.Show(text, caption, buttons)
        End Function

        Public Shared Function Show(text As String, caption As String, buttons As MessageBoxButtons, icon As MessageBoxIcon) As DialogResult
            Return MessageBox.Show(text, caption, buttons, icon)
        End Function

        Public Shared Function Show(text As String, caption As String, buttons As MessageBoxButtons, icon As MessageBoxIcon, defaultButton As MessageBoxDefaultButton) As DialogResult
            Return MessageBox.Show(text, caption, buttons, icon, defaultButton)
        End Function

        Public Shared Function Show(owner As IWin32Window, text As String) As DialogResult
            Return MessageBox.Show(owner, text)
        End Function

        Public Shared Function Show(owner As IWin32Window, text As String, caption As String) As DialogResult
            Return MessageBox.Show(owner, text, caption)
        End Function

        Public Shared Function Show(owner As IWin32Window, text As String, caption As String, buttons As MessageBoxButtons) As DialogResult
            Return MessageBox.Show(owner, text, caption, buttons)
        End Function

        Public Shared Function Show(owner As IWin32Window, text As String, caption As String, buttons As MessageBoxButtons, icon As MessageBoxIcon) As DialogResult
            Return MessageBox.Show(owner, text, caption, buttons, icon)
        End Function
    End Class

    ' ---------------------------------------------------------------------------------------
    ' Buttons and labels
    ' ---------------------------------------------------------------------------------------

    Public Class SimpleButtonImageOptions
        Private ReadOnly _owner As SimpleButton
        Private _image As Image
        Private _svgImage As SvgImage

        Friend Sub New(owner As SimpleButton)
            _owner = owner
        End Sub

        Public Property Image As Image
            Get
                Return _image
            End Get
            Set(value As Image)
                _image = value
                _owner.ApplyImage()
            End Set
        End Property

        ''' <summary>Shown only when it carries a bitmap (SvgImage.Image).</summary>
        Public Property SvgImage As SvgImage
            Get
                Return _svgImage
            End Get
            Set(value As SvgImage)
                _svgImage = value
                _owner.ApplyImage()
            End Set
        End Property

        Public Property SvgImageSize As Size
        Public Property ImageToTextAlignment As ImageAlignToText = ImageAlignToText.LeftCenter
        Public Property ImageToTextIndent As Integer = 4
        Public Property Location As ImageLocation = ImageLocation.Default
    End Class

    Public Enum ImageLocation
        [Default] = 0
        TopLeft = 1
        TopCenter = 2
        TopRight = 3
        MiddleLeft = 4
        MiddleCenter = 5
        MiddleRight = 6
        BottomLeft = 7
        BottomCenter = 8
        BottomRight = 9
    End Enum

    ''' <summary>A Windows Forms Button with DevExpress's ImageOptions, Appearance and StyleController.</summary>
    Public Class SimpleButton
        Inherits Button

        Private ReadOnly _imageOptions As SimpleButtonImageOptions
        Private ReadOnly _appearance As New AppearanceObject()

        Public Sub New()
            _imageOptions = New SimpleButtonImageOptions(Me)
            AddHandler _appearance.Changed, AddressOf ApplyAppearance
            UseVisualStyleBackColor = True
        End Sub

        <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
        Public ReadOnly Property ImageOptions As SimpleButtonImageOptions
            Get
                Return _imageOptions
            End Get
        End Property

        Public ReadOnly Property Appearance As AppearanceObject
            Get
                Return _appearance
            End Get
        End Property

        Public Property StyleController As IStyleController

        Public Property AllowFocus As Boolean = True

        Friend Sub ApplyImage()
            Dim img As Image = _imageOptions.Image
            If img Is Nothing AndAlso _imageOptions.SvgImage IsNot Nothing Then img = _imageOptions.SvgImage.Image
            Me.Image = img
            If img IsNot Nothing Then
                Me.ImageAlign = ContentAlignment.MiddleLeft
                Me.TextImageRelation = TextImageRelation.ImageBeforeText
            End If
        End Sub

        Private Sub ApplyAppearance(sender As Object, e As EventArgs)
            If _appearance.Options.UseFont AndAlso _appearance.Font IsNot Nothing Then Me.Font = _appearance.GetFont(Me.Font)
            If _appearance.Options.UseForeColor AndAlso Not _appearance.ForeColor.IsEmpty Then Me.ForeColor = _appearance.ForeColor
            If _appearance.Options.UseBackColor AndAlso Not _appearance.BackColor.IsEmpty Then
                Me.BackColor = _appearance.BackColor
                Me.UseVisualStyleBackColor = False
            End If
        End Sub
    End Class

    ''' <summary>
    ''' A Windows Forms Label. As in DevExpress it sizes itself to its text unless AutoSizeMode is
    ''' None or Vertical; Appearance.Image is drawn left of the text with ImageAlignToText LeftCenter.
    ''' </summary>
    Public Class LabelControl
        Inherits Label

        Private ReadOnly _appearance As New AppearanceObject()
        Private _autoSizeMode As LabelAutoSizeMode = LabelAutoSizeMode.Default
        Private _imageAlignToText As ImageAlignToText = ImageAlignToText.None

        Public Sub New()
            AddHandler _appearance.Changed, AddressOf ApplyAppearance
            MyBase.AutoSize = True
        End Sub

        Public ReadOnly Property Appearance As AppearanceObject
            Get
                Return _appearance
            End Get
        End Property

        Public Property StyleController As IStyleController

        Public Property AutoSizeMode As LabelAutoSizeMode
            Get
                Return _autoSizeMode
            End Get
            Set(value As LabelAutoSizeMode)
                _autoSizeMode = value
                MyBase.AutoSize = (value = LabelAutoSizeMode.Default OrElse value = LabelAutoSizeMode.Horizontal)
            End Set
        End Property

        Public Property ImageAlignToText As ImageAlignToText
            Get
                Return _imageAlignToText
            End Get
            Set(value As ImageAlignToText)
                _imageAlignToText = value
                ApplyAppearance(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property LineVisible As Boolean

        Private Sub ApplyAppearance(sender As Object, e As EventArgs)
            If _appearance.Options.UseFont AndAlso _appearance.Font IsNot Nothing Then Me.Font = _appearance.GetFont(Me.Font)
            If _appearance.Options.UseForeColor AndAlso Not _appearance.ForeColor.IsEmpty Then Me.ForeColor = _appearance.ForeColor
            If _appearance.Options.UseBackColor AndAlso Not _appearance.BackColor.IsEmpty Then Me.BackColor = _appearance.BackColor
            Dim img As Image = If(_appearance.Options.UseImage OrElse _appearance.Image IsNot Nothing, _appearance.Image, Nothing)
            Me.Image = img
            If img IsNot Nothing Then
                Select Case _imageAlignToText
                    Case ImageAlignToText.LeftTop, ImageAlignToText.LeftCenter, ImageAlignToText.LeftBottom
                        Me.ImageAlign = ContentAlignment.MiddleLeft
                        Me.Padding = New Padding(img.Width + 6, Padding.Top, Padding.Right, Padding.Bottom)
                        Me.TextAlign = ContentAlignment.MiddleLeft
                    Case Else
                        Me.ImageAlign = If(_appearance.Options.UseImageAlign, _appearance.ImageAlign, ContentAlignment.MiddleLeft)
                End Select
            End If
        End Sub
    End Class

    ' ---------------------------------------------------------------------------------------
    ' Text editors
    ' ---------------------------------------------------------------------------------------

    ''' <summary>A Windows Forms TextBox with DevExpress's Properties, EditValue and EnterMoveNextControl.</summary>
    Public Class TextEdit
        Inherits TextBox

        Private ReadOnly _properties As RepositoryItemTextEdit

        Public Sub New()
            _properties = CreateProperties()
            _properties.SetOwner(Me)
        End Sub

        Protected Overridable Function CreateProperties() As RepositoryItemTextEdit
            Return New RepositoryItemTextEdit()
        End Function

        <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
        Public ReadOnly Property Properties As RepositoryItemTextEdit
            Get
                Return _properties
            End Get
        End Property

        Public Property StyleController As IStyleController

        ''' <summary>Enter moves the focus to the next control (and so validates this one).</summary>
        Public Property EnterMoveNextControl As Boolean

        Public Event EditValueChanged As EventHandler

        Public Property EditValue As Object
            Get
                Return Me.Text
            End Get
            Set(value As Object)
                Me.Text = If(value Is Nothing OrElse TypeOf value Is DBNull, String.Empty, Convert.ToString(value, CultureInfo.CurrentCulture))
            End Set
        End Property

        Protected Overrides Sub OnTextChanged(e As EventArgs)
            MyBase.OnTextChanged(e)
            RaiseEvent EditValueChanged(Me, EventArgs.Empty)
        End Sub

        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            If EnterMoveNextControl AndAlso e.KeyCode = Keys.Enter AndAlso Not e.Alt AndAlso Not e.Control AndAlso Not Multiline Then
                e.Handled = True
                e.SuppressKeyPress = True
                Dim container As Control = If(CType(FindForm(), Control), Parent)
                If container IsNot Nothing Then container.SelectNextControl(Me, Not e.Shift, True, True, True)
                Return
            End If
            MyBase.OnKeyDown(e)
        End Sub

        Friend Overridable Sub OnPropertiesChanged()
            Me.ReadOnly = _properties.ReadOnly
            If _properties.MaxLength > 0 Then Me.MaxLength = _properties.MaxLength
            If _properties.PasswordChar <> Nothing Then Me.PasswordChar = _properties.PasswordChar
            If _properties.UseSystemPasswordChar Then Me.UseSystemPasswordChar = True
            If _properties.NullValuePrompt IsNot Nothing Then TrySetPlaceholder(_properties.NullValuePrompt)
        End Sub

        Private Sub TrySetPlaceholder(text As String)
            ' TextBox.PlaceholderText does not exist on .NET Framework; the prompt is kept only.
        End Sub
    End Class

    ''' <summary>A multi-line TextEdit.</summary>
    Public Class MemoEdit
        Inherits TextEdit

        Public Sub New()
            MyBase.New()
            Me.Multiline = True
            Me.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
            Me.AcceptsReturn = True
            Me.WordWrap = True
        End Sub

        Protected Overrides Function CreateProperties() As RepositoryItemTextEdit
            Return New RepositoryItemMemoEdit()
        End Function

        Public Shadows ReadOnly Property Properties As RepositoryItemMemoEdit
            Get
                Return CType(MyBase.Properties, RepositoryItemMemoEdit)
            End Get
        End Property
    End Class

    ' ---------------------------------------------------------------------------------------
    ' Date editor
    ' ---------------------------------------------------------------------------------------

    ''' <summary>
    ''' A date editor on a DateTimePicker. EditValue is the date (an Object): Nothing means empty
    ''' and then the box shows no text. DateTime is the date, or Date.MinValue when empty. The
    ''' text follows Properties.DisplayFormat.FormatString (the short date pattern when none).
    ''' </summary>
    Public Class DateEdit
        Inherits DateTimePicker

        Private ReadOnly _properties As RepositoryItemDateEdit
        Private _editValue As Object
        Private _updating As Boolean

        Public Sub New()
            _properties = New RepositoryItemDateEdit(Me)
            MyBase.Format = DateTimePickerFormat.Custom
            ApplyFormat()
        End Sub

        <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
        Public ReadOnly Property Properties As RepositoryItemDateEdit
            Get
                Return _properties
            End Get
        End Property

        Public Property StyleController As IStyleController

        Public Event EditValueChanged As EventHandler
        Public Event DateTimeChanged As EventHandler

        Public Property EditValue As Object
            Get
                Return _editValue
            End Get
            Set(value As Object)
                Dim newValue As Object = Nothing
                If value IsNot Nothing AndAlso Not TypeOf value Is DBNull Then
                    If TypeOf value Is Date Then
                        newValue = CDate(value)
                    ElseIf TypeOf value Is DateTimeOffset Then
                        newValue = CType(value, DateTimeOffset).DateTime
                    ElseIf TypeOf value Is String AndAlso String.IsNullOrWhiteSpace(CStr(value)) Then
                        newValue = Nothing
                    Else
                        newValue = Convert.ToDateTime(value, CultureInfo.CurrentCulture)
                    End If
                End If
                If Object.Equals(newValue, _editValue) Then
                    ApplyFormat()
                    Return
                End If
                _editValue = newValue
                If newValue IsNot Nothing Then
                    Dim d As Date = CDate(newValue)
                    If d < MinDate Then d = MinDate
                    If d > MaxDate Then d = MaxDate
                    _updating = True
                    Try
                        MyBase.Value = d
                    Finally
                        _updating = False
                    End Try
                End If
                ApplyFormat()
                RaiseEvent EditValueChanged(Me, EventArgs.Empty)
                RaiseEvent DateTimeChanged(Me, EventArgs.Empty)
            End Set
        End Property

        ''' <summary>The date shown, or Date.MinValue when the editor is empty.</summary>
        Public Property DateTime As Date
            Get
                If _editValue Is Nothing Then Return Date.MinValue
                Return CDate(_editValue)
            End Get
            Set(value As Date)
                EditValue = value
            End Set
        End Property

        Public Overrides Property Text As String
            Get
                If _editValue Is Nothing Then Return String.Empty
                Return CDate(_editValue).ToString(CurrentFormat(), CultureInfo.CurrentCulture)
            End Get
            Set(value As String)
                If String.IsNullOrWhiteSpace(value) Then
                    EditValue = Nothing
                Else
                    Dim d As Date
                    If Date.TryParseExact(value, CurrentFormat(), CultureInfo.CurrentCulture, DateTimeStyles.None, d) OrElse
                       Date.TryParse(value, CultureInfo.CurrentCulture, DateTimeStyles.None, d) Then
                        EditValue = d
                    End If
                End If
            End Set
        End Property

        Protected Overrides Sub OnValueChanged(eventargs As EventArgs)
            MyBase.OnValueChanged(eventargs)
            If _updating Then Return
            ' The user picked a date: it becomes the EditValue (also when the box was empty).
            _editValue = MyBase.Value
            ApplyFormat()
            RaiseEvent EditValueChanged(Me, EventArgs.Empty)
            RaiseEvent DateTimeChanged(Me, EventArgs.Empty)
        End Sub

        Protected Overrides Sub OnCloseUp(eventargs As EventArgs)
            MyBase.OnCloseUp(eventargs)
            ' Picking the date the empty box held underneath raises no ValueChanged: take it here.
            If _editValue Is Nothing Then
                _editValue = MyBase.Value
                ApplyFormat()
                RaiseEvent EditValueChanged(Me, EventArgs.Empty)
                RaiseEvent DateTimeChanged(Me, EventArgs.Empty)
            End If
        End Sub

        Private Function CurrentFormat() As String
            Dim fmt As String = _properties.DisplayFormat.FormatString
            If String.IsNullOrEmpty(fmt) OrElse fmt = "d" Then fmt = CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern
            If fmt = "g" Then fmt = CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern & " " & CultureInfo.CurrentCulture.DateTimeFormat.ShortTimePattern
            If fmt = "G" Then fmt = CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern & " " & CultureInfo.CurrentCulture.DateTimeFormat.LongTimePattern
            Return fmt
        End Function

        ''' <summary>Shows the date in the display format, or a blank when EditValue is Nothing.</summary>
        Friend Sub ApplyFormat()
            MyBase.Format = DateTimePickerFormat.Custom
            ' A single space is the usual way to make a DateTimePicker show no date.
            MyBase.CustomFormat = If(_editValue Is Nothing, " ", CurrentFormat())
        End Sub
    End Class

    ' ---------------------------------------------------------------------------------------
    ' Toggle switch
    ' ---------------------------------------------------------------------------------------

    ''' <summary>
    ''' A Windows Forms CheckBox: IsOn is Checked, and its text is Properties.OnText or OffText
    ''' after its state.
    ''' </summary>
    Public Class ToggleSwitch
        Inherits CheckBox

        Private ReadOnly _properties As RepositoryItemToggleSwitch

        Public Sub New()
            _properties = New RepositoryItemToggleSwitch(Me)
            UpdateText()
        End Sub

        <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
        Public ReadOnly Property Properties As RepositoryItemToggleSwitch
            Get
                Return _properties
            End Get
        End Property

        Public Property StyleController As IStyleController

        Public Event Toggled As EventHandler
        Public Event EditValueChanged As EventHandler

        Public Property IsOn As Boolean
            Get
                Return Checked
            End Get
            Set(value As Boolean)
                Checked = value
            End Set
        End Property

        Public Property EditValue As Object
            Get
                Return Checked
            End Get
            Set(value As Object)
                Checked = value IsNot Nothing AndAlso Not TypeOf value Is DBNull AndAlso Convert.ToBoolean(value, CultureInfo.InvariantCulture)
            End Set
        End Property

        Protected Overrides Sub OnCheckedChanged(e As EventArgs)
            UpdateText()
            MyBase.OnCheckedChanged(e)
            RaiseEvent Toggled(Me, EventArgs.Empty)
            RaiseEvent EditValueChanged(Me, EventArgs.Empty)
        End Sub

        Friend Sub UpdateText()
            Me.Text = If(Checked, _properties.OnText, _properties.OffText)
        End Sub
    End Class

End Namespace

Namespace DevExpress.XtraEditors.Controls

    Public Enum ButtonPredefines
        Glyph = 0
        Close = 1
        Right = 2
        Left = 3
        Up = 4
        Down = 5
        Ellipsis = 6
        Delete = 7
        OK = 8
        Plus = 9
        Minus = 10
        Redo = 11
        Undo = 12
        Combo = 13
        SpinUp = 14
        SpinDown = 15
        SpinRight = 16
        SpinLeft = 17
        DropDown = 18
        Clear = 19
        Search = 20
        Separator = 21
    End Enum

    ''' <summary>A button of a button editor (the date editor's drop-down arrow). Kept only.</summary>
    Public Class EditorButton
        Public Sub New()
            Me.New(ButtonPredefines.Ellipsis)
        End Sub

        Public Sub New(kind As ButtonPredefines)
            Me.Kind = kind
        End Sub

        Public Property Kind As ButtonPredefines
        Public Property Caption As String = String.Empty
        Public Property Visible As Boolean = True
        Public Property Enabled As Boolean = True
        Public Property Tag As Object
    End Class

    Public Class EditorButtonCollection
        Inherits System.Collections.ObjectModel.Collection(Of EditorButton)

        Public Sub AddRange(buttons As EditorButton())
            If buttons Is Nothing Then Return
            For Each b As EditorButton In buttons
                Add(b)
            Next
        End Sub
    End Class

End Namespace

Namespace DevExpress.XtraEditors.Repository

    Public Enum CalendarView
        [Default] = 0
        Classic = 1
        Vista = 2
        TouchUI = 3
        Fluent = 4
    End Enum

    ''' <summary>The settings of an editor. Designers call BeginInit/EndInit on it.</summary>
    Public Class RepositoryItem
        Inherits Component
        Implements ISupportInitialize

        Private _initCount As Integer

        Public Property Name As String = String.Empty
        Public Property [ReadOnly] As Boolean
        Public Property AutoHeight As Boolean = True
        Public Property AllowFocused As Boolean = True

        Private ReadOnly _appearance As New AppearanceObject()
        Public ReadOnly Property Appearance As AppearanceObject
            Get
                Return _appearance
            End Get
        End Property

        Protected ReadOnly Property IsInitializing As Boolean
            Get
                Return _initCount > 0
            End Get
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            _initCount += 1
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            If _initCount > 0 Then _initCount -= 1
            If _initCount = 0 Then OnEndInit()
        End Sub

        Protected Overridable Sub OnEndInit()
        End Sub
    End Class

    Public Class RepositoryItemTextEdit
        Inherits RepositoryItem

        Private _owner As TextEdit

        Friend Sub SetOwner(owner As TextEdit)
            _owner = owner
        End Sub

        Public Property MaxLength As Integer
        Public Property PasswordChar As Char
        Public Property UseSystemPasswordChar As Boolean
        Public Property NullValuePrompt As String
        Public Property NullText As String = String.Empty

        Private ReadOnly _displayFormat As New FormatInfo()
        Private ReadOnly _editFormat As New FormatInfo()
        Public ReadOnly Property DisplayFormat As FormatInfo
            Get
                Return _displayFormat
            End Get
        End Property
        Public ReadOnly Property EditFormat As FormatInfo
            Get
                Return _editFormat
            End Get
        End Property

        Protected Overrides Sub OnEndInit()
            If _owner IsNot Nothing Then _owner.OnPropertiesChanged()
        End Sub
    End Class

    Public Class RepositoryItemMemoEdit
        Inherits RepositoryItemTextEdit

        Public Property WordWrap As Boolean = True
    End Class

    Public Class RepositoryItemButtonEdit
        Inherits RepositoryItemTextEdit

        Private ReadOnly _buttons As New EditorButtonCollection()
        Public ReadOnly Property Buttons As EditorButtonCollection
            Get
                Return _buttons
            End Get
        End Property

        Public Property TextEditStyle As TextEditStyles = TextEditStyles.Standard
    End Class

    Public Enum TextEditStyles
        Standard = 0
        DisableTextEditor = 1
        HideTextEditor = 2
    End Enum

    ''' <summary>The time part settings of a date editor's calendar. Kept only.</summary>
    Public Class RepositoryItemTimeEdit
        Inherits RepositoryItemButtonEdit
    End Class

    ''' <summary>The date editor's settings; a change of DisplayFormat updates the editor's text.</summary>
    Public Class RepositoryItemDateEdit
        Inherits RepositoryItemButtonEdit

        Private ReadOnly _dateOwner As DateEdit
        Private ReadOnly _calendarTimeProperties As New RepositoryItemTimeEdit()

        Public Sub New()
        End Sub

        Friend Sub New(owner As DateEdit)
            _dateOwner = owner
            AddHandler DisplayFormat.Changed, AddressOf FormatChanged
        End Sub

        Private Sub FormatChanged(sender As Object, e As EventArgs)
            If _dateOwner IsNot Nothing AndAlso Not IsInitializing Then _dateOwner.ApplyFormat()
        End Sub

        Protected Overrides Sub OnEndInit()
            MyBase.OnEndInit()
            If _dateOwner IsNot Nothing Then _dateOwner.ApplyFormat()
        End Sub

        Public ReadOnly Property CalendarTimeProperties As RepositoryItemTimeEdit
            Get
                Return _calendarTimeProperties
            End Get
        End Property

        Public Property CalendarView As CalendarView = CalendarView.Default
        Public Property VistaDisplayMode As DefaultBoolean = DefaultBoolean.Default
        Public Property VistaEditTime As DefaultBoolean = DefaultBoolean.Default
        Public Property ShowClear As Boolean = True
        Public Property MinValue As Date = Date.MinValue
        Public Property MaxValue As Date = Date.MinValue
        Public Property Mask As Object
    End Class

    ''' <summary>The toggle switch's settings: the texts of its two states.</summary>
    Public Class RepositoryItemToggleSwitch
        Inherits RepositoryItem

        Private ReadOnly _toggleOwner As ToggleSwitch
        Private _onText As String = "On"
        Private _offText As String = "Off"

        Public Sub New()
        End Sub

        Friend Sub New(owner As ToggleSwitch)
            _toggleOwner = owner
        End Sub

        Public Property OnText As String
            Get
                Return _onText
            End Get
            Set(value As String)
                _onText = If(value, String.Empty)
                If _toggleOwner IsNot Nothing Then _toggleOwner.UpdateText()
            End Set
        End Property

        Public Property OffText As String
            Get
                Return _offText
            End Get
            Set(value As String)
                _offText = If(value, String.Empty)
                If _toggleOwner IsNot Nothing Then _toggleOwner.UpdateText()
            End Set
        End Property

        Public Property ShowText As Boolean = True
    End Class

End Namespace
