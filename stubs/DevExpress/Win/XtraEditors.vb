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
        Vertical = 3
    End Enum

    Public Enum ImageAlignToText
        LeftCenter = 2
    End Enum

    ' ---------------------------------------------------------------------------------------
    ' Forms and message box
    ' ---------------------------------------------------------------------------------------

    Public Class FormIconOptions
        Private ReadOnly _owner As Form
        Private _icon As Icon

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
    End Class

    ''' <summary>A Windows Forms Form with DevExpress's IconOptions.</summary>
    Public Class XtraForm
        Inherits Form

        Public Sub New()
            IconOptions = New FormIconOptions(Me)
        End Sub

        Public ReadOnly Property IconOptions As FormIconOptions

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
        Public Shared Function Show(text As String, caption As String, buttons As MessageBoxButtons, icon As MessageBoxIcon) As DialogResult
            Return MessageBox.Show(text, caption, buttons, icon)
        End Function
    End Class

    ' ---------------------------------------------------------------------------------------
    ' Buttons and labels
    ' ---------------------------------------------------------------------------------------

    Public Class SimpleButtonImageOptions
        Private ReadOnly _owner As SimpleButton

        Friend Sub New(owner As SimpleButton)
            _owner = owner
        End Sub

        ''' <summary>The button's Image, shown left of its text.</summary>
        Public Property Image As Image
            Get
                Return _owner.Image
            End Get
            Set(value As Image)
                _owner.Image = value
                If value IsNot Nothing Then
                    _owner.ImageAlign = ContentAlignment.MiddleLeft
                    _owner.TextImageRelation = TextImageRelation.ImageBeforeText
                End If
            End Set
        End Property

        Public Property SvgImage As SvgImage
    End Class

    ''' <summary>A Windows Forms Button with DevExpress's ImageOptions and StyleController.</summary>
    Public Class SimpleButton
        Inherits Button

        Public Sub New()
            ImageOptions = New SimpleButtonImageOptions(Me)
            UseVisualStyleBackColor = True
        End Sub

        Public ReadOnly Property ImageOptions As SimpleButtonImageOptions

        Public Property StyleController As IStyleController
    End Class

    ''' <summary>
    ''' A Windows Forms Label. As in DevExpress it sizes itself to its text unless AutoSizeMode is
    ''' Vertical; Appearance.Image is drawn left of the text with ImageAlignToText LeftCenter.
    ''' </summary>
    Public Class LabelControl
        Inherits Label

        Private _autoSizeMode As LabelAutoSizeMode

        Public Sub New()
            MyBase.AutoSize = True
        End Sub

        Public ReadOnly Property Appearance As New AppearanceObject()

        Public Property StyleController As IStyleController

        Public Property AutoSizeMode As LabelAutoSizeMode
            Get
                Return _autoSizeMode
            End Get
            Set(value As LabelAutoSizeMode)
                _autoSizeMode = value
                MyBase.AutoSize = (value <> LabelAutoSizeMode.Vertical)
            End Set
        End Property

        Public Property ImageAlignToText As ImageAlignToText

        Protected Overrides Sub OnHandleCreated(e As EventArgs)
            MyBase.OnHandleCreated(e)
            Dim img As Image = Appearance.Image
            If img IsNot Nothing AndAlso ImageAlignToText = ImageAlignToText.LeftCenter Then
                Me.Image = img
                Me.ImageAlign = ContentAlignment.MiddleLeft
                Me.Padding = New Padding(img.Width + 6, Padding.Top, Padding.Right, Padding.Bottom)
                Me.TextAlign = ContentAlignment.MiddleLeft
            End If
        End Sub
    End Class

    ' ---------------------------------------------------------------------------------------
    ' Text editors
    ' ---------------------------------------------------------------------------------------

    ''' <summary>A Windows Forms TextBox with DevExpress's Properties and EnterMoveNextControl.</summary>
    Public Class TextEdit
        Inherits TextBox

        Public ReadOnly Property Properties As New RepositoryItem()

        Public Property StyleController As IStyleController

        ''' <summary>Enter moves the focus to the next control (and so validates this one).</summary>
        Public Property EnterMoveNextControl As Boolean

        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            If EnterMoveNextControl AndAlso e.KeyCode = Keys.Enter Then
                e.SuppressKeyPress = True
                FindForm().SelectNextControl(Me, True, True, True, True)
                Return
            End If
            MyBase.OnKeyDown(e)
        End Sub
    End Class

    ''' <summary>A multi-line TextEdit.</summary>
    Public Class MemoEdit
        Inherits TextEdit

        Public Sub New()
            Me.Multiline = True
            Me.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
            Me.AcceptsReturn = True
        End Sub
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

        Private _editValue As Object

        Public Sub New()
            Properties = New RepositoryItemDateEdit(Me)
            MyBase.Format = DateTimePickerFormat.Custom
            ApplyFormat()
        End Sub

        Public ReadOnly Property Properties As RepositoryItemDateEdit

        Public Property StyleController As IStyleController

        Public Property EditValue As Object
            Get
                Return _editValue
            End Get
            Set(value As Object)
                _editValue = value
                If value IsNot Nothing Then MyBase.Value = CDate(value)
                ApplyFormat()
            End Set
        End Property

        ''' <summary>The date shown, or Date.MinValue when the editor is empty.</summary>
        Public ReadOnly Property DateTime As Date
            Get
                If _editValue Is Nothing Then Return Date.MinValue
                Return CDate(_editValue)
            End Get
        End Property

        Protected Overrides Sub OnValueChanged(eventargs As EventArgs)
            MyBase.OnValueChanged(eventargs)
            ' The user picked a date: it becomes the EditValue (also when the box was empty).
            _editValue = MyBase.Value
            ApplyFormat()
        End Sub

        Protected Overrides Sub OnCloseUp(eventargs As EventArgs)
            MyBase.OnCloseUp(eventargs)
            ' Picking the date the empty box held underneath raises no ValueChanged: take it here.
            If _editValue Is Nothing Then
                _editValue = MyBase.Value
                ApplyFormat()
            End If
        End Sub

        ''' <summary>Shows the date in the display format, or a blank when EditValue is Nothing.</summary>
        Friend Sub ApplyFormat()
            Dim fmt As String = Properties.DisplayFormat.FormatString
            If String.IsNullOrEmpty(fmt) Then fmt = CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern
            ' A single space is the usual way to make a DateTimePicker show no date.
            MyBase.CustomFormat = If(_editValue Is Nothing, " ", fmt)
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

        Public Sub New()
            Properties = New RepositoryItemToggleSwitch(Me)
        End Sub

        Public ReadOnly Property Properties As RepositoryItemToggleSwitch

        Public Property StyleController As IStyleController

        Public Property IsOn As Boolean
            Get
                Return Checked
            End Get
            Set(value As Boolean)
                Checked = value
            End Set
        End Property

        Protected Overrides Sub OnCheckedChanged(e As EventArgs)
            UpdateText()
            MyBase.OnCheckedChanged(e)
        End Sub

        Friend Sub UpdateText()
            Me.Text = If(Checked, Properties.OnText, Properties.OffText)
        End Sub
    End Class

