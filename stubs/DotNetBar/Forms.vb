' Stand-in for DevComponents DotNetBar (a commercial UI library not available here): the form, the style manager and the
' style-only settings objects the designer code assigns (they keep their values and change nothing).
Imports System.ComponentModel

Namespace DevComponents.DotNetBar
    Public Class OfficeForm
        Inherits Form
        Public Property EnableGlass As Boolean
    End Class

    Public Class StyleManager
        Inherits Component
        Public Property ManagerStyle As eStyle

        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub
    End Class

    Public Class ColorEx
        Public Property ColorSchemePart As eColorSchemePart
    End Class

    ' Backgrounds, borders and calendar parts of the styled controls.
    Public Class ElementStyle
        Public Property [Class] As String
        Public Property CornerType As eCornerType
        Public Property Alignment As StringAlignment
        Public ReadOnly Property BackColor1 As New ColorEx
        Public ReadOnly Property BackColor2 As New ColorEx
        Public ReadOnly Property BorderColor As New ColorEx
        Public ReadOnly Property ForeColor As New ColorEx
        Public Property Border As eBorderType
        Public Property GradientAngle As Integer
        Public Property BackColorSchemePart As eColorSchemePart
        Public Property BackColor2SchemePart As eColorSchemePart
        Public Property BackColorGradientAngle As Integer
        Public Property BorderTop As eStyleBorderType
        Public Property BorderTopColorSchemePart As eColorSchemePart
        Public Property BorderTopWidth As Integer
    End Class

    ' A button inside an input control; Visible shows or hides it when the control has one.
    Public Class InputButtonSettings
        Friend Button As Button
        Private _visible As Boolean
        Public Property Shortcut As eShortcut

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(v As Boolean)
                _visible = v
                If Button IsNot Nothing Then Button.Visible = v
            End Set
        End Property
    End Class
End Namespace
