<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOMS1S10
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
        Me.grpCalc1 = New System.Windows.Forms.GroupBox()
        Me.radMass = New BRITETIX.ctlRadioButton()
        Me.radDensity = New BRITETIX.ctlRadioButton()
        Me.grpCalc2 = New System.Windows.Forms.GroupBox()
        Me.radDiameter = New BRITETIX.ctlRadioButton()
        Me.radTeeth = New BRITETIX.ctlRadioButton()
        Me.lblTtl00 = New System.Windows.Forms.Label()
        Me.TextNum00 = New BRITETIX.ctlNumberBox()
        Me.lblTani00 = New System.Windows.Forms.Label()
        Me.lblTtl01 = New System.Windows.Forms.Label()
        Me.TextNum01 = New BRITETIX.ctlNumberBox()
        Me.lblTani01 = New System.Windows.Forms.Label()
        Me.lblTtl02 = New System.Windows.Forms.Label()
        Me.TextNum02 = New BRITETIX.ctlNumberBox()
        Me.lblTani02 = New System.Windows.Forms.Label()
        Me.lblTtl03 = New System.Windows.Forms.Label()
        Me.TextNum03 = New BRITETIX.ctlNumberBox()
        Me.lblTani03 = New System.Windows.Forms.Label()
        Me.lblTtl04 = New System.Windows.Forms.Label()
        Me.TextNum04 = New BRITETIX.ctlNumberBox()
        Me.lblTani04 = New System.Windows.Forms.Label()
        Me.lblTtl05 = New System.Windows.Forms.Label()
        Me.TextNum05 = New BRITETIX.ctlNumberBox()
        Me.lblTani05 = New System.Windows.Forms.Label()
        Me.lblTtl06 = New System.Windows.Forms.Label()
        Me.TextNum06 = New BRITETIX.ctlNumberBox()
        Me.lblTani06 = New System.Windows.Forms.Label()
        Me.lblTtl07 = New System.Windows.Forms.Label()
        Me.TextNum07 = New BRITETIX.ctlNumberBox()
        Me.lblTani07 = New System.Windows.Forms.Label()
        Me.lblTtl08 = New System.Windows.Forms.Label()
        Me.TextNum08 = New BRITETIX.ctlNumberBox()
        Me.lblTani08 = New System.Windows.Forms.Label()
        Me.lblTtl09 = New System.Windows.Forms.Label()
        Me.TextNum09 = New BRITETIX.ctlNumberBox()
        Me.lblTani09 = New System.Windows.Forms.Label()
        Me.lblTtl10 = New System.Windows.Forms.Label()
        Me.TextNum10 = New BRITETIX.ctlNumberBox()
        Me.lblTani10 = New System.Windows.Forms.Label()
        Me.lblTtl11 = New System.Windows.Forms.Label()
        Me.TextNum11 = New BRITETIX.ctlNumberBox()
        Me.lblTani11 = New System.Windows.Forms.Label()
        Me.cboMaterial1 = New BRITETIX.ctlComboBox()
        Me.cboMaterial2 = New BRITETIX.ctlComboBox()
        Me.grpInertia = New System.Windows.Forms.GroupBox()
        Me.lblInertiaTtl = New System.Windows.Forms.Label()
        Me.lblInertia = New System.Windows.Forms.Label()
        Me.grpReducation = New System.Windows.Forms.GroupBox()
        Me.lblReducation = New System.Windows.Forms.Label()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.btnCalc = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnBack = New System.Windows.Forms.Button()
        Me.grpCalc1.SuspendLayout()
        Me.grpCalc2.SuspendLayout()
        Me.grpInertia.SuspendLayout()
        Me.grpReducation.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpCalc1
        '
        Me.grpCalc1.Controls.Add(Me.radDensity)
        Me.grpCalc1.Controls.Add(Me.radMass)
        Me.grpCalc1.Location = New System.Drawing.Point(8, 12)
        Me.grpCalc1.Name = "grpCalc1"
        Me.grpCalc1.Size = New System.Drawing.Size(346, 52)
        Me.grpCalc1.TabIndex = 0
        Me.grpCalc1.TabStop = False
        Me.grpCalc1.Text = "Calculation mode 1"
        '
        'radMass
        '
        Me.radMass.AutoSize = True
        Me.radMass.Checked = True
        Me.radMass.Location = New System.Drawing.Point(12, 20)
        Me.radMass.Name = "radMass"
        Me.radMass.NotFocusedBackColor = System.Drawing.Color.Silver
        Me.radMass.Size = New System.Drawing.Size(150, 17)
        Me.radMass.TabIndex = 0
        Me.radMass.TabStop = True
        Me.radMass.Text = "Mass"
        Me.radMass.UseVisualStyleBackColor = True
        '
        'radDensity
        '
        Me.radDensity.AutoSize = True
        Me.radDensity.Location = New System.Drawing.Point(176, 20)
        Me.radDensity.Name = "radDensity"
        Me.radDensity.NotFocusedBackColor = System.Drawing.Color.Silver
        Me.radDensity.Size = New System.Drawing.Size(150, 17)
        Me.radDensity.TabIndex = 1
        Me.radDensity.Text = "Density"
        Me.radDensity.UseVisualStyleBackColor = True
        '
        'grpCalc2
        '
        Me.grpCalc2.Controls.Add(Me.radTeeth)
        Me.grpCalc2.Controls.Add(Me.radDiameter)
        Me.grpCalc2.Location = New System.Drawing.Point(362, 12)
        Me.grpCalc2.Name = "grpCalc2"
        Me.grpCalc2.Size = New System.Drawing.Size(346, 52)
        Me.grpCalc2.TabIndex = 1
        Me.grpCalc2.TabStop = False
        Me.grpCalc2.Text = "Calculation mode 2"
        '
        'radDiameter
        '
        Me.radDiameter.AutoSize = True
        Me.radDiameter.Checked = True
        Me.radDiameter.Location = New System.Drawing.Point(12, 20)
        Me.radDiameter.Name = "radDiameter"
        Me.radDiameter.NotFocusedBackColor = System.Drawing.Color.Silver
        Me.radDiameter.Size = New System.Drawing.Size(150, 17)
        Me.radDiameter.TabIndex = 0
        Me.radDiameter.TabStop = True
        Me.radDiameter.Text = "Diameter"
        Me.radDiameter.UseVisualStyleBackColor = True
        '
        'radTeeth
        '
        Me.radTeeth.AutoSize = True
        Me.radTeeth.Location = New System.Drawing.Point(176, 20)
        Me.radTeeth.Name = "radTeeth"
        Me.radTeeth.NotFocusedBackColor = System.Drawing.Color.Silver
        Me.radTeeth.Size = New System.Drawing.Size(150, 17)
        Me.radTeeth.TabIndex = 1
        Me.radTeeth.Text = "Number of teeth"
        Me.radTeeth.UseVisualStyleBackColor = True
        '
        'lblTtl00
        '
        Me.lblTtl00.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTtl00.Location = New System.Drawing.Point(8, 76)
        Me.lblTtl00.Name = "lblTtl00"
        Me.lblTtl00.Size = New System.Drawing.Size(170, 23)
        Me.lblTtl00.TabIndex = 200
        Me.lblTtl00.Text = "Pulley 1 diameter"
        Me.lblTtl00.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextNum00
        '
        Me.TextNum00.AllowZero = False
        Me.TextNum00.DecKeta = 2
        Me.TextNum00.ErrorCode = "ERR_R0003"
        Me.TextNum00.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextNum00.Location = New System.Drawing.Point(180, 76)
        Me.TextNum00.MaxLength = 6
        Me.TextNum00.MaxValue = New Decimal(New Integer() {99999, 0, 0, 131072})
        Me.TextNum00.MinValue = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.TextNum00.Name = "TextNum00"
        Me.TextNum00.Size = New System.Drawing.Size(100, 23)
        Me.TextNum00.StatusMessageCode = "STS_R0003"
        Me.TextNum00.TabIndex = 2
        Me.TextNum00.Text = "0"
        Me.TextNum00.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblTani00
        '
        Me.lblTani00.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTani00.Location = New System.Drawing.Point(284, 76)
        Me.lblTani00.Name = "lblTani00"
        Me.lblTani00.Size = New System.Drawing.Size(70, 23)
        Me.lblTani00.TabIndex = 220
        Me.lblTani00.Text = "mm"
        Me.lblTani00.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTtl01
        '
        Me.lblTtl01.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTtl01.Location = New System.Drawing.Point(362, 76)
        Me.lblTtl01.Name = "lblTtl01"
        Me.lblTtl01.Size = New System.Drawing.Size(170, 23)
        Me.lblTtl01.TabIndex = 201
        Me.lblTtl01.Text = "Pulley 2 diameter"
        Me.lblTtl01.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextNum01
        '
        Me.TextNum01.AllowZero = False
        Me.TextNum01.DecKeta = 2
        Me.TextNum01.ErrorCode = "ERR_R0003"
        Me.TextNum01.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextNum01.Location = New System.Drawing.Point(534, 76)
        Me.TextNum01.MaxLength = 6
        Me.TextNum01.MaxValue = New Decimal(New Integer() {99999, 0, 0, 131072})
        Me.TextNum01.MinValue = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.TextNum01.Name = "TextNum01"
        Me.TextNum01.Size = New System.Drawing.Size(100, 23)
        Me.TextNum01.StatusMessageCode = "STS_R0003"
        Me.TextNum01.TabIndex = 8
        Me.TextNum01.Text = "0"
        Me.TextNum01.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblTani01
        '
        Me.lblTani01.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTani01.Location = New System.Drawing.Point(638, 76)
        Me.lblTani01.Name = "lblTani01"
        Me.lblTani01.Size = New System.Drawing.Size(70, 23)
        Me.lblTani01.TabIndex = 221
        Me.lblTani01.Text = "mm"
        Me.lblTani01.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTtl02
        '
        Me.lblTtl02.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTtl02.Location = New System.Drawing.Point(8, 106)
        Me.lblTtl02.Name = "lblTtl02"
        Me.lblTtl02.Size = New System.Drawing.Size(170, 23)
        Me.lblTtl02.TabIndex = 202
        Me.lblTtl02.Text = "Pulley 1 thickness"
        Me.lblTtl02.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextNum02
        '
        Me.TextNum02.AllowZero = False
        Me.TextNum02.DecKeta = 2
        Me.TextNum02.ErrorCode = "ERR_R0003"
        Me.TextNum02.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextNum02.Location = New System.Drawing.Point(180, 106)
        Me.TextNum02.MaxLength = 6
        Me.TextNum02.MaxValue = New Decimal(New Integer() {99999, 0, 0, 131072})
        Me.TextNum02.MinValue = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.TextNum02.Name = "TextNum02"
        Me.TextNum02.Size = New System.Drawing.Size(100, 23)
        Me.TextNum02.StatusMessageCode = "STS_R0003"
        Me.TextNum02.TabIndex = 3
        Me.TextNum02.Text = "0"
        Me.TextNum02.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblTani02
        '
        Me.lblTani02.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTani02.Location = New System.Drawing.Point(284, 106)
        Me.lblTani02.Name = "lblTani02"
        Me.lblTani02.Size = New System.Drawing.Size(70, 23)
        Me.lblTani02.TabIndex = 222
        Me.lblTani02.Text = "mm"
        Me.lblTani02.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTtl03
        '
        Me.lblTtl03.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTtl03.Location = New System.Drawing.Point(362, 106)
        Me.lblTtl03.Name = "lblTtl03"
        Me.lblTtl03.Size = New System.Drawing.Size(170, 23)
        Me.lblTtl03.TabIndex = 203
        Me.lblTtl03.Text = "Pulley 2 thickness"
        Me.lblTtl03.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextNum03
        '
        Me.TextNum03.AllowZero = False
        Me.TextNum03.DecKeta = 2
        Me.TextNum03.ErrorCode = "ERR_R0003"
        Me.TextNum03.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextNum03.Location = New System.Drawing.Point(534, 106)
        Me.TextNum03.MaxLength = 6
        Me.TextNum03.MaxValue = New Decimal(New Integer() {99999, 0, 0, 131072})
        Me.TextNum03.MinValue = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.TextNum03.Name = "TextNum03"
        Me.TextNum03.Size = New System.Drawing.Size(100, 23)
        Me.TextNum03.StatusMessageCode = "STS_R0003"
        Me.TextNum03.TabIndex = 9
        Me.TextNum03.Text = "0"
        Me.TextNum03.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblTani03
        '
        Me.lblTani03.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTani03.Location = New System.Drawing.Point(638, 106)
        Me.lblTani03.Name = "lblTani03"
        Me.lblTani03.Size = New System.Drawing.Size(70, 23)
        Me.lblTani03.TabIndex = 223
        Me.lblTani03.Text = "mm"
        Me.lblTani03.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTtl04
        '
        Me.lblTtl04.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTtl04.Location = New System.Drawing.Point(8, 136)
        Me.lblTtl04.Name = "lblTtl04"
        Me.lblTtl04.Size = New System.Drawing.Size(170, 23)
        Me.lblTtl04.TabIndex = 204
        Me.lblTtl04.Text = "Pulley 1 material"
        Me.lblTtl04.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextNum04
        '
        Me.TextNum04.AllowZero = False
        Me.TextNum04.DecKeta = 2
        Me.TextNum04.ErrorCode = "ERR_R0004"
        Me.TextNum04.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextNum04.Location = New System.Drawing.Point(180, 166)
        Me.TextNum04.MaxLength = 5
        Me.TextNum04.MaxValue = New Decimal(New Integer() {9999, 0, 0, 131072})
        Me.TextNum04.MinValue = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.TextNum04.Name = "TextNum04"
        Me.TextNum04.Size = New System.Drawing.Size(100, 23)
        Me.TextNum04.StatusMessageCode = "STS_R0004"
        Me.TextNum04.TabIndex = 5
        Me.TextNum04.Text = "0"
        Me.TextNum04.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblTani04
        '
        Me.lblTani04.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTani04.Location = New System.Drawing.Point(284, 166)
        Me.lblTani04.Name = "lblTani04"
        Me.lblTani04.Size = New System.Drawing.Size(70, 23)
        Me.lblTani04.TabIndex = 224
        Me.lblTani04.Text = "x10^3kg/m^3"
        Me.lblTani04.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTtl05
        '
        Me.lblTtl05.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTtl05.Location = New System.Drawing.Point(362, 136)
        Me.lblTtl05.Name = "lblTtl05"
        Me.lblTtl05.Size = New System.Drawing.Size(170, 23)
        Me.lblTtl05.TabIndex = 205
        Me.lblTtl05.Text = "Pulley 2 material"
        Me.lblTtl05.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextNum05
        '
        Me.TextNum05.AllowZero = False
        Me.TextNum05.DecKeta = 2
        Me.TextNum05.ErrorCode = "ERR_R0004"
        Me.TextNum05.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextNum05.Location = New System.Drawing.Point(534, 166)
        Me.TextNum05.MaxLength = 5
        Me.TextNum05.MaxValue = New Decimal(New Integer() {9999, 0, 0, 131072})
        Me.TextNum05.MinValue = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.TextNum05.Name = "TextNum05"
        Me.TextNum05.Size = New System.Drawing.Size(100, 23)
        Me.TextNum05.StatusMessageCode = "STS_R0004"
        Me.TextNum05.TabIndex = 11
        Me.TextNum05.Text = "0"
        Me.TextNum05.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblTani05
        '
        Me.lblTani05.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTani05.Location = New System.Drawing.Point(638, 166)
        Me.lblTani05.Name = "lblTani05"
        Me.lblTani05.Size = New System.Drawing.Size(70, 23)
        Me.lblTani05.TabIndex = 225
        Me.lblTani05.Text = "x10^3kg/m^3"
        Me.lblTani05.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTtl06
        '
        Me.lblTtl06.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTtl06.Location = New System.Drawing.Point(8, 196)
        Me.lblTtl06.Name = "lblTtl06"
        Me.lblTtl06.Size = New System.Drawing.Size(170, 23)
        Me.lblTtl06.TabIndex = 206
        Me.lblTtl06.Text = "Pulley 1 mass"
        Me.lblTtl06.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextNum06
        '
        Me.TextNum06.AllowZero = False
        Me.TextNum06.DecKeta = 2
        Me.TextNum06.ErrorCode = "ERR_R0008"
        Me.TextNum06.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextNum06.Location = New System.Drawing.Point(180, 196)
        Me.TextNum06.MaxLength = 6
        Me.TextNum06.MaxValue = New Decimal(New Integer() {99999, 0, 0, 131072})
        Me.TextNum06.MinValue = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.TextNum06.Name = "TextNum06"
        Me.TextNum06.Size = New System.Drawing.Size(100, 23)
        Me.TextNum06.StatusMessageCode = "STS_R0008"
        Me.TextNum06.TabIndex = 6
        Me.TextNum06.Text = "0"
        Me.TextNum06.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblTani06
        '
        Me.lblTani06.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTani06.Location = New System.Drawing.Point(284, 196)
        Me.lblTani06.Name = "lblTani06"
        Me.lblTani06.Size = New System.Drawing.Size(70, 23)
        Me.lblTani06.TabIndex = 226
        Me.lblTani06.Text = "kg"
        Me.lblTani06.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTtl07
        '
        Me.lblTtl07.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTtl07.Location = New System.Drawing.Point(362, 196)
        Me.lblTtl07.Name = "lblTtl07"
        Me.lblTtl07.Size = New System.Drawing.Size(170, 23)
        Me.lblTtl07.TabIndex = 207
        Me.lblTtl07.Text = "Pulley 2 mass"
        Me.lblTtl07.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextNum07
        '
        Me.TextNum07.AllowZero = False
        Me.TextNum07.DecKeta = 2
        Me.TextNum07.ErrorCode = "ERR_R0008"
        Me.TextNum07.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextNum07.Location = New System.Drawing.Point(534, 196)
        Me.TextNum07.MaxLength = 6
        Me.TextNum07.MaxValue = New Decimal(New Integer() {99999, 0, 0, 131072})
        Me.TextNum07.MinValue = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.TextNum07.Name = "TextNum07"
        Me.TextNum07.Size = New System.Drawing.Size(100, 23)
        Me.TextNum07.StatusMessageCode = "STS_R0008"
        Me.TextNum07.TabIndex = 12
        Me.TextNum07.Text = "0"
        Me.TextNum07.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblTani07
        '
        Me.lblTani07.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTani07.Location = New System.Drawing.Point(638, 196)
        Me.lblTani07.Name = "lblTani07"
        Me.lblTani07.Size = New System.Drawing.Size(70, 23)
        Me.lblTani07.TabIndex = 227
        Me.lblTani07.Text = "kg"
        Me.lblTani07.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTtl08
        '
        Me.lblTtl08.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTtl08.Location = New System.Drawing.Point(8, 256)
        Me.lblTtl08.Name = "lblTtl08"
        Me.lblTtl08.Size = New System.Drawing.Size(170, 23)
        Me.lblTtl08.TabIndex = 208
        Me.lblTtl08.Text = "Belt mass"
        Me.lblTtl08.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextNum08
        '
        Me.TextNum08.DecKeta = 2
        Me.TextNum08.ErrorCode = "ERR_R0008"
        Me.TextNum08.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextNum08.Location = New System.Drawing.Point(180, 256)
        Me.TextNum08.MaxLength = 6
        Me.TextNum08.MaxValue = New Decimal(New Integer() {99999, 0, 0, 131072})
        Me.TextNum08.Name = "TextNum08"
        Me.TextNum08.Size = New System.Drawing.Size(100, 23)
        Me.TextNum08.StatusMessageCode = "STS_R0008"
        Me.TextNum08.TabIndex = 14
        Me.TextNum08.Text = "0"
        Me.TextNum08.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblTani08
        '
        Me.lblTani08.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTani08.Location = New System.Drawing.Point(284, 256)
        Me.lblTani08.Name = "lblTani08"
        Me.lblTani08.Size = New System.Drawing.Size(70, 23)
        Me.lblTani08.TabIndex = 228
        Me.lblTani08.Text = "kg"
        Me.lblTani08.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTtl09
        '
        Me.lblTtl09.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTtl09.Location = New System.Drawing.Point(362, 256)
        Me.lblTtl09.Name = "lblTtl09"
        Me.lblTtl09.Size = New System.Drawing.Size(170, 23)
        Me.lblTtl09.TabIndex = 209
        Me.lblTtl09.Text = "Efficiency"
        Me.lblTtl09.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextNum09
        '
        Me.TextNum09.AllowZero = False
        Me.TextNum09.DecKeta = 2
        Me.TextNum09.ErrorCode = "ERR_R0098"
        Me.TextNum09.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextNum09.Location = New System.Drawing.Point(534, 256)
        Me.TextNum09.MaxLength = 4
        Me.TextNum09.MaxValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.TextNum09.MinValue = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.TextNum09.Name = "TextNum09"
        Me.TextNum09.Size = New System.Drawing.Size(100, 23)
        Me.TextNum09.StatusMessageCode = "STS_R0098"
        Me.TextNum09.TabIndex = 15
        Me.TextNum09.Text = "0"
        Me.TextNum09.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblTani09
        '
        Me.lblTani09.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTani09.Location = New System.Drawing.Point(638, 256)
        Me.lblTani09.Name = "lblTani09"
        Me.lblTani09.Size = New System.Drawing.Size(70, 23)
        Me.lblTani09.TabIndex = 229
        Me.lblTani09.Text = ""
        Me.lblTani09.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTtl10
        '
        Me.lblTtl10.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTtl10.Location = New System.Drawing.Point(8, 226)
        Me.lblTtl10.Name = "lblTtl10"
        Me.lblTtl10.Size = New System.Drawing.Size(170, 23)
        Me.lblTtl10.TabIndex = 210
        Me.lblTtl10.Text = "Pulley 1 teeth"
        Me.lblTtl10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextNum10
        '
        Me.TextNum10.AllowZero = False
        Me.TextNum10.DecKeta = 0
        Me.TextNum10.ErrorCode = "ERR_R0009"
        Me.TextNum10.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextNum10.Location = New System.Drawing.Point(180, 226)
        Me.TextNum10.MaxLength = 3
        Me.TextNum10.MaxValue = New Decimal(New Integer() {999, 0, 0, 0})
        Me.TextNum10.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.TextNum10.Name = "TextNum10"
        Me.TextNum10.Size = New System.Drawing.Size(100, 23)
        Me.TextNum10.StatusMessageCode = "STS_R0009"
        Me.TextNum10.TabIndex = 7
        Me.TextNum10.Text = "0"
        Me.TextNum10.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblTani10
        '
        Me.lblTani10.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTani10.Location = New System.Drawing.Point(284, 226)
        Me.lblTani10.Name = "lblTani10"
        Me.lblTani10.Size = New System.Drawing.Size(70, 23)
        Me.lblTani10.TabIndex = 230
        Me.lblTani10.Text = ""
        Me.lblTani10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTtl11
        '
        Me.lblTtl11.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTtl11.Location = New System.Drawing.Point(362, 226)
        Me.lblTtl11.Name = "lblTtl11"
        Me.lblTtl11.Size = New System.Drawing.Size(170, 23)
        Me.lblTtl11.TabIndex = 211
        Me.lblTtl11.Text = "Pulley 2 teeth"
        Me.lblTtl11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextNum11
        '
        Me.TextNum11.AllowZero = False
        Me.TextNum11.DecKeta = 0
        Me.TextNum11.ErrorCode = "ERR_R0009"
        Me.TextNum11.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextNum11.Location = New System.Drawing.Point(534, 226)
        Me.TextNum11.MaxLength = 3
        Me.TextNum11.MaxValue = New Decimal(New Integer() {999, 0, 0, 0})
        Me.TextNum11.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.TextNum11.Name = "TextNum11"
        Me.TextNum11.Size = New System.Drawing.Size(100, 23)
        Me.TextNum11.StatusMessageCode = "STS_R0009"
        Me.TextNum11.TabIndex = 13
        Me.TextNum11.Text = "0"
        Me.TextNum11.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblTani11
        '
        Me.lblTani11.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTani11.Location = New System.Drawing.Point(638, 226)
        Me.lblTani11.Name = "lblTani11"
        Me.lblTani11.Size = New System.Drawing.Size(70, 23)
        Me.lblTani11.TabIndex = 231
        Me.lblTani11.Text = ""
        Me.lblTani11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboMaterial1
        '
        Me.cboMaterial1.ComboType = "材質"
        Me.cboMaterial1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMaterial1.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cboMaterial1.FormattingEnabled = True
        Me.cboMaterial1.Location = New System.Drawing.Point(180, 136)
        Me.cboMaterial1.Name = "cboMaterial1"
        Me.cboMaterial1.Size = New System.Drawing.Size(170, 24)
        Me.cboMaterial1.StatusMessageCode = "STS0010"
        Me.cboMaterial1.TabIndex = 4
        Me.cboMaterial1.Value = ""
        '
        'cboMaterial2
        '
        Me.cboMaterial2.ComboType = "材質"
        Me.cboMaterial2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMaterial2.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cboMaterial2.FormattingEnabled = True
        Me.cboMaterial2.Location = New System.Drawing.Point(534, 136)
        Me.cboMaterial2.Name = "cboMaterial2"
        Me.cboMaterial2.Size = New System.Drawing.Size(170, 24)
        Me.cboMaterial2.StatusMessageCode = "STS0010"
        Me.cboMaterial2.TabIndex = 10
        Me.cboMaterial2.Value = ""
        '
        'grpInertia
        '
        Me.grpInertia.Controls.Add(Me.lblInertia)
        Me.grpInertia.Controls.Add(Me.lblInertiaTtl)
        Me.grpInertia.Location = New System.Drawing.Point(8, 292)
        Me.grpInertia.Name = "grpInertia"
        Me.grpInertia.Size = New System.Drawing.Size(346, 56)
        Me.grpInertia.TabIndex = 16
        Me.grpInertia.TabStop = False
        Me.grpInertia.Text = "Transmission"
        '
        'lblInertiaTtl
        '
        Me.lblInertiaTtl.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblInertiaTtl.Location = New System.Drawing.Point(8, 22)
        Me.lblInertiaTtl.Name = "lblInertiaTtl"
        Me.lblInertiaTtl.Size = New System.Drawing.Size(210, 23)
        Me.lblInertiaTtl.TabIndex = 240
        Me.lblInertiaTtl.Text = "Moment of inertia (x10^-4kg・m^2)"
        Me.lblInertiaTtl.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblInertia
        '
        Me.lblInertia.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblInertia.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblInertia.Location = New System.Drawing.Point(220, 22)
        Me.lblInertia.Name = "lblInertia"
        Me.lblInertia.Size = New System.Drawing.Size(116, 23)
        Me.lblInertia.TabIndex = 241
        Me.lblInertia.Text = ""
        Me.lblInertia.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'grpReducation
        '
        Me.grpReducation.Controls.Add(Me.lblReducation)
        Me.grpReducation.Location = New System.Drawing.Point(362, 292)
        Me.grpReducation.Name = "grpReducation"
        Me.grpReducation.Size = New System.Drawing.Size(346, 56)
        Me.grpReducation.TabIndex = 17
        Me.grpReducation.TabStop = False
        Me.grpReducation.Text = "Reduction ratio"
        '
        'lblReducation
        '
        Me.lblReducation.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblReducation.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblReducation.Location = New System.Drawing.Point(220, 22)
        Me.lblReducation.Name = "lblReducation"
        Me.lblReducation.Size = New System.Drawing.Size(116, 23)
        Me.lblReducation.TabIndex = 243
        Me.lblReducation.Text = ""
        Me.lblReducation.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblMessage
        '
        Me.lblMessage.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMessage.Location = New System.Drawing.Point(8, 356)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(700, 36)
        Me.lblMessage.TabIndex = 244
        Me.lblMessage.Text = "※The moment of inertia is the value translated at the motor side."
        Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.TopLeft
        '
        'btnCalc
        '
        Me.btnCalc.Location = New System.Drawing.Point(8, 400)
        Me.btnCalc.Name = "btnCalc"
        Me.btnCalc.Size = New System.Drawing.Size(110, 40)
        Me.btnCalc.TabIndex = 101
        Me.btnCalc.Text = "Calculation"
        Me.btnCalc.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(482, 400)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(110, 40)
        Me.btnOK.TabIndex = 102
        Me.btnOK.Text = "ＯＫ"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnBack
        '
        Me.btnBack.Location = New System.Drawing.Point(598, 400)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.Size = New System.Drawing.Size(110, 40)
        Me.btnBack.TabIndex = 103
        Me.btnBack.Text = "Cancel"
        Me.btnBack.UseVisualStyleBackColor = True
        '
        'frmOMS1S10
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(716, 472)
        Me.Controls.Add(Me.grpCalc1)
        Me.Controls.Add(Me.grpCalc2)
        Me.Controls.Add(Me.lblTtl00)
        Me.Controls.Add(Me.TextNum00)
        Me.Controls.Add(Me.lblTani00)
        Me.Controls.Add(Me.lblTtl01)
        Me.Controls.Add(Me.TextNum01)
        Me.Controls.Add(Me.lblTani01)
        Me.Controls.Add(Me.lblTtl02)
        Me.Controls.Add(Me.TextNum02)
        Me.Controls.Add(Me.lblTani02)
        Me.Controls.Add(Me.lblTtl03)
        Me.Controls.Add(Me.TextNum03)
        Me.Controls.Add(Me.lblTani03)
        Me.Controls.Add(Me.lblTtl04)
        Me.Controls.Add(Me.TextNum04)
        Me.Controls.Add(Me.lblTani04)
        Me.Controls.Add(Me.lblTtl05)
        Me.Controls.Add(Me.TextNum05)
        Me.Controls.Add(Me.lblTani05)
        Me.Controls.Add(Me.lblTtl06)
        Me.Controls.Add(Me.TextNum06)
        Me.Controls.Add(Me.lblTani06)
        Me.Controls.Add(Me.lblTtl07)
        Me.Controls.Add(Me.TextNum07)
        Me.Controls.Add(Me.lblTani07)
        Me.Controls.Add(Me.lblTtl08)
        Me.Controls.Add(Me.TextNum08)
        Me.Controls.Add(Me.lblTani08)
        Me.Controls.Add(Me.lblTtl09)
        Me.Controls.Add(Me.TextNum09)
        Me.Controls.Add(Me.lblTani09)
        Me.Controls.Add(Me.lblTtl10)
        Me.Controls.Add(Me.TextNum10)
        Me.Controls.Add(Me.lblTani10)
        Me.Controls.Add(Me.lblTtl11)
        Me.Controls.Add(Me.TextNum11)
        Me.Controls.Add(Me.lblTani11)
        Me.Controls.Add(Me.cboMaterial1)
        Me.Controls.Add(Me.cboMaterial2)
        Me.Controls.Add(Me.grpInertia)
        Me.Controls.Add(Me.grpReducation)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.btnCalc)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnBack)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOMS1S10"
        Me.ProgramId = "OMS1S10"
        Me.ShowInTaskbar = False
        Me.Text = "伝達機構"
        Me.Controls.SetChildIndex(Me.grpCalc1, 0)
        Me.Controls.SetChildIndex(Me.grpCalc2, 0)
        Me.Controls.SetChildIndex(Me.lblTtl00, 0)
        Me.Controls.SetChildIndex(Me.TextNum00, 0)
        Me.Controls.SetChildIndex(Me.lblTani00, 0)
        Me.Controls.SetChildIndex(Me.lblTtl01, 0)
        Me.Controls.SetChildIndex(Me.TextNum01, 0)
        Me.Controls.SetChildIndex(Me.lblTani01, 0)
        Me.Controls.SetChildIndex(Me.lblTtl02, 0)
        Me.Controls.SetChildIndex(Me.TextNum02, 0)
        Me.Controls.SetChildIndex(Me.lblTani02, 0)
        Me.Controls.SetChildIndex(Me.lblTtl03, 0)
        Me.Controls.SetChildIndex(Me.TextNum03, 0)
        Me.Controls.SetChildIndex(Me.lblTani03, 0)
        Me.Controls.SetChildIndex(Me.lblTtl04, 0)
        Me.Controls.SetChildIndex(Me.TextNum04, 0)
        Me.Controls.SetChildIndex(Me.lblTani04, 0)
        Me.Controls.SetChildIndex(Me.lblTtl05, 0)
        Me.Controls.SetChildIndex(Me.TextNum05, 0)
        Me.Controls.SetChildIndex(Me.lblTani05, 0)
        Me.Controls.SetChildIndex(Me.lblTtl06, 0)
        Me.Controls.SetChildIndex(Me.TextNum06, 0)
        Me.Controls.SetChildIndex(Me.lblTani06, 0)
        Me.Controls.SetChildIndex(Me.lblTtl07, 0)
        Me.Controls.SetChildIndex(Me.TextNum07, 0)
        Me.Controls.SetChildIndex(Me.lblTani07, 0)
        Me.Controls.SetChildIndex(Me.lblTtl08, 0)
        Me.Controls.SetChildIndex(Me.TextNum08, 0)
        Me.Controls.SetChildIndex(Me.lblTani08, 0)
        Me.Controls.SetChildIndex(Me.lblTtl09, 0)
        Me.Controls.SetChildIndex(Me.TextNum09, 0)
        Me.Controls.SetChildIndex(Me.lblTani09, 0)
        Me.Controls.SetChildIndex(Me.lblTtl10, 0)
        Me.Controls.SetChildIndex(Me.TextNum10, 0)
        Me.Controls.SetChildIndex(Me.lblTani10, 0)
        Me.Controls.SetChildIndex(Me.lblTtl11, 0)
        Me.Controls.SetChildIndex(Me.TextNum11, 0)
        Me.Controls.SetChildIndex(Me.lblTani11, 0)
        Me.Controls.SetChildIndex(Me.cboMaterial1, 0)
        Me.Controls.SetChildIndex(Me.cboMaterial2, 0)
        Me.Controls.SetChildIndex(Me.grpInertia, 0)
        Me.Controls.SetChildIndex(Me.grpReducation, 0)
        Me.Controls.SetChildIndex(Me.lblMessage, 0)
        Me.Controls.SetChildIndex(Me.btnCalc, 0)
        Me.Controls.SetChildIndex(Me.btnOK, 0)
        Me.Controls.SetChildIndex(Me.btnBack, 0)
        Me.grpCalc1.ResumeLayout(False)
        Me.grpCalc1.PerformLayout()
        Me.grpCalc2.ResumeLayout(False)
        Me.grpCalc2.PerformLayout()
        Me.grpInertia.ResumeLayout(False)
        Me.grpInertia.PerformLayout()
        Me.grpReducation.ResumeLayout(False)
        Me.grpReducation.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents grpCalc1 As System.Windows.Forms.GroupBox
    Friend WithEvents radMass As BRITETIX.ctlRadioButton
    Friend WithEvents radDensity As BRITETIX.ctlRadioButton
    Friend WithEvents grpCalc2 As System.Windows.Forms.GroupBox
    Friend WithEvents radDiameter As BRITETIX.ctlRadioButton
    Friend WithEvents radTeeth As BRITETIX.ctlRadioButton
    Friend WithEvents lblTtl00 As System.Windows.Forms.Label
    Friend WithEvents TextNum00 As BRITETIX.ctlNumberBox
    Friend WithEvents lblTani00 As System.Windows.Forms.Label
    Friend WithEvents lblTtl01 As System.Windows.Forms.Label
    Friend WithEvents TextNum01 As BRITETIX.ctlNumberBox
    Friend WithEvents lblTani01 As System.Windows.Forms.Label
    Friend WithEvents lblTtl02 As System.Windows.Forms.Label
    Friend WithEvents TextNum02 As BRITETIX.ctlNumberBox
    Friend WithEvents lblTani02 As System.Windows.Forms.Label
    Friend WithEvents lblTtl03 As System.Windows.Forms.Label
    Friend WithEvents TextNum03 As BRITETIX.ctlNumberBox
    Friend WithEvents lblTani03 As System.Windows.Forms.Label
    Friend WithEvents lblTtl04 As System.Windows.Forms.Label
    Friend WithEvents TextNum04 As BRITETIX.ctlNumberBox
    Friend WithEvents lblTani04 As System.Windows.Forms.Label
    Friend WithEvents lblTtl05 As System.Windows.Forms.Label
    Friend WithEvents TextNum05 As BRITETIX.ctlNumberBox
    Friend WithEvents lblTani05 As System.Windows.Forms.Label
    Friend WithEvents lblTtl06 As System.Windows.Forms.Label
    Friend WithEvents TextNum06 As BRITETIX.ctlNumberBox
    Friend WithEvents lblTani06 As System.Windows.Forms.Label
    Friend WithEvents lblTtl07 As System.Windows.Forms.Label
    Friend WithEvents TextNum07 As BRITETIX.ctlNumberBox
    Friend WithEvents lblTani07 As System.Windows.Forms.Label
    Friend WithEvents lblTtl08 As System.Windows.Forms.Label
    Friend WithEvents TextNum08 As BRITETIX.ctlNumberBox
    Friend WithEvents lblTani08 As System.Windows.Forms.Label
    Friend WithEvents lblTtl09 As System.Windows.Forms.Label
    Friend WithEvents TextNum09 As BRITETIX.ctlNumberBox
    Friend WithEvents lblTani09 As System.Windows.Forms.Label
    Friend WithEvents lblTtl10 As System.Windows.Forms.Label
    Friend WithEvents TextNum10 As BRITETIX.ctlNumberBox
    Friend WithEvents lblTani10 As System.Windows.Forms.Label
    Friend WithEvents lblTtl11 As System.Windows.Forms.Label
    Friend WithEvents TextNum11 As BRITETIX.ctlNumberBox
    Friend WithEvents lblTani11 As System.Windows.Forms.Label
    Friend WithEvents cboMaterial1 As BRITETIX.ctlComboBox
    Friend WithEvents cboMaterial2 As BRITETIX.ctlComboBox
    Friend WithEvents grpInertia As System.Windows.Forms.GroupBox
    Friend WithEvents lblInertiaTtl As System.Windows.Forms.Label
    Friend WithEvents lblInertia As System.Windows.Forms.Label
    Friend WithEvents grpReducation As System.Windows.Forms.GroupBox
    Friend WithEvents lblReducation As System.Windows.Forms.Label
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents btnCalc As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnBack As System.Windows.Forms.Button
End Class
