<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOMS1M01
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOMS1M01))
        Me.btnOMS1S14 = New System.Windows.Forms.Button()
        Me.btnOMS1M07 = New System.Windows.Forms.Button()
        Me.btnOMS1M06 = New System.Windows.Forms.Button()
        Me.btnOMS1M05 = New System.Windows.Forms.Button()
        Me.btnOMS1M04 = New System.Windows.Forms.Button()
        Me.btnOMS1M03 = New System.Windows.Forms.Button()
        Me.btnOMS1M02 = New System.Windows.Forms.Button()
        Me.btnEnd = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.btnOMS1M10 = New System.Windows.Forms.Button()
        Me.btnOMS1M11 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'btnOMS1S14
        '
        Me.btnOMS1S14.BackColor = System.Drawing.Color.Silver
        Me.btnOMS1S14.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnOMS1S14.Location = New System.Drawing.Point(356, 472)
        Me.btnOMS1S14.Name = "btnOMS1S14"
        Me.btnOMS1S14.Size = New System.Drawing.Size(307, 92)
        Me.btnOMS1S14.TabIndex = 7
        Me.btnOMS1S14.UseVisualStyleBackColor = False
        '
        'btnOMS1M07
        '
        Me.btnOMS1M07.BackColor = System.Drawing.Color.Silver
        Me.btnOMS1M07.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnOMS1M07.Location = New System.Drawing.Point(28, 472)
        Me.btnOMS1M07.Name = "btnOMS1M07"
        Me.btnOMS1M07.Size = New System.Drawing.Size(307, 92)
        Me.btnOMS1M07.TabIndex = 6
        Me.btnOMS1M07.UseVisualStyleBackColor = False
        '
        'btnOMS1M06
        '
        Me.btnOMS1M06.BackColor = System.Drawing.Color.Silver
        Me.btnOMS1M06.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnOMS1M06.Image = CType(resources.GetObject("btnOMS1M06.Image"), System.Drawing.Image)
        Me.btnOMS1M06.Location = New System.Drawing.Point(356, 255)
        Me.btnOMS1M06.Name = "btnOMS1M06"
        Me.btnOMS1M06.Size = New System.Drawing.Size(307, 190)
        Me.btnOMS1M06.TabIndex = 4
        Me.btnOMS1M06.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnOMS1M06.UseVisualStyleBackColor = False
        '
        'btnOMS1M05
        '
        Me.btnOMS1M05.BackColor = System.Drawing.Color.Silver
        Me.btnOMS1M05.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnOMS1M05.Image = CType(resources.GetObject("btnOMS1M05.Image"), System.Drawing.Image)
        Me.btnOMS1M05.Location = New System.Drawing.Point(28, 255)
        Me.btnOMS1M05.Name = "btnOMS1M05"
        Me.btnOMS1M05.Size = New System.Drawing.Size(307, 190)
        Me.btnOMS1M05.TabIndex = 3
        Me.btnOMS1M05.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnOMS1M05.UseVisualStyleBackColor = False
        '
        'btnOMS1M04
        '
        Me.btnOMS1M04.BackColor = System.Drawing.Color.Silver
        Me.btnOMS1M04.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnOMS1M04.Image = CType(resources.GetObject("btnOMS1M04.Image"), System.Drawing.Image)
        Me.btnOMS1M04.Location = New System.Drawing.Point(684, 43)
        Me.btnOMS1M04.Name = "btnOMS1M04"
        Me.btnOMS1M04.Size = New System.Drawing.Size(307, 190)
        Me.btnOMS1M04.TabIndex = 2
        Me.btnOMS1M04.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnOMS1M04.UseVisualStyleBackColor = False
        '
        'btnOMS1M03
        '
        Me.btnOMS1M03.BackColor = System.Drawing.Color.Silver
        Me.btnOMS1M03.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnOMS1M03.Image = CType(resources.GetObject("btnOMS1M03.Image"), System.Drawing.Image)
        Me.btnOMS1M03.Location = New System.Drawing.Point(356, 43)
        Me.btnOMS1M03.Name = "btnOMS1M03"
        Me.btnOMS1M03.Size = New System.Drawing.Size(307, 190)
        Me.btnOMS1M03.TabIndex = 1
        Me.btnOMS1M03.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnOMS1M03.UseVisualStyleBackColor = False
        '
        'btnOMS1M02
        '
        Me.btnOMS1M02.BackColor = System.Drawing.Color.White
        Me.btnOMS1M02.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnOMS1M02.Image = CType(resources.GetObject("btnOMS1M02.Image"), System.Drawing.Image)
        Me.btnOMS1M02.Location = New System.Drawing.Point(28, 43)
        Me.btnOMS1M02.Name = "btnOMS1M02"
        Me.btnOMS1M02.Size = New System.Drawing.Size(307, 190)
        Me.btnOMS1M02.TabIndex = 0
        Me.btnOMS1M02.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnOMS1M02.UseVisualStyleBackColor = False
        '
        'btnEnd
        '
        Me.btnEnd.Location = New System.Drawing.Point(881, 622)
        Me.btnEnd.Name = "btnEnd"
        Me.btnEnd.Size = New System.Drawing.Size(110, 40)
        Me.btnEnd.TabIndex = 9
        Me.btnEnd.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'btnOMS1M10
        '
        Me.btnOMS1M10.BackColor = System.Drawing.Color.Silver
        Me.btnOMS1M10.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnOMS1M10.Image = CType(resources.GetObject("btnOMS1M10.Image"), System.Drawing.Image)
        Me.btnOMS1M10.Location = New System.Drawing.Point(684, 255)
        Me.btnOMS1M10.Name = "btnOMS1M10"
        Me.btnOMS1M10.Size = New System.Drawing.Size(307, 190)
        Me.btnOMS1M10.TabIndex = 5
        Me.btnOMS1M10.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnOMS1M10.UseVisualStyleBackColor = False
        '
        'btnOMS1M11
        '
        Me.btnOMS1M11.BackColor = System.Drawing.Color.Silver
        Me.btnOMS1M11.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnOMS1M11.Location = New System.Drawing.Point(684, 472)
        Me.btnOMS1M11.Name = "btnOMS1M11"
        Me.btnOMS1M11.Size = New System.Drawing.Size(307, 92)
        Me.btnOMS1M11.TabIndex = 8
        Me.btnOMS1M11.UseVisualStyleBackColor = False
        '
        'frmOMS1M01
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(1018, 708)
        Me.Controls.Add(Me.btnOMS1M11)
        Me.Controls.Add(Me.btnOMS1M10)
        Me.Controls.Add(Me.btnOMS1S14)
        Me.Controls.Add(Me.btnOMS1M07)
        Me.Controls.Add(Me.btnOMS1M06)
        Me.Controls.Add(Me.btnOMS1M05)
        Me.Controls.Add(Me.btnOMS1M04)
        Me.Controls.Add(Me.btnOMS1M03)
        Me.Controls.Add(Me.btnOMS1M02)
        Me.Controls.Add(Me.btnEnd)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmOMS1M01"
        Me.ProgramId = "OMS1M01"
        Me.Controls.SetChildIndex(Me.btnEnd, 0)
        Me.Controls.SetChildIndex(Me.btnOMS1M02, 0)
        Me.Controls.SetChildIndex(Me.btnOMS1M03, 0)
        Me.Controls.SetChildIndex(Me.btnOMS1M04, 0)
        Me.Controls.SetChildIndex(Me.btnOMS1M05, 0)
        Me.Controls.SetChildIndex(Me.btnOMS1M06, 0)
        Me.Controls.SetChildIndex(Me.btnOMS1M07, 0)
        Me.Controls.SetChildIndex(Me.btnOMS1S14, 0)
        Me.Controls.SetChildIndex(Me.btnOMS1M10, 0)
        Me.Controls.SetChildIndex(Me.btnOMS1M11, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnOMS1S14 As System.Windows.Forms.Button
    Friend WithEvents btnOMS1M07 As System.Windows.Forms.Button
    Friend WithEvents btnOMS1M06 As System.Windows.Forms.Button
    Friend WithEvents btnOMS1M05 As System.Windows.Forms.Button
    Friend WithEvents btnOMS1M04 As System.Windows.Forms.Button
    Friend WithEvents btnOMS1M03 As System.Windows.Forms.Button
    Friend WithEvents btnOMS1M02 As System.Windows.Forms.Button
    Friend WithEvents btnEnd As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents btnOMS1M10 As System.Windows.Forms.Button
    Friend WithEvents btnOMS1M11 As System.Windows.Forms.Button

End Class
