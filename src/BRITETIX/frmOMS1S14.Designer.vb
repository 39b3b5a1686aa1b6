Option Strict Off
Option Explicit On


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmOMS1S14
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

    Friend WithEvents radXY01 As BRITETIX.ctlRadioButton
    Friend WithEvents radXY00 As BRITETIX.ctlRadioButton
    Friend WithEvents grpRpm As System.Windows.Forms.GroupBox
    Friend WithEvents grpBrand As System.Windows.Forms.GroupBox
    Friend WithEvents lblTitle02 As System.Windows.Forms.Label
    Friend WithEvents lblTitle00 As System.Windows.Forms.Label
    Friend WithEvents btnBack As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents grpHensin0 As GroupBox
    Friend WithEvents Label1 As Label
    Friend WithEvents radHensin01 As ctlRadioButton
    Friend WithEvents radHensin00 As ctlRadioButton
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents radMode00 As ctlRadioButton
    Friend WithEvents radMode01 As ctlRadioButton
    Friend WithEvents TextM0 As ctlNumberBox
    Friend WithEvents Label53 As Label
    Friend WithEvents Label14 As Label
    Friend WithEvents Label54 As Label
    Friend WithEvents TextP0 As ctlNumberBox
    Friend WithEvents Label56 As Label
    Friend WithEvents cboMaterial0 As ctlComboBox
    Friend WithEvents Label52 As Label
    Friend WithEvents TextL0 As ctlNumberBox
    Friend WithEvents Label51 As Label
    Friend WithEvents TextD10 As ctlNumberBox
    Friend WithEvents Label5 As Label
    Friend WithEvents lblHensin0 As Label
    Friend WithEvents TextH0 As ctlNumberBox
    Friend WithEvents Label4 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents lblHensin1 As Label
    Friend WithEvents TextH1 As ctlNumberBox
    Friend WithEvents Label13 As Label
    Friend WithEvents Label15 As Label
    Friend WithEvents Label16 As Label
    Friend WithEvents TextM1 As ctlNumberBox
    Friend WithEvents Label17 As Label
    Friend WithEvents Label18 As Label
    Friend WithEvents Label19 As Label
    Friend WithEvents TextP1 As ctlNumberBox
    Friend WithEvents Label20 As Label
    Friend WithEvents cboMaterial1 As ctlComboBox
    Friend WithEvents Label21 As Label
    Friend WithEvents TextL1 As ctlNumberBox
    Friend WithEvents Label22 As Label
    Friend WithEvents TextD2 As ctlNumberBox
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents radMode10 As ctlRadioButton
    Friend WithEvents radMode11 As ctlRadioButton
    Friend WithEvents grpHensin1 As GroupBox
    Friend WithEvents Label23 As Label
    Friend WithEvents radHensin11 As ctlRadioButton
    Friend WithEvents radHensin10 As ctlRadioButton
    Friend WithEvents PictureBox2 As PictureBox
    Friend WithEvents GroupBox5 As GroupBox
    Friend WithEvents radXY11 As ctlRadioButton
    Friend WithEvents radXY10 As ctlRadioButton
    Friend WithEvents Label24 As Label
    Friend WithEvents Label25 As Label
    Friend WithEvents TextD11 As ctlNumberBox
    Friend WithEvents Label26 As Label
    Friend WithEvents Label27 As Label
    Friend WithEvents TextA0 As ctlNumberBox
    Friend WithEvents Label28 As Label
    Friend WithEvents lblHensin2 As Label
    Friend WithEvents TextH2 As ctlNumberBox
    Friend WithEvents Label31 As Label
    Friend WithEvents Label32 As Label
    Friend WithEvents Label33 As Label
    Friend WithEvents TextM2 As ctlNumberBox
    Friend WithEvents Label34 As Label
    Friend WithEvents Label35 As Label
    Friend WithEvents Label36 As Label
    Friend WithEvents TextP2 As ctlNumberBox
    Friend WithEvents Label37 As Label
    Friend WithEvents cboMaterial2 As ctlComboBox
    Friend WithEvents Label38 As Label
    Friend WithEvents TextC As ctlNumberBox
    Friend WithEvents Label39 As Label
    Friend WithEvents TextB As ctlNumberBox
    Friend WithEvents GroupBox6 As GroupBox
    Friend WithEvents radMode20 As ctlRadioButton
    Friend WithEvents radMode21 As ctlRadioButton
    Friend WithEvents grpHensin2 As GroupBox
    Friend WithEvents Label40 As Label
    Friend WithEvents radHensin21 As ctlRadioButton
    Friend WithEvents radHensin20 As ctlRadioButton
    Friend WithEvents PictureBox3 As PictureBox
    Friend WithEvents GroupBox8 As GroupBox
    Friend WithEvents radXY21 As ctlRadioButton
    Friend WithEvents radXY20 As ctlRadioButton
    Friend WithEvents Label41 As Label
    Friend WithEvents Label42 As Label
    Friend WithEvents TextA1 As ctlNumberBox
    Friend WithEvents Label43 As Label
    Friend WithEvents Label44 As Label
    Friend WithEvents TextM3 As ctlNumberBox
    Friend WithEvents PictureBox4 As PictureBox
    Friend WithEvents lblInertia0 As Label
    Friend WithEvents btnCalc As Button
    Friend WithEvents TextKosuu0 As ctlNumberBox
    Friend WithEvents Label7 As Label
    Friend WithEvents TextKosuu1 As ctlNumberBox
    Friend WithEvents Label6 As Label
    Friend WithEvents TextKosuu2 As ctlNumberBox
    Friend WithEvents Label8 As Label
    Friend WithEvents TextKosuu3 As ctlNumberBox
    Friend WithEvents Label10 As Label

	Private m_btnCtrl() As Button '// 機種切替可能数または選択可能ボタンの数分だけボタンを保持する配列
	Private m_recBtnCtrl() As CDefCom.REC_BTN '// 機種切替可能数分の工具の関連データを保持
End Class
