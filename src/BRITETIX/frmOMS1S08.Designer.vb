<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOMS1S08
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOMS1S08))
        Me.btnBack = New System.Windows.Forms.Button()
        Me.txtNote = New BRITETIX.ctlTextBox()
        Me.lblName07 = New System.Windows.Forms.Label()
        Me.txtCsName = New BRITETIX.ctlTextBox()
        Me.lblName06 = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'btnBack
        '
        Me.btnBack.Location = New System.Drawing.Point(8, 96)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.Size = New System.Drawing.Size(110, 40)
        Me.btnBack.TabIndex = 3
        Me.btnBack.Text = "Cancel"
        Me.btnBack.UseVisualStyleBackColor = True
        '
        'txtNote
        '
        Me.txtNote.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtNote.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtNote.Location = New System.Drawing.Point(164, 52)
        Me.txtNote.MaxLength = 100
        Me.txtNote.Name = "txtNote"
        Me.txtNote.Size = New System.Drawing.Size(372, 23)
        Me.txtNote.TabIndex = 1
        '
        'lblName07
        '
        Me.lblName07.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblName07.Location = New System.Drawing.Point(4, 52)
        Me.lblName07.Name = "lblName07"
        Me.lblName07.Size = New System.Drawing.Size(156, 23)
        Me.lblName07.TabIndex = 76
        Me.lblName07.Text = "Remarks:"
        Me.lblName07.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtCsName
        '
        Me.txtCsName.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtCsName.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtCsName.Location = New System.Drawing.Point(164, 20)
        Me.txtCsName.MaxLength = 40
        Me.txtCsName.Name = "txtCsName"
        Me.txtCsName.Size = New System.Drawing.Size(372, 23)
        Me.txtCsName.TabIndex = 0
        '
        'lblName06
        '
        Me.lblName06.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblName06.Location = New System.Drawing.Point(4, 20)
        Me.lblName06.Name = "lblName06"
        Me.lblName06.Size = New System.Drawing.Size(156, 23)
        Me.lblName06.TabIndex = 74
        Me.lblName06.Text = "Name:"
        Me.lblName06.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(424, 96)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(110, 40)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "ＯＫ"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(4, 72)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(156, 16)
        Me.Label1.TabIndex = 79
        Me.Label1.Text = "(Up to 50 characters)"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'frmOMS1S08
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(548, 161)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblName07)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.txtNote)
        Me.Controls.Add(Me.txtCsName)
        Me.Controls.Add(Me.lblName06)
        Me.Controls.Add(Me.btnBack)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOMS1S08"
        Me.ProgramId = "OMS1S08"
        Me.ShowInTaskbar = False
        Me.Text = "お客様情報入力"
        Me.Controls.SetChildIndex(Me.btnBack, 0)
        Me.Controls.SetChildIndex(Me.lblName06, 0)
        Me.Controls.SetChildIndex(Me.txtCsName, 0)
        Me.Controls.SetChildIndex(Me.txtNote, 0)
        Me.Controls.SetChildIndex(Me.btnOK, 0)
        Me.Controls.SetChildIndex(Me.lblName07, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnBack As System.Windows.Forms.Button
    Friend WithEvents txtNote As ctlTextBox
    Friend WithEvents lblName07 As System.Windows.Forms.Label
    Friend WithEvents txtCsName As ctlTextBox
    Friend WithEvents lblName06 As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