End Namespace

Namespace DevExpress.XtraEditors.Controls

    Public Enum ButtonPredefines
        Combo = 13
    End Enum

    ''' <summary>A button of a button editor (the date editor's drop-down arrow). Kept only.</summary>
    Public Class EditorButton
        Public Sub New(kind As ButtonPredefines)
        End Sub
    End Class

End Namespace

Namespace DevExpress.XtraEditors.Repository

    Public Enum CalendarView
        TouchUI = 3
    End Enum

    ''' <summary>The settings of an editor. Designers call BeginInit/EndInit on it.</summary>
    Public Class RepositoryItem
        Implements ISupportInitialize

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Overridable Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class RepositoryItemButtonEdit
        Inherits RepositoryItem

        Public ReadOnly Property Buttons As New List(Of EditorButton)()
    End Class

    ''' <summary>The settings of the date editor's calendar time part. Kept only.</summary>
    Public Class RepositoryItemTimeEdit
        Inherits RepositoryItemButtonEdit
    End Class

    ''' <summary>The date editor's settings; the display format counts from EndInit on.</summary>
    Public Class RepositoryItemDateEdit
        Inherits RepositoryItemButtonEdit

        Private ReadOnly _owner As DateEdit

        Friend Sub New(owner As DateEdit)
            _owner = owner
        End Sub

        Public Overrides Sub EndInit()
            _owner.ApplyFormat()
        End Sub

        Public ReadOnly Property CalendarTimeProperties As New RepositoryItemTimeEdit()
        Public Property CalendarView As CalendarView
        Public Property VistaDisplayMode As DefaultBoolean
        Public ReadOnly Property DisplayFormat As New FormatInfo()
        Public ReadOnly Property EditFormat As New FormatInfo()
    End Class

    ''' <summary>The toggle switch's settings: the texts of its two states.</summary>
    Public Class RepositoryItemToggleSwitch
        Inherits RepositoryItem

        Private ReadOnly _owner As ToggleSwitch
        Private _onText As String
        Private _offText As String

        Friend Sub New(owner As ToggleSwitch)
            _owner = owner
        End Sub

        Public Property OnText As String
            Get
                Return _onText
            End Get
            Set(value As String)
                _onText = value
                _owner.UpdateText()
            End Set
        End Property

        Public Property OffText As String
            Get
                Return _offText
            End Get
            Set(value As String)
                _offText = value
                _owner.UpdateText()
            End Set
        End Property
    End Class

End Namespace
