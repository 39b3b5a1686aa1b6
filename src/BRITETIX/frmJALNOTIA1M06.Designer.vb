<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmJALNOTIA1M06
    Inherits BRITETIX.BaseForm

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmJALNOTIA1M06))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lblCalcComment = New System.Windows.Forms.Label()
        Me.btnCalcTransmission = New System.Windows.Forms.Button()
        Me.grpDentatsu = New System.Windows.Forms.GroupBox()
        Me.radDentatsu1 = New BRITETIX.ctlRadioButton()
        Me.radDentatsu0 = New BRITETIX.ctlRadioButton()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.TextNum04 = New BRITETIX.ctlNumberBox()
        Me.lblName05 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.btnInertia = New System.Windows.Forms.Button()
        Me.lblName11 = New System.Windows.Forms.Label()
        Me.TextNum05 = New BRITETIX.ctlNumberBox()
        Me.lblName14 = New System.Windows.Forms.Label()
        Me.cboMaterial = New BRITETIX.ctlComboBox()
        Me.lblName03 = New System.Windows.Forms.Label()
        Me.TextNum03 = New BRITETIX.ctlNumberBox()
        Me.btnNext = New System.Windows.Forms.Button()
        Me.btnBack = New System.Windows.Forms.Button()
        Me.lblName02 = New System.Windows.Forms.Label()
        Me.TextNum02 = New BRITETIX.ctlNumberBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lblName10 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.TextNum09 = New BRITETIX.ctlNumberBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.TextNum08 = New BRITETIX.ctlNumberBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnWorkInertia = New System.Windows.Forms.Button()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.radMode0 = New BRITETIX.ctlRadioButton()
        Me.radMode1 = New BRITETIX.ctlRadioButton()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.lblNum06 = New BRITETIX.ctlLabelText()
        Me.lblNum07 = New BRITETIX.ctlLabelText()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.lblLoadMessage = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.lblInertia = New BRITETIX.ctlLabelText()
        Me.lblName16 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.lblLoad = New BRITETIX.ctlLabelText()
        Me.lblName15 = New System.Windows.Forms.Label()
        Me.lblReducation = New BRITETIX.ctlLabelText()
        Me.lblName17 = New System.Windows.Forms.Label()
        Me.lblOtherInertia = New BRITETIX.ctlLabelText()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.rdoWork1 = New BRITETIX.ctlRadioButton()
        Me.rdoWork0 = New BRITETIX.ctlRadioButton()
        Me.btnLoadTorque = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.grpDentatsu.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblCalcComment)
        Me.GroupBox1.Controls.Add(Me.btnCalcTransmission)
        Me.GroupBox1.Controls.Add(Me.grpDentatsu)
        Me.GroupBox1.Location = New System.Drawing.Point(531, 40)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(454, 104)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Transfer Mechanism"
        '
        'lblCalcComment
        '
        Me.lblCalcComment.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblCalcComment.Location = New System.Drawing.Point(137, 63)
        Me.lblCalcComment.Name = "lblCalcComment"
        Me.lblCalcComment.Size = New System.Drawing.Size(308, 33)
        Me.lblCalcComment.TabIndex = 101
        Me.lblCalcComment.Text = "※ reduction ratio of our gear is not required input."
        Me.lblCalcComment.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnCalcTransmission
        '
        Me.btnCalcTransmission.Location = New System.Drawing.Point(207, 19)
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
        Me.grpDentatsu.Location = New System.Drawing.Point(10, 12)
        Me.grpDentatsu.Name = "grpDentatsu"
        Me.grpDentatsu.Size = New System.Drawing.Size(118, 84)
        Me.grpDentatsu.TabIndex = 0
        Me.grpDentatsu.TabStop = False
        '
        'radDentatsu1
        '
        Me.radDentatsu1.AutoSize = True
        Me.radDentatsu1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.radDentatsu1.Location = New System.Drawing.Point(5, 52)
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
        Me.radDentatsu0.Location = New System.Drawing.Point(5, 24)
        Me.radDentatsu0.Name = "radDentatsu0"
        Me.radDentatsu0.NotFocusedBackColor = System.Drawing.Color.Silver
        Me.radDentatsu0.Size = New System.Drawing.Size(109, 17)
        Me.radDentatsu0.TabIndex = 0
        Me.radDentatsu0.TabStop = True
        Me.radDentatsu0.Text = "Not equipped"
        Me.radDentatsu0.UseVisualStyleBackColor = True
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.Color.Black
        Me.Label19.Location = New System.Drawing.Point(542, 475)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(210, 1)
        Me.Label19.TabIndex = 91
        Me.Label19.Text = "Label19"
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.Color.Black
        Me.Label18.Location = New System.Drawing.Point(542, 318)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(210, 1)
        Me.Label18.TabIndex = 90
        Me.Label18.Text = "Label18"
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label17.Location = New System.Drawing.Point(378, 324)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(100, 23)
        Me.Label17.TabIndex = 89
        Me.Label17.Text = "Table"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.Color.Black
        Me.Label16.Location = New System.Drawing.Point(542, 319)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(1, 156)
        Me.Label16.TabIndex = 88
        Me.Label16.Text = "Label16"
        '
        'TextNum04
        '
        Me.TextNum04.AllowZero = False
        Me.TextNum04.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TextNum04.DecKeta = 2
        Me.TextNum04.ErrorCode = "ERR_R0008"
        Me.TextNum04.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextNum04.Location = New System.Drawing.Point(758, 445)
        Me.TextNum04.MaxLength = 6
        Me.TextNum04.MaxValue = New Decimal(New Integer() {99999, 0, 0, 131072})
        Me.TextNum04.MinValue = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.TextNum04.Name = "TextNum04"
        Me.TextNum04.Size = New System.Drawing.Size(124, 23)
        Me.TextNum04.StatusMessageCode = "STS_R0008"
        Me.TextNum04.TabIndex = 10
        Me.TextNum04.Text = "0"
        Me.TextNum04.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblName05
        '
        Me.lblName05.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblName05.Location = New System.Drawing.Point(548, 445)
        Me.lblName05.Name = "lblName05"
        Me.lblName05.Size = New System.Drawing.Size(207, 28)
        Me.lblName05.TabIndex = 86
        Me.lblName05.Text = "Mass:"
        Me.lblName05.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label14.Location = New System.Drawing.Point(883, 417)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(96, 23)
        Me.Label14.TabIndex = 84
        Me.Label14.Text = "X10^3･kg/m^3"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnInertia
        '
        Me.btnInertia.Location = New System.Drawing.Point(396, 586)
        Me.btnInertia.Name = "btnInertia"
        Me.btnInertia.Size = New System.Drawing.Size(146, 34)
        Me.btnInertia.TabIndex = 12
        Me.btnInertia.Text = "Moment of inertia calculation"
        Me.btnInertia.UseVisualStyleBackColor = True
        '
        'lblName11
        '
        Me.lblName11.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblName11.Location = New System.Drawing.Point(548, 414)
        Me.lblName11.Name = "lblName11"
        Me.lblName11.Size = New System.Drawing.Size(207, 28)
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
        Me.TextNum05.Location = New System.Drawing.Point(758, 417)
        Me.TextNum05.MaxLength = 5
        Me.TextNum05.MaxValue = New Decimal(New Integer() {9999, 0, 0, 131072})
        Me.TextNum05.MinValue = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.TextNum05.Name = "TextNum05"
        Me.TextNum05.Size = New System.Drawing.Size(124, 23)
        Me.TextNum05.StatusMessageCode = "STS_R0004"
        Me.TextNum05.TabIndex = 9
        Me.TextNum05.Text = "0"
        Me.TextNum05.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblName14
        '
        Me.lblName14.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblName14.Location = New System.Drawing.Point(548, 384)
        Me.lblName14.Name = "lblName14"
        Me.lblName14.Size = New System.Drawing.Size(207, 28)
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
        Me.cboMaterial.Location = New System.Drawing.Point(758, 386)
        Me.cboMaterial.Name = "cboMaterial"
        Me.cboMaterial.Size = New System.Drawing.Size(124, 24)
        Me.cboMaterial.StatusMessageCode = "STS0010"
        Me.cboMaterial.TabIndex = 8
        Me.cboMaterial.Value = ""
        '
        'lblName03
        '
        Me.lblName03.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblName03.Location = New System.Drawing.Point(548, 353)
        Me.lblName03.Name = "lblName03"
        Me.lblName03.Size = New System.Drawing.Size(207, 28)
        Me.lblName03.TabIndex = 73
        Me.lblName03.Text = "Thickness:"
        Me.lblName03.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextNum03
        '
        Me.TextNum03.AllowZero = False
        Me.TextNum03.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TextNum03.DecKeta = 2
        Me.TextNum03.ErrorCode = "ERR_R0003"
        Me.TextNum03.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextNum03.Location = New System.Drawing.Point(758, 356)
        Me.TextNum03.MaxLength = 6
        Me.TextNum03.MaxValue = New Decimal(New Integer() {99999, 0, 0, 131072})
        Me.TextNum03.MinValue = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.TextNum03.Name = "TextNum03"
        Me.TextNum03.Size = New System.Drawing.Size(124, 23)
        Me.TextNum03.StatusMessageCode = "STS_R0003"
        Me.TextNum03.TabIndex = 7
        Me.TextNum03.Text = "0"
        Me.TextNum03.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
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
        Me.lblName02.Location = New System.Drawing.Point(548, 323)
        Me.lblName02.Name = "lblName02"
        Me.lblName02.Size = New System.Drawing.Size(207, 28)
        Me.lblName02.TabIndex = 67
        Me.lblName02.Text = "Diameter:"
        Me.lblName02.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextNum02
        '
        Me.TextNum02.AllowZero = False
        Me.TextNum02.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TextNum02.DecKeta = 1
        Me.TextNum02.ErrorCode = "ERR_R0097"
        Me.TextNum02.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextNum02.Location = New System.Drawing.Point(758, 326)
        Me.TextNum02.MaxLength = 7
        Me.TextNum02.MaxValue = New Decimal(New Integer() {999999, 0, 0, 65536})
        Me.TextNum02.MinValue = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.TextNum02.Name = "TextNum02"
        Me.TextNum02.Size = New System.Drawing.Size(124, 23)
        Me.TextNum02.StatusMessageCode = "STS_R0097"
        Me.TextNum02.TabIndex = 6
        Me.TextNum02.Text = "0"
        Me.TextNum02.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(44, 180)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(277, 256)
        Me.PictureBox1.TabIndex = 65
        Me.PictureBox1.TabStop = False
        '
        'lblName10
        '
        Me.lblName10.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblName10.Location = New System.Drawing.Point(5, 560)
        Me.lblName10.Name = "lblName10"
        Me.lblName10.Size = New System.Drawing.Size(180, 23)
        Me.lblName10.TabIndex = 63
        Me.lblName10.Text = "Other moment of inertia:"
        Me.lblName10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(883, 326)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(52, 23)
        Me.Label1.TabIndex = 111
        Me.Label1.Text = "mm"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(883, 356)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(52, 23)
        Me.Label2.TabIndex = 112
        Me.Label2.Text = "mm"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(321, 348)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(221, 1)
        Me.Label4.TabIndex = 114
        Me.Label4.Text = "Label4"
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(237, 222)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(305, 1)
        Me.Label7.TabIndex = 137
        Me.Label7.Text = "Label7"
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.Black
        Me.Label11.Location = New System.Drawing.Point(542, 314)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(210, 1)
        Me.Label11.TabIndex = 133
        Me.Label11.Text = "Label11"
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.Black
        Me.Label15.Location = New System.Drawing.Point(542, 156)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(210, 1)
        Me.Label15.TabIndex = 132
        Me.Label15.Text = "Label15"
        '
        'Label20
        '
        Me.Label20.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label20.Location = New System.Drawing.Point(378, 198)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(100, 23)
        Me.Label20.TabIndex = 131
        Me.Label20.Text = "Load"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.Color.Black
        Me.Label21.Location = New System.Drawing.Point(542, 156)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(1, 158)
        Me.Label21.TabIndex = 130
        Me.Label21.Text = "Label21"
        '
        'Label25
        '
        Me.Label25.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label25.Location = New System.Drawing.Point(548, 199)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(207, 28)
        Me.Label25.TabIndex = 123
        Me.Label25.Text = "The moment of inertia of the per piece:"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label26
        '
        Me.Label26.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label26.Location = New System.Drawing.Point(548, 283)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(207, 28)
        Me.Label26.TabIndex = 121
        Me.Label26.Text = "Distance:"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextNum09
        '
        Me.TextNum09.BackColor = System.Drawing.SystemColors.Window
        Me.TextNum09.DecKeta = 1
        Me.TextNum09.ErrorCode = "ERR_R0101"
        Me.TextNum09.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextNum09.Location = New System.Drawing.Point(758, 286)
        Me.TextNum09.MaxLength = 7
        Me.TextNum09.MaxValue = New Decimal(New Integer() {999999, 0, 0, 65536})
        Me.TextNum09.Name = "TextNum09"
        Me.TextNum09.Size = New System.Drawing.Size(124, 23)
        Me.TextNum09.StatusMessageCode = "STS_R0100"
        Me.TextNum09.TabIndex = 3
        Me.TextNum09.Text = "0"
        Me.TextNum09.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label27
        '
        Me.Label27.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label27.Location = New System.Drawing.Point(548, 253)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(207, 28)
        Me.Label27.TabIndex = 119
        Me.Label27.Text = "Quantity:"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextNum08
        '
        Me.TextNum08.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TextNum08.DecKeta = 0
        Me.TextNum08.ErrorCode = "ERR_R0009"
        Me.TextNum08.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextNum08.Location = New System.Drawing.Point(758, 256)
        Me.TextNum08.MaxLength = 3
        Me.TextNum08.MaxValue = New Decimal(New Integer() {999, 0, 0, 0})
        Me.TextNum08.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.TextNum08.Name = "TextNum08"
        Me.TextNum08.Size = New System.Drawing.Size(124, 23)
        Me.TextNum08.StatusMessageCode = "STS_R0009"
        Me.TextNum08.TabIndex = 2
        Me.TextNum08.Text = "0"
        Me.TextNum08.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label28
        '
        Me.Label28.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label28.Location = New System.Drawing.Point(548, 226)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(207, 28)
        Me.Label28.TabIndex = 117
        Me.Label28.Text = "Mass:"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.Location = New System.Drawing.Point(883, 448)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(52, 23)
        Me.Label3.TabIndex = 138
        Me.Label3.Text = "kg"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnWorkInertia
        '
        Me.btnWorkInertia.Location = New System.Drawing.Point(549, 160)
        Me.btnWorkInertia.Name = "btnWorkInertia"
        Me.btnWorkInertia.Size = New System.Drawing.Size(176, 34)
        Me.btnWorkInertia.TabIndex = 4
        Me.btnWorkInertia.Text = "Work moment of inertia calculation"
        Me.btnWorkInertia.UseVisualStyleBackColor = True
        '
        'Label23
        '
        Me.Label23.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label23.Location = New System.Drawing.Point(884, 199)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(116, 28)
        Me.Label23.TabIndex = 140
        Me.Label23.Text = "X10^-4･kg･m^2"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label24
        '
        Me.Label24.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label24.Location = New System.Drawing.Point(883, 229)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(52, 23)
        Me.Label24.TabIndex = 142
        Me.Label24.Text = "kg"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label29
        '
        Me.Label29.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label29.Location = New System.Drawing.Point(883, 286)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(52, 23)
        Me.Label29.TabIndex = 143
        Me.Label29.Text = "mm"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.radMode0)
        Me.GroupBox2.Controls.Add(Me.radMode1)
        Me.GroupBox2.Location = New System.Drawing.Point(388, 360)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(144, 84)
        Me.GroupBox2.TabIndex = 5
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Table Calculation"
        '
        'radMode0
        '
        Me.radMode0.AutoSize = True
        Me.radMode0.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.radMode0.Location = New System.Drawing.Point(19, 52)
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
        Me.radMode1.Location = New System.Drawing.Point(19, 24)
        Me.radMode1.Name = "radMode1"
        Me.radMode1.NotFocusedBackColor = System.Drawing.Color.Silver
        Me.radMode1.Size = New System.Drawing.Size(74, 17)
        Me.radMode1.TabIndex = 0
        Me.radMode1.TabStop = True
        Me.radMode1.Text = "Density"
        Me.radMode1.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("ＭＳ ゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label9.Location = New System.Drawing.Point(58, 357)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(123, 23)
        Me.Label9.TabIndex = 145
        Me.Label9.Text = "Transfer Mechanism"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblNum06
        '
        Me.lblNum06.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblNum06.Location = New System.Drawing.Point(739, 229)
        Me.lblNum06.Name = "lblNum06"
        Me.lblNum06.Size = New System.Drawing.Size(144, 23)
        Me.lblNum06.TabIndex = 146
        Me.lblNum06.Text = "99999.99"
        Me.lblNum06.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblNum07
        '
        Me.lblNum07.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblNum07.Location = New System.Drawing.Point(759, 202)
        Me.lblNum07.Name = "lblNum07"
        Me.lblNum07.Size = New System.Drawing.Size(124, 23)
        Me.lblNum07.TabIndex = 147
        Me.lblNum07.Text = "999999999.999"
        Me.lblNum07.TextAlign = System.Drawing.ContentAlignment.MiddleRight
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
        Me.GroupBox3.Location = New System.Drawing.Point(552, 487)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(447, 131)
        Me.GroupBox3.TabIndex = 13
        Me.GroupBox3.TabStop = False
        '
        'lblLoadMessage
        '
        Me.lblLoadMessage.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblLoadMessage.Location = New System.Drawing.Point(6, 91)
        Me.lblLoadMessage.Name = "lblLoadMessage"
        Me.lblLoadMessage.Size = New System.Drawing.Size(438, 32)
        Me.lblLoadMessage.TabIndex = 114
        Me.lblLoadMessage.Text = "※ load torque and load moment of inertia is the value you converted to the primar" &
    "y side."
        Me.lblLoadMessage.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label31
        '
        Me.Label31.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label31.Location = New System.Drawing.Point(339, 66)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(103, 23)
        Me.Label31.TabIndex = 112
        Me.Label31.Text = "X10^-4･kg･m^2"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblInertia
        '
        Me.lblInertia.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblInertia.Location = New System.Drawing.Point(195, 66)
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
        Me.Label30.Location = New System.Drawing.Point(339, 43)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(52, 23)
        Me.Label30.TabIndex = 109
        Me.Label30.Text = "N･m"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblLoad
        '
        Me.lblLoad.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblLoad.Location = New System.Drawing.Point(195, 43)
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
        Me.lblName15.Size = New System.Drawing.Size(211, 23)
        Me.lblName15.TabIndex = 107
        Me.lblName15.Text = "Load torque:"
        Me.lblName15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblReducation
        '
        Me.lblReducation.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblReducation.Location = New System.Drawing.Point(195, 18)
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
        Me.lblOtherInertia.Location = New System.Drawing.Point(191, 560)
        Me.lblOtherInertia.Name = "lblOtherInertia"
        Me.lblOtherInertia.Size = New System.Drawing.Size(130, 23)
        Me.lblOtherInertia.TabIndex = 150
        Me.lblOtherInertia.Text = "9XXXXXXXX.XXX"
        Me.lblOtherInertia.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.Location = New System.Drawing.Point(327, 560)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(114, 23)
        Me.Label5.TabIndex = 149
        Me.Label5.Text = "X10^-4･kg･m^2"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.rdoWork1)
        Me.GroupBox4.Controls.Add(Me.rdoWork0)
        Me.GroupBox4.Location = New System.Drawing.Point(414, 232)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(118, 84)
        Me.GroupBox4.TabIndex = 1
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Load"
        '
        'rdoWork1
        '
        Me.rdoWork1.AutoSize = True
        Me.rdoWork1.Checked = True
        Me.rdoWork1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rdoWork1.Location = New System.Drawing.Point(5, 24)
        Me.rdoWork1.Name = "rdoWork1"
        Me.rdoWork1.NotFocusedBackColor = System.Drawing.Color.Silver
        Me.rdoWork1.Size = New System.Drawing.Size(81, 17)
        Me.rdoWork1.TabIndex = 0
        Me.rdoWork1.TabStop = True
        Me.rdoWork1.Text = "Equipped"
        Me.rdoWork1.UseVisualStyleBackColor = True
        '
        'rdoWork0
        '
        Me.rdoWork0.AutoSize = True
        Me.rdoWork0.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rdoWork0.Location = New System.Drawing.Point(5, 52)
        Me.rdoWork0.Name = "rdoWork0"
        Me.rdoWork0.NotFocusedBackColor = System.Drawing.Color.Silver
        Me.rdoWork0.Size = New System.Drawing.Size(109, 17)
        Me.rdoWork0.TabIndex = 1
        Me.rdoWork0.Text = "Not equipped"
        Me.rdoWork0.UseVisualStyleBackColor = True
        '
        'btnLoadTorque
        '
        Me.btnLoadTorque.Location = New System.Drawing.Point(396, 503)
        Me.btnLoadTorque.Name = "btnLoadTorque"
        Me.btnLoadTorque.Size = New System.Drawing.Size(146, 34)
        Me.btnLoadTorque.TabIndex = 11
        Me.btnLoadTorque.Text = "Load torque calculation"
        Me.btnLoadTorque.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("ＭＳ ゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label8.Location = New System.Drawing.Point(271, 357)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(101, 11)
        Me.Label8.TabIndex = 152
        Me.Label8.Text = "The primary side"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("ＭＳ ゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label6.Location = New System.Drawing.Point(1, 313)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(123, 23)
        Me.Label6.TabIndex = 151
        Me.Label6.Text = "Secondary side"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'frmJALNOTIA1M06
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(1018, 708)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.btnLoadTorque)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.lblOtherInertia)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.lblNum07)
        Me.Controls.Add(Me.lblNum06)
        Me.Controls.Add(Me.TextNum09)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Label29)
        Me.Controls.Add(Me.Label24)
        Me.Controls.Add(Me.btnWorkInertia)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.Label25)
        Me.Controls.Add(Me.Label26)
        Me.Controls.Add(Me.Label27)
        Me.Controls.Add(Me.TextNum08)
        Me.Controls.Add(Me.Label28)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.TextNum04)
        Me.Controls.Add(Me.lblName05)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.btnInertia)
        Me.Controls.Add(Me.lblName11)
        Me.Controls.Add(Me.TextNum05)
        Me.Controls.Add(Me.lblName14)
        Me.Controls.Add(Me.cboMaterial)
        Me.Controls.Add(Me.lblName03)
        Me.Controls.Add(Me.TextNum03)
        Me.Controls.Add(Me.btnNext)
        Me.Controls.Add(Me.btnBack)
        Me.Controls.Add(Me.lblName02)
        Me.Controls.Add(Me.TextNum02)
        Me.Controls.Add(Me.lblName10)
        Me.Controls.Add(Me.PictureBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmJALNOTIA1M06"
        Me.ProgramId = "JALNOTIA1M06"
        Me.Text = "モーター選定－インデックステーブル緒元入力"
        Me.Controls.SetChildIndex(Me.PictureBox1, 0)
        Me.Controls.SetChildIndex(Me.lblName10, 0)
        Me.Controls.SetChildIndex(Me.TextNum02, 0)
        Me.Controls.SetChildIndex(Me.lblName02, 0)
        Me.Controls.SetChildIndex(Me.btnBack, 0)
        Me.Controls.SetChildIndex(Me.btnNext, 0)
        Me.Controls.SetChildIndex(Me.TextNum03, 0)
        Me.Controls.SetChildIndex(Me.lblName03, 0)
        Me.Controls.SetChildIndex(Me.cboMaterial, 0)
        Me.Controls.SetChildIndex(Me.lblName14, 0)
        Me.Controls.SetChildIndex(Me.TextNum05, 0)
        Me.Controls.SetChildIndex(Me.lblName11, 0)
        Me.Controls.SetChildIndex(Me.btnInertia, 0)
        Me.Controls.SetChildIndex(Me.Label14, 0)
        Me.Controls.SetChildIndex(Me.lblName05, 0)
        Me.Controls.SetChildIndex(Me.TextNum04, 0)
        Me.Controls.SetChildIndex(Me.Label16, 0)
        Me.Controls.SetChildIndex(Me.Label17, 0)
        Me.Controls.SetChildIndex(Me.Label18, 0)
        Me.Controls.SetChildIndex(Me.Label19, 0)
        Me.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.Label4, 0)
        Me.Controls.SetChildIndex(Me.Label28, 0)
        Me.Controls.SetChildIndex(Me.TextNum08, 0)
        Me.Controls.SetChildIndex(Me.Label27, 0)
        Me.Controls.SetChildIndex(Me.Label26, 0)
        Me.Controls.SetChildIndex(Me.Label25, 0)
        Me.Controls.SetChildIndex(Me.Label21, 0)
        Me.Controls.SetChildIndex(Me.Label20, 0)
        Me.Controls.SetChildIndex(Me.Label15, 0)
        Me.Controls.SetChildIndex(Me.Label11, 0)
        Me.Controls.SetChildIndex(Me.Label7, 0)
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.Controls.SetChildIndex(Me.Label23, 0)
        Me.Controls.SetChildIndex(Me.btnWorkInertia, 0)
        Me.Controls.SetChildIndex(Me.Label24, 0)
        Me.Controls.SetChildIndex(Me.Label29, 0)
        Me.Controls.SetChildIndex(Me.GroupBox2, 0)
        Me.Controls.SetChildIndex(Me.Label9, 0)
        Me.Controls.SetChildIndex(Me.TextNum09, 0)
        Me.Controls.SetChildIndex(Me.lblNum06, 0)
        Me.Controls.SetChildIndex(Me.lblNum07, 0)
        Me.Controls.SetChildIndex(Me.GroupBox3, 0)
        Me.Controls.SetChildIndex(Me.Label5, 0)
        Me.Controls.SetChildIndex(Me.lblOtherInertia, 0)
        Me.Controls.SetChildIndex(Me.GroupBox4, 0)
        Me.Controls.SetChildIndex(Me.btnLoadTorque, 0)
        Me.Controls.SetChildIndex(Me.Label6, 0)
        Me.Controls.SetChildIndex(Me.Label8, 0)
        Me.GroupBox1.ResumeLayout(False)
        Me.grpDentatsu.ResumeLayout(False)
        Me.grpDentatsu.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents grpDentatsu As System.Windows.Forms.GroupBox
    Friend WithEvents radDentatsu1 As BRITETIX.ctlRadioButton
    Friend WithEvents radDentatsu0 As BRITETIX.ctlRadioButton
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents TextNum04 As BRITETIX.ctlNumberBox
    Friend WithEvents lblName05 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents btnInertia As System.Windows.Forms.Button
    Friend WithEvents lblName11 As System.Windows.Forms.Label
    Friend WithEvents TextNum05 As BRITETIX.ctlNumberBox
    Friend WithEvents lblName14 As System.Windows.Forms.Label
    Friend WithEvents cboMaterial As BRITETIX.ctlComboBox
    Friend WithEvents lblName03 As System.Windows.Forms.Label
    Friend WithEvents TextNum03 As BRITETIX.ctlNumberBox
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents btnBack As System.Windows.Forms.Button
    Friend WithEvents lblName02 As System.Windows.Forms.Label
    Friend WithEvents TextNum02 As BRITETIX.ctlNumberBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lblName10 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents TextNum09 As BRITETIX.ctlNumberBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents TextNum08 As BRITETIX.ctlNumberBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnWorkInertia As System.Windows.Forms.Button
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents radMode0 As BRITETIX.ctlRadioButton
    Friend WithEvents radMode1 As BRITETIX.ctlRadioButton
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents lblCalcComment As System.Windows.Forms.Label
    Friend WithEvents btnCalcTransmission As System.Windows.Forms.Button
    Friend WithEvents lblNum06 As BRITETIX.ctlLabelText
    Friend WithEvents lblNum07 As BRITETIX.ctlLabelText
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents lblReducation As BRITETIX.ctlLabelText
    Friend WithEvents lblName17 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents lblInertia As BRITETIX.ctlLabelText
    Friend WithEvents lblName16 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents lblLoad As BRITETIX.ctlLabelText
    Friend WithEvents lblName15 As System.Windows.Forms.Label
    Friend WithEvents lblOtherInertia As BRITETIX.ctlLabelText
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents rdoWork1 As BRITETIX.ctlRadioButton
    Friend WithEvents rdoWork0 As BRITETIX.ctlRadioButton
    Friend WithEvents btnLoadTorque As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblLoadMessage As System.Windows.Forms.Label
End Class
