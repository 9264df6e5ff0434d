' Stand-in for DevComponents DotNetBar (a commercial UI library not available here): panels, labels, buttons and
' input controls, each a Windows Forms control of the same kind.
Imports System.ComponentModel
Imports System.Globalization

Namespace DevComponents.DotNetBar
    Public Class PanelEx
        Inherits Panel
        Public Property CanvasColor As Color
        Public Property ColorSchemeStyle As eDotNetBarStyle
        Public Property DisabledBackColor As Color
        ''' <summary>
        ''' This Style is only stored and never read, so it does not change how the panel looks,
        ''' unlike DotNetBar, where PanelEx paints its background and border from its Style.
        ''' </summary>
        Public ReadOnly Property Style As New ElementStyle
    End Class

    Public Class LabelX
        Inherits Label
        Public ReadOnly Property BackgroundStyle As New ElementStyle

        Public Sub New()
            TextAlign = ContentAlignment.MiddleLeft
        End Sub

        Public Property TextAlignment As StringAlignment
            Get
                Return If(TextAlign = ContentAlignment.MiddleCenter, StringAlignment.Center, If(TextAlign = ContentAlignment.MiddleRight, StringAlignment.Far, StringAlignment.Near))
            End Get
            Set(v As StringAlignment)
                TextAlign = If(v = StringAlignment.Center, ContentAlignment.MiddleCenter, If(v = StringAlignment.Far, ContentAlignment.MiddleRight, ContentAlignment.MiddleLeft))
            End Set
        End Property
    End Class

    Public Class ButtonX
        Inherits Button
        Public Property ColorTable As eButtonColor
        Public Property Style As eDotNetBarStyle
        ''' <summary>
        ''' Symbol is only stored and no icon is drawn from it, unlike DotNetBar, where ButtonX
        ''' draws the named symbol on the button.
        ''' </summary>
        Public Property Symbol As String
    End Class
End Namespace

