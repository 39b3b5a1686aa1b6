<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOMS1S11
    Inherits BRITETIX.BaseForm
    'コンポーネント デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャはコンポーネント デザイナーで必要です。
    'コンポーネント デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOMS1S11))
        Me.btnBack = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.lblName12 = New System.Windows.Forms.Label
        Me.lblTani10 = New System.Windows.Forms.Label
        Me.grp1 = New System.Windows.Forms.GroupBox
        Me.grpDen1 = New System.Windows.Forms.GroupBox
        Me.radSecond1 = New BRITETIX.ctlRadioButton
        Me.radPrimary1 = New BRITETIX.ctlRadioButton
        Me.lblTani01 = New System.Windows.Forms.Label
        Me.txtNum01 = New BRITETIX.ctlNumberBox
        Me.btnCalc1 = New System.Windows.Forms.Button
        Me.rdoCalc1Method5 = New BRITETIX.ctlRadioButton
        Me.rdoCalc1Method3 = New BRITETIX.ctlRadioButton
        Me.rdoCalc1Method4 = New BRITETIX.ctlRadioButton
        Me.rdoCalc1Method2 = New BRITETIX.ctlRadioButton
        Me.rdoCalc1Method1 = New BRITETIX.ctlRadioButton
        Me.btnCalc = New System.Windows.Forms.Button
        Me.grp2 = New System.Windows.Forms.GroupBox
        Me.grpDen2 = New System.Windows.Forms.GroupBox
        Me.radSecond2 = New BRITETIX.ctlRadioButton
        Me.radPrimary2 = New BRITETIX.ctlRadioButton
        Me.lblTani02 = New System.Windows.Forms.Label
        Me.txtNum02 = New BRITETIX.ctlNumberBox
        Me.btnCalc2 = New System.Windows.Forms.Button
        Me.rdoCalc2Method5 = New BRITETIX.ctlRadioButton
        Me.rdoCalc2Method3 = New BRITETIX.ctlRadioButton
        Me.rdoCalc2Method4 = New BRITETIX.ctlRadioButton
        Me.rdoCalc2Method2 = New BRITETIX.ctlRadioButton
        Me.rdoCalc2Method1 = New BRITETIX.ctlRadioButton
        Me.grp3 = New System.Windows.Forms.GroupBox
        Me.grpDen3 = New System.Windows.Forms.GroupBox
        Me.radSecond3 = New BRITETIX.ctlRadioButton
        Me.radPrimary3 = New BRITETIX.ctlRadioButton
        Me.lblTani03 = New System.Windows.Forms.Label
        Me.txtNum03 = New BRITETIX.ctlNumberBox
        Me.btnCalc3 = New System.Windows.Forms.Button
        Me.rdoCalc3Method5 = New BRITETIX.ctlRadioButton
        Me.rdoCalc3Method3 = New BRITETIX.ctlRadioButton
        Me.rdoCalc3Method4 = New BRITETIX.ctlRadioButton
        Me.rdoCalc3Method2 = New BRITETIX.ctlRadioButton
        Me.rdoCalc3Method1 = New BRITETIX.ctlRadioButton
        Me.grp4 = New System.Windows.Forms.GroupBox
        Me.grpDen4 = New System.Windows.Forms.GroupBox
        Me.radSecond4 = New BRITETIX.ctlRadioButton
        Me.radPrimary4 = New BRITETIX.ctlRadioButton
        Me.lblTani04 = New System.Windows.Forms.Label
        Me.txtNum04 = New BRITETIX.ctlNumberBox
        Me.btnCalc4 = New System.Windows.Forms.Button
        Me.rdoCalc4Method5 = New BRITETIX.ctlRadioButton
        Me.rdoCalc4Method3 = New BRITETIX.ctlRadioButton
        Me.rdoCalc4Method4 = New BRITETIX.ctlRadioButton
        Me.rdoCalc4Method2 = New BRITETIX.ctlRadioButton
        Me.rdoCalc4Method1 = New BRITETIX.ctlRadioButton
        Me.grp5 = New System.Windows.Forms.GroupBox
        Me.grpDen5 = New System.Windows.Forms.GroupBox
        Me.radSecond5 = New BRITETIX.ctlRadioButton
        Me.radPrimary5 = New BRITETIX.ctlRadioButton
        Me.lblTani05 = New System.Windows.Forms.Label
        Me.txtNum05 = New BRITETIX.ctlNumberBox
        Me.btnCalc5 = New System.Windows.Forms.Button
        Me.rdoCalc5Method5 = New BRITETIX.ctlRadioButton
        Me.rdoCalc5Method3 = New BRITETIX.ctlRadioButton
        Me.rdoCalc5Method4 = New BRITETIX.ctlRadioButton
        Me.rdoCalc5Method2 = New BRITETIX.ctlRadioButton
        Me.rdoCalc5Method1 = New BRITETIX.ctlRadioButton
        Me.lblTani06 = New System.Windows.Forms.Label
        Me.lblNum01 = New System.Windows.Forms.Label
        Me.lblMessage = New System.Windows.Forms.Label
        Me.grp1.SuspendLayout()
        Me.grpDen1.SuspendLayout()
        Me.grp2.SuspendLayout()
        Me.grpDen2.SuspendLayout()
        Me.grp3.SuspendLayout()
        Me.grpDen3.SuspendLayout()
        Me.grp4.SuspendLayout()
        Me.grpDen4.SuspendLayout()
        Me.grp5.SuspendLayout()
        Me.grpDen5.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnBack
        '
        Me.btnBack.Location = New System.Drawing.Point(485, 589)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.Size = New System.Drawing.Size(110, 40)
        Me.btnBack.TabIndex = 57
        Me.btnBack.Text = "Cancel"
        Me.btnBack.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Enabled = False
        Me.btnOK.Location = New System.Drawing.Point(748, 589)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(110, 40)
        Me.btnOK.TabIndex = 56
        Me.btnOK.Text = "ＯＫ"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'lblName12
        '
        Me.lblName12.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblName12.Location = New System.Drawing.Point(18, 557)
        Me.lblName12.Name = "lblName12"
        Me.lblName12.Size = New System.Drawing.Size(194, 23)
        Me.lblName12.TabIndex = 85
        Me.lblName12.Text = "Other moment of inertia:"
        Me.lblName12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTani10
        '
        Me.lblTani10.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTani10.Location = New System.Drawing.Point(419, 384)
        Me.lblTani10.Name = "lblTani10"
        Me.lblTani10.Size = New System.Drawing.Size(44, 23)
        Me.lblTani10.TabIndex = 109
        Me.lblTani10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'grp1
        '
        Me.grp1.Controls.Add(Me.grpDen1)
        Me.grp1.Controls.Add(Me.lblTani01)
        Me.grp1.Controls.Add(Me.txtNum01)
        Me.grp1.Controls.Add(Me.btnCalc1)
        Me.grp1.Controls.Add(Me.rdoCalc1Method5)
        Me.grp1.Controls.Add(Me.rdoCalc1Method3)
        Me.grp1.Controls.Add(Me.rdoCalc1Method4)
        Me.grp1.Controls.Add(Me.rdoCalc1Method2)
        Me.grp1.Controls.Add(Me.rdoCalc1Method1)
        Me.grp1.Location = New System.Drawing.Point(21, 42)
        Me.grp1.Name = "grp1"
        Me.grp1.Size = New System.Drawing.Size(836, 93)
        Me.grp1.TabIndex = 0
        Me.grp1.TabStop = False
        Me.grp1.Text = "Inertia1"
        '
        'grpDen1
        '
        Me.grpDen1.Controls.Add(Me.radSecond1)
        Me.grpDen1.Controls.Add(Me.radPrimary1)
        Me.grpDen1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.grpDen1.Location = New System.Drawing.Point(6, 20)
        Me.grpDen1.Name = "grpDen1"
        Me.grpDen1.Size = New System.Drawing.Size(156, 68)
        Me.grpDen1.TabIndex = 1
        Me.grpDen1.TabStop = False
        Me.grpDen1.Text = "Transfer Mechanism"
        '
        'radSecond1
        '
        Me.radSecond1.AutoSize = True
        Me.radSecond1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.radSecond1.Location = New System.Drawing.Point(12, 40)
        Me.radSecond1.Name = "radSecond1"
        Me.radSecond1.NotFocusedBackColor = System.Drawing.Color.Silver
        Me.radSecond1.Size = New System.Drawing.Size(123, 17)
        Me.radSecond1.StatusMessageCode = "STS0016"
        Me.radSecond1.TabIndex = 3
        Me.radSecond1.TabStop = True
        Me.radSecond1.Text = "Secondary side"
        Me.radSecond1.UseVisualStyleBackColor = True
        '
        'radPrimary1
        '
        Me.radPrimary1.AutoSize = True
        Me.radPrimary1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.radPrimary1.Location = New System.Drawing.Point(12, 17)
        Me.radPrimary1.Name = "radPrimary1"
        Me.radPrimary1.NotFocusedBackColor = System.Drawing.Color.Silver
        Me.radPrimary1.Size = New System.Drawing.Size(137, 17)
        Me.radPrimary1.StatusMessageCode = "STS0016"
        Me.radPrimary1.TabIndex = 2
        Me.radPrimary1.TabStop = True
        Me.radPrimary1.Text = "The primary side"
        Me.radPrimary1.UseVisualStyleBackColor = True
        '
        'lblTani01
        '
        Me.lblTani01.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTani01.Location = New System.Drawing.Point(682, 57)
        Me.lblTani01.Name = "lblTani01"
        Me.lblTani01.Size = New System.Drawing.Size(125, 23)
        Me.lblTani01.TabIndex = 105
        Me.lblTani01.Text = "X10^-4・kg・m^2"
        Me.lblTani01.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtNum01
        '
        Me.txtNum01.BackColor = System.Drawing.SystemColors.Window
        Me.txtNum01.DecKeta = 2
        Me.txtNum01.ErrorCode = "ERR_R0096"
        Me.txtNum01.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtNum01.Location = New System.Drawing.Point(532, 56)
        Me.txtNum01.MaxLength = 13
        Me.txtNum01.MaxValue = New Decimal(New Integer() {1410065407, 2, 0, 131072})
        Me.txtNum01.Name = "txtNum01"
        Me.txtNum01.Size = New System.Drawing.Size(144, 23)
        Me.txtNum01.StatusMessageCode = "STS_R0096"
        Me.txtNum01.TabIndex = 10
        Me.txtNum01.Text = "0"
        Me.txtNum01.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'btnCalc1
        '
        Me.btnCalc1.Location = New System.Drawing.Point(183, 48)
        Me.btnCalc1.Name = "btnCalc1"
        Me.btnCalc1.Size = New System.Drawing.Size(240, 40)
        Me.btnCalc1.TabIndex = 9
        Me.btnCalc1.Text = "Moment of inertia calculation"
        Me.btnCalc1.UseVisualStyleBackColor = True
        '
        'rdoCalc1Method5
        '
        Me.rdoCalc1Method5.AutoSize = True
        Me.rdoCalc1Method5.Location = New System.Drawing.Point(712, 20)
        Me.rdoCalc1Method5.Name = "rdoCalc1Method5"
        Me.rdoCalc1Method5.NotFocusedBackColor = System.Drawing.Color.Silver
        Me.rdoCalc1Method5.Size = New System.Drawing.Size(109, 17)
        Me.rdoCalc1Method5.StatusMessageCode = "STS0032"
        Me.rdoCalc1Method5.TabIndex = 8
        Me.rdoCalc1Method5.TabStop = True
        Me.rdoCalc1Method5.Text = "Direct input"
        Me.rdoCalc1Method5.UseVisualStyleBackColor = True
        '
        'rdoCalc1Method3
        '
        Me.rdoCalc1Method3.AutoSize = True
        Me.rdoCalc1Method3.Location = New System.Drawing.Point(432, 20)
        Me.rdoCalc1Method3.Name = "rdoCalc1Method3"
        Me.rdoCalc1Method3.NotFocusedBackColor = System.Drawing.Color.Silver
        Me.rdoCalc1Method3.Size = New System.Drawing.Size(151, 17)
        Me.rdoCalc1Method3.StatusMessageCode = "STS0032"
        Me.rdoCalc1Method3.TabIndex = 6
        Me.rdoCalc1Method3.TabStop = True
        Me.rdoCalc1Method3.Text = "Rectangular pillar"
        Me.rdoCalc1Method3.UseVisualStyleBackColor = True
        '
        'rdoCalc1Method4
        '
        Me.rdoCalc1Method4.AutoSize = True
        Me.rdoCalc1Method4.Location = New System.Drawing.Point(589, 20)
        Me.rdoCalc1Method4.Name = "rdoCalc1Method4"
        Me.rdoCalc1Method4.NotFocusedBackColor = System.Drawing.Color.Silver
        Me.rdoCalc1Method4.Size = New System.Drawing.Size(116, 17)
        Me.rdoCalc1Method4.StatusMessageCode = "STS0032"
        Me.rdoCalc1Method4.TabIndex = 7
        Me.rdoCalc1Method4.TabStop = True
        Me.rdoCalc1Method4.Text = "Linear motion"
        Me.rdoCalc1Method4.UseVisualStyleBackColor = True
        '
        'rdoCalc1Method2
        '
        Me.rdoCalc1Method2.AutoSize = True
        Me.rdoCalc1Method2.Location = New System.Drawing.Point(293, 20)
        Me.rdoCalc1Method2.Name = "rdoCalc1Method2"
        Me.rdoCalc1Method2.NotFocusedBackColor = System.Drawing.Color.Silver
        Me.rdoCalc1Method2.Size = New System.Drawing.Size(130, 17)
        Me.rdoCalc1Method2.StatusMessageCode = "STS0032"
        Me.rdoCalc1Method2.TabIndex = 5
        Me.rdoCalc1Method2.TabStop = True
        Me.rdoCalc1Method2.Text = "Hollow cylinder"
        Me.rdoCalc1Method2.UseVisualStyleBackColor = True
        '
        'rdoCalc1Method1
        '
        Me.rdoCalc1Method1.AutoSize = True
        Me.rdoCalc1Method1.Checked = True
        Me.rdoCalc1Method1.Location = New System.Drawing.Point(183, 20)
        Me.rdoCalc1Method1.Name = "rdoCalc1Method1"
        Me.rdoCalc1Method1.NotFocusedBackColor = System.Drawing.Color.Silver
        Me.rdoCalc1Method1.Size = New System.Drawing.Size(81, 17)
        Me.rdoCalc1Method1.StatusMessageCode = "STS0032"
        Me.rdoCalc1Method1.TabIndex = 4
        Me.rdoCalc1Method1.TabStop = True
        Me.rdoCalc1Method1.Text = "Cylinder"
        Me.rdoCalc1Method1.UseVisualStyleBackColor = True
        '
        'btnCalc
        '
        Me.btnCalc.Location = New System.Drawing.Point(618, 589)
        Me.btnCalc.Name = "btnCalc"
        Me.btnCalc.Size = New System.Drawing.Size(110, 40)
        Me.btnCalc.TabIndex = 55
        Me.btnCalc.Text = "Calculation"
        Me.btnCalc.UseVisualStyleBackColor = True
        '
        'grp2
        '
        Me.grp2.Controls.Add(Me.grpDen2)
        Me.grp2.Controls.Add(Me.lblTani02)
        Me.grp2.Controls.Add(Me.txtNum02)
        Me.grp2.Controls.Add(Me.btnCalc2)
        Me.grp2.Controls.Add(Me.rdoCalc2Method5)
        Me.grp2.Controls.Add(Me.rdoCalc2Method3)
        Me.grp2.Controls.Add(Me.rdoCalc2Method4)
        Me.grp2.Controls.Add(Me.rdoCalc2Method2)
        Me.grp2.Controls.Add(Me.rdoCalc2Method1)
        Me.grp2.Location = New System.Drawing.Point(21, 144)
        Me.grp2.Name = "grp2"
        Me.grp2.Size = New System.Drawing.Size(836, 93)
        Me.grp2.TabIndex = 11
        Me.grp2.TabStop = False
        Me.grp2.Text = "Inertia2"
        '
        'grpDen2
        '
        Me.grpDen2.Controls.Add(Me.radSecond2)
        Me.grpDen2.Controls.Add(Me.radPrimary2)
        Me.grpDen2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.grpDen2.Location = New System.Drawing.Point(6, 20)
        Me.grpDen2.Name = "grpDen2"
        Me.grpDen2.Size = New System.Drawing.Size(156, 68)
        Me.grpDen2.TabIndex = 12
        Me.grpDen2.TabStop = False
        Me.grpDen2.Text = "Transfer Mechanism"
        '
        'radSecond2
        '
        Me.radSecond2.AutoSize = True
        Me.radSecond2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.radSecond2.Location = New System.Drawing.Point(12, 40)
        Me.radSecond2.Name = "radSecond2"
        Me.radSecond2.NotFocusedBackColor = System.Drawing.Color.Silver
        Me.radSecond2.Size = New System.Drawing.Size(123, 17)
        Me.radSecond2.StatusMessageCode = "STS0016"
        Me.radSecond2.TabIndex = 14
        Me.radSecond2.TabStop = True
        Me.radSecond2.Text = "Secondary side"
        Me.radSecond2.UseVisualStyleBackColor = True
        '
        'radPrimary2
        '
        Me.radPrimary2.AutoSize = True
        Me.radPrimary2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.radPrimary2.Location = New System.Drawing.Point(12, 17)
        Me.radPrimary2.Name = "radPrimary2"
        Me.radPrimary2.NotFocusedBackColor = System.Drawing.Color.Silver
        Me.radPrimary2.Size = New System.Drawing.Size(137, 17)
        Me.radPrimary2.StatusMessageCode = "STS0016"
        Me.radPrimary2.TabIndex = 13
        Me.radPrimary2.TabStop = True
        Me.radPrimary2.Text = "The primary side"
        Me.radPrimary2.UseVisualStyleBackColor = True
        '
        'lblTani02
        '
        Me.lblTani02.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTani02.Location = New System.Drawing.Point(682, 57)
        Me.lblTani02.Name = "lblTani02"
        Me.lblTani02.Size = New System.Drawing.Size(125, 23)
        Me.lblTani02.TabIndex = 105
        Me.lblTani02.Text = "X10^-4・kg・m^2"
        Me.lblTani02.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtNum02
        '
        Me.txtNum02.BackColor = System.Drawing.SystemColors.Window
        Me.txtNum02.DecKeta = 2
        Me.txtNum02.ErrorCode = "ERR_R0096"
        Me.txtNum02.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtNum02.Location = New System.Drawing.Point(532, 56)
        Me.txtNum02.MaxLength = 13
        Me.txtNum02.MaxValue = New Decimal(New Integer() {1410065407, 2, 0, 131072})
        Me.txtNum02.Name = "txtNum02"
        Me.txtNum02.Size = New System.Drawing.Size(144, 23)
        Me.txtNum02.StatusMessageCode = "STS_R0096"
        Me.txtNum02.TabIndex = 21
        Me.txtNum02.Text = "0"
        Me.txtNum02.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'btnCalc2
        '
        Me.btnCalc2.Location = New System.Drawing.Point(183, 48)
        Me.btnCalc2.Name = "btnCalc2"
        Me.btnCalc2.Size = New System.Drawing.Size(240, 40)
        Me.btnCalc2.TabIndex = 20
        Me.btnCalc2.Text = "Inertia Calculation"
        Me.btnCalc2.UseVisualStyleBackColor = True
        '
        'rdoCalc2Method5
        '
        Me.rdoCalc2Method5.AutoSize = True
        Me.rdoCalc2Method5.Location = New System.Drawing.Point(712, 20)
        Me.rdoCalc2Method5.Name = "rdoCalc2Method5"
        Me.rdoCalc2Method5.NotFocusedBackColor = System.Drawing.Color.Silver
        Me.rdoCalc2Method5.Size = New System.Drawing.Size(109, 17)
        Me.rdoCalc2Method5.StatusMessageCode = "STS0032"
        Me.rdoCalc2Method5.TabIndex = 19
        Me.rdoCalc2Method5.TabStop = True
        Me.rdoCalc2Method5.Text = "Direct input"
        Me.rdoCalc2Method5.UseVisualStyleBackColor = True
        '
        'rdoCalc2Method3
        '
        Me.rdoCalc2Method3.AutoSize = True
        Me.rdoCalc2Method3.Location = New System.Drawing.Point(432, 20)
        Me.rdoCalc2Method3.Name = "rdoCalc2Method3"
        Me.rdoCalc2Method3.NotFocusedBackColor = System.Drawing.Color.Silver
        Me.rdoCalc2Method3.Size = New System.Drawing.Size(151, 17)
        Me.rdoCalc2Method3.StatusMessageCode = "STS0032"
        Me.rdoCalc2Method3.TabIndex = 17
        Me.rdoCalc2Method3.TabStop = True
        Me.rdoCalc2Method3.Text = "Rectangular pillar"
        Me.rdoCalc2Method3.UseVisualStyleBackColor = True
        '
        'rdoCalc2Method4
        '
        Me.rdoCalc2Method4.AutoSize = True
        Me.rdoCalc2Method4.Location = New System.Drawing.Point(589, 20)
        Me.rdoCalc2Method4.Name = "rdoCalc2Method4"
        Me.rdoCalc2Method4.NotFocusedBackColor = System.Drawing.Color.Silver
        Me.rdoCalc2Method4.Size = New System.Drawing.Size(116, 17)
        Me.rdoCalc2Method4.StatusMessageCode = "STS0032"
        Me.rdoCalc2Method4.TabIndex = 18
        Me.rdoCalc2Method4.TabStop = True
        Me.rdoCalc2Method4.Text = "Linear motion"
        Me.rdoCalc2Method4.UseVisualStyleBackColor = True
        '
        'rdoCalc2Method2
        '
        Me.rdoCalc2Method2.AutoSize = True
        Me.rdoCalc2Method2.Location = New System.Drawing.Point(293, 20)
        Me.rdoCalc2Method2.Name = "rdoCalc2Method2"
        Me.rdoCalc2Method2.NotFocusedBackColor = System.Drawing.Color.Silver
        Me.rdoCalc2Method2.Size = New System.Drawing.Size(130, 17)
        Me.rdoCalc2Method2.StatusMessageCode = "STS0032"
        Me.rdoCalc2Method2.TabIndex = 16
        Me.rdoCalc2Method2.TabStop = True
        Me.rdoCalc2Method2.Text = "Hollow cylinder"
        Me.rdoCalc2Method2.UseVisualStyleBackColor = True
        '
        'rdoCalc2Method1
        '
        Me.rdoCalc2Method1.AutoSize = True
        Me.rdoCalc2Method1.Checked = True
        Me.rdoCalc2Method1.Location = New System.Drawing.Point(183, 20)
        Me.rdoCalc2Method1.Name = "rdoCalc2Method1"
        Me.rdoCalc2Method1.NotFocusedBackColor = System.Drawing.Color.Silver
        Me.rdoCalc2Method1.Size = New System.Drawing.Size(81, 17)
        Me.rdoCalc2Method1.StatusMessageCode = "STS0032"
        Me.rdoCalc2Method1.TabIndex = 15
        Me.rdoCalc2Method1.TabStop = True
        Me.rdoCalc2Method1.Text = "Cylinder"
        Me.rdoCalc2Method1.UseVisualStyleBackColor = True
        '
        'grp3
        '
        Me.grp3.Controls.Add(Me.grpDen3)
        Me.grp3.Controls.Add(Me.lblTani03)
        Me.grp3.Controls.Add(Me.txtNum03)
        Me.grp3.Controls.Add(Me.btnCalc3)
        Me.grp3.Controls.Add(Me.rdoCalc3Method5)
        Me.grp3.Controls.Add(Me.rdoCalc3Method3)
        Me.grp3.Controls.Add(Me.rdoCalc3Method4)
        Me.grp3.Controls.Add(Me.rdoCalc3Method2)
        Me.grp3.Controls.Add(Me.rdoCalc3Method1)
        Me.grp3.Location = New System.Drawing.Point(21, 245)
        Me.grp3.Name = "grp3"
        Me.grp3.Size = New System.Drawing.Size(836, 93)
        Me.grp3.TabIndex = 22
        Me.grp3.TabStop = False
        Me.grp3.Text = "Inertia3"
        '
        'grpDen3
        '
        Me.grpDen3.Controls.Add(Me.radSecond3)
        Me.grpDen3.Controls.Add(Me.radPrimary3)
        Me.grpDen3.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.grpDen3.Location = New System.Drawing.Point(6, 20)
        Me.grpDen3.Name = "grpDen3"
        Me.grpDen3.Size = New System.Drawing.Size(156, 68)
        Me.grpDen3.TabIndex = 23
        Me.grpDen3.TabStop = False
        Me.grpDen3.Text = "Transfer Mechanism"
        '
        'radSecond3
        '
        Me.radSecond3.AutoSize = True
        Me.radSecond3.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.radSecond3.Location = New System.Drawing.Point(12, 40)
        Me.radSecond3.Name = "radSecond3"
        Me.radSecond3.NotFocusedBackColor = System.Drawing.Color.Silver
        Me.radSecond3.Size = New System.Drawing.Size(123, 17)
        Me.radSecond3.StatusMessageCode = "STS0016"
        Me.radSecond3.TabIndex = 25
        Me.radSecond3.TabStop = True
        Me.radSecond3.Text = "Secondary side"
        Me.radSecond3.UseVisualStyleBackColor = True
        '
        'radPrimary3
        '
        Me.radPrimary3.AutoSize = True
        Me.radPrimary3.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.radPrimary3.Location = New System.Drawing.Point(12, 17)
        Me.radPrimary3.Name = "radPrimary3"
        Me.radPrimary3.NotFocusedBackColor = System.Drawing.Color.Silver
        Me.radPrimary3.Size = New System.Drawing.Size(137, 17)
        Me.radPrimary3.StatusMessageCode = "STS0016"
        Me.radPrimary3.TabIndex = 24
        Me.radPrimary3.TabStop = True
        Me.radPrimary3.Text = "The primary side"
        Me.radPrimary3.UseVisualStyleBackColor = True
        '
        'lblTani03
        '
        Me.lblTani03.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTani03.Location = New System.Drawing.Point(682, 57)
        Me.lblTani03.Name = "lblTani03"
        Me.lblTani03.Size = New System.Drawing.Size(125, 23)
        Me.lblTani03.TabIndex = 105
        Me.lblTani03.Text = "X10^-4・kg・m^2"
        Me.lblTani03.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtNum03
        '
        Me.txtNum03.BackColor = System.Drawing.SystemColors.Window
        Me.txtNum03.DecKeta = 2
        Me.txtNum03.ErrorCode = "ERR_R0096"
        Me.txtNum03.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtNum03.Location = New System.Drawing.Point(532, 56)
        Me.txtNum03.MaxLength = 13
        Me.txtNum03.MaxValue = New Decimal(New Integer() {1410065407, 2, 0, 131072})
        Me.txtNum03.Name = "txtNum03"
        Me.txtNum03.Size = New System.Drawing.Size(144, 23)
        Me.txtNum03.StatusMessageCode = "STS_R0096"
        Me.txtNum03.TabIndex = 32
        Me.txtNum03.Text = "0"
        Me.txtNum03.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'btnCalc3
        '
        Me.btnCalc3.Location = New System.Drawing.Point(183, 48)
        Me.btnCalc3.Name = "btnCalc3"
        Me.btnCalc3.Size = New System.Drawing.Size(240, 40)
        Me.btnCalc3.TabIndex = 31
        Me.btnCalc3.Text = "Inertia Calculation"
        Me.btnCalc3.UseVisualStyleBackColor = True
        '
        'rdoCalc3Method5
        '
        Me.rdoCalc3Method5.AutoSize = True
        Me.rdoCalc3Method5.Location = New System.Drawing.Point(712, 20)
        Me.rdoCalc3Method5.Name = "rdoCalc3Method5"
        Me.rdoCalc3Method5.NotFocusedBackColor = System.Drawing.Color.Silver
        Me.rdoCalc3Method5.Size = New System.Drawing.Size(109, 17)
        Me.rdoCalc3Method5.StatusMessageCode = "STS0032"
        Me.rdoCalc3Method5.TabIndex = 30
        Me.rdoCalc3Method5.TabStop = True
        Me.rdoCalc3Method5.Text = "Direct input"
        Me.rdoCalc3Method5.UseVisualStyleBackColor = True
        '
        'rdoCalc3Method3
        '
        Me.rdoCalc3Method3.AutoSize = True
        Me.rdoCalc3Method3.Location = New System.Drawing.Point(432, 20)
        Me.rdoCalc3Method3.Name = "rdoCalc3Method3"
        Me.rdoCalc3Method3.NotFocusedBackColor = System.Drawing.Color.Silver
        Me.rdoCalc3Method3.Size = New System.Drawing.Size(151, 17)
        Me.rdoCalc3Method3.StatusMessageCode = "STS0032"
        Me.rdoCalc3Method3.TabIndex = 28
        Me.rdoCalc3Method3.TabStop = True
        Me.rdoCalc3Method3.Text = "Rectangular pillar"
        Me.rdoCalc3Method3.UseVisualStyleBackColor = True
        '
        'rdoCalc3Method4
        '
        Me.rdoCalc3Method4.AutoSize = True
        Me.rdoCalc3Method4.Location = New System.Drawing.Point(589, 20)
        Me.rdoCalc3Method4.Name = "rdoCalc3Method4"
        Me.rdoCalc3Method4.NotFocusedBackColor = System.Drawing.Color.Silver
        Me.rdoCalc3Method4.Size = New System.Drawing.Size(116, 17)
        Me.rdoCalc3Method4.StatusMessageCode = "STS0032"
        Me.rdoCalc3Method4.TabIndex = 29
        Me.rdoCalc3Method4.TabStop = True
        Me.rdoCalc3Method4.Text = "Linear motion"
        Me.rdoCalc3Method4.UseVisualStyleBackColor = True
        '
        'rdoCalc3Method2
        '
        Me.rdoCalc3Method2.AutoSize = True
        Me.rdoCalc3Method2.Location = New System.Drawing.Point(293, 20)
        Me.rdoCalc3Method2.Name = "rdoCalc3Method2"
        Me.rdoCalc3Method2.NotFocusedBackColor = System.Drawing.Color.Silver
        Me.rdoCalc3Method2.Size = New System.Drawing.Size(130, 17)
        Me.rdoCalc3Method2.StatusMessageCode = "STS0032"
        Me.rdoCalc3Method2.TabIndex = 27
        Me.rdoCalc3Method2.TabStop = True
        Me.rdoCalc3Method2.Text = "Hollow cylinder"
        Me.rdoCalc3Method2.UseVisualStyleBackColor = True
        '
        'rdoCalc3Method1
        '
        Me.rdoCalc3Method1.AutoSize = True
        Me.rdoCalc3Method1.Checked = True
        Me.rdoCalc3Method1.Location = New System.Drawing.Point(183, 20)
        Me.rdoCalc3Method1.Name = "rdoCalc3Method1"
        Me.rdoCalc3Method1.NotFocusedBackColor = System.Drawing.Color.Silver
        Me.rdoCalc3Method1.Size = New System.Drawing.Size(81, 17)
        Me.rdoCalc3Method1.StatusMessageCode = "STS0032"
        Me.rdoCalc3Method1.TabIndex = 26
        Me.rdoCalc3Method1.TabStop = True
        Me.rdoCalc3Method1.Text = "Cylinder"
        Me.rdoCalc3Method1.UseVisualStyleBackColor = True
        '
        'grp4
        '
        Me.grp4.Controls.Add(Me.grpDen4)
        Me.grp4.Controls.Add(Me.lblTani04)
        Me.grp4.Controls.Add(Me.txtNum04)
        Me.grp4.Controls.Add(Me.btnCalc4)
        Me.grp4.Controls.Add(Me.rdoCalc4Method5)
        Me.grp4.Controls.Add(Me.rdoCalc4Method3)
        Me.grp4.Controls.Add(Me.rdoCalc4Method4)
        Me.grp4.Controls.Add(Me.rdoCalc4Method2)
        Me.grp4.Controls.Add(Me.rdoCalc4Method1)
        Me.grp4.Location = New System.Drawing.Point(21, 346)
        Me.grp4.Name = "grp4"
        Me.grp4.Size = New System.Drawing.Size(836, 93)
        Me.grp4.TabIndex = 33
        Me.grp4.TabStop = False
        Me.grp4.Text = "Inertia4"
        '
        'grpDen4
        '
        Me.grpDen4.Controls.Add(Me.radSecond4)
        Me.grpDen4.Controls.Add(Me.radPrimary4)
        Me.grpDen4.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.grpDen4.Location = New System.Drawing.Point(6, 20)
        Me.grpDen4.Name = "grpDen4"
        Me.grpDen4.Size = New System.Drawing.Size(156, 68)
        Me.grpDen4.TabIndex = 34
        Me.grpDen4.TabStop = False
        Me.grpDen4.Text = "Transfer Mechanism"
        '
        'radSecond4
        '
        Me.radSecond4.AutoSize = True
        Me.radSecond4.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.radSecond4.Location = New System.Drawing.Point(12, 40)
        Me.radSecond4.Name = "radSecond4"
        Me.radSecond4.NotFocusedBackColor = System.Drawing.Color.Silver
        Me.radSecond4.Size = New System.Drawing.Size(123, 17)
        Me.radSecond4.StatusMessageCode = "STS0016"
        Me.radSecond4.TabIndex = 36
        Me.radSecond4.TabStop = True
        Me.radSecond4.Text = "Secondary side"
        Me.radSecond4.UseVisualStyleBackColor = True
        '
        'radPrimary4
        '
        Me.radPrimary4.AutoSize = True
        Me.radPrimary4.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.radPrimary4.Location = New System.Drawing.Point(12, 17)
        Me.radPrimary4.Name = "radPrimary4"
        Me.radPrimary4.NotFocusedBackColor = System.Drawing.Color.Silver
        Me.radPrimary4.Size = New System.Drawing.Size(137, 17)
        Me.radPrimary4.StatusMessageCode = "STS0016"
        Me.radPrimary4.TabIndex = 35
        Me.radPrimary4.TabStop = True
        Me.radPrimary4.Text = "The primary side"
        Me.radPrimary4.UseVisualStyleBackColor = True
        '
        'lblTani04
        '
        Me.lblTani04.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTani04.Location = New System.Drawing.Point(682, 57)
        Me.lblTani04.Name = "lblTani04"
        Me.lblTani04.Size = New System.Drawing.Size(125, 23)
        Me.lblTani04.TabIndex = 105
        Me.lblTani04.Text = "X10^-4・kg・m^2"
        Me.lblTani04.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtNum04
        '
        Me.txtNum04.BackColor = System.Drawing.SystemColors.Window
        Me.txtNum04.DecKeta = 2
        Me.txtNum04.ErrorCode = "ERR_R0096"
        Me.txtNum04.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtNum04.Location = New System.Drawing.Point(532, 56)
        Me.txtNum04.MaxLength = 13
        Me.txtNum04.MaxValue = New Decimal(New Integer() {1410065407, 2, 0, 131072})
        Me.txtNum04.Name = "txtNum04"
        Me.txtNum04.Size = New System.Drawing.Size(144, 23)
        Me.txtNum04.StatusMessageCode = "STS_R0096"
        Me.txtNum04.TabIndex = 43
        Me.txtNum04.Text = "0"
        Me.txtNum04.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'btnCalc4
        '
        Me.btnCalc4.Location = New System.Drawing.Point(183, 48)
        Me.btnCalc4.Name = "btnCalc4"
        Me.btnCalc4.Size = New System.Drawing.Size(240, 40)
        Me.btnCalc4.TabIndex = 42
        Me.btnCalc4.Text = "Inertia Calculation"
        Me.btnCalc4.UseVisualStyleBackColor = True
        '
        'rdoCalc4Method5
        '
        Me.rdoCalc4Method5.AutoSize = True
        Me.rdoCalc4Method5.Location = New System.Drawing.Point(712, 20)
        Me.rdoCalc4Method5.Name = "rdoCalc4Method5"
        Me.rdoCalc4Method5.NotFocusedBackColor = System.Drawing.Color.Silver
        Me.rdoCalc4Method5.Size = New System.Drawing.Size(109, 17)
        Me.rdoCalc4Method5.StatusMessageCode = "STS0032"
        Me.rdoCalc4Method5.TabIndex = 41
        Me.rdoCalc4Method5.TabStop = True
        Me.rdoCalc4Method5.Text = "Direct input"
        Me.rdoCalc4Method5.UseVisualStyleBackColor = True
        '
        'rdoCalc4Method3
        '
        Me.rdoCalc4Method3.AutoSize = True
        Me.rdoCalc4Method3.Location = New System.Drawing.Point(432, 20)
        Me.rdoCalc4Method3.Name = "rdoCalc4Method3"
        Me.rdoCalc4Method3.NotFocusedBackColor = System.Drawing.Color.Silver
        Me.rdoCalc4Method3.Size = New System.Drawing.Size(151, 17)
        Me.rdoCalc4Method3.StatusMessageCode = "STS0032"
        Me.rdoCalc4Method3.TabIndex = 39
        Me.rdoCalc4Method3.TabStop = True
        Me.rdoCalc4Method3.Text = "Rectangular pillar"
        Me.rdoCalc4Method3.UseVisualStyleBackColor = True
        '
        'rdoCalc4Method4
        '
        Me.rdoCalc4Method4.AutoSize = True
        Me.rdoCalc4Method4.Location = New System.Drawing.Point(589, 20)
        Me.rdoCalc4Method4.Name = "rdoCalc4Method4"
        Me.rdoCalc4Method4.NotFocusedBackColor = System.Drawing.Color.Silver
        Me.rdoCalc4Method4.Size = New System.Drawing.Size(116, 17)
        Me.rdoCalc4Method4.StatusMessageCode = "STS0032"
        Me.rdoCalc4Method4.TabIndex = 40
        Me.rdoCalc4Method4.TabStop = True
        Me.rdoCalc4Method4.Text = "Linear motion"
        Me.rdoCalc4Method4.UseVisualStyleBackColor = True
        '
        'rdoCalc4Method2
        '
        Me.rdoCalc4Method2.AutoSize = True
        Me.rdoCalc4Method2.Location = New System.Drawing.Point(293, 20)
        Me.rdoCalc4Method2.Name = "rdoCalc4Method2"
        Me.rdoCalc4Method2.NotFocusedBackColor = System.Drawing.Color.Silver
        Me.rdoCalc4Method2.Size = New System.Drawing.Size(130, 17)
        Me.rdoCalc4Method2.StatusMessageCode = "STS0032"
        Me.rdoCalc4Method2.TabIndex = 38
        Me.rdoCalc4Method2.TabStop = True
        Me.rdoCalc4Method2.Text = "Hollow cylinder"
        Me.rdoCalc4Method2.UseVisualStyleBackColor = True
        '
        'rdoCalc4Method1
        '
        Me.rdoCalc4Method1.AutoSize = True
        Me.rdoCalc4Method1.Checked = True
        Me.rdoCalc4Method1.Location = New System.Drawing.Point(183, 20)
        Me.rdoCalc4Method1.Name = "rdoCalc4Method1"
        Me.rdoCalc4Method1.NotFocusedBackColor = System.Drawing.Color.Silver
        Me.rdoCalc4Method1.Size = New System.Drawing.Size(81, 17)
        Me.rdoCalc4Method1.StatusMessageCode = "STS0032"
        Me.rdoCalc4Method1.TabIndex = 37
        Me.rdoCalc4Method1.TabStop = True
        Me.rdoCalc4Method1.Text = "Cylinder"
        Me.rdoCalc4Method1.UseVisualStyleBackColor = True
        '
        'grp5
        '
        Me.grp5.Controls.Add(Me.grpDen5)
        Me.grp5.Controls.Add(Me.lblTani05)
        Me.grp5.Controls.Add(Me.txtNum05)
        Me.grp5.Controls.Add(Me.btnCalc5)
        Me.grp5.Controls.Add(Me.rdoCalc5Method5)
        Me.grp5.Controls.Add(Me.rdoCalc5Method3)
        Me.grp5.Controls.Add(Me.rdoCalc5Method4)
        Me.grp5.Controls.Add(Me.rdoCalc5Method2)
        Me.grp5.Controls.Add(Me.rdoCalc5Method1)
        Me.grp5.Location = New System.Drawing.Point(21, 448)
        Me.grp5.Name = "grp5"
        Me.grp5.Size = New System.Drawing.Size(836, 93)
        Me.grp5.TabIndex = 44
        Me.grp5.TabStop = False
        Me.grp5.Text = "Inertia5"
        '
        'grpDen5
        '
        Me.grpDen5.Controls.Add(Me.radSecond5)
        Me.grpDen5.Controls.Add(Me.radPrimary5)
        Me.grpDen5.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.grpDen5.Location = New System.Drawing.Point(6, 20)
        Me.grpDen5.Name = "grpDen5"
        Me.grpDen5.Size = New System.Drawing.Size(156, 68)
        Me.grpDen5.TabIndex = 45
        Me.grpDen5.TabStop = False
        Me.grpDen5.Text = "Transfer Mechanism"
        '
        'radSecond5
        '
        Me.radSecond5.AutoSize = True
        Me.radSecond5.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.radSecond5.Location = New System.Drawing.Point(12, 40)
        Me.radSecond5.Name = "radSecond5"
        Me.radSecond5.NotFocusedBackColor = System.Drawing.Color.Silver
        Me.radSecond5.Size = New System.Drawing.Size(123, 17)
        Me.radSecond5.StatusMessageCode = "STS0016"
        Me.radSecond5.TabIndex = 47
        Me.radSecond5.TabStop = True
        Me.radSecond5.Text = "Secondary side"
        Me.radSecond5.UseVisualStyleBackColor = True
        '
        'radPrimary5
        '
        Me.radPrimary5.AutoSize = True
        Me.radPrimary5.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.radPrimary5.Location = New System.Drawing.Point(12, 17)
        Me.radPrimary5.Name = "radPrimary5"
        Me.radPrimary5.NotFocusedBackColor = System.Drawing.Color.Silver
        Me.radPrimary5.Size = New System.Drawing.Size(137, 17)
        Me.radPrimary5.StatusMessageCode = "STS0016"
        Me.radPrimary5.TabIndex = 46
        Me.radPrimary5.TabStop = True
        Me.radPrimary5.Text = "The primary side"
        Me.radPrimary5.UseVisualStyleBackColor = True
        '
        'lblTani05
        '
        Me.lblTani05.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTani05.Location = New System.Drawing.Point(682, 57)
        Me.lblTani05.Name = "lblTani05"
        Me.lblTani05.Size = New System.Drawing.Size(125, 23)
        Me.lblTani05.TabIndex = 105
        Me.lblTani05.Text = "X10^-4・kg・m^2"
        Me.lblTani05.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtNum05
        '
        Me.txtNum05.BackColor = System.Drawing.SystemColors.Window
        Me.txtNum05.DecKeta = 2
        Me.txtNum05.ErrorCode = "ERR_R0096"
        Me.txtNum05.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtNum05.Location = New System.Drawing.Point(532, 56)
        Me.txtNum05.MaxLength = 13
        Me.txtNum05.MaxValue = New Decimal(New Integer() {1410065407, 2, 0, 131072})
        Me.txtNum05.Name = "txtNum05"
        Me.txtNum05.Size = New System.Drawing.Size(144, 23)
        Me.txtNum05.StatusMessageCode = "STS_R0096"
        Me.txtNum05.TabIndex = 54
        Me.txtNum05.Text = "0"
        Me.txtNum05.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'btnCalc5
        '
        Me.btnCalc5.Location = New System.Drawing.Point(183, 48)
        Me.btnCalc5.Name = "btnCalc5"
        Me.btnCalc5.Size = New System.Drawing.Size(240, 40)
        Me.btnCalc5.TabIndex = 53
        Me.btnCalc5.Text = "Inertia Calculation"
        Me.btnCalc5.UseVisualStyleBackColor = True
        '
        'rdoCalc5Method5
        '
        Me.rdoCalc5Method5.AutoSize = True
        Me.rdoCalc5Method5.Location = New System.Drawing.Point(712, 20)
        Me.rdoCalc5Method5.Name = "rdoCalc5Method5"
        Me.rdoCalc5Method5.NotFocusedBackColor = System.Drawing.Color.Silver
        Me.rdoCalc5Method5.Size = New System.Drawing.Size(109, 17)
        Me.rdoCalc5Method5.StatusMessageCode = "STS0032"
        Me.rdoCalc5Method5.TabIndex = 52
        Me.rdoCalc5Method5.TabStop = True
        Me.rdoCalc5Method5.Text = "Direct input"
        Me.rdoCalc5Method5.UseVisualStyleBackColor = True
        '
        'rdoCalc5Method3
        '
        Me.rdoCalc5Method3.AutoSize = True
        Me.rdoCalc5Method3.Location = New System.Drawing.Point(432, 20)
        Me.rdoCalc5Method3.Name = "rdoCalc5Method3"
        Me.rdoCalc5Method3.NotFocusedBackColor = System.Drawing.Color.Silver
        Me.rdoCalc5Method3.Size = New System.Drawing.Size(151, 17)
        Me.rdoCalc5Method3.StatusMessageCode = "STS0032"
        Me.rdoCalc5Method3.TabIndex = 50
        Me.rdoCalc5Method3.TabStop = True
        Me.rdoCalc5Method3.Text = "Rectangular pillar"
        Me.rdoCalc5Method3.UseVisualStyleBackColor = True
        '
        'rdoCalc5Method4
        '
        Me.rdoCalc5Method4.AutoSize = True
        Me.rdoCalc5Method4.Location = New System.Drawing.Point(589, 20)
        Me.rdoCalc5Method4.Name = "rdoCalc5Method4"
        Me.rdoCalc5Method4.NotFocusedBackColor = System.Drawing.Color.Silver
        Me.rdoCalc5Method4.Size = New System.Drawing.Size(116, 17)
        Me.rdoCalc5Method4.StatusMessageCode = "STS0032"
        Me.rdoCalc5Method4.TabIndex = 51
        Me.rdoCalc5Method4.TabStop = True
        Me.rdoCalc5Method4.Text = "Linear motion"
        Me.rdoCalc5Method4.UseVisualStyleBackColor = True
        '
        'rdoCalc5Method2
        '
        Me.rdoCalc5Method2.AutoSize = True
        Me.rdoCalc5Method2.Location = New System.Drawing.Point(293, 20)
        Me.rdoCalc5Method2.Name = "rdoCalc5Method2"
        Me.rdoCalc5Method2.NotFocusedBackColor = System.Drawing.Color.Silver
        Me.rdoCalc5Method2.Size = New System.Drawing.Size(130, 17)
        Me.rdoCalc5Method2.StatusMessageCode = "STS0032"
        Me.rdoCalc5Method2.TabIndex = 49
        Me.rdoCalc5Method2.TabStop = True
        Me.rdoCalc5Method2.Text = "Hollow cylinder"
        Me.rdoCalc5Method2.UseVisualStyleBackColor = True
        '
        'rdoCalc5Method1
        '
        Me.rdoCalc5Method1.AutoSize = True
        Me.rdoCalc5Method1.Checked = True
        Me.rdoCalc5Method1.Location = New System.Drawing.Point(183, 20)
        Me.rdoCalc5Method1.Name = "rdoCalc5Method1"
        Me.rdoCalc5Method1.NotFocusedBackColor = System.Drawing.Color.Silver
        Me.rdoCalc5Method1.Size = New System.Drawing.Size(81, 17)
        Me.rdoCalc5Method1.StatusMessageCode = "STS0032"
        Me.rdoCalc5Method1.TabIndex = 48
        Me.rdoCalc5Method1.TabStop = True
        Me.rdoCalc5Method1.Text = "Cylinder"
        Me.rdoCalc5Method1.UseVisualStyleBackColor = True
        '
        'lblTani06
        '
        Me.lblTani06.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTani06.Location = New System.Drawing.Point(355, 557)
        Me.lblTani06.Name = "lblTani06"
        Me.lblTani06.Size = New System.Drawing.Size(131, 23)
        Me.lblTani06.TabIndex = 114
        Me.lblTani06.Text = "X10^-4・kg・m^2"
        Me.lblTani06.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblNum01
        '
        Me.lblNum01.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblNum01.Location = New System.Drawing.Point(218, 557)
        Me.lblNum01.Name = "lblNum01"
        Me.lblNum01.Size = New System.Drawing.Size(131, 23)
        Me.lblNum01.TabIndex = 115
        Me.lblNum01.Text = "9XXXXXXXX.XXX"
        Me.lblNum01.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblMessage
        '
        Me.lblMessage.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMessage.Location = New System.Drawing.Point(18, 589)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(426, 54)
        Me.lblMessage.TabIndex = 116
        Me.lblMessage.Text = "※Other moment of inertia is the value that was translated at the primary side."
        '
        'frmOMS1S11
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(882, 674)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.lblNum01)
        Me.Controls.Add(Me.lblTani06)
        Me.Controls.Add(Me.grp5)
        Me.Controls.Add(Me.grp4)
        Me.Controls.Add(Me.grp3)
        Me.Controls.Add(Me.grp2)
        Me.Controls.Add(Me.btnCalc)
        Me.Controls.Add(Me.grp1)
        Me.Controls.Add(Me.lblTani10)
        Me.Controls.Add(Me.lblName12)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnBack)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOMS1S11"
        Me.ProgramId = "OMS1S11"
        Me.ShowInTaskbar = False
        Me.Controls.SetChildIndex(Me.btnBack, 0)
        Me.Controls.SetChildIndex(Me.btnOK, 0)
        Me.Controls.SetChildIndex(Me.lblName12, 0)
        Me.Controls.SetChildIndex(Me.lblTani10, 0)
        Me.Controls.SetChildIndex(Me.grp1, 0)
        Me.Controls.SetChildIndex(Me.btnCalc, 0)
        Me.Controls.SetChildIndex(Me.grp2, 0)
        Me.Controls.SetChildIndex(Me.grp3, 0)
        Me.Controls.SetChildIndex(Me.grp4, 0)
        Me.Controls.SetChildIndex(Me.grp5, 0)
        Me.Controls.SetChildIndex(Me.lblTani06, 0)
        Me.Controls.SetChildIndex(Me.lblNum01, 0)
        Me.Controls.SetChildIndex(Me.lblMessage, 0)
        Me.grp1.ResumeLayout(False)
        Me.grp1.PerformLayout()
        Me.grpDen1.ResumeLayout(False)
        Me.grpDen1.PerformLayout()
        Me.grp2.ResumeLayout(False)
        Me.grp2.PerformLayout()
        Me.grpDen2.ResumeLayout(False)
        Me.grpDen2.PerformLayout()
        Me.grp3.ResumeLayout(False)
        Me.grp3.PerformLayout()
        Me.grpDen3.ResumeLayout(False)
        Me.grpDen3.PerformLayout()
        Me.grp4.ResumeLayout(False)
        Me.grp4.PerformLayout()
        Me.grpDen4.ResumeLayout(False)
        Me.grpDen4.PerformLayout()
        Me.grp5.ResumeLayout(False)
        Me.grp5.PerformLayout()
        Me.grpDen5.ResumeLayout(False)
        Me.grpDen5.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnBack As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents lblName12 As System.Windows.Forms.Label
    Friend WithEvents lblTani10 As System.Windows.Forms.Label
    Friend WithEvents grp1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnCalc As System.Windows.Forms.Button
    Friend WithEvents lblTani01 As System.Windows.Forms.Label
    Friend WithEvents txtNum01 As BRITETIX.ctlNumberBox
    Friend WithEvents btnCalc1 As System.Windows.Forms.Button
    Friend WithEvents grp2 As System.Windows.Forms.GroupBox
    Friend WithEvents lblTani02 As System.Windows.Forms.Label
    Friend WithEvents txtNum02 As BRITETIX.ctlNumberBox
    Friend WithEvents btnCalc2 As System.Windows.Forms.Button
    Friend WithEvents grp3 As System.Windows.Forms.GroupBox
    Friend WithEvents lblTani03 As System.Windows.Forms.Label
    Friend WithEvents txtNum03 As BRITETIX.ctlNumberBox
    Friend WithEvents btnCalc3 As System.Windows.Forms.Button
    Friend WithEvents grp4 As System.Windows.Forms.GroupBox
    Friend WithEvents lblTani04 As System.Windows.Forms.Label
    Friend WithEvents txtNum04 As BRITETIX.ctlNumberBox
    Friend WithEvents btnCalc4 As System.Windows.Forms.Button
    Friend WithEvents grp5 As System.Windows.Forms.GroupBox
    Friend WithEvents lblTani05 As System.Windows.Forms.Label
    Friend WithEvents txtNum05 As BRITETIX.ctlNumberBox
    Friend WithEvents btnCalc5 As System.Windows.Forms.Button
    Friend WithEvents lblTani06 As System.Windows.Forms.Label
    Friend WithEvents lblNum01 As System.Windows.Forms.Label
    Friend WithEvents rdoCalc1Method2 As BRITETIX.ctlRadioButton
    Friend WithEvents rdoCalc1Method1 As BRITETIX.ctlRadioButton
    Friend WithEvents rdoCalc1Method5 As BRITETIX.ctlRadioButton
    Friend WithEvents rdoCalc1Method3 As BRITETIX.ctlRadioButton
    Friend WithEvents rdoCalc1Method4 As BRITETIX.ctlRadioButton
    Friend WithEvents rdoCalc2Method5 As BRITETIX.ctlRadioButton
    Friend WithEvents rdoCalc2Method3 As BRITETIX.ctlRadioButton
    Friend WithEvents rdoCalc2Method4 As BRITETIX.ctlRadioButton
    Friend WithEvents rdoCalc2Method2 As BRITETIX.ctlRadioButton
    Friend WithEvents rdoCalc2Method1 As BRITETIX.ctlRadioButton
    Friend WithEvents rdoCalc3Method5 As BRITETIX.ctlRadioButton
    Friend WithEvents rdoCalc3Method3 As BRITETIX.ctlRadioButton
    Friend WithEvents rdoCalc3Method4 As BRITETIX.ctlRadioButton
    Friend WithEvents rdoCalc3Method2 As BRITETIX.ctlRadioButton
    Friend WithEvents rdoCalc3Method1 As BRITETIX.ctlRadioButton
    Friend WithEvents rdoCalc4Method5 As BRITETIX.ctlRadioButton
    Friend WithEvents rdoCalc4Method3 As BRITETIX.ctlRadioButton
    Friend WithEvents rdoCalc4Method4 As BRITETIX.ctlRadioButton
    Friend WithEvents rdoCalc4Method2 As BRITETIX.ctlRadioButton
    Friend WithEvents rdoCalc4Method1 As BRITETIX.ctlRadioButton
    Friend WithEvents rdoCalc5Method5 As BRITETIX.ctlRadioButton
    Friend WithEvents rdoCalc5Method3 As BRITETIX.ctlRadioButton
    Friend WithEvents rdoCalc5Method4 As BRITETIX.ctlRadioButton
    Friend WithEvents rdoCalc5Method2 As BRITETIX.ctlRadioButton
    Friend WithEvents rdoCalc5Method1 As BRITETIX.ctlRadioButton
    Friend WithEvents grpDen1 As System.Windows.Forms.GroupBox
    Friend WithEvents radSecond1 As BRITETIX.ctlRadioButton
    Friend WithEvents radPrimary1 As BRITETIX.ctlRadioButton
    Friend WithEvents grpDen2 As System.Windows.Forms.GroupBox
    Friend WithEvents radSecond2 As BRITETIX.ctlRadioButton
    Friend WithEvents radPrimary2 As BRITETIX.ctlRadioButton
    Friend WithEvents grpDen3 As System.Windows.Forms.GroupBox
    Friend WithEvents radSecond3 As BRITETIX.ctlRadioButton
    Friend WithEvents radPrimary3 As BRITETIX.ctlRadioButton
    Friend WithEvents grpDen4 As System.Windows.Forms.GroupBox
    Friend WithEvents radSecond4 As BRITETIX.ctlRadioButton
    Friend WithEvents radPrimary4 As BRITETIX.ctlRadioButton
    Friend WithEvents grpDen5 As System.Windows.Forms.GroupBox
    Friend WithEvents radSecond5 As BRITETIX.ctlRadioButton
    Friend WithEvents radPrimary5 As BRITETIX.ctlRadioButton
    Friend WithEvents lblMessage As System.Windows.Forms.Label
End Class
