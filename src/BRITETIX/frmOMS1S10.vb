Imports System.ComponentModel

''' <summary>
''' 伝達機構計算画面。Works out the reduction ratio (pulley diameters or numbers of teeth) and the
''' moment of inertia of the transmission (two pulleys or gears and the belt, in 10^-4 kg·m² on the
''' motor side), and hands them with the efficiency to CCalcData.AddTransMechInfo for the mechanism
''' screens. OK is enabled only after a successful Calculation, and any later edit disables it again.
''' </summary>
Public Class frmOMS1S10
    Inherits BaseForm

    'Control 格納配列
    Private m_btnCtrl() As Button

    ''' <summary>
    ''' ボタン情報
    ''' </summary>
    Private m_recBtnCtrl() As CDefCom.REC_BTN = Nothing

    'ラベル格納配列（項目名 500～511、単位 512～523）
    Private m_lblTtl() As Label
    ''' <summary>
    ''' m_lblTtl and m_lblTani are filled in InitInstance in matching order. Element k of each array
    ''' therefore takes the caption whose number is k above the first number of its range in
    ''' SetLabel.
    ''' </summary>
    Private m_lblTani() As Label

    '確認画面表示フラグ
    Private m_bMessage As Boolean = False

    'キャンセルフラグ
    Private m_bCancel As Boolean = False

    'プーリー質量（計算に使用した値）
    Private m_decMass1 As Decimal = 0
    ''' <summary>
    ''' GetTransMechValue sets these on each Calculation. In mass mode they hold the typed masses,
    ''' and in density mode the unrounded masses it works out. OK is enabled only after a
    ''' Calculation and any later edit disables it, so the masses SetTransMechInfo stores come from
    ''' the run that enabled OK.
    ''' </summary>
    Private m_decMass2 As Decimal = 0

