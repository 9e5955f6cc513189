' Stand-in for DevExpress.XtraSplashScreen and DevExpress.XtraWaitForm (DevExpress WinForms, not
' to be had here): SplashScreenManager shows one wait form at a time (a WaitForm subclass, such as
' the program's WaitForm1) on the calling (UI) thread, non-modal and centred on its parent, and
' closes it; the wait form's ProgressPanel draws a turning wheel with a caption and a description.
Imports DevExpress.Utils
Imports DevExpress.XtraWaitForm

Namespace DevExpress.XtraWaitForm

    Public Enum ShowFormOnTopMode
        AboveAll = 3
    End Enum

    ''' <summary>A borderless form that shows progress; subclasses take the caption and description.</summary>
    Public Class WaitForm
        Inherits DevExpress.XtraEditors.XtraForm

        Public Sub New()
            FormBorderStyle = FormBorderStyle.None
            ShowInTaskbar = False
        End Sub

        Public Property ShowOnTopMode As ShowFormOnTopMode

        Public Overridable Sub SetCaption(caption As String)
        End Sub

        Public Overridable Sub SetDescription(description As String)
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

    ''' <summary>A wheel of dots with a caption and, below it, a description.</summary>
    Public Class ProgressPanel
        Inherits Control

        Private _caption As String = "Please Wait"
        Private _description As String = "Loading ..."
        Private _autoHeight As Boolean
        Private _step As Integer
        Private ReadOnly _timer As New Timer() With {.Interval = 100}

        Private Const WheelSize As Integer = 24
        Private Const AnimationToTextDistance As Integer = 8

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.UserPaint Or
                     ControlStyles.ResizeRedraw Or ControlStyles.SupportsTransparentBackColor, True)
            AddHandler _timer.Tick, AddressOf OnTick
        End Sub

        Public ReadOnly Property Appearance As New AppearanceObject()
        Public ReadOnly Property AppearanceCaption As New AppearanceObject()
        Public ReadOnly Property AppearanceDescription As New AppearanceObject()
        Public Property ImageHorzOffset As Integer

        Public Property Caption As String
            Get
                Return _caption
            End Get
            Set(value As String)
                _caption = value
                TextChangedInPanel()
            End Set
        End Property

        Public Property Description As String
            Get
                Return _description
            End Get
            Set(value As String)
                _description = value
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

        Private Sub TextChangedInPanel()
            ' The docked panel's height follows its preferred size through the parent's layout.
            If _autoHeight Then Parent.PerformLayout()
            Invalidate()
            PaintNow()
        End Sub

        ''' <summary>
        ''' Draws the panel at once: the wait form is shown while the UI thread is busy, so the
        ''' new texts cannot wait for a paint message.
        ''' </summary>
        Private Sub PaintNow()
            If Not IsHandleCreated OrElse Not Visible Then Return
            Using g As Graphics = CreateGraphics()
                Dim back As Color = BackColor
                Dim p As Control = Parent
                While back.A < 255
                    back = p.BackColor
                    p = p.Parent
                End While
                ' The 1 px edges are left alone: the wait form draws its frame there.
                Using b As New SolidBrush(back)
                    g.FillRectangle(b, 1, 0, Width - 2, Height)
                End Using
                DrawContent(g)
            End Using
        End Sub

        ''' <summary>The caption and the description, each with its font; an empty one is left out.</summary>
        Private Function Texts() As IEnumerable(Of Tuple(Of String, Font))
            Return {Tuple.Create(_caption, AppearanceCaption.Font), Tuple.Create(_description, AppearanceDescription.Font)}.Where(Function(t) t.Item1 <> "")
        End Function

        Private Function TextBlockSize() As Size
            Dim sizes = Texts().Select(Function(t) TextRenderer.MeasureText(t.Item1, t.Item2)).ToList()
            Return New Size(sizes.Select(Function(z) z.Width).DefaultIfEmpty().Max(), sizes.Sum(Function(z) z.Height))
        End Function

        Public Overrides Function GetPreferredSize(proposedSize As Size) As Size
            Dim t As Size = TextBlockSize()
            Return New Size(ImageHorzOffset + WheelSize + AnimationToTextDistance + t.Width + 12,
                            Math.Max(WheelSize, t.Height) + 6)
        End Function

        Protected Overrides Sub OnHandleCreated(e As EventArgs)
            MyBase.OnHandleCreated(e)
            If Appearance.Options.UseBackColor Then BackColor = Appearance.BackColor
            _timer.Enabled = Visible
        End Sub

        Protected Overrides Sub OnVisibleChanged(e As EventArgs)
            MyBase.OnVisibleChanged(e)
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
            Dim y As Integer = (Height - TextBlockSize().Height) \ 2
            Dim flags As TextFormatFlags = TextFormatFlags.Left Or TextFormatFlags.NoPrefix Or TextFormatFlags.EndEllipsis Or TextFormatFlags.SingleLine
            For Each part In Texts()
                Dim h As Integer = TextRenderer.MeasureText(part.Item1, part.Item2).Height
                TextRenderer.DrawText(g, part.Item1, part.Item2, New Rectangle(textX, y, Width - textX, h), ForeColor, flags)
                y += h
            Next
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
        Private Shared _default As SplashScreenManager

        Private _form As WaitForm

        ''' <summary>The manager a form's designer makes; the wait form is shown with ShowForm.</summary>
        Public Sub New(parentForm As Form, splashFormType As Type, useFadeIn As Boolean, useFadeOut As Boolean)
        End Sub

        Private Sub New()
        End Sub

        ''' <summary>The manager of the open wait form, or Nothing.</summary>
        Public Shared ReadOnly Property [Default] As SplashScreenManager
            Get
                Return _default
            End Get
        End Property

        ''' <summary>
        ''' Creates the wait form of the given type and shows it, non-modal, owned by and centred
        ''' on the parent form. When one is already open it does nothing.
        ''' </summary>
        Public Shared Sub ShowForm(parentForm As Form, formType As Type, useFadeIn As Boolean, useFadeOut As Boolean, throwExceptionIfAlreadyOpened As Boolean)
            If _default IsNot Nothing Then Return
            Dim f As WaitForm = CType(Activator.CreateInstance(formType), WaitForm)
            _default = New SplashScreenManager() With {._form = f}

            f.StartPosition = FormStartPosition.Manual
            If f.ShowOnTopMode = ShowFormOnTopMode.AboveAll Then f.TopMost = True
            ' Let an AutoSize form take its size before it is placed.
            f.PerformLayout()
            Dim usable As Boolean = parentForm.Visible AndAlso parentForm.WindowState <> FormWindowState.Minimized
            Dim area As Rectangle = If(usable, parentForm.Bounds, Screen.PrimaryScreen.WorkingArea)
            f.Location = New Point(area.Left + (area.Width - f.Width) \ 2, area.Top + (area.Height - f.Height) \ 2)
            If usable Then
                f.Show(parentForm)
            Else
                f.Show()
            End If
            f.Refresh()
            Application.DoEvents()
        End Sub

        ''' <summary>Closes the open wait form; with none open it does nothing.</summary>
        Public Shared Sub CloseForm(throwExceptionIfAlreadyClosed As Boolean)
            If _default Is Nothing Then Return
            Dim f As WaitForm = _default._form
            _default = Nothing
            f.Close()
            f.Dispose()
        End Sub

        Public Sub SetWaitFormCaption(caption As String)
            _form.SetCaption(caption)
            Repaint(_form)
        End Sub

        Public Sub SetWaitFormDescription(description As String)
            _form.SetDescription(description)
            Repaint(_form)
        End Sub

        ''' <summary>Paints the form and its controls now, without running other queued events.</summary>
        Private Shared Sub Repaint(c As Control)
            c.Invalidate()
            c.Update()
            For Each child As Control In c.Controls
                Repaint(child)
            Next
        End Sub
    End Class

End Namespace
