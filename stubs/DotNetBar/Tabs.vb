' Stand-in for DevComponents DotNetBar (a commercial UI library not available here): the tab control, its tabs and panels.
Imports System.Collections.ObjectModel
Imports System.ComponentModel

Namespace DevComponents.DotNetBar
    ' A tab control: a strip of buttons for the visible tabs at the top; only the selected tab's AttachedControl shows.
    Public Class SuperTabControl
        Inherits Control
        Friend ReadOnly Strip As New ToolStrip With {.Dock = DockStyle.Top, .GripStyle = ToolStripGripStyle.Hidden}
        Private _selected As SuperTabItem
        Friend Wanted As Integer ' an index set before its tab was added (designer code sets it before Tabs)
        Public ReadOnly Property Tabs As SuperTabItemCollection
        ''' <summary>
        ''' Unlike the library's control, no cancelable SelectedTabChanging event comes first, so a
        ''' change of tab cannot be stopped by a handler.
        ''' </summary>
        Public Event SelectedTabChanged(sender As Object, e As SuperTabStripSelectedTabChangedEventArgs)

        Public Sub New()
            Tabs = New SuperTabItemCollection(Me)
            Controls.Add(Strip)
        End Sub

        Public Property SelectedTab As SuperTabItem
            Get
                Return _selected
            End Get
            Set(v As SuperTabItem)
                If v Is _selected Then Return
                _selected = v
                For Each t In Tabs
                    t.Button.Checked = t Is v
                Next
                ShowSelected()
                RaiseEvent SelectedTabChanged(Me, New SuperTabStripSelectedTabChangedEventArgs)
            End Set
        End Property

        Public Property SelectedTabIndex As Integer
            Get
                Return Tabs.IndexOf(_selected)
            End Get
            Set(v As Integer)
                Wanted = v
                If v < Tabs.Count Then SelectedTab = Tabs(v)
            End Set
        End Property

        Friend Sub ShowSelected()
            For Each c As Control In Controls
                If c IsNot Strip Then c.Visible = _selected IsNot Nothing AndAlso c Is _selected.AttachedControl
            Next
        End Sub

        Protected Overrides Sub OnControlAdded(e As ControlEventArgs)
            MyBase.OnControlAdded(e)
            If e.Control Is Strip Then Return
            e.Control.Dock = DockStyle.Fill
            Strip.SendToBack()
            ShowSelected()
        End Sub
    End Class

    Public Class SuperTabItemCollection
        Inherits Collection(Of SuperTabItem)
        Private ReadOnly _owner As SuperTabControl

        Friend Sub New(owner As SuperTabControl)
            _owner = owner
        End Sub

        Public Sub AddRange(items As SuperTabItem())
            For Each t In items
                Add(t)
            Next
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As SuperTabItem)
            MyBase.InsertItem(index, item)
            item.Owner = _owner
            _owner.Strip.Items.Insert(index, item.Button)
            If _owner.SelectedTab Is Nothing OrElse index = _owner.Wanted Then _owner.SelectedTab = item
        End Sub
    End Class

    ' A tab: its strip button shows Text; clicking it selects the tab and raises Click.
    Public Class SuperTabItem
        Inherits Component
        Friend ReadOnly Button As New ToolStripButton
        Friend Owner As SuperTabControl
        Private _attached As Control
        Public Property Name As String
        Public Event Click(sender As Object, e As EventArgs)

        Public Sub New()
            AddHandler Button.Click, Sub()
                                         Owner.SelectedTab = Me
                                         PerformClick()
                                     End Sub
        End Sub

        Public Property Text As String
            Get
                Return Button.Text
            End Get
            Set(v As String)
                Button.Text = v
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return Button.Available
            End Get
            Set(v As Boolean)
                Button.Available = v
            End Set
        End Property

        Public Property AttachedControl As Control
            Get
                Return _attached
            End Get
            Set(v As Control)
                _attached = v
                If Owner IsNot Nothing Then Owner.ShowSelected()
            End Set
        End Property

        Public Sub PerformClick()
            RaiseEvent Click(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class SuperTabControlPanel
        Inherits Panel
        Public Property TabItem As SuperTabItem
    End Class

    ''' <summary>
    ''' These args carry nothing, while the library's give the old and the new tab as OldValue and
    ''' NewValue.
    ''' </summary>
    Public Class SuperTabStripSelectedTabChangedEventArgs
        Inherits EventArgs
    End Class
End Namespace
