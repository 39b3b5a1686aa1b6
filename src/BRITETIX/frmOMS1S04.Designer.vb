<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOMS1S04
    Inherits System.Windows.Forms.Form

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOMS1S04))
        Me.btnBack = New System.Windows.Forms.Button()
        Me.lblTitleVersion = New System.Windows.Forms.Label()
        Me.lblPgName = New System.Windows.Forms.Label()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.lblCampany = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblURL = New System.Windows.Forms.LinkLabel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblMailAddress = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lblTitleDataVersion = New System.Windows.Forms.Label()
        Me.lblDataVersion = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'btnBack
        '
        Me.btnBack.Location = New System.Drawing.Point(292, 291)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.Size = New System.Drawing.Size(84, 40)
        Me.btnBack.TabIndex = 73
        Me.btnBack.Text = "OK"
        Me.btnBack.UseVisualStyleBackColor = True
        '
        'lblTitleVersion
        '
        Me.lblTitleVersion.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTitleVersion.Location = New System.Drawing.Point(56, 40)
        Me.lblTitleVersion.Name = "lblTitleVersion"
        Me.lblTitleVersion.Size = New System.Drawing.Size(187, 23)
        Me.lblTitleVersion.TabIndex = 76
        Me.lblTitleVersion.Text = "Software Version："
        Me.lblTitleVersion.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPgName
        '
        Me.lblPgName.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPgName.Location = New System.Drawing.Point(4, 8)
        Me.lblPgName.Name = "lblPgName"
        Me.lblPgName.Size = New System.Drawing.Size(376, 23)
        Me.lblPgName.TabIndex = 74
        Me.lblPgName.Text = "Motor selection software"
        Me.lblPgName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblVersion
        '
        Me.lblVersion.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblVersion.Location = New System.Drawing.Point(214, 269)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(72, 23)
        Me.lblVersion.TabIndex = 80
        Me.lblVersion.Text = "Ver0.0.0"
        Me.lblVersion.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblVersion.Visible = False
        '
        'lblCampany
        '
        Me.lblCampany.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblCampany.Location = New System.Drawing.Point(4, 80)
        Me.lblCampany.Name = "lblCampany"
        Me.lblCampany.Size = New System.Drawing.Size(376, 23)
        Me.lblCampany.TabIndex = 81
        Me.lblCampany.Text = "Example Industries Co., Ltd."
        Me.lblCampany.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.Location = New System.Drawing.Point(58, 103)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(318, 33)
        Me.Label4.TabIndex = 82
        Me.Label4.Text = "Updated information for programs or motor data"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.Location = New System.Drawing.Point(76, 136)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(208, 20)
        Me.Label5.TabIndex = 83
        Me.Label5.Text = "will be posted on the homepage at"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblURL
        '
        Me.lblURL.Location = New System.Drawing.Point(76, 160)
        Me.lblURL.Name = "lblURL"
        Me.lblURL.Size = New System.Drawing.Size(220, 20)
        Me.lblURL.TabIndex = 84
        Me.lblURL.TabStop = True
        Me.lblURL.Text = " www.vendor.example"
        Me.lblURL.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label6.Location = New System.Drawing.Point(76, 182)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(132, 20)
        Me.Label6.TabIndex = 85
        Me.Label6.Text = "に掲載します。"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblMailAddress
        '
        Me.lblMailAddress.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMailAddress.Location = New System.Drawing.Point(76, 230)
        Me.lblMailAddress.Name = "lblMailAddress"
        Me.lblMailAddress.Size = New System.Drawing.Size(280, 20)
        Me.lblMailAddress.TabIndex = 87
        Me.lblMailAddress.Text = "ecat@vendor.example"
        Me.lblMailAddress.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label8.Location = New System.Drawing.Point(76, 210)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(168, 20)
        Me.Label8.TabIndex = 86
        Me.Label8.Text = "Contact"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTitleDataVersion
        '
        Me.lblTitleDataVersion.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTitleDataVersion.Location = New System.Drawing.Point(28, 269)
        Me.lblTitleDataVersion.Name = "lblTitleDataVersion"
        Me.lblTitleDataVersion.Size = New System.Drawing.Size(180, 20)
        Me.lblTitleDataVersion.TabIndex = 90
        Me.lblTitleDataVersion.Text = "Product Data Version:"
        Me.lblTitleDataVersion.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblTitleDataVersion.Visible = False
        '
        'lblDataVersion
        '
        Me.lblDataVersion.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblDataVersion.Location = New System.Drawing.Point(238, 40)
        Me.lblDataVersion.Name = "lblDataVersion"
        Me.lblDataVersion.Size = New System.Drawing.Size(68, 23)
        Me.lblDataVersion.TabIndex = 91
        Me.lblDataVersion.Text = "Ver0.0.0"
        Me.lblDataVersion.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'frmOMS1S04
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.Silver
        Me.ClientSize = New System.Drawing.Size(384, 340)
        Me.Controls.Add(Me.lblDataVersion)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.lblURL)
        Me.Controls.Add(Me.lblTitleDataVersion)
        Me.Controls.Add(Me.lblMailAddress)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.lblCampany)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.lblTitleVersion)
        Me.Controls.Add(Me.lblPgName)
        Me.Controls.Add(Me.btnBack)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOMS1S04"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "ソフトウェアバージョン"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnBack As System.Windows.Forms.Button
    Friend WithEvents lblTitleVersion As System.Windows.Forms.Label
    Friend WithEvents lblPgName As System.Windows.Forms.Label
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents lblCampany As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblURL As System.Windows.Forms.LinkLabel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblMailAddress As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lblTitleDataVersion As System.Windows.Forms.Label
    Friend WithEvents lblDataVersion As System.Windows.Forms.Label
End Class
