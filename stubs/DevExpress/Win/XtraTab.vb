' Stand-in for DevExpress.XtraTab (DevExpress WinForms, not to be had here): a tab control made
' of a Panel that shows only its selected page (a Panel too, filling it); the program hides the
' tab headers (ShowTabHeader False), so none are drawn. SelectedPageChanging is raised before a
' switch and SelectedPageChanged after.
Imports System.ComponentModel
Imports DevExpress.Utils

Namespace DevExpress.XtraTab

    ''' <summary>A page of an XtraTabControl: a Panel with a caption (Text).</summary>
    Public Class XtraTabPage
        Inherits Panel
    End Class

    Public Class XtraTabPageCollection
        Inherits System.Collections.ObjectModel.Collection(Of XtraTabPage)

        Private ReadOnly _owner As XtraTabControl

        Friend Sub New(owner As XtraTabControl)
            _owner = owner
        End Sub

        ''' <summary>Adds the pages, each filling the tab control.</summary>
        Public Sub AddRange(pages As XtraTabPage())
            For Each p As XtraTabPage In pages
                Add(p)
                p.Dock = DockStyle.Fill
                _owner.Controls.Add(p)
            Next
            _owner.UpdatePages()
        End Sub
    End Class

    Public Class TabPageChangingEventArgs
        Inherits EventArgs
    End Class

    Public Class TabPageChangedEventArgs
        Inherits EventArgs
    End Class

    ''' <summary>
    ''' Tab control: a Panel holding its pages, of which only the selected one is visible. Page
    ''' changes made during BeginInit/EndInit raise no events.
    ''' </summary>
    Public Class XtraTabControl
        Inherits Panel
        Implements ISupportInitialize

        Private _selected As XtraTabPage
        Private _initializing As Boolean

        Public Event SelectedPageChanging As EventHandler(Of TabPageChangingEventArgs)
        Public Event SelectedPageChanged As EventHandler(Of TabPageChangedEventArgs)

        Public Sub New()
            TabPages = New XtraTabPageCollection(Me)
        End Sub

        Public ReadOnly Property TabPages As XtraTabPageCollection

        Public Property ShowTabHeader As DefaultBoolean

        ''' <summary>The page shown. It may be set before the page is added to TabPages.</summary>
        Public Property SelectedTabPage As XtraTabPage
            Get
                Return _selected
            End Get
            Set(value As XtraTabPage)
                If value Is _selected Then Return
                Dim raise As Boolean = Not _initializing
                If raise Then RaiseEvent SelectedPageChanging(Me, New TabPageChangingEventArgs())
                _selected = value
                UpdatePages()
                If raise Then RaiseEvent SelectedPageChanged(Me, New TabPageChangedEventArgs())
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            _initializing = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            _initializing = False
        End Sub

        Friend Sub UpdatePages()
            For Each p As XtraTabPage In TabPages
                p.Visible = (p Is _selected)
            Next
        End Sub
    End Class

End Namespace
