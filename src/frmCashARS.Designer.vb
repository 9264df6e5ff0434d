<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCashARS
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCashARS))
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX2 = New DevComponents.DotNetBar.LabelX()
        Me.txt_AuthNum = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX3 = New DevComponents.DotNetBar.LabelX()
        Me.txt_AuthYmd = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.txt_Cash = New DevComponents.DotNetBar.Controls.MaskedTextBoxAdv()
        Me.btn_mSave = New DevComponents.DotNetBar.ButtonX()
        Me.btn_mCancel = New DevComponents.DotNetBar.ButtonX()
        Me.SuspendLayout()
        '
        'LabelX1
        '
        Me.LabelX1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX1.Location = New System.Drawing.Point(22, 10)
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.Size = New System.Drawing.Size(75, 23)
        Me.LabelX1.TabIndex = 2
        Me.LabelX1.Text = "차트번호"
        '
        'LabelX2
        '
        Me.LabelX2.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX2.Location = New System.Drawing.Point(22, 37)
        Me.LabelX2.Name = "LabelX2"
        Me.LabelX2.Size = New System.Drawing.Size(75, 23)
        Me.LabelX2.TabIndex = 2
        Me.LabelX2.Text = "차트번호"
        '
        'txt_AuthNum
        '
        Me.txt_AuthNum.Border.Class = "TextBoxBorder"
        Me.txt_AuthNum.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txt_AuthNum.Location = New System.Drawing.Point(103, 37)
        Me.txt_AuthNum.Name = "txt_AuthNum"
        Me.txt_AuthNum.PreventEnterBeep = True
        Me.txt_AuthNum.Size = New System.Drawing.Size(158, 21)
        Me.txt_AuthNum.TabIndex = 3
        '
        'LabelX3
        '
        Me.LabelX3.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX3.Location = New System.Drawing.Point(22, 64)
        Me.LabelX3.Name = "LabelX3"
        Me.LabelX3.Size = New System.Drawing.Size(75, 23)
        Me.LabelX3.TabIndex = 2
        Me.LabelX3.Text = "차트번호"
        '
        'txt_AuthYmd
        '
        Me.txt_AuthYmd.Border.Class = "TextBoxBorder"
        Me.txt_AuthYmd.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txt_AuthYmd.Location = New System.Drawing.Point(103, 65)
        Me.txt_AuthYmd.Name = "txt_AuthYmd"
        Me.txt_AuthYmd.PreventEnterBeep = True
        Me.txt_AuthYmd.Size = New System.Drawing.Size(158, 21)
        Me.txt_AuthYmd.TabIndex = 3
        '
        'txt_Cash
        '
        '
        '
        '
        Me.txt_Cash.BackgroundStyle.Class = "TextBoxBorder"
        Me.txt_Cash.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txt_Cash.Location = New System.Drawing.Point(103, 11)
        Me.txt_Cash.Mask = "#,###"
        Me.txt_Cash.Name = "txt_Cash"
        Me.txt_Cash.Size = New System.Drawing.Size(119, 20)
        Me.txt_Cash.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.txt_Cash.TabIndex = 4
        Me.txt_Cash.Text = ""
        Me.txt_Cash.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'btn_mSave
        '
        Me.btn_mSave.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btn_mSave.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btn_mSave.Location = New System.Drawing.Point(296, -1)
        Me.btn_mSave.Name = "btn_mSave"
        Me.btn_mSave.Size = New System.Drawing.Size(85, 45)
        Me.btn_mSave.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btn_mSave.Symbol = ChrW(&HF0C7)
        Me.btn_mSave.TabIndex = 16
        Me.btn_mSave.Text = "저장(&S)"
        '
        'btn_mCancel
        '
        Me.btn_mCancel.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btn_mCancel.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btn_mCancel.Location = New System.Drawing.Point(296, 48)
        Me.btn_mCancel.Name = "btn_mCancel"
        Me.btn_mCancel.Size = New System.Drawing.Size(85, 45)
        Me.btn_mCancel.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btn_mCancel.Symbol = ChrW(&HF01E)
        Me.btn_mCancel.TabIndex = 15
        Me.btn_mCancel.Text = "취소(&C)"
        '
        'frmCashARS
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(384, 96)
        Me.Controls.Add(Me.btn_mSave)
        Me.Controls.Add(Me.btn_mCancel)
        Me.Controls.Add(Me.txt_Cash)
        Me.Controls.Add(Me.txt_AuthYmd)
        Me.Controls.Add(Me.LabelX3)
        Me.Controls.Add(Me.txt_AuthNum)
        Me.Controls.Add(Me.LabelX2)
        Me.Controls.Add(Me.LabelX1)
        Me.DoubleBuffered = True
        Me.EnableGlass = False
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmCashARS"
        Me.Text = "ARS등록"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txt_AuthNum As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX3 As DevComponents.DotNetBar.LabelX
    Friend WithEvents txt_AuthYmd As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txt_Cash As DevComponents.DotNetBar.Controls.MaskedTextBoxAdv
    Friend WithEvents btn_mSave As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btn_mCancel As DevComponents.DotNetBar.ButtonX
End Class