#Region "プロパティ"
    ''' <summary>
    ''' True when the screen was left without OK, so the caller keeps its figures as they were.
    ''' </summary>
    Public ReadOnly Property Cancel() As Boolean
        Get
            ' Only OK sets this to False. Cancel, and closing by the close box, set it to True; it
            ' reads False before the form is closed.
            Return m_bCancel
        End Get
    End Property
#End Region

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
                ' The font is changed only for the two Chinese modes; every other mode keeps the
                ' designer font.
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
                Me.Icon = New System.Drawing.Icon(IO.Path.Combine(SharedValues.ImageFilePath, "OM.ico"))
            End If
            ' Cancel clears this flag again. OK leaves it as set here.
            ApplicationEnd = False

            ' This call must come after m_clsDispInfo is set, because SetBtnImage and SetLabel
            ' read the display definitions through it.
            InitInstance()
        Catch ex As Exception
            ' A failure anywhere in construction, including the rethrows from InitInstance and its
            ' helpers, closes the connection, shows and logs the error, then ends the whole
            ' application.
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

            ' The order of this list is the order of the caption numbers. Moving a label here
            ' moves which caption it receives.
            m_lblTtl = New Label() {lblTtl00, lblTtl01, lblTtl02, lblTtl03, lblTtl04, lblTtl05, _
                                    lblTtl06, lblTtl07, lblTtl08, lblTtl09, lblTtl10, lblTtl11}
            m_lblTani = New Label() {lblTani00, lblTani01, lblTani02, lblTani03, lblTani04, lblTani05, _
                                     lblTani06, lblTani07, lblTani08, lblTani09, lblTani10, lblTani11}

            '効率の初期値（伝達機構画面の効率）
            TextNum09.DefaultValue = CDefCom.TRANSMECH_EFFCIENCY.ToString

            'ボタン設定
            Call SetBtnCtrl()

            'ラベル設定
            Call SetLabel()

            'テキスト入力制御追加
            clsLib = New CComLib()
            recCtrl = clsLib.GetAllCtrl(Me)
            For iCnt = 0 To recCtrl.Count - 1
                ' The test matches the exact type, so a control derived from ctlNumberBox gets
                ' neither handler. The same test in FormClosing removes exactly the handlers added
                ' here.
                If CType(recCtrl(iCnt), Control).GetType() Is GetType(ctlNumberBox) Then
                    AddHandler CType(recCtrl(iCnt), ctlNumberBox).Validating, AddressOf textNum_Validating
                    AddHandler CType(recCtrl(iCnt), ctlNumberBox).TextChanged, AddressOf textNum_TextChanged
                End If
            Next

        Catch ex As Exception
            Call Library.OutErrorLog(System.Reflection.MethodInfo.GetCurrentMethod().Name, ex)
            ' Each helper logs and rethrows, so the constructor's handler logs the error a second
            ' time before ending the application.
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

            ' With no buttons found this makes an empty array, and no handler is attached.
            ReDim m_btnCtrl(recCtrlBtn.Count - 1)
            For iCnt = 0 To m_btnCtrl.Length - 1
                m_btnCtrl(iCnt) = CType(recCtrlBtn(iCnt), Button)
            Next

            ' After sorting by TabIndex the order is btnCalc (101), btnOK (102), btnBack (103), and
            ' btnClick picks its action from this position.
            btnSort = New CTabindexCompare(0)
            Array.Sort(m_btnCtrl, btnSort)
            For iCnt = 0 To m_btnCtrl.Length - 1
                ' Every button shares btnClick, which tells the buttons apart only by their
                ' position in this sorted array.
                AddHandler m_btnCtrl(iCnt).Click, AddressOf btnClick
            Next

            ' The captions must be set after the sort, because the definitions are paired with the
            ' sorted positions.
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
            recDispBtnInfo = m_clsDispInfo.GetBtn("frmOMS1S10")

            ' The array grows by one per definition and ends with exactly as many entries as
            ' GetBtn returned. Entry k is tied to sorted button k through intBtnIdx and
            ' strBtnName.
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
                    .strBtnName = m_btnCtrl(iCnt).Name
                    .intBtnIdx = iCnt
                    .intImageIdx = -1
                End With
            Next

            ' Only the first m_recBtnCtrl.Length buttons get a new caption.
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
        Dim strNum As String = String.Empty
        Dim iCnt As Integer

        Try
            'ラベル
            recDispLblInfo = m_clsDispInfo.GetLbl("frmOMS1S10", "ラベル")
            For iCnt = 0 To recDispLblInfo.Count - 1
                strDisp = CType(recDispLblInfo(iCnt), CDefCom.REC_LBL).strDispName
                strNum = CType(recDispLblInfo(iCnt), CDefCom.REC_LBL).strNum
                ' 500 to 511 name the twelve input boxes in TextNum order and 512 to 523 give their
                ' units in the same order.
                Select Case strNum
                    ' The index is the label number minus the range start. A title numbered 503
                    ' goes to element 503 − 500 = 3, which is lblTtl03, and a unit numbered 515
                    ' goes to element 515 − 512 = 3, which is lblTani03.
                    Case S_MGamen_OMS1S10_PULLEY1_CHOKEI_TTL To S_MGamen_OMS1S10_PULLEY2_TEETH_TTL
                        m_lblTtl(CInt(strNum) - CInt(S_MGamen_OMS1S10_PULLEY1_CHOKEI_TTL)).Text = strDisp
                    Case S_MGamen_OMS1S10_PULLEY1_CHOKEI_TANI To S_MGamen_OMS1S10_PULLEY2_TEETH_TANI
                        m_lblTani(CInt(strNum) - CInt(S_MGamen_OMS1S10_PULLEY1_CHOKEI_TANI)).Text = strDisp
                    Case S_MGamen_OMS1S10_INERTIA_TTL
                        lblInertiaTtl.Text = strDisp
                    Case S_MGamen_OMS1S10_MOMENT_MESSAGE
                        ' Any number outside these cases is ignored, and its label keeps the
                        ' designer text.
                        lblMessage.Text = strDisp
                End Select
            Next

            'グループボックス
            recDispLblInfo = m_clsDispInfo.GetLbl("frmOMS1S10", "グループボックス")
            For iCnt = 0 To recDispLblInfo.Count - 1
                strDisp = CType(recDispLblInfo(iCnt), CDefCom.REC_LBL).strDispName
                ' Only the four group box numbers below are used; any other number is skipped.
                Select Case CType(recDispLblInfo(iCnt), CDefCom.REC_LBL).strNum
                    Case S_MGamen_OMS1S10_CALC1_GRP_TTL
                        grpCalc1.Text = strDisp
                    Case S_MGamen_OMS1S10_CALC2_GRP_TTL
                        grpCalc2.Text = strDisp
                    Case S_MGamen_OMS1S10_INERTIA_GRP_TTL
                        grpInertia.Text = strDisp
                    Case S_MGamen_OMS1S10_REDUCTION_RATIO_GRP_TTLI
                        grpReducation.Text = strDisp
                End Select
            Next

            'ラジオボタン
            recDispLblInfo = m_clsDispInfo.GetLbl("frmOMS1S10", "ラジオボタン")
            For iCnt = 0 To recDispLblInfo.Count - 1
                strDisp = CType(recDispLblInfo(iCnt), CDefCom.REC_LBL).strDispName
                ' Radio captions follow the same pattern, and unknown numbers leave the designer
                ' text.
                Select Case CType(recDispLblInfo(iCnt), CDefCom.REC_LBL).strNum
                    Case S_MGamen_OMS1S10_MASS_RDO_TTL
                        radMass.Text = strDisp
                    Case S_MGamen_OMS1S10_DENSITY_RDO_TTL
                        radDensity.Text = strDisp
                    Case S_MGamen_OMS1S10_SIZE_REDUCTION_SPEED_RDO_TTL
                        radDiameter.Text = strDisp
                    Case S_MGamen_OMS1S10_TEETH_DECELERATION_RDO_TTL
                        radTeeth.Text = strDisp
                End Select
            Next

        Catch ex As Exception
            Call Library.OutErrorLog(System.Reflection.MethodInfo.GetCurrentMethod().Name, ex)
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' 画面INITIALIZE処理
    ''' </summary>
    Private Sub Me_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            '材質から密度を設定
            TextNum04.Text = cboMaterial1.Value
            TextNum05.Text = cboMaterial2.Value

        Catch ex As Exception
            Call Library.CloseDBConnection()
            MessageBox.Show(ex.Message, "OMS", _
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
            Call Library.OutErrorLog(System.Reflection.MethodInfo.GetCurrentMethod().Name, ex)
            End
        End Try
    End Sub

    ''' <summary>
    ''' 画面SHOWN時処理
    ''' </summary>
    Private Sub frmOMS1S10_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim arlTransMech As ArrayList = Nothing

        Try
            ' Only the first record in the list is read and shown.
            arlTransMech = CCalcData.GetInstance().TransMechInfo

            ' A stored record is shown again as it was accepted; otherwise the designer defaults
            ' stay.
            If arlTransMech IsNot Nothing Then
                Call DispTransMechInfo(CType(arlTransMech(0), CDefCom.REC_TRANSMISSION_MECHANISM))
            End If

            ' CtrlMode runs after the restore so that the enabled and read-only states match the
            ' restored radios and materials.
            Call CtrlMode()

            'ボタン制御
            Me.btnCalc.Enabled = True
            ' The restore writes boxes and radios whose handlers also change these buttons.
            ' Setting the buttons last means a restored record still needs a fresh Calculation
            ' before OK.
            Me.btnOK.Enabled = False

        Catch ex As Exception
            MessageBox.Show(ex.Message, "OMS", _
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
            Call Library.OutErrorLog(System.Reflection.MethodInfo.GetCurrentMethod().Name, ex)
        End Try

    End Sub

    ''' <summary>
    ''' 伝達機構情報の表示処理
    ''' </summary>
    Private Sub DispTransMechInfo(ByVal recInfo As CDefCom.REC_TRANSMISSION_MECHANISM)

        Try
            With recInfo
                ' A method code of 2 selects density (or teeth); any other value selects mass (or
                ' diameter). Checking a radio raises radMode_CheckedChanged.
                radDensity.Checked = (.intMethod1 = 2)
                radMass.Checked = Not radDensity.Checked
                radTeeth.Checked = (.intMethod2 = 2)
                radDiameter.Checked = Not radTeeth.Checked

                ' The material goes first, because choosing it rewrites the density box.
                If .intMaterialDensityIdx1 >= 0 AndAlso .intMaterialDensityIdx1 < cboMaterial1.Items.Count Then
                    ' An index outside the list is skipped and the combo keeps its choice. Setting
                    ' the index raises cboMaterial_SelectedValueChanged, which writes that
                    ' material's density; the stored density written below then replaces it.
                    cboMaterial1.SelectedIndex = .intMaterialDensityIdx1
                End If
                If .intMaterialDensityIdx2 >= 0 AndAlso .intMaterialDensityIdx2 < cboMaterial2.Items.Count Then
                    cboMaterial2.SelectedIndex = .intMaterialDensityIdx2
                End If

                TextNum00.Text = .strPulleyDiameter1
                TextNum01.Text = .strPulleyDiameter2
                TextNum02.Text = .strPulleyThickness1
                TextNum03.Text = .strPulleyThickness2
                TextNum04.Text = .strMaterialDensity1
                TextNum05.Text = .strMaterialDensity2
                ' In density mode these are the masses worked out and rounded by the last accepted
                ' Calculation.
                TextNum06.Text = .strPulleyMass1
                TextNum07.Text = .strPulleyMass2
                TextNum08.Text = .strBeltMass
                TextNum09.Text = .strEfficiency
                TextNum10.Text = .strTeethNum1
                TextNum11.Text = .strTeethNum2

                ' The saved results are shown, but OK stays disabled until Calculation runs again.
                lblInertia.Text = .strInertia
                lblReducation.Text = .strReducationRatio
            End With

        Catch ex As Exception
            Call Library.OutErrorLog(System.Reflection.MethodInfo.GetCurrentMethod().Name, ex)
            Throw ex
        End Try

    End Sub

#End Region

#Region "イベント"

    ''' <summary>
    ''' 入力制御処理
    ''' </summary>
    ''' <remarks>
    ''' Mass mode takes the pulley masses as typed; density mode takes thickness and material and
    ''' shows the masses it works out. The teeth boxes are used only when the ratio comes from the
    ''' numbers of teeth.
    ''' </remarks>
    Private Sub CtrlMode()

        Try
            ' In mass mode the thickness, material and density inputs are disabled.
            TextNum02.Enabled = radDensity.Checked
            TextNum03.Enabled = radDensity.Checked
            cboMaterial1.Enabled = radDensity.Checked
            cboMaterial2.Enabled = radDensity.Checked
            TextNum04.Enabled = radDensity.Checked
            TextNum05.Enabled = radDensity.Checked
            If radDensity.Checked Then
                ' A listed material fixes the density; only "other" lets it be typed.
                TextCtrlReadnly(TextNum04, Not cboMaterial1.Text.Equals(CDefCom.p_strZaisitu_Sonota))
                TextCtrlReadnly(TextNum05, Not cboMaterial2.Text.Equals(CDefCom.p_strZaisitu_Sonota))
            End If
            ' The mass boxes get True in density mode, where GetTransMechValue writes the computed
            ' masses into them, and False in mass mode, where they are typed.
            TextCtrlReadnly(TextNum06, radDensity.Checked)
            TextCtrlReadnly(TextNum07, radDensity.Checked)

            TextNum10.Enabled = radTeeth.Checked
            TextNum11.Enabled = radTeeth.Checked

        Catch ex As Exception
            Call Library.OutErrorLog(System.Reflection.MethodInfo.GetCurrentMethod().Name, ex)
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Switching a pair raises this for both the radio that clears and the one that sets, so
    ''' CtrlMode runs twice. Either way, a mode change forces a new Calculation.
    ''' </summary>
    Private Sub radMode_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles radMass.CheckedChanged, radDensity.CheckedChanged, radDiameter.CheckedChanged, radTeeth.CheckedChanged

        Try
            Call CtrlMode()

            Me.btnCalc.Enabled = True
            Me.btnOK.Enabled = False

        Catch ex As Exception
            MessageBox.Show(ex.Message, "OMS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Call Library.OutErrorLog(System.Reflection.MethodInfo.GetCurrentMethod().Name, ex)
        End Try

    End Sub

    Private Sub cboMaterial_SelectedValueChanged(ByVal sender As Object, ByVal e As EventArgs) _
        Handles cboMaterial1.SelectedValueChanged, cboMaterial2.SelectedValueChanged

        Dim txtDensity As ctlNumberBox = Nothing

        Try
            ' Any sender other than cboMaterial1 is treated as cboMaterial2.
            If sender Is cboMaterial1 Then
                txtDensity = TextNum04
            Else
                txtDensity = TextNum05
            End If

            ' A listed material copies its density into the box and locks it; "other" unlocks the
            ' box and keeps what is there.
            If Not CType(sender, ctlComboBox).Text.Equals(CDefCom.p_strZaisitu_Sonota) Then
                ' Writing the box also raises textNum_TextChanged.
                txtDensity.Text = CType(sender, ctlComboBox).Value
                ' Outside density mode the box is only refilled. CtrlMode sets its lock when
                ' density mode is chosen.
                If radDensity.Checked Then TextCtrlReadnly(txtDensity, True)
            Else
                If radDensity.Checked Then TextCtrlReadnly(txtDensity, False)
            End If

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

            If FindErrorControl(sender) = False Then
                CType(sender, ctlNumberBox).BackColor = CST_COLOR_ERRORFOCUS
                p_bValidate = True
                ' With Cancel set, focus stays in the coloured box until its value passes
                ' FindErrorControl.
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
                    ' A False result stops before any calculation, and the buttons stay as they
                    ' were.
                    If Not FindErrorControl(Nothing) Then
                        Exit Sub
                    End If

                    ' On failure, GetTransMechValue has already cleared both result labels, and OK
                    ' stays disabled.
                    If Not GetTransMechValue() Then
                        Exit Sub
                    End If

                    ' This must follow GetTransMechValue. The TextChanged it triggers disables OK,
                    ' and these lines then turn it back on.
                    Me.btnCalc.Enabled = False
                    Me.btnOK.Enabled = True
                    Me.btnOK.Focus()

                Case 1  'OK
                    '伝達機構情報の設定処理
                    Call SetTransMechInfo()

                    m_bCancel = False
                    ' Setting m_bMessage makes FormClosing skip its prompt and keep the m_bCancel
                    ' set here.
                    m_bMessage = True
                    Me.Close()

                Case 2  'キャンセル
                    ' A result that was calculated but not accepted asks before it is dropped.
                    If Me.btnCalc.Enabled = False Then
                        ' Answering No keeps the form open with the result still pending.
                        If Library.MsgBox("ERR_R0082", m_clsDispInfo.EndMsgTtl) = DialogResult.No Then
                            Exit Sub
                        End If
                    End If

                    m_bCancel = True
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
    ''' 減速比・慣性モーメント計算処理
    ''' </summary>
    ''' <returns>True: 計算できた</returns>
    ''' <remarks>
    ''' Ratio i = D2/D1 (or Z2/Z1). Inertia J = m1·D1²/8 + m2·D2²/8/i² + mb·D1²/4 in 10^-4 kg·m²,
    ''' where in density mode m = ρ·π·D²/4·t. A result that does not fit the display stops with
    ''' ERR_R0086.
    ''' </remarks>
    Private Function GetTransMechValue() As Boolean

        Dim clsCalc As New CCalc
        Dim decRatio As Decimal
        Dim decInertia As Decimal

        Try
            ' The labels are cleared first, so any failure below leaves no old result on screen.
            lblInertia.Text = String.Empty
            lblReducation.Text = String.Empty

            '減速比
            If radDiameter.Checked Then
                ' The arguments go larger pulley first (TextNum01, then TextNum00), matching i =
                ' D2/D1. The teeth call uses TextNum11, then TextNum10.
                decRatio = clsCalc.CalcReduction_Diameter(CDec(TextNum01.Text), CDec(TextNum00.Text))
            Else
                decRatio = clsCalc.CalcReduction_Teeth(CDec(TextNum11.Text), CDec(TextNum10.Text))
            End If

            '慣性モーメント
            If radMass.Checked Then
                m_decMass1 = CDec(TextNum06.Text)
                m_decMass2 = CDec(TextNum07.Text)
                decInertia = clsCalc.CalcLoadInertia_Mass(m_decMass1, CDec(TextNum00.Text), m_decMass2, _
                                                          CDec(TextNum01.Text), decRatio, CDec(TextNum08.Text))
            Else
                m_decMass1 = clsCalc.CalcLoadInertia_DensityMass(CDec(TextNum00.Text), CDec(TextNum04.Text), CDec(TextNum02.Text))
                m_decMass2 = clsCalc.CalcLoadInertia_DensityMass(CDec(TextNum01.Text), CDec(TextNum05.Text), CDec(TextNum03.Text))
                ' The boxes show masses rounded to three places, while the unrounded values feed
                ' the inertia and are kept in the fields.
                TextNum06.Text = clsCalc.CalcRound(m_decMass1, 3).ToString
                TextNum07.Text = clsCalc.CalcRound(m_decMass2, 3).ToString
                decInertia = clsCalc.CalcLoadInertia_Density(m_decMass1, m_decMass2, CDec(TextNum00.Text), _
                                                             CDec(TextNum01.Text), CDec(TextNum08.Text), decRatio)
            End If

        Catch ex As Exception
            ' A value too large for Decimal arrives here as an overflow.
            Call Library.OutErrorLog(System.Reflection.MethodInfo.GetCurrentMethod().Name, ex)
            ' Every exception in the block ends here with the same message, including a failed
            ' text conversion.
            Call Library.MsgBox("ERR_R0086", ProgramNm)
            Return False
        End Try

        ' The limit fits the nine integer digits of the display format.
        If decInertia > 999999999.999D OrElse decRatio > 999999999.999D Then
            ' With a ratio of 1,234,567,890 the check fails. The message appears, both labels stay
            ' empty and OK stays disabled.
            Call Library.MsgBox("ERR_R0086", ProgramNm)
            Return False
        End If

        ' The format gives at least one integer digit and exactly three decimals, so 0.5 shows as
        ' 0.500.
        lblInertia.Text = clsCalc.CalcRound(decInertia, 3).ToString("########0.000")
        lblReducation.Text = clsCalc.CalcRound(decRatio, 3).ToString("########0.000")

        Return True

    End Function

    ''' <summary>
    ''' 伝達機構情報の設定処理
    ''' </summary>
    ''' <remarks>
    ''' The record keeps the inputs for the next visit and the saved file, and the accepted ratio,
    ''' efficiency and inertia, which the load, inertia and speed formulas of the mechanism screens
    ''' read when the transmission is equipped.
    ''' </remarks>
    Private Sub SetTransMechInfo()
        Dim clsCalc As New CCalc
        Dim recInfo As New CDefCom.REC_TRANSMISSION_MECHANISM

        Try
            With recInfo
                ' The codes here are 1 for mass or diameter and 2 otherwise, matching the test for
                ' 2 in DispTransMechInfo.
                .intMethod1 = If(radMass.Checked, 1, 2)
                .intMethod2 = If(radDiameter.Checked, 1, 2)
                .strPulleyDiameter1 = TextNum00.Text
                .strPulleyDiameter2 = TextNum01.Text
                .strPulleyThickness1 = TextNum02.Text
                .strPulleyThickness2 = TextNum03.Text
                ' An index of -1 (no selection) is stored as is; DispTransMechInfo skips it when
                ' restoring.
                .intMaterialDensityIdx1 = cboMaterial1.SelectedIndex
                .strMaterialDensity1 = TextNum04.Text
                .intMaterialDensityIdx2 = cboMaterial2.SelectedIndex
                .strMaterialDensity2 = TextNum05.Text
                ' The masses come from the fields, not the boxes. In density mode they equal the
                ' rounded text shown, and in mass mode they are the typed values rounded to three
                ' places.
                .strPulleyMass1 = clsCalc.CalcRound(m_decMass1, 3).ToString
                .strPulleyMass2 = clsCalc.CalcRound(m_decMass2, 3).ToString
                .strBeltMass = TextNum08.Text
                .strEfficiency = TextNum09.Text
                .strTeethNum1 = TextNum10.Text
                .strTeethNum2 = TextNum11.Text
                ' The labels already hold the display format, so the stored strings match what was
                ' shown when OK was pressed.
                .strInertia = lblInertia.Text
                .strReducationRatio = lblReducation.Text
            End With

            ' frmOMS1S10_Shown reads the first record of TransMechInfo back on the next visit.
            CCalcData.GetInstance().AddTransMechInfo(recInfo)

        Catch ex As Exception
            Call Library.OutErrorLog(System.Reflection.MethodInfo.GetCurrentMethod().Name, ex)
            Throw ex
        End Try

    End Sub

#End Region

    ''' <summary>
    ''' This runs for every close: after OK, after Cancel, and from the close box.
    ''' </summary>
    Private Sub frmOMS1S10_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Dim clsLib As CComLib = Nothing
        Dim recBase As ArrayList = Nothing
        Dim iCnt As Integer

        Try
            ' Closing by the window's close box counts as Cancel, and asks first while a result is
            ' pending.
            If m_bMessage = False Then
                If Me.btnCalc.Enabled = False Then
                    If Library.MsgBox("ERR_R0082", m_clsDispInfo.EndMsgTtl) = DialogResult.No Then
                        ' The close is refused, the form stays open and all handlers stay
                        ' attached.
                        e.Cancel = True
                        Exit Sub
                    End If
                End If
                m_bCancel = True
            End If

            'テキスト入力制御解除
            clsLib = New CComLib()
            recBase = clsLib.GetAllCtrl(Me)
            For iCnt = 0 To recBase.Count - 1
                ' Once the handlers are removed, neither validation nor TextChanged runs for these
                ' boxes while the form closes.
                If CType(recBase(iCnt), Control).GetType() Is GetType(ctlNumberBox) Then
                    RemoveHandler CType(recBase(iCnt), ctlNumberBox).Validating, AddressOf textNum_Validating
                    RemoveHandler CType(recBase(iCnt), ctlNumberBox).TextChanged, AddressOf textNum_TextChanged
                End If
            Next

        Catch ex As Exception
            MessageBox.Show(ex.Message, "OMS", _
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
            Call Library.OutErrorLog(System.Reflection.MethodInfo.GetCurrentMethod().Name, ex)
        End Try
    End Sub

End Class
