<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmJALNOTIA1M02
    Inherits BRITETIX.BaseForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmJALNOTIA1M02))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lblCalcComment = New System.Windows.Forms.Label()
        Me.btnCalcTransmission = New System.Windows.Forms.Button()
        Me.grpDentatsu = New System.Windows.Forms.GroupBox()
        Me.radDentatsu1 = New BRITETIX.ctlRadioButton()
        Me.radDentatsu0 = New BRITETIX.ctlRadioButton()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.TextNum08 = New BRITETIX.ctlNumberBox()
        Me.lblName08 = New System.Windows.Forms.Label()
        Me.TextNum09 = New BRITETIX.ctlNumberBox()
        Me.lblName09 = New System.Windows.Forms.Label()
        Me.lblName13 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.TextNum12 = New BRITETIX.ctlNumberBox()
        Me.TextNum13 = New BRITETIX.ctlNumberBox()
        Me.lblName12 = New System.Windows.Forms.Label()
        Me.cboF0 = New BRITETIX.ctlComboBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.TextNum05 = New BRITETIX.ctlNumberBox()
        Me.lblName05 = New System.Windows.Forms.Label()
        Me.cboEfficiency = New BRITETIX.ctlComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.btnInertia = New System.Windows.Forms.Button()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.lblName11 = New System.Windows.Forms.Label()
        Me.TextNum11 = New BRITETIX.ctlNumberBox()
        Me.lblName14 = New System.Windows.Forms.Label()
        Me.cboMaterial = New BRITETIX.ctlComboBox()
        Me.lblName04 = New System.Windows.Forms.Label()
        Me.TextNum04 = New BRITETIX.ctlNumberBox()
        Me.lblName03 = New System.Windows.Forms.Label()
        Me.TextNum03 = New BRITETIX.ctlNumberBox()
        Me.btnNext = New System.Windows.Forms.Button()
        Me.btnBack = New System.Windows.Forms.Button()
        Me.lblName02 = New System.Windows.Forms.Label()
        Me.TextNum02 = New BRITETIX.ctlNumberBox()
        Me.lblName10 = New System.Windows.Forms.Label()
        Me.TextNum07 = New BRITETIX.ctlNumberBox()
        Me.lblName07 = New System.Windows.Forms.Label()
        Me.TextNum06 = New BRITETIX.ctlNumberBox()
        Me.lblName06 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.FileFToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EndXToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SonotaEToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpHToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.VersionVToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.lblLoadMessage = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.lblInertia = New BRITETIX.ctlLabelText()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.lblLoad = New BRITETIX.ctlLabelText()
        Me.lblName16 = New System.Windows.Forms.Label()
        Me.lblName15 = New System.Windows.Forms.Label()
        Me.lblReducation = New BRITETIX.ctlLabelText()
        Me.lblName17 = New System.Windows.Forms.Label()
        Me.lblOtherInertia = New BRITETIX.ctlLabelText()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.grpDentatsu.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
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
        Me.lblCalcComment.TabIndex = 98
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
        Me.radDentatsu0.BackColor = System.Drawing.Color.Silver
        Me.radDentatsu0.Checked = True
        Me.radDentatsu0.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.radDentatsu0.Location = New System.Drawing.Point(7, 24)
        Me.radDentatsu0.Name = "radDentatsu0"
        Me.radDentatsu0.NotFocusedBackColor = System.Drawing.Color.Silver
        Me.radDentatsu0.Size = New System.Drawing.Size(109, 17)
        Me.radDentatsu0.TabIndex = 0
        Me.radDentatsu0.TabStop = True
        Me.radDentatsu0.Text = "Not equipped"
        Me.radDentatsu0.UseVisualStyleBackColor = False
        '
        'Label26
        '
        Me.Label26.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label26.Location = New System.Drawing.Point(404, 552)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(80, 23)
        Me.Label26.TabIndex = 103
        Me.Label26.Text = "deg"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextNum08
        '
        Me.TextNum08.BackColor = System.Drawing.SystemColors.Window
        Me.TextNum08.DecKeta = 1
        Me.TextNum08.ErrorCode = "ERR_R0007"
        Me.TextNum08.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextNum08.Location = New System.Drawing.Point(256, 552)
        Me.TextNum08.MaxLength = 4
        Me.TextNum08.MaxValue = New Decimal(New Integer() {90, 0, 0, 0})
        Me.TextNum08.Name = "TextNum08"
        Me.TextNum08.Size = New System.Drawing.Size(144, 23)
        Me.TextNum08.StatusMessageCode = "STS_R0007"
        Me.TextNum08.TabIndex = 15
        Me.TextNum08.Text = "0"
        Me.TextNum08.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblName08
        '
        Me.lblName08.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblName08.Location = New System.Drawing.Point(12, 552)
        Me.lblName08.Name = "lblName08"
        Me.lblName08.Size = New System.Drawing.Size(240, 23)
        Me.lblName08.TabIndex = 101
        Me.lblName08.Text = "Tilt angle:"
        Me.lblName08.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextNum09
        '
        Me.TextNum09.BackColor = System.Drawing.SystemColors.Window
        Me.TextNum09.DecKeta = 3
        Me.TextNum09.ErrorCode = "ERR_R0006"
        Me.TextNum09.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextNum09.Location = New System.Drawing.Point(256, 520)
        Me.TextNum09.MaxLength = 5
        Me.TextNum09.MaxValue = New Decimal(New Integer() {9999, 0, 0, 196608})
        Me.TextNum09.Name = "TextNum09"
        Me.TextNum09.Size = New System.Drawing.Size(144, 23)
        Me.TextNum09.StatusMessageCode = "STS_R0006"
        Me.TextNum09.TabIndex = 14
        Me.TextNum09.Text = "0"
        Me.TextNum09.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblName09
        '
        Me.lblName09.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblName09.Location = New System.Drawing.Point(12, 515)
        Me.lblName09.Name = "lblName09"
        Me.lblName09.Size = New System.Drawing.Size(180, 33)
        Me.lblName09.TabIndex = 99
        Me.lblName09.Text = "Friction coefficient of sliding surface:"
        Me.lblName09.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblName13
        '
        Me.lblName13.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblName13.Location = New System.Drawing.Point(564, 461)
        Me.lblName13.Name = "lblName13"
        Me.lblName13.Size = New System.Drawing.Size(232, 33)
        Me.lblName13.TabIndex = 97
        Me.lblName13.Text = "Internal friction coefficient of preload nut:"
        Me.lblName13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label21
        '
        Me.Label21.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label21.Location = New System.Drawing.Point(948, 435)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(52, 23)
        Me.Label21.TabIndex = 95
        Me.Label21.Text = "N"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextNum12
        '
        Me.TextNum12.BackColor = System.Drawing.SystemColors.Window
        Me.TextNum12.DecKeta = 2
        Me.TextNum12.ErrorCode = "ERR_R0005"
        Me.TextNum12.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextNum12.Location = New System.Drawing.Point(800, 435)
        Me.TextNum12.MaxLength = 9
        Me.TextNum12.MaxValue = New Decimal(New Integer() {99999999, 0, 0, 131072})
        Me.TextNum12.Name = "TextNum12"
        Me.TextNum12.Size = New System.Drawing.Size(144, 23)
        Me.TextNum12.StatusMessageCode = "STS_R0005"
        Me.TextNum12.TabIndex = 12
        Me.TextNum12.Text = "0"
        Me.TextNum12.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TextNum13
        '
        Me.TextNum13.BackColor = System.Drawing.SystemColors.Window
        Me.TextNum13.DecKeta = 3
        Me.TextNum13.ErrorCode = "ERR_R0006"
        Me.TextNum13.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextNum13.Location = New System.Drawing.Point(800, 466)
        Me.TextNum13.MaxLength = 5
        Me.TextNum13.MaxValue = New Decimal(New Integer() {9999, 0, 0, 196608})
        Me.TextNum13.Name = "TextNum13"
        Me.TextNum13.Size = New System.Drawing.Size(144, 23)
        Me.TextNum13.StatusMessageCode = "STS_R0006"
        Me.TextNum13.TabIndex = 13
        Me.TextNum13.Text = "0"
        Me.TextNum13.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblName12
        '
        Me.lblName12.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblName12.Location = New System.Drawing.Point(696, 404)
        Me.lblName12.Name = "lblName12"
        Me.lblName12.Size = New System.Drawing.Size(100, 23)
        Me.lblName12.TabIndex = 93
        Me.lblName12.Text = "Preload:"
        Me.lblName12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboF0
        '
        Me.cboF0.ComboType = "予圧荷重"
        Me.cboF0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboF0.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cboF0.FormattingEnabled = True
        Me.cboF0.Location = New System.Drawing.Point(800, 403)
        Me.cboF0.Name = "cboF0"
        Me.cboF0.Size = New System.Drawing.Size(144, 24)
        Me.cboF0.StatusMessageCode = "STS0011"
        Me.cboF0.TabIndex = 11
        Me.cboF0.Value = ""
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.Color.Black
        Me.Label19.Location = New System.Drawing.Point(688, 397)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(108, 1)
        Me.Label19.TabIndex = 91
        Me.Label19.Text = "Label19"
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.Color.Black
        Me.Label18.Location = New System.Drawing.Point(688, 172)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(108, 1)
        Me.Label18.TabIndex = 90
        Me.Label18.Text = "Label18"
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label17.Location = New System.Drawing.Point(576, 300)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(100, 23)
        Me.Label17.TabIndex = 89
        Me.Label17.Text = "Screw Portion"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.Color.Black
        Me.Label16.Location = New System.Drawing.Point(688, 172)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(1, 226)
        Me.Label16.TabIndex = 88
        Me.Label16.Text = "Label16"
        '
        'TextNum05
        '
        Me.TextNum05.AllowZero = False
        Me.TextNum05.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TextNum05.DecKeta = 2
        Me.TextNum05.ErrorCode = "ERR_R0098"
        Me.TextNum05.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextNum05.Location = New System.Drawing.Point(800, 372)
        Me.TextNum05.MaxLength = 4
        Me.TextNum05.MaxValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.TextNum05.MinValue = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.TextNum05.Name = "TextNum05"
        Me.TextNum05.Size = New System.Drawing.Size(144, 23)
        Me.TextNum05.StatusMessageCode = "STS_R0098"
        Me.TextNum05.TabIndex = 10
        Me.TextNum05.Text = "0"
        Me.TextNum05.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblName05
        '
        Me.lblName05.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblName05.Location = New System.Drawing.Point(696, 355)
        Me.lblName05.Name = "lblName05"
        Me.lblName05.Size = New System.Drawing.Size(100, 23)
        Me.lblName05.TabIndex = 86
        Me.lblName05.Text = "Efficiency:"
        Me.lblName05.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboEfficiency
        '
        Me.cboEfficiency.ComboType = "ねじ部効率"
        Me.cboEfficiency.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEfficiency.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cboEfficiency.FormattingEnabled = True
        Me.cboEfficiency.Location = New System.Drawing.Point(800, 340)
        Me.cboEfficiency.Name = "cboEfficiency"
        Me.cboEfficiency.Size = New System.Drawing.Size(181, 24)
        Me.cboEfficiency.StatusMessageCode = "STS0023"
        Me.cboEfficiency.TabIndex = 9
        Me.cboEfficiency.Value = ""
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label14.Location = New System.Drawing.Point(908, 309)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(96, 23)
        Me.Label14.TabIndex = 84
        Me.Label14.Text = "X10^3･kg/m^3"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnInertia
        '
        Me.btnInertia.Location = New System.Drawing.Point(12, 280)
        Me.btnInertia.Name = "btnInertia"
        Me.btnInertia.Size = New System.Drawing.Size(146, 34)
        Me.btnInertia.TabIndex = 3
        Me.btnInertia.Text = "Moment of inertia calculation"
        Me.btnInertia.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label13.Location = New System.Drawing.Point(404, 248)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(179, 23)
        Me.Label13.TabIndex = 82
        Me.Label13.Text = "X10^-4･kg･m^2"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label12.Location = New System.Drawing.Point(404, 216)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(80, 23)
        Me.Label12.TabIndex = 81
        Me.Label12.Text = "N"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label11.Location = New System.Drawing.Point(404, 184)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(80, 23)
        Me.Label11.TabIndex = 80
        Me.Label11.Text = "kg"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblName11
        '
        Me.lblName11.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblName11.Location = New System.Drawing.Point(696, 309)
        Me.lblName11.Name = "lblName11"
        Me.lblName11.Size = New System.Drawing.Size(100, 23)
        Me.lblName11.TabIndex = 79
        Me.lblName11.Text = "Density:"
        Me.lblName11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextNum11
        '
        Me.TextNum11.AllowZero = False
        Me.TextNum11.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TextNum11.DecKeta = 2
        Me.TextNum11.ErrorCode = "ERR_R0004"
        Me.TextNum11.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextNum11.Location = New System.Drawing.Point(800, 309)
        Me.TextNum11.MaxLength = 5
        Me.TextNum11.MaxValue = New Decimal(New Integer() {9999, 0, 0, 131072})
        Me.TextNum11.MinValue = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.TextNum11.Name = "TextNum11"
        Me.TextNum11.Size = New System.Drawing.Size(104, 23)
        Me.TextNum11.StatusMessageCode = "STS_R0004"
        Me.TextNum11.TabIndex = 8
        Me.TextNum11.Text = "0"
        Me.TextNum11.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblName14
        '
        Me.lblName14.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblName14.Location = New System.Drawing.Point(696, 278)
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
        Me.cboMaterial.Location = New System.Drawing.Point(800, 277)
        Me.cboMaterial.Name = "cboMaterial"
        Me.cboMaterial.Size = New System.Drawing.Size(144, 24)
        Me.cboMaterial.TabIndex = 7
        Me.cboMaterial.Value = ""
        '
        'lblName04
        '
        Me.lblName04.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblName04.Location = New System.Drawing.Point(696, 246)
        Me.lblName04.Name = "lblName04"
        Me.lblName04.Size = New System.Drawing.Size(100, 23)
        Me.lblName04.TabIndex = 75
        Me.lblName04.Text = "Lead:"
        Me.lblName04.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextNum04
        '
        Me.TextNum04.AllowZero = False
        Me.TextNum04.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TextNum04.DecKeta = 2
        Me.TextNum04.ErrorCode = "ERR_R0003"
        Me.TextNum04.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextNum04.Location = New System.Drawing.Point(800, 246)
        Me.TextNum04.MaxLength = 6
        Me.TextNum04.MaxValue = New Decimal(New Integer() {99999, 0, 0, 131072})
        Me.TextNum04.MinValue = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.TextNum04.Name = "TextNum04"
        Me.TextNum04.Size = New System.Drawing.Size(144, 23)
        Me.TextNum04.StatusMessageCode = "STS_R0003"
        Me.TextNum04.TabIndex = 6
        Me.TextNum04.Text = "0"
        Me.TextNum04.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblName03
        '
        Me.lblName03.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblName03.Location = New System.Drawing.Point(696, 210)
        Me.lblName03.Name = "lblName03"
        Me.lblName03.Size = New System.Drawing.Size(100, 33)
        Me.lblName03.TabIndex = 73
        Me.lblName03.Text = "Overall length:"
        Me.lblName03.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextNum03
        '
        Me.TextNum03.AllowZero = False
        Me.TextNum03.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TextNum03.DecKeta = 2
        Me.TextNum03.ErrorCode = "ERR_R0099"
        Me.TextNum03.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextNum03.Location = New System.Drawing.Point(800, 215)
        Me.TextNum03.MaxLength = 8
        Me.TextNum03.MaxValue = New Decimal(New Integer() {9999999, 0, 0, 131072})
        Me.TextNum03.MinValue = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.TextNum03.Name = "TextNum03"
        Me.TextNum03.Size = New System.Drawing.Size(144, 23)
        Me.TextNum03.StatusMessageCode = "STS_R0099"
        Me.TextNum03.TabIndex = 5
        Me.TextNum03.Text = "0"
        Me.TextNum03.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'btnNext
        '
        Me.btnNext.Location = New System.Drawing.Point(864, 632)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(110, 40)
        Me.btnNext.TabIndex = 17
        Me.btnNext.Text = "Next＞＞"
        Me.btnNext.UseVisualStyleBackColor = True
        '
        'btnBack
        '
        Me.btnBack.Location = New System.Drawing.Point(732, 632)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.Size = New System.Drawing.Size(110, 40)
        Me.btnBack.TabIndex = 18
        Me.btnBack.Text = "＜＜Back"
        Me.btnBack.UseVisualStyleBackColor = True
        '
        'lblName02
        '
        Me.lblName02.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblName02.Location = New System.Drawing.Point(696, 179)
        Me.lblName02.Name = "lblName02"
        Me.lblName02.Size = New System.Drawing.Size(100, 33)
        Me.lblName02.TabIndex = 67
        Me.lblName02.Text = "Shaft diameter:"
        Me.lblName02.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextNum02
        '
        Me.TextNum02.AllowZero = False
        Me.TextNum02.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TextNum02.DecKeta = 2
        Me.TextNum02.ErrorCode = "ERR_R0003"
        Me.TextNum02.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextNum02.Location = New System.Drawing.Point(800, 184)
        Me.TextNum02.MaxLength = 6
        Me.TextNum02.MaxValue = New Decimal(New Integer() {99999, 0, 0, 131072})
        Me.TextNum02.MinValue = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.TextNum02.Name = "TextNum02"
        Me.TextNum02.Size = New System.Drawing.Size(144, 23)
        Me.TextNum02.StatusMessageCode = "STS_R0003"
        Me.TextNum02.TabIndex = 4
        Me.TextNum02.Text = "0"
        Me.TextNum02.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblName10
        '
        Me.lblName10.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblName10.Location = New System.Drawing.Point(12, 244)
        Me.lblName10.Name = "lblName10"
        Me.lblName10.Size = New System.Drawing.Size(240, 33)
        Me.lblName10.TabIndex = 63
        Me.lblName10.Text = "Other moment of inertia"
        Me.lblName10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextNum07
        '
        Me.TextNum07.BackColor = System.Drawing.SystemColors.Window
        Me.TextNum07.DecKeta = 2
        Me.TextNum07.ErrorCode = "ERR_R0002"
        Me.TextNum07.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextNum07.Location = New System.Drawing.Point(256, 216)
        Me.TextNum07.MaxLength = 9
        Me.TextNum07.MaxValue = New Decimal(New Integer() {99999999, 0, 0, 131072})
        Me.TextNum07.Name = "TextNum07"
        Me.TextNum07.Size = New System.Drawing.Size(144, 23)
        Me.TextNum07.StatusMessageCode = "STS_R0002"
        Me.TextNum07.TabIndex = 2
        Me.TextNum07.Text = "0"
        Me.TextNum07.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblName07
        '
        Me.lblName07.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblName07.Location = New System.Drawing.Point(12, 216)
        Me.lblName07.Name = "lblName07"
        Me.lblName07.Size = New System.Drawing.Size(240, 23)
        Me.lblName07.TabIndex = 61
        Me.lblName07.Text = "External force:"
        Me.lblName07.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextNum06
        '
        Me.TextNum06.AllowZero = False
        Me.TextNum06.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TextNum06.DecKeta = 2
        Me.TextNum06.ErrorCode = "ERR_R0001"
        Me.TextNum06.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextNum06.Location = New System.Drawing.Point(256, 184)
        Me.TextNum06.MaxLength = 8
        Me.TextNum06.MaxValue = New Decimal(New Integer() {9999999, 0, 0, 131072})
        Me.TextNum06.MinValue = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.TextNum06.Name = "TextNum06"
        Me.TextNum06.Size = New System.Drawing.Size(144, 23)
        Me.TextNum06.StatusMessageCode = "STS_R0001"
        Me.TextNum06.TabIndex = 1
        Me.TextNum06.Text = "0"
        Me.TextNum06.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblName06
        '
        Me.lblName06.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblName06.Location = New System.Drawing.Point(12, 184)
        Me.lblName06.Name = "lblName06"
        Me.lblName06.Size = New System.Drawing.Size(240, 23)
        Me.lblName06.TabIndex = 59
        Me.lblName06.Text = "Total mass of table and load:"
        Me.lblName06.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(948, 184)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(52, 23)
        Me.Label1.TabIndex = 111
        Me.Label1.Text = "mm"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(948, 215)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(52, 23)
        Me.Label2.TabIndex = 112
        Me.Label2.Text = "mm"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.Location = New System.Drawing.Point(948, 246)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(52, 23)
        Me.Label3.TabIndex = 113
        Me.Label3.Text = "mm"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(492, 324)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(196, 1)
        Me.Label4.TabIndex = 114
        Me.Label4.Text = "Label4"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("ＭＳ ゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.Location = New System.Drawing.Point(458, 455)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(84, 19)
        Me.Label5.TabIndex = 115
        Me.Label5.Text = "Angle"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("ＭＳ ゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label7.Location = New System.Drawing.Point(294, 417)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(126, 22)
        Me.Label7.TabIndex = 116
        Me.Label7.Text = "Transfer Mechanism"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'FileFToolStripMenuItem
        '
        Me.FileFToolStripMenuItem.Name = "FileFToolStripMenuItem"
        Me.FileFToolStripMenuItem.Size = New System.Drawing.Size(57, 20)
        Me.FileFToolStripMenuItem.Text = "ﾌｧｲﾙ(&F)"
        '
        'EndXToolStripMenuItem
        '
        Me.EndXToolStripMenuItem.Name = "EndXToolStripMenuItem"
        Me.EndXToolStripMenuItem.Size = New System.Drawing.Size(113, 22)
        Me.EndXToolStripMenuItem.Text = "終了(&X)"
        '
        'SonotaEToolStripMenuItem
        '
        Me.SonotaEToolStripMenuItem.Name = "SonotaEToolStripMenuItem"
        Me.SonotaEToolStripMenuItem.Size = New System.Drawing.Size(67, 20)
        Me.SonotaEToolStripMenuItem.Text = "その他(&O)"
        '
        'HelpHToolStripMenuItem
        '
        Me.HelpHToolStripMenuItem.Name = "HelpHToolStripMenuItem"
        Me.HelpHToolStripMenuItem.Size = New System.Drawing.Size(155, 22)
        Me.HelpHToolStripMenuItem.Text = "ﾍﾙﾌﾟ(&H)"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(152, 6)
        '
        'VersionVToolStripMenuItem
        '
        Me.VersionVToolStripMenuItem.Name = "VersionVToolStripMenuItem"
        Me.VersionVToolStripMenuItem.Size = New System.Drawing.Size(155, 22)
        Me.VersionVToolStripMenuItem.Text = "ﾊﾞｰｼﾞｮﾝ情報(&V)"
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(164, 280)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(328, 212)
        Me.PictureBox1.TabIndex = 65
        Me.PictureBox1.TabStop = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lblLoadMessage)
        Me.GroupBox2.Controls.Add(Me.Label31)
        Me.GroupBox2.Controls.Add(Me.lblInertia)
        Me.GroupBox2.Controls.Add(Me.Label30)
        Me.GroupBox2.Controls.Add(Me.lblLoad)
        Me.GroupBox2.Controls.Add(Me.lblName16)
        Me.GroupBox2.Controls.Add(Me.lblName15)
        Me.GroupBox2.Controls.Add(Me.lblReducation)
        Me.GroupBox2.Controls.Add(Me.lblName17)
        Me.GroupBox2.Location = New System.Drawing.Point(490, 495)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(454, 131)
        Me.GroupBox2.TabIndex = 16
        Me.GroupBox2.TabStop = False
        '
        'lblLoadMessage
        '
        Me.lblLoadMessage.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblLoadMessage.Location = New System.Drawing.Point(6, 89)
        Me.lblLoadMessage.Name = "lblLoadMessage"
        Me.lblLoadMessage.Size = New System.Drawing.Size(438, 32)
        Me.lblLoadMessage.TabIndex = 113
        Me.lblLoadMessage.Text = "※ load torque and load moment of inertia is the value you converted to the primary" & _
    " side."
        Me.lblLoadMessage.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label31
        '
        Me.Label31.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label31.Location = New System.Drawing.Point(331, 66)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(116, 23)
        Me.Label31.TabIndex = 112
        Me.Label31.Text = "X10^-4･kg･m^2"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblInertia
        '
        Me.lblInertia.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblInertia.Location = New System.Drawing.Point(194, 66)
        Me.lblInertia.Name = "lblInertia"
        Me.lblInertia.Size = New System.Drawing.Size(122, 23)
        Me.lblInertia.TabIndex = 111
        Me.lblInertia.Text = "S99999999.99E"
        Me.lblInertia.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label30
        '
        Me.Label30.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label30.Location = New System.Drawing.Point(331, 43)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(52, 23)
        Me.Label30.TabIndex = 110
        Me.Label30.Text = "N･m"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblLoad
        '
        Me.lblLoad.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblLoad.Location = New System.Drawing.Point(174, 43)
        Me.lblLoad.Name = "lblLoad"
        Me.lblLoad.Size = New System.Drawing.Size(142, 23)
        Me.lblLoad.TabIndex = 109
        Me.lblLoad.Text = "S9999.99E"
        Me.lblLoad.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblName16
        '
        Me.lblName16.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblName16.Location = New System.Drawing.Point(6, 64)
        Me.lblName16.Name = "lblName16"
        Me.lblName16.Size = New System.Drawing.Size(192, 26)
        Me.lblName16.TabIndex = 108
        Me.lblName16.Text = "Moment of inertia:"
        Me.lblName16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblName15
        '
        Me.lblName15.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblName15.Location = New System.Drawing.Point(6, 43)
        Me.lblName15.Name = "lblName15"
        Me.lblName15.Size = New System.Drawing.Size(192, 23)
        Me.lblName15.TabIndex = 107
        Me.lblName15.Text = "Load torque:"
        Me.lblName15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblReducation
        '
        Me.lblReducation.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblReducation.Location = New System.Drawing.Point(174, 18)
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
        Me.lblOtherInertia.Location = New System.Drawing.Point(256, 248)
        Me.lblOtherInertia.Name = "lblOtherInertia"
        Me.lblOtherInertia.Size = New System.Drawing.Size(144, 23)
        Me.lblOtherInertia.TabIndex = 119
        Me.lblOtherInertia.Text = "XXXX.XXX"
        Me.lblOtherInertia.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("ＭＳ ゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label6.Location = New System.Drawing.Point(102, 379)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(123, 17)
        Me.Label6.TabIndex = 120
        Me.Label6.Text = "Secondary side"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("ＭＳ ゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label8.Location = New System.Drawing.Point(294, 454)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(107, 23)
        Me.Label8.TabIndex = 121
        Me.Label8.Text = "The primary side"
        '
        'frmJALNOTIA1M02
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(1018, 708)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.lblOtherInertia)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label26)
        Me.Controls.Add(Me.TextNum08)
        Me.Controls.Add(Me.lblName08)
        Me.Controls.Add(Me.TextNum09)
        Me.Controls.Add(Me.lblName09)
        Me.Controls.Add(Me.lblName13)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.TextNum12)
        Me.Controls.Add(Me.TextNum13)
        Me.Controls.Add(Me.lblName12)
        Me.Controls.Add(Me.cboF0)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.TextNum05)
        Me.Controls.Add(Me.lblName05)
        Me.Controls.Add(Me.cboEfficiency)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.btnInertia)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.lblName11)
        Me.Controls.Add(Me.TextNum11)
        Me.Controls.Add(Me.lblName14)
        Me.Controls.Add(Me.cboMaterial)
        Me.Controls.Add(Me.lblName04)
        Me.Controls.Add(Me.TextNum04)
        Me.Controls.Add(Me.lblName03)
        Me.Controls.Add(Me.TextNum03)
        Me.Controls.Add(Me.btnNext)
        Me.Controls.Add(Me.btnBack)
        Me.Controls.Add(Me.lblName02)
        Me.Controls.Add(Me.TextNum02)
        Me.Controls.Add(Me.lblName10)
        Me.Controls.Add(Me.TextNum07)
        Me.Controls.Add(Me.lblName07)
        Me.Controls.Add(Me.TextNum06)
        Me.Controls.Add(Me.lblName06)
        Me.Controls.Add(Me.PictureBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmJALNOTIA1M02"
        Me.ProgramId = "JALNOTIA1M02"
        Me.Text = "モーター選定－ねじ諸元入力"
        Me.Controls.SetChildIndex(Me.PictureBox1, 0)
        Me.Controls.SetChildIndex(Me.lblName06, 0)
        Me.Controls.SetChildIndex(Me.TextNum06, 0)
        Me.Controls.SetChildIndex(Me.lblName07, 0)
        Me.Controls.SetChildIndex(Me.TextNum07, 0)
        Me.Controls.SetChildIndex(Me.lblName10, 0)
        Me.Controls.SetChildIndex(Me.TextNum02, 0)
        Me.Controls.SetChildIndex(Me.lblName02, 0)
        Me.Controls.SetChildIndex(Me.btnBack, 0)
        Me.Controls.SetChildIndex(Me.btnNext, 0)
        Me.Controls.SetChildIndex(Me.TextNum03, 0)
        Me.Controls.SetChildIndex(Me.lblName03, 0)
        Me.Controls.SetChildIndex(Me.TextNum04, 0)
        Me.Controls.SetChildIndex(Me.lblName04, 0)
        Me.Controls.SetChildIndex(Me.cboMaterial, 0)
        Me.Controls.SetChildIndex(Me.lblName14, 0)
        Me.Controls.SetChildIndex(Me.TextNum11, 0)
        Me.Controls.SetChildIndex(Me.lblName11, 0)
        Me.Controls.SetChildIndex(Me.Label11, 0)
        Me.Controls.SetChildIndex(Me.Label12, 0)
        Me.Controls.SetChildIndex(Me.Label13, 0)
        Me.Controls.SetChildIndex(Me.btnInertia, 0)
        Me.Controls.SetChildIndex(Me.Label14, 0)
        Me.Controls.SetChildIndex(Me.cboEfficiency, 0)
        Me.Controls.SetChildIndex(Me.lblName05, 0)
        Me.Controls.SetChildIndex(Me.TextNum05, 0)
        Me.Controls.SetChildIndex(Me.Label16, 0)
        Me.Controls.SetChildIndex(Me.Label17, 0)
        Me.Controls.SetChildIndex(Me.Label18, 0)
        Me.Controls.SetChildIndex(Me.Label19, 0)
        Me.Controls.SetChildIndex(Me.cboF0, 0)
        Me.Controls.SetChildIndex(Me.lblName12, 0)
        Me.Controls.SetChildIndex(Me.TextNum13, 0)
        Me.Controls.SetChildIndex(Me.TextNum12, 0)
        Me.Controls.SetChildIndex(Me.Label21, 0)
        Me.Controls.SetChildIndex(Me.lblName13, 0)
        Me.Controls.SetChildIndex(Me.lblName09, 0)
        Me.Controls.SetChildIndex(Me.TextNum09, 0)
        Me.Controls.SetChildIndex(Me.lblName08, 0)
        Me.Controls.SetChildIndex(Me.TextNum08, 0)
        Me.Controls.SetChildIndex(Me.Label26, 0)
        Me.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.Controls.SetChildIndex(Me.Label4, 0)
        Me.Controls.SetChildIndex(Me.Label5, 0)
        Me.Controls.SetChildIndex(Me.Label7, 0)
        Me.Controls.SetChildIndex(Me.GroupBox2, 0)
        Me.Controls.SetChildIndex(Me.lblOtherInertia, 0)
        Me.Controls.SetChildIndex(Me.Label6, 0)
        Me.Controls.SetChildIndex(Me.Label8, 0)
        Me.GroupBox1.ResumeLayout(False)
        Me.grpDentatsu.ResumeLayout(False)
        Me.grpDentatsu.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents grpDentatsu As System.Windows.Forms.GroupBox
    Friend WithEvents radDentatsu1 As BRITETIX.ctlRadioButton
    Friend WithEvents radDentatsu0 As BRITETIX.ctlRadioButton
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents TextNum08 As BRITETIX.ctlNumberBox
    Friend WithEvents lblName08 As System.Windows.Forms.Label
    Friend WithEvents TextNum09 As BRITETIX.ctlNumberBox
    Friend WithEvents lblName09 As System.Windows.Forms.Label
    Friend WithEvents lblName13 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents TextNum12 As BRITETIX.ctlNumberBox
    Friend WithEvents TextNum13 As BRITETIX.ctlNumberBox
    Friend WithEvents lblName12 As System.Windows.Forms.Label
    Friend WithEvents cboF0 As BRITETIX.ctlComboBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents TextNum05 As BRITETIX.ctlNumberBox
    Friend WithEvents lblName05 As System.Windows.Forms.Label
    Friend WithEvents cboEfficiency As BRITETIX.ctlComboBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents btnInertia As System.Windows.Forms.Button
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents lblName11 As System.Windows.Forms.Label
    Friend WithEvents TextNum11 As BRITETIX.ctlNumberBox
    Friend WithEvents lblName14 As System.Windows.Forms.Label
    Friend WithEvents cboMaterial As BRITETIX.ctlComboBox
    Friend WithEvents lblName04 As System.Windows.Forms.Label
    Friend WithEvents TextNum04 As BRITETIX.ctlNumberBox
    Friend WithEvents lblName03 As System.Windows.Forms.Label
    Friend WithEvents TextNum03 As BRITETIX.ctlNumberBox
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents btnBack As System.Windows.Forms.Button
    Friend WithEvents lblName02 As System.Windows.Forms.Label
    Friend WithEvents TextNum02 As BRITETIX.ctlNumberBox
    Friend WithEvents lblName10 As System.Windows.Forms.Label
    Friend WithEvents TextNum07 As BRITETIX.ctlNumberBox
    Friend WithEvents lblName07 As System.Windows.Forms.Label
    Friend WithEvents TextNum06 As BRITETIX.ctlNumberBox
    Friend WithEvents lblName06 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents FileFToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EndXToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SonotaEToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpHToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents VersionVToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents lblCalcComment As System.Windows.Forms.Label
    Friend WithEvents btnCalcTransmission As System.Windows.Forms.Button
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents lblInertia As BRITETIX.ctlLabelText
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents lblLoad As BRITETIX.ctlLabelText
    Friend WithEvents lblName16 As System.Windows.Forms.Label
    Friend WithEvents lblName15 As System.Windows.Forms.Label
    Friend WithEvents lblReducation As BRITETIX.ctlLabelText
    Friend WithEvents lblName17 As System.Windows.Forms.Label
    Friend WithEvents lblOtherInertia As BRITETIX.ctlLabelText
    Friend WithEvents lblLoadMessage As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label

End Class
