<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOMS1M07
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOMS1M07))
        Me.lblTitle07 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.textNum03 = New BRITETIX.ctlNumberBox()
        Me.radBrand2 = New BRITETIX.ctlRadioButton()
        Me.lblTitle06 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.radBrand1 = New BRITETIX.ctlRadioButton()
        Me.textNum02 = New BRITETIX.ctlNumberBox()
        Me.lblTitle05 = New System.Windows.Forms.Label()
        Me.textNum00 = New BRITETIX.ctlNumberBox()
        Me.radRpm1 = New BRITETIX.ctlRadioButton()
        Me.lblTitle03 = New System.Windows.Forms.Label()
        Me.radRpm0 = New BRITETIX.ctlRadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.radBrand0 = New BRITETIX.ctlRadioButton()
        Me.grpRpm = New System.Windows.Forms.GroupBox()
        Me.grpBrand = New System.Windows.Forms.GroupBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.textNum04 = New BRITETIX.ctlNumberBox()
        Me.lblTitle02 = New System.Windows.Forms.Label()
        Me.textNum01 = New BRITETIX.ctlNumberBox()
        Me.lblTitle04 = New System.Windows.Forms.Label()
        Me.btnNext = New System.Windows.Forms.Button()
        Me.btnBack = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.textNum07 = New BRITETIX.ctlNumberBox()
        Me.lblName10 = New System.Windows.Forms.Label()
        Me.textNum06 = New BRITETIX.ctlNumberBox()
        Me.lblName07 = New System.Windows.Forms.Label()
        Me.textNum05 = New BRITETIX.ctlNumberBox()
        Me.lblName06 = New System.Windows.Forms.Label()
        Me.grpWorkPattern = New System.Windows.Forms.GroupBox()
        Me.rdoWorkPattern1 = New BRITETIX.ctlRadioButton()
        Me.rdoWorkPattern0 = New BRITETIX.ctlRadioButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lbUnit = New System.Windows.Forms.Label()
        Me.grpRpm.SuspendLayout()
        Me.grpBrand.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.grpWorkPattern.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblTitle07
        '
        Me.lblTitle07.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTitle07.Location = New System.Drawing.Point(577, 508)
        Me.lblTitle07.Name = "lblTitle07"
        Me.lblTitle07.Size = New System.Drawing.Size(127, 23)
        Me.lblTitle07.TabIndex = 98
        Me.lblTitle07.Text = "Deceleration time"
        Me.lblTitle07.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.Enabled = False
        Me.Label6.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label6.Location = New System.Drawing.Point(928, 508)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(52, 23)
        Me.Label6.TabIndex = 97
        Me.Label6.Text = "sec"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textNum03
        '
        Me.textNum03.BackColor = System.Drawing.SystemColors.Window
        Me.textNum03.DecKeta = 3
        Me.textNum03.Enabled = False
        Me.textNum03.ErrorCode = "ERR_R0087"
        Me.textNum03.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.textNum03.Location = New System.Drawing.Point(820, 508)
        Me.textNum03.MaxLength = 7
        Me.textNum03.MaxValue = New Decimal(New Integer() {999999, 0, 0, 196608})
        Me.textNum03.Name = "textNum03"
        Me.textNum03.Size = New System.Drawing.Size(104, 23)
        Me.textNum03.StatusMessageCode = "STS_R0087"
        Me.textNum03.TabIndex = 8
        Me.textNum03.Text = "0"
        Me.textNum03.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'radBrand2
        '
        Me.radBrand2.AutoSize = True
        Me.radBrand2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.radBrand2.Location = New System.Drawing.Point(32, 80)
        Me.radBrand2.Name = "radBrand2"
        Me.radBrand2.NotFocusedBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.radBrand2.Size = New System.Drawing.Size(109, 17)
        Me.radBrand2.TabIndex = 2
        Me.radBrand2.Text = "Servo Motors"
        Me.radBrand2.UseVisualStyleBackColor = True
        '
        'lblTitle06
        '
        Me.lblTitle06.Enabled = False
        Me.lblTitle06.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTitle06.Location = New System.Drawing.Point(708, 508)
        Me.lblTitle06.Name = "lblTitle06"
        Me.lblTitle06.Size = New System.Drawing.Size(112, 23)
        Me.lblTitle06.TabIndex = 95
        Me.lblTitle06.Text = "stopping time:"
        Me.lblTitle06.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.Location = New System.Drawing.Point(460, 536)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(52, 23)
        Me.Label4.TabIndex = 94
        Me.Label4.Text = "sec"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'radBrand1
        '
        Me.radBrand1.AutoSize = True
        Me.radBrand1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.radBrand1.Location = New System.Drawing.Point(32, 52)
        Me.radBrand1.Name = "radBrand1"
        Me.radBrand1.NotFocusedBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.radBrand1.Size = New System.Drawing.Size(130, 17)
        Me.radBrand1.TabIndex = 1
        Me.radBrand1.Text = "Stepping Motors"
        Me.radBrand1.UseVisualStyleBackColor = True
        '
        'textNum02
        '
        Me.textNum02.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.textNum02.DecKeta = 3
        Me.textNum02.ErrorCode = "ERR_R0088"
        Me.textNum02.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.textNum02.Location = New System.Drawing.Point(352, 536)
        Me.textNum02.MaxLength = 7
        Me.textNum02.MaxValue = New Decimal(New Integer() {999999, 0, 0, 196608})
        Me.textNum02.MinValue = New Decimal(New Integer() {1, 0, 0, 196608})
        Me.textNum02.Name = "textNum02"
        Me.textNum02.Size = New System.Drawing.Size(104, 23)
        Me.textNum02.StatusMessageCode = "STS_R0088"
        Me.textNum02.TabIndex = 7
        Me.textNum02.Text = "0"
        Me.textNum02.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblTitle05
        '
        Me.lblTitle05.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTitle05.Location = New System.Drawing.Point(352, 508)
        Me.lblTitle05.Name = "lblTitle05"
        Me.lblTitle05.Size = New System.Drawing.Size(136, 23)
        Me.lblTitle05.TabIndex = 92
        Me.lblTitle05.Text = "Acceleration time:"
        Me.lblTitle05.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textNum00
        '
        Me.textNum00.AllowZero = False
        Me.textNum00.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.textNum00.DecKeta = 2
        Me.textNum00.ErrorCode = "ERR_R0089"
        Me.textNum00.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.textNum00.Location = New System.Drawing.Point(472, 392)
        Me.textNum00.MaxLength = 8
        Me.textNum00.MaxValue = New Decimal(New Integer() {9999999, 0, 0, 131072})
        Me.textNum00.MinValue = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.textNum00.Name = "textNum00"
        Me.textNum00.Size = New System.Drawing.Size(104, 23)
        Me.textNum00.StatusMessageCode = "STS_R0089"
        Me.textNum00.TabIndex = 6
        Me.textNum00.Text = "0"
        Me.textNum00.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'radRpm1
        '
        Me.radRpm1.AutoSize = True
        Me.radRpm1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.radRpm1.Location = New System.Drawing.Point(32, 52)
        Me.radRpm1.Name = "radRpm1"
        Me.radRpm1.NotFocusedBackColor = System.Drawing.Color.Silver
        Me.radRpm1.Size = New System.Drawing.Size(228, 17)
        Me.radRpm1.TabIndex = 1
        Me.radRpm1.TabStop = True
        Me.radRpm1.Text = "Operating speed specification"
        Me.radRpm1.UseVisualStyleBackColor = True
        '
        'lblTitle03
        '
        Me.lblTitle03.BackColor = System.Drawing.Color.DarkGray
        Me.lblTitle03.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTitle03.Location = New System.Drawing.Point(472, 364)
        Me.lblTitle03.Name = "lblTitle03"
        Me.lblTitle03.Size = New System.Drawing.Size(136, 23)
        Me.lblTitle03.TabIndex = 89
        Me.lblTitle03.Text = "Traveling amount:"
        Me.lblTitle03.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'radRpm0
        '
        Me.radRpm0.AutoSize = True
        Me.radRpm0.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.radRpm0.Location = New System.Drawing.Point(32, 24)
        Me.radRpm0.Name = "radRpm0"
        Me.radRpm0.NotFocusedBackColor = System.Drawing.Color.Silver
        Me.radRpm0.Size = New System.Drawing.Size(235, 17)
        Me.radRpm0.TabIndex = 0
        Me.radRpm0.TabStop = True
        Me.radRpm0.Text = "Traveling amount specification"
        Me.radRpm0.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(204, 452)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(32, 23)
        Me.Label1.TabIndex = 88
        Me.Label1.Text = "sec"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label1.Visible = False
        '
        'radBrand0
        '
        Me.radBrand0.AutoSize = True
        Me.radBrand0.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.radBrand0.Location = New System.Drawing.Point(32, 24)
        Me.radBrand0.Name = "radBrand0"
        Me.radBrand0.NotFocusedBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.radBrand0.Size = New System.Drawing.Size(137, 17)
        Me.radBrand0.TabIndex = 0
        Me.radBrand0.Text = "Brushless Motors"
        Me.radBrand0.UseVisualStyleBackColor = True
        '
        'grpRpm
        '
        Me.grpRpm.Controls.Add(Me.radRpm1)
        Me.grpRpm.Controls.Add(Me.radRpm0)
        Me.grpRpm.Location = New System.Drawing.Point(24, 164)
        Me.grpRpm.Name = "grpRpm"
        Me.grpRpm.Size = New System.Drawing.Size(296, 84)
        Me.grpRpm.TabIndex = 2
        Me.grpRpm.TabStop = False
        Me.grpRpm.Text = "Calculation Method"
        '
        'grpBrand
        '
        Me.grpBrand.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.grpBrand.Controls.Add(Me.radBrand0)
        Me.grpBrand.Controls.Add(Me.radBrand2)
        Me.grpBrand.Controls.Add(Me.radBrand1)
        Me.grpBrand.Location = New System.Drawing.Point(24, 44)
        Me.grpBrand.Name = "grpBrand"
        Me.grpBrand.Size = New System.Drawing.Size(296, 108)
        Me.grpBrand.TabIndex = 0
        Me.grpBrand.TabStop = False
        Me.grpBrand.Text = "モーター種類"
        '
        'Label26
        '
        Me.Label26.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label26.Location = New System.Drawing.Point(192, 480)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(42, 23)
        Me.Label26.TabIndex = 80
        Me.Label26.Text = "r/min"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label26.Visible = False
        '
        'textNum04
        '
        Me.textNum04.AllowZero = False
        Me.textNum04.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.textNum04.DecKeta = 2
        Me.textNum04.ErrorCode = "ERR_R0084"
        Me.textNum04.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.textNum04.Location = New System.Drawing.Point(164, 300)
        Me.textNum04.MaxLength = 7
        Me.textNum04.MaxValue = New Decimal(New Integer() {999999, 0, 0, 131072})
        Me.textNum04.MinValue = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.textNum04.Name = "textNum04"
        Me.textNum04.Size = New System.Drawing.Size(144, 23)
        Me.textNum04.StatusMessageCode = "STS_R0084"
        Me.textNum04.TabIndex = 4
        Me.textNum04.Text = "0"
        Me.textNum04.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblTitle02
        '
        Me.lblTitle02.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTitle02.Location = New System.Drawing.Point(164, 272)
        Me.lblTitle02.Name = "lblTitle02"
        Me.lblTitle02.Size = New System.Drawing.Size(144, 23)
        Me.lblTitle02.TabIndex = 78
        Me.lblTitle02.Text = "Operating speed:"
        Me.lblTitle02.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textNum01
        '
        Me.textNum01.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.textNum01.DecKeta = 3
        Me.textNum01.ErrorCode = "ERR_R0090"
        Me.textNum01.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.textNum01.Location = New System.Drawing.Point(484, 228)
        Me.textNum01.MaxLength = 7
        Me.textNum01.MaxValue = New Decimal(New Integer() {999999, 0, 0, 196608})
        Me.textNum01.MinValue = New Decimal(New Integer() {2, 0, 0, 196608})
        Me.textNum01.Name = "textNum01"
        Me.textNum01.Size = New System.Drawing.Size(104, 23)
        Me.textNum01.StatusMessageCode = "STS_R0090"
        Me.textNum01.TabIndex = 5
        Me.textNum01.Text = "0"
        Me.textNum01.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblTitle04
        '
        Me.lblTitle04.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTitle04.Location = New System.Drawing.Point(372, 228)
        Me.lblTitle04.Name = "lblTitle04"
        Me.lblTitle04.Size = New System.Drawing.Size(108, 23)
        Me.lblTitle04.TabIndex = 76
        Me.lblTitle04.Text = "Traveling time:"
        Me.lblTitle04.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnNext
        '
        Me.btnNext.Location = New System.Drawing.Point(864, 632)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(110, 40)
        Me.btnNext.TabIndex = 9
        Me.btnNext.Text = "Next＞＞"
        Me.btnNext.UseVisualStyleBackColor = True
        '
        'btnBack
        '
        Me.btnBack.Location = New System.Drawing.Point(732, 632)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.Size = New System.Drawing.Size(110, 40)
        Me.btnBack.TabIndex = 10
        Me.btnBack.Text = "＜＜Back"
        Me.btnBack.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(296, 204)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(532, 300)
        Me.PictureBox1.TabIndex = 72
        Me.PictureBox1.TabStop = False
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(20, 40)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(304, 116)
        Me.Label3.TabIndex = 101
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.textNum07)
        Me.GroupBox1.Controls.Add(Me.lblName10)
        Me.GroupBox1.Controls.Add(Me.textNum06)
        Me.GroupBox1.Controls.Add(Me.lblName07)
        Me.GroupBox1.Controls.Add(Me.textNum05)
        Me.GroupBox1.Controls.Add(Me.lblName06)
        Me.GroupBox1.Location = New System.Drawing.Point(538, 36)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(448, 120)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Drive Shaft Conversion Value"
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label13.Location = New System.Drawing.Point(334, 84)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(100, 23)
        Me.Label13.TabIndex = 91
        Me.Label13.Text = "mm(deg)/rev"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label12.Location = New System.Drawing.Point(334, 54)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(100, 23)
        Me.Label12.TabIndex = 90
        Me.Label12.Text = "X10^-4･kg･m^2"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label11.Location = New System.Drawing.Point(334, 24)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(80, 23)
        Me.Label11.TabIndex = 89
        Me.Label11.Text = "N･m"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textNum07
        '
        Me.textNum07.AllowZero = False
        Me.textNum07.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.textNum07.DecKeta = 2
        Me.textNum07.ErrorCode = "ERR_R0103"
        Me.textNum07.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.textNum07.Location = New System.Drawing.Point(184, 84)
        Me.textNum07.MaxLength = 8
        Me.textNum07.MaxValue = New Decimal(New Integer() {9999999, 0, 0, 131072})
        Me.textNum07.MinValue = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.textNum07.Name = "textNum07"
        Me.textNum07.Size = New System.Drawing.Size(144, 23)
        Me.textNum07.StatusMessageCode = "STS_R0103"
        Me.textNum07.TabIndex = 2
        Me.textNum07.Text = "0"
        Me.textNum07.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblName10
        '
        Me.lblName10.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblName10.Location = New System.Drawing.Point(8, 79)
        Me.lblName10.Name = "lblName10"
        Me.lblName10.Size = New System.Drawing.Size(171, 32)
        Me.lblName10.TabIndex = 87
        Me.lblName10.Text = "Traveling amount per rotation:"
        Me.lblName10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textNum06
        '
        Me.textNum06.BackColor = System.Drawing.SystemColors.Window
        Me.textNum06.DecKeta = 2
        Me.textNum06.ErrorCode = "ERR_R0096"
        Me.textNum06.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.textNum06.Location = New System.Drawing.Point(184, 54)
        Me.textNum06.MaxLength = 11
        Me.textNum06.MaxValue = New Decimal(New Integer() {1410065407, 2, 0, 131072})
        Me.textNum06.Name = "textNum06"
        Me.textNum06.Size = New System.Drawing.Size(144, 23)
        Me.textNum06.StatusMessageCode = "STS_R0096"
        Me.textNum06.TabIndex = 1
        Me.textNum06.Text = "0"
        Me.textNum06.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblName07
        '
        Me.lblName07.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblName07.Location = New System.Drawing.Point(8, 54)
        Me.lblName07.Name = "lblName07"
        Me.lblName07.Size = New System.Drawing.Size(171, 23)
        Me.lblName07.TabIndex = 85
        Me.lblName07.Text = "Moment of inertia:"
        Me.lblName07.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textNum05
        '
        Me.textNum05.BackColor = System.Drawing.SystemColors.Window
        Me.textNum05.DecKeta = 3
        Me.textNum05.ErrorCode = "ERR_R0092"
        Me.textNum05.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.textNum05.Location = New System.Drawing.Point(184, 24)
        Me.textNum05.MaxLength = 8
        Me.textNum05.MaxValue = New Decimal(New Integer() {9999999, 0, 0, 196608})
        Me.textNum05.Name = "textNum05"
        Me.textNum05.Size = New System.Drawing.Size(144, 23)
        Me.textNum05.StatusMessageCode = "STS_R0092"
        Me.textNum05.TabIndex = 0
        Me.textNum05.Text = "0"
        Me.textNum05.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblName06
        '
        Me.lblName06.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblName06.Location = New System.Drawing.Point(8, 24)
        Me.lblName06.Name = "lblName06"
        Me.lblName06.Size = New System.Drawing.Size(171, 23)
        Me.lblName06.TabIndex = 83
        Me.lblName06.Text = "Load torque:"
        Me.lblName06.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'grpWorkPattern
        '
        Me.grpWorkPattern.Controls.Add(Me.rdoWorkPattern1)
        Me.grpWorkPattern.Controls.Add(Me.rdoWorkPattern0)
        Me.grpWorkPattern.Location = New System.Drawing.Point(332, 36)
        Me.grpWorkPattern.Name = "grpWorkPattern"
        Me.grpWorkPattern.Size = New System.Drawing.Size(202, 120)
        Me.grpWorkPattern.TabIndex = 1
        Me.grpWorkPattern.TabStop = False
        Me.grpWorkPattern.Text = "Operation pattern"
        '
        'rdoWorkPattern1
        '
        Me.rdoWorkPattern1.AutoSize = True
        Me.rdoWorkPattern1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rdoWorkPattern1.Location = New System.Drawing.Point(12, 80)
        Me.rdoWorkPattern1.Name = "rdoWorkPattern1"
        Me.rdoWorkPattern1.NotFocusedBackColor = System.Drawing.Color.Silver
        Me.rdoWorkPattern1.Size = New System.Drawing.Size(116, 17)
        Me.rdoWorkPattern1.TabIndex = 1
        Me.rdoWorkPattern1.TabStop = True
        Me.rdoWorkPattern1.Text = "Self-starting"
        Me.rdoWorkPattern1.UseVisualStyleBackColor = True
        '
        'rdoWorkPattern0
        '
        Me.rdoWorkPattern0.AutoSize = True
        Me.rdoWorkPattern0.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rdoWorkPattern0.Location = New System.Drawing.Point(12, 24)
        Me.rdoWorkPattern0.Name = "rdoWorkPattern0"
        Me.rdoWorkPattern0.NotFocusedBackColor = System.Drawing.Color.Silver
        Me.rdoWorkPattern0.Size = New System.Drawing.Size(179, 30)
        Me.rdoWorkPattern0.TabIndex = 0
        Me.rdoWorkPattern0.TabStop = True
        Me.rdoWorkPattern0.Text = "Acceleration/" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Deceleration Operation"
        Me.rdoWorkPattern0.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(41, 328)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(290, 52)
        Me.Label2.TabIndex = 105
        Me.Label2.Text = "Travel Amount Sppec:Primary Side" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Operating Speed Spec:Secondary Side"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbUnit
        '
        Me.lbUnit.BackColor = System.Drawing.Color.DarkGray
        Me.lbUnit.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbUnit.Location = New System.Drawing.Point(582, 393)
        Me.lbUnit.Name = "lbUnit"
        Me.lbUnit.Size = New System.Drawing.Size(60, 23)
        Me.lbUnit.TabIndex = 91
        Me.lbUnit.Text = "mm(deg)"
        Me.lbUnit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'frmOMS1M07
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(1018, 708)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.grpWorkPattern)
        Me.Controls.Add(Me.Label26)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.grpBrand)
        Me.Controls.Add(Me.lblTitle07)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.textNum03)
        Me.Controls.Add(Me.lblTitle06)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.textNum02)
        Me.Controls.Add(Me.lblTitle05)
        Me.Controls.Add(Me.textNum00)
        Me.Controls.Add(Me.lbUnit)
        Me.Controls.Add(Me.lblTitle03)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.grpRpm)
        Me.Controls.Add(Me.textNum04)
        Me.Controls.Add(Me.lblTitle02)
        Me.Controls.Add(Me.textNum01)
        Me.Controls.Add(Me.lblTitle04)
        Me.Controls.Add(Me.btnNext)
        Me.Controls.Add(Me.btnBack)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Label3)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmOMS1M07"
        Me.ProgramId = "OMS1M07"
        Me.Text = "モーター選定－マニュアル計算"
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.Controls.SetChildIndex(Me.PictureBox1, 0)
        Me.Controls.SetChildIndex(Me.btnBack, 0)
        Me.Controls.SetChildIndex(Me.btnNext, 0)
        Me.Controls.SetChildIndex(Me.lblTitle04, 0)
        Me.Controls.SetChildIndex(Me.textNum01, 0)
        Me.Controls.SetChildIndex(Me.lblTitle02, 0)
        Me.Controls.SetChildIndex(Me.textNum04, 0)
        Me.Controls.SetChildIndex(Me.grpRpm, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.lblTitle03, 0)
        Me.Controls.SetChildIndex(Me.lbUnit, 0)
        Me.Controls.SetChildIndex(Me.textNum00, 0)
        Me.Controls.SetChildIndex(Me.lblTitle05, 0)
        Me.Controls.SetChildIndex(Me.textNum02, 0)
        Me.Controls.SetChildIndex(Me.Label4, 0)
        Me.Controls.SetChildIndex(Me.lblTitle06, 0)
        Me.Controls.SetChildIndex(Me.textNum03, 0)
        Me.Controls.SetChildIndex(Me.Label6, 0)
        Me.Controls.SetChildIndex(Me.lblTitle07, 0)
        Me.Controls.SetChildIndex(Me.grpBrand, 0)
        Me.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.Controls.SetChildIndex(Me.Label26, 0)
        Me.Controls.SetChildIndex(Me.grpWorkPattern, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.grpRpm.ResumeLayout(False)
        Me.grpRpm.PerformLayout()
        Me.grpBrand.ResumeLayout(False)
        Me.grpBrand.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.grpWorkPattern.ResumeLayout(False)
        Me.grpWorkPattern.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblTitle07 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents textNum03 As BRITETIX.ctlNumberBox
    Friend WithEvents radBrand2 As BRITETIX.ctlRadioButton
    Friend WithEvents lblTitle06 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents radBrand1 As BRITETIX.ctlRadioButton
    Friend WithEvents textNum02 As BRITETIX.ctlNumberBox
    Friend WithEvents lblTitle05 As System.Windows.Forms.Label
    Friend WithEvents textNum00 As BRITETIX.ctlNumberBox
    Friend WithEvents radRpm1 As BRITETIX.ctlRadioButton
    Friend WithEvents lblTitle03 As System.Windows.Forms.Label
    Friend WithEvents radRpm0 As BRITETIX.ctlRadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents radBrand0 As BRITETIX.ctlRadioButton
    Friend WithEvents grpRpm As System.Windows.Forms.GroupBox
    Friend WithEvents grpBrand As System.Windows.Forms.GroupBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents textNum04 As BRITETIX.ctlNumberBox
    Friend WithEvents lblTitle02 As System.Windows.Forms.Label
    Friend WithEvents textNum01 As BRITETIX.ctlNumberBox
    Friend WithEvents lblTitle04 As System.Windows.Forms.Label
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents btnBack As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents textNum07 As ctlNumberBox
    Friend WithEvents lblName10 As System.Windows.Forms.Label
    Friend WithEvents textNum06 As ctlNumberBox
    Friend WithEvents lblName07 As System.Windows.Forms.Label
    Friend WithEvents textNum05 As ctlNumberBox
    Friend WithEvents lblName06 As System.Windows.Forms.Label
    Friend WithEvents grpWorkPattern As System.Windows.Forms.GroupBox
    Friend WithEvents rdoWorkPattern1 As BRITETIX.ctlRadioButton
    Friend WithEvents rdoWorkPattern0 As BRITETIX.ctlRadioButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lbUnit As System.Windows.Forms.Label
End Class
