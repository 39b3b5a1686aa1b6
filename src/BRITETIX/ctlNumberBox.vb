' Provides a numeric text box: typing is limited to digits, the period and control keys, and each
' value that arrives by assignment, Reset or validation is normalised and checked by CheckValue.
' CheckValue rewrites the text through the base Text property, removing commas and leading zeros,
' truncating to MaxLength and rounding to DecKeta places. It leaves a non-empty ErrorDescription
' on the first rule that fails, and ChangeBackColor turns that into the normal, error or disabled
' colour. Initialize reads DefaultValue through Reset, so it belongs after the properties are
' assigned. Text edits set DEFINE.G_blnSaveFLG while the host BaseForm reports StartFLG as False.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Windows.Forms

<System.Drawing.ToolboxBitmap(GetType(TextBox))> Public Class ctlNumberBox
    Inherits System.Windows.Forms.TextBox

    ''' <summary>
    ''' The default upper bound has twelve digits, the same as the MaxLength of 12 that Initialize
    ''' applies when none is set.
    ''' </summary>
    Private _MaxValue As Decimal = Decimal.Parse(999999999999)
    Private _MinValue As Decimal = Decimal.Parse(0)
    Private _AllowZero As Boolean = True
    ''' <summary>
    ''' Reset uses this only when IsNumeric accepts it; otherwise Reset shows "0".
    ''' </summary>
    Private _DefaultValue As String = "0"

    ''' <summary>
    ''' Passed to BaseForm.SetStatusMessage on entry, unless the box is ReadOnly.
    ''' </summary>
    Private _StatusMessageCode As String = ""
    ''' <summary>
    ''' When non-empty, this replaces the built-in code ERR3071 for every check in CheckValue that
    ''' fails.
    ''' </summary>
    Private _ErrorCode As String = ""
    ''' <summary>
    ''' Empty means the last CheckValue passed; ChangeBackColor picks the error colour from it.
    ''' </summary>
    Private _ErrorDescription As String = ""

    ''' <summary>
    ''' True only between the mouse entering an unfocused box and the next click or leave.
    ''' </summary>
    Private _firstMouseDown As Boolean = False

    ''' <summary>
    ''' Number of decimal places CheckValue rounds to; 0 rounds to whole numbers.
    ''' </summary>
    Private _DecKeta As Integer = 0

    <Category("OMS") _
     , Browsable(True) _
     , Description("入力可能な最大の値を取得または設定します。") _
     , DefaultValue(GetType(Decimal), "999999999999")> _
    Public Property MaxValue() As Decimal
        Get
            Return _MaxValue
        End Get
        Set(ByVal Value As Decimal)
            ' The clamp keeps MaxValue at or above MinValue, so assignment order matters: with
            ' MinValue still at its default 0, setting MaxValue to -5 stores 0. Assign MinValue
            ' first when moving the range below zero.
            _MaxValue = Value
            If _MaxValue < _MinValue Then
                _MaxValue = _MinValue
            End If
        End Set
    End Property

    <Category("OMS") _
     , Browsable(True) _
     , Description("入力可能な最小の値を取得または設定します。") _
     , DefaultValue(GetType(Decimal), "0")> _
    Public Property MinValue() As Decimal
        Get
            Return _MinValue
        End Get
        Set(ByVal Value As Decimal)
            ' Clamped to MaxValue: MinValue 20 with MaxValue 10 stores 10.
            _MinValue = Value
            If _MaxValue < _MinValue Then
                _MinValue = _MaxValue
            End If
        End Set
    End Property

    <Category("OMS") _
     , Browsable(True) _
     , Description("ZEROを入力可能にするかどうかを取得または設定します。") _
     , DefaultValue(True)> _
    Public Property AllowZero() As Boolean
        Get
            Return _AllowZero
        End Get
        Set(ByVal Value As Boolean)
            _AllowZero = Value
        End Set
    End Property

    <Category("OMS") _
     , Browsable(True) _
     , Description("起動時に表示する初期値を取得または設定します。") _
     , DefaultValue("0")>
    Public Property DefaultValue() As String
        Get
            Return _DefaultValue
        End Get
        Set(ByVal Value As String)
            _DefaultValue = Value
        End Set
    End Property

    <Category("OMS") _
     , Browsable(True) _
     , Description("フォーカス移動された時にステータスバーに表示するメッセージを設定します。") _
     , DefaultValue("")>
    Public Property StatusMessageCode() As String
        Get
            Return _StatusMessageCode
        End Get
        Set(ByVal Value As String)
            _StatusMessageCode = Value
        End Set
    End Property

    <Category("OMS") _
     , Browsable(True) _
     , Description("入力した値が不正の場合に表示するエラーメッセージを設定します。") _
     , DefaultValue("")>
    Public Property ErrorCode() As String
        Get
            Return _ErrorCode
        End Get
        Set(ByVal Value As String)
            _ErrorCode = Value
        End Set
    End Property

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

    Public Overrides Property Text() As String
        Get
            Return MyBase.Text
        End Get
        Set(ByVal Value As String)
            ' Every assignment, including those in OnValidating, re-runs CheckValue and the colour
            ' update. CheckValue writes MyBase.Text, which calls the base setter directly and so
            ' does not re-enter this one.
            MyBase.Text = Value
            'チェック
            CheckValue()
            ChangeBackColor()
        End Set
    End Property

    <Category("OMS") _
        , Browsable(True) _
        , Description("小数点の桁数を設定します。") _
        , DefaultValue("0")>
    Public Property DecKeta() As Integer
        Get
            Return _DecKeta
        End Get
        Set(ByVal value As Integer)
            _DecKeta = value
        End Set
    End Property

    '隠す。
    <Browsable(False) _
     , DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden) _
     , DesignOnly(True)> _
    Public Shadows Property ImeMode() As System.Windows.Forms.ImeMode
        Get
            ' Always reports Disable. The setter ignores the value passed and forces Disable on
            ' the base control, so the input method stays off for this box.
            Return System.Windows.Forms.ImeMode.Disable
        End Get
        Set(ByVal Value As System.Windows.Forms.ImeMode)
            MyBase.ImeMode = System.Windows.Forms.ImeMode.Disable
        End Set
    End Property

    '隠す。
    <Browsable(False) _
     , DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden) _
     , DesignOnly(True) _
     , Description("")> _
    Public Shadows ReadOnly Property AcceptsReturn() As Boolean
        Get
            ' These read-only shadows hide the members from the designer and block assignment
            ' through a ctlNumberBox reference; a reference typed as TextBox still reaches the
            ' base members.
            Return MyBase.AcceptsReturn
        End Get
    End Property

    '隠す。
    <Browsable(False) _
     , DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden) _
     , DesignOnly(True) _
     , Description("")> _
    Public Shadows ReadOnly Property AcceptsTab() As Boolean
        Get
            Return MyBase.AcceptsTab
        End Get
    End Property

    '隠す。
    <Browsable(False) _
     , DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden) _
     , DesignOnly(True) _
     , Description("")> _
    Public Shadows ReadOnly Property CharacterCasing() As Boolean
        Get
            Return MyBase.CharacterCasing
        End Get
    End Property

    '隠す。
    <Browsable(False) _
     , DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden) _
     , DesignOnly(True) _
     , Description("")> _
    Public Shadows ReadOnly Property Lines() As String()
        Get
            Return MyBase.Lines
        End Get
    End Property

    '隠す。
    <Browsable(False) _
     , DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden) _
     , DesignOnly(True) _
     , Description("")> _
    Public Shadows ReadOnly Property Multiline() As Boolean
        Get
            Return MyBase.Multiline
        End Get
    End Property

    '隠す。
    <Browsable(False) _
     , DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden) _
     , DesignOnly(True) _
     , Description("")> _
    Public Shadows ReadOnly Property PasswordChar() As String
        Get
            Return MyBase.PasswordChar
        End Get
    End Property

    '隠す。
    <Browsable(False) _
     , DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden) _
     , DesignOnly(True) _
     , Description("")> _
    Public Shadows ReadOnly Property ScrollBars() As Windows.Forms.ScrollBars
        Get
            Return MyBase.ScrollBars
        End Get
    End Property

    '隠す。
    <Browsable(False) _
     , DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden) _
     , DesignOnly(True) _
     , Description("")> _
    Public Shadows ReadOnly Property WordWrap() As Boolean
        Get
            Return MyBase.WordWrap
        End Get
    End Property

    Protected Overrides Sub OnEnter(ByVal e As System.EventArgs)
        ' Selecting all on entry lets typing replace the old value. ReadOnly boxes leave the
        ' form's status message unchanged.
        Me.SelectAll()
        If Me.FindForm() Is Nothing = False Then
            If TypeOf Me.FindForm() Is BaseForm Then
                If Me.ReadOnly = False Then
                    CType(Me.FindForm(), BaseForm).SetStatusMessage(_StatusMessageCode)
                End If
            End If
        End If

        MyBase.OnEnter(e)
    End Sub

    Protected Overrides Sub OnValidating(ByVal e As System.ComponentModel.CancelEventArgs)
        _ErrorDescription = ""

        ' Each assignment goes through the Text setter, so the trim and the empty-to-"0"
        ' replacement are each checked and coloured as they happen. A blank box therefore
        ' validates as zero, which fails when AllowZero is False or MinValue is above 0.
        Me.Text = Me.Text.Trim()

        If Me.Text = "" Then
            Me.Text = "0"
        End If
        'チェック
        CheckValue()

        ' Validating handlers run after CheckValue, so they can read ErrorDescription. Nothing
        ' here sets e.Cancel, so an invalid value does not by itself keep focus in the box.
        MyBase.OnValidating(e)

        ' The colour update comes after the handlers, so any CDefCom.p_bValidate value they leave
        ' is consumed by this call.
        ChangeBackColor()
    End Sub

    Protected Overrides Sub OnEnabledChanged(ByVal e As System.EventArgs)
        ' Disabling switches to CST_COLOR_UNENABLE; re-enabling restores the normal or error
        ' colour from the last ErrorDescription.
        ChangeBackColor()
        MyBase.OnEnabledChanged(e)
    End Sub

    Protected Overrides Sub OnTextChanged(ByVal e As System.EventArgs)
        ' Text written by Reset or CheckValue through MyBase.Text also raises this event when it
        ' changes the text, so only a StartFLG of True on the form keeps loading from setting the
        ' flag. A box that is not yet on a form never sets it.
        If DEFINE.G_blnSaveFLG = False Then
            '前の処理が完了していないと上書き保存ボタン無効となる為形態する
            If Me.FindForm() IsNot Nothing Then
                If TypeOf Me.FindForm() Is BaseForm Then
                    If CType(Me.FindForm(), BaseForm).StartFLG = False Then
                        DEFINE.G_blnSaveFLG = True
                    End If
                End If
            End If
        End If
        MyBase.OnTextChanged(e)
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        ' The first click after the mouse enters an unfocused box selects the whole value; later
        ' clicks behave normally.
        If _firstMouseDown = True Then
            Me.SelectAll()
        End If
        _firstMouseDown = False
        MyBase.OnMouseDown(e)
    End Sub

    Protected Overrides Sub OnMouseEnter(ByVal e As System.EventArgs)
        ' Arms the first-click selection only while the box does not have focus.
        If Me.Focused = False Then
            _firstMouseDown = True
        Else
            _firstMouseDown = False
        End If
        MyBase.OnMouseEnter(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As System.EventArgs)
        ' Leaving without clicking disarms it, so a click made after the mouse comes back over a
        ' focused box does not select all.
        _firstMouseDown = False
        MyBase.OnMouseLeave(e)
    End Sub

    Public Sub Initialize()
        ' 32767 is TextBox's own default MaxLength. Both it and 0 become 12 before Reset runs, so
        ' CheckValue truncates with the new limit.
        If Me.MaxLength = 0 OrElse Me.MaxLength = 32767 Then
            'デフォルト
            Me.MaxLength = 12
        End If
        Me.ImeMode = System.Windows.Forms.ImeMode.Disable

        Reset()
    End Sub

    Public Sub Reset()
        ' A non-numeric DefaultValue such as "abc" falls back to "0"; either way the value is then
        ' normalised and checked.
        If IsNumeric(_DefaultValue) = True Then
            MyBase.Text = _DefaultValue
        Else
            MyBase.Text = "0"
        End If
        'チェック
        CheckValue()
        ChangeBackColor()
    End Sub

    Private Sub CheckValue()
        ' Checks run in this order and stop at the first failure: not numeric, integer part too
        ' long, outside MinValue..MaxValue, then zero when AllowZero is False.
        _ErrorDescription = ""

        '数字ではない
        If IsNumeric(Me.Text) = False Then
            If _ErrorCode <> "" Then
                _ErrorDescription = _ErrorCode
            Else
                _ErrorDescription = "ERR3071"
            End If
            ' A non-numeric entry is left exactly as typed, without reformatting.
            Exit Sub
        End If

        ' Commas are removed because Val stops at the first one, so "1,200" would give 1. Example:
        ' "001,200.50" becomes 1200.5, which drops the leading zeros and the trailing zero.
        If Me.Text <> "" Then
            '先頭の0を削除するために一度、小数に変換してから文字に戻す
            MyBase.Text = CDec(Val(MyBase.Text.Replace(",", "")))

            ' Keeps the leftmost MaxLength characters when only decimal places are lost. An
            ' integer part longer than MaxLength, such as 1234567890123 with MaxLength 12, fails.
            If MyBase.Text.Length > Me.MaxLength Then
                If MyBase.Text.Split("."c)(0).Length > Me.MaxLength Then
                    If _ErrorCode <> "" Then
                        _ErrorDescription = _ErrorCode
                    Else
                        _ErrorDescription = "ERR3071"
                    End If
                    Exit Sub
                End If
                ' Example: "123456789.12345" (15 characters, MaxLength 12) becomes "123456789.12".
                ' With DecKeta 1 the rounding below then gives 123456789.1. Midpoints round away
                ' from zero, so 2.5 becomes 3 and -2.5 becomes -3 with DecKeta 0.
                MyBase.Text = MyBase.Text.Substring(0, Me.MaxLength)
            End If

            '小数点以下の桁数を設定に基づき丸める
            MyBase.Text = Math.Round(CDec(MyBase.Text), Me.DecKeta, MidpointRounding.AwayFromZero).ToString
        End If

        'MinValue, MaxValue
        If CDec(Me.Text) < _MinValue Or CDec(Me.Text) > _MaxValue Then
            ' The bounds are inclusive and are tested on the rounded value: with MinValue 1 and
            ' DecKeta 0, "0.6" rounds to 1 and passes.
            If _ErrorCode <> "" Then
                _ErrorDescription = _ErrorCode
            Else
                _ErrorDescription = "ERR3071"
            End If
            Exit Sub
        End If

        'AllowZero
        If _AllowZero = False Then
            ' Zero is tested after rounding, so "0.4" with DecKeta 0 becomes 0 and fails here.
            If CDec(Me.Text) = 0 Then
                If _ErrorCode <> "" Then
                    _ErrorDescription = _ErrorCode
                Else
                    _ErrorDescription = "ERR3071"
                End If
                Exit Sub
            End If
        End If
    End Sub

    Private Sub ChangeBackColor()
        ' ReadOnly boxes keep their colour. This exit also skips the reset of CDefCom.p_bValidate
        ' at the end.
        If Me.ReadOnly = True Then
            Exit Sub
        End If
        If Me.Enabled = False Then
            Me.BackColor = CST_COLOR_UNENABLE
        Else
            ' A True CDefCom.p_bValidate skips one colour update of an enabled box; the flag is
            ' cleared below either way.
            If CDefCom.p_bValidate = False Then
                If String.IsNullOrEmpty(_ErrorDescription.Trim) Then
                    Me.BackColor = CST_COLOR_NORMAL
                Else

                    Me.BackColor = CST_COLOR_ERROR
                End If
            End If
        End If
        CDefCom.p_bValidate = False
    End Sub

    Public Overloads Sub Validate()
        ' Runs the same trim, checks and Validating handlers without any focus change; the Cancel
        ' result is discarded.
        Me.OnValidating(New CancelEventArgs)
    End Sub

    ''' <summary>
    ''' 英字入力を使用不可にする
    ''' </summary>
    ''' <param name="charCode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function IsInputChar(ByVal charCode As Char) As Boolean
        ' Returning False sends every typed character through ProcessDialogChar before the box
        ' receives it.
        Return False
    End Function

    ''' <summary>
    ''' 数値以外キー入力制御
    ''' </summary>
    ''' <param name="charCode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function ProcessDialogChar(ByVal charCode As Char) As Boolean
        ' Returning True swallows a printable character. Digits, the period, Backspace, Enter and
        ' other control keys, including Ctrl+V, go on to the base. The minus sign and comma cannot
        ' be typed, so negative values arrive only by paste or assignment, and repeated periods
        ' are left for IsNumeric to reject.
        Select Case charCode
            Case Chr(Keys.Back)
                Return MyBase.ProcessDialogChar(charCode)
            Case Chr(Keys.Enter)
                Return MyBase.ProcessDialogChar(charCode)
            Case "."c, "0"c To "9"c
                Return MyBase.ProcessDialogChar(charCode)
            Case Else
                If Char.IsControl(charCode) = False Then
                    Return True
                Else
                    Return MyBase.ProcessDialogChar(charCode)
                End If
        End Select
    End Function
End Class
