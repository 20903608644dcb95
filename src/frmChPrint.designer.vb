Partial Class frmChPrint
    Inherits DevComponents.DotNetBar.OfficeForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmChPrint))
        Me.LabelX5 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX2 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX3 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX4 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX6 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX7 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX8 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX9 = New DevComponents.DotNetBar.LabelX()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.optWe = New System.Windows.Forms.RadioButton()
        Me.optIb = New System.Windows.Forms.RadioButton()
        Me.cmbSaup = New DevComponents.DotNetBar.Controls.ComboBoxEx()
        Me.cmbYuhyung = New DevComponents.DotNetBar.Controls.ComboBoxEx()
        Me.cmbJinchal = New DevComponents.DotNetBar.Controls.ComboBoxEx()
        Me.cmbGyobu = New DevComponents.DotNetBar.Controls.ComboBoxEx()
        Me.txtDoctor = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.txtUseGigan = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.TxtPrintsu = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.btnPreview = New DevComponents.DotNetBar.ButtonX()
        Me.btnPrint = New DevComponents.DotNetBar.ButtonX()
        Me.btnPageSetup = New DevComponents.DotNetBar.ButtonX()
        Me.btnSignSetup = New DevComponents.DotNetBar.ButtonItem()
        Me.btnBarcode = New DevComponents.DotNetBar.ButtonItem()
        Me.btnPage = New DevComponents.DotNetBar.ButtonItem()
        Me.btnPrinter = New DevComponents.DotNetBar.ButtonX()
        Me.btnExit = New DevComponents.DotNetBar.ButtonX()
        Me.LabelX10 = New DevComponents.DotNetBar.LabelX()
        Me.cmbPatient = New DevComponents.DotNetBar.Controls.ComboBoxEx()
        Me.cmbPrintAll = New DevComponents.Editors.ComboItem()
        Me.cmbPrintPham = New DevComponents.Editors.ComboItem()
        Me.cmbPrintPatient = New DevComponents.Editors.ComboItem()
        Me.cmbPrintHos = New DevComponents.Editors.ComboItem()
        Me.cmbSK = New DevComponents.DotNetBar.Controls.ComboBoxEx()
        Me.chkOnlyDayDisease = New DevExpress.XtraEditors.CheckEdit()
        Me.Panel1.SuspendLayout()
        CType(Me.chkOnlyDayDisease.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        'LabelX5
        Me.LabelX5.BackColor = System.Drawing.Color.Transparent
        Me.LabelX5.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX5.Font = New System.Drawing.Font("돋움", 9.0!, System.Drawing.FontStyle.Bold)
        Me.LabelX5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.LabelX5.Location = New System.Drawing.Point(12, 34)
        Me.LabelX5.Name = "LabelX5"
        Me.LabelX5.Size = New System.Drawing.Size(79, 25)
        Me.LabelX5.Symbol = "" & Global.Microsoft.VisualBasic.ChrW(61658)
        Me.LabelX5.SymbolSize = 10.0!
        Me.LabelX5.TabIndex = 118
        Me.LabelX5.Text = "외래/입원"
        'LabelX1
        Me.LabelX1.BackColor = System.Drawing.Color.Transparent
        Me.LabelX1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX1.Font = New System.Drawing.Font("돋움", 9.0!, System.Drawing.FontStyle.Bold)
        Me.LabelX1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.LabelX1.Location = New System.Drawing.Point(12, 3)
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.Size = New System.Drawing.Size(79, 25)
        Me.LabelX1.Symbol = "" & Global.Microsoft.VisualBasic.ChrW(61658)
        Me.LabelX1.SymbolSize = 10.0!
        Me.LabelX1.TabIndex = 119
        Me.LabelX1.Text = "사  업  자"
        'LabelX2
        Me.LabelX2.BackColor = System.Drawing.Color.Transparent
        Me.LabelX2.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX2.Font = New System.Drawing.Font("돋움", 9.0!, System.Drawing.FontStyle.Bold)
        Me.LabelX2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.LabelX2.Location = New System.Drawing.Point(12, 65)
        Me.LabelX2.Name = "LabelX2"
        Me.LabelX2.Size = New System.Drawing.Size(79, 25)
        Me.LabelX2.Symbol = "" & Global.Microsoft.VisualBasic.ChrW(61658)
        Me.LabelX2.SymbolSize = 10.0!
        Me.LabelX2.TabIndex = 120
        Me.LabelX2.Text = "유       형"
        'LabelX3
        Me.LabelX3.BackColor = System.Drawing.Color.Transparent
        Me.LabelX3.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX3.Font = New System.Drawing.Font("돋움", 9.0!, System.Drawing.FontStyle.Bold)
        Me.LabelX3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.LabelX3.Location = New System.Drawing.Point(12, 96)
        Me.LabelX3.Name = "LabelX3"
        Me.LabelX3.Size = New System.Drawing.Size(79, 25)
        Me.LabelX3.Symbol = "" & Global.Microsoft.VisualBasic.ChrW(61658)
        Me.LabelX3.SymbolSize = 10.0!
        Me.LabelX3.TabIndex = 121
        Me.LabelX3.Text = "진  료  실"
        'LabelX4
        Me.LabelX4.BackColor = System.Drawing.Color.Transparent
        Me.LabelX4.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX4.Font = New System.Drawing.Font("돋움", 9.0!, System.Drawing.FontStyle.Bold)
        Me.LabelX4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.LabelX4.Location = New System.Drawing.Point(12, 127)
        Me.LabelX4.Name = "LabelX4"
        Me.LabelX4.Size = New System.Drawing.Size(79, 25)
        Me.LabelX4.Symbol = "" & Global.Microsoft.VisualBasic.ChrW(61658)
        Me.LabelX4.SymbolSize = 10.0!
        Me.LabelX4.TabIndex = 122
        Me.LabelX4.Text = "교부 번호"
        'LabelX6
        Me.LabelX6.BackColor = System.Drawing.Color.Transparent
        Me.LabelX6.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX6.Font = New System.Drawing.Font("돋움", 9.0!, System.Drawing.FontStyle.Bold)
        Me.LabelX6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.LabelX6.Location = New System.Drawing.Point(12, 158)
        Me.LabelX6.Name = "LabelX6"
        Me.LabelX6.Size = New System.Drawing.Size(79, 25)
        Me.LabelX6.Symbol = "" & Global.Microsoft.VisualBasic.ChrW(61658)
        Me.LabelX6.SymbolSize = 10.0!
        Me.LabelX6.TabIndex = 123
        Me.LabelX6.Text = "처방 의사"
        'LabelX7
        Me.LabelX7.BackColor = System.Drawing.Color.Transparent
        Me.LabelX7.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX7.Font = New System.Drawing.Font("돋움", 9.0!, System.Drawing.FontStyle.Bold)
        Me.LabelX7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.LabelX7.Location = New System.Drawing.Point(12, 189)
        Me.LabelX7.Name = "LabelX7"
        Me.LabelX7.Size = New System.Drawing.Size(79, 25)
        Me.LabelX7.Symbol = "" & Global.Microsoft.VisualBasic.ChrW(61658)
        Me.LabelX7.SymbolSize = 10.0!
        Me.LabelX7.TabIndex = 124
        Me.LabelX7.Text = "사용 기간"
        'LabelX8
        Me.LabelX8.BackColor = System.Drawing.Color.Transparent
        Me.LabelX8.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX8.Font = New System.Drawing.Font("돋움", 9.0!, System.Drawing.FontStyle.Bold)
        Me.LabelX8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.LabelX8.Location = New System.Drawing.Point(12, 220)
        Me.LabelX8.Name = "LabelX8"
        Me.LabelX8.Size = New System.Drawing.Size(79, 25)
        Me.LabelX8.Symbol = "" & Global.Microsoft.VisualBasic.ChrW(61658)
        Me.LabelX8.SymbolSize = 10.0!
        Me.LabelX8.TabIndex = 125
        Me.LabelX8.Text = "출력 매수"
        'LabelX9
        Me.LabelX9.BackColor = System.Drawing.Color.Transparent
        Me.LabelX9.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX9.Font = New System.Drawing.Font("돋움", 9.0!, System.Drawing.FontStyle.Bold)
        Me.LabelX9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.LabelX9.Location = New System.Drawing.Point(12, 251)
        Me.LabelX9.Name = "LabelX9"
        Me.LabelX9.Size = New System.Drawing.Size(79, 25)
        Me.LabelX9.Symbol = "" & Global.Microsoft.VisualBasic.ChrW(61658)
        Me.LabelX9.SymbolSize = 10.0!
        Me.LabelX9.TabIndex = 126
        Me.LabelX9.Text = "상병 출력"
        'Panel1
        Me.Panel1.Controls.Add(Me.optWe)
        Me.Panel1.Controls.Add(Me.optIb)
        Me.Panel1.Location = New System.Drawing.Point(97, 34)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(121, 27)
        Me.Panel1.TabIndex = 127
        'optWe
        Me.optWe.AutoSize = True
        Me.optWe.Checked = True
        Me.optWe.Location = New System.Drawing.Point(62, 5)
        Me.optWe.Name = "optWe"
        Me.optWe.Size = New System.Drawing.Size(47, 16)
        Me.optWe.TabIndex = 1
        Me.optWe.TabStop = True
        Me.optWe.Text = "외래"
        Me.optWe.UseVisualStyleBackColor = True
        'optIb
        Me.optIb.AutoSize = True
        Me.optIb.Location = New System.Drawing.Point(3, 5)
        Me.optIb.Name = "optIb"
        Me.optIb.Size = New System.Drawing.Size(47, 16)
        Me.optIb.TabIndex = 0
        Me.optIb.Text = "입원"
        Me.optIb.UseVisualStyleBackColor = True
        'cmbSaup
        Me.cmbSaup.DisplayMember = "Text"
        Me.cmbSaup.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbSaup.FormattingEnabled = True
        Me.cmbSaup.ItemHeight = 15
        Me.cmbSaup.Location = New System.Drawing.Point(97, 6)
        Me.cmbSaup.Name = "cmbSaup"
        Me.cmbSaup.Size = New System.Drawing.Size(121, 21)
        Me.cmbSaup.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.cmbSaup.TabIndex = 129
        'cmbYuhyung
        Me.cmbYuhyung.DisplayMember = "Text"
        Me.cmbYuhyung.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbYuhyung.FormattingEnabled = True
        Me.cmbYuhyung.ItemHeight = 15
        Me.cmbYuhyung.Location = New System.Drawing.Point(97, 69)
        Me.cmbYuhyung.Name = "cmbYuhyung"
        Me.cmbYuhyung.Size = New System.Drawing.Size(121, 21)
        Me.cmbYuhyung.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.cmbYuhyung.TabIndex = 130
        'cmbJinchal
        Me.cmbJinchal.DisplayMember = "Text"
        Me.cmbJinchal.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbJinchal.FormattingEnabled = True
        Me.cmbJinchal.ItemHeight = 15
        Me.cmbJinchal.Location = New System.Drawing.Point(97, 96)
        Me.cmbJinchal.Name = "cmbJinchal"
        Me.cmbJinchal.Size = New System.Drawing.Size(121, 21)
        Me.cmbJinchal.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.cmbJinchal.TabIndex = 131
        'cmbGyobu
        Me.cmbGyobu.DisplayMember = "Text"
        Me.cmbGyobu.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbGyobu.FormattingEnabled = True
        Me.cmbGyobu.ItemHeight = 15
        Me.cmbGyobu.Location = New System.Drawing.Point(97, 127)
        Me.cmbGyobu.Name = "cmbGyobu"
        Me.cmbGyobu.Size = New System.Drawing.Size(71, 21)
        Me.cmbGyobu.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.cmbGyobu.TabIndex = 132
        'txtDoctor
        Me.txtDoctor.Border.Class = "TextBoxBorder"
        Me.txtDoctor.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txtDoctor.Location = New System.Drawing.Point(97, 156)
        Me.txtDoctor.Name = "txtDoctor"
        Me.txtDoctor.PreventEnterBeep = True
        Me.txtDoctor.Size = New System.Drawing.Size(100, 21)
        Me.txtDoctor.TabIndex = 133
        'txtUseGigan
        Me.txtUseGigan.Border.Class = "TextBoxBorder"
        Me.txtUseGigan.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txtUseGigan.Location = New System.Drawing.Point(97, 189)
        Me.txtUseGigan.Name = "txtUseGigan"
        Me.txtUseGigan.PreventEnterBeep = True
        Me.txtUseGigan.Size = New System.Drawing.Size(25, 21)
        Me.txtUseGigan.TabIndex = 134
        'TxtPrintsu
        Me.TxtPrintsu.Border.Class = "TextBoxBorder"
        Me.TxtPrintsu.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.TxtPrintsu.Location = New System.Drawing.Point(97, 220)
        Me.TxtPrintsu.Name = "TxtPrintsu"
        Me.TxtPrintsu.PreventEnterBeep = True
        Me.TxtPrintsu.ReadOnly = True
        Me.TxtPrintsu.Size = New System.Drawing.Size(25, 21)
        Me.TxtPrintsu.TabIndex = 135
        'btnPreview
        Me.btnPreview.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnPreview.BackColor = System.Drawing.Color.Blue
        Me.btnPreview.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnPreview.Location = New System.Drawing.Point(244, 33)
        Me.btnPreview.Name = "btnPreview"
        Me.btnPreview.Size = New System.Drawing.Size(95, 31)
        Me.btnPreview.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnPreview.Symbol = "" & Global.Microsoft.VisualBasic.ChrW(61892)
        Me.btnPreview.SymbolColor = System.Drawing.Color.Black
        Me.btnPreview.SymbolSize = 15.0!
        Me.btnPreview.TabIndex = 139
        Me.btnPreview.Text = "미리보기&V"
        'btnPrint
        Me.btnPrint.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnPrint.BackColor = System.Drawing.Color.Blue
        Me.btnPrint.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnPrint.Location = New System.Drawing.Point(244, 72)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(95, 31)
        Me.btnPrint.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnPrint.Symbol = "" & Global.Microsoft.VisualBasic.ChrW(61487)
        Me.btnPrint.SymbolColor = System.Drawing.Color.Black
        Me.btnPrint.SymbolSize = 15.0!
        Me.btnPrint.TabIndex = 140
        Me.btnPrint.Text = " 출  력  &P"
        'btnPageSetup
        Me.btnPageSetup.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnPageSetup.BackColor = System.Drawing.Color.Blue
        Me.btnPageSetup.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnPageSetup.Location = New System.Drawing.Point(244, 111)
        Me.btnPageSetup.Name = "btnPageSetup"
        Me.btnPageSetup.Size = New System.Drawing.Size(95, 31)
        Me.btnPageSetup.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnPageSetup.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.btnSignSetup, Me.btnBarcode, Me.btnPage})
        Me.btnPageSetup.Symbol = "" & Global.Microsoft.VisualBasic.ChrW(61459)
        Me.btnPageSetup.SymbolColor = System.Drawing.Color.Black
        Me.btnPageSetup.SymbolSize = 15.0!
        Me.btnPageSetup.TabIndex = 141
        Me.btnPageSetup.Text = "출력설정"
        'btnSignSetup
        Me.btnSignSetup.GlobalItem = False
        Me.btnSignSetup.Name = "btnSignSetup"
        Me.btnSignSetup.Text = "사인설정"
        'btnBarcode
        Me.btnBarcode.GlobalItem = False
        Me.btnBarcode.Name = "btnBarcode"
        Me.btnBarcode.Text = "바코드설정"
        'btnPage
        Me.btnPage.GlobalItem = False
        Me.btnPage.Name = "btnPage"
        Me.btnPage.Text = "페이지설정"
        'btnPrinter
        Me.btnPrinter.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnPrinter.BackColor = System.Drawing.Color.Blue
        Me.btnPrinter.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnPrinter.Location = New System.Drawing.Point(244, 150)
        Me.btnPrinter.Name = "btnPrinter"
        Me.btnPrinter.Size = New System.Drawing.Size(95, 31)
        Me.btnPrinter.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnPrinter.Symbol = "" & Global.Microsoft.VisualBasic.ChrW(61613)
        Me.btnPrinter.SymbolColor = System.Drawing.Color.Black
        Me.btnPrinter.SymbolSize = 15.0!
        Me.btnPrinter.TabIndex = 142
        Me.btnPrinter.Text = " 프린터 &T"
        'btnExit
        Me.btnExit.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnExit.BackColor = System.Drawing.Color.Blue
        Me.btnExit.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnExit.Location = New System.Drawing.Point(244, 189)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(95, 31)
        Me.btnExit.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnExit.Symbol = "" & Global.Microsoft.VisualBasic.ChrW(61457)
        Me.btnExit.SymbolColor = System.Drawing.Color.Red
        Me.btnExit.SymbolSize = 15.0!
        Me.btnExit.TabIndex = 143
        Me.btnExit.Text = " 종  료  &X"
        'LabelX10
        Me.LabelX10.BackColor = System.Drawing.Color.Transparent
        Me.LabelX10.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX10.Font = New System.Drawing.Font("돋움", 9.0!, System.Drawing.FontStyle.Bold)
        Me.LabelX10.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.LabelX10.Location = New System.Drawing.Point(12, 282)
        Me.LabelX10.Name = "LabelX10"
        Me.LabelX10.Size = New System.Drawing.Size(85, 25)
        Me.LabelX10.Symbol = "" & Global.Microsoft.VisualBasic.ChrW(61658)
        Me.LabelX10.SymbolSize = 10.0!
        Me.LabelX10.TabIndex = 145
        Me.LabelX10.Text = "출력 구분"
        'cmbPatient
        Me.cmbPatient.DisplayMember = "Text"
        Me.cmbPatient.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbPatient.FormattingEnabled = True
        Me.cmbPatient.ItemHeight = 15
        Me.cmbPatient.Items.AddRange(New Object() {Me.cmbPrintAll, Me.cmbPrintPham, Me.cmbPrintPatient, Me.cmbPrintHos})
        Me.cmbPatient.Location = New System.Drawing.Point(97, 278)
        Me.cmbPatient.Name = "cmbPatient"
        Me.cmbPatient.Size = New System.Drawing.Size(121, 21)
        Me.cmbPatient.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.cmbPatient.TabIndex = 146
        'cmbPrintAll
        Me.cmbPrintAll.Text = "약국+환자"
        'cmbPrintPham
        Me.cmbPrintPham.Text = "약국보관용"
        'cmbPrintPatient
        Me.cmbPrintPatient.Text = "환자보관용"
        'cmbPrintHos
        Me.cmbPrintHos.Text = "약국+환자+병원"
        'cmbSK
        Me.cmbSK.DisplayMember = "Text"
        Me.cmbSK.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbSK.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSK.FormattingEnabled = True
        Me.cmbSK.ItemHeight = 16
        Me.cmbSK.Location = New System.Drawing.Point(97, 251)
        Me.cmbSK.Name = "cmbSK"
        Me.cmbSK.Size = New System.Drawing.Size(121, 22)
        Me.cmbSK.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.cmbSK.TabIndex = 147
        'chkOnlyDayDisease
        Me.chkOnlyDayDisease.Location = New System.Drawing.Point(223, 253)
        Me.chkOnlyDayDisease.Name = "chkOnlyDayDisease"
        Me.chkOnlyDayDisease.Properties.Appearance.ForeColor = System.Drawing.Color.Blue
        Me.chkOnlyDayDisease.Properties.Appearance.Options.UseForeColor = True
        Me.chkOnlyDayDisease.Properties.Caption = "당일 상병만 출력"
        Me.chkOnlyDayDisease.Size = New System.Drawing.Size(125, 20)
        Me.chkOnlyDayDisease.TabIndex = 148
        Me.chkOnlyDayDisease.Visible = False
        'frmChPrint
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(350, 311)
        Me.Controls.Add(Me.chkOnlyDayDisease)
        Me.Controls.Add(Me.cmbSK)
        Me.Controls.Add(Me.cmbPatient)
        Me.Controls.Add(Me.LabelX10)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.btnPrinter)
        Me.Controls.Add(Me.btnPageSetup)
        Me.Controls.Add(Me.btnPrint)
        Me.Controls.Add(Me.btnPreview)
        Me.Controls.Add(Me.TxtPrintsu)
        Me.Controls.Add(Me.txtUseGigan)
        Me.Controls.Add(Me.txtDoctor)
        Me.Controls.Add(Me.cmbGyobu)
        Me.Controls.Add(Me.cmbJinchal)
        Me.Controls.Add(Me.cmbYuhyung)
        Me.Controls.Add(Me.cmbSaup)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.LabelX9)
        Me.Controls.Add(Me.LabelX8)
        Me.Controls.Add(Me.LabelX7)
        Me.Controls.Add(Me.LabelX6)
        Me.Controls.Add(Me.LabelX4)
        Me.Controls.Add(Me.LabelX3)
        Me.Controls.Add(Me.LabelX2)
        Me.Controls.Add(Me.LabelX1)
        Me.Controls.Add(Me.LabelX5)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmChPrint"
        Me.Text = "처방전출력"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.chkOnlyDayDisease.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
