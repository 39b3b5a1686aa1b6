Partial Class frmOMS1S03
    Inherits BaseForm

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOMS1S03))
        Me.radXY01 = New ctlRadioButton()
        Me.radXY00 = New ctlRadioButton()
        Me.grpRpm = New System.Windows.Forms.GroupBox()
        Me.grpBrand = New System.Windows.Forms.GroupBox()
        Me.lblInertia0 = New System.Windows.Forms.Label()
        Me.lblTitle00 = New System.Windows.Forms.Label()
        Me.lblTitle02 = New System.Windows.Forms.Label()
        Me.btnBack = New System.Windows.Forms.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TextKosuu0 = New ctlNumberBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblHensin0 = New System.Windows.Forms.Label()
        Me.TextH0 = New ctlNumberBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TextM0 = New ctlNumberBox()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.TextP0 = New ctlNumberBox()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.cboMaterial0 = New ctlComboBox()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.TextL0 = New ctlNumberBox()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.TextD10 = New ctlNumberBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.radMode00 = New ctlRadioButton()
        Me.radMode01 = New ctlRadioButton()
        Me.grpHensin0 = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.radHensin01 = New ctlRadioButton()
        Me.radHensin00 = New ctlRadioButton()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TextKosuu1 = New ctlNumberBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.TextD11 = New ctlNumberBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.lblHensin1 = New System.Windows.Forms.Label()
        Me.TextH1 = New ctlNumberBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.TextM1 = New ctlNumberBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.TextP1 = New ctlNumberBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.cboMaterial1 = New ctlComboBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.TextL1 = New ctlNumberBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.TextD2 = New ctlNumberBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.radMode10 = New ctlRadioButton()
        Me.radMode11 = New ctlRadioButton()
        Me.grpHensin1 = New System.Windows.Forms.GroupBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.radHensin11 = New ctlRadioButton()
        Me.radHensin10 = New ctlRadioButton()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.radXY11 = New ctlRadioButton()
        Me.radXY10 = New ctlRadioButton()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.TextKosuu2 = New ctlNumberBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.TextA0 = New ctlNumberBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.lblHensin2 = New System.Windows.Forms.Label()
        Me.TextH2 = New ctlNumberBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.TextM2 = New ctlNumberBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.TextP2 = New ctlNumberBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.cboMaterial2 = New ctlComboBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.TextC = New ctlNumberBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.TextB = New ctlNumberBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.radMode20 = New ctlRadioButton()
        Me.radMode21 = New ctlRadioButton()
        Me.grpHensin2 = New System.Windows.Forms.GroupBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.radHensin21 = New ctlRadioButton()
        Me.radHensin20 = New ctlRadioButton()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.radXY21 = New ctlRadioButton()
        Me.radXY20 = New ctlRadioButton()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.TextKosuu3 = New ctlNumberBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.TextA1 = New ctlNumberBox()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.TextM3 = New ctlNumberBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCalc = New System.Windows.Forms.Button()
        Me.grpRpm.SuspendLayout()
        Me.grpBrand.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.grpHensin0.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.grpHensin1.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox5.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.grpHensin2.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox8.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'radXY01
        '
        Me.radXY01.AutoSize = True
        Me.radXY01.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.radXY01.Location = New System.Drawing.Point(84, 24)
        Me.radXY01.Name = "radXY01"
        Me.radXY01.NotFocusedBackColor = System.Drawing.Color.Silver
        Me.radXY01.Size = New System.Drawing.Size(67, 17)
        Me.radXY01.StatusMessageCode = "STS0016"
        Me.radXY01.TabIndex = 1
        Me.radXY01.Text = "Y-Axis"
        Me.radXY01.UseVisualStyleBackColor = True
        '
        'radXY00
        '
        Me.radXY00.AutoSize = True
        Me.radXY00.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.radXY00.Location = New System.Drawing.Point(12, 24)
        Me.radXY00.Name = "radXY00"
        Me.radXY00.NotFocusedBackColor = System.Drawing.Color.Silver
        Me.radXY00.Size = New System.Drawing.Size(67, 17)
        Me.radXY00.StatusMessageCode = "STS0016"
        Me.radXY00.TabIndex = 0
        Me.radXY00.Text = "X-Axis"
        Me.radXY00.UseVisualStyleBackColor = True
        '
        'grpRpm
        '
        Me.grpRpm.Controls.Add(Me.radXY01)
        Me.grpRpm.Controls.Add(Me.radXY00)
        Me.grpRpm.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.grpRpm.Location = New System.Drawing.Point(256, 8)
        Me.grpRpm.Name = "grpRpm"
        Me.grpRpm.Size = New System.Drawing.Size(156, 60)
        Me.grpRpm.TabIndex = 0
        Me.grpRpm.TabStop = False
        Me.grpRpm.Text = "Rotation Axis"
        '
        'grpBrand
        '
        Me.grpBrand.Controls.Add(Me.lblInertia0)
        Me.grpBrand.Controls.Add(Me.lblTitle00)
        Me.grpBrand.Controls.Add(Me.lblTitle02)
        Me.grpBrand.Location = New System.Drawing.Point(8, 379)
        Me.grpBrand.Name = "grpBrand"
        Me.grpBrand.Size = New System.Drawing.Size(600, 61)
        Me.grpBrand.TabIndex = 1
        Me.grpBrand.TabStop = False
        Me.grpBrand.Text = "Calculation Result"
        '
        'lblInertia0
        '
        Me.lblInertia0.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblInertia0.Location = New System.Drawing.Point(271, 20)
        Me.lblInertia0.Name = "lblInertia0"
        Me.lblInertia0.Size = New System.Drawing.Size(121, 23)
        Me.lblInertia0.TabIndex = 111
        Me.lblInertia0.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTitle00
        '
        Me.lblTitle00.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTitle00.Location = New System.Drawing.Point(12, 20)
        Me.lblTitle00.Name = "lblTitle00"
        Me.lblTitle00.Size = New System.Drawing.Size(232, 23)
        Me.lblTitle00.TabIndex = 75
        Me.lblTitle00.Text = "Inertia:"
        Me.lblTitle00.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTitle02
        '
        Me.lblTitle02.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTitle02.Location = New System.Drawing.Point(396, 20)
        Me.lblTitle02.Name = "lblTitle02"
        Me.lblTitle02.Size = New System.Drawing.Size(144, 23)
        Me.lblTitle02.TabIndex = 82
        Me.lblTitle02.Text = "X10^-4･kg･m^2"
        Me.lblTitle02.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnBack
        '
        Me.btnBack.Location = New System.Drawing.Point(296, 455)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.Size = New System.Drawing.Size(100, 36)
        Me.btnBack.TabIndex = 102
        Me.btnBack.Text = "Cancel"
        Me.btnBack.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TabControl1.Location = New System.Drawing.Point(8, 32)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(600, 336)
        Me.TabControl1.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.Silver
        Me.TabPage1.Controls.Add(Me.TextKosuu0)
        Me.TabPage1.Controls.Add(Me.Label7)
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.TabPage1.Controls.Add(Me.lblHensin0)
        Me.TabPage1.Controls.Add(Me.TextH0)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.TextM0)
        Me.TabPage1.Controls.Add(Me.Label53)
        Me.TabPage1.Controls.Add(Me.Label14)
        Me.TabPage1.Controls.Add(Me.Label54)
        Me.TabPage1.Controls.Add(Me.TextP0)
        Me.TabPage1.Controls.Add(Me.Label56)
        Me.TabPage1.Controls.Add(Me.cboMaterial0)
        Me.TabPage1.Controls.Add(Me.Label52)
        Me.TabPage1.Controls.Add(Me.TextL0)
        Me.TabPage1.Controls.Add(Me.Label51)
        Me.TabPage1.Controls.Add(Me.TextD10)
        Me.TabPage1.Controls.Add(Me.GroupBox2)
        Me.TabPage1.Controls.Add(Me.grpHensin0)
        Me.TabPage1.Controls.Add(Me.PictureBox1)
        Me.TabPage1.Controls.Add(Me.grpRpm)
        Me.TabPage1.Location = New System.Drawing.Point(4, 23)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(592, 309)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Cylinder"
        '
        'TextKosuu0
        '
        Me.TextKosuu0.BackColor = System.Drawing.SystemColors.Window
        Me.TextKosuu0.DecKeta = 0
        Me.TextKosuu0.ErrorCode = "ERR_R0009"
        Me.TextKosuu0.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextKosuu0.Location = New System.Drawing.Point(380, 276)
        Me.TextKosuu0.MaxLength = 3
        Me.TextKosuu0.MaxValue = New Decimal(New Integer() {999, 0, 0, 0})
        Me.TextKosuu0.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.TextKosuu0.Name = "TextKosuu0"
        Me.TextKosuu0.Size = New System.Drawing.Size(144, 23)
        Me.TextKosuu0.StatusMessageCode = "STS_R0009"
        Me.TextKosuu0.TabIndex = 10
        Me.TextKosuu0.Text = "1"
        Me.TextKosuu0.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label7.Location = New System.Drawing.Point(226, 276)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(153, 23)
        Me.Label7.TabIndex = 144
        Me.Label7.Text = "Number:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.Location = New System.Drawing.Point(528, 246)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(52, 23)
        Me.Label5.TabIndex = 117
        Me.Label5.Text = "mm"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblHensin0
        '
        Me.lblHensin0.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblHensin0.Location = New System.Drawing.Point(226, 246)
        Me.lblHensin0.Name = "lblHensin0"
        Me.lblHensin0.Size = New System.Drawing.Size(153, 23)
        Me.lblHensin0.TabIndex = 116
        Me.lblHensin0.Text = "Eccentricity amount:"
        Me.lblHensin0.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextH0
        '
        Me.TextH0.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TextH0.DecKeta = 1
        Me.TextH0.ErrorCode = "ERR_R0097"
        Me.TextH0.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextH0.Location = New System.Drawing.Point(380, 246)
        Me.TextH0.MaxLength = 7
        Me.TextH0.MaxValue = New Decimal(New Integer() {999999, 0, 0, 65536})
        Me.TextH0.MinValue = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.TextH0.Name = "TextH0"
        Me.TextH0.Size = New System.Drawing.Size(144, 23)
        Me.TextH0.StatusMessageCode = "STS_R0097"
        Me.TextH0.TabIndex = 9
        Me.TextH0.Text = "0"
        Me.TextH0.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.Location = New System.Drawing.Point(528, 216)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(52, 23)
        Me.Label4.TabIndex = 114
        Me.Label4.Text = "kg"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.Location = New System.Drawing.Point(528, 132)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(52, 23)
        Me.Label3.TabIndex = 113
        Me.Label3.Text = "mm"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(528, 104)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(52, 23)
        Me.Label2.TabIndex = 112
        Me.Label2.Text = "mm"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextM0
        '
        Me.TextM0.AllowZero = False
        Me.TextM0.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TextM0.DecKeta = 2
        Me.TextM0.ErrorCode = "ERR_R0095"
        Me.TextM0.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextM0.Location = New System.Drawing.Point(380, 216)
        Me.TextM0.MaxLength = 8
        Me.TextM0.MaxValue = New Decimal(New Integer() {9999999, 0, 0, 131072})
        Me.TextM0.MinValue = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.TextM0.Name = "TextM0"
        Me.TextM0.Size = New System.Drawing.Size(144, 23)
        Me.TextM0.StatusMessageCode = "STS_R0095"
        Me.TextM0.TabIndex = 6
        Me.TextM0.Text = "0"
        Me.TextM0.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label53
        '
        Me.Label53.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label53.Location = New System.Drawing.Point(226, 216)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(144, 23)
        Me.Label53.TabIndex = 101
        Me.Label53.Text = "Mass:"
        Me.Label53.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label14.Location = New System.Drawing.Point(488, 188)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(96, 23)
        Me.Label14.TabIndex = 99
        Me.Label14.Text = "X10^3･kg/m^3"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label54
        '
        Me.Label54.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label54.Location = New System.Drawing.Point(226, 188)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(144, 23)
        Me.Label54.TabIndex = 98
        Me.Label54.Text = "Density:"
        Me.Label54.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextP0
        '
        Me.TextP0.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TextP0.DecKeta = 2
        Me.TextP0.ErrorCode = "ERR_R0004"
        Me.TextP0.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextP0.Location = New System.Drawing.Point(380, 188)
        Me.TextP0.MaxLength = 5
        Me.TextP0.MaxValue = New Decimal(New Integer() {9999, 0, 0, 131072})
        Me.TextP0.MinValue = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.TextP0.Name = "TextP0"
        Me.TextP0.Size = New System.Drawing.Size(104, 23)
        Me.TextP0.StatusMessageCode = "STS_R0004"
        Me.TextP0.TabIndex = 5
        Me.TextP0.Text = "0"
        Me.TextP0.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label56
        '
        Me.Label56.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label56.Location = New System.Drawing.Point(226, 160)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(144, 23)
        Me.Label56.TabIndex = 96
        Me.Label56.Text = "Material:"
        Me.Label56.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboMaterial0
        '
        Me.cboMaterial0.ComboType = "材質"
        Me.cboMaterial0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMaterial0.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cboMaterial0.FormattingEnabled = True
        Me.cboMaterial0.Location = New System.Drawing.Point(380, 160)
        Me.cboMaterial0.Name = "cboMaterial0"
        Me.cboMaterial0.Size = New System.Drawing.Size(144, 24)
        Me.cboMaterial0.StatusMessageCode = "STS0010"
        Me.cboMaterial0.TabIndex = 4
        Me.cboMaterial0.Value = ""
        '
        'Label52
        '
        Me.Label52.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label52.Location = New System.Drawing.Point(226, 132)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(144, 23)
        Me.Label52.TabIndex = 94
        Me.Label52.Text = "Ｌ:"
        Me.Label52.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextL0
        '
        Me.TextL0.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TextL0.DecKeta = 1
        Me.TextL0.ErrorCode = "ERR_R0097"
        Me.TextL0.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextL0.Location = New System.Drawing.Point(380, 132)
        Me.TextL0.MaxLength = 7
        Me.TextL0.MaxValue = New Decimal(New Integer() {999999, 0, 0, 65536})
        Me.TextL0.MinValue = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.TextL0.Name = "TextL0"
        Me.TextL0.Size = New System.Drawing.Size(144, 23)
        Me.TextL0.StatusMessageCode = "STS_R0097"
        Me.TextL0.TabIndex = 3
        Me.TextL0.Text = "0"
        Me.TextL0.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label51
        '
        Me.Label51.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label51.Location = New System.Drawing.Point(226, 104)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(144, 23)
        Me.Label51.TabIndex = 92
        Me.Label51.Text = "Ｄ:"
        Me.Label51.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextD10
        '
        Me.TextD10.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TextD10.DecKeta = 1
        Me.TextD10.ErrorCode = "ERR_R0097"
        Me.TextD10.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextD10.Location = New System.Drawing.Point(380, 104)
        Me.TextD10.MaxLength = 7
        Me.TextD10.MaxValue = New Decimal(New Integer() {999999, 0, 0, 65536})
        Me.TextD10.MinValue = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.TextD10.Name = "TextD10"
        Me.TextD10.Size = New System.Drawing.Size(144, 23)
        Me.TextD10.StatusMessageCode = "STS_R0097"
        Me.TextD10.TabIndex = 2
        Me.TextD10.Text = "0"
        Me.TextD10.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.radMode00)
        Me.GroupBox2.Controls.Add(Me.radMode01)
        Me.GroupBox2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(420, 8)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(164, 60)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Calculation Mode"
        '
        'radMode00
        '
        Me.radMode00.AutoSize = True
        Me.radMode00.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.radMode00.Location = New System.Drawing.Point(92, 24)
        Me.radMode00.Name = "radMode00"
        Me.radMode00.NotFocusedBackColor = System.Drawing.Color.Silver
        Me.radMode00.Size = New System.Drawing.Size(53, 17)
        Me.radMode00.StatusMessageCode = "STS0017"
        Me.radMode00.TabIndex = 1
        Me.radMode00.Text = "Mass"
        Me.radMode00.UseVisualStyleBackColor = True
        '
        'radMode01
        '
        Me.radMode01.AutoSize = True
        Me.radMode01.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.radMode01.Location = New System.Drawing.Point(12, 24)
        Me.radMode01.Name = "radMode01"
        Me.radMode01.NotFocusedBackColor = System.Drawing.Color.Silver
        Me.radMode01.Size = New System.Drawing.Size(74, 17)
        Me.radMode01.StatusMessageCode = "STS0017"
        Me.radMode01.TabIndex = 0
        Me.radMode01.Text = "Density"
        Me.radMode01.UseVisualStyleBackColor = True
        '
        'grpHensin0
        '
        Me.grpHensin0.Controls.Add(Me.Label1)
        Me.grpHensin0.Controls.Add(Me.radHensin01)
        Me.grpHensin0.Controls.Add(Me.radHensin00)
        Me.grpHensin0.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.grpHensin0.Location = New System.Drawing.Point(20, 232)
        Me.grpHensin0.Name = "grpHensin0"
        Me.grpHensin0.Size = New System.Drawing.Size(200, 68)
        Me.grpHensin0.TabIndex = 7
        Me.grpHensin0.TabStop = False
        Me.grpHensin0.Text = "Existence of eccentricity"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(184, 24)
        Me.Label1.TabIndex = 83
        Me.Label1.Text = "（Rotation axis and gravity displacement）"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'radHensin01
        '
        Me.radHensin01.AutoSize = True
        Me.radHensin01.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.radHensin01.Location = New System.Drawing.Point(116, 44)
        Me.radHensin01.Name = "radHensin01"
        Me.radHensin01.NotFocusedBackColor = System.Drawing.Color.Silver
        Me.radHensin01.Size = New System.Drawing.Size(46, 17)
        Me.radHensin01.StatusMessageCode = "STS0024"
        Me.radHensin01.TabIndex = 8
        Me.radHensin01.Text = "Yes"
        Me.radHensin01.UseVisualStyleBackColor = True
        '
        'radHensin00
        '
        Me.radHensin00.AutoSize = True
        Me.radHensin00.Checked = True
        Me.radHensin00.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.radHensin00.Location = New System.Drawing.Point(8, 44)
        Me.radHensin00.Name = "radHensin00"
        Me.radHensin00.NotFocusedBackColor = System.Drawing.Color.Silver
        Me.radHensin00.Size = New System.Drawing.Size(109, 17)
        Me.radHensin00.StatusMessageCode = "STS0024"
        Me.radHensin00.TabIndex = 7
        Me.radHensin00.TabStop = True
        Me.radHensin00.Text = "Not equipped"
        Me.radHensin00.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(20, 48)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(132, 168)
        Me.PictureBox1.TabIndex = 88
        Me.PictureBox1.TabStop = False
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.Silver
        Me.TabPage2.Controls.Add(Me.TextKosuu1)
        Me.TabPage2.Controls.Add(Me.Label6)
        Me.TabPage2.Controls.Add(Me.Label24)
        Me.TabPage2.Controls.Add(Me.Label25)
        Me.TabPage2.Controls.Add(Me.TextD11)
        Me.TabPage2.Controls.Add(Me.Label9)
        Me.TabPage2.Controls.Add(Me.lblHensin1)
        Me.TabPage2.Controls.Add(Me.TextH1)
        Me.TabPage2.Controls.Add(Me.Label13)
        Me.TabPage2.Controls.Add(Me.Label15)
        Me.TabPage2.Controls.Add(Me.Label16)
        Me.TabPage2.Controls.Add(Me.TextM1)
        Me.TabPage2.Controls.Add(Me.Label17)
        Me.TabPage2.Controls.Add(Me.Label18)
        Me.TabPage2.Controls.Add(Me.Label19)
        Me.TabPage2.Controls.Add(Me.TextP1)
        Me.TabPage2.Controls.Add(Me.Label20)
        Me.TabPage2.Controls.Add(Me.cboMaterial1)
        Me.TabPage2.Controls.Add(Me.Label21)
        Me.TabPage2.Controls.Add(Me.TextL1)
        Me.TabPage2.Controls.Add(Me.Label22)
        Me.TabPage2.Controls.Add(Me.TextD2)
        Me.TabPage2.Controls.Add(Me.GroupBox3)
        Me.TabPage2.Controls.Add(Me.grpHensin1)
        Me.TabPage2.Controls.Add(Me.PictureBox2)
        Me.TabPage2.Controls.Add(Me.GroupBox5)
        Me.TabPage2.Location = New System.Drawing.Point(4, 23)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(592, 309)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Hollow cylinder"
        '
        'TextKosuu1
        '
        Me.TextKosuu1.BackColor = System.Drawing.SystemColors.Window
        Me.TextKosuu1.DecKeta = 0
        Me.TextKosuu1.ErrorCode = "ERR_R0009"
        Me.TextKosuu1.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextKosuu1.Location = New System.Drawing.Point(380, 276)
        Me.TextKosuu1.MaxLength = 3
        Me.TextKosuu1.MaxValue = New Decimal(New Integer() {999, 0, 0, 0})
        Me.TextKosuu1.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.TextKosuu1.Name = "TextKosuu1"
        Me.TextKosuu1.Size = New System.Drawing.Size(144, 23)
        Me.TextKosuu1.StatusMessageCode = "STS_R0009"
        Me.TextKosuu1.TabIndex = 11
        Me.TextKosuu1.Text = "1"
        Me.TextKosuu1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label6.Location = New System.Drawing.Point(226, 276)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(153, 23)
        Me.Label6.TabIndex = 142
        Me.Label6.Text = "Number:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label24
        '
        Me.Label24.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label24.Location = New System.Drawing.Point(528, 76)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(52, 23)
        Me.Label24.TabIndex = 141
        Me.Label24.Text = "mm"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label25
        '
        Me.Label25.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label25.Location = New System.Drawing.Point(226, 76)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(153, 23)
        Me.Label25.TabIndex = 140
        Me.Label25.Text = "Ｄ1:"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextD11
        '
        Me.TextD11.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TextD11.DecKeta = 1
        Me.TextD11.ErrorCode = "ERR_R0097"
        Me.TextD11.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextD11.Location = New System.Drawing.Point(380, 76)
        Me.TextD11.MaxLength = 7
        Me.TextD11.MaxValue = New Decimal(New Integer() {999999, 0, 0, 65536})
        Me.TextD11.MinValue = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.TextD11.Name = "TextD11"
        Me.TextD11.Size = New System.Drawing.Size(144, 23)
        Me.TextD11.StatusMessageCode = "STS_R0097"
        Me.TextD11.TabIndex = 2
        Me.TextD11.Text = "0"
        Me.TextD11.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label9.Location = New System.Drawing.Point(528, 246)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(52, 22)
        Me.Label9.TabIndex = 138
        Me.Label9.Text = "mm"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblHensin1
        '
        Me.lblHensin1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblHensin1.Location = New System.Drawing.Point(226, 246)
        Me.lblHensin1.Name = "lblHensin1"
        Me.lblHensin1.Size = New System.Drawing.Size(153, 22)
        Me.lblHensin1.TabIndex = 137
        Me.lblHensin1.Text = "Eccentricity amount:"
        Me.lblHensin1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextH1
        '
        Me.TextH1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TextH1.DecKeta = 1
        Me.TextH1.ErrorCode = "ERR_R0097"
        Me.TextH1.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextH1.Location = New System.Drawing.Point(380, 246)
        Me.TextH1.MaxLength = 7
        Me.TextH1.MaxValue = New Decimal(New Integer() {999999, 0, 0, 65536})
        Me.TextH1.MinValue = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.TextH1.Name = "TextH1"
        Me.TextH1.Size = New System.Drawing.Size(144, 23)
        Me.TextH1.StatusMessageCode = "STS_R0097"
        Me.TextH1.TabIndex = 10
        Me.TextH1.Text = "0"
        Me.TextH1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label13.Location = New System.Drawing.Point(528, 216)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(52, 23)
        Me.Label13.TabIndex = 135
        Me.Label13.Text = "kg"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label15.Location = New System.Drawing.Point(528, 132)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(52, 23)
        Me.Label15.TabIndex = 134
        Me.Label15.Text = "mm"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label16.Location = New System.Drawing.Point(528, 104)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(52, 23)
        Me.Label16.TabIndex = 133
        Me.Label16.Text = "mm"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextM1
        '
        Me.TextM1.AllowZero = False
        Me.TextM1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TextM1.DecKeta = 2
        Me.TextM1.ErrorCode = "ERR_R0095"
        Me.TextM1.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextM1.Location = New System.Drawing.Point(380, 216)
        Me.TextM1.MaxLength = 8
        Me.TextM1.MaxValue = New Decimal(New Integer() {9999999, 0, 0, 131072})
        Me.TextM1.MinValue = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.TextM1.Name = "TextM1"
        Me.TextM1.Size = New System.Drawing.Size(144, 23)
        Me.TextM1.StatusMessageCode = "STS_R0095"
        Me.TextM1.TabIndex = 7
        Me.TextM1.Text = "0"
        Me.TextM1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label17.Location = New System.Drawing.Point(226, 216)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(153, 23)
        Me.Label17.TabIndex = 131
        Me.Label17.Text = "Mass:"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label18.Location = New System.Drawing.Point(488, 188)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(96, 23)
        Me.Label18.TabIndex = 130
        Me.Label18.Text = "X10^3･kg/m^3"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label19
        '
        Me.Label19.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label19.Location = New System.Drawing.Point(226, 188)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(153, 23)
        Me.Label19.TabIndex = 129
        Me.Label19.Text = "Density:"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextP1
        '
        Me.TextP1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TextP1.DecKeta = 2
        Me.TextP1.ErrorCode = "ERR_R0004"
        Me.TextP1.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextP1.Location = New System.Drawing.Point(380, 188)
        Me.TextP1.MaxLength = 5
        Me.TextP1.MaxValue = New Decimal(New Integer() {9999, 0, 0, 131072})
        Me.TextP1.MinValue = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.TextP1.Name = "TextP1"
        Me.TextP1.Size = New System.Drawing.Size(104, 23)
        Me.TextP1.StatusMessageCode = "STS_R0004"
        Me.TextP1.TabIndex = 6
        Me.TextP1.Text = "0"
        Me.TextP1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label20
        '
        Me.Label20.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label20.Location = New System.Drawing.Point(226, 160)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(153, 23)
        Me.Label20.TabIndex = 127
        Me.Label20.Text = "Material:"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboMaterial1
        '
        Me.cboMaterial1.ComboType = "材質"
        Me.cboMaterial1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMaterial1.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cboMaterial1.FormattingEnabled = True
        Me.cboMaterial1.Location = New System.Drawing.Point(380, 160)
        Me.cboMaterial1.Name = "cboMaterial1"
        Me.cboMaterial1.Size = New System.Drawing.Size(144, 24)
        Me.cboMaterial1.StatusMessageCode = "STS0010"
        Me.cboMaterial1.TabIndex = 5
        Me.cboMaterial1.Value = ""
        '
        'Label21
        '
        Me.Label21.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label21.Location = New System.Drawing.Point(226, 132)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(153, 23)
        Me.Label21.TabIndex = 125
        Me.Label21.Text = "Ｌ:"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextL1
        '
        Me.TextL1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TextL1.DecKeta = 1
        Me.TextL1.ErrorCode = "ERR_R0097"
        Me.TextL1.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextL1.Location = New System.Drawing.Point(380, 132)
        Me.TextL1.MaxLength = 7
        Me.TextL1.MaxValue = New Decimal(New Integer() {999999, 0, 0, 65536})
        Me.TextL1.MinValue = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.TextL1.Name = "TextL1"
        Me.TextL1.Size = New System.Drawing.Size(144, 23)
        Me.TextL1.StatusMessageCode = "STS_R0097"
        Me.TextL1.TabIndex = 4
        Me.TextL1.Text = "0"
        Me.TextL1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label22
        '
        Me.Label22.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label22.Location = New System.Drawing.Point(226, 104)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(153, 23)
        Me.Label22.TabIndex = 123
        Me.Label22.Text = "Ｄ2:"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextD2
        '
        Me.TextD2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TextD2.DecKeta = 1
        Me.TextD2.ErrorCode = "ERR_R0097"
        Me.TextD2.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextD2.Location = New System.Drawing.Point(380, 104)
        Me.TextD2.MaxLength = 7
        Me.TextD2.MaxValue = New Decimal(New Integer() {999999, 0, 0, 65536})
        Me.TextD2.MinValue = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.TextD2.Name = "TextD2"
        Me.TextD2.Size = New System.Drawing.Size(144, 23)
        Me.TextD2.StatusMessageCode = "STS_R0097"
        Me.TextD2.TabIndex = 3
        Me.TextD2.Text = "0"
        Me.TextD2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.radMode10)
        Me.GroupBox3.Controls.Add(Me.radMode11)
        Me.GroupBox3.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(420, 8)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(164, 60)
        Me.GroupBox3.TabIndex = 1
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Calculation mode"
        '
        'radMode10
        '
        Me.radMode10.AutoSize = True
        Me.radMode10.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.radMode10.Location = New System.Drawing.Point(92, 24)
        Me.radMode10.Name = "radMode10"
        Me.radMode10.NotFocusedBackColor = System.Drawing.Color.Silver
        Me.radMode10.Size = New System.Drawing.Size(53, 17)
        Me.radMode10.StatusMessageCode = "STS0017"
        Me.radMode10.TabIndex = 1
        Me.radMode10.Text = "Mass"
        Me.radMode10.UseVisualStyleBackColor = True
        '
        'radMode11
        '
        Me.radMode11.AutoSize = True
        Me.radMode11.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.radMode11.Location = New System.Drawing.Point(12, 24)
        Me.radMode11.Name = "radMode11"
        Me.radMode11.NotFocusedBackColor = System.Drawing.Color.Silver
        Me.radMode11.Size = New System.Drawing.Size(74, 17)
        Me.radMode11.StatusMessageCode = "STS0017"
        Me.radMode11.TabIndex = 0
        Me.radMode11.Text = "Density"
        Me.radMode11.UseVisualStyleBackColor = True
        '
        'grpHensin1
        '
        Me.grpHensin1.Controls.Add(Me.Label23)
        Me.grpHensin1.Controls.Add(Me.radHensin11)
        Me.grpHensin1.Controls.Add(Me.radHensin10)
        Me.grpHensin1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.grpHensin1.Location = New System.Drawing.Point(20, 232)
        Me.grpHensin1.Name = "grpHensin1"
        Me.grpHensin1.Size = New System.Drawing.Size(200, 68)
        Me.grpHensin1.TabIndex = 8
        Me.grpHensin1.TabStop = False
        Me.grpHensin1.Text = "Existence of eccentricity"
        '
        'Label23
        '
        Me.Label23.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label23.Location = New System.Drawing.Point(8, 16)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(184, 24)
        Me.Label23.TabIndex = 83
        Me.Label23.Text = "（Rotation axis and gravity displacement）"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'radHensin11
        '
        Me.radHensin11.AutoSize = True
        Me.radHensin11.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.radHensin11.Location = New System.Drawing.Point(116, 44)
        Me.radHensin11.Name = "radHensin11"
        Me.radHensin11.NotFocusedBackColor = System.Drawing.Color.Silver
        Me.radHensin11.Size = New System.Drawing.Size(81, 17)
        Me.radHensin11.StatusMessageCode = "STS0024"
        Me.radHensin11.TabIndex = 9
        Me.radHensin11.Text = "Equipped"
        Me.radHensin11.UseVisualStyleBackColor = True
        '
        'radHensin10
        '
        Me.radHensin10.AutoSize = True
        Me.radHensin10.Checked = True
        Me.radHensin10.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.radHensin10.Location = New System.Drawing.Point(8, 44)
        Me.radHensin10.Name = "radHensin10"
        Me.radHensin10.NotFocusedBackColor = System.Drawing.Color.Silver
        Me.radHensin10.Size = New System.Drawing.Size(109, 17)
        Me.radHensin10.StatusMessageCode = "STS0024"
        Me.radHensin10.TabIndex = 8
        Me.radHensin10.TabStop = True
        Me.radHensin10.Text = "Not equipped"
        Me.radHensin10.UseVisualStyleBackColor = True
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(20, 48)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(132, 168)
        Me.PictureBox2.TabIndex = 119
        Me.PictureBox2.TabStop = False
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.radXY11)
        Me.GroupBox5.Controls.Add(Me.radXY10)
        Me.GroupBox5.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox5.Location = New System.Drawing.Point(256, 8)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(156, 60)
        Me.GroupBox5.TabIndex = 0
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Rotation Axis"
        '
        'radXY11
        '
        Me.radXY11.AutoSize = True
        Me.radXY11.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.radXY11.Location = New System.Drawing.Point(84, 24)
        Me.radXY11.Name = "radXY11"
        Me.radXY11.NotFocusedBackColor = System.Drawing.Color.Silver
        Me.radXY11.Size = New System.Drawing.Size(67, 17)
        Me.radXY11.StatusMessageCode = "STS0016"
        Me.radXY11.TabIndex = 1
        Me.radXY11.Text = "Y-Axis"
        Me.radXY11.UseVisualStyleBackColor = True
        '
        'radXY10
        '
        Me.radXY10.AutoSize = True
        Me.radXY10.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.radXY10.Location = New System.Drawing.Point(12, 24)
        Me.radXY10.Name = "radXY10"
        Me.radXY10.NotFocusedBackColor = System.Drawing.Color.Silver
        Me.radXY10.Size = New System.Drawing.Size(67, 17)
        Me.radXY10.StatusMessageCode = "STS0016"
        Me.radXY10.TabIndex = 0
        Me.radXY10.Text = "X-Axis"
        Me.radXY10.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.Silver
        Me.TabPage3.Controls.Add(Me.TextKosuu2)
        Me.TabPage3.Controls.Add(Me.Label8)
        Me.TabPage3.Controls.Add(Me.Label26)
        Me.TabPage3.Controls.Add(Me.Label27)
        Me.TabPage3.Controls.Add(Me.TextA0)
        Me.TabPage3.Controls.Add(Me.Label28)
        Me.TabPage3.Controls.Add(Me.lblHensin2)
        Me.TabPage3.Controls.Add(Me.TextH2)
        Me.TabPage3.Controls.Add(Me.Label31)
        Me.TabPage3.Controls.Add(Me.Label32)
        Me.TabPage3.Controls.Add(Me.Label33)
        Me.TabPage3.Controls.Add(Me.TextM2)
        Me.TabPage3.Controls.Add(Me.Label34)
        Me.TabPage3.Controls.Add(Me.Label35)
        Me.TabPage3.Controls.Add(Me.Label36)
        Me.TabPage3.Controls.Add(Me.TextP2)
        Me.TabPage3.Controls.Add(Me.Label37)
        Me.TabPage3.Controls.Add(Me.cboMaterial2)
        Me.TabPage3.Controls.Add(Me.Label38)
        Me.TabPage3.Controls.Add(Me.TextC)
        Me.TabPage3.Controls.Add(Me.Label39)
        Me.TabPage3.Controls.Add(Me.TextB)
        Me.TabPage3.Controls.Add(Me.GroupBox6)
        Me.TabPage3.Controls.Add(Me.grpHensin2)
        Me.TabPage3.Controls.Add(Me.PictureBox3)
        Me.TabPage3.Controls.Add(Me.GroupBox8)
        Me.TabPage3.Location = New System.Drawing.Point(4, 23)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(592, 309)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Rectangular pillar"
        '
        'TextKosuu2
        '
        Me.TextKosuu2.BackColor = System.Drawing.SystemColors.Window
        Me.TextKosuu2.DecKeta = 0
        Me.TextKosuu2.ErrorCode = "ERR_R0009"
        Me.TextKosuu2.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextKosuu2.Location = New System.Drawing.Point(380, 276)
        Me.TextKosuu2.MaxLength = 3
        Me.TextKosuu2.MaxValue = New Decimal(New Integer() {999, 0, 0, 0})
        Me.TextKosuu2.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.TextKosuu2.Name = "TextKosuu2"
        Me.TextKosuu2.Size = New System.Drawing.Size(144, 23)
        Me.TextKosuu2.StatusMessageCode = "STS_R0009"
        Me.TextKosuu2.TabIndex = 11
        Me.TextKosuu2.Text = "1"
        Me.TextKosuu2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label8.Location = New System.Drawing.Point(226, 276)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(153, 23)
        Me.Label8.TabIndex = 166
        Me.Label8.Text = "Number:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label26
        '
        Me.Label26.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label26.Location = New System.Drawing.Point(528, 76)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(52, 23)
        Me.Label26.TabIndex = 165
        Me.Label26.Text = "mm"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label27
        '
        Me.Label27.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label27.Location = New System.Drawing.Point(226, 76)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(153, 23)
        Me.Label27.TabIndex = 164
        Me.Label27.Text = "Ａ:"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextA0
        '
        Me.TextA0.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TextA0.DecKeta = 1
        Me.TextA0.ErrorCode = "ERR_R0097"
        Me.TextA0.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextA0.Location = New System.Drawing.Point(380, 76)
        Me.TextA0.MaxLength = 7
        Me.TextA0.MaxValue = New Decimal(New Integer() {999999, 0, 0, 65536})
        Me.TextA0.MinValue = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.TextA0.Name = "TextA0"
        Me.TextA0.Size = New System.Drawing.Size(144, 23)
        Me.TextA0.StatusMessageCode = "STS_R0097"
        Me.TextA0.TabIndex = 2
        Me.TextA0.Text = "0"
        Me.TextA0.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label28
        '
        Me.Label28.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label28.Location = New System.Drawing.Point(528, 246)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(52, 23)
        Me.Label28.TabIndex = 162
        Me.Label28.Text = "mm"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblHensin2
        '
        Me.lblHensin2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblHensin2.Location = New System.Drawing.Point(226, 246)
        Me.lblHensin2.Name = "lblHensin2"
        Me.lblHensin2.Size = New System.Drawing.Size(153, 23)
        Me.lblHensin2.TabIndex = 161
        Me.lblHensin2.Text = "Eccentricity amount:"
        Me.lblHensin2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextH2
        '
        Me.TextH2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TextH2.DecKeta = 1
        Me.TextH2.ErrorCode = "ERR_R0097"
        Me.TextH2.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextH2.Location = New System.Drawing.Point(380, 246)
        Me.TextH2.MaxLength = 7
        Me.TextH2.MaxValue = New Decimal(New Integer() {999999, 0, 0, 65536})
        Me.TextH2.MinValue = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.TextH2.Name = "TextH2"
        Me.TextH2.Size = New System.Drawing.Size(144, 23)
        Me.TextH2.StatusMessageCode = "STS_R0097"
        Me.TextH2.TabIndex = 10
        Me.TextH2.Text = "0"
        Me.TextH2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label31
        '
        Me.Label31.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label31.Location = New System.Drawing.Point(528, 216)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(52, 23)
        Me.Label31.TabIndex = 159
        Me.Label31.Text = "kg"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label32
        '
        Me.Label32.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label32.Location = New System.Drawing.Point(528, 132)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(52, 23)
        Me.Label32.TabIndex = 158
        Me.Label32.Text = "mm"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label33
        '
        Me.Label33.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label33.Location = New System.Drawing.Point(528, 104)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(52, 23)
        Me.Label33.TabIndex = 157
        Me.Label33.Text = "mm"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextM2
        '
        Me.TextM2.AllowZero = False
        Me.TextM2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TextM2.DecKeta = 2
        Me.TextM2.ErrorCode = "ERR_R0095"
        Me.TextM2.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextM2.Location = New System.Drawing.Point(380, 216)
        Me.TextM2.MaxLength = 8
        Me.TextM2.MaxValue = New Decimal(New Integer() {9999999, 0, 0, 131072})
        Me.TextM2.MinValue = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.TextM2.Name = "TextM2"
        Me.TextM2.Size = New System.Drawing.Size(144, 23)
        Me.TextM2.StatusMessageCode = "STS_R0095"
        Me.TextM2.TabIndex = 7
        Me.TextM2.Text = "0"
        Me.TextM2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label34
        '
        Me.Label34.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label34.Location = New System.Drawing.Point(226, 216)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(153, 23)
        Me.Label34.TabIndex = 155
        Me.Label34.Text = "Mass:"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label35
        '
        Me.Label35.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label35.Location = New System.Drawing.Point(488, 188)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(96, 23)
        Me.Label35.TabIndex = 154
        Me.Label35.Text = "X10^3･kg/m^3"
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label36
        '
        Me.Label36.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label36.Location = New System.Drawing.Point(226, 188)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(153, 23)
        Me.Label36.TabIndex = 153
        Me.Label36.Text = "Density:"
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextP2
        '
        Me.TextP2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TextP2.DecKeta = 2
        Me.TextP2.ErrorCode = "ERR_R0004"
        Me.TextP2.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextP2.Location = New System.Drawing.Point(380, 188)
        Me.TextP2.MaxLength = 5
        Me.TextP2.MaxValue = New Decimal(New Integer() {9999, 0, 0, 131072})
        Me.TextP2.MinValue = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.TextP2.Name = "TextP2"
        Me.TextP2.Size = New System.Drawing.Size(104, 23)
        Me.TextP2.StatusMessageCode = "STS_R0004"
        Me.TextP2.TabIndex = 6
        Me.TextP2.Text = "0"
        Me.TextP2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label37
        '
        Me.Label37.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label37.Location = New System.Drawing.Point(226, 160)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(153, 23)
        Me.Label37.TabIndex = 151
        Me.Label37.Text = "Material:"
        Me.Label37.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboMaterial2
        '
        Me.cboMaterial2.ComboType = "材質"
        Me.cboMaterial2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMaterial2.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cboMaterial2.FormattingEnabled = True
        Me.cboMaterial2.Location = New System.Drawing.Point(380, 160)
        Me.cboMaterial2.Name = "cboMaterial2"
        Me.cboMaterial2.Size = New System.Drawing.Size(144, 24)
        Me.cboMaterial2.StatusMessageCode = "STS0010"
        Me.cboMaterial2.TabIndex = 5
        Me.cboMaterial2.Value = ""
        '
        'Label38
        '
        Me.Label38.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label38.Location = New System.Drawing.Point(226, 132)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(153, 23)
        Me.Label38.TabIndex = 149
        Me.Label38.Text = "Ｃ:"
        Me.Label38.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextC
        '
        Me.TextC.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TextC.DecKeta = 1
        Me.TextC.ErrorCode = "ERR_R0097"
        Me.TextC.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextC.Location = New System.Drawing.Point(380, 132)
        Me.TextC.MaxLength = 7
        Me.TextC.MaxValue = New Decimal(New Integer() {999999, 0, 0, 65536})
        Me.TextC.MinValue = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.TextC.Name = "TextC"
        Me.TextC.Size = New System.Drawing.Size(144, 23)
        Me.TextC.StatusMessageCode = "STS_R0097"
        Me.TextC.TabIndex = 4
        Me.TextC.Text = "0"
        Me.TextC.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label39
        '
        Me.Label39.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label39.Location = New System.Drawing.Point(226, 104)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(153, 23)
        Me.Label39.TabIndex = 147
        Me.Label39.Text = "Ｂ:"
        Me.Label39.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextB
        '
        Me.TextB.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TextB.DecKeta = 1
        Me.TextB.ErrorCode = "ERR_R0097"
        Me.TextB.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextB.Location = New System.Drawing.Point(380, 104)
        Me.TextB.MaxLength = 7
        Me.TextB.MaxValue = New Decimal(New Integer() {999999, 0, 0, 65536})
        Me.TextB.MinValue = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.TextB.Name = "TextB"
        Me.TextB.Size = New System.Drawing.Size(144, 23)
        Me.TextB.StatusMessageCode = "STS_R0097"
        Me.TextB.TabIndex = 3
        Me.TextB.Text = "0"
        Me.TextB.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.radMode20)
        Me.GroupBox6.Controls.Add(Me.radMode21)
        Me.GroupBox6.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox6.Location = New System.Drawing.Point(420, 8)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(164, 60)
        Me.GroupBox6.TabIndex = 1
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Calculation mode"
        '
        'radMode20
        '
        Me.radMode20.AutoSize = True
        Me.radMode20.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.radMode20.Location = New System.Drawing.Point(92, 24)
        Me.radMode20.Name = "radMode20"
        Me.radMode20.NotFocusedBackColor = System.Drawing.Color.Silver
        Me.radMode20.Size = New System.Drawing.Size(53, 17)
        Me.radMode20.StatusMessageCode = "STS0017"
        Me.radMode20.TabIndex = 1
        Me.radMode20.Text = "Mass"
        Me.radMode20.UseVisualStyleBackColor = True
        '
        'radMode21
        '
        Me.radMode21.AutoSize = True
        Me.radMode21.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.radMode21.Location = New System.Drawing.Point(12, 24)
        Me.radMode21.Name = "radMode21"
        Me.radMode21.NotFocusedBackColor = System.Drawing.Color.Silver
        Me.radMode21.Size = New System.Drawing.Size(74, 17)
        Me.radMode21.StatusMessageCode = "STS0017"
        Me.radMode21.TabIndex = 0
        Me.radMode21.Text = "Density"
        Me.radMode21.UseVisualStyleBackColor = True
        '
        'grpHensin2
        '
        Me.grpHensin2.Controls.Add(Me.Label40)
        Me.grpHensin2.Controls.Add(Me.radHensin21)
        Me.grpHensin2.Controls.Add(Me.radHensin20)
        Me.grpHensin2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.grpHensin2.Location = New System.Drawing.Point(20, 232)
        Me.grpHensin2.Name = "grpHensin2"
        Me.grpHensin2.Size = New System.Drawing.Size(200, 68)
        Me.grpHensin2.TabIndex = 8
        Me.grpHensin2.TabStop = False
        Me.grpHensin2.Text = "Existence of eccentricity"
        '
        'Label40
        '
        Me.Label40.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label40.Location = New System.Drawing.Point(8, 16)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(184, 24)
        Me.Label40.TabIndex = 83
        Me.Label40.Text = "（Rotation axis and gravity displacement）"
        Me.Label40.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'radHensin21
        '
        Me.radHensin21.AutoSize = True
        Me.radHensin21.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.radHensin21.Location = New System.Drawing.Point(116, 44)
        Me.radHensin21.Name = "radHensin21"
        Me.radHensin21.NotFocusedBackColor = System.Drawing.Color.Silver
        Me.radHensin21.Size = New System.Drawing.Size(46, 17)
        Me.radHensin21.StatusMessageCode = "STS0024"
        Me.radHensin21.TabIndex = 9
        Me.radHensin21.Text = "Yes"
        Me.radHensin21.UseVisualStyleBackColor = True
        '
        'radHensin20
        '
        Me.radHensin20.AutoSize = True
        Me.radHensin20.Checked = True
        Me.radHensin20.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.radHensin20.Location = New System.Drawing.Point(8, 44)
        Me.radHensin20.Name = "radHensin20"
        Me.radHensin20.NotFocusedBackColor = System.Drawing.Color.Silver
        Me.radHensin20.Size = New System.Drawing.Size(109, 17)
        Me.radHensin20.StatusMessageCode = "STS0024"
        Me.radHensin20.TabIndex = 8
        Me.radHensin20.TabStop = True
        Me.radHensin20.Text = "Not equipped"
        Me.radHensin20.UseVisualStyleBackColor = True
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(20, 92)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(168, 128)
        Me.PictureBox3.TabIndex = 143
        Me.PictureBox3.TabStop = False
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.radXY21)
        Me.GroupBox8.Controls.Add(Me.radXY20)
        Me.GroupBox8.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox8.Location = New System.Drawing.Point(256, 8)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(156, 60)
        Me.GroupBox8.TabIndex = 0
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Rotation Axis"
        '
        'radXY21
        '
        Me.radXY21.AutoSize = True
        Me.radXY21.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.radXY21.Location = New System.Drawing.Point(84, 24)
        Me.radXY21.Name = "radXY21"
        Me.radXY21.NotFocusedBackColor = System.Drawing.Color.Silver
        Me.radXY21.Size = New System.Drawing.Size(67, 17)
        Me.radXY21.StatusMessageCode = "STS0016"
        Me.radXY21.TabIndex = 1
        Me.radXY21.Text = "Y-Axis"
        Me.radXY21.UseVisualStyleBackColor = True
        '
        'radXY20
        '
        Me.radXY20.AutoSize = True
        Me.radXY20.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.radXY20.Location = New System.Drawing.Point(12, 24)
        Me.radXY20.Name = "radXY20"
        Me.radXY20.NotFocusedBackColor = System.Drawing.Color.Silver
        Me.radXY20.Size = New System.Drawing.Size(67, 17)
        Me.radXY20.StatusMessageCode = "STS0016"
        Me.radXY20.TabIndex = 0
        Me.radXY20.Text = "X-Axis"
        Me.radXY20.UseVisualStyleBackColor = True
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.Color.Silver
        Me.TabPage4.Controls.Add(Me.TextKosuu3)
        Me.TabPage4.Controls.Add(Me.Label10)
        Me.TabPage4.Controls.Add(Me.PictureBox4)
        Me.TabPage4.Controls.Add(Me.Label41)
        Me.TabPage4.Controls.Add(Me.Label42)
        Me.TabPage4.Controls.Add(Me.TextA1)
        Me.TabPage4.Controls.Add(Me.Label43)
        Me.TabPage4.Controls.Add(Me.Label44)
        Me.TabPage4.Controls.Add(Me.TextM3)
        Me.TabPage4.Location = New System.Drawing.Point(4, 23)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(592, 309)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Linear motion"
        '
        'TextKosuu3
        '
        Me.TextKosuu3.BackColor = System.Drawing.SystemColors.Window
        Me.TextKosuu3.DecKeta = 0
        Me.TextKosuu3.ErrorCode = "ERR_R0009"
        Me.TextKosuu3.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextKosuu3.Location = New System.Drawing.Point(380, 161)
        Me.TextKosuu3.MaxLength = 3
        Me.TextKosuu3.MaxValue = New Decimal(New Integer() {999, 0, 0, 0})
        Me.TextKosuu3.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.TextKosuu3.Name = "TextKosuu3"
        Me.TextKosuu3.Size = New System.Drawing.Size(144, 23)
        Me.TextKosuu3.StatusMessageCode = "STS_R0009"
        Me.TextKosuu3.TabIndex = 2
        Me.TextKosuu3.Text = "1"
        Me.TextKosuu3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label10.Location = New System.Drawing.Point(196, 161)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(153, 23)
        Me.Label10.TabIndex = 173
        Me.Label10.Text = "Number:"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PictureBox4
        '
        Me.PictureBox4.Image = CType(resources.GetObject("PictureBox4.Image"), System.Drawing.Image)
        Me.PictureBox4.Location = New System.Drawing.Point(20, 12)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(160, 168)
        Me.PictureBox4.TabIndex = 172
        Me.PictureBox4.TabStop = False
        '
        'Label41
        '
        Me.Label41.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label41.Location = New System.Drawing.Point(528, 104)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(52, 23)
        Me.Label41.TabIndex = 171
        Me.Label41.Text = "mm/rev"
        Me.Label41.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label42
        '
        Me.Label42.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label42.Location = New System.Drawing.Point(196, 104)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(172, 23)
        Me.Label42.TabIndex = 170
        Me.Label42.Text = "Unit of movement:"
        Me.Label42.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextA1
        '
        Me.TextA1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TextA1.DecKeta = 2
        Me.TextA1.ErrorCode = "ERR_R0094"
        Me.TextA1.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextA1.Location = New System.Drawing.Point(380, 104)
        Me.TextA1.MaxLength = 8
        Me.TextA1.MaxValue = New Decimal(New Integer() {9999999, 0, 0, 131072})
        Me.TextA1.MinValue = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.TextA1.Name = "TextA1"
        Me.TextA1.Size = New System.Drawing.Size(144, 23)
        Me.TextA1.StatusMessageCode = "STS_R0094"
        Me.TextA1.TabIndex = 0
        Me.TextA1.Text = "0"
        Me.TextA1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label43
        '
        Me.Label43.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label43.Location = New System.Drawing.Point(528, 132)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(52, 23)
        Me.Label43.TabIndex = 168
        Me.Label43.Text = "kg"
        Me.Label43.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label44
        '
        Me.Label44.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label44.Location = New System.Drawing.Point(196, 132)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(172, 23)
        Me.Label44.TabIndex = 167
        Me.Label44.Text = "Mass:"
        Me.Label44.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextM3
        '
        Me.TextM3.AllowZero = False
        Me.TextM3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TextM3.DecKeta = 2
        Me.TextM3.ErrorCode = "ERR_R0095"
        Me.TextM3.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextM3.Location = New System.Drawing.Point(380, 132)
        Me.TextM3.MaxLength = 8
        Me.TextM3.MaxValue = New Decimal(New Integer() {9999999, 0, 0, 131072})
        Me.TextM3.MinValue = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.TextM3.Name = "TextM3"
        Me.TextM3.Size = New System.Drawing.Size(144, 23)
        Me.TextM3.StatusMessageCode = "STS_R0095"
        Me.TextM3.TabIndex = 1
        Me.TextM3.Text = "0"
        Me.TextM3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(508, 455)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(100, 36)
        Me.btnOK.TabIndex = 101
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCalc
        '
        Me.btnCalc.Location = New System.Drawing.Point(402, 455)
        Me.btnCalc.Name = "btnCalc"
        Me.btnCalc.Size = New System.Drawing.Size(100, 36)
        Me.btnCalc.TabIndex = 100
        Me.btnCalc.Text = "Calculation"
        Me.btnCalc.UseVisualStyleBackColor = True
        '
        'frmJALNOTIA1S03
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(616, 530)
        Me.Controls.Add(Me.btnCalc)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.grpBrand)
        Me.Controls.Add(Me.btnBack)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmJALNOTIA1S03"
        Me.ProgramId = "JALNOTIA1S03"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "イナーシャ計算表示ダイアログ"
        Me.Controls.SetChildIndex(Me.btnBack, 0)
        Me.Controls.SetChildIndex(Me.grpBrand, 0)
        Me.Controls.SetChildIndex(Me.TabControl1, 0)
        Me.Controls.SetChildIndex(Me.btnOK, 0)
        Me.Controls.SetChildIndex(Me.btnCalc, 0)
        Me.grpRpm.ResumeLayout(False)
        Me.grpRpm.PerformLayout()
        Me.grpBrand.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.grpHensin0.ResumeLayout(False)
        Me.grpHensin0.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.grpHensin1.ResumeLayout(False)
        Me.grpHensin1.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.grpHensin2.ResumeLayout(False)
        Me.grpHensin2.PerformLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
