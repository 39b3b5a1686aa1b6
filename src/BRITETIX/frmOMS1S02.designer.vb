<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOMS1S02
    Inherits BaseForm

    'Form 重写 Dispose，以清理组件列表。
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOMS1S02))
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.grpBunrui = New System.Windows.Forms.GroupBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.cboMotor05 = New ctlComboBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.cboMotor04 = New ctlComboBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.txtSafe = New ctlNumericUpDown
        Me.btnSelect = New System.Windows.Forms.Button
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.cboMotor03 = New ctlComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.cboMotor02 = New ctlComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.cboMotor01 = New ctlComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.cboMotor00 = New ctlComboBox
        Me.grpMotor = New System.Windows.Forms.GroupBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.lbInertia = New ctlLabelText
        Me.Label7 = New System.Windows.Forms.Label
        Me.lbLoad = New ctlLabelText
        Me.Label6 = New System.Windows.Forms.Label
        Me.lbRPM = New ctlLabelText
        Me.btnNext = New System.Windows.Forms.Button
        Me.btnBack = New System.Windows.Forms.Button
        Me.Label10 = New System.Windows.Forms.Label
        Me.Line1 = New System.Windows.Forms.Label
        Me.picMotor = New System.Windows.Forms.PictureBox
        Me.picFrame = New System.Windows.Forms.PictureBox
        Me.lblMotor = New System.Windows.Forms.Label
        Me.lsvMotor = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.btnMenu = New System.Windows.Forms.Button
        Me.Label13 = New System.Windows.Forms.Label
        Me.lblMeisaiEx = New System.Windows.Forms.Label
        Me.lblMeisaiCnt = New System.Windows.Forms.Label
        Me.grpBunrui.SuspendLayout()
        CType(Me.txtSafe, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpMotor.SuspendLayout()
        CType(Me.picMotor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picFrame, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label11.Location = New System.Drawing.Point(24, 640)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(136, 23)
        Me.Label11.TabIndex = 98
        Me.Label11.Text = "ｲﾅｰｼｬ比＝"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label11.Visible = False
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label9.Location = New System.Drawing.Point(168, 628)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(232, 23)
        Me.Label9.TabIndex = 95
        Me.Label9.Text = "機器の全負荷ｲﾅｰｼｬ"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label9.Visible = False
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label12.Location = New System.Drawing.Point(14, 406)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(243, 18)
        Me.Label12.TabIndex = 92
        Me.Label12.Text = "Motors that Meet the Conditions："
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'grpBunrui
        '
        Me.grpBunrui.Controls.Add(Me.Label19)
        Me.grpBunrui.Controls.Add(Me.cboMotor05)
        Me.grpBunrui.Controls.Add(Me.Label18)
        Me.grpBunrui.Controls.Add(Me.cboMotor04)
        Me.grpBunrui.Controls.Add(Me.Label14)
        Me.grpBunrui.Controls.Add(Me.txtSafe)
        Me.grpBunrui.Controls.Add(Me.btnSelect)
        Me.grpBunrui.Controls.Add(Me.Label5)
        Me.grpBunrui.Controls.Add(Me.Label4)
        Me.grpBunrui.Controls.Add(Me.cboMotor03)
        Me.grpBunrui.Controls.Add(Me.Label3)
        Me.grpBunrui.Controls.Add(Me.cboMotor02)
        Me.grpBunrui.Controls.Add(Me.Label2)
        Me.grpBunrui.Controls.Add(Me.cboMotor01)
        Me.grpBunrui.Controls.Add(Me.Label1)
        Me.grpBunrui.Controls.Add(Me.cboMotor00)
        Me.grpBunrui.Location = New System.Drawing.Point(16, 104)
        Me.grpBunrui.Name = "grpBunrui"
        Me.grpBunrui.Size = New System.Drawing.Size(480, 292)
        Me.grpBunrui.TabIndex = 1
        Me.grpBunrui.TabStop = False
        Me.grpBunrui.Text = "Classification"
        '
        'Label19
        '
        Me.Label19.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label19.Location = New System.Drawing.Point(8, 192)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(176, 23)
        Me.Label19.TabIndex = 112
        Me.Label19.Text = "Cable length (m):"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboMotor05
        '
        Me.cboMotor05.ComboType = "ケーブルの長さ"
        Me.cboMotor05.DefaultValue = "選択無し"
        Me.cboMotor05.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMotor05.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cboMotor05.FormattingEnabled = True
        Me.cboMotor05.Location = New System.Drawing.Point(184, 192)
        Me.cboMotor05.Name = "cboMotor05"
        Me.cboMotor05.Size = New System.Drawing.Size(290, 21)
        Me.cboMotor05.StatusMessageCode = "STS0021"
        Me.cboMotor05.TabIndex = 5
        Me.cboMotor05.Value = ""
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label18.Location = New System.Drawing.Point(8, 60)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(176, 23)
        Me.Label18.TabIndex = 110
        Me.Label18.Text = "Driver Type:"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboMotor04
        '
        Me.cboMotor04.ComboType = "ドライバタイプ"
        Me.cboMotor04.DefaultValue = "選択無し"
        Me.cboMotor04.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMotor04.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cboMotor04.FormattingEnabled = True
        Me.cboMotor04.Location = New System.Drawing.Point(184, 60)
        Me.cboMotor04.Name = "cboMotor04"
        Me.cboMotor04.Size = New System.Drawing.Size(290, 21)
        Me.cboMotor04.StatusMessageCode = "STS0018"
        Me.cboMotor04.TabIndex = 1
        Me.cboMotor04.Value = ""
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label14.Location = New System.Drawing.Point(279, 225)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(182, 23)
        Me.Label14.TabIndex = 108
        Me.Label14.Text = "Safety Factor 1 or higher"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtSafe
        '
        Me.txtSafe.DecimalPlaces = 1
        Me.txtSafe.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtSafe.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.txtSafe.Location = New System.Drawing.Point(184, 225)
        Me.txtSafe.Maximum = New Decimal(New Integer() {9999, 0, 0, 65536})
        Me.txtSafe.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtSafe.Name = "txtSafe"
        Me.txtSafe.Size = New System.Drawing.Size(84, 23)
        Me.txtSafe.TabIndex = 6
        Me.txtSafe.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'btnSelect
        '
        Me.btnSelect.Location = New System.Drawing.Point(349, 247)
        Me.btnSelect.Name = "btnSelect"
        Me.btnSelect.Size = New System.Drawing.Size(110, 40)
        Me.btnSelect.TabIndex = 7
        Me.btnSelect.Text = "Motor search"
        Me.btnSelect.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.Location = New System.Drawing.Point(8, 225)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(176, 23)
        Me.Label5.TabIndex = 87
        Me.Label5.Text = "Safety Factor:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.Location = New System.Drawing.Point(8, 159)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(176, 23)
        Me.Label4.TabIndex = 85
        Me.Label4.Text = "Electromagnetic brake:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboMotor03
        '
        Me.cboMotor03.ComboType = "電磁B"
        Me.cboMotor03.DefaultValue = "選択無し"
        Me.cboMotor03.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMotor03.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cboMotor03.FormattingEnabled = True
        Me.cboMotor03.Location = New System.Drawing.Point(184, 159)
        Me.cboMotor03.Name = "cboMotor03"
        Me.cboMotor03.Size = New System.Drawing.Size(290, 21)
        Me.cboMotor03.StatusMessageCode = "STS0021"
        Me.cboMotor03.TabIndex = 4
        Me.cboMotor03.Value = ""
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.Location = New System.Drawing.Point(8, 126)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(176, 23)
        Me.Label3.TabIndex = 83
        Me.Label3.Text = "Gear type:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboMotor02
        '
        Me.cboMotor02.ComboType = "ギヤ種類"
        Me.cboMotor02.DefaultValue = "選択無し"
        Me.cboMotor02.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMotor02.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cboMotor02.FormattingEnabled = True
        Me.cboMotor02.Location = New System.Drawing.Point(184, 126)
        Me.cboMotor02.Name = "cboMotor02"
        Me.cboMotor02.Size = New System.Drawing.Size(290, 21)
        Me.cboMotor02.StatusMessageCode = "STS0020"
        Me.cboMotor02.TabIndex = 3
        Me.cboMotor02.Value = ""
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(8, 27)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(176, 23)
        Me.Label2.TabIndex = 81
        Me.Label2.Text = "Power-supply voltage:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboMotor01
        '
        Me.cboMotor01.ComboType = "電圧"
        Me.cboMotor01.DefaultValue = "選択無し"
        Me.cboMotor01.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMotor01.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cboMotor01.FormattingEnabled = True
        Me.cboMotor01.Location = New System.Drawing.Point(184, 27)
        Me.cboMotor01.Name = "cboMotor01"
        Me.cboMotor01.Size = New System.Drawing.Size(290, 21)
        Me.cboMotor01.StatusMessageCode = "STS0019"
        Me.cboMotor01.TabIndex = 0
        Me.cboMotor01.Value = ""
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 93)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(176, 23)
        Me.Label1.TabIndex = 79
        Me.Label1.Text = "series:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboMotor00
        '
        Me.cboMotor00.ComboType = "シリーズ"
        Me.cboMotor00.DefaultValue = "選択無し"
        Me.cboMotor00.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMotor00.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cboMotor00.FormattingEnabled = True
        Me.cboMotor00.Location = New System.Drawing.Point(184, 93)
        Me.cboMotor00.Name = "cboMotor00"
        Me.cboMotor00.Size = New System.Drawing.Size(290, 21)
        Me.cboMotor00.StatusMessageCode = "STS0018"
        Me.cboMotor00.TabIndex = 2
        Me.cboMotor00.Value = ""
        '
        'grpMotor
        '
        Me.grpMotor.Controls.Add(Me.Label17)
        Me.grpMotor.Controls.Add(Me.Label16)
        Me.grpMotor.Controls.Add(Me.Label15)
        Me.grpMotor.Controls.Add(Me.Label8)
        Me.grpMotor.Controls.Add(Me.lbInertia)
        Me.grpMotor.Controls.Add(Me.Label7)
        Me.grpMotor.Controls.Add(Me.lbLoad)
        Me.grpMotor.Controls.Add(Me.Label6)
        Me.grpMotor.Controls.Add(Me.lbRPM)
        Me.grpMotor.Location = New System.Drawing.Point(12, 36)
        Me.grpMotor.Name = "grpMotor"
        Me.grpMotor.Size = New System.Drawing.Size(994, 60)
        Me.grpMotor.TabIndex = 0
        Me.grpMotor.TabStop = False
        Me.grpMotor.Text = "Motor operation condition"
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label17.Location = New System.Drawing.Point(877, 24)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(112, 23)
        Me.Label17.TabIndex = 91
        Me.Label17.Text = "X10^-4kg･m^2"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label16.Location = New System.Drawing.Point(508, 24)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(39, 23)
        Me.Label16.TabIndex = 90
        Me.Label16.Text = "N･m"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label15.Location = New System.Drawing.Point(241, 24)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(59, 23)
        Me.Label15.TabIndex = 89
        Me.Label15.Text = "r/min"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label8.Location = New System.Drawing.Point(540, 25)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(200, 23)
        Me.Label8.TabIndex = 84
        Me.Label8.Text = "Load moment of inertia:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbInertia
        '
        Me.lbInertia.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbInertia.Location = New System.Drawing.Point(739, 24)
        Me.lbInertia.Name = "lbInertia"
        Me.lbInertia.Size = New System.Drawing.Size(137, 23)
        Me.lbInertia.TabIndex = 85
        Me.lbInertia.Text = "999,999,999.99E"
        Me.lbInertia.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label7.Location = New System.Drawing.Point(300, 24)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(117, 23)
        Me.Label7.TabIndex = 82
        Me.Label7.Text = "Load torque:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbLoad
        '
        Me.lbLoad.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbLoad.Location = New System.Drawing.Point(420, 24)
        Me.lbLoad.Name = "lbLoad"
        Me.lbLoad.Size = New System.Drawing.Size(88, 23)
        Me.lbLoad.TabIndex = 83
        Me.lbLoad.Text = "99999.99E"
        Me.lbLoad.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label6.Location = New System.Drawing.Point(8, 24)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(146, 23)
        Me.Label6.TabIndex = 75
        Me.Label6.Text = "Rotational speed:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbRPM
        '
        Me.lbRPM.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbRPM.Location = New System.Drawing.Point(155, 24)
        Me.lbRPM.Name = "lbRPM"
        Me.lbRPM.Size = New System.Drawing.Size(83, 23)
        Me.lbRPM.TabIndex = 81
        Me.lbRPM.Text = "9999.999"
        Me.lbRPM.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnNext
        '
        Me.btnNext.Location = New System.Drawing.Point(864, 632)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(110, 40)
        Me.btnNext.TabIndex = 90
        Me.btnNext.Text = "Next＞＞"
        Me.btnNext.UseVisualStyleBackColor = True
        '
        'btnBack
        '
        Me.btnBack.Location = New System.Drawing.Point(732, 632)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.Size = New System.Drawing.Size(110, 40)
        Me.btnBack.TabIndex = 91
        Me.btnBack.Text = "＜＜Back"
        Me.btnBack.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label10.Location = New System.Drawing.Point(168, 656)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(232, 23)
        Me.Label10.TabIndex = 99
        Me.Label10.Text = "ﾓｰﾀｰのﾛｰﾀｰｲﾅｰｼｬ"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label10.Visible = False
        '
        'Line1
        '
        Me.Line1.BackColor = System.Drawing.Color.Black
        Me.Line1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Line1.Location = New System.Drawing.Point(168, 652)
        Me.Line1.Name = "Line1"
        Me.Line1.Size = New System.Drawing.Size(125, 1)
        Me.Line1.TabIndex = 100
        Me.Line1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Line1.Visible = False
        '
        'picMotor
        '
        Me.picMotor.BackColor = System.Drawing.Color.White
        Me.picMotor.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picMotor.Location = New System.Drawing.Point(514, 112)
        Me.picMotor.Name = "picMotor"
        Me.picMotor.Size = New System.Drawing.Size(480, 180)
        Me.picMotor.TabIndex = 101
        Me.picMotor.TabStop = False
        Me.picMotor.Visible = False
        '
        'picFrame
        '
        Me.picFrame.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.picFrame.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picFrame.Location = New System.Drawing.Point(502, 108)
        Me.picFrame.Name = "picFrame"
        Me.picFrame.Size = New System.Drawing.Size(504, 288)
        Me.picFrame.TabIndex = 102
        Me.picFrame.TabStop = False
        '
        'lblMotor
        '
        Me.lblMotor.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblMotor.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMotor.Location = New System.Drawing.Point(510, 300)
        Me.lblMotor.Name = "lblMotor"
        Me.lblMotor.Size = New System.Drawing.Size(492, 92)
        Me.lblMotor.TabIndex = 103
        '
        'lsvMotor
        '
        Me.lsvMotor.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4, Me.ColumnHeader5, Me.ColumnHeader6})
        Me.lsvMotor.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lsvMotor.FullRowSelect = True
        Me.lsvMotor.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.lsvMotor.Location = New System.Drawing.Point(16, 428)
        Me.lsvMotor.MultiSelect = False
        Me.lsvMotor.Name = "lsvMotor"
        Me.lsvMotor.Size = New System.Drawing.Size(990, 188)
        Me.lsvMotor.TabIndex = 2
        Me.lsvMotor.UseCompatibleStateImageBehavior = False
        Me.lsvMotor.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "ﾓｰﾀｰ名"
        Me.ColumnHeader1.Width = 300
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "安全率"
        Me.ColumnHeader2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader2.Width = 130
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "ｲﾅｰｼｬ比"
        Me.ColumnHeader3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader3.Width = 130
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "取付角"
        Me.ColumnHeader4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader4.Width = 120
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "ｹｰｽ長"
        Me.ColumnHeader5.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader5.Width = 130
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "軸Ｂ"
        Me.ColumnHeader6.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader6.Width = 146
        '
        'btnMenu
        '
        Me.btnMenu.Location = New System.Drawing.Point(600, 632)
        Me.btnMenu.Name = "btnMenu"
        Me.btnMenu.Size = New System.Drawing.Size(110, 40)
        Me.btnMenu.TabIndex = 92
        Me.btnMenu.Text = "To TOP screen"
        Me.btnMenu.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label13.Location = New System.Drawing.Point(732, 406)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(272, 18)
        Me.Label13.TabIndex = 107
        Me.Label13.Text = "* Click the header area to resort."
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblMeisaiEx
        '
        Me.lblMeisaiEx.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMeisaiEx.Location = New System.Drawing.Point(310, 406)
        Me.lblMeisaiEx.Name = "lblMeisaiEx"
        Me.lblMeisaiEx.Size = New System.Drawing.Size(437, 18)
        Me.lblMeisaiEx.TabIndex = 109
        Me.lblMeisaiEx.Text = "Items  The number of items can be narrowed down by selecting the series ."
        Me.lblMeisaiEx.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblMeisaiCnt
        '
        Me.lblMeisaiCnt.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMeisaiCnt.Location = New System.Drawing.Point(256, 406)
        Me.lblMeisaiCnt.Name = "lblMeisaiCnt"
        Me.lblMeisaiCnt.Size = New System.Drawing.Size(35, 18)
        Me.lblMeisaiCnt.TabIndex = 108
        Me.lblMeisaiCnt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'frmOMS1S02
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(1018, 708)
        Me.Controls.Add(Me.lblMeisaiEx)
        Me.Controls.Add(Me.lblMeisaiCnt)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.btnMenu)
        Me.Controls.Add(Me.lsvMotor)
        Me.Controls.Add(Me.lblMotor)
        Me.Controls.Add(Me.picMotor)
        Me.Controls.Add(Me.Line1)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.grpMotor)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.grpBunrui)
        Me.Controls.Add(Me.btnNext)
        Me.Controls.Add(Me.btnBack)
        Me.Controls.Add(Me.picFrame)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmOMS1S02"
        Me.ProgramId = "OMS1S02"
        Me.Text = "モーター選定－モーター選択"
        Me.Controls.SetChildIndex(Me.picFrame, 0)
        Me.Controls.SetChildIndex(Me.btnBack, 0)
        Me.Controls.SetChildIndex(Me.btnNext, 0)
        Me.Controls.SetChildIndex(Me.grpBunrui, 0)
        Me.Controls.SetChildIndex(Me.Label12, 0)
        Me.Controls.SetChildIndex(Me.Label9, 0)
        Me.Controls.SetChildIndex(Me.Label11, 0)
        Me.Controls.SetChildIndex(Me.grpMotor, 0)
        Me.Controls.SetChildIndex(Me.Label10, 0)
        Me.Controls.SetChildIndex(Me.Line1, 0)
        Me.Controls.SetChildIndex(Me.picMotor, 0)
        Me.Controls.SetChildIndex(Me.lblMotor, 0)
        Me.Controls.SetChildIndex(Me.lsvMotor, 0)
        Me.Controls.SetChildIndex(Me.btnMenu, 0)
        Me.Controls.SetChildIndex(Me.Label13, 0)
        Me.Controls.SetChildIndex(Me.lblMeisaiCnt, 0)
        Me.Controls.SetChildIndex(Me.lblMeisaiEx, 0)
        Me.grpBunrui.ResumeLayout(False)
        CType(Me.txtSafe, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpMotor.ResumeLayout(False)
        CType(Me.picMotor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picFrame, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents grpBunrui As System.Windows.Forms.GroupBox
    Friend WithEvents grpMotor As System.Windows.Forms.GroupBox
    Friend WithEvents lbRPM As ctlLabelText
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents btnBack As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lbInertia As ctlLabelText
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lbLoad As ctlLabelText
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboMotor00 As ctlComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboMotor01 As ctlComboBox
    Friend WithEvents btnSelect As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cboMotor03 As ctlComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cboMotor02 As ctlComboBox
    Friend WithEvents txtSafe As ctlNumericUpDown
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Line1 As System.Windows.Forms.Label
    Friend WithEvents picMotor As System.Windows.Forms.PictureBox
    Friend WithEvents picFrame As System.Windows.Forms.PictureBox
    Friend WithEvents lblMotor As System.Windows.Forms.Label
    Friend WithEvents lsvMotor As System.Windows.Forms.ListView
    Friend WithEvents btnMenu As System.Windows.Forms.Button
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents cboMotor04 As ctlComboBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents cboMotor05 As ctlComboBox
    Friend WithEvents lblMeisaiEx As System.Windows.Forms.Label
    Friend WithEvents lblMeisaiCnt As System.Windows.Forms.Label
End Class
