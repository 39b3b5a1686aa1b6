<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOMS1S05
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOMS1S05))
    Me.btnEnd = New System.Windows.Forms.Button()
    Me.btnBack = New System.Windows.Forms.Button()
    Me.btnMenu = New System.Windows.Forms.Button()
    Me.btnHomePage = New System.Windows.Forms.Button()
    Me.btnNextPage = New System.Windows.Forms.Button()
    Me.btnBeforePage = New System.Windows.Forms.Button()
    Me.btnSave = New System.Windows.Forms.Button()
    Me.btnPrint = New System.Windows.Forms.Button()
    Me.cnView1 = New Alvovia.CnView.CnView()
    Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
    Me.cnView2 = New Alvovia.CnView.CnView()
    Me.SuspendLayout()
    '
    'btnEnd
    '
    Me.btnEnd.Location = New System.Drawing.Point(896, 632)
    Me.btnEnd.Name = "btnEnd"
    Me.btnEnd.Size = New System.Drawing.Size(110, 40)
    Me.btnEnd.TabIndex = 9
    Me.btnEnd.Text = "Exit"
    Me.btnEnd.UseVisualStyleBackColor = True
    '
    'btnBack
    '
    Me.btnBack.Location = New System.Drawing.Point(772, 632)
    Me.btnBack.Name = "btnBack"
    Me.btnBack.Size = New System.Drawing.Size(110, 40)
    Me.btnBack.TabIndex = 8
    Me.btnBack.Text = "＜＜Back"
    Me.btnBack.UseVisualStyleBackColor = True
    '
    'btnMenu
    '
    Me.btnMenu.Location = New System.Drawing.Point(648, 632)
    Me.btnMenu.Name = "btnMenu"
    Me.btnMenu.Size = New System.Drawing.Size(110, 40)
    Me.btnMenu.TabIndex = 7
    Me.btnMenu.Text = "To TOP screen"
    Me.btnMenu.UseVisualStyleBackColor = True
    '
    'btnHomePage
    '
    Me.btnHomePage.Location = New System.Drawing.Point(524, 632)
    Me.btnHomePage.Name = "btnHomePage"
    Me.btnHomePage.Size = New System.Drawing.Size(110, 40)
    Me.btnHomePage.TabIndex = 6
    Me.btnHomePage.Text = "To access our website"
    Me.btnHomePage.UseVisualStyleBackColor = True
    '
    'btnNextPage
    '
    Me.btnNextPage.Location = New System.Drawing.Point(152, 632)
    Me.btnNextPage.Name = "btnNextPage"
    Me.btnNextPage.Size = New System.Drawing.Size(110, 40)
    Me.btnNextPage.TabIndex = 3
    Me.btnNextPage.Text = "Next page"
    Me.btnNextPage.UseVisualStyleBackColor = True
    '
    'btnBeforePage
    '
    Me.btnBeforePage.Location = New System.Drawing.Point(28, 632)
    Me.btnBeforePage.Name = "btnBeforePage"
    Me.btnBeforePage.Size = New System.Drawing.Size(110, 40)
    Me.btnBeforePage.TabIndex = 2
    Me.btnBeforePage.Text = "Previous page"
    Me.btnBeforePage.UseVisualStyleBackColor = True
    '
    'btnSave
    '
    Me.btnSave.Location = New System.Drawing.Point(400, 632)
    Me.btnSave.Name = "btnSave"
    Me.btnSave.Size = New System.Drawing.Size(110, 40)
    Me.btnSave.TabIndex = 5
    Me.btnSave.Text = "Save"
    Me.btnSave.UseVisualStyleBackColor = True
    '
    'btnPrint
    '
    Me.btnPrint.Location = New System.Drawing.Point(276, 632)
    Me.btnPrint.Name = "btnPrint"
    Me.btnPrint.Size = New System.Drawing.Size(110, 40)
    Me.btnPrint.TabIndex = 4
    Me.btnPrint.Text = "Print"
    Me.btnPrint.UseVisualStyleBackColor = True
    '
    'cnView1
    '
    Me.cnView1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.cnView1.CausesValidation = False
    Me.cnView1.Cursor = System.Windows.Forms.Cursors.Default
    Me.cnView1.DocumentFileName = ""
    Me.cnView1.DocumentPath = ""
    Me.cnView1.DrawLevel = Alvovia.CnView.ConDrawLevel.Level2
    Me.cnView1.Flags = CType(0, Alvovia.CnView.ConFlags)
    Me.cnView1.FormFrameColor = System.Drawing.Color.Red
    Me.cnView1.HardwareOffsetColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(200, Byte), Integer))
    Me.cnView1.Location = New System.Drawing.Point(36, 32)
    Me.cnView1.Name = "cnView1"
    Me.cnView1.Page = -1
    Me.cnView1.PageTreeWidth = 128
    Me.cnView1.Password = ""
    Me.cnView1.PasswordCrypto = False
    Me.cnView1.PreviewAtDesignLayer = False
    Me.cnView1.PrintMode = Alvovia.CnView.ConPrintMode.DocumentDefault
    Me.cnView1.ShowFormFrame = False
    Me.cnView1.ShowHardwareOffset = False
    Me.cnView1.ShowPageTree = False
    Me.cnView1.ShowStatusBar = False
    Me.cnView1.ShowToolBars = CType(0, Long)
    Me.cnView1.Size = New System.Drawing.Size(952, 588)
    Me.cnView1.TabIndex = 0
    Me.cnView1.TabStop = False
    Me.cnView1.Unit = Alvovia.CnView.ConUnit.Mm100
    Me.cnView1.ViewScale = 100
    Me.cnView1.ViewScaleMode = Alvovia.CnView.ConScaleMode.FitToHeight
    Me.cnView1.WorkPath = ""
    '
    'cnView2
    '
    Me.cnView2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.cnView2.CausesValidation = False
    Me.cnView2.Cursor = System.Windows.Forms.Cursors.Default
    Me.cnView2.DocumentFileName = ""
    Me.cnView2.DocumentPath = ""
    Me.cnView2.DrawLevel = Alvovia.CnView.ConDrawLevel.Level2
    Me.cnView2.Flags = CType(0, Alvovia.CnView.ConFlags)
    Me.cnView2.FormFrameColor = System.Drawing.Color.Red
    Me.cnView2.HardwareOffsetColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(200, Byte), Integer))
    Me.cnView2.Location = New System.Drawing.Point(36, 32)
    Me.cnView2.Name = "cnView2"
    Me.cnView2.Page = -1
    Me.cnView2.PageTreeWidth = 128
    Me.cnView2.Password = ""
    Me.cnView2.PasswordCrypto = False
    Me.cnView2.PreviewAtDesignLayer = False
    Me.cnView2.PrintMode = Alvovia.CnView.ConPrintMode.DocumentDefault
    Me.cnView2.ShowFormFrame = False
    Me.cnView2.ShowHardwareOffset = False
    Me.cnView2.ShowPageTree = False
    Me.cnView2.ShowStatusBar = False
    Me.cnView2.ShowToolBars = CType(0, Long)
    Me.cnView2.Size = New System.Drawing.Size(952, 588)
    Me.cnView2.TabIndex = 1
    Me.cnView2.TabStop = False
    Me.cnView2.Unit = Alvovia.CnView.ConUnit.Mm100
    Me.cnView2.ViewScale = 100
    Me.cnView2.ViewScaleMode = Alvovia.CnView.ConScaleMode.FitToHeight
    Me.cnView2.Visible = False
    Me.cnView2.WorkPath = ""
    '
    'frmOMS1S05
    '
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
    Me.ClientSize = New System.Drawing.Size(1018, 708)
    Me.Controls.Add(Me.btnNextPage)
    Me.Controls.Add(Me.btnBeforePage)
    Me.Controls.Add(Me.btnSave)
    Me.Controls.Add(Me.btnPrint)
    Me.Controls.Add(Me.btnMenu)
    Me.Controls.Add(Me.btnHomePage)
    Me.Controls.Add(Me.btnEnd)
    Me.Controls.Add(Me.btnBack)
    Me.Controls.Add(Me.cnView1)
    Me.Controls.Add(Me.cnView2)
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.Name = "frmOMS1S05"
    Me.ProgramId = "OMS1S05"
    Me.Text = "モーター選定－選定結果"
    Me.Controls.SetChildIndex(Me.cnView2, 0)
    Me.Controls.SetChildIndex(Me.cnView1, 0)
    Me.Controls.SetChildIndex(Me.btnBack, 0)
    Me.Controls.SetChildIndex(Me.btnEnd, 0)
    Me.Controls.SetChildIndex(Me.btnHomePage, 0)
    Me.Controls.SetChildIndex(Me.btnMenu, 0)
    Me.Controls.SetChildIndex(Me.btnPrint, 0)
    Me.Controls.SetChildIndex(Me.btnSave, 0)
    Me.Controls.SetChildIndex(Me.btnBeforePage, 0)
    Me.Controls.SetChildIndex(Me.btnNextPage, 0)
    Me.ResumeLayout(False)
    Me.PerformLayout()

End Sub
    Friend WithEvents btnEnd As System.Windows.Forms.Button
    Friend WithEvents btnBack As System.Windows.Forms.Button
    Friend WithEvents btnMenu As System.Windows.Forms.Button
    Friend WithEvents btnHomePage As System.Windows.Forms.Button
    Friend WithEvents btnNextPage As System.Windows.Forms.Button
    Friend WithEvents btnBeforePage As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Private WithEvents cnView1 As Alvovia.CnView.CnView
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Private WithEvents cnView2 As Alvovia.CnView.CnView
End Class
