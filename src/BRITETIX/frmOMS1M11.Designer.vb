<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOMS1M11
    Inherits BaseForm

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
            Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOMS1M11))
            Me.GroupBox1 = New System.Windows.Forms.GroupBox()
            Me.lblCalcComment = New System.Windows.Forms.Label()
            Me.btnCalcTransmission = New System.Windows.Forms.Button()
            Me.grpDentatsu = New System.Windows.Forms.GroupBox()
            Me.radDentatsu1 = New ctlRadioButton()
            Me.radDentatsu0 = New ctlRadioButton()
            Me.Label19 = New System.Windows.Forms.Label()
            Me.Label18 = New System.Windows.Forms.Label()
            Me.Label16 = New System.Windows.Forms.Label()
            Me.TextNum03 = New ctlNumberBox()
            Me.lblName03 = New System.Windows.Forms.Label()
            Me.lblTani05 = New System.Windows.Forms.Label()
            Me.btnInertia = New System.Windows.Forms.Button()
            Me.lblName05 = New System.Windows.Forms.Label()
            Me.TextNum05 = New ctlNumberBox()
            Me.lblName14 = New System.Windows.Forms.Label()
            Me.cboMaterial = New ctlComboBox()
            Me.lblName04 = New System.Windows.Forms.Label()
            Me.TextNum04 = New ctlNumberBox()
            Me.btnNext = New System.Windows.Forms.Button()
            Me.btnBack = New System.Windows.Forms.Button()
            Me.lblName02 = New System.Windows.Forms.Label()
            Me.TextNum02 = New ctlNumberBox()
            Me.PictureBox1 = New System.Windows.Forms.PictureBox()
            Me.Label8 = New System.Windows.Forms.Label()
            Me.Label1 = New System.Windows.Forms.Label()
            Me.lblName13 = New System.Windows.Forms.Label()
            Me.lblTani02 = New System.Windows.Forms.Label()
            Me.lblTani04 = New System.Windows.Forms.Label()
            Me.Label4 = New System.Windows.Forms.Label()
            Me.lblTani03 = New System.Windows.Forms.Label()
            Me.Label9 = New System.Windows.Forms.Label()
            Me.GroupBox3 = New System.Windows.Forms.GroupBox()
            Me.lblLoadMessage = New System.Windows.Forms.Label()
            Me.Label31 = New System.Windows.Forms.Label()
            Me.lblInertia = New ctlLabelText()
            Me.lblName16 = New System.Windows.Forms.Label()
            Me.Label30 = New System.Windows.Forms.Label()
            Me.lblLoad = New ctlLabelText()
            Me.lblName15 = New System.Windows.Forms.Label()
            Me.lblReducation = New ctlLabelText()
            Me.lblName17 = New System.Windows.Forms.Label()
            Me.lblOtherInertia = New ctlLabelText()
            Me.lblTani13 = New System.Windows.Forms.Label()
            Me.GroupBox4 = New System.Windows.Forms.GroupBox()
            Me.rdoWheel1 = New ctlRadioButton()
            Me.rdoWheel0 = New ctlRadioButton()
            Me.Label6 = New System.Windows.Forms.Label()
            Me.TextNum06 = New ctlNumberBox()
            Me.lblName06 = New System.Windows.Forms.Label()
            Me.TextNum07 = New ctlNumberBox()
            Me.lblName07 = New System.Windows.Forms.Label()
            Me.lblTani08 = New System.Windows.Forms.Label()
            Me.TextNum08 = New ctlNumberBox()
            Me.lblName08 = New System.Windows.Forms.Label()
            Me.lblTani11 = New System.Windows.Forms.Label()
            Me.TextNum11 = New ctlNumberBox()
            Me.lblName11 = New System.Windows.Forms.Label()
            Me.TextNum10 = New ctlNumberBox()
            Me.lblName10 = New System.Windows.Forms.Label()
            Me.lblName09 = New System.Windows.Forms.Label()
            Me.TextNum09 = New ctlNumberBox()
            Me.lblTani09 = New System.Windows.Forms.Label()
            Me.lblName00 = New System.Windows.Forms.Label()
            Me.GroupBox1.SuspendLayout()
            Me.grpDentatsu.SuspendLayout()
            CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.GroupBox3.SuspendLayout()
            Me.GroupBox4.SuspendLayout()
            Me.SuspendLayout()
            '
            'GroupBox1
            '
            Me.GroupBox1.Controls.Add(Me.lblCalcComment)
            Me.GroupBox1.Controls.Add(Me.btnCalcTransmission)
            Me.GroupBox1.Controls.Add(Me.grpDentatsu)
            Me.GroupBox1.Location = New System.Drawing.Point(520, 40)
            Me.GroupBox1.Name = "GroupBox1"
            Me.GroupBox1.Size = New System.Drawing.Size(454, 104)
            Me.GroupBox1.TabIndex = 0
            Me.GroupBox1.TabStop = False
            Me.GroupBox1.Text = "Transfer Mechanism"
            '
            'lblCalcComment
            '
            Me.lblCalcComment.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.lblCalcComment.Location = New System.Drawing.Point(139, 63)
            Me.lblCalcComment.Name = "lblCalcComment"
            Me.lblCalcComment.Size = New System.Drawing.Size(308, 33)
            Me.lblCalcComment.TabIndex = 101
            Me.lblCalcComment.Text = "※ reduction ratio of our gear is not required input."
            Me.lblCalcComment.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            '
            'btnCalcTransmission
            '
            Me.btnCalcTransmission.Location = New System.Drawing.Point(209, 19)
            Me.btnCalcTransmission.Name = "btnCalcTransmission"
            Me.btnCalcTransmission.Size = New System.Drawing.Size(176, 34)
            Me.btnCalcTransmission.TabIndex = 1
            Me.btnCalcTransmission.Text = "Transmission Mechanism Calculation"
            Me.btnCalcTransmission.UseVisualStyleBackColor = True
            '
            'grpDentatsu
            '
            Me.grpDentatsu.Controls.Add(Me.radDentatsu1)
            Me.grpDentatsu.Controls.Add(Me.radDentatsu0)
            Me.grpDentatsu.Location = New System.Drawing.Point(12, 12)
            Me.grpDentatsu.Name = "grpDentatsu"
            Me.grpDentatsu.Size = New System.Drawing.Size(118, 84)
            Me.grpDentatsu.TabIndex = 0
            Me.grpDentatsu.TabStop = False
            '
            'radDentatsu1
            '
            Me.radDentatsu1.AutoSize = True
            Me.radDentatsu1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.radDentatsu1.Location = New System.Drawing.Point(7, 52)
            Me.radDentatsu1.Name = "radDentatsu1"
            Me.radDentatsu1.NotFocusedBackColor = System.Drawing.Color.Silver
            Me.radDentatsu1.Size = New System.Drawing.Size(81, 17)
            Me.radDentatsu1.StatusMessageCode = "STS0009"
            Me.radDentatsu1.TabIndex = 1
            Me.radDentatsu1.TabStop = True
            Me.radDentatsu1.Text = "Equipped"
            Me.radDentatsu1.UseVisualStyleBackColor = True
            '
            'radDentatsu0
            '
            Me.radDentatsu0.AutoSize = True
            Me.radDentatsu0.Checked = True
            Me.radDentatsu0.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.radDentatsu0.Location = New System.Drawing.Point(7, 24)
            Me.radDentatsu0.Name = "radDentatsu0"
            Me.radDentatsu0.NotFocusedBackColor = System.Drawing.Color.Silver
            Me.radDentatsu0.Size = New System.Drawing.Size(109, 17)
            Me.radDentatsu0.StatusMessageCode = "STS0009"
            Me.radDentatsu0.TabIndex = 0
            Me.radDentatsu0.TabStop = True
            Me.radDentatsu0.Text = "Not equipped"
            Me.radDentatsu0.UseVisualStyleBackColor = True
            '
            'Label19
            '
            Me.Label19.BackColor = System.Drawing.Color.Black
            Me.Label19.Location = New System.Drawing.Point(168, 570)
            Me.Label19.Name = "Label19"
            Me.Label19.Size = New System.Drawing.Size(132, 1)
            Me.Label19.TabIndex = 91
            Me.Label19.Text = "Label19"
            '
            'Label18
            '
            Me.Label18.BackColor = System.Drawing.Color.Black
            Me.Label18.Location = New System.Drawing.Point(168, 365)
            Me.Label18.Name = "Label18"
            Me.Label18.Size = New System.Drawing.Size(132, 1)
            Me.Label18.TabIndex = 90
            Me.Label18.Text = "Label18"
            '
            'Label16
            '
            Me.Label16.BackColor = System.Drawing.Color.Black
            Me.Label16.Location = New System.Drawing.Point(167, 365)
            Me.Label16.Name = "Label16"
            Me.Label16.Size = New System.Drawing.Size(1, 206)
            Me.Label16.TabIndex = 88
            Me.Label16.Text = "Label16"
            '
            'TextNum03
            '
            Me.TextNum03.AllowZero = False
            Me.TextNum03.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
            Me.TextNum03.DecKeta = 2
            Me.TextNum03.ErrorCode = "ERR_R0008"
            Me.TextNum03.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.TextNum03.Location = New System.Drawing.Point(306, 487)
            Me.TextNum03.MaxLength = 6
            Me.TextNum03.MaxValue = New Decimal(New Integer() {99999, 0, 0, 131072})
            Me.TextNum03.MinValue = New Decimal(New Integer() {1, 0, 0, 131072})
            Me.TextNum03.Name = "TextNum03"
            Me.TextNum03.Size = New System.Drawing.Size(144, 23)
            Me.TextNum03.StatusMessageCode = "STS_R0008"
            Me.TextNum03.TabIndex = 11
            Me.TextNum03.Text = "0"
            Me.TextNum03.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
            '
            'lblName03
            '
            Me.lblName03.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.lblName03.Location = New System.Drawing.Point(176, 487)
            Me.lblName03.Name = "lblName03"
            Me.lblName03.Size = New System.Drawing.Size(124, 23)
            Me.lblName03.TabIndex = 86
            Me.lblName03.Text = "Mass:"
            Me.lblName03.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            '
            'lblTani05
            '
            Me.lblTani05.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.lblTani05.Location = New System.Drawing.Point(416, 458)
            Me.lblTani05.Name = "lblTani05"
            Me.lblTani05.Size = New System.Drawing.Size(96, 23)
            Me.lblTani05.TabIndex = 84
            Me.lblTani05.Text = "X10^3･kg/m^3"
            Me.lblTani05.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            '
            'btnInertia
            '
            Me.btnInertia.Location = New System.Drawing.Point(520, 364)
            Me.btnInertia.Name = "btnInertia"
            Me.btnInertia.Size = New System.Drawing.Size(146, 34)
            Me.btnInertia.TabIndex = 5
            Me.btnInertia.Text = "Moment of inertia calculation"
            Me.btnInertia.UseVisualStyleBackColor = True
            '
            'lblName05
            '
            Me.lblName05.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.lblName05.Location = New System.Drawing.Point(176, 457)
            Me.lblName05.Name = "lblName05"
            Me.lblName05.Size = New System.Drawing.Size(124, 23)
            Me.lblName05.TabIndex = 79
            Me.lblName05.Text = "Density:"
            Me.lblName05.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            '
            'TextNum05
            '
            Me.TextNum05.AllowZero = False
            Me.TextNum05.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
            Me.TextNum05.DecKeta = 2
            Me.TextNum05.ErrorCode = "ERR_R0004"
            Me.TextNum05.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.TextNum05.Location = New System.Drawing.Point(306, 457)
            Me.TextNum05.MaxLength = 5
            Me.TextNum05.MaxValue = New Decimal(New Integer() {9999, 0, 0, 131072})
            Me.TextNum05.MinValue = New Decimal(New Integer() {1, 0, 0, 131072})
            Me.TextNum05.Name = "TextNum05"
            Me.TextNum05.Size = New System.Drawing.Size(104, 23)
            Me.TextNum05.StatusMessageCode = "STS_R0004"
            Me.TextNum05.TabIndex = 10
            Me.TextNum05.Text = "0"
            Me.TextNum05.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
            '
            'lblName14
            '
            Me.lblName14.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.lblName14.Location = New System.Drawing.Point(176, 428)
            Me.lblName14.Name = "lblName14"
            Me.lblName14.Size = New System.Drawing.Size(124, 23)
            Me.lblName14.TabIndex = 77
            Me.lblName14.Text = "Material:"
            Me.lblName14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            '
            'cboMaterial
            '
            Me.cboMaterial.ComboType = "材質"
            Me.cboMaterial.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            Me.cboMaterial.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.cboMaterial.FormattingEnabled = True
            Me.cboMaterial.Location = New System.Drawing.Point(306, 427)
            Me.cboMaterial.Name = "cboMaterial"
            Me.cboMaterial.Size = New System.Drawing.Size(144, 24)
            Me.cboMaterial.StatusMessageCode = "STS0010"
            Me.cboMaterial.TabIndex = 9
            Me.cboMaterial.Value = ""
            '
            'lblName04
            '
            Me.lblName04.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.lblName04.Location = New System.Drawing.Point(176, 399)
            Me.lblName04.Name = "lblName04"
            Me.lblName04.Size = New System.Drawing.Size(124, 23)
            Me.lblName04.TabIndex = 73
            Me.lblName04.Text = "Width:"
            Me.lblName04.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            '
            'TextNum04
            '
            Me.TextNum04.AllowZero = False
            Me.TextNum04.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
            Me.TextNum04.DecKeta = 2
            Me.TextNum04.ErrorCode = "ERR_R0003"
            Me.TextNum04.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.TextNum04.Location = New System.Drawing.Point(306, 398)
            Me.TextNum04.MaxLength = 6
            Me.TextNum04.MaxValue = New Decimal(New Integer() {99999, 0, 0, 131072})
            Me.TextNum04.MinValue = New Decimal(New Integer() {1, 0, 0, 131072})
            Me.TextNum04.Name = "TextNum04"
            Me.TextNum04.Size = New System.Drawing.Size(144, 23)
            Me.TextNum04.StatusMessageCode = "STS_R0003"
            Me.TextNum04.TabIndex = 8
            Me.TextNum04.Text = "0"
            Me.TextNum04.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
            '
            'btnNext
            '
            Me.btnNext.Location = New System.Drawing.Point(864, 632)
            Me.btnNext.Name = "btnNext"
            Me.btnNext.Size = New System.Drawing.Size(110, 40)
            Me.btnNext.TabIndex = 14
            Me.btnNext.Text = "Next＞＞"
            Me.btnNext.UseVisualStyleBackColor = True
            '
            'btnBack
            '
            Me.btnBack.Location = New System.Drawing.Point(732, 632)
            Me.btnBack.Name = "btnBack"
            Me.btnBack.Size = New System.Drawing.Size(110, 40)
            Me.btnBack.TabIndex = 15
            Me.btnBack.Text = "＜＜Back"
            Me.btnBack.UseVisualStyleBackColor = True
            '
            'lblName02
            '
            Me.lblName02.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.lblName02.Location = New System.Drawing.Point(176, 370)
            Me.lblName02.Name = "lblName02"
            Me.lblName02.Size = New System.Drawing.Size(124, 23)
            Me.lblName02.TabIndex = 67
            Me.lblName02.Text = "Diameter:"
            Me.lblName02.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            '
            'TextNum02
            '
            Me.TextNum02.AllowZero = False
            Me.TextNum02.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
            Me.TextNum02.DecKeta = 2
            Me.TextNum02.ErrorCode = "ERR_R0099"
            Me.TextNum02.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.TextNum02.Location = New System.Drawing.Point(306, 369)
            Me.TextNum02.MaxLength = 8
            Me.TextNum02.MaxValue = New Decimal(New Integer() {9999999, 0, 0, 131072})
            Me.TextNum02.MinValue = New Decimal(New Integer() {1, 0, 0, 131072})
            Me.TextNum02.Name = "TextNum02"
            Me.TextNum02.Size = New System.Drawing.Size(144, 23)
            Me.TextNum02.StatusMessageCode = "STS_R0099"
            Me.TextNum02.TabIndex = 7
            Me.TextNum02.Text = "0"
            Me.TextNum02.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
            '
            'PictureBox1
            '
            Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
            Me.PictureBox1.Location = New System.Drawing.Point(15, 40)
            Me.PictureBox1.Name = "PictureBox1"
            Me.PictureBox1.Size = New System.Drawing.Size(330, 365)
            Me.PictureBox1.TabIndex = 65
            Me.PictureBox1.TabStop = False
            '
            'Label8
            '
            Me.Label8.BackColor = System.Drawing.Color.Transparent
            Me.Label8.Font = New System.Drawing.Font("ＭＳ ゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.Label8.Location = New System.Drawing.Point(196, 137)
            Me.Label8.Name = "Label8"
            Me.Label8.Size = New System.Drawing.Size(123, 13)
            Me.Label8.TabIndex = 171
            Me.Label8.Text = "The primary side"
            Me.Label8.TextAlign = System.Drawing.ContentAlignment.BottomLeft
            '
            'Label1
            '
            Me.Label1.AutoSize = True
            Me.Label1.BackColor = System.Drawing.Color.Transparent
            Me.Label1.Font = New System.Drawing.Font("ＭＳ ゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.Label1.Location = New System.Drawing.Point(151, 270)
            Me.Label1.Name = "Label1"
            Me.Label1.Size = New System.Drawing.Size(89, 11)
            Me.Label1.TabIndex = 168
            Me.Label1.Text = "Secondary side"
            Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            '
            'lblName13
            '
            Me.lblName13.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.lblName13.Location = New System.Drawing.Point(517, 338)
            Me.lblName13.Name = "lblName13"
            Me.lblName13.Size = New System.Drawing.Size(201, 23)
            Me.lblName13.TabIndex = 63
            Me.lblName13.Text = "Other moment of inertia:"
            Me.lblName13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            '
            'lblTani02
            '
            Me.lblTani02.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.lblTani02.Location = New System.Drawing.Point(456, 370)
            Me.lblTani02.Name = "lblTani02"
            Me.lblTani02.Size = New System.Drawing.Size(52, 23)
            Me.lblTani02.TabIndex = 111
            Me.lblTani02.Text = "mm"
            Me.lblTani02.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            '
            'lblTani04
            '
            Me.lblTani04.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.lblTani04.Location = New System.Drawing.Point(456, 399)
            Me.lblTani04.Name = "lblTani04"
            Me.lblTani04.Size = New System.Drawing.Size(52, 23)
            Me.lblTani04.TabIndex = 112
            Me.lblTani04.Text = "mm"
            Me.lblTani04.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            '
            'Label4
            '
            Me.Label4.BackColor = System.Drawing.Color.Black
            Me.Label4.Location = New System.Drawing.Point(45, 404)
            Me.Label4.Name = "Label4"
            Me.Label4.Size = New System.Drawing.Size(123, 1)
            Me.Label4.TabIndex = 114
            Me.Label4.Text = "Label4"
            '
            'lblTani03
            '
            Me.lblTani03.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.lblTani03.Location = New System.Drawing.Point(456, 488)
            Me.lblTani03.Name = "lblTani03"
            Me.lblTani03.Size = New System.Drawing.Size(52, 23)
            Me.lblTani03.TabIndex = 138
            Me.lblTani03.Text = "kg"
            Me.lblTani03.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            '
            'Label9
            '
            Me.Label9.AutoSize = True
            Me.Label9.BackColor = System.Drawing.Color.Transparent
            Me.Label9.Font = New System.Drawing.Font("ＭＳ ゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.Label9.Location = New System.Drawing.Point(151, 254)
            Me.Label9.Name = "Label9"
            Me.Label9.Size = New System.Drawing.Size(113, 11)
            Me.Label9.TabIndex = 145
            Me.Label9.Text = "Transfer Mechanism"
            '
            'GroupBox3
            '
            Me.GroupBox3.Controls.Add(Me.lblLoadMessage)
            Me.GroupBox3.Controls.Add(Me.Label31)
            Me.GroupBox3.Controls.Add(Me.lblInertia)
            Me.GroupBox3.Controls.Add(Me.lblName16)
            Me.GroupBox3.Controls.Add(Me.Label30)
            Me.GroupBox3.Controls.Add(Me.lblLoad)
            Me.GroupBox3.Controls.Add(Me.lblName15)
            Me.GroupBox3.Controls.Add(Me.lblReducation)
            Me.GroupBox3.Controls.Add(Me.lblName17)
            Me.GroupBox3.Location = New System.Drawing.Point(541, 487)
            Me.GroupBox3.Name = "GroupBox3"
            Me.GroupBox3.Size = New System.Drawing.Size(454, 131)
            Me.GroupBox3.TabIndex = 13
            Me.GroupBox3.TabStop = False
            '
            'lblLoadMessage
            '
            Me.lblLoadMessage.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.lblLoadMessage.Location = New System.Drawing.Point(6, 89)
            Me.lblLoadMessage.Name = "lblLoadMessage"
            Me.lblLoadMessage.Size = New System.Drawing.Size(438, 32)
            Me.lblLoadMessage.TabIndex = 114
            Me.lblLoadMessage.Text = "※ load torque and load moment of inertia is the value you converted to the primar" & _
    "y side."
            Me.lblLoadMessage.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            '
            'Label31
            '
            Me.Label31.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.Label31.Location = New System.Drawing.Point(337, 66)
            Me.Label31.Name = "Label31"
            Me.Label31.Size = New System.Drawing.Size(113, 23)
            Me.Label31.TabIndex = 112
            Me.Label31.Text = "X10^-4･kg･m^2"
            Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            '
            'lblInertia
            '
            Me.lblInertia.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.lblInertia.Location = New System.Drawing.Point(189, 66)
            Me.lblInertia.Name = "lblInertia"
            Me.lblInertia.Size = New System.Drawing.Size(142, 23)
            Me.lblInertia.TabIndex = 111
            Me.lblInertia.Text = "S99999999.99E"
            Me.lblInertia.TextAlign = System.Drawing.ContentAlignment.MiddleRight
            '
            'lblName16
            '
            Me.lblName16.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.lblName16.Location = New System.Drawing.Point(6, 64)
            Me.lblName16.Name = "lblName16"
            Me.lblName16.Size = New System.Drawing.Size(192, 26)
            Me.lblName16.TabIndex = 110
            Me.lblName16.Text = "Moment of inertia:"
            Me.lblName16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            '
            'Label30
            '
            Me.Label30.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.Label30.Location = New System.Drawing.Point(337, 43)
            Me.Label30.Name = "Label30"
            Me.Label30.Size = New System.Drawing.Size(52, 23)
            Me.Label30.TabIndex = 109
            Me.Label30.Text = "N･m"
            Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            '
            'lblLoad
            '
            Me.lblLoad.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.lblLoad.Location = New System.Drawing.Point(189, 43)
            Me.lblLoad.Name = "lblLoad"
            Me.lblLoad.Size = New System.Drawing.Size(142, 23)
            Me.lblLoad.TabIndex = 108
            Me.lblLoad.Text = "S9999.99E"
            Me.lblLoad.TextAlign = System.Drawing.ContentAlignment.MiddleRight
            '
            'lblName15
            '
            Me.lblName15.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.lblName15.Location = New System.Drawing.Point(6, 43)
            Me.lblName15.Name = "lblName15"
            Me.lblName15.Size = New System.Drawing.Size(212, 23)
            Me.lblName15.TabIndex = 107
            Me.lblName15.Text = "Load torque:"
            Me.lblName15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            '
            'lblReducation
            '
            Me.lblReducation.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.lblReducation.Location = New System.Drawing.Point(189, 18)
            Me.lblReducation.Name = "lblReducation"
            Me.lblReducation.Size = New System.Drawing.Size(142, 23)
            Me.lblReducation.TabIndex = 106
            Me.lblReducation.Text = "S9999.99E"
            Me.lblReducation.TextAlign = System.Drawing.ContentAlignment.MiddleRight
            '
            'lblName17
            '
            Me.lblName17.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.lblName17.Location = New System.Drawing.Point(6, 16)
            Me.lblName17.Name = "lblName17"
            Me.lblName17.Size = New System.Drawing.Size(162, 26)
            Me.lblName17.TabIndex = 99
            Me.lblName17.Text = "Reduction ratio:"
            Me.lblName17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            '
            'lblOtherInertia
            '
            Me.lblOtherInertia.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.lblOtherInertia.Location = New System.Drawing.Point(724, 338)
            Me.lblOtherInertia.Name = "lblOtherInertia"
            Me.lblOtherInertia.Size = New System.Drawing.Size(120, 23)
            Me.lblOtherInertia.TabIndex = 150
            Me.lblOtherInertia.Text = "9XXXXXXXX.XXX"
            Me.lblOtherInertia.TextAlign = System.Drawing.ContentAlignment.MiddleRight
            '
            'lblTani13
            '
            Me.lblTani13.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.lblTani13.Location = New System.Drawing.Point(850, 338)
            Me.lblTani13.Name = "lblTani13"
            Me.lblTani13.Size = New System.Drawing.Size(116, 23)
            Me.lblTani13.TabIndex = 149
            Me.lblTani13.Text = "X10^-4･kg･m^2"
            Me.lblTani13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            '
            'GroupBox4
            '
            Me.GroupBox4.Controls.Add(Me.rdoWheel1)
            Me.GroupBox4.Controls.Add(Me.rdoWheel0)
            Me.GroupBox4.Location = New System.Drawing.Point(35, 428)
            Me.GroupBox4.Name = "GroupBox4"
            Me.GroupBox4.Size = New System.Drawing.Size(118, 98)
            Me.GroupBox4.TabIndex = 6
            Me.GroupBox4.TabStop = False
            Me.GroupBox4.Text = "Wheel calculation"
            '
            'rdoWheel1
            '
            Me.rdoWheel1.AutoSize = True
            Me.rdoWheel1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.rdoWheel1.Location = New System.Drawing.Point(11, 60)
            Me.rdoWheel1.Name = "rdoWheel1"
            Me.rdoWheel1.NotFocusedBackColor = System.Drawing.Color.Silver
            Me.rdoWheel1.Size = New System.Drawing.Size(53, 17)
            Me.rdoWheel1.StatusMessageCode = "STS0012"
            Me.rdoWheel1.TabIndex = 1
            Me.rdoWheel1.TabStop = True
            Me.rdoWheel1.Text = "Mass"
            Me.rdoWheel1.UseVisualStyleBackColor = True
            '
            'rdoWheel0
            '
            Me.rdoWheel0.AutoSize = True
            Me.rdoWheel0.Checked = True
            Me.rdoWheel0.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.rdoWheel0.Location = New System.Drawing.Point(11, 32)
            Me.rdoWheel0.Name = "rdoWheel0"
            Me.rdoWheel0.NotFocusedBackColor = System.Drawing.Color.Silver
            Me.rdoWheel0.Size = New System.Drawing.Size(74, 17)
            Me.rdoWheel0.StatusMessageCode = "STS0012"
            Me.rdoWheel0.TabIndex = 0
            Me.rdoWheel0.TabStop = True
            Me.rdoWheel0.Text = "Density"
            Me.rdoWheel0.UseVisualStyleBackColor = True
            '
            'Label6
            '
            Me.Label6.BackColor = System.Drawing.Color.Transparent
            Me.Label6.Font = New System.Drawing.Font("ＭＳ ゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.Label6.Location = New System.Drawing.Point(232, 231)
            Me.Label6.Name = "Label6"
            Me.Label6.Size = New System.Drawing.Size(69, 19)
            Me.Label6.TabIndex = 151
            Me.Label6.Text = "Angle"
            Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            '
            'TextNum06
            '
            Me.TextNum06.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
            Me.TextNum06.DecKeta = 0
            Me.TextNum06.ErrorCode = "ERR_R0009"
            Me.TextNum06.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.TextNum06.Location = New System.Drawing.Point(306, 516)
            Me.TextNum06.MaxLength = 3
            Me.TextNum06.MaxValue = New Decimal(New Integer() {999, 0, 0, 0})
            Me.TextNum06.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
            Me.TextNum06.Name = "TextNum06"
            Me.TextNum06.Size = New System.Drawing.Size(144, 23)
            Me.TextNum06.StatusMessageCode = "STS_R0009"
            Me.TextNum06.TabIndex = 12
            Me.TextNum06.Text = "0"
            Me.TextNum06.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
            '
            'lblName06
            '
            Me.lblName06.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.lblName06.Location = New System.Drawing.Point(176, 516)
            Me.lblName06.Name = "lblName06"
            Me.lblName06.Size = New System.Drawing.Size(124, 23)
            Me.lblName06.TabIndex = 153
            Me.lblName06.Text = "Quantity:"
            Me.lblName06.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            '
            'TextNum07
            '
            Me.TextNum07.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
            Me.TextNum07.DecKeta = 2
            Me.TextNum07.ErrorCode = "ERR_R0098"
            Me.TextNum07.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.TextNum07.Location = New System.Drawing.Point(306, 545)
            Me.TextNum07.MaxLength = 4
            Me.TextNum07.MaxValue = New Decimal(New Integer() {1, 0, 0, 0})
            Me.TextNum07.MinValue = New Decimal(New Integer() {1, 0, 0, 131072})
            Me.TextNum07.Name = "TextNum07"
            Me.TextNum07.Size = New System.Drawing.Size(144, 23)
            Me.TextNum07.StatusMessageCode = "STS_R0098"
            Me.TextNum07.TabIndex = 13
            Me.TextNum07.Text = "0"
            Me.TextNum07.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
            '
            'lblName07
            '
            Me.lblName07.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.lblName07.Location = New System.Drawing.Point(176, 545)
            Me.lblName07.Name = "lblName07"
            Me.lblName07.Size = New System.Drawing.Size(124, 23)
            Me.lblName07.TabIndex = 155
            Me.lblName07.Text = "Efficiency:"
            Me.lblName07.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            '
            'lblTani08
            '
            Me.lblTani08.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.lblTani08.Location = New System.Drawing.Point(874, 203)
            Me.lblTani08.Name = "lblTani08"
            Me.lblTani08.Size = New System.Drawing.Size(52, 23)
            Me.lblTani08.TabIndex = 158
            Me.lblTani08.Text = "kg"
            Me.lblTani08.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            '
            'TextNum08
            '
            Me.TextNum08.AllowZero = False
            Me.TextNum08.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
            Me.TextNum08.DecKeta = 2
            Me.TextNum08.ErrorCode = "ERR_R0095"
            Me.TextNum08.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.TextNum08.Location = New System.Drawing.Point(724, 203)
            Me.TextNum08.MaxLength = 8
            Me.TextNum08.MaxValue = New Decimal(New Integer() {9999999, 0, 0, 131072})
            Me.TextNum08.MinValue = New Decimal(New Integer() {1, 0, 0, 131072})
            Me.TextNum08.Name = "TextNum08"
            Me.TextNum08.Size = New System.Drawing.Size(144, 23)
            Me.TextNum08.StatusMessageCode = "STS_R0095"
            Me.TextNum08.TabIndex = 1
            Me.TextNum08.Text = "0"
            Me.TextNum08.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
            '
            'lblName08
            '
            Me.lblName08.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.lblName08.Location = New System.Drawing.Point(517, 203)
            Me.lblName08.Name = "lblName08"
            Me.lblName08.Size = New System.Drawing.Size(201, 23)
            Me.lblName08.TabIndex = 157
            Me.lblName08.Text = "Total weight of the truck:"
            Me.lblName08.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            '
            'lblTani11
            '
            Me.lblTani11.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.lblTani11.Location = New System.Drawing.Point(874, 233)
            Me.lblTani11.Name = "lblTani11"
            Me.lblTani11.Size = New System.Drawing.Size(52, 23)
            Me.lblTani11.TabIndex = 161
            Me.lblTani11.Text = "N"
            Me.lblTani11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            '
            'TextNum11
            '
            Me.TextNum11.BackColor = System.Drawing.SystemColors.Window
            Me.TextNum11.DecKeta = 2
            Me.TextNum11.ErrorCode = "ERR_R0002"
            Me.TextNum11.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.TextNum11.Location = New System.Drawing.Point(724, 233)
            Me.TextNum11.MaxLength = 9
            Me.TextNum11.MaxValue = New Decimal(New Integer() {99999999, 0, 0, 131072})
            Me.TextNum11.Name = "TextNum11"
            Me.TextNum11.Size = New System.Drawing.Size(144, 23)
            Me.TextNum11.StatusMessageCode = "STS_R0002"
            Me.TextNum11.TabIndex = 2
            Me.TextNum11.Text = "0"
            Me.TextNum11.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
            '
            'lblName11
            '
            Me.lblName11.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.lblName11.Location = New System.Drawing.Point(517, 233)
            Me.lblName11.Name = "lblName11"
            Me.lblName11.Size = New System.Drawing.Size(201, 23)
            Me.lblName11.TabIndex = 160
            Me.lblName11.Text = "External force:"
            Me.lblName11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            '
            'TextNum10
            '
            Me.TextNum10.BackColor = System.Drawing.SystemColors.Window
            Me.TextNum10.DecKeta = 3
            Me.TextNum10.ErrorCode = "ERR_R0006"
            Me.TextNum10.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.TextNum10.Location = New System.Drawing.Point(724, 262)
            Me.TextNum10.MaxLength = 5
            Me.TextNum10.MaxValue = New Decimal(New Integer() {9999, 0, 0, 196608})
            Me.TextNum10.Name = "TextNum10"
            Me.TextNum10.Size = New System.Drawing.Size(144, 23)
            Me.TextNum10.StatusMessageCode = "STS_R0006"
            Me.TextNum10.TabIndex = 3
            Me.TextNum10.Text = "0"
            Me.TextNum10.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
            '
            'lblName10
            '
            Me.lblName10.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.lblName10.Location = New System.Drawing.Point(517, 262)
            Me.lblName10.Name = "lblName10"
            Me.lblName10.Size = New System.Drawing.Size(201, 29)
            Me.lblName10.TabIndex = 163
            Me.lblName10.Text = "Friction coefficient of sliding surface:"
            Me.lblName10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            '
            'lblName09
            '
            Me.lblName09.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.lblName09.Location = New System.Drawing.Point(517, 291)
            Me.lblName09.Name = "lblName09"
            Me.lblName09.Size = New System.Drawing.Size(201, 23)
            Me.lblName09.TabIndex = 164
            Me.lblName09.Text = "Tilt angle:"
            Me.lblName09.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            '
            'TextNum09
            '
            Me.TextNum09.BackColor = System.Drawing.SystemColors.Window
            Me.TextNum09.DecKeta = 1
            Me.TextNum09.ErrorCode = "ERR_R0007"
            Me.TextNum09.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.TextNum09.Location = New System.Drawing.Point(724, 291)
            Me.TextNum09.MaxLength = 4
            Me.TextNum09.MaxValue = New Decimal(New Integer() {-194313216, 20, 0, 589824})
            Me.TextNum09.Name = "TextNum09"
            Me.TextNum09.Size = New System.Drawing.Size(144, 23)
            Me.TextNum09.StatusMessageCode = "STS_R0007"
            Me.TextNum09.TabIndex = 4
            Me.TextNum09.Text = "0"
            Me.TextNum09.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
            '
            'lblTani09
            '
            Me.lblTani09.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.lblTani09.Location = New System.Drawing.Point(874, 291)
            Me.lblTani09.Name = "lblTani09"
            Me.lblTani09.Size = New System.Drawing.Size(52, 23)
            Me.lblTani09.TabIndex = 166
            Me.lblTani09.Text = "N"
            Me.lblTani09.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            '
            'lblName00
            '
            Me.lblName00.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
            Me.lblName00.Location = New System.Drawing.Point(59, 375)
            Me.lblName00.Name = "lblName00"
            Me.lblName00.Size = New System.Drawing.Size(102, 23)
            Me.lblName00.TabIndex = 167
            Me.lblName00.Text = "Wheel"
            Me.lblName00.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            '
            'frmOMS1M11
            '
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
            Me.ClientSize = New System.Drawing.Size(1018, 708)
            Me.Controls.Add(Me.Label8)
            Me.Controls.Add(Me.lblName00)
            Me.Controls.Add(Me.Label1)
            Me.Controls.Add(Me.lblTani09)
            Me.Controls.Add(Me.TextNum09)
            Me.Controls.Add(Me.lblName09)
            Me.Controls.Add(Me.TextNum10)
            Me.Controls.Add(Me.lblName10)
            Me.Controls.Add(Me.lblTani11)
            Me.Controls.Add(Me.TextNum11)
            Me.Controls.Add(Me.lblName11)
            Me.Controls.Add(Me.lblTani08)
            Me.Controls.Add(Me.TextNum08)
            Me.Controls.Add(Me.lblName08)
            Me.Controls.Add(Me.TextNum07)
            Me.Controls.Add(Me.lblName07)
            Me.Controls.Add(Me.TextNum06)
            Me.Controls.Add(Me.lblName06)
            Me.Controls.Add(Me.Label6)
            Me.Controls.Add(Me.GroupBox4)
            Me.Controls.Add(Me.lblOtherInertia)
            Me.Controls.Add(Me.lblTani13)
            Me.Controls.Add(Me.GroupBox3)
            Me.Controls.Add(Me.Label9)
            Me.Controls.Add(Me.lblTani03)
            Me.Controls.Add(Me.Label4)
            Me.Controls.Add(Me.lblTani04)
            Me.Controls.Add(Me.lblTani02)
            Me.Controls.Add(Me.GroupBox1)
            Me.Controls.Add(Me.Label19)
            Me.Controls.Add(Me.Label18)
            Me.Controls.Add(Me.Label16)
            Me.Controls.Add(Me.TextNum03)
            Me.Controls.Add(Me.lblName03)
            Me.Controls.Add(Me.lblTani05)
            Me.Controls.Add(Me.btnInertia)
            Me.Controls.Add(Me.lblName05)
            Me.Controls.Add(Me.TextNum05)
            Me.Controls.Add(Me.lblName14)
            Me.Controls.Add(Me.cboMaterial)
            Me.Controls.Add(Me.lblName04)
            Me.Controls.Add(Me.TextNum04)
            Me.Controls.Add(Me.btnNext)
            Me.Controls.Add(Me.btnBack)
            Me.Controls.Add(Me.lblName02)
            Me.Controls.Add(Me.TextNum02)
            Me.Controls.Add(Me.lblName13)
            Me.Controls.Add(Me.PictureBox1)
            Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
            Me.Name = "frmOMS1M11"
            Me.ProgramId = "OMS1M11"
            Me.Text = "モーター選定－インデックステーブル緒元入力"
            Me.Controls.SetChildIndex(Me.PictureBox1, 0)
            Me.Controls.SetChildIndex(Me.lblName13, 0)
            Me.Controls.SetChildIndex(Me.TextNum02, 0)
            Me.Controls.SetChildIndex(Me.lblName02, 0)
            Me.Controls.SetChildIndex(Me.btnBack, 0)
            Me.Controls.SetChildIndex(Me.btnNext, 0)
            Me.Controls.SetChildIndex(Me.TextNum04, 0)
            Me.Controls.SetChildIndex(Me.lblName04, 0)
            Me.Controls.SetChildIndex(Me.cboMaterial, 0)
            Me.Controls.SetChildIndex(Me.lblName14, 0)
            Me.Controls.SetChildIndex(Me.TextNum05, 0)
            Me.Controls.SetChildIndex(Me.lblName05, 0)
            Me.Controls.SetChildIndex(Me.btnInertia, 0)
            Me.Controls.SetChildIndex(Me.lblTani05, 0)
            Me.Controls.SetChildIndex(Me.lblName03, 0)
            Me.Controls.SetChildIndex(Me.TextNum03, 0)
            Me.Controls.SetChildIndex(Me.Label16, 0)
            Me.Controls.SetChildIndex(Me.Label18, 0)
            Me.Controls.SetChildIndex(Me.Label19, 0)
            Me.Controls.SetChildIndex(Me.GroupBox1, 0)
            Me.Controls.SetChildIndex(Me.lblTani02, 0)
            Me.Controls.SetChildIndex(Me.lblTani04, 0)
            Me.Controls.SetChildIndex(Me.Label4, 0)
            Me.Controls.SetChildIndex(Me.lblTani03, 0)
            Me.Controls.SetChildIndex(Me.Label9, 0)
            Me.Controls.SetChildIndex(Me.GroupBox3, 0)
            Me.Controls.SetChildIndex(Me.lblTani13, 0)
            Me.Controls.SetChildIndex(Me.lblOtherInertia, 0)
            Me.Controls.SetChildIndex(Me.GroupBox4, 0)
            Me.Controls.SetChildIndex(Me.Label6, 0)
            Me.Controls.SetChildIndex(Me.lblName06, 0)
            Me.Controls.SetChildIndex(Me.TextNum06, 0)
            Me.Controls.SetChildIndex(Me.lblName07, 0)
            Me.Controls.SetChildIndex(Me.TextNum07, 0)
            Me.Controls.SetChildIndex(Me.lblName08, 0)
            Me.Controls.SetChildIndex(Me.TextNum08, 0)
            Me.Controls.SetChildIndex(Me.lblTani08, 0)
            Me.Controls.SetChildIndex(Me.lblName11, 0)
            Me.Controls.SetChildIndex(Me.TextNum11, 0)
            Me.Controls.SetChildIndex(Me.lblTani11, 0)
            Me.Controls.SetChildIndex(Me.lblName10, 0)
            Me.Controls.SetChildIndex(Me.TextNum10, 0)
            Me.Controls.SetChildIndex(Me.lblName09, 0)
            Me.Controls.SetChildIndex(Me.TextNum09, 0)
            Me.Controls.SetChildIndex(Me.lblTani09, 0)
            Me.Controls.SetChildIndex(Me.Label1, 0)
            Me.Controls.SetChildIndex(Me.lblName00, 0)
            Me.Controls.SetChildIndex(Me.Label8, 0)
            Me.GroupBox1.ResumeLayout(False)
            Me.grpDentatsu.ResumeLayout(False)
            Me.grpDentatsu.PerformLayout()
            CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
            Me.GroupBox3.ResumeLayout(False)
            Me.GroupBox4.ResumeLayout(False)
            Me.GroupBox4.PerformLayout()
            Me.ResumeLayout(False)
            Me.PerformLayout()

        End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents grpDentatsu As System.Windows.Forms.GroupBox
    Friend WithEvents radDentatsu1 As ctlRadioButton
    Friend WithEvents radDentatsu0 As ctlRadioButton
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents TextNum03 As ctlNumberBox
    Friend WithEvents lblName03 As System.Windows.Forms.Label
    Friend WithEvents lblTani05 As System.Windows.Forms.Label
    Friend WithEvents btnInertia As System.Windows.Forms.Button
    Friend WithEvents lblName05 As System.Windows.Forms.Label
    Friend WithEvents TextNum05 As ctlNumberBox
    Friend WithEvents lblName14 As System.Windows.Forms.Label
    Friend WithEvents cboMaterial As ctlComboBox
    Friend WithEvents lblName04 As System.Windows.Forms.Label
    Friend WithEvents TextNum04 As ctlNumberBox
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents btnBack As System.Windows.Forms.Button
    Friend WithEvents lblName02 As System.Windows.Forms.Label
    Friend WithEvents TextNum02 As ctlNumberBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lblName13 As System.Windows.Forms.Label
    Friend WithEvents lblTani02 As System.Windows.Forms.Label
    Friend WithEvents lblTani04 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblTani03 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents lblCalcComment As System.Windows.Forms.Label
    Friend WithEvents btnCalcTransmission As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents lblReducation As ctlLabelText
    Friend WithEvents lblName17 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents lblInertia As ctlLabelText
    Friend WithEvents lblName16 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents lblLoad As ctlLabelText
    Friend WithEvents lblName15 As System.Windows.Forms.Label
    Friend WithEvents lblOtherInertia As ctlLabelText
    Friend WithEvents lblTani13 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents rdoWheel1 As ctlRadioButton
    Friend WithEvents rdoWheel0 As ctlRadioButton
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TextNum06 As ctlNumberBox
    Friend WithEvents lblName06 As System.Windows.Forms.Label
    Friend WithEvents TextNum07 As ctlNumberBox
    Friend WithEvents lblName07 As System.Windows.Forms.Label
    Friend WithEvents lblTani08 As System.Windows.Forms.Label
    Friend WithEvents TextNum08 As ctlNumberBox
    Friend WithEvents lblName08 As System.Windows.Forms.Label
    Friend WithEvents lblTani11 As System.Windows.Forms.Label
    Friend WithEvents TextNum11 As ctlNumberBox
    Friend WithEvents lblName11 As System.Windows.Forms.Label
    Friend WithEvents TextNum10 As ctlNumberBox
    Friend WithEvents lblName10 As System.Windows.Forms.Label
    Friend WithEvents lblName09 As System.Windows.Forms.Label
    Friend WithEvents TextNum09 As ctlNumberBox
    Friend WithEvents lblTani09 As System.Windows.Forms.Label
    Friend WithEvents lblName00 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lblLoadMessage As System.Windows.Forms.Label
End Class
