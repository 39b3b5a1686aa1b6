<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOMS1M10
    Inherits BaseForm

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOMS1M10))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lblCalcComment = New System.Windows.Forms.Label
        Me.btnCalcTransmission = New System.Windows.Forms.Button
        Me.grpDentatsu = New System.Windows.Forms.GroupBox
        Me.radDentatsu1 = New BRITETIX.ctlRadioButton
        Me.radDentatsu0 = New BRITETIX.ctlRadioButton
        Me.TextNum04 = New BRITETIX.ctlNumberBox
        Me.lblName04 = New System.Windows.Forms.Label
        Me.lblTani05 = New System.Windows.Forms.Label
        Me.btnInertia = New System.Windows.Forms.Button
        Me.lblName05 = New System.Windows.Forms.Label
        Me.TextNum05 = New BRITETIX.ctlNumberBox
        Me.lblName14 = New System.Windows.Forms.Label
        Me.cboMaterial = New BRITETIX.ctlComboBox
        Me.btnNext = New System.Windows.Forms.Button
        Me.btnBack = New System.Windows.Forms.Button
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblName13 = New System.Windows.Forms.Label
        Me.lblTani04 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.lblLoadMessage = New System.Windows.Forms.Label
        Me.lblInertiaTani = New System.Windows.Forms.Label
        Me.lblInertia = New BRITETIX.ctlLabelText
        Me.lblInertiaName = New System.Windows.Forms.Label
        Me.lblLoadTani = New System.Windows.Forms.Label
        Me.lblLoad = New BRITETIX.ctlLabelText
        Me.lblLoadName = New System.Windows.Forms.Label
        Me.lblReducation = New BRITETIX.ctlLabelText
        Me.lblReducationName = New System.Windows.Forms.Label
        Me.lblOtherInertia = New BRITETIX.ctlLabelText
        Me.lblTani01 = New System.Windows.Forms.Label
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.rdoCalc0 = New BRITETIX.ctlRadioButton
        Me.rdoCalc1 = New BRITETIX.ctlRadioButton
        Me.lblTani17 = New System.Windows.Forms.Label
        Me.TextNum17 = New BRITETIX.ctlNumberBox
        Me.lblName17 = New System.Windows.Forms.Label
        Me.lblTani18 = New System.Windows.Forms.Label
        Me.TextNum18 = New BRITETIX.ctlNumberBox
        Me.lblName18 = New System.Windows.Forms.Label
        Me.TextNum19 = New BRITETIX.ctlNumberBox
        Me.lblName19 = New System.Windows.Forms.Label
        Me.lblName20 = New System.Windows.Forms.Label
        Me.TextNum20 = New BRITETIX.ctlNumberBox
        Me.lblTani20 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.rdoRotation1 = New BRITETIX.ctlRadioButton
        Me.rdoRotation0 = New BRITETIX.ctlRadioButton
        Me.lblTani19 = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        Me.grpDentatsu.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.radDentatsu1.TabIndex = 1
        Me.radDentatsu1.TabStop = True
        Me.radDentatsu1.Text = "Equipped"
        Me.radDentatsu1.UseVisualStyleBackColor = True
        '
        'radDentatsu0
        '
        Me.radDentatsu0.AutoSize = True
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
        'TextNum04
        '
        Me.TextNum04.AllowZero = False
        Me.TextNum04.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TextNum04.DecKeta = 2
        Me.TextNum04.ErrorCode = "ERR_R0008"
        Me.TextNum04.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextNum04.Location = New System.Drawing.Point(662, 442)
        Me.TextNum04.MaxLength = 6
        Me.TextNum04.MaxValue = New Decimal(New Integer() {99999, 0, 0, 131072})
        Me.TextNum04.MinValue = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.TextNum04.Name = "TextNum04"
        Me.TextNum04.Size = New System.Drawing.Size(144, 23)
        Me.TextNum04.StatusMessageCode = "STS_R0008"
        Me.TextNum04.TabIndex = 9
        Me.TextNum04.Text = "0"
        Me.TextNum04.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblName04
        '
        Me.lblName04.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblName04.Location = New System.Drawing.Point(517, 442)
        Me.lblName04.Name = "lblName04"
        Me.lblName04.Size = New System.Drawing.Size(133, 23)
        Me.lblName04.TabIndex = 86
        Me.lblName04.Text = "Mass:"
        Me.lblName04.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTani05
        '
        Me.lblTani05.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTani05.Location = New System.Drawing.Point(772, 414)
        Me.lblTani05.Name = "lblTani05"
        Me.lblTani05.Size = New System.Drawing.Size(96, 23)
        Me.lblTani05.TabIndex = 84
        Me.lblTani05.Text = "X10^3･kg/m^3"
        Me.lblTani05.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnInertia
        '
        Me.btnInertia.Location = New System.Drawing.Point(22, 602)
        Me.btnInertia.Name = "btnInertia"
        Me.btnInertia.Size = New System.Drawing.Size(146, 34)
        Me.btnInertia.TabIndex = 10
        Me.btnInertia.Text = "Moment of inertia calculation"
        Me.btnInertia.UseVisualStyleBackColor = True
        '
        'lblName05
        '
        Me.lblName05.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblName05.Location = New System.Drawing.Point(517, 413)
        Me.lblName05.Name = "lblName05"
        Me.lblName05.Size = New System.Drawing.Size(133, 23)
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
        Me.TextNum05.Location = New System.Drawing.Point(662, 413)
        Me.TextNum05.MaxLength = 5
        Me.TextNum05.MaxValue = New Decimal(New Integer() {9999, 0, 0, 131072})
        Me.TextNum05.MinValue = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.TextNum05.Name = "TextNum05"
        Me.TextNum05.Size = New System.Drawing.Size(104, 23)
        Me.TextNum05.StatusMessageCode = "STS_R0004"
        Me.TextNum05.TabIndex = 8
        Me.TextNum05.Text = "0"
        Me.TextNum05.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblName14
        '
        Me.lblName14.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblName14.Location = New System.Drawing.Point(517, 384)
        Me.lblName14.Name = "lblName14"
        Me.lblName14.Size = New System.Drawing.Size(133, 23)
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
        Me.cboMaterial.Location = New System.Drawing.Point(662, 383)
        Me.cboMaterial.Name = "cboMaterial"
        Me.cboMaterial.Size = New System.Drawing.Size(144, 24)
        Me.cboMaterial.StatusMessageCode = "STS0010"
        Me.cboMaterial.TabIndex = 7
        Me.cboMaterial.Value = ""
        '
        'btnNext
        '
        Me.btnNext.Location = New System.Drawing.Point(864, 632)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(110, 40)
        Me.btnNext.TabIndex = 11
        Me.btnNext.Text = "Next＞＞"
        Me.btnNext.UseVisualStyleBackColor = True
        '
        'btnBack
        '
        Me.btnBack.Location = New System.Drawing.Point(732, 632)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.Size = New System.Drawing.Size(110, 40)
        Me.btnBack.TabIndex = 12
        Me.btnBack.Text = "＜＜Back"
        Me.btnBack.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(15, 40)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(330, 216)
        Me.PictureBox1.TabIndex = 65
        Me.PictureBox1.TabStop = False
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Font = New System.Drawing.Font("ＭＳ ゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label8.Location = New System.Drawing.Point(20, 188)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(123, 13)
        Me.Label8.TabIndex = 171
        Me.Label8.Text = "The primary side"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("ＭＳ ゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(94, 72)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(89, 11)
        Me.Label1.TabIndex = 168
        Me.Label1.Text = "Secondary side"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblName13
        '
        Me.lblName13.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblName13.Location = New System.Drawing.Point(19, 576)
        Me.lblName13.Name = "lblName13"
        Me.lblName13.Size = New System.Drawing.Size(201, 23)
        Me.lblName13.TabIndex = 63
        Me.lblName13.Text = "Other moment of inertia:"
        Me.lblName13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTani04
        '
        Me.lblTani04.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTani04.Location = New System.Drawing.Point(812, 442)
        Me.lblTani04.Name = "lblTani04"
        Me.lblTani04.Size = New System.Drawing.Size(52, 23)
        Me.lblTani04.TabIndex = 138
        Me.lblTani04.Text = "kg"
        Me.lblTani04.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Font = New System.Drawing.Font("ＭＳ ゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label9.Location = New System.Drawing.Point(30, 173)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(113, 11)
        Me.Label9.TabIndex = 145
        Me.Label9.Text = "Transfer Mechanism"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.lblLoadMessage)
        Me.GroupBox3.Controls.Add(Me.lblInertiaTani)
        Me.GroupBox3.Controls.Add(Me.lblInertia)
        Me.GroupBox3.Controls.Add(Me.lblInertiaName)
        Me.GroupBox3.Controls.Add(Me.lblLoadTani)
        Me.GroupBox3.Controls.Add(Me.lblLoad)
        Me.GroupBox3.Controls.Add(Me.lblLoadName)
        Me.GroupBox3.Controls.Add(Me.lblReducation)
        Me.GroupBox3.Controls.Add(Me.lblReducationName)
        Me.GroupBox3.Location = New System.Drawing.Point(520, 487)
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
        Me.lblLoadMessage.Text = "※ load torque and load moment of inertia is the value you converted to the primary " & _
            "side."
        Me.lblLoadMessage.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblInertiaTani
        '
        Me.lblInertiaTani.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblInertiaTani.Location = New System.Drawing.Point(346, 66)
        Me.lblInertiaTani.Name = "lblInertiaTani"
        Me.lblInertiaTani.Size = New System.Drawing.Size(99, 23)
        Me.lblInertiaTani.TabIndex = 112
        Me.lblInertiaTani.Text = "X10^-4･kg･m^2"
        Me.lblInertiaTani.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        'lblInertiaName
        '
        Me.lblInertiaName.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblInertiaName.Location = New System.Drawing.Point(6, 64)
        Me.lblInertiaName.Name = "lblInertiaName"
        Me.lblInertiaName.Size = New System.Drawing.Size(192, 26)
        Me.lblInertiaName.TabIndex = 110
        Me.lblInertiaName.Text = "Moment of inertia:"
        Me.lblInertiaName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblLoadTani
        '
        Me.lblLoadTani.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblLoadTani.Location = New System.Drawing.Point(346, 43)
        Me.lblLoadTani.Name = "lblLoadTani"
        Me.lblLoadTani.Size = New System.Drawing.Size(52, 23)
        Me.lblLoadTani.TabIndex = 109
        Me.lblLoadTani.Text = "N･m"
        Me.lblLoadTani.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        'lblLoadName
        '
        Me.lblLoadName.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblLoadName.Location = New System.Drawing.Point(6, 43)
        Me.lblLoadName.Name = "lblLoadName"
        Me.lblLoadName.Size = New System.Drawing.Size(205, 23)
        Me.lblLoadName.TabIndex = 107
        Me.lblLoadName.Text = "Load torque:"
        Me.lblLoadName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        'lblReducationName
        '
        Me.lblReducationName.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblReducationName.Location = New System.Drawing.Point(6, 16)
        Me.lblReducationName.Name = "lblReducationName"
        Me.lblReducationName.Size = New System.Drawing.Size(162, 26)
        Me.lblReducationName.TabIndex = 99
        Me.lblReducationName.Text = "Reduction ratio:"
        Me.lblReducationName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblOtherInertia
        '
        Me.lblOtherInertia.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblOtherInertia.Location = New System.Drawing.Point(234, 576)
        Me.lblOtherInertia.Name = "lblOtherInertia"
        Me.lblOtherInertia.Size = New System.Drawing.Size(127, 23)
        Me.lblOtherInertia.TabIndex = 150
        Me.lblOtherInertia.Text = "9XXXXXXXX.XXX"
        Me.lblOtherInertia.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTani01
        '
        Me.lblTani01.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTani01.Location = New System.Drawing.Point(367, 576)
        Me.lblTani01.Name = "lblTani01"
        Me.lblTani01.Size = New System.Drawing.Size(116, 23)
        Me.lblTani01.TabIndex = 149
        Me.lblTani01.Text = "X10^-4･kg･m^2"
        Me.lblTani01.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.rdoCalc0)
        Me.GroupBox4.Controls.Add(Me.rdoCalc1)
        Me.GroupBox4.Location = New System.Drawing.Point(520, 150)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(166, 98)
        Me.GroupBox4.TabIndex = 2
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Calculation Mode"
        '
        'rdoCalc0
        '
        Me.rdoCalc0.AutoSize = True
        Me.rdoCalc0.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rdoCalc0.Location = New System.Drawing.Point(11, 60)
        Me.rdoCalc0.Name = "rdoCalc0"
        Me.rdoCalc0.NotFocusedBackColor = System.Drawing.Color.Silver
        Me.rdoCalc0.Size = New System.Drawing.Size(53, 17)
        Me.rdoCalc0.StatusMessageCode = "STS0012"
        Me.rdoCalc0.TabIndex = 1
        Me.rdoCalc0.TabStop = True
        Me.rdoCalc0.Text = "Mass"
        Me.rdoCalc0.UseVisualStyleBackColor = True
        '
        'rdoCalc1
        '
        Me.rdoCalc1.AutoSize = True
        Me.rdoCalc1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rdoCalc1.Location = New System.Drawing.Point(11, 32)
        Me.rdoCalc1.Name = "rdoCalc1"
        Me.rdoCalc1.NotFocusedBackColor = System.Drawing.Color.Silver
        Me.rdoCalc1.Size = New System.Drawing.Size(74, 17)
        Me.rdoCalc1.TabIndex = 0
        Me.rdoCalc1.TabStop = True
        Me.rdoCalc1.Text = "Density"
        Me.rdoCalc1.UseVisualStyleBackColor = True
        '
        'lblTani17
        '
        Me.lblTani17.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTani17.Location = New System.Drawing.Point(812, 266)
        Me.lblTani17.Name = "lblTani17"
        Me.lblTani17.Size = New System.Drawing.Size(52, 23)
        Me.lblTani17.TabIndex = 158
        Me.lblTani17.Text = "mm"
        Me.lblTani17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextNum17
        '
        Me.TextNum17.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TextNum17.DecKeta = 1
        Me.TextNum17.ErrorCode = "ERR_R0097"
        Me.TextNum17.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextNum17.Location = New System.Drawing.Point(662, 266)
        Me.TextNum17.MaxLength = 7
        Me.TextNum17.MaxValue = New Decimal(New Integer() {999999, 0, 0, 65536})
        Me.TextNum17.MinValue = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.TextNum17.Name = "TextNum17"
        Me.TextNum17.Size = New System.Drawing.Size(144, 23)
        Me.TextNum17.StatusMessageCode = "STS_R0097"
        Me.TextNum17.TabIndex = 3
        Me.TextNum17.Text = "0"
        Me.TextNum17.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblName17
        '
        Me.lblName17.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblName17.Location = New System.Drawing.Point(517, 267)
        Me.lblName17.Name = "lblName17"
        Me.lblName17.Size = New System.Drawing.Size(133, 23)
        Me.lblName17.TabIndex = 157
        Me.lblName17.Text = "Ａ:"
        Me.lblName17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTani18
        '
        Me.lblTani18.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTani18.Location = New System.Drawing.Point(812, 296)
        Me.lblTani18.Name = "lblTani18"
        Me.lblTani18.Size = New System.Drawing.Size(52, 23)
        Me.lblTani18.TabIndex = 161
        Me.lblTani18.Text = "mm"
        Me.lblTani18.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextNum18
        '
        Me.TextNum18.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TextNum18.DecKeta = 2
        Me.TextNum18.ErrorCode = "ERR_R0003"
        Me.TextNum18.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextNum18.Location = New System.Drawing.Point(662, 296)
        Me.TextNum18.MaxLength = 6
        Me.TextNum18.MaxValue = New Decimal(New Integer() {99999, 0, 0, 131072})
        Me.TextNum18.MinValue = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.TextNum18.Name = "TextNum18"
        Me.TextNum18.Size = New System.Drawing.Size(144, 23)
        Me.TextNum18.StatusMessageCode = "STS_R0003"
        Me.TextNum18.TabIndex = 4
        Me.TextNum18.Text = "0"
        Me.TextNum18.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblName18
        '
        Me.lblName18.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblName18.Location = New System.Drawing.Point(517, 296)
        Me.lblName18.Name = "lblName18"
        Me.lblName18.Size = New System.Drawing.Size(133, 23)
        Me.lblName18.TabIndex = 160
        Me.lblName18.Text = "Ｂ:"
        Me.lblName18.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextNum19
        '
        Me.TextNum19.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TextNum19.DecKeta = 2
        Me.TextNum19.ErrorCode = "ERR_R0003"
        Me.TextNum19.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextNum19.Location = New System.Drawing.Point(662, 325)
        Me.TextNum19.MaxLength = 6
        Me.TextNum19.MaxValue = New Decimal(New Integer() {99999, 0, 0, 131072})
        Me.TextNum19.MinValue = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.TextNum19.Name = "TextNum19"
        Me.TextNum19.Size = New System.Drawing.Size(144, 23)
        Me.TextNum19.StatusMessageCode = "STS_R0003"
        Me.TextNum19.TabIndex = 5
        Me.TextNum19.Text = "0"
        Me.TextNum19.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblName19
        '
        Me.lblName19.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblName19.Location = New System.Drawing.Point(517, 325)
        Me.lblName19.Name = "lblName19"
        Me.lblName19.Size = New System.Drawing.Size(133, 23)
        Me.lblName19.TabIndex = 163
        Me.lblName19.Text = "Ｃ:"
        Me.lblName19.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblName20
        '
        Me.lblName20.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblName20.Location = New System.Drawing.Point(517, 354)
        Me.lblName20.Name = "lblName20"
        Me.lblName20.Size = New System.Drawing.Size(133, 23)
        Me.lblName20.TabIndex = 164
        Me.lblName20.Text = "ｅ:"
        Me.lblName20.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextNum20
        '
        Me.TextNum20.BackColor = System.Drawing.SystemColors.Window
        Me.TextNum20.DecKeta = 1
        Me.TextNum20.ErrorCode = "ERR_R0102"
        Me.TextNum20.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextNum20.Location = New System.Drawing.Point(662, 354)
        Me.TextNum20.MaxLength = 7
        Me.TextNum20.MaxValue = New Decimal(New Integer() {999999, 0, 0, 65536})
        Me.TextNum20.Name = "TextNum20"
        Me.TextNum20.Size = New System.Drawing.Size(144, 23)
        Me.TextNum20.StatusMessageCode = "STS_R0102"
        Me.TextNum20.TabIndex = 6
        Me.TextNum20.Text = "0"
        Me.TextNum20.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblTani20
        '
        Me.lblTani20.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTani20.Location = New System.Drawing.Point(812, 354)
        Me.lblTani20.Name = "lblTani20"
        Me.lblTani20.Size = New System.Drawing.Size(52, 23)
        Me.lblTani20.TabIndex = 166
        Me.lblTani20.Text = "mm"
        Me.lblTani20.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.PictureBox3)
        Me.GroupBox2.Controls.Add(Me.PictureBox2)
        Me.GroupBox2.Controls.Add(Me.rdoRotation1)
        Me.GroupBox2.Controls.Add(Me.rdoRotation0)
        Me.GroupBox2.Location = New System.Drawing.Point(15, 267)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(468, 291)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(193, 145)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(250, 135)
        Me.PictureBox3.TabIndex = 67
        Me.PictureBox3.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(193, 29)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(250, 104)
        Me.PictureBox2.TabIndex = 66
        Me.PictureBox2.TabStop = False
        '
        'rdoRotation1
        '
        Me.rdoRotation1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rdoRotation1.Location = New System.Drawing.Point(17, 197)
        Me.rdoRotation1.Name = "rdoRotation1"
        Me.rdoRotation1.NotFocusedBackColor = System.Drawing.Color.Silver
        Me.rdoRotation1.Size = New System.Drawing.Size(178, 46)
        Me.rdoRotation1.TabIndex = 1
        Me.rdoRotation1.TabStop = True
        Me.rdoRotation1.Text = "Rotation in the horizontal plane"
        Me.rdoRotation1.UseVisualStyleBackColor = True
        '
        'rdoRotation0
        '
        Me.rdoRotation0.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rdoRotation0.Location = New System.Drawing.Point(17, 70)
        Me.rdoRotation0.Name = "rdoRotation0"
        Me.rdoRotation0.NotFocusedBackColor = System.Drawing.Color.Silver
        Me.rdoRotation0.Size = New System.Drawing.Size(178, 46)
        Me.rdoRotation0.TabIndex = 0
        Me.rdoRotation0.TabStop = True
        Me.rdoRotation0.Text = "Rotation in the vertical plane"
        Me.rdoRotation0.UseVisualStyleBackColor = True
        '
        'lblTani19
        '
        Me.lblTani19.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTani19.Location = New System.Drawing.Point(812, 325)
        Me.lblTani19.Name = "lblTani19"
        Me.lblTani19.Size = New System.Drawing.Size(52, 23)
        Me.lblTani19.TabIndex = 173
        Me.lblTani19.Text = "mm"
        Me.lblTani19.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'frmOMS1M10
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(1018, 708)
        Me.Controls.Add(Me.lblTani19)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblTani20)
        Me.Controls.Add(Me.TextNum20)
        Me.Controls.Add(Me.lblName20)
        Me.Controls.Add(Me.TextNum19)
        Me.Controls.Add(Me.lblName19)
        Me.Controls.Add(Me.lblTani18)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.TextNum18)
        Me.Controls.Add(Me.lblName18)
        Me.Controls.Add(Me.lblTani17)
        Me.Controls.Add(Me.TextNum17)
        Me.Controls.Add(Me.lblName17)
        Me.Controls.Add(Me.lblOtherInertia)
        Me.Controls.Add(Me.lblTani01)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.lblTani04)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.TextNum04)
        Me.Controls.Add(Me.lblName04)
        Me.Controls.Add(Me.lblTani05)
        Me.Controls.Add(Me.btnInertia)
        Me.Controls.Add(Me.lblName05)
        Me.Controls.Add(Me.TextNum05)
        Me.Controls.Add(Me.lblName14)
        Me.Controls.Add(Me.cboMaterial)
        Me.Controls.Add(Me.btnNext)
        Me.Controls.Add(Me.btnBack)
        Me.Controls.Add(Me.lblName13)
        Me.Controls.Add(Me.PictureBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmOMS1M10"
        Me.ProgramId = "OMS1M10"
        Me.Text = "モーター選定－インデックステーブル緒元入力"
        Me.Controls.SetChildIndex(Me.PictureBox1, 0)
        Me.Controls.SetChildIndex(Me.lblName13, 0)
        Me.Controls.SetChildIndex(Me.btnBack, 0)
        Me.Controls.SetChildIndex(Me.btnNext, 0)
        Me.Controls.SetChildIndex(Me.cboMaterial, 0)
        Me.Controls.SetChildIndex(Me.lblName14, 0)
        Me.Controls.SetChildIndex(Me.TextNum05, 0)
        Me.Controls.SetChildIndex(Me.lblName05, 0)
        Me.Controls.SetChildIndex(Me.btnInertia, 0)
        Me.Controls.SetChildIndex(Me.lblTani05, 0)
        Me.Controls.SetChildIndex(Me.lblName04, 0)
        Me.Controls.SetChildIndex(Me.TextNum04, 0)
        Me.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.Controls.SetChildIndex(Me.lblTani04, 0)
        Me.Controls.SetChildIndex(Me.Label9, 0)
        Me.Controls.SetChildIndex(Me.GroupBox3, 0)
        Me.Controls.SetChildIndex(Me.lblTani01, 0)
        Me.Controls.SetChildIndex(Me.lblOtherInertia, 0)
        Me.Controls.SetChildIndex(Me.lblName17, 0)
        Me.Controls.SetChildIndex(Me.TextNum17, 0)
        Me.Controls.SetChildIndex(Me.lblTani17, 0)
        Me.Controls.SetChildIndex(Me.lblName18, 0)
        Me.Controls.SetChildIndex(Me.TextNum18, 0)
        Me.Controls.SetChildIndex(Me.GroupBox4, 0)
        Me.Controls.SetChildIndex(Me.lblTani18, 0)
        Me.Controls.SetChildIndex(Me.lblName19, 0)
        Me.Controls.SetChildIndex(Me.TextNum19, 0)
        Me.Controls.SetChildIndex(Me.lblName20, 0)
        Me.Controls.SetChildIndex(Me.TextNum20, 0)
        Me.Controls.SetChildIndex(Me.lblTani20, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.Label8, 0)
        Me.Controls.SetChildIndex(Me.GroupBox2, 0)
        Me.Controls.SetChildIndex(Me.lblTani19, 0)
        Me.GroupBox1.ResumeLayout(False)
        Me.grpDentatsu.ResumeLayout(False)
        Me.grpDentatsu.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents grpDentatsu As System.Windows.Forms.GroupBox
    Friend WithEvents radDentatsu1 As BRITETIX.ctlRadioButton
    Friend WithEvents radDentatsu0 As BRITETIX.ctlRadioButton
    Friend WithEvents TextNum04 As BRITETIX.ctlNumberBox
    Friend WithEvents lblName04 As System.Windows.Forms.Label
    Friend WithEvents lblTani05 As System.Windows.Forms.Label
    Friend WithEvents btnInertia As System.Windows.Forms.Button
    Friend WithEvents lblName05 As System.Windows.Forms.Label
    Friend WithEvents TextNum05 As BRITETIX.ctlNumberBox
    Friend WithEvents lblName14 As System.Windows.Forms.Label
    Friend WithEvents cboMaterial As BRITETIX.ctlComboBox
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents btnBack As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lblName13 As System.Windows.Forms.Label
    Friend WithEvents lblTani04 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents lblCalcComment As System.Windows.Forms.Label
    Friend WithEvents btnCalcTransmission As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents lblReducation As BRITETIX.ctlLabelText
    Friend WithEvents lblReducationName As System.Windows.Forms.Label
    Friend WithEvents lblInertiaTani As System.Windows.Forms.Label
    Friend WithEvents lblInertia As BRITETIX.ctlLabelText
    Friend WithEvents lblInertiaName As System.Windows.Forms.Label
    Friend WithEvents lblLoadTani As System.Windows.Forms.Label
    Friend WithEvents lblLoad As BRITETIX.ctlLabelText
    Friend WithEvents lblLoadName As System.Windows.Forms.Label
    Friend WithEvents lblOtherInertia As BRITETIX.ctlLabelText
    Friend WithEvents lblTani01 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents rdoCalc0 As BRITETIX.ctlRadioButton
    Friend WithEvents rdoCalc1 As BRITETIX.ctlRadioButton
    Friend WithEvents lblTani17 As System.Windows.Forms.Label
    Friend WithEvents TextNum17 As BRITETIX.ctlNumberBox
    Friend WithEvents lblName17 As System.Windows.Forms.Label
    Friend WithEvents lblTani18 As System.Windows.Forms.Label
    Friend WithEvents TextNum18 As BRITETIX.ctlNumberBox
    Friend WithEvents lblName18 As System.Windows.Forms.Label
    Friend WithEvents TextNum19 As BRITETIX.ctlNumberBox
    Friend WithEvents lblName19 As System.Windows.Forms.Label
    Friend WithEvents lblName20 As System.Windows.Forms.Label
    Friend WithEvents TextNum20 As BRITETIX.ctlNumberBox
    Friend WithEvents lblTani20 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lblLoadMessage As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents rdoRotation1 As BRITETIX.ctlRadioButton
    Friend WithEvents rdoRotation0 As BRITETIX.ctlRadioButton
    Friend WithEvents lblTani19 As System.Windows.Forms.Label
End Class
