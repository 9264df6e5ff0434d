Partial Class frmCashList
    Inherits DevComponents.DotNetBar.OfficeForm

    '참고: 다음 프로시저는 Windows Form 디자이너에 필요합니다.
    '수정하려면 Windows Form 디자이너를 사용하십시오.  
    '코드 편집기를 사용하여 수정하지 마십시오.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim CheckBoxCellType1 As FarPoint.Win.Spread.CellType.CheckBoxCellType = New FarPoint.Win.Spread.CellType.CheckBoxCellType()
        Dim barBatch As DevComponents.DotNetBar.Bar = New DevComponents.DotNetBar.Bar()
        Dim barCard As DevComponents.DotNetBar.Bar = New DevComponents.DotNetBar.Bar()
        Dim barMHCard As DevComponents.DotNetBar.Bar = New DevComponents.DotNetBar.Bar()
        Me.components = New System.ComponentModel.Container()
        Me.Bar1 = New DevComponents.DotNetBar.Bar()
        Me.btn_mSearch = New DevComponents.DotNetBar.ButtonItem()
        Me.btn_mPrint = New DevComponents.DotNetBar.ButtonItem()
        Me.btn_mExcel = New DevComponents.DotNetBar.ButtonItem()
        Me.btn_mSetting = New DevComponents.DotNetBar.ButtonItem()
        Me.chksaupja = New DevComponents.DotNetBar.CheckBoxItem()
        Me.btn_mExit = New DevComponents.DotNetBar.ButtonItem()
        Me.GroupPanel1 = New DevComponents.DotNetBar.Controls.GroupPanel()
        Me.rb_Gubun1 = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.rb_Gubun2 = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX()
        Me.dt_pSYmd = New DevComponents.Editors.DateTimeAdv.DateTimeInput()
        Me.LabelX2 = New DevComponents.DotNetBar.LabelX()
        Me.dt_pEYmd = New DevComponents.Editors.DateTimeAdv.DateTimeInput()
        Me.PanelEx2 = New DevComponents.DotNetBar.PanelEx()
        Me.LabelX4 = New DevComponents.DotNetBar.LabelX()
        Me.txt_code = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.txt_codeName = New System.Windows.Forms.TextBox()
        Me.Bar = New DevComponents.DotNetBar.Controls.ProgressBarX()
        Me.tab_List = New DevComponents.DotNetBar.SuperTabControl()
        Me.SuperTabControlPanel1 = New DevComponents.DotNetBar.SuperTabControlPanel()
        Me.tab_CashControl = New DevComponents.DotNetBar.SuperTabControl()
        Me.SuperTabControlPanel3 = New DevComponents.DotNetBar.SuperTabControlPanel()
        Me.spr_Cashlist1 = New FarPoint.Win.Spread.FpSpread()
        Me.spr_Cashlist1_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.tab_cashlist1 = New DevComponents.DotNetBar.SuperTabItem()
        Me.SuperTabControlPanel4 = New DevComponents.DotNetBar.SuperTabControlPanel()
        Me.spr_Cashlist2 = New FarPoint.Win.Spread.FpSpread()
        Me.spr_Cashlist2_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.tab_cashlist2 = New DevComponents.DotNetBar.SuperTabItem()
        Me.SuperTabControlPanel5 = New DevComponents.DotNetBar.SuperTabControlPanel()
        Me.btn_Cancel = New DevComponents.DotNetBar.ButtonItem()
        Me.spr_Cashlist3 = New FarPoint.Win.Spread.FpSpread()
        Me.spr_Cashlist3_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.spr_Cashlist3_Sheet2 = New FarPoint.Win.Spread.SheetView()
        Me.spr_Cashlist3_Sheet3 = New FarPoint.Win.Spread.SheetView()
        Me.tab_CashList3 = New DevComponents.DotNetBar.SuperTabItem()
        Me.tab_cash = New DevComponents.DotNetBar.SuperTabItem()
        Me.SuperTabControlPanel2 = New DevComponents.DotNetBar.SuperTabControlPanel()
        Me.LabelItem1 = New DevComponents.DotNetBar.LabelItem()
        Me.com_CardName = New DevComponents.DotNetBar.ComboBoxItem()
        Me.btnManualAuth = New DevComponents.DotNetBar.ButtonItem()
        Me.tab_CardControl = New DevComponents.DotNetBar.SuperTabControl()
        Me.SuperTabControlPanel6 = New DevComponents.DotNetBar.SuperTabControlPanel()
        Me.spr_Cardlist1 = New FarPoint.Win.Spread.FpSpread()
        Me.spr_Cardlist1_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.tab_cardlist1 = New DevComponents.DotNetBar.SuperTabItem()
        Me.SuperTabControlPanel7 = New DevComponents.DotNetBar.SuperTabControlPanel()
        Me.spr_Cardlist2 = New FarPoint.Win.Spread.FpSpread()
        Me.spr_Cardlist2_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.tab_cardlist2 = New DevComponents.DotNetBar.SuperTabItem()
        Me.SuperTabControlPanel8 = New DevComponents.DotNetBar.SuperTabControlPanel()
        Me.spr_Cardlist3 = New FarPoint.Win.Spread.FpSpread()
        Me.spr_Cardlist3_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.tab_cardlist3 = New DevComponents.DotNetBar.SuperTabItem()
        Me.tab_card = New DevComponents.DotNetBar.SuperTabItem()
        Me.SuperTabControlPanel9 = New DevComponents.DotNetBar.SuperTabControlPanel()
        Me.LabelItem2 = New DevComponents.DotNetBar.LabelItem()
        Me.cmb_MHcardName = New DevComponents.DotNetBar.ComboBoxItem()
        Me.ButtonItem1 = New DevComponents.DotNetBar.ButtonItem()
        Me.tab_MHCardControl = New DevComponents.DotNetBar.SuperTabControl()
        Me.SuperTabControlPanel10 = New DevComponents.DotNetBar.SuperTabControlPanel()
        Me.spr_MHCardlist1 = New FarPoint.Win.Spread.FpSpread()
        Me.spr_MHCardlist1_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.tab_MHcardlist1 = New DevComponents.DotNetBar.SuperTabItem()
        Me.SuperTabControlPanel11 = New DevComponents.DotNetBar.SuperTabControlPanel()
        Me.spr_MHCardlist2 = New FarPoint.Win.Spread.FpSpread()
        Me.spr_MHCardlist2_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.tab_MHcardlist2 = New DevComponents.DotNetBar.SuperTabItem()
        Me.SuperTabControlPanel12 = New DevComponents.DotNetBar.SuperTabControlPanel()
        Me.spr_MHCardlist3 = New FarPoint.Win.Spread.FpSpread()
        Me.spr_MHCardlist3_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.tab_MHcardlist3 = New DevComponents.DotNetBar.SuperTabItem()
        Me.tab_MH = New DevComponents.DotNetBar.SuperTabItem()
        Me.MenuBar = New DevComponents.DotNetBar.ContextMenuBar()
        Me.MenuBarCash = New DevComponents.DotNetBar.ButtonItem()
        Me.mnuCashOneCancel = New DevComponents.DotNetBar.ButtonItem()
        Me.mnuCashAllCancel = New DevComponents.DotNetBar.ButtonItem()
        Me.MenuBarCard = New DevComponents.DotNetBar.ButtonItem()
        Me.mnuCardOneCancel = New DevComponents.DotNetBar.ButtonItem()
        Me.MenuBarNonAuto = New DevComponents.DotNetBar.ButtonItem()
        Me.mnuNonAutoDelete = New DevComponents.DotNetBar.ButtonItem()
        Me.MediCard = New DevComponents.DotNetBar.ButtonItem()
        Me.mnuMediCardCancel = New DevComponents.DotNetBar.ButtonItem()
        Me.StyleManager1 = New DevComponents.DotNetBar.StyleManager(Me.components)
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog()
        Me.Bar1.SuspendLayout()
        Me.GroupPanel1.SuspendLayout()
        CType(Me.dt_pSYmd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dt_pEYmd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelEx2.SuspendLayout()
        Me.tab_List.SuspendLayout()
        Me.SuperTabControlPanel1.SuspendLayout()
        Me.tab_CashControl.SuspendLayout()
        Me.SuperTabControlPanel3.SuspendLayout()
        Me.SuperTabControlPanel4.SuspendLayout()
        Me.SuperTabControlPanel5.SuspendLayout()
        barBatch.SuspendLayout()
        Me.SuperTabControlPanel2.SuspendLayout()
        barCard.SuspendLayout()
        Me.tab_CardControl.SuspendLayout()
        Me.SuperTabControlPanel6.SuspendLayout()
        Me.SuperTabControlPanel7.SuspendLayout()
        Me.SuperTabControlPanel8.SuspendLayout()
        Me.SuperTabControlPanel9.SuspendLayout()
        barMHCard.SuspendLayout()
        Me.tab_MHCardControl.SuspendLayout()
        Me.SuperTabControlPanel10.SuspendLayout()
        Me.SuperTabControlPanel11.SuspendLayout()
        Me.SuperTabControlPanel12.SuspendLayout()
        CType(Me.spr_Cashlist1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spr_Cashlist2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spr_Cashlist3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spr_Cardlist1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spr_Cardlist2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spr_Cardlist3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spr_MHCardlist1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spr_MHCardlist2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spr_MHCardlist3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Bar1
        '
        Me.Bar1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Bar1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btn_mSearch, Me.btn_mPrint, Me.btn_mExcel, Me.btn_mSetting, Me.chksaupja, Me.btn_mExit})
        Me.Bar1.Location = New System.Drawing.Point(0, 0)
        Me.Bar1.Name = "Bar1"
        Me.Bar1.Size = New System.Drawing.Size(1100, 25)
        Me.Bar1.TabIndex = 0
        Me.Bar1.Text = "Bar1"
        '
        'btn_mSearch
        '
        Me.btn_mSearch.Name = "btn_mSearch"
        Me.btn_mSearch.Text = "조회"
        '
        'btn_mPrint
        '
        Me.btn_mPrint.Name = "btn_mPrint"
        Me.btn_mPrint.Text = "인쇄"
        '
        'btn_mExcel
        '
        Me.btn_mExcel.Name = "btn_mExcel"
        Me.btn_mExcel.Text = "엑셀"
        '
        'btn_mSetting
        '
        Me.btn_mSetting.Name = "btn_mSetting"
        Me.btn_mSetting.Text = "프린터설정"
        '
        'chksaupja
        '
        Me.chksaupja.Name = "chksaupja"
        Me.chksaupja.Text = "사업자"
        '
        'btn_mExit
        '
        Me.btn_mExit.Name = "btn_mExit"
        Me.btn_mExit.Text = "종료"
        '
        'GroupPanel1
        '
        Me.GroupPanel1.Controls.Add(Me.Bar)
        Me.GroupPanel1.Controls.Add(Me.PanelEx2)
        Me.GroupPanel1.Controls.Add(Me.dt_pEYmd)
        Me.GroupPanel1.Controls.Add(Me.LabelX2)
        Me.GroupPanel1.Controls.Add(Me.dt_pSYmd)
        Me.GroupPanel1.Controls.Add(Me.LabelX1)
        Me.GroupPanel1.Controls.Add(Me.rb_Gubun2)
        Me.GroupPanel1.Controls.Add(Me.rb_Gubun1)
        Me.GroupPanel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupPanel1.Location = New System.Drawing.Point(0, 25)
        Me.GroupPanel1.Name = "GroupPanel1"
        Me.GroupPanel1.Size = New System.Drawing.Size(1100, 56)
        Me.GroupPanel1.TabIndex = 1
        Me.GroupPanel1.Text = "조회조건"
        '
        'rb_Gubun1
        '
        Me.rb_Gubun1.CheckBoxStyle = DevComponents.DotNetBar.eCheckBoxStyle.RadioButton
        Me.rb_Gubun1.Checked = True
        Me.rb_Gubun1.Location = New System.Drawing.Point(8, 25)
        Me.rb_Gubun1.Name = "rb_Gubun1"
        Me.rb_Gubun1.Size = New System.Drawing.Size(80, 22)
        Me.rb_Gubun1.TabIndex = 0
        Me.rb_Gubun1.Text = "수납일자"
        '
        'rb_Gubun2
        '
        Me.rb_Gubun2.CheckBoxStyle = DevComponents.DotNetBar.eCheckBoxStyle.RadioButton
        Me.rb_Gubun2.Location = New System.Drawing.Point(92, 25)
        Me.rb_Gubun2.Name = "rb_Gubun2"
        Me.rb_Gubun2.Size = New System.Drawing.Size(80, 22)
        Me.rb_Gubun2.TabIndex = 1
        Me.rb_Gubun2.Text = "승인일자"
        '
        'LabelX1
        '
        Me.LabelX1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX1.Location = New System.Drawing.Point(180, 24)
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.Size = New System.Drawing.Size(62, 22)
        Me.LabelX1.TabIndex = 2
        Me.LabelX1.Text = "조회기간"
        '
        'dt_pSYmd
        '
        Me.dt_pSYmd.BackgroundStyle.Class = "DateTimeInputBackground"
        Me.dt_pSYmd.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.dt_pSYmd.ButtonDropDown.Visible = True
        Me.dt_pSYmd.InputHorizontalAlignment = DevComponents.Editors.eHorizontalAlignment.Center
        Me.dt_pSYmd.Location = New System.Drawing.Point(244, 25)
        Me.dt_pSYmd.Name = "dt_pSYmd"
        Me.dt_pSYmd.Size = New System.Drawing.Size(110, 21)
        Me.dt_pSYmd.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.dt_pSYmd.TabIndex = 3
        '
        'LabelX2
        '
        Me.LabelX2.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX2.Location = New System.Drawing.Point(356, 24)
        Me.LabelX2.Name = "LabelX2"
        Me.LabelX2.Size = New System.Drawing.Size(20, 22)
        Me.LabelX2.TabIndex = 4
        Me.LabelX2.Text = "~"
        Me.LabelX2.TextAlignment = System.Drawing.StringAlignment.Center
        '
        'dt_pEYmd
        '
        Me.dt_pEYmd.BackgroundStyle.Class = "DateTimeInputBackground"
        Me.dt_pEYmd.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.dt_pEYmd.ButtonDropDown.Visible = True
        Me.dt_pEYmd.InputHorizontalAlignment = DevComponents.Editors.eHorizontalAlignment.Center
        Me.dt_pEYmd.Location = New System.Drawing.Point(378, 25)
        Me.dt_pEYmd.Name = "dt_pEYmd"
        Me.dt_pEYmd.Size = New System.Drawing.Size(110, 21)
        Me.dt_pEYmd.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.dt_pEYmd.TabIndex = 5
        '
        'PanelEx2
        '
        Me.PanelEx2.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelEx2.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.PanelEx2.Controls.Add(Me.txt_codeName)
        Me.PanelEx2.Controls.Add(Me.txt_code)
        Me.PanelEx2.Controls.Add(Me.LabelX4)
        Me.PanelEx2.DisabledBackColor = System.Drawing.Color.Empty
        Me.PanelEx2.Location = New System.Drawing.Point(500, 20)
        Me.PanelEx2.Name = "PanelEx2"
        Me.PanelEx2.Size = New System.Drawing.Size(312, 31)
        Me.PanelEx2.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelEx2.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelEx2.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelEx2.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelEx2.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelEx2.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelEx2.Style.GradientAngle = 90
        Me.PanelEx2.TabIndex = 6
        '
        'LabelX4
        '
        Me.LabelX4.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX4.Location = New System.Drawing.Point(4, 5)
        Me.LabelX4.Name = "LabelX4"
        Me.LabelX4.Size = New System.Drawing.Size(62, 22)
        Me.LabelX4.TabIndex = 0
        Me.LabelX4.Text = "차트번호"
        '
        'txt_code
        '
        Me.txt_code.Border.Class = "TextBoxBorder"
        Me.txt_code.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txt_code.ButtonCustom.Visible = True
        Me.txt_code.Location = New System.Drawing.Point(68, 5)
        Me.txt_code.Name = "txt_code"
        Me.txt_code.PreventEnterBeep = True
        Me.txt_code.Size = New System.Drawing.Size(104, 21)
        Me.txt_code.TabIndex = 1
        '
        'txt_codeName
        '
        Me.txt_codeName.Location = New System.Drawing.Point(176, 5)
        Me.txt_codeName.Name = "txt_codeName"
        Me.txt_codeName.Size = New System.Drawing.Size(130, 21)
        Me.txt_codeName.TabIndex = 2
        '
        'Bar
        '
        Me.Bar.Location = New System.Drawing.Point(830, 25)
        Me.Bar.Name = "Bar"
        Me.Bar.Size = New System.Drawing.Size(240, 22)
        Me.Bar.TabIndex = 7
        '
        'SuperTabControlPanel1
        '
        Me.SuperTabControlPanel1.Controls.Add(Me.tab_CashControl)
        Me.SuperTabControlPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SuperTabControlPanel1.Name = "SuperTabControlPanel1"
        Me.SuperTabControlPanel1.Size = New System.Drawing.Size(1100, 592)
        Me.SuperTabControlPanel1.TabIndex = 0
        Me.SuperTabControlPanel1.TabItem = Me.tab_cash
        '
        'SuperTabControlPanel3
        '
        Me.SuperTabControlPanel3.Controls.Add(Me.spr_Cashlist1)
        Me.SuperTabControlPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SuperTabControlPanel3.Name = "SuperTabControlPanel3"
        Me.SuperTabControlPanel3.Size = New System.Drawing.Size(1100, 565)
        Me.SuperTabControlPanel3.TabIndex = 0
        Me.SuperTabControlPanel3.TabItem = Me.tab_cashlist1
        '
        'spr_Cashlist1
        '
        Me.spr_Cashlist1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spr_Cashlist1.Name = "spr_Cashlist1"
        Me.spr_Cashlist1.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spr_Cashlist1_Sheet1})
        Me.spr_Cashlist1.TabIndex = 0
        '
        'spr_Cashlist1_Sheet1
        '
        Me.spr_Cashlist1_Sheet1.SheetName = "Sheet1"
        Me.spr_Cashlist1_Sheet1.ColumnCount = 21
        Me.spr_Cashlist1_Sheet1.ColumnHeader.Cells(0, 0).Value = "수납일자"
        Me.spr_Cashlist1_Sheet1.ColumnHeader.Cells(0, 1).Value = "영수번호"
        Me.spr_Cashlist1_Sheet1.ColumnHeader.Cells(0, 2).Value = "외입"
        Me.spr_Cashlist1_Sheet1.ColumnHeader.Cells(0, 3).Value = "차트번호"
        Me.spr_Cashlist1_Sheet1.ColumnHeader.Cells(0, 4).Value = "유형"
        Me.spr_Cashlist1_Sheet1.ColumnHeader.Cells(0, 5).Value = "수진자명"
        Me.spr_Cashlist1_Sheet1.ColumnHeader.Cells(0, 6).Value = "주민(사업자)번호"
        Me.spr_Cashlist1_Sheet1.ColumnHeader.Cells(0, 7).Value = "승인여부"
        Me.spr_Cashlist1_Sheet1.ColumnHeader.Cells(0, 8).Value = "승인번호"
        Me.spr_Cashlist1_Sheet1.ColumnHeader.Cells(0, 9).Value = "승인일시"
        Me.spr_Cashlist1_Sheet1.ColumnHeader.Cells(0, 10).Value = "금액"
        Me.spr_Cashlist1_Sheet1.ColumnHeader.Cells(0, 11).Value = "결제금액"
        Me.spr_Cashlist1_Sheet1.ColumnHeader.Cells(0, 12).Value = "부가세"
        Me.spr_Cashlist1_Sheet1.ColumnHeader.Cells(0, 13).Value = "봉사료"
        Me.spr_Cashlist1_Sheet1.ColumnHeader.Cells(0, 14).Value = "사"
        Me.spr_Cashlist1_Sheet1.ColumnHeader.Cells(0, 15).Value = "진"
        Me.spr_Cashlist1_Sheet1.ColumnHeader.Cells(0, 16).Value = "전표일자"
        Me.spr_Cashlist1_Sheet1.ColumnHeader.Cells(0, 17).Value = "수납구분"
        Me.spr_Cashlist1_Sheet1.ColumnHeader.Cells(0, 18).Value = "거래자구분"
        Me.spr_Cashlist1_Sheet1.ColumnHeader.Cells(0, 19).Value = "입력구분"
        Me.spr_Cashlist1_Sheet1.ColumnHeader.Cells(0, 20).Value = "취소구분"
        Me.spr_Cashlist1_Sheet1.Columns(0).Width = 80
        Me.spr_Cashlist1_Sheet1.Columns(2).Width = 40
        Me.spr_Cashlist1_Sheet1.Columns(3).Width = 70
        Me.spr_Cashlist1_Sheet1.Columns(4).Width = 40
        Me.spr_Cashlist1_Sheet1.Columns(5).Width = 70
        Me.spr_Cashlist1_Sheet1.Columns(6).Width = 120
        Me.spr_Cashlist1_Sheet1.Columns(8).Width = 90
        Me.spr_Cashlist1_Sheet1.Columns(9).Width = 130
        Me.spr_Cashlist1_Sheet1.Columns(10).Width = 80
        Me.spr_Cashlist1_Sheet1.Columns(11).Width = 80
        Me.spr_Cashlist1_Sheet1.Columns(12).Width = 70
        Me.spr_Cashlist1_Sheet1.Columns(13).Width = 70
        Me.spr_Cashlist1_Sheet1.Columns(14).Width = 30
        Me.spr_Cashlist1_Sheet1.Columns(15).Width = 30
        Me.spr_Cashlist1_Sheet1.Columns(16).Width = 70
        Me.spr_Cashlist1_Sheet1.Columns(18).Width = 70
        '
        'tab_cashlist1
        '
        Me.tab_cashlist1.AttachedControl = Me.SuperTabControlPanel3
        Me.tab_cashlist1.Name = "tab_cashlist1"
        Me.tab_cashlist1.Text = "승인리스트"
        '
        'SuperTabControlPanel4
        '
        Me.SuperTabControlPanel4.Controls.Add(Me.spr_Cashlist2)
        Me.SuperTabControlPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SuperTabControlPanel4.Name = "SuperTabControlPanel4"
        Me.SuperTabControlPanel4.Size = New System.Drawing.Size(1100, 565)
        Me.SuperTabControlPanel4.TabIndex = 1
        Me.SuperTabControlPanel4.TabItem = Me.tab_cashlist2
        '
        'spr_Cashlist2
        '
        Me.spr_Cashlist2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spr_Cashlist2.Name = "spr_Cashlist2"
        Me.spr_Cashlist2.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spr_Cashlist2_Sheet1})
        Me.spr_Cashlist2.TabIndex = 0
        '
        'spr_Cashlist2_Sheet1
        '
        Me.spr_Cashlist2_Sheet1.SheetName = "Sheet1"
        Me.spr_Cashlist2_Sheet1.ColumnCount = 21
        Me.spr_Cashlist2_Sheet1.ColumnHeader.Cells(0, 0).Value = "수납일자"
        Me.spr_Cashlist2_Sheet1.ColumnHeader.Cells(0, 1).Value = "영수번호"
        Me.spr_Cashlist2_Sheet1.ColumnHeader.Cells(0, 2).Value = "외입"
        Me.spr_Cashlist2_Sheet1.ColumnHeader.Cells(0, 3).Value = "차트번호"
        Me.spr_Cashlist2_Sheet1.ColumnHeader.Cells(0, 4).Value = "유형"
        Me.spr_Cashlist2_Sheet1.ColumnHeader.Cells(0, 5).Value = "수진자명"
        Me.spr_Cashlist2_Sheet1.ColumnHeader.Cells(0, 6).Value = "주민(사업자)번호"
        Me.spr_Cashlist2_Sheet1.ColumnHeader.Cells(0, 7).Value = "승인여부"
        Me.spr_Cashlist2_Sheet1.ColumnHeader.Cells(0, 8).Value = "승인번호"
        Me.spr_Cashlist2_Sheet1.ColumnHeader.Cells(0, 9).Value = "승인일시"
        Me.spr_Cashlist2_Sheet1.ColumnHeader.Cells(0, 10).Value = "금액"
        Me.spr_Cashlist2_Sheet1.ColumnHeader.Cells(0, 11).Value = "결제금액"
        Me.spr_Cashlist2_Sheet1.ColumnHeader.Cells(0, 12).Value = "부가세"
        Me.spr_Cashlist2_Sheet1.ColumnHeader.Cells(0, 13).Value = "봉사료"
        Me.spr_Cashlist2_Sheet1.ColumnHeader.Cells(0, 14).Value = "사"
        Me.spr_Cashlist2_Sheet1.ColumnHeader.Cells(0, 15).Value = "진"
        Me.spr_Cashlist2_Sheet1.ColumnHeader.Cells(0, 16).Value = "전표일자"
        Me.spr_Cashlist2_Sheet1.ColumnHeader.Cells(0, 17).Value = "수납구분"
        Me.spr_Cashlist2_Sheet1.ColumnHeader.Cells(0, 18).Value = "거래자구분"
        Me.spr_Cashlist2_Sheet1.ColumnHeader.Cells(0, 19).Value = "입력구분"
        Me.spr_Cashlist2_Sheet1.ColumnHeader.Cells(0, 20).Value = "취소구분"
        Me.spr_Cashlist2_Sheet1.Columns(0).Width = 80
        Me.spr_Cashlist2_Sheet1.Columns(2).Width = 40
        Me.spr_Cashlist2_Sheet1.Columns(3).Width = 70
        Me.spr_Cashlist2_Sheet1.Columns(4).Width = 40
        Me.spr_Cashlist2_Sheet1.Columns(5).Width = 70
        Me.spr_Cashlist2_Sheet1.Columns(6).Width = 120
        Me.spr_Cashlist2_Sheet1.Columns(8).Width = 90
        Me.spr_Cashlist2_Sheet1.Columns(9).Width = 130
        Me.spr_Cashlist2_Sheet1.Columns(10).Width = 80
        Me.spr_Cashlist2_Sheet1.Columns(11).Width = 80
        Me.spr_Cashlist2_Sheet1.Columns(12).Width = 70
        Me.spr_Cashlist2_Sheet1.Columns(13).Width = 70
        Me.spr_Cashlist2_Sheet1.Columns(14).Width = 30
        Me.spr_Cashlist2_Sheet1.Columns(15).Width = 30
        Me.spr_Cashlist2_Sheet1.Columns(16).Width = 70
        Me.spr_Cashlist2_Sheet1.Columns(18).Width = 70
        '
        'tab_cashlist2
        '
        Me.tab_cashlist2.AttachedControl = Me.SuperTabControlPanel4
        Me.tab_cashlist2.Name = "tab_cashlist2"
        Me.tab_cashlist2.Text = "미송신리스트"
        '
        'SuperTabControlPanel5
        '
        Me.SuperTabControlPanel5.Controls.Add(Me.spr_Cashlist3)
        Me.SuperTabControlPanel5.Controls.Add(barBatch)
        Me.SuperTabControlPanel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SuperTabControlPanel5.Name = "SuperTabControlPanel5"
        Me.SuperTabControlPanel5.Size = New System.Drawing.Size(1100, 565)
        Me.SuperTabControlPanel5.TabIndex = 2
        Me.SuperTabControlPanel5.TabItem = Me.tab_CashList3
        '
        'barBatch
        '
        barBatch.Dock = System.Windows.Forms.DockStyle.Top
        barBatch.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btn_Cancel})
        barBatch.Location = New System.Drawing.Point(0, 0)
        barBatch.Name = "barBatch"
        barBatch.Size = New System.Drawing.Size(1100, 25)
        barBatch.TabIndex = 0
        barBatch.Text = "barBatch"
        '
        'btn_Cancel
        '
        Me.btn_Cancel.Name = "btn_Cancel"
        Me.btn_Cancel.Text = "일괄취소"
        '
        'spr_Cashlist3
        '
        Me.spr_Cashlist3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spr_Cashlist3.Name = "spr_Cashlist3"
        Me.spr_Cashlist3.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spr_Cashlist3_Sheet1, Me.spr_Cashlist3_Sheet2, Me.spr_Cashlist3_Sheet3})
        Me.spr_Cashlist3.TabIndex = 1
        '
        'spr_Cashlist3_Sheet1
        '
        Me.spr_Cashlist3_Sheet1.SheetName = "대상명단"
        Me.spr_Cashlist3_Sheet1.ColumnCount = 22
        Me.spr_Cashlist3_Sheet1.ColumnHeader.Cells(0, 0).Value = "선택"
        Me.spr_Cashlist3_Sheet1.ColumnHeader.Cells(0, 1).Value = "수납일자"
        Me.spr_Cashlist3_Sheet1.ColumnHeader.Cells(0, 2).Value = "영수번호"
        Me.spr_Cashlist3_Sheet1.ColumnHeader.Cells(0, 3).Value = "외입"
        Me.spr_Cashlist3_Sheet1.ColumnHeader.Cells(0, 4).Value = "차트번호"
        Me.spr_Cashlist3_Sheet1.ColumnHeader.Cells(0, 5).Value = "유형"
        Me.spr_Cashlist3_Sheet1.ColumnHeader.Cells(0, 6).Value = "수진자명"
        Me.spr_Cashlist3_Sheet1.ColumnHeader.Cells(0, 7).Value = "주민(사업자)번호"
        Me.spr_Cashlist3_Sheet1.ColumnHeader.Cells(0, 8).Value = "승인여부"
        Me.spr_Cashlist3_Sheet1.ColumnHeader.Cells(0, 9).Value = "승인번호"
        Me.spr_Cashlist3_Sheet1.ColumnHeader.Cells(0, 10).Value = "승인일시"
        Me.spr_Cashlist3_Sheet1.ColumnHeader.Cells(0, 11).Value = "금액"
        Me.spr_Cashlist3_Sheet1.ColumnHeader.Cells(0, 12).Value = "결제금액"
        Me.spr_Cashlist3_Sheet1.ColumnHeader.Cells(0, 13).Value = "부가세"
        Me.spr_Cashlist3_Sheet1.ColumnHeader.Cells(0, 14).Value = "봉사료"
        Me.spr_Cashlist3_Sheet1.ColumnHeader.Cells(0, 15).Value = "사"
        Me.spr_Cashlist3_Sheet1.ColumnHeader.Cells(0, 16).Value = "진"
        Me.spr_Cashlist3_Sheet1.ColumnHeader.Cells(0, 17).Value = "전표일자"
        Me.spr_Cashlist3_Sheet1.ColumnHeader.Cells(0, 18).Value = "수납구분"
        Me.spr_Cashlist3_Sheet1.ColumnHeader.Cells(0, 19).Value = "거래자구분"
        Me.spr_Cashlist3_Sheet1.ColumnHeader.Cells(0, 20).Value = "입력구분"
        Me.spr_Cashlist3_Sheet1.ColumnHeader.Cells(0, 21).Value = "취소구분"
        Me.spr_Cashlist3_Sheet1.Columns(0).Width = 40
        Me.spr_Cashlist3_Sheet1.Columns(1).Width = 80
        Me.spr_Cashlist3_Sheet1.Columns(3).Width = 40
        Me.spr_Cashlist3_Sheet1.Columns(4).Width = 70
        Me.spr_Cashlist3_Sheet1.Columns(5).Width = 40
        Me.spr_Cashlist3_Sheet1.Columns(6).Width = 70
        Me.spr_Cashlist3_Sheet1.Columns(7).Width = 120
        Me.spr_Cashlist3_Sheet1.Columns(9).Width = 90
        Me.spr_Cashlist3_Sheet1.Columns(10).Width = 130
        Me.spr_Cashlist3_Sheet1.Columns(11).Width = 80
        Me.spr_Cashlist3_Sheet1.Columns(12).Width = 80
        Me.spr_Cashlist3_Sheet1.Columns(13).Width = 70
        Me.spr_Cashlist3_Sheet1.Columns(14).Width = 70
        Me.spr_Cashlist3_Sheet1.Columns(15).Width = 30
        Me.spr_Cashlist3_Sheet1.Columns(16).Width = 30
        Me.spr_Cashlist3_Sheet1.Columns(17).Width = 70
        Me.spr_Cashlist3_Sheet1.Columns(19).Width = 70
        Me.spr_Cashlist3_Sheet1.Columns(0).CellType = CheckBoxCellType1
        '
        'spr_Cashlist3_Sheet2
        '
        Me.spr_Cashlist3_Sheet2.SheetName = "취소환자"
        Me.spr_Cashlist3_Sheet2.ColumnCount = 2
        Me.spr_Cashlist3_Sheet2.ColumnHeader.Cells(0, 0).Value = "수진자명"
        Me.spr_Cashlist3_Sheet2.ColumnHeader.Cells(0, 1).Value = "휴대폰번호"
        Me.spr_Cashlist3_Sheet2.Columns(0).Width = 80
        Me.spr_Cashlist3_Sheet2.Columns(1).Width = 110
        '
        'spr_Cashlist3_Sheet3
        '
        Me.spr_Cashlist3_Sheet3.SheetName = "환자별금액"
        Me.spr_Cashlist3_Sheet3.ColumnCount = 6
        Me.spr_Cashlist3_Sheet3.ColumnHeader.Cells(0, 0).Value = "차트번호"
        Me.spr_Cashlist3_Sheet3.ColumnHeader.Cells(0, 1).Value = "수진자명"
        Me.spr_Cashlist3_Sheet3.ColumnHeader.Cells(0, 2).Value = "주민번호"
        Me.spr_Cashlist3_Sheet3.ColumnHeader.Cells(0, 3).Value = "전화번호"
        Me.spr_Cashlist3_Sheet3.ColumnHeader.Cells(0, 4).Value = "휴대폰번호"
        Me.spr_Cashlist3_Sheet3.ColumnHeader.Cells(0, 5).Value = "합계금액"
        Me.spr_Cashlist3_Sheet3.Columns(0).Width = 70
        Me.spr_Cashlist3_Sheet3.Columns(1).Width = 80
        Me.spr_Cashlist3_Sheet3.Columns(2).Width = 120
        Me.spr_Cashlist3_Sheet3.Columns(3).Width = 110
        Me.spr_Cashlist3_Sheet3.Columns(4).Width = 110
        Me.spr_Cashlist3_Sheet3.Columns(5).Width = 90
        '
        'tab_CashList3
        '
        Me.tab_CashList3.AttachedControl = Me.SuperTabControlPanel5
        Me.tab_CashList3.Name = "tab_CashList3"
        Me.tab_CashList3.Text = "배치"
        Me.tab_CashList3.Visible = False
        '
        'tab_CashControl
        '
        Me.tab_CashControl.Controls.Add(Me.SuperTabControlPanel3)
        Me.tab_CashControl.Controls.Add(Me.SuperTabControlPanel4)
        Me.tab_CashControl.Controls.Add(Me.SuperTabControlPanel5)
        Me.tab_CashControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tab_CashControl.Name = "tab_CashControl"
        Me.tab_CashControl.Size = New System.Drawing.Size(1100, 592)
        Me.tab_CashControl.TabIndex = 0
        Me.tab_CashControl.Tabs.AddRange(New DevComponents.DotNetBar.SuperTabItem() {Me.tab_cashlist1, Me.tab_cashlist2, Me.tab_CashList3})
        Me.tab_CashControl.SelectedTabIndex = 0
        '
        'tab_cash
        '
        Me.tab_cash.AttachedControl = Me.SuperTabControlPanel1
        Me.tab_cash.Name = "tab_cash"
        Me.tab_cash.Text = "현금영수증"
        '
        'SuperTabControlPanel2
        '
        Me.SuperTabControlPanel2.Controls.Add(Me.tab_CardControl)
        Me.SuperTabControlPanel2.Controls.Add(barCard)
        Me.SuperTabControlPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SuperTabControlPanel2.Name = "SuperTabControlPanel2"
        Me.SuperTabControlPanel2.Size = New System.Drawing.Size(1100, 592)
        Me.SuperTabControlPanel2.TabIndex = 1
        Me.SuperTabControlPanel2.TabItem = Me.tab_card
        '
        'barCard
        '
        barCard.Dock = System.Windows.Forms.DockStyle.Top
        barCard.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LabelItem1, Me.com_CardName, Me.btnManualAuth})
        barCard.Location = New System.Drawing.Point(0, 0)
        barCard.Name = "barCard"
        barCard.Size = New System.Drawing.Size(1100, 25)
        barCard.TabIndex = 0
        barCard.Text = "barCard"
        '
        'LabelItem1
        '
        Me.LabelItem1.Name = "LabelItem1"
        Me.LabelItem1.Text = "카드사"
        '
        'com_CardName
        '
        Me.com_CardName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.com_CardName.Size = New System.Drawing.Size(140, 23)
        Me.com_CardName.Name = "com_CardName"
        '
        'btnManualAuth
        '
        Me.btnManualAuth.Name = "btnManualAuth"
        Me.btnManualAuth.Text = "수기등록"
        '
        'SuperTabControlPanel6
        '
        Me.SuperTabControlPanel6.Controls.Add(Me.spr_Cardlist1)
        Me.SuperTabControlPanel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SuperTabControlPanel6.Name = "SuperTabControlPanel6"
        Me.SuperTabControlPanel6.Size = New System.Drawing.Size(1100, 540)
        Me.SuperTabControlPanel6.TabIndex = 0
        Me.SuperTabControlPanel6.TabItem = Me.tab_cardlist1
        '
        'spr_Cardlist1
        '
        Me.spr_Cardlist1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spr_Cardlist1.Name = "spr_Cardlist1"
        Me.spr_Cardlist1.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spr_Cardlist1_Sheet1})
        Me.spr_Cardlist1.TabIndex = 0
        '
        'spr_Cardlist1_Sheet1
        '
        Me.spr_Cardlist1_Sheet1.SheetName = "Sheet1"
        Me.spr_Cardlist1_Sheet1.ColumnCount = 20
        Me.spr_Cardlist1_Sheet1.ColumnHeader.Cells(0, 0).Value = "매출일자"
        Me.spr_Cardlist1_Sheet1.ColumnHeader.Cells(0, 1).Value = "영수번호"
        Me.spr_Cardlist1_Sheet1.ColumnHeader.Cells(0, 2).Value = "외입"
        Me.spr_Cardlist1_Sheet1.ColumnHeader.Cells(0, 3).Value = "차트번호"
        Me.spr_Cardlist1_Sheet1.ColumnHeader.Cells(0, 4).Value = "유형"
        Me.spr_Cardlist1_Sheet1.ColumnHeader.Cells(0, 5).Value = "수진자명"
        Me.spr_Cardlist1_Sheet1.ColumnHeader.Cells(0, 6).Value = "카드번호"
        Me.spr_Cardlist1_Sheet1.ColumnHeader.Cells(0, 7).Value = "승인여부"
        Me.spr_Cardlist1_Sheet1.ColumnHeader.Cells(0, 8).Value = "취소"
        Me.spr_Cardlist1_Sheet1.ColumnHeader.Cells(0, 9).Value = "승인번호"
        Me.spr_Cardlist1_Sheet1.ColumnHeader.Cells(0, 10).Value = "승인일시"
        Me.spr_Cardlist1_Sheet1.ColumnHeader.Cells(0, 11).Value = "승인금액"
        Me.spr_Cardlist1_Sheet1.ColumnHeader.Cells(0, 12).Value = "공급가"
        Me.spr_Cardlist1_Sheet1.ColumnHeader.Cells(0, 13).Value = "부가세"
        Me.spr_Cardlist1_Sheet1.ColumnHeader.Cells(0, 14).Value = "봉사료"
        Me.spr_Cardlist1_Sheet1.ColumnHeader.Cells(0, 15).Value = "사"
        Me.spr_Cardlist1_Sheet1.ColumnHeader.Cells(0, 16).Value = "진"
        Me.spr_Cardlist1_Sheet1.ColumnHeader.Cells(0, 17).Value = "수납일자"
        Me.spr_Cardlist1_Sheet1.ColumnHeader.Cells(0, 18).Value = "수납구분"
        Me.spr_Cardlist1_Sheet1.ColumnHeader.Cells(0, 19).Value = "수기"
        Me.spr_Cardlist1_Sheet1.Columns(0).Width = 80
        Me.spr_Cardlist1_Sheet1.Columns(2).Width = 40
        Me.spr_Cardlist1_Sheet1.Columns(3).Width = 70
        Me.spr_Cardlist1_Sheet1.Columns(4).Width = 40
        Me.spr_Cardlist1_Sheet1.Columns(5).Width = 70
        Me.spr_Cardlist1_Sheet1.Columns(6).Width = 130
        Me.spr_Cardlist1_Sheet1.Columns(8).Width = 50
        Me.spr_Cardlist1_Sheet1.Columns(9).Width = 90
        Me.spr_Cardlist1_Sheet1.Columns(10).Width = 130
        Me.spr_Cardlist1_Sheet1.Columns(11).Width = 80
        Me.spr_Cardlist1_Sheet1.Columns(12).Width = 80
        Me.spr_Cardlist1_Sheet1.Columns(13).Width = 70
        Me.spr_Cardlist1_Sheet1.Columns(14).Width = 70
        Me.spr_Cardlist1_Sheet1.Columns(15).Width = 30
        Me.spr_Cardlist1_Sheet1.Columns(16).Width = 30
        Me.spr_Cardlist1_Sheet1.Columns(17).Width = 70
        Me.spr_Cardlist1_Sheet1.Columns(19).Width = 40
        '
        'tab_cardlist1
        '
        Me.tab_cardlist1.AttachedControl = Me.SuperTabControlPanel6
        Me.tab_cardlist1.Name = "tab_cardlist1"
        Me.tab_cardlist1.Text = "승인리스트"
        '
        'SuperTabControlPanel7
        '
        Me.SuperTabControlPanel7.Controls.Add(Me.spr_Cardlist2)
        Me.SuperTabControlPanel7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SuperTabControlPanel7.Name = "SuperTabControlPanel7"
        Me.SuperTabControlPanel7.Size = New System.Drawing.Size(1100, 540)
        Me.SuperTabControlPanel7.TabIndex = 1
        Me.SuperTabControlPanel7.TabItem = Me.tab_cardlist2
        '
        'spr_Cardlist2
        '
        Me.spr_Cardlist2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spr_Cardlist2.Name = "spr_Cardlist2"
        Me.spr_Cardlist2.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spr_Cardlist2_Sheet1})
        Me.spr_Cardlist2.TabIndex = 0
        '
        'spr_Cardlist2_Sheet1
        '
        Me.spr_Cardlist2_Sheet1.SheetName = "Sheet1"
        Me.spr_Cardlist2_Sheet1.ColumnCount = 20
        Me.spr_Cardlist2_Sheet1.ColumnHeader.Cells(0, 0).Value = "카드사"
        Me.spr_Cardlist2_Sheet1.ColumnHeader.Cells(0, 1).Value = "영수번호"
        Me.spr_Cardlist2_Sheet1.ColumnHeader.Cells(0, 2).Value = "외입"
        Me.spr_Cardlist2_Sheet1.ColumnHeader.Cells(0, 3).Value = "차트번호"
        Me.spr_Cardlist2_Sheet1.ColumnHeader.Cells(0, 4).Value = "유형"
        Me.spr_Cardlist2_Sheet1.ColumnHeader.Cells(0, 5).Value = "수진자명"
        Me.spr_Cardlist2_Sheet1.ColumnHeader.Cells(0, 6).Value = "카드번호"
        Me.spr_Cardlist2_Sheet1.ColumnHeader.Cells(0, 7).Value = "승인여부"
        Me.spr_Cardlist2_Sheet1.ColumnHeader.Cells(0, 8).Value = "취소"
        Me.spr_Cardlist2_Sheet1.ColumnHeader.Cells(0, 9).Value = "승인번호"
        Me.spr_Cardlist2_Sheet1.ColumnHeader.Cells(0, 10).Value = "승인일시"
        Me.spr_Cardlist2_Sheet1.ColumnHeader.Cells(0, 11).Value = "승인금액"
        Me.spr_Cardlist2_Sheet1.ColumnHeader.Cells(0, 12).Value = "공급가"
        Me.spr_Cardlist2_Sheet1.ColumnHeader.Cells(0, 13).Value = "부가세"
        Me.spr_Cardlist2_Sheet1.ColumnHeader.Cells(0, 14).Value = "봉사료"
        Me.spr_Cardlist2_Sheet1.ColumnHeader.Cells(0, 15).Value = "사"
        Me.spr_Cardlist2_Sheet1.ColumnHeader.Cells(0, 16).Value = "진"
        Me.spr_Cardlist2_Sheet1.ColumnHeader.Cells(0, 17).Value = "수납일자"
        Me.spr_Cardlist2_Sheet1.ColumnHeader.Cells(0, 18).Value = "수납구분"
        Me.spr_Cardlist2_Sheet1.ColumnHeader.Cells(0, 19).Value = "수기"
        Me.spr_Cardlist2_Sheet1.Columns(0).Width = 80
        Me.spr_Cardlist2_Sheet1.Columns(2).Width = 40
        Me.spr_Cardlist2_Sheet1.Columns(3).Width = 70
        Me.spr_Cardlist2_Sheet1.Columns(4).Width = 40
        Me.spr_Cardlist2_Sheet1.Columns(5).Width = 70
        Me.spr_Cardlist2_Sheet1.Columns(6).Width = 130
        Me.spr_Cardlist2_Sheet1.Columns(8).Width = 50
        Me.spr_Cardlist2_Sheet1.Columns(9).Width = 90
        Me.spr_Cardlist2_Sheet1.Columns(10).Width = 130
        Me.spr_Cardlist2_Sheet1.Columns(11).Width = 80
        Me.spr_Cardlist2_Sheet1.Columns(12).Width = 80
        Me.spr_Cardlist2_Sheet1.Columns(13).Width = 70
        Me.spr_Cardlist2_Sheet1.Columns(14).Width = 70
        Me.spr_Cardlist2_Sheet1.Columns(15).Width = 30
        Me.spr_Cardlist2_Sheet1.Columns(16).Width = 30
        Me.spr_Cardlist2_Sheet1.Columns(17).Width = 70
        Me.spr_Cardlist2_Sheet1.Columns(19).Width = 40
        '
        'tab_cardlist2
        '
        Me.tab_cardlist2.AttachedControl = Me.SuperTabControlPanel7
        Me.tab_cardlist2.Name = "tab_cardlist2"
        Me.tab_cardlist2.Text = "카드사별 승인리스트"
        '
        'SuperTabControlPanel8
        '
        Me.SuperTabControlPanel8.Controls.Add(Me.spr_Cardlist3)
        Me.SuperTabControlPanel8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SuperTabControlPanel8.Name = "SuperTabControlPanel8"
        Me.SuperTabControlPanel8.Size = New System.Drawing.Size(1100, 540)
        Me.SuperTabControlPanel8.TabIndex = 2
        Me.SuperTabControlPanel8.TabItem = Me.tab_cardlist3
        '
        'spr_Cardlist3
        '
        Me.spr_Cardlist3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spr_Cardlist3.Name = "spr_Cardlist3"
        Me.spr_Cardlist3.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spr_Cardlist3_Sheet1})
        Me.spr_Cardlist3.TabIndex = 0
        '
        'spr_Cardlist3_Sheet1
        '
        Me.spr_Cardlist3_Sheet1.SheetName = "Sheet1"
        Me.spr_Cardlist3_Sheet1.ColumnCount = 8
        Me.spr_Cardlist3_Sheet1.ColumnHeader.Cells(0, 0).Value = "카드사"
        Me.spr_Cardlist3_Sheet1.ColumnHeader.Cells(0, 1).Value = "매출일자"
        Me.spr_Cardlist3_Sheet1.ColumnHeader.Cells(0, 2).Value = "승인건수"
        Me.spr_Cardlist3_Sheet1.ColumnHeader.Cells(0, 3).Value = "승인금액"
        Me.spr_Cardlist3_Sheet1.ColumnHeader.Cells(0, 4).Value = "취소건수"
        Me.spr_Cardlist3_Sheet1.ColumnHeader.Cells(0, 5).Value = "취소금액"
        Me.spr_Cardlist3_Sheet1.ColumnHeader.Cells(0, 6).Value = "합계건수"
        Me.spr_Cardlist3_Sheet1.ColumnHeader.Cells(0, 7).Value = "합계금액"
        Me.spr_Cardlist3_Sheet1.Columns(0).Width = 100
        Me.spr_Cardlist3_Sheet1.Columns(1).Width = 80
        Me.spr_Cardlist3_Sheet1.Columns(2).Width = 70
        Me.spr_Cardlist3_Sheet1.Columns(3).Width = 90
        Me.spr_Cardlist3_Sheet1.Columns(4).Width = 70
        Me.spr_Cardlist3_Sheet1.Columns(5).Width = 90
        Me.spr_Cardlist3_Sheet1.Columns(6).Width = 70
        Me.spr_Cardlist3_Sheet1.Columns(7).Width = 90
        '
        'tab_cardlist3
        '
        Me.tab_cardlist3.AttachedControl = Me.SuperTabControlPanel8
        Me.tab_cardlist3.Name = "tab_cardlist3"
        Me.tab_cardlist3.Text = "카드사별 집계"
        '
        'tab_CardControl
        '
        Me.tab_CardControl.Controls.Add(Me.SuperTabControlPanel6)
        Me.tab_CardControl.Controls.Add(Me.SuperTabControlPanel7)
        Me.tab_CardControl.Controls.Add(Me.SuperTabControlPanel8)
        Me.tab_CardControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tab_CardControl.Location = New System.Drawing.Point(0, 25)
        Me.tab_CardControl.Name = "tab_CardControl"
        Me.tab_CardControl.Size = New System.Drawing.Size(1100, 567)
        Me.tab_CardControl.TabIndex = 1
        Me.tab_CardControl.Tabs.AddRange(New DevComponents.DotNetBar.SuperTabItem() {Me.tab_cardlist1, Me.tab_cardlist2, Me.tab_cardlist3})
        Me.tab_CardControl.SelectedTabIndex = 0
        '
        'tab_card
        '
        Me.tab_card.AttachedControl = Me.SuperTabControlPanel2
        Me.tab_card.Name = "tab_card"
        Me.tab_card.Text = "카드"
        '
        'SuperTabControlPanel9
        '
        Me.SuperTabControlPanel9.Controls.Add(Me.tab_MHCardControl)
        Me.SuperTabControlPanel9.Controls.Add(barMHCard)
        Me.SuperTabControlPanel9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SuperTabControlPanel9.Name = "SuperTabControlPanel9"
        Me.SuperTabControlPanel9.Size = New System.Drawing.Size(1100, 592)
        Me.SuperTabControlPanel9.TabIndex = 2
        Me.SuperTabControlPanel9.TabItem = Me.tab_MH
        '
        'barMHCard
        '
        barMHCard.Dock = System.Windows.Forms.DockStyle.Top
        barMHCard.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LabelItem2, Me.cmb_MHcardName, Me.ButtonItem1})
        barMHCard.Location = New System.Drawing.Point(0, 0)
        barMHCard.Name = "barMHCard"
        barMHCard.Size = New System.Drawing.Size(1100, 25)
        barMHCard.TabIndex = 0
        barMHCard.Text = "barMHCard"
        '
        'LabelItem2
        '
        Me.LabelItem2.Name = "LabelItem2"
        Me.LabelItem2.Text = "매입사"
        '
        'cmb_MHcardName
        '
        Me.cmb_MHcardName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_MHcardName.Size = New System.Drawing.Size(140, 23)
        Me.cmb_MHcardName.Name = "cmb_MHcardName"
        '
        'ButtonItem1
        '
        Me.ButtonItem1.Visible = False
        Me.ButtonItem1.Name = "ButtonItem1"
        Me.ButtonItem1.Text = "수기등록"
        '
        'SuperTabControlPanel10
        '
        Me.SuperTabControlPanel10.Controls.Add(Me.spr_MHCardlist1)
        Me.SuperTabControlPanel10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SuperTabControlPanel10.Name = "SuperTabControlPanel10"
        Me.SuperTabControlPanel10.Size = New System.Drawing.Size(1100, 540)
        Me.SuperTabControlPanel10.TabIndex = 0
        Me.SuperTabControlPanel10.TabItem = Me.tab_MHcardlist1
        '
        'spr_MHCardlist1
        '
        Me.spr_MHCardlist1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spr_MHCardlist1.Name = "spr_MHCardlist1"
        Me.spr_MHCardlist1.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spr_MHCardlist1_Sheet1})
        Me.spr_MHCardlist1.TabIndex = 0
        '
        'spr_MHCardlist1_Sheet1
        '
        Me.spr_MHCardlist1_Sheet1.SheetName = "Sheet1"
        Me.spr_MHCardlist1_Sheet1.ColumnCount = 12
        Me.spr_MHCardlist1_Sheet1.ColumnHeader.Cells(0, 0).Value = "수납일자"
        Me.spr_MHCardlist1_Sheet1.ColumnHeader.Cells(0, 1).Value = "영수번호"
        Me.spr_MHCardlist1_Sheet1.ColumnHeader.Cells(0, 2).Value = "외입"
        Me.spr_MHCardlist1_Sheet1.ColumnHeader.Cells(0, 3).Value = "차트번호"
        Me.spr_MHCardlist1_Sheet1.ColumnHeader.Cells(0, 4).Value = "유형"
        Me.spr_MHCardlist1_Sheet1.ColumnHeader.Cells(0, 5).Value = "수진자명"
        Me.spr_MHCardlist1_Sheet1.ColumnHeader.Cells(0, 6).Value = "승인여부"
        Me.spr_MHCardlist1_Sheet1.ColumnHeader.Cells(0, 7).Value = "승인번호"
        Me.spr_MHCardlist1_Sheet1.ColumnHeader.Cells(0, 8).Value = "승인일시"
        Me.spr_MHCardlist1_Sheet1.ColumnHeader.Cells(0, 9).Value = "승인금액"
        Me.spr_MHCardlist1_Sheet1.ColumnHeader.Cells(0, 10).Value = "사"
        Me.spr_MHCardlist1_Sheet1.ColumnHeader.Cells(0, 11).Value = "진"
        Me.spr_MHCardlist1_Sheet1.Columns(0).Width = 80
        Me.spr_MHCardlist1_Sheet1.Columns(2).Width = 40
        Me.spr_MHCardlist1_Sheet1.Columns(3).Width = 70
        Me.spr_MHCardlist1_Sheet1.Columns(4).Width = 40
        Me.spr_MHCardlist1_Sheet1.Columns(5).Width = 70
        Me.spr_MHCardlist1_Sheet1.Columns(7).Width = 90
        Me.spr_MHCardlist1_Sheet1.Columns(8).Width = 80
        Me.spr_MHCardlist1_Sheet1.Columns(9).Width = 80
        Me.spr_MHCardlist1_Sheet1.Columns(10).Width = 30
        Me.spr_MHCardlist1_Sheet1.Columns(11).Width = 30
        '
        'tab_MHcardlist1
        '
        Me.tab_MHcardlist1.AttachedControl = Me.SuperTabControlPanel10
        Me.tab_MHcardlist1.Name = "tab_MHcardlist1"
        Me.tab_MHcardlist1.Text = "승인리스트"
        '
        'SuperTabControlPanel11
        '
        Me.SuperTabControlPanel11.Controls.Add(Me.spr_MHCardlist2)
        Me.SuperTabControlPanel11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SuperTabControlPanel11.Name = "SuperTabControlPanel11"
        Me.SuperTabControlPanel11.Size = New System.Drawing.Size(1100, 540)
        Me.SuperTabControlPanel11.TabIndex = 1
        Me.SuperTabControlPanel11.TabItem = Me.tab_MHcardlist2
        '
        'spr_MHCardlist2
        '
        Me.spr_MHCardlist2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spr_MHCardlist2.Name = "spr_MHCardlist2"
        Me.spr_MHCardlist2.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spr_MHCardlist2_Sheet1})
        Me.spr_MHCardlist2.TabIndex = 0
        '
        'spr_MHCardlist2_Sheet1
        '
        Me.spr_MHCardlist2_Sheet1.SheetName = "Sheet1"
        Me.spr_MHCardlist2_Sheet1.ColumnCount = 12
        Me.spr_MHCardlist2_Sheet1.ColumnHeader.Cells(0, 0).Value = "카드사"
        Me.spr_MHCardlist2_Sheet1.ColumnHeader.Cells(0, 1).Value = "영수번호"
        Me.spr_MHCardlist2_Sheet1.ColumnHeader.Cells(0, 2).Value = "외입"
        Me.spr_MHCardlist2_Sheet1.ColumnHeader.Cells(0, 3).Value = "차트번호"
        Me.spr_MHCardlist2_Sheet1.ColumnHeader.Cells(0, 4).Value = "유형"
        Me.spr_MHCardlist2_Sheet1.ColumnHeader.Cells(0, 5).Value = "수진자명"
        Me.spr_MHCardlist2_Sheet1.ColumnHeader.Cells(0, 6).Value = "승인여부"
        Me.spr_MHCardlist2_Sheet1.ColumnHeader.Cells(0, 7).Value = "승인번호"
        Me.spr_MHCardlist2_Sheet1.ColumnHeader.Cells(0, 8).Value = "승인일시"
        Me.spr_MHCardlist2_Sheet1.ColumnHeader.Cells(0, 9).Value = "승인금액"
        Me.spr_MHCardlist2_Sheet1.ColumnHeader.Cells(0, 10).Value = "사"
        Me.spr_MHCardlist2_Sheet1.ColumnHeader.Cells(0, 11).Value = "진"
        Me.spr_MHCardlist2_Sheet1.Columns(0).Width = 80
        Me.spr_MHCardlist2_Sheet1.Columns(2).Width = 40
        Me.spr_MHCardlist2_Sheet1.Columns(3).Width = 70
        Me.spr_MHCardlist2_Sheet1.Columns(4).Width = 40
        Me.spr_MHCardlist2_Sheet1.Columns(5).Width = 70
        Me.spr_MHCardlist2_Sheet1.Columns(7).Width = 90
        Me.spr_MHCardlist2_Sheet1.Columns(8).Width = 80
        Me.spr_MHCardlist2_Sheet1.Columns(9).Width = 80
        Me.spr_MHCardlist2_Sheet1.Columns(10).Width = 30
        Me.spr_MHCardlist2_Sheet1.Columns(11).Width = 30
        '
        'tab_MHcardlist2
        '
        Me.tab_MHcardlist2.AttachedControl = Me.SuperTabControlPanel11
        Me.tab_MHcardlist2.Name = "tab_MHcardlist2"
        Me.tab_MHcardlist2.Text = "카드사별 승인리스트"
        '
        'SuperTabControlPanel12
        '
        Me.SuperTabControlPanel12.Controls.Add(Me.spr_MHCardlist3)
        Me.SuperTabControlPanel12.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SuperTabControlPanel12.Name = "SuperTabControlPanel12"
        Me.SuperTabControlPanel12.Size = New System.Drawing.Size(1100, 540)
        Me.SuperTabControlPanel12.TabIndex = 2
        Me.SuperTabControlPanel12.TabItem = Me.tab_MHcardlist3
        '
        'spr_MHCardlist3
        '
        Me.spr_MHCardlist3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spr_MHCardlist3.Name = "spr_MHCardlist3"
        Me.spr_MHCardlist3.Sheets.AddRange(New FarPoint.Win.Spread.SheetView() {Me.spr_MHCardlist3_Sheet1})
        Me.spr_MHCardlist3.TabIndex = 0
        '
        'spr_MHCardlist3_Sheet1
        '
        Me.spr_MHCardlist3_Sheet1.SheetName = "Sheet1"
        Me.spr_MHCardlist3_Sheet1.ColumnCount = 8
        Me.spr_MHCardlist3_Sheet1.ColumnHeader.Cells(0, 0).Value = "카드사"
        Me.spr_MHCardlist3_Sheet1.ColumnHeader.Cells(0, 1).Value = "승인일자"
        Me.spr_MHCardlist3_Sheet1.ColumnHeader.Cells(0, 2).Value = "승인건수"
        Me.spr_MHCardlist3_Sheet1.ColumnHeader.Cells(0, 3).Value = "승인금액"
        Me.spr_MHCardlist3_Sheet1.ColumnHeader.Cells(0, 4).Value = "취소건수"
        Me.spr_MHCardlist3_Sheet1.ColumnHeader.Cells(0, 5).Value = "취소금액"
        Me.spr_MHCardlist3_Sheet1.ColumnHeader.Cells(0, 6).Value = "합계건수"
        Me.spr_MHCardlist3_Sheet1.ColumnHeader.Cells(0, 7).Value = "합계금액"
        Me.spr_MHCardlist3_Sheet1.Columns(0).Width = 100
        Me.spr_MHCardlist3_Sheet1.Columns(1).Width = 80
        Me.spr_MHCardlist3_Sheet1.Columns(2).Width = 70
        Me.spr_MHCardlist3_Sheet1.Columns(3).Width = 90
        Me.spr_MHCardlist3_Sheet1.Columns(4).Width = 70
        Me.spr_MHCardlist3_Sheet1.Columns(5).Width = 90
        Me.spr_MHCardlist3_Sheet1.Columns(6).Width = 70
        Me.spr_MHCardlist3_Sheet1.Columns(7).Width = 90
        '
        'tab_MHcardlist3
        '
        Me.tab_MHcardlist3.AttachedControl = Me.SuperTabControlPanel12
        Me.tab_MHcardlist3.Name = "tab_MHcardlist3"
        Me.tab_MHcardlist3.Text = "카드사별 집계"
        '
        'tab_MHCardControl
        '
        Me.tab_MHCardControl.Controls.Add(Me.SuperTabControlPanel10)
        Me.tab_MHCardControl.Controls.Add(Me.SuperTabControlPanel11)
        Me.tab_MHCardControl.Controls.Add(Me.SuperTabControlPanel12)
        Me.tab_MHCardControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tab_MHCardControl.Location = New System.Drawing.Point(0, 25)
        Me.tab_MHCardControl.Name = "tab_MHCardControl"
        Me.tab_MHCardControl.Size = New System.Drawing.Size(1100, 567)
        Me.tab_MHCardControl.TabIndex = 1
        Me.tab_MHCardControl.Tabs.AddRange(New DevComponents.DotNetBar.SuperTabItem() {Me.tab_MHcardlist1, Me.tab_MHcardlist2, Me.tab_MHcardlist3})
        Me.tab_MHCardControl.SelectedTabIndex = 0
        '
        'tab_MH
        '
        Me.tab_MH.AttachedControl = Me.SuperTabControlPanel9
        Me.tab_MH.Name = "tab_MH"
        Me.tab_MH.Text = "의료비카드(실손)"
        Me.tab_MH.Visible = False
        '
        'tab_List
        '
        Me.tab_List.Controls.Add(Me.SuperTabControlPanel1)
        Me.tab_List.Controls.Add(Me.SuperTabControlPanel2)
        Me.tab_List.Controls.Add(Me.SuperTabControlPanel9)
        Me.tab_List.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tab_List.Location = New System.Drawing.Point(0, 81)
        Me.tab_List.Name = "tab_List"
        Me.tab_List.Size = New System.Drawing.Size(1100, 619)
        Me.tab_List.TabIndex = 2
        Me.tab_List.Tabs.AddRange(New DevComponents.DotNetBar.SuperTabItem() {Me.tab_cash, Me.tab_card, Me.tab_MH})
        Me.tab_List.SelectedTabIndex = 0
        '
        'MenuBar
        '
        Me.MenuBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuBarCash, Me.MenuBarCard, Me.MenuBarNonAuto, Me.MediCard})
        Me.MenuBar.Location = New System.Drawing.Point(0, 0)
        Me.MenuBar.Name = "MenuBar"
        Me.MenuBar.Size = New System.Drawing.Size(300, 25)
        Me.MenuBar.TabIndex = 3
        '
        'MenuBarCash
        '
        Me.MenuBarCash.SubItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCashOneCancel, Me.mnuCashAllCancel})
        Me.MenuBarCash.Name = "MenuBarCash"
        Me.MenuBarCash.Text = "현금영수증"
        '
        'mnuCashOneCancel
        '
        Me.mnuCashOneCancel.Name = "mnuCashOneCancel"
        Me.mnuCashOneCancel.Text = "취소"
        '
        'mnuCashAllCancel
        '
        Me.mnuCashAllCancel.Name = "mnuCashAllCancel"
        Me.mnuCashAllCancel.Text = "전체취소"
        '
        'MenuBarCard
        '
        Me.MenuBarCard.SubItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCardOneCancel})
        Me.MenuBarCard.Name = "MenuBarCard"
        Me.MenuBarCard.Text = "카드"
        '
        'mnuCardOneCancel
        '
        Me.mnuCardOneCancel.Name = "mnuCardOneCancel"
        Me.mnuCardOneCancel.Text = "취소"
        '
        'MenuBarNonAuto
        '
        Me.MenuBarNonAuto.SubItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNonAutoDelete})
        Me.MenuBarNonAuto.Name = "MenuBarNonAuto"
        Me.MenuBarNonAuto.Text = "수기전표"
        '
        'mnuNonAutoDelete
        '
        Me.mnuNonAutoDelete.Name = "mnuNonAutoDelete"
        Me.mnuNonAutoDelete.Text = "삭제"
        '
        'MediCard
        '
        Me.MediCard.SubItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMediCardCancel})
        Me.MediCard.Name = "MediCard"
        Me.MediCard.Text = "의료비카드"
        '
        'mnuMediCardCancel
        '
        Me.mnuMediCardCancel.Name = "mnuMediCardCancel"
        Me.mnuMediCardCancel.Text = "취소"
        '
        'StyleManager1
        '
        Me.StyleManager1.ManagerStyle = DevComponents.DotNetBar.eStyle.Office2007Blue
        '
        'PrintDialog1
        '
        Me.PrintDialog1.UseEXDialog = True
        '
        'frmCashList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1100, 700)
        Me.Controls.Add(Me.MenuBar)
        Me.Controls.Add(Me.tab_List)
        Me.Controls.Add(Me.GroupPanel1)
        Me.Controls.Add(Me.Bar1)
        Me.DoubleBuffered = True
        Me.EnableGlass = False
        Me.Name = "frmCashList"
        Me.Text = "현금영수증 / 카드 승인리스트"
        Me.Bar1.ResumeLayout(False)
        Me.Bar1.PerformLayout()
        Me.GroupPanel1.ResumeLayout(False)
        CType(Me.dt_pSYmd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dt_pEYmd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelEx2.ResumeLayout(False)
        Me.PanelEx2.PerformLayout()
        Me.tab_List.ResumeLayout(False)
        Me.SuperTabControlPanel1.ResumeLayout(False)
        Me.tab_CashControl.ResumeLayout(False)
        Me.SuperTabControlPanel3.ResumeLayout(False)
        Me.SuperTabControlPanel4.ResumeLayout(False)
        Me.SuperTabControlPanel5.ResumeLayout(False)
        barBatch.ResumeLayout(False)
        barBatch.PerformLayout()
        Me.SuperTabControlPanel2.ResumeLayout(False)
        barCard.ResumeLayout(False)
        barCard.PerformLayout()
        Me.tab_CardControl.ResumeLayout(False)
        Me.SuperTabControlPanel6.ResumeLayout(False)
        Me.SuperTabControlPanel7.ResumeLayout(False)
        Me.SuperTabControlPanel8.ResumeLayout(False)
        Me.SuperTabControlPanel9.ResumeLayout(False)
        barMHCard.ResumeLayout(False)
        barMHCard.PerformLayout()
        Me.tab_MHCardControl.ResumeLayout(False)
        Me.SuperTabControlPanel10.ResumeLayout(False)
        Me.SuperTabControlPanel11.ResumeLayout(False)
        Me.SuperTabControlPanel12.ResumeLayout(False)
        CType(Me.spr_Cashlist1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spr_Cashlist2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spr_Cashlist3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spr_Cardlist1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spr_Cardlist2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spr_Cardlist3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spr_MHCardlist1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spr_MHCardlist2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spr_MHCardlist3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents StyleManager1 As DevComponents.DotNetBar.StyleManager
    Friend WithEvents SaveFileDialog1 As SaveFileDialog
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Friend WithEvents Bar1 As DevComponents.DotNetBar.Bar
    Friend WithEvents btn_mSearch As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btn_mPrint As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btn_mExcel As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btn_mSetting As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btn_mExit As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents PanelEx2 As DevComponents.DotNetBar.PanelEx
    Friend WithEvents txt_codeName As TextBox
    Friend WithEvents txt_code As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX4 As DevComponents.DotNetBar.LabelX
    Friend WithEvents GroupPanel1 As DevComponents.DotNetBar.Controls.GroupPanel
    Friend WithEvents rb_Gubun2 As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents rb_Gubun1 As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents LabelX2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents tab_List As DevComponents.DotNetBar.SuperTabControl
    Friend WithEvents SuperTabControlPanel1 As DevComponents.DotNetBar.SuperTabControlPanel
    Friend WithEvents tab_CashControl As DevComponents.DotNetBar.SuperTabControl
    Friend WithEvents SuperTabControlPanel3 As DevComponents.DotNetBar.SuperTabControlPanel
    Friend WithEvents spr_Cashlist1 As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spr_Cashlist1_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents tab_cashlist1 As DevComponents.DotNetBar.SuperTabItem
    Friend WithEvents SuperTabControlPanel4 As DevComponents.DotNetBar.SuperTabControlPanel
    Friend WithEvents spr_Cashlist2 As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spr_Cashlist2_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents tab_cashlist2 As DevComponents.DotNetBar.SuperTabItem
    Friend WithEvents SuperTabControlPanel5 As DevComponents.DotNetBar.SuperTabControlPanel
    Friend WithEvents spr_Cashlist3 As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spr_Cashlist3_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents tab_CashList3 As DevComponents.DotNetBar.SuperTabItem
    Friend WithEvents tab_cash As DevComponents.DotNetBar.SuperTabItem
    Friend WithEvents SuperTabControlPanel2 As DevComponents.DotNetBar.SuperTabControlPanel
    Friend WithEvents tab_CardControl As DevComponents.DotNetBar.SuperTabControl
    Friend WithEvents SuperTabControlPanel6 As DevComponents.DotNetBar.SuperTabControlPanel
    Friend WithEvents spr_Cardlist1 As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spr_Cardlist1_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents tab_cardlist1 As DevComponents.DotNetBar.SuperTabItem
    Friend WithEvents SuperTabControlPanel8 As DevComponents.DotNetBar.SuperTabControlPanel
    Friend WithEvents spr_Cardlist3 As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spr_Cardlist3_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents tab_cardlist3 As DevComponents.DotNetBar.SuperTabItem
    Friend WithEvents SuperTabControlPanel7 As DevComponents.DotNetBar.SuperTabControlPanel
    Friend WithEvents spr_Cardlist2 As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spr_Cardlist2_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents tab_cardlist2 As DevComponents.DotNetBar.SuperTabItem
    Friend WithEvents LabelItem1 As DevComponents.DotNetBar.LabelItem
    Friend WithEvents com_CardName As DevComponents.DotNetBar.ComboBoxItem
    Friend WithEvents btnManualAuth As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents tab_card As DevComponents.DotNetBar.SuperTabItem
End Class
