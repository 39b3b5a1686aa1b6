' Gives every screen a shared base form that wires its controls, confirms and coordinates
' application exit, builds its menu bar and checks input errors. OnLoad fetches the display info,
' hooks the global exception handlers and raises the cancellable Opening event. It then walks the
' controls in tab order to attach key and validation handlers and initialize custom controls, and
' finally sets the caption. FormClosing and Disposed share SharedValues.ApplicationExiting, so the
' exit is confirmed once and every stacked screen then closes. Derived forms plug in through the
' overridable textNum, SetControlEvent, CheckErrorControl and MenuSub_Click.
Imports System.ComponentModel
Imports System.IO

''' <summary>
''' 全てのフォームの基底フォーム
''' </summary>
Partial Public Class BaseForm
    Inherits System.Windows.Forms.Form

#Region "宣言"

    '表示情報管理クラス 
    Protected m_clsDispInfo As CDisplayInfo = Nothing

    '機能定数
    Private _programId As String = ""       '呼び出し元プログラムID
    ''' <summary>
    ''' OnLoad overwrites this with the caption looked up from _programId. FindErrorControl uses it
    ''' as the title of its error message boxes.
    ''' </summary>
    Private _programNm As String = ""       'VBファイル名（フルパス)
    ''' <summary>
    ''' True only while OnLoad runs, from before Opening until the base OnLoad (and so the derived
    ''' Load handlers) has returned. Derived code can read StartFLG to tell load-time events from
    ''' user actions.
    ''' </summary>
    Private _StartFLG As Boolean = False    '起動中フラグ

    '終了時チェック用フラグ
    Private _ApplicationEnd As Boolean = True
    ''' <summary>
    ''' Chooses the exit confirmation message: ERR2002 when True, ERR2001 when False.
    ''' </summary>
    Private _ApEndConfirmDelData As Boolean = False

    '-- ｶｰｿﾙ移動関連
    Private _objPrevControl As Control              '直前に表示されていたコントロール

#End Region

#Region "プロパティ"
    ''' <summary>
    ''' Must be set before the form loads, since OnLoad builds the caption key from it; for example,
    ''' a value "X" looks up "Xcaption".
    ''' </summary>
    <Browsable(True), DefaultValue(""), Category("OMS"), Description("プログラムIDを参照または設定します。")> _
    Public Property ProgramId() As String
        Get
            Return _programId
        End Get
        Set(ByVal Value As String)
            _programId = Value
        End Set
    End Property

    <Browsable(False), DefaultValue(""), Category("OMS"), Description("プログラム名を参照または設定します。")> _
    Public Property ProgramNm() As String
        Get
            Return _programNm
        End Get
        Set(ByVal Value As String)
            _programNm = Value
        End Set
    End Property

    '起動フラグ
    <Browsable(False)> _
    Public ReadOnly Property StartFLG() As Boolean
        Get
            Return _StartFLG
        End Get
    End Property

    ''' <summary>
    ''' Lets the version screen be activated on its own thread through Control.Invoke.
    ''' </summary>
    Private Delegate Sub ActivateDelegate()

    ''' <summary>
    ''' When False, FormClosing shows no confirmation and sets no exit flag, so closing this form
    ''' does not end the application.
    ''' </summary>
    <Browsable(False)>
    Public Property ApplicationEnd() As Boolean
        Get
            Return _ApplicationEnd
        End Get

        Set(ByVal Value As Boolean)
            _ApplicationEnd = Value
        End Set
    End Property

    <Browsable(False)>
    Public Property ApEndConfirmDelData() As Boolean
        Get
            Return _ApEndConfirmDelData
        End Get
        Set(ByVal Value As Boolean)
            _ApEndConfirmDelData = Value
        End Set
    End Property

    <Browsable(False)>
    Public Property PrevControl() As Control
        Get
            Return _objPrevControl
        End Get
        Set(ByVal Value As Control)
            _objPrevControl = Value
        End Set
    End Property
