<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOMS1S12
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
        Me.grpCalc = New System.Windows.Forms.GroupBox()
        Me.lblTtl00 = New System.Windows.Forms.Label()
        Me.TextNum00 = New BRITETIX.ctlNumberBox()
        Me.lblTani00 = New System.Windows.Forms.Label()
        Me.lblTtl01 = New System.Windows.Forms.Label()
        Me.TextNum01 = New BRITETIX.ctlNumberBox()
        Me.lblTani01 = New System.Windows.Forms.Label()
        Me.lblTtl02 = New System.Windows.Forms.Label()
        Me.TextNum02 = New BRITETIX.ctlNumberBox()
        Me.grpData = New System.Windows.Forms.GroupBox()
        Me.radCalc = New BRITETIX.ctlRadioButton()
        Me.radDirect = New BRITETIX.ctlRadioButton()
        Me.TextNum03 = New BRITETIX.ctlNumberBox()
        Me.lblTani03 = New System.Windows.Forms.Label()
        Me.lblComment = New System.Windows.Forms.Label()
        Me.btnCalc = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnBack = New System.Windows.Forms.Button()
        Me.grpCalc.SuspendLayout()
        Me.grpData.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpCalc
        '
        Me.grpCalc.Controls.Add(Me.lblTtl02)
        Me.grpCalc.Controls.Add(Me.TextNum02)
        Me.grpCalc.Controls.Add(Me.lblTani01)
        Me.grpCalc.Controls.Add(Me.TextNum01)
        Me.grpCalc.Controls.Add(Me.lblTtl01)
        Me.grpCalc.Controls.Add(Me.lblTani00)
        Me.grpCalc.Controls.Add(Me.TextNum00)
        Me.grpCalc.Controls.Add(Me.lblTtl00)
        Me.grpCalc.Location = New System.Drawing.Point(8, 12)
        Me.grpCalc.Name = "grpCalc"
        Me.grpCalc.Size = New System.Drawing.Size(520, 116)
        Me.grpCalc.TabIndex = 0
        Me.grpCalc.TabStop = False
        Me.grpCalc.Text = "[Calculated torque]"
        '
        'lblTtl00
        '
        Me.lblTtl00.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTtl00.Location = New System.Drawing.Point(8, 22)
        Me.lblTtl00.Name = "lblTtl00"
        Me.lblTtl00.Size = New System.Drawing.Size(170, 23)
        Me.lblTtl00.TabIndex = 200
        Me.lblTtl00.Text = "Mass"
        Me.lblTtl00.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextNum00
        '
        Me.TextNum00.AllowZero = False
        Me.TextNum00.DecKeta = 2
        Me.TextNum00.ErrorCode = "ERR_R0095"
        Me.TextNum00.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextNum00.Location = New System.Drawing.Point(180, 22)
        Me.TextNum00.MaxLength = 8
        Me.TextNum00.MaxValue = New Decimal(New Integer() {9999999, 0, 0, 131072})
        Me.TextNum00.MinValue = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.TextNum00.Name = "TextNum00"
        Me.TextNum00.Size = New System.Drawing.Size(120, 23)
        Me.TextNum00.StatusMessageCode = "STS_R0095"
        Me.TextNum00.TabIndex = 0
        Me.TextNum00.Text = "0"
        Me.TextNum00.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblTani00
        '
        Me.lblTani00.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTani00.Location = New System.Drawing.Point(304, 22)
        Me.lblTani00.Name = "lblTani00"
        Me.lblTani00.Size = New System.Drawing.Size(100, 23)
        Me.lblTani00.TabIndex = 210
        Me.lblTani00.Text = "kg"
        Me.lblTani00.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTtl01
        '
        Me.lblTtl01.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTtl01.Location = New System.Drawing.Point(8, 52)
        Me.lblTtl01.Name = "lblTtl01"
        Me.lblTtl01.Size = New System.Drawing.Size(170, 23)
        Me.lblTtl01.TabIndex = 201
        Me.lblTtl01.Text = "Turning radius"
        Me.lblTtl01.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextNum01
        '
        Me.TextNum01.AllowZero = False
        Me.TextNum01.DecKeta = 1
        Me.TextNum01.ErrorCode = "ERR_R0097"
        Me.TextNum01.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextNum01.Location = New System.Drawing.Point(180, 52)
        Me.TextNum01.MaxLength = 7
        Me.TextNum01.MaxValue = New Decimal(New Integer() {999999, 0, 0, 65536})
        Me.TextNum01.MinValue = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.TextNum01.Name = "TextNum01"
        Me.TextNum01.Size = New System.Drawing.Size(120, 23)
        Me.TextNum01.StatusMessageCode = "STS_R0097"
        Me.TextNum01.TabIndex = 1
        Me.TextNum01.Text = "0"
        Me.TextNum01.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblTani01
        '
        Me.lblTani01.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTani01.Location = New System.Drawing.Point(304, 52)
        Me.lblTani01.Name = "lblTani01"
        Me.lblTani01.Size = New System.Drawing.Size(100, 23)
        Me.lblTani01.TabIndex = 211
        Me.lblTani01.Text = "mm"
        Me.lblTani01.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTtl02
        '
        Me.lblTtl02.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTtl02.Location = New System.Drawing.Point(8, 82)
        Me.lblTtl02.Name = "lblTtl02"
        Me.lblTtl02.Size = New System.Drawing.Size(170, 23)
        Me.lblTtl02.TabIndex = 202
        Me.lblTtl02.Text = "Coefficient of friction"
        Me.lblTtl02.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextNum02
        '
        Me.TextNum02.DecKeta = 3
        Me.TextNum02.ErrorCode = "ERR_R0006"
        Me.TextNum02.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextNum02.Location = New System.Drawing.Point(180, 82)
        Me.TextNum02.MaxLength = 5
        Me.TextNum02.MaxValue = New Decimal(New Integer() {9999, 0, 0, 196608})
        Me.TextNum02.Name = "TextNum02"
        Me.TextNum02.Size = New System.Drawing.Size(120, 23)
        Me.TextNum02.StatusMessageCode = "STS_R0006"
        Me.TextNum02.TabIndex = 2
        Me.TextNum02.Text = "0"
        Me.TextNum02.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'grpData
        '
        Me.grpData.Controls.Add(Me.lblTani03)
        Me.grpData.Controls.Add(Me.TextNum03)
        Me.grpData.Controls.Add(Me.radDirect)
        Me.grpData.Controls.Add(Me.radCalc)
        Me.grpData.Location = New System.Drawing.Point(8, 136)
        Me.grpData.Name = "grpData"
        Me.grpData.Size = New System.Drawing.Size(520, 84)
        Me.grpData.TabIndex = 1
        Me.grpData.TabStop = False
        Me.grpData.Text = "[Torque data]"
        '
        'radCalc
        '
        Me.radCalc.AutoSize = True
        Me.radCalc.Checked = True
        Me.radCalc.Location = New System.Drawing.Point(12, 20)
        Me.radCalc.Name = "radCalc"
        Me.radCalc.NotFocusedBackColor = System.Drawing.Color.Silver
        Me.radCalc.Size = New System.Drawing.Size(150, 17)
        Me.radCalc.TabIndex = 0
        Me.radCalc.TabStop = True
        Me.radCalc.Text = "Use the calculated value"
        Me.radCalc.UseVisualStyleBackColor = True
        '
        'radDirect
        '
        Me.radDirect.AutoSize = True
        Me.radDirect.Location = New System.Drawing.Point(260, 20)
        Me.radDirect.Name = "radDirect"
        Me.radDirect.NotFocusedBackColor = System.Drawing.Color.Silver
        Me.radDirect.Size = New System.Drawing.Size(150, 17)
        Me.radDirect.TabIndex = 1
        Me.radDirect.Text = "Direct input"
        Me.radDirect.UseVisualStyleBackColor = True
        '
        'TextNum03
        '
        Me.TextNum03.DecKeta = 3
        Me.TextNum03.ErrorCode = "ERR_R0092"
        Me.TextNum03.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextNum03.Location = New System.Drawing.Point(180, 48)
        Me.TextNum03.MaxLength = 8
        Me.TextNum03.MaxValue = New Decimal(New Integer() {9999999, 0, 0, 196608})
        Me.TextNum03.Name = "TextNum03"
        Me.TextNum03.Size = New System.Drawing.Size(120, 23)
        Me.TextNum03.StatusMessageCode = "STS_R0092"
        Me.TextNum03.TabIndex = 2
        Me.TextNum03.Text = "0"
        Me.TextNum03.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblTani03
        '
        Me.lblTani03.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTani03.Location = New System.Drawing.Point(304, 48)
        Me.lblTani03.Name = "lblTani03"
        Me.lblTani03.Size = New System.Drawing.Size(100, 23)
        Me.lblTani03.TabIndex = 213
        Me.lblTani03.Text = "N・m"
        Me.lblTani03.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblComment
        '
        Me.lblComment.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblComment.Location = New System.Drawing.Point(8, 228)
        Me.lblComment.Name = "lblComment"
        Me.lblComment.Size = New System.Drawing.Size(520, 36)
        Me.lblComment.TabIndex = 220
        Me.lblComment.Text = "※Enter the load torque on the table (load) side."
        Me.lblComment.TextAlign = System.Drawing.ContentAlignment.TopLeft
        '
        'btnCalc
        '
        Me.btnCalc.Location = New System.Drawing.Point(8, 272)
        Me.btnCalc.Name = "btnCalc"
        Me.btnCalc.Size = New System.Drawing.Size(110, 40)
        Me.btnCalc.TabIndex = 101
        Me.btnCalc.Text = "Calculation"
        Me.btnCalc.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(302, 272)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(110, 40)
        Me.btnOK.TabIndex = 102
        Me.btnOK.Text = "ＯＫ"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnBack
        '
        Me.btnBack.Location = New System.Drawing.Point(418, 272)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.Size = New System.Drawing.Size(110, 40)
        Me.btnBack.TabIndex = 103
        Me.btnBack.Text = "Cancel"
        Me.btnBack.UseVisualStyleBackColor = True
        '
        'frmOMS1S12
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(536, 344)
        Me.Controls.Add(Me.grpCalc)
        Me.Controls.Add(Me.grpData)
        Me.Controls.Add(Me.lblComment)
        Me.Controls.Add(Me.btnCalc)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnBack)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOMS1S12"
        Me.ProgramId = "OMS1S12"
        Me.ShowInTaskbar = False
        Me.Text = "負荷トルク計算"
        Me.Controls.SetChildIndex(Me.grpCalc, 0)
        Me.Controls.SetChildIndex(Me.grpData, 0)
        Me.Controls.SetChildIndex(Me.lblComment, 0)
        Me.Controls.SetChildIndex(Me.btnCalc, 0)
        Me.Controls.SetChildIndex(Me.btnOK, 0)
        Me.Controls.SetChildIndex(Me.btnBack, 0)
        Me.grpCalc.ResumeLayout(False)
        Me.grpCalc.PerformLayout()
        Me.grpData.ResumeLayout(False)
        Me.grpData.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents grpCalc As System.Windows.Forms.GroupBox
    Friend WithEvents lblTtl00 As System.Windows.Forms.Label
    Friend WithEvents TextNum00 As BRITETIX.ctlNumberBox
    Friend WithEvents lblTani00 As System.Windows.Forms.Label
    Friend WithEvents lblTtl01 As System.Windows.Forms.Label
    Friend WithEvents TextNum01 As BRITETIX.ctlNumberBox
    Friend WithEvents lblTani01 As System.Windows.Forms.Label
    Friend WithEvents lblTtl02 As System.Windows.Forms.Label
    Friend WithEvents TextNum02 As BRITETIX.ctlNumberBox
    Friend WithEvents grpData As System.Windows.Forms.GroupBox
    Friend WithEvents radCalc As BRITETIX.ctlRadioButton
    Friend WithEvents radDirect As BRITETIX.ctlRadioButton
    Friend WithEvents TextNum03 As BRITETIX.ctlNumberBox
    Friend WithEvents lblTani03 As System.Windows.Forms.Label
    Friend WithEvents lblComment As System.Windows.Forms.Label
    Friend WithEvents btnCalc As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnBack As System.Windows.Forms.Button
End Class
