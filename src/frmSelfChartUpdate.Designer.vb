<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelfChartUpdate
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSelfChartUpdate))
        Me.PanelEx1 = New DevComponents.DotNetBar.PanelEx()
        Me.btnExit = New DevComponents.DotNetBar.ButtonX()
        Me.btnDelete = New DevComponents.DotNetBar.ButtonX()
        Me.btnSave = New DevComponents.DotNetBar.ButtonX()
        Me.lblXY = New DevComponents.DotNetBar.LabelX()
        Me.txtGubun = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.txtMyung = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.lblFont = New DevComponents.DotNetBar.LabelX()
        Me.cmbSize = New DevComponents.DotNetBar.Controls.ComboBoxEx()
        Me.chkBold = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.chkProtect = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.PanelEx1.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelEx1
        '
        Me.PanelEx1.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelEx1.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.PanelEx1.Controls.Add(Me.btnExit)
        Me.PanelEx1.Controls.Add(Me.btnDelete)
        Me.PanelEx1.Controls.Add(Me.btnSave)
        Me.PanelEx1.DisabledBackColor = System.Drawing.Color.Empty
        Me.PanelEx1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelEx1.Location = New System.Drawing.Point(0, 0)
        Me.PanelEx1.Name = "PanelEx1"
        Me.PanelEx1.Size = New System.Drawing.Size(244, 24)
        Me.PanelEx1.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelEx1.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelEx1.Style.BackColor2.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.PanelEx1.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelEx1.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelEx1.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelEx1.Style.GradientAngle = 90
        Me.PanelEx1.TabIndex = 0
        '
        'btnExit
        '
        Me.btnExit.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExit.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnExit.Location = New System.Drawing.Point(191, 2)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Shape = New DevComponents.DotNetBar.RoundRectangleShapeDescriptor()
        Me.btnExit.Size = New System.Drawing.Size(50, 20)
        Me.btnExit.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnExit.TabIndex = 2
        Me.btnExit.Text = "종료&X"
        '
        'btnDelete
        '
        Me.btnDelete.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDelete.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnDelete.Location = New System.Drawing.Point(139, 2)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Shape = New DevComponents.DotNetBar.RoundRectangleShapeDescriptor()
        Me.btnDelete.Size = New System.Drawing.Size(50, 20)
        Me.btnDelete.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnDelete.TabIndex = 1
        Me.btnDelete.Text = "삭제&D"
        '
        'btnSave
        '
        Me.btnSave.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSave.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnSave.Location = New System.Drawing.Point(87, 2)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Shape = New DevComponents.DotNetBar.RoundRectangleShapeDescriptor()
        Me.btnSave.Size = New System.Drawing.Size(50, 20)
        Me.btnSave.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnSave.TabIndex = 0
        Me.btnSave.Text = "저장&S"
        '
        'lblXY
        '
        Me.lblXY.AutoSize = True
        '
        '
        '
        Me.lblXY.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblXY.Font = New System.Drawing.Font("굴림", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.lblXY.Location = New System.Drawing.Point(12, 30)
        Me.lblXY.Name = "lblXY"
        Me.lblXY.Size = New System.Drawing.Size(25, 17)
        Me.lblXY.TabIndex = 4
        Me.lblXY.Text = "X :"
        '
        'txtGubun
        '
        Me.txtGubun.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.txtGubun.Border.Class = "TextBoxBorder"
        Me.txtGubun.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txtGubun.Location = New System.Drawing.Point(12, 52)
        Me.txtGubun.Name = "txtGubun"
        Me.txtGubun.PreventEnterBeep = True
        Me.txtGubun.ReadOnly = True
        Me.txtGubun.Size = New System.Drawing.Size(26, 21)
        Me.txtGubun.TabIndex = 5
        '
        'txtMyung
        '
        Me.txtMyung.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.txtMyung.Border.Class = "TextBoxBorder"
        Me.txtMyung.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txtMyung.Location = New System.Drawing.Point(40, 52)
        Me.txtMyung.Name = "txtMyung"
        Me.txtMyung.PreventEnterBeep = True
        Me.txtMyung.ReadOnly = True
        Me.txtMyung.Size = New System.Drawing.Size(201, 21)
        Me.txtMyung.TabIndex = 6
        '
        'lblFont
        '
        Me.lblFont.AutoSize = True
        '
        '
        '
        Me.lblFont.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblFont.Font = New System.Drawing.Font("굴림", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.lblFont.Location = New System.Drawing.Point(12, 79)
        Me.lblFont.Name = "lblFont"
        Me.lblFont.Size = New System.Drawing.Size(68, 17)
        Me.lblFont.TabIndex = 7
        Me.lblFont.Text = "FontSize:"
        '
        'cmbSize
        '
        Me.cmbSize.DisplayMember = "Text"
        Me.cmbSize.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbSize.FormattingEnabled = True
        Me.cmbSize.ItemHeight = 15
        Me.cmbSize.Location = New System.Drawing.Point(86, 75)
        Me.cmbSize.Name = "cmbSize"
        Me.cmbSize.Size = New System.Drawing.Size(63, 21)
        Me.cmbSize.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.cmbSize.TabIndex = 8
        '
        'chkBold
        '
        Me.chkBold.AutoSize = True
        '
        '
        '
        Me.chkBold.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.chkBold.CheckBoxImageChecked = CType(resources.GetObject("chkBold.CheckBoxImageChecked"), System.Drawing.Image)
        Me.chkBold.CheckBoxImageUnChecked = CType(resources.GetObject("chkBold.CheckBoxImageUnChecked"), System.Drawing.Image)
        Me.chkBold.Font = New System.Drawing.Font("굴림", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.chkBold.Location = New System.Drawing.Point(174, 79)
        Me.chkBold.Name = "chkBold"
        Me.chkBold.Size = New System.Drawing.Size(58, 17)
        Me.chkBold.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.chkBold.TabIndex = 9
        Me.chkBold.Text = "Bold"
        '
        'chkProtect
        '
        Me.chkProtect.AutoSize = True
        '
        '
        '
        Me.chkProtect.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.chkProtect.CheckBoxImageChecked = CType(resources.GetObject("chkProtect.CheckBoxImageChecked"), System.Drawing.Image)
        Me.chkProtect.CheckBoxImageUnChecked = CType(resources.GetObject("chkProtect.CheckBoxImageUnChecked"), System.Drawing.Image)
        Me.chkProtect.Font = New System.Drawing.Font("굴림", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.chkProtect.Location = New System.Drawing.Point(12, 102)
        Me.chkProtect.Name = "chkProtect"
        Me.chkProtect.Size = New System.Drawing.Size(114, 19)
        Me.chkProtect.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.chkProtect.TabIndex = 13
        Me.chkProtect.Text = "개인정보 보호"
        '
        'frmSelfChartUpdate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(244, 127)
        Me.Controls.Add(Me.chkProtect)
        Me.Controls.Add(Me.chkBold)
        Me.Controls.Add(Me.cmbSize)
        Me.Controls.Add(Me.lblFont)
        Me.Controls.Add(Me.txtMyung)
        Me.Controls.Add(Me.txtGubun)
        Me.Controls.Add(Me.lblXY)
        Me.Controls.Add(Me.PanelEx1)
        Me.DoubleBuffered = True
        Me.EnableGlass = False
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmSelfChartUpdate"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "설정"
        Me.PanelEx1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PanelEx1 As DevComponents.DotNetBar.PanelEx
    Friend WithEvents btnExit As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnDelete As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnSave As DevComponents.DotNetBar.ButtonX
    Friend WithEvents lblXY As DevComponents.DotNetBar.LabelX
    Friend WithEvents txtGubun As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtMyung As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents lblFont As DevComponents.DotNetBar.LabelX
    Friend WithEvents cmbSize As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents chkBold As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents chkProtect As DevComponents.DotNetBar.Controls.CheckBoxX
End Class
