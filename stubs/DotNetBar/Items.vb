' Stand-in for DevComponents DotNetBar (a commercial UI library not available here): the toolbar, its items and the
' context menu bar, on Windows Forms tool strips.
Namespace DevComponents.DotNetBar
    Public Class Bar
        Inherits ToolStrip

        Public Sub New()
            MyBase.New()
        End Sub
    End Class

    ' A toolbar or menu button; SubItems are the entries of its drop-down (or of its context menu).
    Public Class ButtonItem
        Inherits ToolStripMenuItem

        Public ReadOnly Property SubItems As ToolStripItemCollection
            Get
                Return DropDownItems
            End Get
        End Property
    End Class

    Public Class LabelItem
        Inherits ToolStripLabel
    End Class

    Public Class ComboBoxItem
        Inherits ToolStripComboBox
    End Class

    ' A check box on a toolbar.
    Public Class CheckBoxItem
        Inherits ToolStripControlHost

        Public Sub New()
            MyBase.New(New CheckBox With {.BackColor = SystemColors.Control, .AutoSize = True})
        End Sub

        Public Property CheckState As CheckState
            Get
                Return DirectCast(Control, CheckBox).CheckState
            End Get
            Set(v As CheckState)
                DirectCast(Control, CheckBox).CheckState = v
            End Set
        End Property
    End Class

    ' Holds the context menus (its ButtonItems); it is never shown itself.
    Public Class ContextMenuBar
        Inherits ToolStrip
        Private ReadOnly _menu As New ContextMenuStrip

        Public Sub New()
            MyBase.New()
            Visible = False
        End Sub

        ' Pops item's SubItems up at the mouse position now, as entries of a context menu; picking
        ' one raises that sub-item's Click. (Its own drop-down can't open from a hidden bar under Mono.)
        Public Sub SetContextMenuEx(control As Object, item As ButtonItem)
            _menu.Items.Clear()
            For Each source As ToolStripItem In item.SubItems
                If source.Available Then _menu.Items.Add(source.Text, source.Image, Sub() source.PerformClick())
            Next
            _menu.Show(Cursor.Position)
        End Sub
    End Class
End Namespace
