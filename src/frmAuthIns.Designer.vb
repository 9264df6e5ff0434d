<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAuthIns
    Inherits DevComponents.DotNetBar.OfficeForm

    'Form은 Dispose를 재정의하여 구성 요소 목록을 정리합니다.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows Form 디자이너에 필요합니다.
    Private components As System.ComponentModel.IContainer

    '참고: 다음 프로시저는 Windows Form 디자이너에 필요합니다.
    '수정하려면 Windows Form 디자이너를 사용하십시오.  
    '코드 편집기를 사용하여 수정하지 마십시오.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAuthIns))
        Me.PanelEx1 = New DevComponents.DotNetBar.PanelEx()
        Me.LabelX16 = New DevComponents.DotNetBar.LabelX()
        Me.PanelEx2 = New DevComponents.DotNetBar.PanelEx()
        Me.txt_Time = New DevComponents.DotNetBar.Controls.MaskedTextBoxAdv()
        Me.dt_pDate = New DevComponents.Editors.DateTimeAdv.DateTimeInput()
        Me.dt_pSnymd = New DevComponents.Editors.DateTimeAdv.DateTimeInput()
        Me.com_Halbu = New DevComponents.DotNetBar.Controls.ComboBoxEx()
        Me.com_Saup = New DevComponents.DotNetBar.Controls.ComboBoxEx()
        Me.txt_Card4 = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.txt_Card3 = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.txt_Card2 = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.txt_Card1 = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.txt_Meaib = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.txt_Sum = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.TextBoxX3 = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.TextBoxX2 = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.txt_Kumak = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.txt_CardKind = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.lblTel = New DevComponents.DotNetBar.LabelX()
        Me.lbljuso = New DevComponents.DotNetBar.LabelX()
        Me.LabelX8 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX5 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX2 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX9 = New DevComponents.DotNetBar.LabelX()
        Me.txt_MemberNM = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.txt_MemberNo = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.txt_AuthNum = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX17 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX15 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX14 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX13 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX12 = New DevComponents.DotNetBar.LabelX()
        Me.txt_Chart = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX11 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX4 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX18 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX7 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX6 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX10 = New DevComponents.DotNetBar.LabelX()
        Me.lblSaup = New DevComponents.DotNetBar.LabelX()
        Me.lblSuname = New DevComponents.DotNetBar.LabelX()
        Me.LabelX3 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX()
        Me.PanelEx3 = New DevComponents.DotNetBar.PanelEx()
        Me.btn_mSave = New DevComponents.DotNetBar.ButtonX()
        Me.btn_mExit = New DevComponents.DotNetBar.ButtonX()
        Me.PanelEx1.SuspendLayout()
        Me.PanelEx2.SuspendLayout()
        CType(Me.dt_pDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dt_pSnymd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelEx3.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelEx1
        '
        Me.PanelEx1.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelEx1.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.PanelEx1.Controls.Add(Me.LabelX16)
        Me.PanelEx1.DisabledBackColor = System.Drawing.Color.Empty
        Me.PanelEx1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelEx1.Location = New System.Drawing.Point(0, 0)
        Me.PanelEx1.Name = "PanelEx1"
        Me.PanelEx1.Size = New System.Drawing.Size(327, 38)
        Me.PanelEx1.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelEx1.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelEx1.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelEx1.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelEx1.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelEx1.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelEx1.Style.GradientAngle = 90
        Me.PanelEx1.TabIndex = 0
        '
        'LabelX16
        '
        Me.LabelX16.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX16.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelX16.Font = New System.Drawing.Font("굴림", 20.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.LabelX16.Location = New System.Drawing.Point(0, 0)
        Me.LabelX16.Name = "LabelX16"
        Me.LabelX16.Size = New System.Drawing.Size(327, 38)
        Me.LabelX16.TabIndex = 0
        Me.LabelX16.Text = "카드 매출 전표"
        Me.LabelX16.TextAlignment = System.Drawing.StringAlignment.Center
        '
        'PanelEx2
        '
        Me.PanelEx2.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelEx2.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.PanelEx2.Controls.Add(Me.txt_Time)
        Me.PanelEx2.Controls.Add(Me.dt_pDate)
        Me.PanelEx2.Controls.Add(Me.dt_pSnymd)
        Me.PanelEx2.Controls.Add(Me.com_Halbu)
        Me.PanelEx2.Controls.Add(Me.com_Saup)
        Me.PanelEx2.Controls.Add(Me.txt_Card4)
        Me.PanelEx2.Controls.Add(Me.txt_Card3)
        Me.PanelEx2.Controls.Add(Me.txt_Card2)
        Me.PanelEx2.Controls.Add(Me.txt_Card1)
        Me.PanelEx2.Controls.Add(Me.txt_Meaib)
        Me.PanelEx2.Controls.Add(Me.txt_Sum)
        Me.PanelEx2.Controls.Add(Me.TextBoxX3)
        Me.PanelEx2.Controls.Add(Me.TextBoxX2)
        Me.PanelEx2.Controls.Add(Me.txt_Kumak)
        Me.PanelEx2.Controls.Add(Me.txt_CardKind)
        Me.PanelEx2.Controls.Add(Me.lblTel)
        Me.PanelEx2.Controls.Add(Me.lbljuso)
        Me.PanelEx2.Controls.Add(Me.LabelX8)
        Me.PanelEx2.Controls.Add(Me.LabelX5)
        Me.PanelEx2.Controls.Add(Me.LabelX2)
        Me.PanelEx2.Controls.Add(Me.LabelX9)
        Me.PanelEx2.Controls.Add(Me.txt_MemberNM)
        Me.PanelEx2.Controls.Add(Me.txt_MemberNo)
        Me.PanelEx2.Controls.Add(Me.txt_AuthNum)
        Me.PanelEx2.Controls.Add(Me.LabelX17)
        Me.PanelEx2.Controls.Add(Me.LabelX15)
        Me.PanelEx2.Controls.Add(Me.LabelX14)
        Me.PanelEx2.Controls.Add(Me.LabelX13)
        Me.PanelEx2.Controls.Add(Me.LabelX12)
        Me.PanelEx2.Controls.Add(Me.txt_Chart)
        Me.PanelEx2.Controls.Add(Me.LabelX11)
        Me.PanelEx2.Controls.Add(Me.LabelX4)
        Me.PanelEx2.Controls.Add(Me.LabelX18)
        Me.PanelEx2.Controls.Add(Me.LabelX7)
        Me.PanelEx2.Controls.Add(Me.LabelX6)
        Me.PanelEx2.Controls.Add(Me.LabelX10)
        Me.PanelEx2.Controls.Add(Me.lblSaup)
        Me.PanelEx2.Controls.Add(Me.lblSuname)
        Me.PanelEx2.Controls.Add(Me.LabelX3)
        Me.PanelEx2.Controls.Add(Me.LabelX1)
        Me.PanelEx2.DisabledBackColor = System.Drawing.Color.Empty
        Me.PanelEx2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelEx2.Location = New System.Drawing.Point(0, 38)
        Me.PanelEx2.Name = "PanelEx2"
        Me.PanelEx2.Size = New System.Drawing.Size(327, 463)
        Me.PanelEx2.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelEx2.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelEx2.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelEx2.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelEx2.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelEx2.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelEx2.Style.GradientAngle = 90
        Me.PanelEx2.TabIndex = 7
        '
        'txt_Time
        '
        Me.txt_Time.BackgroundStyle.Class = "TextBoxBorder"
        Me.txt_Time.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txt_Time.Location = New System.Drawing.Point(206, 221)
        Me.txt_Time.Mask = "90:00"
        Me.txt_Time.Name = "txt_Time"
        Me.txt_Time.Size = New System.Drawing.Size(60, 20)
        Me.txt_Time.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.txt_Time.TabIndex = 4
        Me.txt_Time.Text = ""
        Me.txt_Time.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txt_Time.ValidatingType = GetType(Date)
        '
        'dt_pDate
        '
        Me.dt_pDate.BackgroundStyle.Class = "DateTimeInputBackground"
        Me.dt_pDate.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.dt_pDate.ButtonDropDown.Shortcut = DevComponents.DotNetBar.eShortcut.AltDown
        Me.dt_pDate.ButtonDropDown.Visible = True
        Me.dt_pDate.IsPopupCalendarOpen = False
        Me.dt_pDate.Location = New System.Drawing.Point(85, 220)
        '
        '
        '
        Me.dt_pDate.MonthCalendar.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.dt_pDate.MonthCalendar.CalendarDimensions = New System.Drawing.Size(1, 1)
        Me.dt_pDate.MonthCalendar.ClearButtonVisible = True
        '
        '
        '
        Me.dt_pDate.MonthCalendar.CommandsBackgroundStyle.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground2
        Me.dt_pDate.MonthCalendar.CommandsBackgroundStyle.BackColorGradientAngle = 90
        Me.dt_pDate.MonthCalendar.CommandsBackgroundStyle.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground
        Me.dt_pDate.MonthCalendar.CommandsBackgroundStyle.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.dt_pDate.MonthCalendar.CommandsBackgroundStyle.BorderTopColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarDockedBorder
        Me.dt_pDate.MonthCalendar.CommandsBackgroundStyle.BorderTopWidth = 1
        Me.dt_pDate.MonthCalendar.CommandsBackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.dt_pDate.MonthCalendar.DisplayMonth = New Date(2017, 6, 1, 0, 0, 0, 0)
        Me.dt_pDate.MonthCalendar.NavigationBackgroundStyle.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.dt_pDate.MonthCalendar.NavigationBackgroundStyle.BackColorGradientAngle = 90
        Me.dt_pDate.MonthCalendar.NavigationBackgroundStyle.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.dt_pDate.MonthCalendar.NavigationBackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.dt_pDate.MonthCalendar.TodayButtonVisible = True
        Me.dt_pDate.Name = "dt_pDate"
        Me.dt_pDate.Size = New System.Drawing.Size(118, 21)
        Me.dt_pDate.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.dt_pDate.TabIndex = 3
        '
        'dt_pSnymd
        '
        Me.dt_pSnymd.BackgroundStyle.Class = "DateTimeInputBackground"
        Me.dt_pSnymd.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.dt_pSnymd.ButtonDropDown.Shortcut = DevComponents.DotNetBar.eShortcut.AltDown
        Me.dt_pSnymd.ButtonDropDown.Visible = True
        Me.dt_pSnymd.InputHorizontalAlignment = DevComponents.Editors.eHorizontalAlignment.Center
        Me.dt_pSnymd.IsPopupCalendarOpen = False
        Me.dt_pSnymd.Location = New System.Drawing.Point(85, 4)
        '
        '
        '
        Me.dt_pSnymd.MonthCalendar.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.dt_pSnymd.MonthCalendar.CalendarDimensions = New System.Drawing.Size(1, 1)
        Me.dt_pSnymd.MonthCalendar.ClearButtonVisible = True
        '
        '
        '
        Me.dt_pSnymd.MonthCalendar.CommandsBackgroundStyle.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground2
        Me.dt_pSnymd.MonthCalendar.CommandsBackgroundStyle.BackColorGradientAngle = 90
        Me.dt_pSnymd.MonthCalendar.CommandsBackgroundStyle.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground
        Me.dt_pSnymd.MonthCalendar.CommandsBackgroundStyle.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.dt_pSnymd.MonthCalendar.CommandsBackgroundStyle.BorderTopColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarDockedBorder
        Me.dt_pSnymd.MonthCalendar.CommandsBackgroundStyle.BorderTopWidth = 1
        Me.dt_pSnymd.MonthCalendar.CommandsBackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.dt_pSnymd.MonthCalendar.DisplayMonth = New Date(2017, 6, 1, 0, 0, 0, 0)
        Me.dt_pSnymd.MonthCalendar.NavigationBackgroundStyle.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.dt_pSnymd.MonthCalendar.NavigationBackgroundStyle.BackColorGradientAngle = 90
        Me.dt_pSnymd.MonthCalendar.NavigationBackgroundStyle.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.dt_pSnymd.MonthCalendar.NavigationBackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.dt_pSnymd.MonthCalendar.TodayButtonVisible = True
        Me.dt_pSnymd.Name = "dt_pSnymd"
        Me.dt_pSnymd.Size = New System.Drawing.Size(118, 21)
        Me.dt_pSnymd.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.dt_pSnymd.TabIndex = 3
        '
        'com_Halbu
        '
        Me.com_Halbu.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.com_Halbu.DisplayMember = "Text"
        Me.com_Halbu.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.com_Halbu.FormattingEnabled = True
        Me.com_Halbu.ItemHeight = 16
        Me.com_Halbu.Location = New System.Drawing.Point(230, 198)
        Me.com_Halbu.Name = "com_Halbu"
        Me.com_Halbu.Size = New System.Drawing.Size(68, 22)
        Me.com_Halbu.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.com_Halbu.TabIndex = 2
        '
        'com_Saup
        '
        Me.com_Saup.DisplayMember = "Text"
        Me.com_Saup.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.com_Saup.FormattingEnabled = True
        Me.com_Saup.ItemHeight = 15
        Me.com_Saup.Location = New System.Drawing.Point(85, 26)
        Me.com_Saup.Name = "com_Saup"
        Me.com_Saup.Size = New System.Drawing.Size(100, 21)
        Me.com_Saup.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.com_Saup.TabIndex = 2
        '
        'txt_Card4
        '
        Me.txt_Card4.Border.Class = "TextBoxBorder"
        Me.txt_Card4.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txt_Card4.Location = New System.Drawing.Point(262, 176)
        Me.txt_Card4.Name = "txt_Card4"
        Me.txt_Card4.PreventEnterBeep = True
        Me.txt_Card4.Size = New System.Drawing.Size(56, 21)
        Me.txt_Card4.TabIndex = 1
        '
        'txt_Card3
        '
        Me.txt_Card3.Border.Class = "TextBoxBorder"
        Me.txt_Card3.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txt_Card3.Location = New System.Drawing.Point(203, 176)
        Me.txt_Card3.Name = "txt_Card3"
        Me.txt_Card3.PreventEnterBeep = True
        Me.txt_Card3.Size = New System.Drawing.Size(56, 21)
        Me.txt_Card3.TabIndex = 1
        '
        'txt_Card2
        '
        Me.txt_Card2.Border.Class = "TextBoxBorder"
        Me.txt_Card2.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txt_Card2.Location = New System.Drawing.Point(144, 176)
        Me.txt_Card2.Name = "txt_Card2"
        Me.txt_Card2.PreventEnterBeep = True
        Me.txt_Card2.Size = New System.Drawing.Size(56, 21)
        Me.txt_Card2.TabIndex = 1
        '
        'txt_Card1
        '
        Me.txt_Card1.Border.Class = "TextBoxBorder"
        Me.txt_Card1.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txt_Card1.Location = New System.Drawing.Point(85, 176)
        Me.txt_Card1.Name = "txt_Card1"
        Me.txt_Card1.PreventEnterBeep = True
        Me.txt_Card1.Size = New System.Drawing.Size(56, 21)
        Me.txt_Card1.TabIndex = 1
        '
        'txt_Meaib
        '
        Me.txt_Meaib.Border.Class = "TextBoxBorder"
        Me.txt_Meaib.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txt_Meaib.Location = New System.Drawing.Point(12, 336)
        Me.txt_Meaib.Name = "txt_Meaib"
        Me.txt_Meaib.PreventEnterBeep = True
        Me.txt_Meaib.Size = New System.Drawing.Size(68, 21)
        Me.txt_Meaib.TabIndex = 1
        '
        'txt_Sum
        '
        Me.txt_Sum.Border.Class = "TextBoxBorder"
        Me.txt_Sum.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txt_Sum.Location = New System.Drawing.Point(218, 325)
        Me.txt_Sum.Name = "txt_Sum"
        Me.txt_Sum.PreventEnterBeep = True
        Me.txt_Sum.Size = New System.Drawing.Size(100, 21)
        Me.txt_Sum.TabIndex = 1
        Me.txt_Sum.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TextBoxX3
        '
        Me.TextBoxX3.Border.Class = "TextBoxBorder"
        Me.TextBoxX3.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.TextBoxX3.Enabled = False
        Me.TextBoxX3.Location = New System.Drawing.Point(218, 303)
        Me.TextBoxX3.Name = "TextBoxX3"
        Me.TextBoxX3.PreventEnterBeep = True
        Me.TextBoxX3.Size = New System.Drawing.Size(100, 21)
        Me.TextBoxX3.TabIndex = 1
        Me.TextBoxX3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TextBoxX2
        '
        Me.TextBoxX2.Border.Class = "TextBoxBorder"
        Me.TextBoxX2.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.TextBoxX2.Enabled = False
        Me.TextBoxX2.Location = New System.Drawing.Point(218, 281)
        Me.TextBoxX2.Name = "TextBoxX2"
        Me.TextBoxX2.PreventEnterBeep = True
        Me.TextBoxX2.Size = New System.Drawing.Size(100, 21)
        Me.TextBoxX2.TabIndex = 1
        Me.TextBoxX2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt_Kumak
        '
        Me.txt_Kumak.Border.Class = "TextBoxBorder"
        Me.txt_Kumak.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txt_Kumak.Location = New System.Drawing.Point(218, 259)
        Me.txt_Kumak.Name = "txt_Kumak"
        Me.txt_Kumak.PreventEnterBeep = True
        Me.txt_Kumak.Size = New System.Drawing.Size(100, 21)
        Me.txt_Kumak.TabIndex = 1
        Me.txt_Kumak.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt_CardKind
        '
        Me.txt_CardKind.Border.Class = "TextBoxBorder"
        Me.txt_CardKind.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txt_CardKind.Location = New System.Drawing.Point(85, 198)
        Me.txt_CardKind.Name = "txt_CardKind"
        Me.txt_CardKind.PreventEnterBeep = True
        Me.txt_CardKind.Size = New System.Drawing.Size(142, 21)
        Me.txt_CardKind.TabIndex = 1
        '
        'lblTel
        '
        Me.lblTel.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblTel.Location = New System.Drawing.Point(88, 94)
        Me.lblTel.Name = "lblTel"
        Me.lblTel.Size = New System.Drawing.Size(249, 18)
        Me.lblTel.TabIndex = 0
        Me.lblTel.Text = "Tel : 000-000-0000 HP: 000-0000-0000"
        '
        'lbljuso
        '
        Me.lbljuso.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lbljuso.Location = New System.Drawing.Point(10, 117)
        Me.lbljuso.Name = "lbljuso"
        Me.lbljuso.Size = New System.Drawing.Size(323, 45)
        Me.lbljuso.TabIndex = 0
        Me.lbljuso.Text = "주소"
        '
        'LabelX8
        '
        Me.LabelX8.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX8.Font = New System.Drawing.Font("굴림", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.LabelX8.Location = New System.Drawing.Point(10, 200)
        Me.LabelX8.Name = "LabelX8"
        Me.LabelX8.Size = New System.Drawing.Size(75, 18)
        Me.LabelX8.TabIndex = 0
        Me.LabelX8.Text = "카드종류:"
        '
        'LabelX5
        '
        Me.LabelX5.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX5.Font = New System.Drawing.Font("굴림", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.LabelX5.Location = New System.Drawing.Point(10, 95)
        Me.LabelX5.Name = "LabelX5"
        Me.LabelX5.Size = New System.Drawing.Size(75, 18)
        Me.LabelX5.TabIndex = 0
        Me.LabelX5.Text = "문의전화:"
        '
        'LabelX2
        '
        Me.LabelX2.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX2.Font = New System.Drawing.Font("굴림", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.LabelX2.Location = New System.Drawing.Point(10, 178)
        Me.LabelX2.Name = "LabelX2"
        Me.LabelX2.Size = New System.Drawing.Size(75, 18)
        Me.LabelX2.TabIndex = 0
        Me.LabelX2.Text = "카드번호:"
        '
        'LabelX9
        '
        Me.LabelX9.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX9.Font = New System.Drawing.Font("굴림", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.LabelX9.Location = New System.Drawing.Point(10, 222)
        Me.LabelX9.Name = "LabelX9"
        Me.LabelX9.Size = New System.Drawing.Size(75, 18)
        Me.LabelX9.TabIndex = 0
        Me.LabelX9.Text = "거래일:"
        '
        'txt_MemberNM
        '
        Me.txt_MemberNM.Border.Class = "TextBoxBorder"
        Me.txt_MemberNM.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txt_MemberNM.Location = New System.Drawing.Point(85, 70)
        Me.txt_MemberNM.Name = "txt_MemberNM"
        Me.txt_MemberNM.PreventEnterBeep = True
        Me.txt_MemberNM.Size = New System.Drawing.Size(225, 21)
        Me.txt_MemberNM.TabIndex = 1
        '
        'txt_MemberNo
        '
        Me.txt_MemberNo.Border.Class = "TextBoxBorder"
        Me.txt_MemberNo.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txt_MemberNo.Location = New System.Drawing.Point(85, 371)
        Me.txt_MemberNo.Name = "txt_MemberNo"
        Me.txt_MemberNo.PreventEnterBeep = True
        Me.txt_MemberNo.Size = New System.Drawing.Size(233, 21)
        Me.txt_MemberNo.TabIndex = 1
        '
        'txt_AuthNum
        '
        Me.txt_AuthNum.Border.Class = "TextBoxBorder"
        Me.txt_AuthNum.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txt_AuthNum.Location = New System.Drawing.Point(218, 347)
        Me.txt_AuthNum.Name = "txt_AuthNum"
        Me.txt_AuthNum.PreventEnterBeep = True
        Me.txt_AuthNum.Size = New System.Drawing.Size(100, 21)
        Me.txt_AuthNum.TabIndex = 1
        '
        'LabelX17
        '
        Me.LabelX17.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX17.Font = New System.Drawing.Font("굴림", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.LabelX17.Location = New System.Drawing.Point(10, 72)
        Me.LabelX17.Name = "LabelX17"
        Me.LabelX17.Size = New System.Drawing.Size(75, 18)
        Me.LabelX17.TabIndex = 0
        Me.LabelX17.Text = "가맹점명:"
        '
        'LabelX15
        '
        Me.LabelX15.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX15.Font = New System.Drawing.Font("굴림", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.LabelX15.Location = New System.Drawing.Point(10, 373)
        Me.LabelX15.Name = "LabelX15"
        Me.LabelX15.Size = New System.Drawing.Size(75, 18)
        Me.LabelX15.TabIndex = 0
        Me.LabelX15.Text = "가맹점번호"
        '
        'LabelX14
        '
        Me.LabelX14.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX14.Font = New System.Drawing.Font("굴림", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.LabelX14.Location = New System.Drawing.Point(141, 349)
        Me.LabelX14.Name = "LabelX14"
        Me.LabelX14.Size = New System.Drawing.Size(75, 18)
        Me.LabelX14.TabIndex = 0
        Me.LabelX14.Text = "승인 No:"
        '
        'LabelX13
        '
        Me.LabelX13.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX13.Font = New System.Drawing.Font("굴림", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.LabelX13.Location = New System.Drawing.Point(141, 327)
        Me.LabelX13.Name = "LabelX13"
        Me.LabelX13.Size = New System.Drawing.Size(75, 18)
        Me.LabelX13.TabIndex = 0
        Me.LabelX13.Text = "합     계:"
        '
        'LabelX12
        '
        Me.LabelX12.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX12.Font = New System.Drawing.Font("굴림", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.LabelX12.Location = New System.Drawing.Point(141, 305)
        Me.LabelX12.Name = "LabelX12"
        Me.LabelX12.Size = New System.Drawing.Size(75, 18)
        Me.LabelX12.TabIndex = 0
        Me.LabelX12.Text = "봉 사 료:"
        '
        'txt_Chart
        '
        Me.txt_Chart.Border.Class = "TextBoxBorder"
        Me.txt_Chart.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txt_Chart.Location = New System.Drawing.Point(85, 48)
        Me.txt_Chart.Name = "txt_Chart"
        Me.txt_Chart.PreventEnterBeep = True
        Me.txt_Chart.Size = New System.Drawing.Size(100, 21)
        Me.txt_Chart.TabIndex = 1
        '
        'LabelX11
        '
        Me.LabelX11.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX11.Font = New System.Drawing.Font("굴림", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.LabelX11.Location = New System.Drawing.Point(141, 283)
        Me.LabelX11.Name = "LabelX11"
        Me.LabelX11.Size = New System.Drawing.Size(75, 18)
        Me.LabelX11.TabIndex = 0
        Me.LabelX11.Text = "부 가 세:"
        '
        'LabelX4
        '
        Me.LabelX4.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX4.Font = New System.Drawing.Font("굴림", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.LabelX4.Location = New System.Drawing.Point(10, 7)
        Me.LabelX4.Name = "LabelX4"
        Me.LabelX4.Size = New System.Drawing.Size(75, 18)
        Me.LabelX4.TabIndex = 0
        Me.LabelX4.Text = "수 납 일:"
        '
        'LabelX18
        '
        Me.LabelX18.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX18.Font = New System.Drawing.Font("굴림", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.LabelX18.Location = New System.Drawing.Point(10, 311)
        Me.LabelX18.Name = "LabelX18"
        Me.LabelX18.Size = New System.Drawing.Size(75, 23)
        Me.LabelX18.TabIndex = 0
        Me.LabelX18.Text = "전자매입"
        '
        'LabelX7
        '
        Me.LabelX7.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX7.Font = New System.Drawing.Font("굴림", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.LabelX7.Location = New System.Drawing.Point(10, 282)
        Me.LabelX7.Name = "LabelX7"
        Me.LabelX7.Size = New System.Drawing.Size(75, 23)
        Me.LabelX7.TabIndex = 0
        Me.LabelX7.Text = "일시불"
        '
        'LabelX6
        '
        Me.LabelX6.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX6.Font = New System.Drawing.Font("굴림", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.LabelX6.Location = New System.Drawing.Point(10, 259)
        Me.LabelX6.Name = "LabelX6"
        Me.LabelX6.Size = New System.Drawing.Size(75, 23)
        Me.LabelX6.TabIndex = 0
        Me.LabelX6.Text = "신용승인"
        '
        'LabelX10
        '
        Me.LabelX10.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX10.Font = New System.Drawing.Font("굴림", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.LabelX10.Location = New System.Drawing.Point(141, 261)
        Me.LabelX10.Name = "LabelX10"
        Me.LabelX10.Size = New System.Drawing.Size(75, 18)
        Me.LabelX10.TabIndex = 0
        Me.LabelX10.Text = "금     액:"
        '
        'lblSaup
        '
        Me.lblSaup.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblSaup.Location = New System.Drawing.Point(192, 26)
        Me.lblSaup.Name = "lblSaup"
        Me.lblSaup.Size = New System.Drawing.Size(145, 18)
        Me.lblSaup.TabIndex = 0
        Me.lblSaup.Text = "lblSaup"
        '
        'lblSuname
        '
        Me.lblSuname.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblSuname.Location = New System.Drawing.Point(192, 49)
        Me.lblSuname.Name = "lblSuname"
        Me.lblSuname.Size = New System.Drawing.Size(145, 18)
        Me.lblSuname.TabIndex = 0
        Me.lblSuname.Text = "lblSuname"
        '
        'LabelX3
        '
        Me.LabelX3.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX3.Font = New System.Drawing.Font("굴림", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.LabelX3.Location = New System.Drawing.Point(10, 29)
        Me.LabelX3.Name = "LabelX3"
        Me.LabelX3.Size = New System.Drawing.Size(75, 18)
        Me.LabelX3.TabIndex = 0
        Me.LabelX3.Text = "사 업 자:"
        '
        'LabelX1
        '
        Me.LabelX1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX1.Font = New System.Drawing.Font("굴림", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.LabelX1.Location = New System.Drawing.Point(10, 51)
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.Size = New System.Drawing.Size(75, 18)
        Me.LabelX1.TabIndex = 0
        Me.LabelX1.Text = "차트번호:"
        '
        'PanelEx3
        '
        Me.PanelEx3.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelEx3.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.PanelEx3.Controls.Add(Me.btn_mSave)
        Me.PanelEx3.Controls.Add(Me.btn_mExit)
        Me.PanelEx3.DisabledBackColor = System.Drawing.Color.Empty
        Me.PanelEx3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelEx3.Location = New System.Drawing.Point(0, 452)
        Me.PanelEx3.Name = "PanelEx3"
        Me.PanelEx3.Size = New System.Drawing.Size(327, 49)
        Me.PanelEx3.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelEx3.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelEx3.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelEx3.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelEx3.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelEx3.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelEx3.Style.GradientAngle = 90
        Me.PanelEx3.TabIndex = 11
        '
        'btn_mSave
        '
        Me.btn_mSave.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btn_mSave.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btn_mSave.Dock = System.Windows.Forms.DockStyle.Right
        Me.btn_mSave.Location = New System.Drawing.Point(157, 0)
        Me.btn_mSave.Name = "btn_mSave"
        Me.btn_mSave.Size = New System.Drawing.Size(85, 49)
        Me.btn_mSave.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btn_mSave.Symbol = ChrW(&HF0C7)
        Me.btn_mSave.TabIndex = 16
        Me.btn_mSave.Text = "저장(&S)"
        '
        'btn_mExit
        '
        Me.btn_mExit.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btn_mExit.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btn_mExit.Dock = System.Windows.Forms.DockStyle.Right
        Me.btn_mExit.Location = New System.Drawing.Point(242, 0)
        Me.btn_mExit.Name = "btn_mExit"
        Me.btn_mExit.Size = New System.Drawing.Size(85, 49)
        Me.btn_mExit.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btn_mExit.Symbol = ChrW(&HF011)
        Me.btn_mExit.TabIndex = 15
        Me.btn_mExit.Text = "종료(&X)"
        '
        'frmAuthIns
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(327, 501)
        Me.Controls.Add(Me.PanelEx3)
        Me.Controls.Add(Me.PanelEx2)
        Me.Controls.Add(Me.PanelEx1)
        Me.DoubleBuffered = True
        Me.EnableGlass = False
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmAuthIns"
        Me.Text = "카드 매출 전표"
        Me.PanelEx1.ResumeLayout(False)
        Me.PanelEx2.ResumeLayout(False)
        CType(Me.dt_pDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dt_pSnymd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelEx3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelEx1 As DevComponents.DotNetBar.PanelEx
    Friend WithEvents PanelEx2 As DevComponents.DotNetBar.PanelEx
    Friend WithEvents dt_pDate As DevComponents.Editors.DateTimeAdv.DateTimeInput
    Friend WithEvents dt_pSnymd As DevComponents.Editors.DateTimeAdv.DateTimeInput
    Friend WithEvents com_Saup As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents txt_CardKind As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents lblTel As DevComponents.DotNetBar.LabelX
    Friend WithEvents lbljuso As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX8 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX5 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX9 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txt_MemberNo As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txt_AuthNum As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX15 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX14 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX13 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX12 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txt_Chart As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX11 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX4 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX10 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX3 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents PanelEx3 As DevComponents.DotNetBar.PanelEx
    Friend WithEvents LabelX16 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txt_MemberNM As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX17 As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblSaup As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblSuname As DevComponents.DotNetBar.LabelX
    Friend WithEvents btn_mSave As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btn_mExit As DevComponents.DotNetBar.ButtonX
    Friend WithEvents com_Halbu As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents txt_Meaib As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txt_Sum As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents TextBoxX3 As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents TextBoxX2 As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txt_Kumak As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txt_Card4 As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txt_Card3 As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txt_Card2 As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txt_Card1 As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX18 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX7 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX6 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txt_Time As DevComponents.DotNetBar.Controls.MaskedTextBoxAdv
End Class
