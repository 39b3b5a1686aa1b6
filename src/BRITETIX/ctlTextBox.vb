' A general-purpose text box that checks emptiness against AllowNull, colours itself by the result
' and limits length in bytes or characters. IsInputChar returns False, so every typed character
' reaches ProcessDialogChar. There the text is rebuilt as it would look after the key, measured in
' Shift-JIS bytes when LengthAsByte is True, and the key is refused when MaxLength would be
' exceeded. ProcessCmdKey applies the same byte limit to Ctrl+V and Shift+Insert pastes.
' CheckValue and ChangeBackColor run on each Text assignment, on Reset and on validation, and
' edits set DEFINE.G_blnSaveFLG while the host BaseForm has StartFLG False.
Imports System.ComponentModel
Imports System.Windows.Forms

<System.Drawing.ToolboxBitmap(GetType(TextBox))> Public Class ctlTextBox
    Inherits System.Windows.Forms.TextBox

    ''' <summary>
    ''' True measures MaxLength in Shift-JIS bytes, where double-byte characters count 2 and ASCII
    ''' counts 1; False counts characters.
    ''' </summary>
    Private _LengthAsByte As Boolean = True
    ''' <summary>
    ''' When False, an empty text sets ErrorDescription to ErrorCode. If ErrorCode is also empty,
    ''' the empty text still passes and keeps the normal colour.
    ''' </summary>
    Private _AllowNull As Boolean = True
    ''' <summary>
    ''' Reset shows this value, or an empty text when it is empty.
    ''' </summary>
    Private _DefaultValue As String = ""

    Private _StatusMessageCode As String = ""
    Private _ErrorCode As String = ""
    Private _ErrorDescription As String = ""

    ''' <summary>
    ''' Armed when the mouse enters an unfocused box, so that the next click selects all.
    ''' </summary>
    Private _firstMouseDown As Boolean = False

    <DefaultValue(True) _
     , Browsable(True) _
     , Category("OMS") _
     , Description("入力可能な最大文字数をバイト単位と文字単位のどちらで指定するかを示す値を取得または設定します。") _
    > _
    Public Property LengthAsByte() As Boolean
        Get
            Return _LengthAsByte
        End Get
        Set(ByVal Value As Boolean)
            _LengthAsByte = Value
        End Set
    End Property

    <Browsable(True) _
    , Category("OMS") _
    , DefaultValue(True) _
    , Description("NULL(空白)を入力可能にするかどうかを取得または設定します。") _
    > _
    Public Property AllowNull() As Boolean
        Get
            Return _AllowNull
        End Get
        Set(ByVal Value As Boolean)
            _AllowNull = Value
        End Set
    End Property

    <Browsable(True) _
    , Category("OMS") _
    , DefaultValue("") _
    , Description("起動時に表示する初期値を取得または設定します。")> _
    Public Property DefaultValue() As String
        Get
            Return _DefaultValue
        End Get
        Set(ByVal Value As String)
            _DefaultValue = Value
        End Set
    End Property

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
            ' Assigning Text re-checks AllowNull and recolours at once, so loading an empty value
            ' into a box with AllowNull False and an ErrorCode set shows the error colour before
            ' any edit.
            MyBase.Text = Value
            'チェック
            CheckValue()
            ChangeBackColor()
        End Set
    End Property

    '隠す。
    <Browsable(False) _
    , DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden) _
    , DesignOnly(True) _
    , Description("")> _
    Public Shadows ReadOnly Property AcceptsReturn() As Boolean
        Get
            ' Only these four members are hidden here; Multiline, PasswordChar, ScrollBars and
            ' WordWrap stay available in this class.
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

    Protected Overrides Sub OnEnter(ByVal e As System.EventArgs)
        ' Unlike ctlNumberBox, this sends the status message even when the box is ReadOnly.
        Me.SelectAll()
        If Me.FindForm() Is Nothing = False Then
            If TypeOf Me.FindForm() Is BaseForm Then
                CType(Me.FindForm(), BaseForm).SetStatusMessage(_StatusMessageCode)
            End If
        End If
        MyBase.OnEnter(e)
    End Sub

    Protected Overrides Sub OnValidating(ByVal e As System.ComponentModel.CancelEventArgs)
        _ErrorDescription = ""

        ' Only trailing whitespace is removed and leading spaces are kept. A text of only spaces
        ' becomes empty and then meets the AllowNull rule.
        Me.Text = Me.Text.TrimEnd()

        'チェック
        CheckValue()

        ' Validating handlers see ErrorDescription already set. Nothing here sets e.Cancel, so a
        ' failed check only colours the box.
        MyBase.OnValidating(e)

        ChangeBackColor()
    End Sub

    Protected Overrides Sub OnEnabledChanged(ByVal e As System.EventArgs)
        ' The colour follows the Enabled state before Enabled handlers run.
        ChangeBackColor()
        MyBase.OnEnabledChanged(e)
    End Sub

    Protected Overrides Sub OnTextChanged(ByVal e As System.EventArgs)

        ' Sets the save flag when the host BaseForm has StartFLG False. Reset's write through
        ' MyBase.Text also reaches here when it changes the text.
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
        ' The first click after the mouse enters an unfocused box selects the whole text; later
        ' clicks behave normally.
        If _firstMouseDown = True Then
            Me.SelectAll()
        End If
        _firstMouseDown = False
        MyBase.OnMouseDown(e)
    End Sub

    Protected Overrides Sub OnMouseEnter(ByVal e As System.EventArgs)
        If Me.Focused = False Then
            _firstMouseDown = True
        Else
            _firstMouseDown = False
        End If

        MyBase.OnMouseEnter(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As System.EventArgs)
        ' Leaving without clicking disarms the first-click selection.
        _firstMouseDown = False

        MyBase.OnMouseLeave(e)
    End Sub

    Public Sub Initialize()
        ' Initialize only reloads DefaultValue; no MaxLength default is applied in this class.
        Reset()
    End Sub

    Public Sub Reset()
        ' Writes MyBase.Text, which bypasses the Text setter, so the check and the colour update
        ' are called explicitly below.
        If _DefaultValue <> "" Then
            MyBase.Text = _DefaultValue
        Else
            MyBase.Text = ""
        End If
        'チェック
        CheckValue()
        ChangeBackColor()
    End Sub

    Private Sub CheckValue()
        ' Text that holds only whitespace is not empty here; it becomes empty only after
        ' OnValidating trims it.
        _ErrorDescription = ""

        'AllowNull
        If _AllowNull = False Then
            If Me.Text = "" Then
                If _ErrorCode <> "" Then
                    _ErrorDescription = _ErrorCode
                End If
                Exit Sub
            End If
        End If
    End Sub

    Private Sub ChangeBackColor()
        ' ReadOnly boxes keep whatever colour they already have.
        If Me.ReadOnly = True Then
            Exit Sub
        End If
        If Me.Enabled = False Then
            Me.BackColor = CST_COLOR_UNENABLE
        Else
            ' Any non-empty ErrorDescription, including one assigned from outside through the
            ' property, gives the error colour on the next update.
            If _ErrorDescription = "" Then
                Me.BackColor = CST_COLOR_NORMAL
            Else
                Me.BackColor = CST_COLOR_ERROR
            End If
        End If
    End Sub

    Public Overloads Sub Validate()
        ' Runs the trim, the check and the Validating handlers without any focus change; the
        ' Cancel result is discarded.
        Me.OnValidating(New CancelEventArgs)
    End Sub

    ''' <summary>
    ''' 英字入力を使用不可にする
    ''' </summary>
    ''' <param name="charCode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function IsInputChar(ByVal charCode As Char) As Boolean
        ' Returning False sends every typed character through ProcessDialogChar, where the length
        ' check below runs.
        Return False
    End Function

    ''' <summary>
    ''' カンマを入力不可にする
    ''' </summary>
    ''' <param name="charCode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function ProcessDialogChar(ByVal charCode As Char) As Boolean
        Dim setCharCode As Char
        Dim sLen As Integer
        Dim sStart As Integer
        Dim newText As String
        Dim length As Integer

        ' Enter goes straight to the base and commas are swallowed before any length check.
        Select Case charCode
            Case Chr(Keys.Enter)
                Return MyBase.ProcessDialogChar(charCode)
            Case ","c
                Return True
            Case Else
                ' Control characters, including Backspace and Ctrl+V, return here before the
                ' length check. Pasted text is counted in ProcessCmdKey.
                If Char.IsControl(charCode) = True Then
                    Return MyBase.ProcessDialogChar(charCode)
                End If
        End Select
        'MaxLengthチェック
        sLen = MyBase.SelectionLength
        ' The length is measured on the text as it would be after the key, with any selection
        ' replaced by the typed character.
        sStart = Me.SelectionStart

        If charCode = Chr(Keys.Back) Then
            If sStart = 0 Then
                Return MyBase.ProcessDialogChar(charCode)
            End If
            If sLen = 0 Then
                newText = MyBase.Text.Remove(sStart - 1, 1)
            Else
                newText = MyBase.Text.Remove(sStart, sLen)
            End If
        Else
            ' The character is cased as CharacterCasing will store it, so the measured text
            ' matches what the box would hold.
            Select Case MyBase.CharacterCasing
                Case System.Windows.Forms.CharacterCasing.Lower
                    setCharCode = Char.ToLower(charCode)
                Case System.Windows.Forms.CharacterCasing.Upper
                    setCharCode = Char.ToUpper(charCode)
                Case Else
                    setCharCode = charCode
            End Select
            If sLen = 0 Then
                newText = MyBase.Text.Insert(sStart, setCharCode)
            Else
                newText = MyBase.Text.Remove(sStart, sLen)
                newText = newText.Insert(sStart, setCharCode)
            End If
        End If

        ' MaxLength 0 turns the check off. Example with LengthAsByte True and MaxLength 10: after
        ' four double-byte characters (8 bytes), a fifth makes 10 and is accepted, but a sixth
        ' would make 12 and is swallowed.
        If MyBase.MaxLength <> 0 Then
            If _LengthAsByte = True Then
                length = System.Text.Encoding.GetEncoding("Shift-Jis").GetByteCount(newText)
            Else
                length = newText.Length()
            End If

            ' Returning True swallows the key and leaves the text as it was.
            If length > MyBase.MaxLength Then
                Return True
            End If
        End If

        ' Keys within the limit are handed to the base as usual.
        Return MyBase.ProcessDialogChar(charCode)

    End Function

    ''' <summary>
    ''' 貼り付け（Ctrl+V、Shift+Insert）もMaxLengthチェックする
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        Dim newText As String

        ' Only byte mode is checked here; with LengthAsByte False, a paste goes straight to the
        ' base handling.
        If (keyData = (Keys.Control Or Keys.V) OrElse keyData = (Keys.Shift Or Keys.Insert)) _
            AndAlso _LengthAsByte = True AndAlso MyBase.MaxLength <> 0 Then
            ' The clipboard text replaces any selection, as a typed character does.
            newText = MyBase.Text.Remove(Me.SelectionStart, MyBase.SelectionLength).Insert(Me.SelectionStart, Clipboard.GetText())
            ' The whole paste is refused rather than cut to fit. For example, 6 bytes of text plus
            ' three pasted double-byte characters (6 bytes) gives 12, which is over a MaxLength of
            ' 10.
            If System.Text.Encoding.GetEncoding("Shift-Jis").GetByteCount(newText) > MyBase.MaxLength Then
                ' Returning True discards the paste, leaving the text unchanged.
                Return True
            End If
        End If

        ' All other keys, and pastes that fit, go to the base handling unchanged.
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

End Class