Namespace DevComponents.DotNetBar.Controls
    ' A panel whose Text is drawn as a caption along its top; child controls sit below it.
    Public Class GroupPanel
        Inherits Panel

        Public Sub New()
            ResizeRedraw = True
        End Sub

        Public Overrides ReadOnly Property DisplayRectangle As Rectangle
            Get
                Dim r = MyBase.DisplayRectangle
                Return New Rectangle(r.X + 1, r.Y + Font.Height + 4, r.Width - 2, r.Height - Font.Height - 5)
            End Get
        End Property

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            e.Graphics.DrawRectangle(SystemPens.ControlDark, 0, 0, Width - 1, Height - 1)
            e.Graphics.DrawLine(SystemPens.ControlDark, 0, Font.Height + 3, Width, Font.Height + 3)
            TextRenderer.DrawText(e.Graphics, Text, Font, New Rectangle(4, 2, Width - 8, Font.Height), ForeColor, TextFormatFlags.Left)
        End Sub

        Protected Overrides Sub OnTextChanged(e As EventArgs)
            MyBase.OnTextChanged(e)
            Invalidate()
        End Sub
    End Class

    ' A text box; ButtonCustom.Visible shows a "..." button at its right edge that raises ButtonCustomClick.
    Public Class TextBoxX
        Inherits TextBox
        Public ReadOnly Property Border As New ElementStyle
        Public ReadOnly Property ButtonCustom As New InputButtonSettings
        Public Property PreventEnterBeep As Boolean
        Public Event ButtonCustomClick(sender As Object, e As EventArgs)

        Public Sub New()
            ButtonCustom.Button = New Button With {.Text = "...", .Dock = DockStyle.Right, .Width = 20, .Visible = False, .TabStop = False, .Cursor = Cursors.Default}
            AddHandler ButtonCustom.Button.Click, Sub() RaiseEvent ButtonCustomClick(Me, EventArgs.Empty)
            Controls.Add(ButtonCustom.Button)
        End Sub

        Protected Overrides Sub OnKeyPress(e As KeyPressEventArgs)
            If PreventEnterBeep AndAlso e.KeyChar = ChrW(13) Then e.Handled = True
            MyBase.OnKeyPress(e)
        End Sub
    End Class

    Public Class MaskedTextBoxAdv
        Inherits MaskedTextBox
        Public ReadOnly Property BackgroundStyle As New ElementStyle
        Public Property Style As eDotNetBarStyle
    End Class

    ' A combo box; it draws its own items since the designer code sets DrawMode to OwnerDrawFixed.
    Public Class ComboBoxEx
        Inherits ComboBox
        Public Property Style As eDotNetBarStyle

        Protected Overrides Sub OnDrawItem(e As DrawItemEventArgs)
            e.DrawBackground()
            If e.Index >= 0 Then TextRenderer.DrawText(e.Graphics, GetItemText(Items(e.Index)), e.Font, e.Bounds, e.ForeColor, TextFormatFlags.Left Or TextFormatFlags.VerticalCenter)
            e.DrawFocusRectangle()
            MyBase.OnDrawItem(e)
        End Sub
    End Class

    ' A check box; with CheckBoxStyle RadioButton, clicking checks it and checking it unchecks the
    ' radio-style CheckBoxX siblings in the same parent.
    Public Class CheckBoxX
        Inherits CheckBox
        Private _style As eCheckBoxStyle

        Public Property CheckBoxStyle As eCheckBoxStyle
            Get
                Return _style
            End Get
            Set(v As eCheckBoxStyle)
                _style = v
                AutoCheck = (v <> eCheckBoxStyle.RadioButton)
            End Set
        End Property

        Protected Overrides Sub OnClick(e As EventArgs)
            If _style = eCheckBoxStyle.RadioButton Then Checked = True
            MyBase.OnClick(e)
        End Sub

        Protected Overrides Sub OnCheckedChanged(e As EventArgs)
            If _style = eCheckBoxStyle.RadioButton AndAlso Checked AndAlso Parent IsNot Nothing Then
                For Each c As Control In Parent.Controls
                    Dim x = TryCast(c, CheckBoxX)
                    If x IsNot Nothing AndAlso x IsNot Me AndAlso x._style = eCheckBoxStyle.RadioButton Then x.Checked = False
                Next
            End If
            MyBase.OnCheckedChanged(e)
        End Sub
    End Class

    ' A progress bar (Value 0..100) with its Text drawn over the bar.
    Public Class ProgressBarX
        Inherits ProgressBar

        Public Overrides Property Text As String
            Get
                Return MyBase.Text
            End Get
            Set(v As String)
                MyBase.Text = v
                Invalidate()
            End Set
        End Property

        Protected Overrides Sub WndProc(ByRef m As Message)
            MyBase.WndProc(m)
            If m.Msg = &HF AndAlso Text <> "" Then
                Using g = CreateGraphics()
                    TextRenderer.DrawText(g, Text, Font, ClientRectangle, ForeColor, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
                End Using
            End If
        End Sub
    End Class
End Namespace

Namespace DevComponents.Editors.DateTimeAdv
    Public Class MonthCalendarItem
        Public ReadOnly Property BackgroundStyle As New DevComponents.DotNetBar.ElementStyle
        Public ReadOnly Property CommandsBackgroundStyle As New DevComponents.DotNetBar.ElementStyle
        Public ReadOnly Property NavigationBackgroundStyle As New DevComponents.DotNetBar.ElementStyle
        ''' <summary>
        ''' These calendar settings are only stored and do nothing to the picker's drop-down, which
        ''' stays the plain Windows calendar, unlike DotNetBar, where they shape the popup calendar
        ''' of DateTimeInput.
        ''' </summary>
        Public Property CalendarDimensions As Size
        Public Property ClearButtonVisible As Boolean
        Public Property TodayButtonVisible As Boolean
        Public Property DisplayMonth As Date
    End Class

    ' A date picker whose Text reads yyyy-MM-dd; setting Text to a date (or a date string) sets the date.
    Public Class DateTimeInput
        Inherits DateTimePicker
        Implements ISupportInitialize
        Public ReadOnly Property BackgroundStyle As New DevComponents.DotNetBar.ElementStyle
        Public ReadOnly Property ButtonDropDown As New DevComponents.DotNetBar.InputButtonSettings
        Public ReadOnly Property MonthCalendar As New MonthCalendarItem
        Public Property InputHorizontalAlignment As DevComponents.Editors.eHorizontalAlignment
        Public Property IsPopupCalendarOpen As Boolean
        Public Property Style As DevComponents.DotNetBar.eDotNetBarStyle

        Public Sub New()
            Format = DateTimePickerFormat.Custom
            CustomFormat = "yyyy-MM-dd"
        End Sub

        Public Overrides Property Text As String
            Get
                Return Value.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture)
            End Get
            Set(v As String)
                Value = CDate(v)
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace
