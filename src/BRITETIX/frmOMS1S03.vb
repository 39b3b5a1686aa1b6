' Declares the controls and fields of a form built on BaseForm, and frees its component container
' when the form is disposed.
Option Strict On
Option Explicit On

Imports Alvovia.CnView
Imports Alvovia.CnDraw

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmOMS1S03
    Inherits BaseForm

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Disposing is True only on the explicit path, so the container is freed only then; it is
        ' also Nothing when no components were created.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Base disposal runs on both paths and after the container, so BaseForm releases its own
        ' resources last.
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these controls; assigning another control to a field
    ''' moves the bound handlers to it.
    ''' </summary>
    Friend WithEvents radHensin20 As ctlRadioButton
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents radXY21 As ctlRadioButton
    Friend WithEvents radXY20 As ctlRadioButton
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents TextA1 As ctlNumberBox
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents TextM3 As ctlNumberBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents lblInertia0 As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCalc As System.Windows.Forms.Button
    Friend WithEvents TextKosuu1 As BRITETIX.ctlNumberBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TextKosuu0 As BRITETIX.ctlNumberBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TextKosuu2 As BRITETIX.ctlNumberBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TextKosuu3 As BRITETIX.ctlNumberBox
    Friend WithEvents Label10 As System.Windows.Forms.Label

    'ボタン用変数
    Private m_btnCtrl() As Button '配列
    ''' <summary>
    ''' Like m_btnCtrl, this array has no declared size, so both stay Nothing until assigned.
    ''' </summary>
    Private m_recBtnCtrl() As CDefCom.REC_BTN '記録用

    '変更しない値

    Private m_intBtnKbn As Integer 'ボタン区分

    ''' <summary>
    ''' Decimal keeps the ratio exact in base ten, unlike Double.
    ''' </summary>
    Private m_dReducationRatio As Decimal    '減速比

End Class
