<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOMS1S09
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOMS1S09))
        Me.btnBack = New System.Windows.Forms.Button()
        Me.btnPrint = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.radForm1 = New BRITETIX.ctlRadioButton()
        Me.radForm3 = New BRITETIX.ctlRadioButton()
        Me.radForm2 = New BRITETIX.ctlRadioButton()
        Me.radPrintAll = New BRITETIX.ctlRadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txtPrtCnt = New BRITETIX.ctlNumericUpDown()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.txtPrtCnt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnBack
        '
        Me.btnBack.Location = New System.Drawing.Point(12, 208)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.Size = New System.Drawing.Size(88, 36)
        Me.btnBack.TabIndex = 3
        Me.btnBack.Text = "＜＜Back"
        Me.btnBack.UseVisualStyleBackColor = True
        '
        'btnPrint
        '
        Me.btnPrint.Location = New System.Drawing.Point(168, 208)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(88, 36)
        Me.btnPrint.TabIndex = 2
        Me.btnPrint.Text = "Print"
        Me.btnPrint.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.radForm1)
        Me.GroupBox2.Controls.Add(Me.radForm3)
        Me.GroupBox2.Controls.Add(Me.radForm2)
        Me.GroupBox2.Controls.Add(Me.radPrintAll)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(244, 124)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Print range"
        '
        'radForm1
        '
        Me.radForm1.AutoSize = True
        Me.radForm1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.radForm1.Location = New System.Drawing.Point(16, 48)
        Me.radForm1.Name = "radForm1"
        Me.radForm1.NotFocusedBackColor = System.Drawing.Color.Silver
        Me.radForm1.Size = New System.Drawing.Size(221, 17)
        Me.radForm1.TabIndex = 1
        Me.radForm1.Text = "Cover               (Page 1)"
        Me.radForm1.UseVisualStyleBackColor = True
        '
        'radForm3
        '
        Me.radForm3.AutoSize = True
        Me.radForm3.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.radForm3.Location = New System.Drawing.Point(16, 96)
        Me.radForm3.Name = "radForm3"
        Me.radForm3.NotFocusedBackColor = System.Drawing.Color.Silver
        Me.radForm3.Size = New System.Drawing.Size(221, 17)
        Me.radForm3.TabIndex = 3
        Me.radForm3.Text = "Calculation results (Page 3)"
        Me.radForm3.UseVisualStyleBackColor = True
        '
        'radForm2
        '
        Me.radForm2.AutoSize = True
        Me.radForm2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.radForm2.Location = New System.Drawing.Point(16, 72)
        Me.radForm2.Name = "radForm2"
        Me.radForm2.NotFocusedBackColor = System.Drawing.Color.Silver
        Me.radForm2.Size = New System.Drawing.Size(221, 17)
        Me.radForm2.TabIndex = 2
        Me.radForm2.Text = "Selection contents  (Page 2)"
        Me.radForm2.UseVisualStyleBackColor = True
        '
        'radPrintAll
        '
        Me.radPrintAll.AutoSize = True
        Me.radPrintAll.Checked = True
        Me.radPrintAll.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.radPrintAll.Location = New System.Drawing.Point(16, 24)
        Me.radPrintAll.Name = "radPrintAll"
        Me.radPrintAll.NotFocusedBackColor = System.Drawing.Color.Silver
        Me.radPrintAll.Size = New System.Drawing.Size(88, 17)
        Me.radPrintAll.TabIndex = 0
        Me.radPrintAll.TabStop = True
        Me.radPrintAll.Text = "Print all"
        Me.radPrintAll.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtPrtCnt)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 144)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(244, 60)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Print copies"
        '
        'txtPrtCnt
        '
        Me.txtPrtCnt.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtPrtCnt.Location = New System.Drawing.Point(24, 24)
        Me.txtPrtCnt.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.txtPrtCnt.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtPrtCnt.Name = "txtPrtCnt"
        Me.txtPrtCnt.Size = New System.Drawing.Size(44, 23)
        Me.txtPrtCnt.TabIndex = 0
        Me.txtPrtCnt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtPrtCnt.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'frmOMS1S09
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(265, 270)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.btnPrint)
        Me.Controls.Add(Me.btnBack)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOMS1S09"
        Me.ProgramId = "OMS1S09"
        Me.ShowInTaskbar = False
        Me.Text = "印刷"
        Me.Controls.SetChildIndex(Me.btnBack, 0)
        Me.Controls.SetChildIndex(Me.btnPrint, 0)
        Me.Controls.SetChildIndex(Me.GroupBox2, 0)
        Me.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.txtPrtCnt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnBack As System.Windows.Forms.Button
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents radForm3 As BRITETIX.ctlRadioButton
    Friend WithEvents radForm2 As BRITETIX.ctlRadioButton
    Friend WithEvents radPrintAll As BRITETIX.ctlRadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtPrtCnt As BRITETIX.ctlNumericUpDown
    Friend WithEvents radForm1 As BRITETIX.ctlRadioButton
End Class
