' A radio button that sends its status message to the host BaseForm on entry. It shows
' LightSteelBlue while focused and returns to NotFocusedBackColor once Validated is raised.
' Checking changes set DEFINE.G_blnSaveFLG while the form's StartFLG is False.
Option Strict On

Imports System.ComponentModel

<System.Drawing.ToolboxBitmap(GetType(System.Windows.Forms.RadioButton))> Public Class ctlRadioButton
    Inherits System.Windows.Forms.RadioButton

    Private _StatusMessageCode As String = ""
    <Browsable(True) _
    , Category("OMS") _
    , DefaultValue("") _
    , Description("フォーカス移動された時にステータスバーに表示するメッセージを設定します。")> _
    Public Property StatusMessageCode() As String
        Get
            Return _StatusMessageCode
        End Get
        Set(ByVal Value As String)
            _StatusMessageCode = Value
        End Set
    End Property
    Private _ErrorCode As String = ""
    <Browsable(True) _
    , Category("OMS") _
    , DefaultValue("") _
    , Description("入力した値が不正の場合に表示するエラーメッセージを設定します。")> _
    Public Property ErrorCode() As String
        Get
            Return _ErrorCode
        End Get
        Set(ByVal Value As String)
            _ErrorCode = Value
        End Set
    End Property
    Private _ErrorDescription As String = ""
    <Browsable(False) _
    , DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden) _
    > _
    Public Property ErrorDescription() As String
        Get
            Return _ErrorDescription
        End Get
        Set(ByVal Value As String)
            _ErrorDescription = Value
        End Set
    End Property

    ''' <summary>
    ''' The colour restored on Validated; Silver by default.
    ''' </summary>
    Private _NotFocusedBackColor As Color = Color.Silver

    <Browsable(True) _
    , Category("OMS") _
    , DefaultValue(GetType(Color), "Silver") _
    , Description("入力した値が不正の場合に表示するエラーメッセージを設定します。") _
    > _
    Public Property NotFocusedBackColor() As System.Drawing.Color
        Get
            Return _NotFocusedBackColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            _NotFocusedBackColor = value
        End Set
    End Property

    Protected Overrides Sub OnEnter(ByVal e As System.EventArgs)
        If Me.FindForm() Is Nothing = False Then
            If TypeOf Me.FindForm() Is BaseForm Then
                CType(Me.FindForm(), BaseForm).SetStatusMessage(_StatusMessageCode)
            End If
        End If
        MyBase.OnEnter(e)

        ' Set after the base OnEnter, so Enter handlers still see the previous colour.
        Me.BackColor = Color.LightSteelBlue
    End Sub

    Protected Overrides Sub OnCheckedChanged(ByVal e As System.EventArgs)
        ' This sets the flag without first testing it. In a group, the button being cleared raises
        ' CheckedChanged as well as the one being checked, so both reach here.
        If Me.FindForm() IsNot Nothing Then
            If TypeOf Me.FindForm() Is BaseForm Then
                If CType(Me.FindForm(), BaseForm).StartFLG = False Then
                    DEFINE.G_blnSaveFLG = True
                End If
            End If
        End If

        MyBase.OnCheckedChanged(e)
    End Sub

    Private Sub ctlRadioButton_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Validated
        ' The colour is restored only when Validated is raised, so the highlight from OnEnter
        ' stays if validation of this control is cancelled.
        Me.BackColor = _NotFocusedBackColor
    End Sub
End Class