#End Region

#Region "イベント"
    ''' <summary>
    ''' 画面が表示される直前に発生する
    ''' </summary>
    ''' <remarks></remarks>
    Public Event Opening As System.ComponentModel.CancelEventHandler

    ''' <summary>
    ''' フォームのロード処理
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)

        ' In the designer nothing is wired, so no handlers, singletons or database lookups run
        ' inside the design surface.
        If Me.DesignMode Then Exit Sub

        _StartFLG = True

        '表示情報を取得
        m_clsDispInfo = CDisplayInfo.GetInstance()

        'エラーハンドリングの設定
        AddHandler System.Windows.Forms.Application.ThreadException, AddressOf ActHandleError
        ' Each loaded form adds its own pair of handlers and removes them in OnFormClosed.
        ' SharedValues.HandleErrored keeps several open forms from each reporting the same error.
        AddHandler System.Threading.Thread.GetDomain.UnhandledException, AddressOf ActHandleError

        If SharedValues.Language_Mode = SharedValues.LANGUAGE.Chinese_Hantai _
                OrElse SharedValues.Language_Mode = SharedValues.LANGUAGE.Chinese_Kantai Then
            ' Chinese language modes switch the status strip to a font that can draw those
            ' characters.
            StatusStrip.Font = New Font("SimSun", 9.75!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        End If

        'OPENING イベント
        Dim eCancelEventArgs As New System.ComponentModel.CancelEventArgs
        ' Opening is raised before any control is wired. A handler that sets Cancel closes the
        ' form at once, and the wiring, caption and first selection are skipped.
        OnOpening(eCancelEventArgs)
        If eCancelEventArgs.Cancel Then
            Me.Close()
            Exit Sub
        End If

        ' GetNextControl called on the form goes through its descendants in tab order, including
        ' controls inside containers, so nested inputs are wired too.
        Dim objControl As Control = GetNextControl(Nothing, True)
        While Not objControl Is Nothing
            If TypeOf objControl Is TextBox Then
                AddHandler objControl.KeyDown, AddressOf Controls_KeyDown
                AddHandler objControl.KeyPress, AddressOf Controls_KeyPress
                AddHandler objControl.Validated, AddressOf Controls_Validated
                ' ctlNumberBox derives from TextBox, so it gets the same handlers plus its own
                ' Initialize.
                If TypeOf objControl Is ctlNumberBox Then _
                    CType(objControl, ctlNumberBox).Initialize()
            ElseIf TypeOf objControl Is RadioButton Then
                AddHandler objControl.KeyDown, AddressOf Controls_KeyDown
                AddHandler objControl.KeyPress, AddressOf Controls_KeyPress
                AddHandler objControl.Validated, AddressOf Controls_Validated
            ElseIf TypeOf objControl Is ComboBox Then
                AddHandler objControl.KeyDown, AddressOf Controls_KeyDown
                AddHandler objControl.KeyPress, AddressOf Controls_KeyPress
                AddHandler objControl.Validated, AddressOf Controls_Validated
                If TypeOf objControl Is ctlComboBox Then _
                    CType(objControl, ctlComboBox).Initialize()
            ElseIf TypeOf objControl Is NumericUpDown Then
                AddHandler objControl.KeyDown, AddressOf Controls_KeyDown
                AddHandler objControl.KeyPress, AddressOf Controls_KeyPress
                AddHandler objControl.Validated, AddressOf Controls_Validated
            ElseIf TypeOf objControl Is ctlLabelText Then
                ' Label-style controls are only reset; they get no key or validation handlers.
                CType(objControl, ctlLabelText).Reset()
            ElseIf TypeOf objControl Is Button Then
                ' Buttons only get Validated, so leaving one clears the status message and records
                ' it as PrevControl.
                AddHandler objControl.Validated, AddressOf Controls_Validated
            ElseIf TypeOf objControl Is TabControl Then
                AddHandler objControl.KeyDown, AddressOf Controls_KeyDown
                AddHandler objControl.KeyPress, AddressOf Controls_KeyPress
                AddHandler objControl.Validated, AddressOf Controls_Validated
            End If

            ' Called for every control of any type, so a derived form can attach its own handlers
            ' in the same walk.
            Call SetControlEvent(objControl)

            objControl = GetNextControl(objControl, True)
        End While

        ' The caption comes from the system table, keyed by program ID plus "caption", and the
        ' result replaces _programNm.
        _programNm = GetM_SYSTEM(_programId & "caption")
        Me.Text = _programNm

        '1つ目のコントロールを選択する
        SelectNextControl(Nothing, True, True, True, True)

        ' The base OnLoad raises the Load event of derived forms after the wiring and caption are
        ' done, and StartFLG is still True while it runs.
        MyBase.OnLoad(e)
        _StartFLG = False
        ' A screen that opened the next one from Load (a file being read) and saw the exit
        ' confirmed there closes itself, as it stays hidden only for Windows' Application.Exit.
        If SharedValues.ApplicationExiting Then Me.Close()
    End Sub

    ''' <summary>
    ''' 画面が表示される直前に発生する
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub OnOpening(ByVal e As System.ComponentModel.CancelEventArgs)
        ' Handlers receive the same CancelEventArgs that OnLoad checks afterwards.
        RaiseEvent Opening(Me, e)
    End Sub

    ''' <summary>
    ''' 閉じられた後の処理
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub OnFormClosed(ByVal e As System.Windows.Forms.FormClosedEventArgs)
        ' Removes the handlers added in OnLoad so a closed form no longer receives or reports
        ' unhandled exceptions.
        RemoveHandler System.Windows.Forms.Application.ThreadException, AddressOf ActHandleError
        RemoveHandler System.Threading.Thread.GetDomain.UnhandledException, AddressOf ActHandleError
        MyBase.OnFormClosed(e)
    End Sub

    ''' <summary>
    ''' 閉じられた時のイベント（オリジナル）
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BaseForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' With ApplicationEnd False the form closes with no confirmation and the application keeps
        ' running. Once the exit is confirmed, the screens under the one that asked close unasked.
        If _ApplicationEnd = False OrElse SharedValues.ApplicationExiting Then Exit Sub

        ' Form.Close() from code and the window's close box both give UserClosing. Closes caused
        ' by Application.Exit or by Windows shutting down skip the prompt.
        If e.CloseReason = CloseReason.UserClosing Then
            If _ApEndConfirmDelData = False Then
                ' “×”icon press
                If MsgBox("ERR2001", m_clsDispInfo.EndMsgTtl) = DialogResult.No Then
                    ' Answering No cancels the close and the form stays open.
                    e.Cancel = True
                Else
                    ' The flag is set before Exit, so every form that Exit then closes returns
                    ' early above and does not ask again.
                    SharedValues.ApplicationExiting = True
                    '強制終了
                    If Not Me.Modal Then Application.Exit()
                End If
            Else
                ' “×”icon press
                If MsgBox("ERR2002", m_clsDispInfo.EndMsgTtl) = DialogResult.No Then
                    ' Same No handling as the ERR2001 branch.
                    e.Cancel = True
                Else
                    ' Same exit path as the ERR2001 branch, differing only in the message shown.
                    SharedValues.ApplicationExiting = True
                    '強制終了
                    If Not Me.Modal Then Application.Exit()
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' A screen shown modally leaves Application.Exit to the screen that opened it: Mono's Exit
    ''' disposes every form but ends only the innermost message loop, so the screens under it
    ''' would wait on with their windows gone. Hidden by ApplicationExiting, they end their loops
    ''' one by one, and the last of them, disposed when no screen is modal any more, exits.
    ''' </summary>
    Private Sub BaseForm_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Exits only after an exit was confirmed and when no form other than this one is still
        ' modal. While any other screen is shown modally, this disposal leaves the exit to a later
        ' one.
        If SharedValues.ApplicationExiting AndAlso Not Application.OpenForms.Cast(Of Form)().Any(Function(f) f IsNot Me AndAlso f.Modal) Then Application.Exit()
    End Sub

    Private Sub Controls_Validated(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Leaving any wired control clears the status strip's first item, so a message set for one
        ' field does not linger.
        StatusStrip.Items(0).Text = ""

        ' A TabControl is never recorded as PrevControl, so PrevControl keeps the last input
        ' control even after the user moves between tabs.
        If TypeOf sender Is TabControl Then
            Exit Sub
        End If
        PrevControl = CType(sender, Control)
    End Sub
#End Region

#Region "メニュー共通処理"
    ''' <summary>
    ''' ×メニュークリック処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub EndXToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Goes through FormClosing, so the exit confirmation applies to this menu item too.
        Close()
    End Sub

    ''' <summary>
    ''' Hメニュークリック処理(2)
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>取説表示</remarks>
    Protected Sub HelpHToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim strFileName As String
        Dim psInfo As New ProcessStartInfo
        Dim p As New Process
        ' The two values are joined with no separator, so DataFilePath has to end with one.
        strFileName = SharedValues.DataFilePath & SharedValues.ManualPdfFileName
        If Not File.Exists(strFileName) Then
            MsgBox("ERR3072", "")
            Exit Sub
        End If
        Try
            ' Passing a file path opens it with the program Windows associates with that file
            ' type; elsewhere the system's opener does.
            psInfo.FileName = strFileName
            UseSystemOpener(psInfo)
            Process.Start(psInfo)
        Catch ex As Exception
            ' Failures are both shown to the user and logged under this method's name.
            System.Windows.Forms.MessageBox.Show(ex.Message, "File open error", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
            '2.3.2.5 ログ出力
            OutErrorLog(System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Vメニュークリック処理(3)
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub VersionVToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim Form As New frmOMS1S04
        ' The version screen is kept as one instance in CDefCom. The first click creates it and
        ' shows it modally on a new thread, so it runs its own message loop. Later clicks bring
        ' that same instance to the front instead of opening another.
        If CDefCom.p_frmOMS1S04 Is Nothing Then
            CDefCom.p_frmOMS1S04 = New frmOMS1S04
            CDefCom.p_thrfrmOMS1S04 = New Threading.Thread(AddressOf ShowLoadForm)
            CDefCom.p_thrfrmOMS1S04.Start()
        Else
            Dim frmVersion As Form = CDefCom.p_frmOMS1S04
            ' Invoke needs a window handle. A click that comes before the new thread has created
            ' it does nothing.
            If frmVersion IsNot Nothing AndAlso frmVersion.IsHandleCreated Then
                frmVersion.Invoke(New ActivateDelegate(AddressOf ActivateForm))
            End If
        End If

    End Sub

    Private Shared Sub ShowLoadForm()
        ' ShowDialog blocks this worker thread until the version screen closes.
        CDefCom.p_frmOMS1S04.ShowDialog()
    End Sub

    Private Shared Sub ActivateForm()
        CDefCom.p_frmOMS1S04.Activate()
    End Sub
#End Region

#Region "キー操作関連"
    ''' <summary>
    ''' keyPress処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub Controls_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        If Me.DesignMode Then Exit Sub

        ' Marking Enter and Escape as handled stops the control from taking the character. The
        ' focus move for Enter is done in Controls_KeyDown.
        If e.KeyChar = Chr(Keys.Enter) Then
            e.Handled = True
        ElseIf e.KeyChar = Chr(Keys.Escape) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' KeyDown処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub Controls_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        If Me.DesignMode Then Exit Sub

        ' Enter moves forward and Shift+Enter moves back. Handled mirrors whether a control was
        ' selected, so Enter goes on to the control when nothing could be selected.
        Select Case e.KeyCode
            Case Keys.Enter
                '--Enterキー
                If e.Shift = False Then
                    e.Handled = MoveFocus(True)
                Else
                    e.Handled = MoveFocus(False)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' フォーカス制御処理
    ''' </summary>
    ''' <param name="forward">true：次へ　false：前へ</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function MoveFocus(ByVal forward As Boolean) As Boolean
        If Me.DesignMode Then Return False

        If forward Then
            ' The arguments are tab stops only, nested containers included and wrap, so Enter on
            ' the last control goes back to the first.
            Return SelectNextControl(ActiveControl, True, True, True, True)
        Else
            Return SelectNextControl(ActiveControl, False, True, True, True)
        End If
    End Function
#End Region

#Region " エラーハンドリング"
    Private Sub ActHandleError(ByVal sender As Object, ByVal e As System.Threading.ThreadExceptionEventArgs)
        Dim ex As Exception

        ex = e.Exception
        ' Both event shapes are reduced to an Exception and passed to the common overload.
        ActHandleError(sender, ex)
    End Sub

    Private Sub ActHandleError(ByVal sender As Object, ByVal e As System.UnhandledExceptionEventArgs)
        Dim ex As Exception

        ' UnhandledExceptionEventArgs carries an Object, so it is cast to Exception before passing
        ' it on.
        ex = CType(e.ExceptionObject, Exception)
        ActHandleError(sender, ex)
    End Sub

    Private Sub ActHandleError(ByVal sender As Object, ByVal e As System.Exception)

        ' HandleErrored is shared by all forms, so only the first error shows the message, writes
        ' the log and exits. Later errors, including those reported to other forms' handlers, are
        ' ignored.
        If SharedValues.HandleErrored = True Then Exit Sub
        SharedValues.HandleErrored = True

        '2.3.2.1 エラー表示
        System.Windows.Forms.MessageBox.Show( _
            "An error occurred with the program.", _
            SharedValues.SystemTitle, _
            System.Windows.Forms.MessageBoxButtons.OK, _
            System.Windows.Forms.MessageBoxIcon.Error)

        '2.3.2.5 ログ出力
        OutErrorLog(_programId, e)

        ' After any unhandled error the whole application is ended, not just this form.
        Application.Exit()

    End Sub

#End Region '******************************************************************************

#Region "テキストボックスの初期設定"

    ''' <summary>
    ''' Derived forms map an item number to their number box. The base returns Nothing, so
    ''' SetDefaultValue sets nothing on a form that does not override this.
    ''' </summary>
    Protected Overridable Function textNum(ByVal index As Integer) As ctlNumberBox
        Return Nothing
    End Function

#End Region '******************************************************************************

#Region "コントロールへのイベント登録"

    ''' <summary>
    ''' Called once per control during OnLoad's tab-order walk, after the base handlers are
    ''' attached.
    ''' </summary>
    Protected Overridable Sub SetControlEvent(ByVal sender As Control)
    End Sub

#End Region '******************************************************************************

#Region " 入力チェック"
    ''' <summary>
    ''' 入力チェック
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overridable Function CheckErrorControl(ByVal sender As Control) As Boolean
        ' The base accepts every control. FindErrorControl calls this for each text box, radio
        ' button, combo box and NumericUpDown in tab order and stops at the first False.
        Return True
    End Function


    ''' <summary>
    ''' ロード時にDefault値を設定する
    ''' </summary>
    ''' <remarks>区分：1--流体デフォルト値 2--材質デフォルト値 3--配管デフォルト値</remarks>
    Protected Sub SetDefaultValue(ByVal Kbn As Integer)
        Dim i As Integer
        ' Kbn selects the category of defaults. A Nothing table means there are no defaults and
        ' nothing changes.
        Dim dtMasterData As DataTable = GetM_DEFAULTVALUE(Kbn)
        If dtMasterData Is Nothing Then
            Exit Sub
        End If
        For i = 0 To dtMasterData.Rows.Count - 1
            Dim dtRow As DataRow = dtMasterData.Rows(i)

            ' Rows whose item number is DBNull are skipped. For example, a row with item number 5
            ' and default "10" sets textNum(5).DefaultValue to "10".
            If Not dtRow("項目番号") Is System.DBNull.Value Then
                If Not textNum(CInt(dtRow("項目番号"))) Is Nothing Then
                    textNum(CInt(dtRow("項目番号"))).DefaultValue = CStr(DataConverter.GetDbNull(dtRow("デフォルト値")))
                    ' Shown at once, so that a combo whose handler reads the boxes while the form
                    ' loads (before this box's turn in the tab order) reads the default too.
                    textNum(CInt(dtRow("項目番号"))).Reset()
                End If
            End If
            dtRow = Nothing
        Next
    End Sub

    Public Sub SetStatusMessage(ByVal MessageCode As String)
        ' An empty code clears the status strip; any other code is looked up through
        ' StatusMessage.
        If MessageCode = "" Then
            StatusStrip.Items(0).Text = ""
            Exit Sub
        End If
        StatusStrip.Items(0).Text = StatusMessage(MessageCode)
    End Sub

    'TEXTBOXエラーチェック
    Protected Function FindErrorControl(Optional ByVal aobjTgtCtl As Object = Nothing) As Boolean
        ' Walks the controls in tab order and reports only the first error found. The reported
        ' control gets a message box, the error-focus color and the focus, and the method returns
        ' False.
        Dim objControl As Control = GetNextControl(Nothing, True)

        While Not objControl Is Nothing
            If TypeOf objControl Is TextBox Then
                If TypeOf objControl Is ctlNumberBox Then
                    If Not String.IsNullOrEmpty(CType(objControl, ctlNumberBox).ErrorDescription) AndAlso _
                        objControl.Visible AndAlso objControl.Enabled AndAlso Not CType(objControl, ctlNumberBox).ReadOnly Then

                        ' With no target every erroring control qualifies. With a target, only a
                        ' control of the same type and the same Name is reported, though
                        ' CheckErrorControl still runs for the others.
                        If IsNothing(aobjTgtCtl) _
                            OrElse (TypeOf (aobjTgtCtl) Is ctlNumberBox AndAlso CType(aobjTgtCtl, ctlNumberBox).Name.Equals(CType(objControl, ctlNumberBox).Name)) Then

                            ' The box's own ErrorDescription is shown, titled with the caption set
                            ' in OnLoad.
                            Call MsgBox(CType(objControl, ctlNumberBox).ErrorDescription, _programNm)
                            CType(objControl, ctlNumberBox).BackColor = CST_COLOR_ERRORFOCUS
                            objControl.Focus()
                            Return False
                        End If
                    End If
                End If
            ElseIf TypeOf objControl Is RadioButton Then

            ElseIf TypeOf objControl Is ComboBox Then
                If TypeOf objControl Is ctlComboBox Then
                    ' Combo boxes have no ReadOnly check; only visibility and enablement decide
                    ' whether their error counts.
                    If Not String.IsNullOrEmpty(CType(objControl, ctlComboBox).ErrorDescription) AndAlso _
                        objControl.Visible AndAlso objControl.Enabled Then

                        If IsNothing(aobjTgtCtl) _
                            OrElse (TypeOf (aobjTgtCtl) Is ctlComboBox AndAlso CType(aobjTgtCtl, ctlComboBox).Name.Equals(CType(objControl, ctlComboBox).Name)) Then

                            Call MsgBox(CType(objControl, ctlComboBox).ErrorDescription, _programNm)
                            CType(objControl, ctlComboBox).BackColor = CST_COLOR_ERRORFOCUS
                            objControl.Focus()
                            Return False
                        End If
                    End If
                End If
            ElseIf TypeOf objControl Is NumericUpDown Then

            Else
                ' Controls of any other type skip CheckErrorControl and go straight to the next
                ' one.
                objControl = GetNextControl(objControl, True)
                Continue While
            End If
            'Tagに設定されている値でエラーチェックを行うか判別する
            If CheckErrorControl(objControl) = False _
                Then Return False
            objControl = GetNextControl(objControl, True)
        End While

        Return True
    End Function
#End Region '******************************************************************************

#Region " メニューバーの設定"
    ''' <summary>
    ''' メニューバーの設定
    ''' </summary>
    ''' <param name="strProcKey"></param>
    ''' <remarks></remarks>
    Protected Sub SetMenu(ByVal strProcKey As String)

        ' Reads the menu records in order. A record of type "メニュー" starts a new top-level menu,
        ' and any other record becomes an item under the latest one. The records are expected to
        ' start with a parent, since items are added to the last element of menus.
        Dim list As ArrayList = Nothing

        Dim i As Integer
        Dim menus() As System.Windows.Forms.ToolStripMenuItem = Nothing
        Dim submenu() As System.Windows.Forms.ToolStripMenuItem = Nothing
        Dim sbItem As System.Windows.Forms.ToolStripSeparator

        Try
            list = m_clsDispInfo.GetMenu(strProcKey)

            For i = 0 To list.Count - 1
                ' 親メニュー
                If DirectCast(list(i), CDefCom.REC_MENU).strType.Equals("メニュー") Then
                    ' Resetting the item array for each parent restarts the first-item check used
                    ' for separators.
                    submenu = Nothing
                    If i = 0 Then
                        ReDim menus(0)
                    Else
                        ' The previous parent is only added to the strip once all its items have
                        ' been collected, when the next parent begins.
                        Me.MenuStrip.Items.Add(menus(menus.Length - 1))

                        ' ReDim Preserve with the current length as upper bound grows the array by
                        ' one and keeps the earlier parents.
                        ReDim Preserve menus(menus.Length)
                    End If

                    menus(menus.Length - 1) = New System.Windows.Forms.ToolStripMenuItem()
                    menus(menus.Length - 1).Text = DirectCast(list(i), CDefCom.REC_MENU).strDispName
                    menus(menus.Length - 1).Tag = DirectCast(list(i), CDefCom.REC_MENU).strNum


                Else
                    If submenu Is Nothing Then
                        ReDim submenu(0)
                    Else
                        ReDim Preserve submenu(submenu.Length)
                    End If

                    submenu(submenu.Length - 1) = New System.Windows.Forms.ToolStripMenuItem()
                    AddHandler submenu(submenu.Length - 1).Click, AddressOf MenuSub_Click
                    submenu(submenu.Length - 1).Text = DirectCast(list(i), CDefCom.REC_MENU).strDispName
                    submenu(submenu.Length - 1).Tag = DirectCast(list(i), CDefCom.REC_MENU).strNum

                    ' Items tagged 109, 112 or 103 get a separator before them unless they are the
                    ' first item under their parent. For example, parent, 101, 102, 109 puts a
                    ' separator between 102 and 109.
                    If submenu(submenu.Length - 1).Tag.ToString.Equals("109") _
                    OrElse submenu(submenu.Length - 1).Tag.ToString.Equals("112") _
                    OrElse submenu(submenu.Length - 1).Tag.ToString.Equals("103") Then
                        '条件により挿入する箇所
                        If submenu.Length > 1 Then
                            sbItem = New System.Windows.Forms.ToolStripSeparator()
                            menus(menus.Length - 1).DropDownItems.Add(sbItem)
                        End If
                    End If
                    menus(menus.Length - 1).DropDownItems.Add(submenu(submenu.Length - 1))

                End If

            Next

            ' The last parent has no following parent to trigger its addition, so it is added
            ' after the loop.
            Me.MenuStrip.Items.Add(menus(menus.Length - 1))
        Catch ex As Exception
            Throw ex
        Finally
            If Not list Is Nothing Then list = Nothing
            If Not menus Is Nothing Then menus = Nothing
            If Not submenu Is Nothing Then submenu = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' メニュークリックイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Overridable Sub MenuSub_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' Items without a Tag are ignored. Tags 109, 111 and 112 run close, manual and
            ' version; other codes are left to derived overrides.
            If DirectCast(sender, System.Windows.Forms.ToolStripMenuItem).Tag Is Nothing = False Then
                Select Case DirectCast(sender, System.Windows.Forms.ToolStripMenuItem).Tag.ToString
                    Case "109" '終了
                        EndXToolStripMenuItem_Click(sender, e)
                    Case "111" 'ヘルプ
                        HelpHToolStripMenuItem_Click(sender, e)
                    Case "112"
                        VersionVToolStripMenuItem_Click(sender, e)
                    Case Else

                End Select
            End If

        Catch ex As Exception
            ' Errors from the menu actions are shown and logged here, not passed on to the global
            ' handler.
            System.Windows.Forms.MessageBox.Show(ex.Message, "OMS", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
            '2.3.2.5 ログ出力
            OutErrorLog(System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        Finally

        End Try

    End Sub

#End Region '******************************************************************************

#Region " 機能共通処理"

    ''' <summary>
    ''' 伝達機構計算を行うかを判処理
    ''' </summary>
    ''' <remarks></remarks>
    Protected Function ChkTransmissionCalc() As Boolean

        ' Returns True only when the first transmission mechanism record has a non-empty reduction
        ' ratio whose Decimal value is not zero. For example, "1.5" gives True, while "0" or ""
        ' give False.
        Dim clsCalcDataMGR As CCalcData = Nothing
        Dim tmList As Collections.ArrayList = Nothing
        Dim rtn As Boolean = False

        Try
            clsCalcDataMGR = CCalcData.GetInstance
            tmList = clsCalcDataMGR.TransMechInfo
            If Not tmList Is Nothing _
                AndAlso (Not String.IsNullOrEmpty(DirectCast(tmList(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio)) _
                AndAlso CType(DirectCast(tmList(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio, Decimal) <> 0 Then
                rtn = True
            End If
        Catch ex As Exception
            OutErrorLog(System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
            ' A ratio that cannot convert to Decimal is logged and rethrown to the caller.
            Throw ex
        End Try

        Return rtn

    End Function
#End Region

#Region " 入力項目の"
    ''' <summary>
    ''' テキストボックス入力項目の入力禁止の設定をする.
    ''' </summary>
    ''' <param name="aCtrltgt">操作するテキストボックス</param>
    ''' <param name="abReadOnly">入力禁止するか否か</param>
    ''' <remarks></remarks>
    Protected Sub TextCtrlReadnly(ByVal aCtrltgt As ctlNumberBox, ByVal abReadOnly As Boolean)

        ' A read-only box is also taken out of the tab order and greyed, so Enter navigation skips
        ' it.
        If abReadOnly Then
            aCtrltgt.ReadOnly = True
            aCtrltgt.TabStop = False
            aCtrltgt.BackColor = CST_COLOR_UNENABLE
        Else
            aCtrltgt.ReadOnly = False
            aCtrltgt.TabStop = True
            ' An editable box gets back the normal color, or the error color when it still holds
            ' an error description.
            If String.IsNullOrEmpty(aCtrltgt.ErrorDescription.Trim) Then '設定値が空の場合または入力値が空の場合
                aCtrltgt.BackColor = CST_COLOR_NORMAL
            Else
                aCtrltgt.BackColor = CST_COLOR_ERROR
            End If
        End If

    End Sub

#End Region

End Class
