<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmJALNOTIA1M03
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmJALNOTIA1M03))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lblCalcComment = New System.Windows.Forms.Label()
        Me.btnCalcTransmission = New System.Windows.Forms.Button()
        Me.grpDentatsu = New System.Windows.Forms.GroupBox()
        Me.radDentatsu1 = New ctlRadioButton()
        Me.radDentatsu0 = New ctlRadioButton()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.TextNum09 = New ctlNumberBox()
        Me.lblName08 = New System.Windows.Forms.Label()
        Me.TextNum10 = New ctlNumberBox()
        Me.lblName09 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.TextNum07 = New ctlNumberBox()
        Me.lblName05 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.btnInertia = New System.Windows.Forms.Button()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.lblName11 = New System.Windows.Forms.Label()
        Me.TextNum05 = New ctlNumberBox()
        Me.lblName14 = New System.Windows.Forms.Label()
        Me.cboMaterial = New ctlComboBox()
        Me.lblName03 = New System.Windows.Forms.Label()
        Me.TextNum04 = New ctlNumberBox()
        Me.btnNext = New System.Windows.Forms.Button()
        Me.btnBack = New System.Windows.Forms.Button()
        Me.lblName02 = New System.Windows.Forms.Label()
        Me.TextNum02 = New ctlNumberBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.TextNum11 = New ctlNumberBox()
        Me.lblName07 = New System.Windows.Forms.Label()
        Me.TextNum08 = New ctlNumberBox()
        Me.lblName06 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TextNum03 = New ctlNumberBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.radMode0 = New ctlRadioButton()
        Me.radMode1 = New ctlRadioButton()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TextNum06 = New ctlNumberBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.lblLoadMessage = New System.Windows.Forms.Label()
        Me.lblReducation = New ctlLabelText()
        Me.lblName17 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.lblInertia = New ctlLabelText()
        Me.lblName16 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.lblLoad = New ctlLabelText()
        Me.lblName15 = New System.Windows.Forms.Label()
        Me.lblOtherInertia = New ctlLabelText()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.lblName10 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.grpDentatsu.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblCalcComment)
        Me.GroupBox1.Controls.Add(Me.btnCalcTransmission)
        Me.GroupBox1.Controls.Add(Me.grpDentatsu)
        Me.GroupBox1.Location = New System.Drawing.Point(490, 40)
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
        Me.lblCalcComment.TabIndex = 100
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
        Me.radDentatsu0.TabIndex = 0
        Me.radDentatsu0.TabStop = True
        Me.radDentatsu0.Text = "Not equipped"
        Me.radDentatsu0.UseVisualStyleBackColor = True
        '
        'Label26
        '
        Me.Label26.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label26.Location = New System.Drawing.Point(904, 283)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(57, 23)
        Me.Label26.TabIndex = 103
        Me.Label26.Text = "deg"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextNum09
        '
        Me.TextNum09.BackColor = System.Drawing.SystemColors.Window
        Me.TextNum09.DecKeta = 1
        Me.TextNum09.ErrorCode = "ERR_R0007"
        Me.TextNum09.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextNum09.Location = New System.Drawing.Point(754, 283)
        Me.TextNum09.MaxLength = 4
        Me.TextNum09.MaxValue = New Decimal(New Integer() {90, 0, 0, 0})
        Me.TextNum09.Name = "TextNum09"
        Me.TextNum09.Size = New System.Drawing.Size(144, 23)
        Me.TextNum09.StatusMessageCode = "STS_R0007"
        Me.TextNum09.TabIndex = 4
        Me.TextNum09.Text = "0"
        Me.TextNum09.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblName08
        '
        Me.lblName08.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblName08.Location = New System.Drawing.Point(504, 283)
        Me.lblName08.Name = "lblName08"
        Me.lblName08.Size = New System.Drawing.Size(216, 23)
        Me.lblName08.TabIndex = 101
        Me.lblName08.Text = "Tilt angle:"
        Me.lblName08.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextNum10
        '
        Me.TextNum10.BackColor = System.Drawing.SystemColors.Window
        Me.TextNum10.DecKeta = 3
        Me.TextNum10.ErrorCode = "ERR_R0006"
        Me.TextNum10.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextNum10.Location = New System.Drawing.Point(754, 250)
        Me.TextNum10.MaxLength = 5
        Me.TextNum10.MaxValue = New Decimal(New Integer() {9999, 0, 0, 196608})
        Me.TextNum10.Name = "TextNum10"
        Me.TextNum10.Size = New System.Drawing.Size(144, 23)
        Me.TextNum10.StatusMessageCode = "STS_R0006"
        Me.TextNum10.TabIndex = 3
        Me.TextNum10.Text = "0"
        Me.TextNum10.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblName09
        '
        Me.lblName09.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblName09.Location = New System.Drawing.Point(504, 245)
        Me.lblName09.Name = "lblName09"
        Me.lblName09.Size = New System.Drawing.Size(216, 33)
        Me.lblName09.TabIndex = 99
        Me.lblName09.Text = "Friction coefficient of sliding surface:"
        Me.lblName09.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.Color.Black
        Me.Label19.Location = New System.Drawing.Point(176, 612)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(108, 1)
        Me.Label19.TabIndex = 91
        Me.Label19.Text = "Label19"
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.Color.Black
        Me.Label18.Location = New System.Drawing.Point(176, 376)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(108, 1)
        Me.Label18.TabIndex = 90
        Me.Label18.Text = "Label18"
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label17.Location = New System.Drawing.Point(64, 404)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(100, 23)
        Me.Label17.TabIndex = 89
        Me.Label17.Text = "Pulley"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.Color.Black
        Me.Label16.Location = New System.Drawing.Point(176, 376)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(1, 236)
        Me.Label16.TabIndex = 88
        Me.Label16.Text = "Label16"
        '
        'TextNum07
        '
        Me.TextNum07.AllowZero = False
        Me.TextNum07.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TextNum07.DecKeta = 2
        Me.TextNum07.ErrorCode = "ERR_R0098"
        Me.TextNum07.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextNum07.Location = New System.Drawing.Point(288, 580)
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
        'lblName05
        '
        Me.lblName05.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblName05.Location = New System.Drawing.Point(184, 580)
        Me.lblName05.Name = "lblName05"
        Me.lblName05.Size = New System.Drawing.Size(100, 23)
        Me.lblName05.TabIndex = 86
        Me.lblName05.Text = "Efficiency:"
        Me.lblName05.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label14.Location = New System.Drawing.Point(396, 484)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(96, 23)
        Me.Label14.TabIndex = 84
        Me.Label14.Text = "X10^3･kg/m^3"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnInertia
        '
        Me.btnInertia.Location = New System.Drawing.Point(504, 382)
        Me.btnInertia.Name = "btnInertia"
        Me.btnInertia.Size = New System.Drawing.Size(146, 34)
        Me.btnInertia.TabIndex = 5
        Me.btnInertia.Text = "Moment of inertia calculation"
        Me.btnInertia.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label12.Location = New System.Drawing.Point(904, 217)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(57, 23)
        Me.Label12.TabIndex = 81
        Me.Label12.Text = "N"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label11.Location = New System.Drawing.Point(904, 184)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(57, 23)
        Me.Label11.TabIndex = 80
        Me.Label11.Text = "kg"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblName11
        '
        Me.lblName11.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblName11.Location = New System.Drawing.Point(184, 484)
        Me.lblName11.Name = "lblName11"
        Me.lblName11.Size = New System.Drawing.Size(100, 23)
        Me.lblName11.TabIndex = 79
        Me.lblName11.Text = "Density:"
        Me.lblName11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextNum05
        '
        Me.TextNum05.AllowZero = False
        Me.TextNum05.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TextNum05.DecKeta = 2
        Me.TextNum05.ErrorCode = "ERR_R0004"
        Me.TextNum05.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextNum05.Location = New System.Drawing.Point(288, 484)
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
        Me.lblName14.Location = New System.Drawing.Point(184, 452)
        Me.lblName14.Name = "lblName14"
        Me.lblName14.Size = New System.Drawing.Size(100, 23)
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
        Me.cboMaterial.Location = New System.Drawing.Point(288, 452)
        Me.cboMaterial.Name = "cboMaterial"
        Me.cboMaterial.Size = New System.Drawing.Size(144, 24)
        Me.cboMaterial.StatusMessageCode = "STS0010"
        Me.cboMaterial.TabIndex = 9
        Me.cboMaterial.Value = ""
        '
        'lblName03
        '
        Me.lblName03.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblName03.Location = New System.Drawing.Point(184, 420)
        Me.lblName03.Name = "lblName03"
        Me.lblName03.Size = New System.Drawing.Size(100, 23)
        Me.lblName03.TabIndex = 73
        Me.lblName03.Text = "Width:"
        Me.lblName03.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextNum04
        '
        Me.TextNum04.AllowZero = False
        Me.TextNum04.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TextNum04.DecKeta = 2
        Me.TextNum04.ErrorCode = "ERR_R0003"
        Me.TextNum04.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextNum04.Location = New System.Drawing.Point(288, 420)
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
        Me.btnNext.TabIndex = 15
        Me.btnNext.Text = "Next＞＞"
        Me.btnNext.UseVisualStyleBackColor = True
        '
        'btnBack
        '
        Me.btnBack.Location = New System.Drawing.Point(732, 632)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.Size = New System.Drawing.Size(110, 40)
        Me.btnBack.TabIndex = 16
        Me.btnBack.Text = "＜＜Back"
        Me.btnBack.UseVisualStyleBackColor = True
        '
        'lblName02
        '
        Me.lblName02.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblName02.Location = New System.Drawing.Point(184, 388)
        Me.lblName02.Name = "lblName02"
        Me.lblName02.Size = New System.Drawing.Size(100, 23)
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
        Me.TextNum02.Location = New System.Drawing.Point(288, 388)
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
        Me.PictureBox1.Location = New System.Drawing.Point(32, 84)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(386, 345)
        Me.PictureBox1.TabIndex = 65
        Me.PictureBox1.TabStop = False
        '
        'TextNum11
        '
        Me.TextNum11.BackColor = System.Drawing.SystemColors.Window
        Me.TextNum11.DecKeta = 2
        Me.TextNum11.ErrorCode = "ERR_R0002"
        Me.TextNum11.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextNum11.Location = New System.Drawing.Point(754, 217)
        Me.TextNum11.MaxLength = 9
        Me.TextNum11.MaxValue = New Decimal(New Integer() {99999999, 0, 0, 131072})
        Me.TextNum11.Name = "TextNum11"
        Me.TextNum11.Size = New System.Drawing.Size(144, 23)
        Me.TextNum11.StatusMessageCode = "STS_R0002"
        Me.TextNum11.TabIndex = 2
        Me.TextNum11.Text = "0"
        Me.TextNum11.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblName07
        '
        Me.lblName07.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblName07.Location = New System.Drawing.Point(504, 217)
        Me.lblName07.Name = "lblName07"
        Me.lblName07.Size = New System.Drawing.Size(216, 23)
        Me.lblName07.TabIndex = 61
        Me.lblName07.Text = "External force:"
        Me.lblName07.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextNum08
        '
        Me.TextNum08.AllowZero = False
        Me.TextNum08.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TextNum08.DecKeta = 2
        Me.TextNum08.ErrorCode = "ERR_R0001"
        Me.TextNum08.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextNum08.Location = New System.Drawing.Point(754, 184)
        Me.TextNum08.MaxLength = 8
        Me.TextNum08.MaxValue = New Decimal(New Integer() {9999999, 0, 0, 131072})
        Me.TextNum08.MinValue = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.TextNum08.Name = "TextNum08"
        Me.TextNum08.Size = New System.Drawing.Size(144, 23)
        Me.TextNum08.StatusMessageCode = "STS_R0001"
        Me.TextNum08.TabIndex = 1
        Me.TextNum08.Text = "0"
        Me.TextNum08.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblName06
        '
        Me.lblName06.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblName06.Location = New System.Drawing.Point(504, 184)
        Me.lblName06.Name = "lblName06"
        Me.lblName06.Size = New System.Drawing.Size(216, 23)
        Me.lblName06.TabIndex = 59
        Me.lblName06.Text = "Total mass of belt and load:"
        Me.lblName06.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(436, 388)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(52, 23)
        Me.Label1.TabIndex = 111
        Me.Label1.Text = "mm"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(436, 420)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(52, 23)
        Me.Label2.TabIndex = 112
        Me.Label2.Text = "mm"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(32, 428)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(144, 1)
        Me.Label4.TabIndex = 114
        Me.Label4.Text = "Label4"
        '
        'TextNum03
        '
        Me.TextNum03.AllowZero = False
        Me.TextNum03.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TextNum03.DecKeta = 2
        Me.TextNum03.ErrorCode = "ERR_R0008"
        Me.TextNum03.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextNum03.Location = New System.Drawing.Point(288, 516)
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
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.Location = New System.Drawing.Point(184, 516)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(100, 23)
        Me.Label3.TabIndex = 116
        Me.Label3.Text = "Mass:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.Location = New System.Drawing.Point(436, 516)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(52, 23)
        Me.Label5.TabIndex = 117
        Me.Label5.Text = "kg"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.radMode0)
        Me.GroupBox2.Controls.Add(Me.radMode1)
        Me.GroupBox2.Location = New System.Drawing.Point(16, 452)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(144, 84)
        Me.GroupBox2.TabIndex = 6
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Pulley Calculation"
        '
        'radMode0
        '
        Me.radMode0.AutoSize = True
        Me.radMode0.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.radMode0.Location = New System.Drawing.Point(32, 58)
        Me.radMode0.Name = "radMode0"
        Me.radMode0.NotFocusedBackColor = System.Drawing.Color.Silver
        Me.radMode0.Size = New System.Drawing.Size(53, 17)
        Me.radMode0.TabIndex = 1
        Me.radMode0.TabStop = True
        Me.radMode0.Text = "Mass"
        Me.radMode0.UseVisualStyleBackColor = True
        '
        'radMode1
        '
        Me.radMode1.AutoSize = True
        Me.radMode1.Checked = True
        Me.radMode1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.radMode1.Location = New System.Drawing.Point(32, 30)
        Me.radMode1.Name = "radMode1"
        Me.radMode1.NotFocusedBackColor = System.Drawing.Color.Silver
        Me.radMode1.Size = New System.Drawing.Size(74, 17)
        Me.radMode1.TabIndex = 0
        Me.radMode1.TabStop = True
        Me.radMode1.Text = "Density"
        Me.radMode1.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label8.Location = New System.Drawing.Point(184, 548)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(100, 23)
        Me.Label8.TabIndex = 120
        Me.Label8.Text = "Quantity:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextNum06
        '
        Me.TextNum06.AllowZero = False
        Me.TextNum06.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TextNum06.DecKeta = 0
        Me.TextNum06.ErrorCode = "ERR_R0009"
        Me.TextNum06.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextNum06.Location = New System.Drawing.Point(288, 548)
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
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("ＭＳ ゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label7.Location = New System.Drawing.Point(341, 265)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(84, 19)
        Me.Label7.TabIndex = 121
        Me.Label7.Text = "Angle"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("ＭＳ ゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label9.Location = New System.Drawing.Point(153, 284)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(67, 23)
        Me.Label9.TabIndex = 122
        Me.Label9.Text = "Transfer Mechanism"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.lblLoadMessage)
        Me.GroupBox3.Controls.Add(Me.lblReducation)
        Me.GroupBox3.Controls.Add(Me.lblName17)
        Me.GroupBox3.Controls.Add(Me.Label31)
        Me.GroupBox3.Controls.Add(Me.lblInertia)
        Me.GroupBox3.Controls.Add(Me.lblName16)
        Me.GroupBox3.Controls.Add(Me.Label30)
        Me.GroupBox3.Controls.Add(Me.lblLoad)
        Me.GroupBox3.Controls.Add(Me.lblName15)
        Me.GroupBox3.Location = New System.Drawing.Point(490, 472)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(454, 131)
        Me.GroupBox3.TabIndex = 14
        Me.GroupBox3.TabStop = False
        '
        'lblLoadMessage
        '
        Me.lblLoadMessage.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblLoadMessage.Location = New System.Drawing.Point(6, 89)
        Me.lblLoadMessage.Name = "lblLoadMessage"
        Me.lblLoadMessage.Size = New System.Drawing.Size(438, 32)
        Me.lblLoadMessage.TabIndex = 118
        Me.lblLoadMessage.Text = "※ load torque and load moment of inertia is the value you converted to the primar" & _
    "y side."
        Me.lblLoadMessage.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblReducation
        '
        Me.lblReducation.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblReducation.Location = New System.Drawing.Point(186, 18)
        Me.lblReducation.Name = "lblReducation"
        Me.lblReducation.Size = New System.Drawing.Size(142, 23)
        Me.lblReducation.TabIndex = 117
        Me.lblReducation.Text = "S9999.99E"
        Me.lblReducation.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblName17
        '
        Me.lblName17.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblName17.Location = New System.Drawing.Point(6, 16)
        Me.lblName17.Name = "lblName17"
        Me.lblName17.Size = New System.Drawing.Size(162, 26)
        Me.lblName17.TabIndex = 116
        Me.lblName17.Text = "Reduction ratio:"
        Me.lblName17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label31
        '
        Me.Label31.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label31.Location = New System.Drawing.Point(343, 66)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(101, 23)
        Me.Label31.TabIndex = 115
        Me.Label31.Text = "X10^-4･kg･m^2"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblInertia
        '
        Me.lblInertia.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblInertia.Location = New System.Drawing.Point(209, 66)
        Me.lblInertia.Name = "lblInertia"
        Me.lblInertia.Size = New System.Drawing.Size(119, 23)
        Me.lblInertia.TabIndex = 114
        Me.lblInertia.Text = "S99999999.99E"
        Me.lblInertia.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblName16
        '
        Me.lblName16.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblName16.Location = New System.Drawing.Point(6, 64)
        Me.lblName16.Name = "lblName16"
        Me.lblName16.Size = New System.Drawing.Size(192, 26)
        Me.lblName16.TabIndex = 113
        Me.lblName16.Text = "Moment of inertia:"
        Me.lblName16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label30
        '
        Me.Label30.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label30.Location = New System.Drawing.Point(343, 43)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(52, 23)
        Me.Label30.TabIndex = 112
        Me.Label30.Text = "N･m"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblLoad
        '
        Me.lblLoad.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblLoad.Location = New System.Drawing.Point(186, 43)
        Me.lblLoad.Name = "lblLoad"
        Me.lblLoad.Size = New System.Drawing.Size(142, 23)
        Me.lblLoad.TabIndex = 111
        Me.lblLoad.Text = "S9999.99E"
        Me.lblLoad.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblName15
        '
        Me.lblName15.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblName15.Location = New System.Drawing.Point(6, 43)
        Me.lblName15.Name = "lblName15"
        Me.lblName15.Size = New System.Drawing.Size(206, 23)
        Me.lblName15.TabIndex = 110
        Me.lblName15.Text = "Load torque:"
        Me.lblName15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblOtherInertia
        '
        Me.lblOtherInertia.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblOtherInertia.Location = New System.Drawing.Point(685, 352)
        Me.lblOtherInertia.Name = "lblOtherInertia"
        Me.lblOtherInertia.Size = New System.Drawing.Size(144, 23)
        Me.lblOtherInertia.TabIndex = 126
        Me.lblOtherInertia.Text = "9XXXXXXXX.XXX"
        Me.lblOtherInertia.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label13.Location = New System.Drawing.Point(835, 354)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(109, 23)
        Me.Label13.TabIndex = 125
        Me.Label13.Text = "X10^-4･kg･m^2"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblName10
        '
        Me.lblName10.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblName10.Location = New System.Drawing.Point(504, 348)
        Me.lblName10.Name = "lblName10"
        Me.lblName10.Size = New System.Drawing.Size(216, 33)
        Me.lblName10.TabIndex = 124
        Me.lblName10.Text = "Other moment of inertia:"
        Me.lblName10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("ＭＳ ゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label6.Location = New System.Drawing.Point(55, 269)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(89, 11)
        Me.Label6.TabIndex = 127
        Me.Label6.Text = "Secondary side"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("ＭＳ ゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label10.Location = New System.Drawing.Point(244, 216)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(101, 20)
        Me.Label10.TabIndex = 128
        Me.Label10.Text = "The primary side"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'frmJALNOTIA1M03
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(1018, 708)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.lblOtherInertia)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.lblName10)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.TextNum06)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TextNum03)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label26)
        Me.Controls.Add(Me.TextNum09)
        Me.Controls.Add(Me.lblName08)
        Me.Controls.Add(Me.TextNum10)
        Me.Controls.Add(Me.lblName09)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.TextNum07)
        Me.Controls.Add(Me.lblName05)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.btnInertia)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.lblName11)
        Me.Controls.Add(Me.TextNum05)
        Me.Controls.Add(Me.lblName14)
        Me.Controls.Add(Me.cboMaterial)
        Me.Controls.Add(Me.lblName03)
        Me.Controls.Add(Me.TextNum04)
        Me.Controls.Add(Me.btnNext)
        Me.Controls.Add(Me.btnBack)
        Me.Controls.Add(Me.lblName02)
        Me.Controls.Add(Me.TextNum02)
        Me.Controls.Add(Me.TextNum11)
        Me.Controls.Add(Me.lblName07)
        Me.Controls.Add(Me.TextNum08)
        Me.Controls.Add(Me.lblName06)
        Me.Controls.Add(Me.PictureBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmJALNOTIA1M03"
        Me.ProgramId = "JALNOTIA1M03"
        Me.Text = "モーター選定－ベルト諸元入力"
        Me.Controls.SetChildIndex(Me.PictureBox1, 0)
        Me.Controls.SetChildIndex(Me.lblName06, 0)
        Me.Controls.SetChildIndex(Me.TextNum08, 0)
        Me.Controls.SetChildIndex(Me.lblName07, 0)
        Me.Controls.SetChildIndex(Me.TextNum11, 0)
        Me.Controls.SetChildIndex(Me.TextNum02, 0)
        Me.Controls.SetChildIndex(Me.lblName02, 0)
        Me.Controls.SetChildIndex(Me.btnBack, 0)
        Me.Controls.SetChildIndex(Me.btnNext, 0)
        Me.Controls.SetChildIndex(Me.TextNum04, 0)
        Me.Controls.SetChildIndex(Me.lblName03, 0)
        Me.Controls.SetChildIndex(Me.cboMaterial, 0)
        Me.Controls.SetChildIndex(Me.lblName14, 0)
        Me.Controls.SetChildIndex(Me.TextNum05, 0)
        Me.Controls.SetChildIndex(Me.lblName11, 0)
        Me.Controls.SetChildIndex(Me.Label11, 0)
        Me.Controls.SetChildIndex(Me.Label12, 0)
        Me.Controls.SetChildIndex(Me.btnInertia, 0)
        Me.Controls.SetChildIndex(Me.Label14, 0)
        Me.Controls.SetChildIndex(Me.lblName05, 0)
        Me.Controls.SetChildIndex(Me.TextNum07, 0)
        Me.Controls.SetChildIndex(Me.Label16, 0)
        Me.Controls.SetChildIndex(Me.Label17, 0)
        Me.Controls.SetChildIndex(Me.Label18, 0)
        Me.Controls.SetChildIndex(Me.Label19, 0)
        Me.Controls.SetChildIndex(Me.lblName09, 0)
        Me.Controls.SetChildIndex(Me.TextNum10, 0)
        Me.Controls.SetChildIndex(Me.lblName08, 0)
        Me.Controls.SetChildIndex(Me.TextNum09, 0)
        Me.Controls.SetChildIndex(Me.Label26, 0)
        Me.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.Label4, 0)
        Me.Controls.SetChildIndex(Me.TextNum03, 0)
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.Controls.SetChildIndex(Me.Label5, 0)
        Me.Controls.SetChildIndex(Me.GroupBox2, 0)
        Me.Controls.SetChildIndex(Me.TextNum06, 0)
        Me.Controls.SetChildIndex(Me.Label8, 0)
        Me.Controls.SetChildIndex(Me.Label7, 0)
        Me.Controls.SetChildIndex(Me.Label9, 0)
        Me.Controls.SetChildIndex(Me.GroupBox3, 0)
        Me.Controls.SetChildIndex(Me.lblName10, 0)
        Me.Controls.SetChildIndex(Me.Label13, 0)
        Me.Controls.SetChildIndex(Me.lblOtherInertia, 0)
        Me.Controls.SetChildIndex(Me.Label6, 0)
        Me.Controls.SetChildIndex(Me.Label10, 0)
        Me.GroupBox1.ResumeLayout(False)
        Me.grpDentatsu.ResumeLayout(False)
        Me.grpDentatsu.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents grpDentatsu As System.Windows.Forms.GroupBox
    Friend WithEvents radDentatsu1 As ctlRadioButton
    Friend WithEvents radDentatsu0 As ctlRadioButton
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents TextNum09 As ctlNumberBox
    Friend WithEvents lblName08 As System.Windows.Forms.Label
    Friend WithEvents TextNum10 As ctlNumberBox
    Friend WithEvents lblName09 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents TextNum07 As ctlNumberBox
    Friend WithEvents lblName05 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents btnInertia As System.Windows.Forms.Button
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents lblName11 As System.Windows.Forms.Label
    Friend WithEvents TextNum05 As ctlNumberBox
    Friend WithEvents lblName14 As System.Windows.Forms.Label
    Friend WithEvents cboMaterial As ctlComboBox
    Friend WithEvents lblName03 As System.Windows.Forms.Label
    Friend WithEvents TextNum04 As ctlNumberBox
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents btnBack As System.Windows.Forms.Button
    Friend WithEvents lblName02 As System.Windows.Forms.Label
    Friend WithEvents TextNum02 As ctlNumberBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents TextNum11 As ctlNumberBox
    Friend WithEvents lblName07 As System.Windows.Forms.Label
    Friend WithEvents TextNum08 As ctlNumberBox
    Friend WithEvents lblName06 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TextNum03 As ctlNumberBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents radMode0 As ctlRadioButton
    Friend WithEvents radMode1 As ctlRadioButton
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TextNum06 As ctlNumberBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents lblInertia As ctlLabelText
    Friend WithEvents lblName16 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents lblLoad As ctlLabelText
    Friend WithEvents lblName15 As System.Windows.Forms.Label
    Friend WithEvents lblReducation As ctlLabelText
    Friend WithEvents lblName17 As System.Windows.Forms.Label
    Friend WithEvents lblOtherInertia As ctlLabelText
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents lblName10 As System.Windows.Forms.Label
    Friend WithEvents lblCalcComment As System.Windows.Forms.Label
    Friend WithEvents btnCalcTransmission As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents lblLoadMessage As System.Windows.Forms.Label
End Class
