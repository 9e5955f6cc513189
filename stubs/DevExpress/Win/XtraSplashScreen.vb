' Stand-in for DevExpress.XtraSplashScreen and DevExpress.XtraWaitForm (DevExpress WinForms, not
' to be had here): SplashScreenManager shows one wait form at a time (a WaitForm subclass, such as
' the program's WaitForm1) on the calling (UI) thread, non-modal and centred on its parent, and
' closes it; the wait form's ProgressPanel draws a turning wheel with a caption and a description.
Imports System.ComponentModel
Imports DevExpress.Utils
Imports DevExpress.XtraWaitForm

Namespace DevExpress.XtraWaitForm

    Public Enum ShowFormOnTopMode
        [Default] = 0
        ObsoleteAboveParent = 1
        AboveParent = 2
        AboveAll = 3
    End Enum

    ''' <summary>A borderless form that shows progress; subclasses take the caption and description.</summary>
    Public Class WaitForm
        Inherits DevExpress.XtraEditors.XtraForm

        Private _caption As String = String.Empty
        Private _description As String = String.Empty

        Public Sub New()
            FormBorderStyle = FormBorderStyle.None
            ShowInTaskbar = False
            ControlBox = False
            MaximizeBox = False
            MinimizeBox = False
        End Sub

        Public Property ShowOnTopMode As ShowFormOnTopMode = ShowFormOnTopMode.Default

        Public ReadOnly Property Caption As String
            Get
                Return _caption
            End Get
        End Property

        Public ReadOnly Property Description As String
            Get
                Return _description
            End Get
        End Property

        Public Overridable Sub SetCaption(caption As String)
            _caption = If(caption, String.Empty)
        End Sub

        Public Overridable Sub SetDescription(description As String)
            _description = If(description, String.Empty)
        End Sub

        Public Overridable Sub ProcessCommand(cmd As [Enum], arg As Object)
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            ' A thin frame, as the skinned DevExpress wait form has.
            Using pen As New Pen(SystemColors.ControlDark)
                e.Graphics.DrawRectangle(pen, 0, 0, ClientSize.Width - 1, ClientSize.Height - 1)
            End Using
        End Sub
    End Class

    Public Enum WaitingAnimatorType
        [Default] = 0
        Line = 1
        Ring = 2
    End Enum

    ''' <summary>A wheel of dots with a caption and, below it, a description.</summary>
    Public Class ProgressPanel
        Inherits Control

        Private _caption As String = "Please Wait"
        Private _description As String = "Loading ..."
        Private _autoHeight As Boolean
        Private _step As Integer
        Private ReadOnly _timer As New Timer() With {.Interval = 100}

        Private Const WheelSize As Integer = 24

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.UserPaint Or
                     ControlStyles.ResizeRedraw Or ControlStyles.SupportsTransparentBackColor, True)
            AddHandler _timer.Tick, AddressOf OnTick
            AddHandler Appearance.Changed, AddressOf AppearanceChanged
            AddHandler AppearanceCaption.Changed, AddressOf AppearanceChanged
            AddHandler AppearanceDescription.Changed, AddressOf AppearanceChanged
        End Sub

        Public ReadOnly Property Appearance As New AppearanceObject()
        Public ReadOnly Property AppearanceCaption As New AppearanceObject()
        Public ReadOnly Property AppearanceDescription As New AppearanceObject()
        Public Property ImageHorzOffset As Integer = 20
        Public Property ShowCaption As Boolean = True
        Public Property ShowDescription As Boolean = True
        Public Property WaitAnimationType As WaitingAnimatorType = WaitingAnimatorType.Default
        Public Property BarAnimationElementThickness As Integer = 5
        Public Property AnimationToTextDistance As Integer = 8

        Public Property Caption As String
            Get
                Return _caption
            End Get
            Set(value As String)
                _caption = If(value, String.Empty)
                TextChangedInPanel()
            End Set
        End Property

        Public Property Description As String
            Get
                Return _description
            End Get
            Set(value As String)
                _description = If(value, String.Empty)
                TextChangedInPanel()
            End Set
        End Property

        ''' <summary>When True the panel's height follows its texts.</summary>
        Public Property AutoHeight As Boolean
            Get
                Return _autoHeight
            End Get
            Set(value As Boolean)
                _autoHeight = value
                TextChangedInPanel()
            End Set
        End Property

        Private Function CaptionFont() As Font
            Return AppearanceCaption.GetFont(Appearance.GetFont(Font))
        End Function

        Private Function DescriptionFont() As Font
            Return AppearanceDescription.GetFont(Appearance.GetFont(Font))
        End Function

        Private Sub AppearanceChanged(sender As Object, e As EventArgs)
            If Appearance.Options.UseBackColor AndAlso Not Appearance.BackColor.IsEmpty Then BackColor = Appearance.BackColor
            TextChangedInPanel()
        End Sub

        Private Sub TextChangedInPanel()
            If _autoHeight Then
                Dim h As Integer = GetPreferredSize(Size.Empty).Height
                If Dock = DockStyle.None OrElse Dock = DockStyle.Top OrElse Dock = DockStyle.Bottom Then Height = h
                If Parent IsNot Nothing Then Parent.PerformLayout()
            End If
            Invalidate()
            PaintNow()
        End Sub

        ''' <summary>
        ''' Draws the panel at once: the wait form is shown while the UI thread is busy, so the
        ''' new texts cannot wait for a paint message.
        ''' </summary>
        Private Sub PaintNow()
            If Not IsHandleCreated OrElse Not Visible OrElse Width <= 0 OrElse Height <= 0 Then Return
            Try
                Using g As Graphics = CreateGraphics()
                    Dim back As Color = BackColor
                    Dim p As Control = Parent
                    While back.A < 255 AndAlso p IsNot Nothing
                        back = p.BackColor
                        p = p.Parent
                    End While
                    If back.A < 255 Then back = SystemColors.Control
                    ' The 1 px edges are left alone: the wait form draws its frame there.
                    Using b As New SolidBrush(back)
                        g.FillRectangle(b, 1, 0, Width - 2, Height)
                    End Using
                    DrawContent(g)
                End Using
            Catch ex As Exception
                ' Painting now is only a help; the normal paint follows.
            End Try
        End Sub

        Private Function TextBlockSize() As Size
            Dim w As Integer = 0, h As Integer = 0
            If ShowCaption AndAlso _caption.Length > 0 Then
                Dim s As Size = TextRenderer.MeasureText(_caption, CaptionFont())
                w = Math.Max(w, s.Width) : h += s.Height
            End If
            If ShowDescription AndAlso _description.Length > 0 Then
                Dim s As Size = TextRenderer.MeasureText(_description, DescriptionFont())
                w = Math.Max(w, s.Width) : h += s.Height
            End If
            Return New Size(w, h)
        End Function

        Public Overrides Function GetPreferredSize(proposedSize As Size) As Size
            Dim t As Size = TextBlockSize()
            Return New Size(ImageHorzOffset + WheelSize + AnimationToTextDistance + t.Width + 12,
                            Math.Max(WheelSize, t.Height) + 6)
        End Function

        Protected Overrides Sub OnVisibleChanged(e As EventArgs)
            MyBase.OnVisibleChanged(e)
            _timer.Enabled = Visible
        End Sub

        Protected Overrides Sub OnHandleCreated(e As EventArgs)
            MyBase.OnHandleCreated(e)
            _timer.Enabled = Visible
        End Sub

        Private Sub OnTick(sender As Object, e As EventArgs)
            _step = (_step + 1) Mod 12
            Invalidate(New Rectangle(0, 0, ImageHorzOffset + WheelSize + 2, Height))
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            DrawContent(e.Graphics)
        End Sub

        Private Sub DrawContent(g As Graphics)
            g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            Dim wheel As New Rectangle(ImageHorzOffset, (Height - WheelSize) \ 2, WheelSize, WheelSize)
            Dim cx As Single = wheel.X + WheelSize / 2.0F, cy As Single = wheel.Y + WheelSize / 2.0F
            For i As Integer = 0 To 11
                Dim angle As Double = (i * 30 - 90) * Math.PI / 180.0
                Dim age As Integer = (_step - i + 12) Mod 12
                Dim alpha As Integer = Math.Max(40, 255 - age * 20)
                Using b As New SolidBrush(Color.FromArgb(alpha, 70, 110, 170))
                    Dim px As Single = cx + CSng(Math.Cos(angle)) * (WheelSize / 2.0F - 3)
                    Dim py As Single = cy + CSng(Math.Sin(angle)) * (WheelSize / 2.0F - 3)
                    g.FillEllipse(b, px - 2.5F, py - 2.5F, 5, 5)
                End Using
            Next

            Dim textX As Integer = wheel.Right + AnimationToTextDistance
            Dim t As Size = TextBlockSize()
            Dim y As Integer = (Height - t.Height) \ 2
            Dim fore As Color = Appearance.GetForeColor(ForeColor)
            Dim flags As TextFormatFlags = TextFormatFlags.Left Or TextFormatFlags.NoPrefix Or TextFormatFlags.EndEllipsis Or TextFormatFlags.SingleLine
            If ShowCaption AndAlso _caption.Length > 0 Then
                Dim f As Font = CaptionFont()
                Dim h As Integer = TextRenderer.MeasureText(_caption, f).Height
                TextRenderer.DrawText(g, _caption, f, New Rectangle(textX, y, Math.Max(0, Width - textX), h), AppearanceCaption.GetForeColor(fore), flags)
                y += h
            End If
            If ShowDescription AndAlso _description.Length > 0 Then
                Dim f As Font = DescriptionFont()
                Dim h As Integer = TextRenderer.MeasureText(_description, f).Height
                TextRenderer.DrawText(g, _description, f, New Rectangle(textX, y, Math.Max(0, Width - textX), h), AppearanceDescription.GetForeColor(fore), flags)
            End If
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then _timer.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

End Namespace

Namespace DevExpress.XtraSplashScreen

    ''' <summary>
    ''' Shows and closes the wait form. One wait form is open at a time; Default is the manager of
    ''' the open one (Nothing when none is open). Everything runs on the calling (UI) thread.
    ''' </summary>
    Public Class SplashScreenManager
        Inherits Component

        Private Shared _default As SplashScreenManager

        Private ReadOnly _parentForm As Form
        Private ReadOnly _formType As Type
        Private _form As WaitForm

        Public Sub New()
        End Sub

        Public Sub New(parentForm As Form, splashFormType As Type, useFadeIn As Boolean, useFadeOut As Boolean)
            _parentForm = parentForm
            _formType = splashFormType
            Me.UseFadeIn = useFadeIn
            Me.UseFadeOut = useFadeOut
        End Sub

        Public Property UseFadeIn As Boolean
        Public Property UseFadeOut As Boolean
        Public Property ClosingDelay As Integer

        Public ReadOnly Property ParentForm As Form
            Get
                Return _parentForm
            End Get
        End Property

        Public ReadOnly Property ActiveSplashFormTypeInfo As Type
            Get
                Return _formType
            End Get
        End Property

        ''' <summary>The manager of the open wait form, or Nothing.</summary>
        Public Shared ReadOnly Property [Default] As SplashScreenManager
            Get
                If _default IsNot Nothing AndAlso (_default._form Is Nothing OrElse _default._form.IsDisposed) Then _default = Nothing
                Return _default
            End Get
        End Property

        Public Shared ReadOnly Property IsSplashFormVisible As Boolean
            Get
                Return [Default] IsNot Nothing
            End Get
        End Property

        Public ReadOnly Property IsSplashFormVisibleInstance As Boolean
            Get
                Return _form IsNot Nothing AndAlso Not _form.IsDisposed
            End Get
        End Property

        Public Shared Sub ShowForm(formType As Type)
            ShowForm(Nothing, formType, True, True, True)
        End Sub

        Public Shared Sub ShowForm(parentForm As Form, formType As Type)
            ShowForm(parentForm, formType, True, True, True)
        End Sub

        Public Shared Sub ShowForm(parentForm As Form, formType As Type, useFadeIn As Boolean, useFadeOut As Boolean)
            ShowForm(parentForm, formType, useFadeIn, useFadeOut, True)
        End Sub

        ''' <summary>
        ''' Creates the wait form of the given type and shows it, non-modal, owned by and centred
        ''' on the parent form. When one is already open it throws InvalidOperationException if
        ''' asked to, else does nothing.
        ''' </summary>
        Public Shared Sub ShowForm(parentForm As Form, formType As Type, useFadeIn As Boolean, useFadeOut As Boolean, throwExceptionIfAlreadyOpened As Boolean)
            If formType Is Nothing Then Throw New ArgumentNullException(NameOf(formType))
            If Not GetType(WaitForm).IsAssignableFrom(formType) Then
                Throw New ArgumentException("The splash form type must derive from DevExpress.XtraWaitForm.WaitForm: " & formType.FullName, NameOf(formType))
            End If
            If [Default] IsNot Nothing Then
                If throwExceptionIfAlreadyOpened Then Throw New InvalidOperationException("Splash Form has already been opened.")
                Return
            End If
            Dim manager As New SplashScreenManager(parentForm, formType, useFadeIn, useFadeOut)
            manager.ShowWaitForm()
        End Sub

        ''' <summary>Shows this manager's wait form (see ShowForm).</summary>
        Public Sub ShowWaitForm()
            If [Default] IsNot Nothing Then Throw New InvalidOperationException("Splash Form has already been opened.")
            If _formType Is Nothing Then Throw New InvalidOperationException("No splash form type is set.")
            Dim f As WaitForm = CType(Activator.CreateInstance(_formType), WaitForm)
            _form = f
            _default = Me

            f.StartPosition = FormStartPosition.Manual
            f.ShowInTaskbar = False
            If f.ShowOnTopMode = ShowFormOnTopMode.AboveAll Then f.TopMost = True
            ' Let an AutoSize form take its size before it is placed.
            f.PerformLayout()
            Dim parent As Form = _parentForm
            Dim usable As Boolean = parent IsNot Nothing AndAlso Not parent.IsDisposed AndAlso parent.Visible AndAlso
                                    parent.WindowState <> FormWindowState.Minimized
            Dim area As Rectangle
            If usable Then
                area = parent.Bounds
            Else
                area = If(Screen.PrimaryScreen IsNot Nothing, Screen.PrimaryScreen.WorkingArea, New Rectangle(0, 0, 800, 600))
            End If
            f.Location = New Point(area.Left + (area.Width - f.Width) \ 2, area.Top + (area.Height - f.Height) \ 2)
            If usable Then
                f.Show(parent)
            Else
                f.Show()
            End If
            f.Refresh()
            Application.DoEvents()
        End Sub

        Public Shared Sub CloseForm()
            CloseForm(True)
        End Sub

        ''' <summary>
        ''' Closes the open wait form. With none open it throws InvalidOperationException when
        ''' asked to, else does nothing.
        ''' </summary>
        Public Shared Sub CloseForm(throwExceptionIfAlreadyClosed As Boolean)
            Dim m As SplashScreenManager = [Default]
            If m Is Nothing Then
                If throwExceptionIfAlreadyClosed Then Throw New InvalidOperationException("Splash Form has already been closed.")
                Return
            End If
            m.CloseWaitForm()
        End Sub

        Public Shared Sub CloseForm(throwExceptionIfAlreadyClosed As Boolean, delay As Integer, parentForm As Form)
            CloseForm(throwExceptionIfAlreadyClosed)
        End Sub

        ''' <summary>Closes this manager's wait form, if open.</summary>
        Public Sub CloseWaitForm()
            Dim f As WaitForm = _form
            _form = Nothing
            If _default Is Me Then _default = Nothing
            If f IsNot Nothing AndAlso Not f.IsDisposed Then
                f.Close()
                f.Dispose()
            End If
        End Sub

        Public Sub SetWaitFormCaption(caption As String)
            Dim f As WaitForm = _form
            If f Is Nothing OrElse f.IsDisposed Then Return
            f.SetCaption(caption)
            Repaint(f)
        End Sub

        Public Sub SetWaitFormDescription(description As String)
            Dim f As WaitForm = _form
            If f Is Nothing OrElse f.IsDisposed Then Return
            f.SetDescription(description)
            Repaint(f)
        End Sub

        ''' <summary>Paints the form and its controls now, without running other queued events.</summary>
        Private Shared Sub Repaint(c As Control)
            c.Invalidate()
            c.Update()
            For Each child As Control In c.Controls
                Repaint(child)
            Next
        End Sub

        Public Sub SendCommand(cmd As [Enum], arg As Object)
            Dim f As WaitForm = _form
            If f Is Nothing OrElse f.IsDisposed Then Return
            f.ProcessCommand(cmd, arg)
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing AndAlso _form IsNot Nothing Then CloseWaitForm()
            MyBase.Dispose(disposing)
        End Sub
    End Class

End Namespace
