' Stand-in for DevExpress.Utils (DevExpress WinForms, not to be had here): the enums, the
' appearance and format objects that the program's designer files set, a plain SvgImage holder,
' and a TransitionManager whose transitions do nothing.
Imports System.ComponentModel

Namespace DevExpress.Utils

    Public Enum DefaultBoolean
        [True] = 0
        [False] = 1
        [Default] = 2
    End Enum

    Public Enum Locations
        Top = 1
    End Enum

    Public Enum HorzAlignment
        Center = 2
    End Enum

    Public Enum FormatType
        DateTime = 2
    End Enum

    ''' <summary>A format string and the kind of values it applies to.</summary>
    Public Class FormatInfo
        Public Property FormatString As String
        Public Property FormatType As FormatType
    End Class

    Public Class AppearanceOptions
        Public Property UseFont As Boolean
        Public Property UseBackColor As Boolean
        Public Property UseImage As Boolean
        Public Property UseImageAlign As Boolean
        Public Property UseTextOptions As Boolean
    End Class

    Public Class TextOptions
        Public Property HAlignment As HorzAlignment
    End Class

    ''' <summary>
    ''' Font, colour, image and text alignment of a part of a control. The controls read them
    ''' when they show themselves.
    ''' </summary>
    Public Class AppearanceObject
        Public Property Font As Font
        Public Property BackColor As Color
        Public Property Image As Image
        Public Property ImageAlign As ContentAlignment
        Public Property FontStyleDelta As FontStyle
        Public ReadOnly Property Options As New AppearanceOptions()
        Public ReadOnly Property TextOptions As New TextOptions()
    End Class

End Namespace

Namespace DevExpress.Utils.Svg

    ''' <summary>An SVG picture. Here it is only a blank holder.</summary>
    Public Class SvgImage
    End Class

End Namespace

Namespace DevExpress.Utils.Animation

    ''' <summary>An animation effect. Transitions do nothing here.</summary>
    Public Class PushTransition
    End Class

    ''' <summary>The transition registered for one control.</summary>
    Public Class Transition
        Public Property Control As Control
        Public Property TransitionType As PushTransition
    End Class

    Public Class TransitionCollection
        Inherits System.Collections.ObjectModel.Collection(Of Transition)

        ''' <summary>The transition of the control, or Nothing when none is registered.</summary>
        Default Public Overloads ReadOnly Property Item(control As Control) As Transition
            Get
                Return Me.FirstOrDefault(Function(t) t.Control Is control)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Keeps the transitions registered for controls. StartTransition and EndTransition do
    ''' nothing: the control simply shows its new state.
    ''' </summary>
    Public Class TransitionManager
        Public Sub New(container As IContainer)
        End Sub

        Public ReadOnly Property Transitions As New TransitionCollection()

        Public Sub StartTransition(control As Control)
        End Sub

        Public Sub EndTransition()
        End Sub
    End Class

End Namespace
