' Stand-in for DevExpress.Utils (DevExpress WinForms, not to be had here): the enums, the
' appearance and format objects that the program's designer files set, a plain SvgImage holder,
' and a TransitionManager whose transitions do nothing.
Imports System.ComponentModel
Imports System.Globalization

Namespace DevExpress.Utils

    Public Enum DefaultBoolean
        [True] = 0
        [False] = 1
        [Default] = 2
    End Enum

    Public Enum Locations
        [Default] = 0
        Top = 1
        Bottom = 2
        Left = 3
        Right = 4
    End Enum

    Public Enum HorzAlignment
        [Default] = 0
        Near = 1
        Center = 2
        Far = 3
    End Enum

    Public Enum VertAlignment
        [Default] = 0
        Top = 1
        Center = 2
        Bottom = 3
    End Enum

    Public Enum WordWrap
        [Default] = 0
        Wrap = 1
        NoWrap = 2
    End Enum

    Public Enum FormatType
        None = 0
        Numeric = 1
        DateTime = 2
        Custom = 3
    End Enum

    ''' <summary>A format string and the kind of values it applies to.</summary>
    Public Class FormatInfo
        Private _formatString As String = String.Empty
        Private _formatType As FormatType = FormatType.None

        Public Event Changed As EventHandler

        Public Property FormatString As String
            Get
                Return _formatString
            End Get
            Set(value As String)
                _formatString = If(value, String.Empty)
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property FormatType As FormatType
            Get
                Return _formatType
            End Get
            Set(value As FormatType)
                _formatType = value
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property Format As IFormatProvider

        Public ReadOnly Property IsEmpty As Boolean
            Get
                Return _formatType = FormatType.None AndAlso _formatString.Length = 0
            End Get
        End Property

        ''' <summary>
        ''' The text of a value: numbers under Numeric and dates under DateTime go through the
        ''' format string; other values, and values of the wrong kind, are shown as they are.
        ''' </summary>
        Public Function GetDisplayText(value As Object) As String
            If value Is Nothing OrElse TypeOf value Is DBNull Then Return String.Empty
            Dim f As IFormattable = TryCast(value, IFormattable)
            If f IsNot Nothing AndAlso _formatString.Length > 0 Then
                Dim fits As Boolean
                Select Case _formatType
                    Case FormatType.Numeric
                        fits = IsNumericValue(value)
                    Case FormatType.DateTime
                        fits = TypeOf value Is Date OrElse TypeOf value Is DateTimeOffset
                    Case FormatType.Custom
                        fits = True
                    Case Else
                        fits = False
                End Select
                If fits Then
                    Try
                        Return f.ToString(_formatString, If(Format, CultureInfo.CurrentCulture))
                    Catch ex As FormatException
                    End Try
                End If
            End If
            Return Convert.ToString(value, CultureInfo.CurrentCulture)
        End Function

        Private Shared Function IsNumericValue(value As Object) As Boolean
            Select Case Type.GetTypeCode(value.GetType())
                Case TypeCode.Byte, TypeCode.SByte, TypeCode.Int16, TypeCode.UInt16, TypeCode.Int32, TypeCode.UInt32,
                     TypeCode.Int64, TypeCode.UInt64, TypeCode.Single, TypeCode.Double, TypeCode.Decimal
                    Return True
            End Select
            Return False
        End Function
    End Class

    Public Class AppearanceOptions
        Friend Owner As AppearanceObject
        Private _useFont, _useBackColor, _useForeColor, _useBorderColor, _useImage, _useImageAlign, _useTextOptions As Boolean

        Private Sub Touch()
            If Owner IsNot Nothing Then Owner.OnChanged()
        End Sub

        Public Property UseFont As Boolean
            Get
                Return _useFont
            End Get
            Set(value As Boolean)
                _useFont = value : Touch()
            End Set
        End Property
        Public Property UseBackColor As Boolean
            Get
                Return _useBackColor
            End Get
            Set(value As Boolean)
                _useBackColor = value : Touch()
            End Set
        End Property
        Public Property UseForeColor As Boolean
            Get
                Return _useForeColor
            End Get
            Set(value As Boolean)
                _useForeColor = value : Touch()
            End Set
        End Property
        Public Property UseBorderColor As Boolean
            Get
                Return _useBorderColor
            End Get
            Set(value As Boolean)
                _useBorderColor = value : Touch()
            End Set
        End Property
        Public Property UseImage As Boolean
            Get
                Return _useImage
            End Get
            Set(value As Boolean)
                _useImage = value : Touch()
            End Set
        End Property
        Public Property UseImageAlign As Boolean
            Get
                Return _useImageAlign
            End Get
            Set(value As Boolean)
                _useImageAlign = value : Touch()
            End Set
        End Property
        Public Property UseTextOptions As Boolean
            Get
                Return _useTextOptions
            End Get
            Set(value As Boolean)
                _useTextOptions = value : Touch()
            End Set
        End Property
    End Class

    Public Class TextOptions
        Friend Owner As AppearanceObject
        Private _h As HorzAlignment
        Private _v As VertAlignment
        Private _wrap As WordWrap

        Public Property HAlignment As HorzAlignment
            Get
                Return _h
            End Get
            Set(value As HorzAlignment)
                _h = value
                If Owner IsNot Nothing Then Owner.OnChanged()
            End Set
        End Property
        Public Property VAlignment As VertAlignment
            Get
                Return _v
            End Get
            Set(value As VertAlignment)
                _v = value
                If Owner IsNot Nothing Then Owner.OnChanged()
            End Set
        End Property
        Public Property WordWrap As WordWrap
            Get
                Return _wrap
            End Get
            Set(value As WordWrap)
                _wrap = value
                If Owner IsNot Nothing Then Owner.OnChanged()
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Font, colours, image and text alignment of a part of a control. Each value counts only
    ''' when its Options.UseXxx flag is on (setting Font or a colour turns the flag on, as in
    ''' DevExpress). Changed is raised on every change so the owner can apply it.
    ''' </summary>
    Public Class AppearanceObject
        Private _font As Font
        Private _backColor As Color = Color.Empty
        Private _foreColor As Color = Color.Empty
        Private _borderColor As Color = Color.Empty
        Private _image As Image
        Private _imageAlign As ContentAlignment = ContentAlignment.MiddleCenter
        Private _fontStyleDelta As FontStyle = FontStyle.Regular
        Private _fontSizeDelta As Integer
        Private ReadOnly _options As New AppearanceOptions()
        Private ReadOnly _textOptions As New TextOptions()

        Public Event Changed As EventHandler

        Public Sub New()
            _options.Owner = Me
            _textOptions.Owner = Me
        End Sub

        Friend Sub OnChanged()
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub

        Public Property Font As Font
            Get
                Return _font
            End Get
            Set(value As Font)
                _font = value
                If value IsNot Nothing Then _options.UseFont = True Else OnChanged()
            End Set
        End Property
        Public Property BackColor As Color
            Get
                Return _backColor
            End Get
            Set(value As Color)
                _backColor = value
                If Not value.IsEmpty Then _options.UseBackColor = True Else OnChanged()
            End Set
        End Property
        Public Property ForeColor As Color
            Get
                Return _foreColor
            End Get
            Set(value As Color)
                _foreColor = value
                If Not value.IsEmpty Then _options.UseForeColor = True Else OnChanged()
            End Set
        End Property
        Public Property BorderColor As Color
            Get
                Return _borderColor
            End Get
            Set(value As Color)
                _borderColor = value
                OnChanged()
            End Set
        End Property
        Public Property Image As Image
            Get
                Return _image
            End Get
            Set(value As Image)
                _image = value
                OnChanged()
            End Set
        End Property
        Public Property ImageAlign As ContentAlignment
            Get
                Return _imageAlign
            End Get
            Set(value As ContentAlignment)
                _imageAlign = value
                OnChanged()
            End Set
        End Property
        Public Property FontStyleDelta As FontStyle
            Get
                Return _fontStyleDelta
            End Get
            Set(value As FontStyle)
                _fontStyleDelta = value
                OnChanged()
            End Set
        End Property
        Public Property FontSizeDelta As Integer
            Get
                Return _fontSizeDelta
            End Get
            Set(value As Integer)
                _fontSizeDelta = value
                OnChanged()
            End Set
        End Property

        Public ReadOnly Property Options As AppearanceOptions
            Get
                Return _options
            End Get
        End Property

        Public ReadOnly Property TextOptions As TextOptions
            Get
                Return _textOptions
            End Get
        End Property

        ''' <summary>The font to draw with: this appearance's font when it is used, else the
        ''' given one, with FontStyleDelta and FontSizeDelta applied.</summary>
        Public Function GetFont(baseFont As Font) As Font
            Dim f As Font = If(_options.UseFont AndAlso _font IsNot Nothing, _font, baseFont)
            If f Is Nothing Then Return Nothing
            If _fontStyleDelta = FontStyle.Regular AndAlso _fontSizeDelta = 0 Then Return f
            Return New Font(f.FontFamily, Math.Max(1.0F, f.Size + _fontSizeDelta), f.Style Or _fontStyleDelta, f.Unit)
        End Function

        Public Function GetForeColor(baseColor As Color) As Color
            Return If(_options.UseForeColor AndAlso Not _foreColor.IsEmpty, _foreColor, baseColor)
        End Function

        Public Function GetBackColor(baseColor As Color) As Color
            Return If(_options.UseBackColor AndAlso Not _backColor.IsEmpty, _backColor, baseColor)
        End Function

        Public Function GetTextAlignment(baseAlign As ContentAlignment) As ContentAlignment
            If Not _options.UseTextOptions Then Return baseAlign
            Select Case _textOptions.HAlignment
                Case HorzAlignment.Near : Return ContentAlignment.MiddleLeft
                Case HorzAlignment.Center : Return ContentAlignment.MiddleCenter
                Case HorzAlignment.Far : Return ContentAlignment.MiddleRight
            End Select
            Return baseAlign
        End Function

        Public Sub Reset()
            _font = Nothing
            _backColor = Color.Empty
            _foreColor = Color.Empty
            _image = Nothing
            _fontStyleDelta = FontStyle.Regular
            _fontSizeDelta = 0
            OnChanged()
        End Sub
    End Class

End Namespace

Namespace DevExpress.Utils.Svg

    ''' <summary>
    ''' An SVG picture. Here it is only a holder: it may carry a bitmap (Image) to show in its
    ''' place; a new one is blank.
    ''' </summary>
    <Serializable>
    Public Class SvgImage
        Public Sub New()
        End Sub

        Public Sub New(image As Image)
            Me.Image = image
        End Sub

        Public Property Image As Image

        Public Shared Function FromStream(stream As IO.Stream) As SvgImage
            Return New SvgImage()
        End Function

        Public Shared Function FromFile(path As String) As SvgImage
            Return New SvgImage()
        End Function
    End Class

End Namespace

Namespace DevExpress.Utils.Animation

    ''' <summary>An animation effect. Transitions do nothing here.</summary>
    Public MustInherit Class BaseTransition
    End Class

    Public Class PushTransition
        Inherits BaseTransition
    End Class

    Public Class FadeTransition
        Inherits BaseTransition
    End Class

    Public Class SlideFadeTransition
        Inherits BaseTransition
    End Class

    ''' <summary>The transition registered for one control.</summary>
    Public Class Transition
        Public Property Control As Control
        Public Property TransitionType As BaseTransition
        Public Property ShowWaitingIndicator As DefaultBoolean = DefaultBoolean.Default
    End Class

    Public Class TransitionCollection
        Inherits System.Collections.ObjectModel.Collection(Of Transition)

        ''' <summary>The transition of the control, or Nothing when none is registered.</summary>
        Default Public Overloads ReadOnly Property Item(control As Control) As Transition
            Get
                For Each t As Transition In Me
                    If t IsNot Nothing AndAlso t.Control Is control Then Return t
                Next
                Return Nothing
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Keeps the transitions registered for controls. StartTransition and EndTransition do
    ''' nothing: the control simply shows its new state.
    ''' </summary>
    Public Class TransitionManager
        Inherits Component

        Private ReadOnly _transitions As New TransitionCollection()

        Public Sub New()
        End Sub

        Public Sub New(container As IContainer)
            If container IsNot Nothing Then container.Add(Me)
        End Sub

        Public ReadOnly Property Transitions As TransitionCollection
            Get
                Return _transitions
            End Get
        End Property

        Public Property ShowWaitingIndicator As Boolean

        Public ReadOnly Property IsTransition As Boolean
            Get
                Return False
            End Get
        End Property

        Public Sub StartTransition(control As Control)
        End Sub

        Public Sub EndTransition()
        End Sub

        Public Event BeforeTransitionStarts As EventHandler
        Public Event AfterTransitionEnds As EventHandler
    End Class

End Namespace
