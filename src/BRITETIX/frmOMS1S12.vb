Imports System.ComponentModel

''' <summary>
''' 負荷トルク計算画面（インデックステーブル）。Works out the load torque on the table side from the
''' mass, turning radius and coefficient of friction (T = r·m·g·μ), or takes it as typed, and hands
''' it to CCalcData.AddLoadTorqueInfo, from which frmJALNOTIA1M06 takes G_Num(11). OK is enabled
''' only after a successful Calculation, and any later edit disables it again.
''' </summary>
Public Class frmOMS1S12
    Inherits BaseForm

    'Control 格納配列
    Private m_btnCtrl() As Button

    ''' <summary>
    ''' ボタン情報
    ''' </summary>
    Private m_recBtnCtrl() As CDefCom.REC_BTN = Nothing

    '確認画面表示フラグ
    Private m_bMessage As Boolean = False

    '負荷トルク（計算値 N·m）
    Private m_decLoadTorque As Decimal = 0

#Region "新規作成処理"

    ''' <summary>
    ''' コンストラクタ処理
    ''' </summary>
    Public Sub New()
        Dim clsLib As CComLib = Nothing

        Try
            '初期処理
            InitializeComponent()

            '中国語の場合
            If SharedValues.Language_Mode = SharedValues.LANGUAGE.Chinese_Hantai _
                Or SharedValues.Language_Mode = SharedValues.LANGUAGE.Chinese_Kantai Then
                ' In either Chinese mode the whole form's font is replaced: SimHei on Windows XP
                ' and SimSun-ExtB on any other system.
                clsLib = New CComLib()
                If SharedValues.OSVersion = SharedValues.OS.WindowsXP Then
                    clsLib.SetFontName(Me, "SimHei")
                Else
                    clsLib.SetFontName(Me, "SimSun-ExtB")
                End If
            End If

            'インスタンス取得
            m_clsDispInfo = CDisplayInfo.GetInstance()

            'アイコン設定
            If IO.File.Exists(IO.Path.Combine(SharedValues.ImageFilePath, "OM.ico")) = True Then
                ' The icon is loaded only when the file exists; otherwise the form keeps the icon
                ' it already has.
                Me.Icon = New System.Drawing.Icon(IO.Path.Combine(SharedValues.ImageFilePath, "OM.ico"))
            End If
            ApplicationEnd = False

            ' This must run after m_clsDispInfo is set, because SetBtnImage and SetLabel read
            ' their captions through it.
            InitInstance()
        Catch ex As Exception
            ' A setup failure is fatal. The database connection is closed, the message is shown
            ' and logged, and the End statement that follows stops the whole process, not only
            ' this form.
            Call Library.CloseDBConnection()
            MessageBox.Show(ex.Message, "OMS", _
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
            Call Library.OutErrorLog(System.Reflection.MethodInfo.GetCurrentMethod().Name, ex)
            End
        Finally

        End Try

    End Sub

    ''' <summary>
    ''' 初期処理
    ''' </summary>
    Private Sub InitInstance()

        Dim clsLib As CComLib = Nothing
        Dim recCtrl As ArrayList = Nothing
        Dim iCnt As Integer

        Try
            MenuStrip.Visible = False

            'ボタン設定
            Call SetBtnCtrl()

            'ラベル設定
            Call SetLabel()

            'テキスト入力制御追加
            clsLib = New CComLib()
            recCtrl = clsLib.GetAllCtrl(Me)
            For iCnt = 0 To recCtrl.Count - 1
                ' Handlers go only to controls whose runtime type is exactly ctlNumberBox, so a
                ' class derived from it gets neither validation nor the button reset. FormClosing
                ' detaches the same pair.
                If CType(recCtrl(iCnt), Control).GetType() Is GetType(ctlNumberBox) Then
                    AddHandler CType(recCtrl(iCnt), ctlNumberBox).Validating, AddressOf textNum_Validating
                    AddHandler CType(recCtrl(iCnt), ctlNumberBox).TextChanged, AddressOf textNum_TextChanged
                End If
            Next

        Catch ex As Exception
            ' The error is logged here and passed up to the constructor, whose handler ends the
            ' program.
            Call Library.OutErrorLog(System.Reflection.MethodInfo.GetCurrentMethod().Name, ex)
            Throw ex
        End Try

    End Sub

#End Region

#Region "初期処理"

    ''' <summary>
    ''' ボタンコントロール設定処理
    ''' </summary>
    Private Sub SetBtnCtrl()

        Dim recCtrlBtn As ArrayList = Nothing
        Dim clsLib As CComLib = Nothing
        Dim btnSort As IComparer = Nothing
        Dim iCnt As Integer

        Try
            clsLib = New CComLib()
            recCtrlBtn = clsLib.GetCtrl(Me, CComLib.ENUM_CTRL_TYPE.CTRL_BTN)

            ' There is one slot per button that GetCtrl returns. With no buttons this is ReDim
            ' (-1), an empty array, and no handlers are attached.
            ReDim m_btnCtrl(recCtrlBtn.Count - 1)
            For iCnt = 0 To m_btnCtrl.Length - 1
                m_btnCtrl(iCnt) = CType(recCtrlBtn(iCnt), Button)
            Next

            ' After sorting by TabIndex the order is btnCalc (101), btnOK (102), btnBack (103), and
            ' btnClick picks its action from this position.
            btnSort = New CTabindexCompare(0)
            Array.Sort(m_btnCtrl, btnSort)
            For iCnt = 0 To m_btnCtrl.Length - 1
                AddHandler m_btnCtrl(iCnt).Click, AddressOf btnClick
            Next

            ' This must follow the sort, because captions are matched to buttons by array
            ' position.
            SetBtnImage()

        Catch ex As Exception
            Call Library.OutErrorLog(System.Reflection.MethodInfo.GetCurrentMethod().Name, ex)
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' ボタンイメージ設定処理
    ''' </summary>
    Private Sub SetBtnImage()

        Dim recDispBtnInfo As ArrayList = Nothing
        Dim iCnt As Integer

        Try
            ' Captions are paired by position with the buttons in TabIndex order.
            recDispBtnInfo = m_clsDispInfo.GetBtn("frmOMS1S12")

            ' The array grows one slot per entry. With an empty list m_recBtnCtrl stays Nothing,
            ' so the caption loop below needs at least one entry.
            For iCnt = 0 To recDispBtnInfo.Count - 1
                If iCnt = 0 Then
                    ReDim m_recBtnCtrl(iCnt)
                Else
                    ReDim Preserve m_recBtnCtrl(iCnt)
                End If

                With m_recBtnCtrl(iCnt)
                    .strNum = CType(recDispBtnInfo(iCnt), CDefCom.REC_BTN).strNum
                    .strImageName = String.Empty
                    .strDispName = CType(recDispBtnInfo(iCnt), CDefCom.REC_BTN).strDispName
                    ' The caption list must not have more entries than there are buttons, or
                    ' m_btnCtrl(iCnt) goes out of range.
                    .strBtnName = m_btnCtrl(iCnt).Name
                    .intBtnIdx = iCnt
                    ' These buttons carry text only: the image name is empty and the image index
                    ' is -1.
                    .intImageIdx = -1
                End With
            Next

            For iCnt = 0 To m_recBtnCtrl.Length - 1
                m_btnCtrl(iCnt).Text = m_recBtnCtrl(iCnt).strDispName
            Next

        Catch ex As Exception
            Call Library.OutErrorLog(System.Reflection.MethodInfo.GetCurrentMethod().Name, ex)
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' ラベル設定処理
    ''' </summary>
    Private Sub SetLabel()

        Dim recDispLblInfo As ArrayList = Nothing
        Dim strDisp As String = String.Empty
        Dim iCnt As Integer

        Try
            'ラベル
            recDispLblInfo = m_clsDispInfo.GetLbl("frmOMS1S12", "ラベル")
            For iCnt = 0 To recDispLblInfo.Count - 1
                strDisp = CType(recDispLblInfo(iCnt), CDefCom.REC_LBL).strDispName
                Select Case CType(recDispLblInfo(iCnt), CDefCom.REC_LBL).strNum
                    Case S_MGamen_OMS1S12_SITURYO_TTL
                        lblTtl00.Text = strDisp
                    Case S_MGamen_OMS1S12_SITURYO_TANI
                        lblTani00.Text = strDisp
                    Case S_MGamen_OMS1S12_TURNING_RADIUS_TTL
                        lblTtl01.Text = strDisp
                    Case S_MGamen_OMS1S12_TURNING_RADIUS_TANI
                        lblTani01.Text = strDisp
                    Case S_MGamen_OMS1S12_COEFFICIENT_TTL
                        lblTtl02.Text = strDisp
                    Case S_MGamen_OMS1S12_TORQUE_DATA_TANI
                        lblTani03.Text = strDisp
                    Case S_MGamen_OMS1S12_TORQUE_COMMENT
                        lblComment.Text = strDisp
                End Select
            Next

            'グループボックス
            recDispLblInfo = m_clsDispInfo.GetLbl("frmOMS1S12", "グループボックス")
            For iCnt = 0 To recDispLblInfo.Count - 1
                strDisp = CType(recDispLblInfo(iCnt), CDefCom.REC_LBL).strDispName
                Select Case CType(recDispLblInfo(iCnt), CDefCom.REC_LBL).strNum
                    Case S_MGamen_OMS1S12_TORQUE_CALC_GRP_TTL
                        grpCalc.Text = strDisp
                    Case S_MGamen_OMS1S12_TORQUE_DATA_GRP_TTL
                        grpData.Text = strDisp
                End Select
            Next

            'ラジオボタン
            recDispLblInfo = m_clsDispInfo.GetLbl("frmOMS1S12", "ラジオボタン")
            For iCnt = 0 To recDispLblInfo.Count - 1
                strDisp = CType(recDispLblInfo(iCnt), CDefCom.REC_LBL).strDispName
                Select Case CType(recDispLblInfo(iCnt), CDefCom.REC_LBL).strNum
                    Case S_MGamen_OMS1S12_TORQUE_CALC_RDO_TTL
                        radCalc.Text = strDisp
                    Case S_MGamen_OMS1S12_TORQUE_DIRECT_RDO_TTL
                        radDirect.Text = strDisp
                End Select
            Next

        Catch ex As Exception
            Call Library.OutErrorLog(System.Reflection.MethodInfo.GetCurrentMethod().Name, ex)
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' 画面SHOWN時処理
    ''' </summary>
    Private Sub frmOMS1S12_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim arlLoadTorque As ArrayList = Nothing

        Try
            ' Nothing here means no record has been stored yet. Only element 0 is read, so a list
            ' that is not Nothing must hold at least one entry.
            arlLoadTorque = CCalcData.GetInstance().LoadTorqueInfo

            ' A stored record is shown again as it was accepted; otherwise the designer defaults
            ' stay.
            If arlLoadTorque IsNot Nothing Then
                With CType(arlLoadTorque(0), CDefCom.REC_LOADTORQUE)
                    ' A stored method of 2 selects direct input, and any other value selects
                    ' calculation, matching the 1/2 codes written by SetLoadTorqueInfo.
                    radDirect.Checked = (.intCalcMethod = 2)
                    radCalc.Checked = Not radDirect.Checked
                    ' Writing these texts fires textNum_TextChanged. The button states set below
                    ' come last, so they are what the user sees.
                    TextNum00.Text = .strMass
                    TextNum01.Text = .strTurningRadius
                    TextNum02.Text = .strCoefficientOfFriction
                    TextNum03.Text = .strDispLoadTorque
                End With
            End If

            ' This is called explicitly because setting Checked to the value it already has raises
            ' no CheckedChanged. Without this call, the designer default or an unchanged mode
            ' would leave the boxes unsynchronised.
            Call CtrlMode()

            'ボタン制御
            Me.btnCalc.Enabled = True
            ' OK starts disabled even when a record was restored, so a stored torque must be
            ' calculated again before it can be accepted.
            Me.btnOK.Enabled = False

        Catch ex As Exception
            MessageBox.Show(ex.Message, "OMS", _
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
            Call Library.OutErrorLog(System.Reflection.MethodInfo.GetCurrentMethod().Name, ex)
        End Try

    End Sub

#End Region

#Region "イベント"

    ''' <summary>
    ''' 入力制御処理
    ''' </summary>
    ''' <remarks>
    ''' With the calculated value the torque box only shows the result; with direct input it is
    ''' the only box in use.
    ''' </remarks>
    Private Sub CtrlMode()

        Try
            TextNum00.Enabled = radCalc.Checked
            TextNum01.Enabled = radCalc.Checked
            TextNum02.Enabled = radCalc.Checked
            TextCtrlReadnly(TextNum03, radCalc.Checked)

        Catch ex As Exception
            Call Library.OutErrorLog(System.Reflection.MethodInfo.GetCurrentMethod().Name, ex)
            Throw ex
        End Try

    End Sub

    Private Sub radCalc_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles radCalc.CheckedChanged, radDirect.CheckedChanged

        Try
            ' Both radio buttons share this handler, so one click runs it twice, once for the
            ' button being cleared and once for the button being checked. CtrlMode gives the same
            ' result each time.
            Call CtrlMode()

            Me.btnCalc.Enabled = True
            Me.btnOK.Enabled = False

        Catch ex As Exception
            MessageBox.Show(ex.Message, "OMS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Call Library.OutErrorLog(System.Reflection.MethodInfo.GetCurrentMethod().Name, ex)
        End Try

    End Sub

    Private Sub textNum_Validating(ByVal sender As Object, ByVal e As CancelEventArgs)

        Try
            ' Validation runs only when focus moves forward and not to Cancel.
            If CType(sender, Control).TabIndex > Me.ActiveControl.TabIndex Then
                Exit Sub
            End If
            If Me.ActiveControl.Name.Equals("btnBack") Then
                Exit Sub
            End If

            ' A False result marks the box with the error colour and sets p_bValidate. e.Cancel =
            ' True then keeps focus in the box until it is corrected.
            If FindErrorControl(sender) = False Then
                CType(sender, ctlNumberBox).BackColor = CST_COLOR_ERRORFOCUS
                p_bValidate = True
                e.Cancel = True
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "OMS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Call Library.OutErrorLog(System.Reflection.MethodInfo.GetCurrentMethod().Name, ex)
        End Try

    End Sub

    Private Sub textNum_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        Try
            ' Every edit invalidates the shown result until Calculation runs again.
            Me.btnCalc.Enabled = True
            Me.btnOK.Enabled = False

        Catch ex As Exception
            MessageBox.Show(ex.Message, "OMS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Call Library.OutErrorLog(System.Reflection.MethodInfo.GetCurrentMethod().Name, ex)
        End Try

    End Sub

    ''' <summary>
    ''' ボタンクリック処理
    ''' </summary>
    Private Sub btnClick(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Try
            ' The position comes from the TabIndex order set in SetBtnCtrl: 0 Calculation, 1 OK, 2
            ' Cancel.
            Select Case Array.IndexOf(m_btnCtrl, sender)
                Case 0  '計算
                    ' On a False result Calculation stops here, and the shown result and button
                    ' states are left unchanged.
                    If Not FindErrorControl(Nothing) Then
                        Exit Sub
                    End If

                    ' GetLoadTorqueValue shows its own message when it fails, so nothing more is
                    ' needed here.
                    If Not GetLoadTorqueValue() Then
                        Exit Sub
                    End If

                    ' These states must be set after GetLoadTorqueValue returns. Writing the
                    ' result into TextNum03 fires textNum_TextChanged, which would otherwise leave
                    ' OK disabled. btnCalc disabled is also the pending-result flag that Cancel
                    ' and FormClosing test.
                    Me.btnCalc.Enabled = False
                    Me.btnOK.Enabled = True
                    Me.btnOK.Focus()

                Case 1  'OK
                    '負荷トルク情報の設定処理
                    Call SetLoadTorqueInfo()

                    ' Setting this tells FormClosing that the exit is already settled, so it does
                    ' not ask again.
                    m_bMessage = True
                    Me.Close()

                Case 2  'キャンセル
                    ' A result that was calculated but not accepted asks before it is dropped.
                    If Me.btnCalc.Enabled = False Then
                        ' Answering No leaves the dialog open with the pending result intact.
                        If Library.MsgBox("ERR_R0082", m_clsDispInfo.EndMsgTtl) = DialogResult.No Then
                            Exit Sub
                        End If
                    End If

                    m_bMessage = True
                    ApplicationEnd = False
                    Me.Close()

            End Select

        Catch ex As Exception
            MessageBox.Show(ex.Message, "OMS", _
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
            Call Library.OutErrorLog(System.Reflection.MethodInfo.GetCurrentMethod().Name, ex)
        End Try

    End Sub

#End Region

#Region "計算処理"

    ''' <summary>
    ''' 負荷トルク計算処理
    ''' </summary>
    ''' <returns>True: 計算できた</returns>
    ''' <remarks>
    ''' T = r[mm] × m × g × μ / 1000 in N·m (CCalc.CalcLoadTorque). A result beyond the torque box
    ''' stops with ERR_R0086.
    ''' </remarks>
    Private Function GetLoadTorqueValue() As Boolean

        Dim clsCalc As New CCalc

        Try
            If radCalc.Checked Then
                ' The arguments are passed in the order mass, coefficient, radius, which is not
                ' the order of the boxes on screen. CDec throws on empty or non-numeric text, and
                ' the Catch below handles that.
                m_decLoadTorque = clsCalc.CalcLoadTorque(CDec(TextNum00.Text), CDec(TextNum02.Text), CDec(TextNum01.Text))
            Else
                ' With direct input the typed value is taken as the torque without any change.
                m_decLoadTorque = CDec(TextNum03.Text)
            End If

        Catch ex As Exception
            ' A conversion failure gets the same message as an oversized result and returns False,
            ' so OK stays disabled.
            Call Library.OutErrorLog(System.Reflection.MethodInfo.GetCurrentMethod().Name, ex)
            Call Library.MsgBox("ERR_R0086", ProgramNm)
            Return False
        End Try

        ' The unrounded value is checked against the torque box's own MaxValue before anything is
        ' written there.
        If m_decLoadTorque > TextNum03.MaxValue Then
            Call Library.MsgBox("ERR_R0086", ProgramNm)
            Return False
        End If

        ' The result is rounded to three decimals and formatted with at least one integer digit,
        ' so 0.5 is shown as "0.500".
        TextNum03.Text = clsCalc.CalcRound(m_decLoadTorque, 3).ToString("########0.000")

        Return True

    End Function

    ''' <summary>
    ''' 負荷トルク情報の設定処理
    ''' </summary>
    ''' <remarks>
    ''' The shown torque goes to strDispLoadTorque and the unrounded one to strLoadTorque, which
    ''' frmJALNOTIA1M06 takes as G_Num(11).
    ''' </remarks>
    Private Sub SetLoadTorqueInfo()
        Dim recInfo As New CDefCom.REC_LOADTORQUE

        Try
            With recInfo
                ' The codes are 1 for calculated and 2 for direct input. frmOMS1S12_Shown reads
                ' this code back to choose the radio button.
                .intCalcMethod = If(radCalc.Checked, 1, 2)
                .strMass = TextNum00.Text
                .strTurningRadius = TextNum01.Text
                .strCoefficientOfFriction = TextNum02.Text
                ' The display string uses the same rounding and format as the torque box.
                ' strLoadTorque keeps the full Decimal value.
                .strDispLoadTorque = New CCalc().CalcRound(m_decLoadTorque, 3).ToString("########0.000")
                .strLoadTorque = m_decLoadTorque.ToString
            End With

            CCalcData.GetInstance().AddLoadTorqueInfo(recInfo)

        Catch ex As Exception
            Call Library.OutErrorLog(System.Reflection.MethodInfo.GetCurrentMethod().Name, ex)
            ' The exception reaches btnClick, which shows it. The m_bMessage assignment and Close
            ' are then skipped, so the dialog stays open.
            Throw ex
        End Try

    End Sub

#End Region

    Private Sub frmOMS1S12_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Dim clsLib As CComLib = Nothing
        Dim recBase As ArrayList = Nothing
        Dim iCnt As Integer

        Try
            ' Closing by the window's close box asks the same question as Cancel while a result is
            ' pending.
            If m_bMessage = False Then
                If Me.btnCalc.Enabled = False Then
                    If Library.MsgBox("ERR_R0082", m_clsDispInfo.EndMsgTtl) = DialogResult.No Then
                        ' Cancelling the close also skips the handler removal below, so validation
                        ' stays active while the form remains open.
                        e.Cancel = True
                        Exit Sub
                    End If
                End If
            End If

            'テキスト入力制御解除
            clsLib = New CComLib()
            ' The same exact-type test as in InitInstance is used, so every handler pair that was
            ' attached is detached.
            recBase = clsLib.GetAllCtrl(Me)
            For iCnt = 0 To recBase.Count - 1
                If CType(recBase(iCnt), Control).GetType() Is GetType(ctlNumberBox) Then
                    RemoveHandler CType(recBase(iCnt), ctlNumberBox).Validating, AddressOf textNum_Validating
                    RemoveHandler CType(recBase(iCnt), ctlNumberBox).TextChanged, AddressOf textNum_TextChanged
                End If
            Next

        Catch ex As Exception
            ' An error here is shown and logged, but e.Cancel is not set, so the form still
            ' closes.
            MessageBox.Show(ex.Message, "OMS", _
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
            Call Library.OutErrorLog(System.Reflection.MethodInfo.GetCurrentMethod().Name, ex)
        End Try
    End Sub

End Class
