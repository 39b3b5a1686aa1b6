' Builds and runs a roll-calculation input screen. It copies numeric entries into the shared G_Num
' array, computes a load torque and a moment of inertia from them, and shows both results live.
' When the transmission option is on, both results are divided through the first transmission
' record held by the CCalcData singleton. Edits, radio switches and material changes all follow
' one path: SetStructureData copies box values into G_Num, G_Option is updated, then
' DispRollTokusei recomputes through GetLoadValue and GetInertiaValue. The "next" button reruns
' those calculations with error checking, colours any failing inputs and, on success, opens
' frmOMS1S01 modally. When SharedValues.ShowOnReadCSV is set, Me_Load fills the screen from G_Num
' and opens that form at once.
Imports System.Math
Imports System.IO
Imports System.ComponentModel
Imports Microsoft.VisualBasic
Imports System.Windows.Forms

''' <summary>
''' Captions, button texts and the picture come from CDisplayInfo under the key "frmOMS1M05", which
''' every lookup in the class passes.
''' </summary>
Public Class frmOMS1M05

#Region " 宣言 "

    '数値入力要素の最大インデックス
    Const LC_TblCNT As Integer = 13
    ''' <summary>
    ''' Buttons on this form, sorted by TabIndex in SetBtnCtrl; btnClick dispatches on a button's
    ''' position in this array.
    ''' </summary>
    Private m_btnCtrl() As Button    'ボタン格納用
    ''' <summary>
    ''' One record per button, built in SetBtnImage. Entry idx describes m_btnCtrl(idx) at the same
    ''' position.
    ''' </summary>
    Private m_recBtnCtrl() As REC_BTN  'ボタンテーブル構造体

#End Region


    ''' <summary>
    ''' Builds the form, then runs InitInstance. Any failure during construction closes the database
    ''' connection, shows the message, logs it and ends the whole application with End.
    ''' </summary>
    Public Sub New()

        Dim clslib As CComLib = Nothing

        Try
            ' この呼び出しは、Windows フォーム デザイナで必要です。
            InitializeComponent()

            ' InitializeComponent() 呼び出しの後で初期化を追加します。
            PictureBox1.Controls.Add(Label10)
            ' Label10 and Label20 are reparented into PictureBox1 so they sit on the picture
            ' instead of on the form.
            PictureBox1.Controls.Add(Label20)
            ' A child's Location is relative to its parent, so PictureBox1's offset is subtracted
            ' to keep the label at the same spot on screen. For example, a label at (150, 90) over
            ' a picture box at (100, 40) becomes (50, 50).
            Label10.Location = New Point(Label10.Location.X - PictureBox1.Location.X, Label10.Location.Y - PictureBox1.Location.Y)
            Label20.Location = New Point(Label20.Location.X - PictureBox1.Location.X, Label20.Location.Y - PictureBox1.Location.Y)

            '中国語表示時のフォント設定 --- Start
            If SharedValues.Language_Mode = SharedValues.LANGUAGE.Chinese_Hantai OrElse SharedValues.Language_Mode = SharedValues.LANGUAGE.Chinese_Kantai Then
                ' Only the two Chinese language modes change the font; every other language keeps
                ' the designer font.
                clslib = New CComLib()
                ' The font name depends on SharedValues.OSVersion: Windows XP gets one face and
                ' any other OS gets the other.
                If SharedValues.OSVersion = SharedValues.OS.WindowsXP Then
                    clslib.SetFontName(Me, "SimHei")
                Else
                    clslib.SetFontName(Me, "SimSun-ExtB")
                End If
            End If
            '中国語表示時のフォント設定 --- End

            m_clsDispInfo = CDisplayInfo.GetInstance()

            ' The icon is optional. If OM.ico is missing from SharedValues.ImageFilePath, the
            ' default form icon stays.
            If File.Exists(Path.Combine(SharedValues.ImageFilePath, "OM.ico")) Then
                Me.Icon = New System.Drawing.Icon(Path.Combine(SharedValues.ImageFilePath, "OM.ico"))
            End If

            ' Runs after m_clsDispInfo is assigned, because every step inside InitInstance reads
            ' display data from it.
            InitInstance()

        Catch ex As Exception

            ' Because construction failed, the database connection is closed before the process is
            ' terminated.
            CloseDBConnection()
            MessageBox.Show(ex.Message, "OMS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            End
        Finally

        End Try

    End Sub

    '****************************************************************************
    '* Name      :   InitInstance()
    '* Content   :   処理に必要な情報の初期化
    '* Arguments :   None
    '* Returns   :   None
    '****************************************************************************
    Private Sub InitInstance()

        ' Order matters: SetBtnCtrl must fill m_btnCtrl before anything indexes it. Exceptions are
        ' rethrown to the constructor, which ends the application.
        Try
            'メニュー
            SetMenu("frmOMS1M05")

            '画像
            SetImage()

            'ボタンコントロールの設定
            SetBtnCtrl()

            'ラベル
            SetLabel()

        Catch ex As Exception
            Throw ex

        Finally

        End Try

    End Sub

    '****************************************************************************
    '* Name      :   SetImage()
    '* Content   :   画像の表示。
    '* Arguments :   None
    '* Returns   :   None
    '****************************************************************************
    Private Sub SetImage()

        ' Shows only the first image record for this form. A blank name or a file missing on disk
        ' leaves PictureBox1 without an image and raises no error.
        Dim clsImg As ArrayList = Nothing

        Try
            ' The code reads element 0 directly, so GetImage is expected to return at least one
            ' record.
            clsImg = m_clsDispInfo.GetImage("frmOMS1M05")

            If Not (CType(clsImg(0), REC_IMG)).strImageName.Trim.Equals(String.Empty) Then
                If File.Exists((CType(clsImg(0), REC_IMG)).strImageName) Then
                    PictureBox1.Image = Image.FromFile((CType(clsImg(0), REC_IMG)).strImageName)
                End If
            End If

        Catch ex As Exception
            Throw ex

        Finally

        End Try

    End Sub

    '****************************************************************************
    '* Name      :   SetBtnCtrl()
    '* Content   :   ボタンコントロールの設定
    '* Arguments :   None
    '* Returns   :   None
    '****************************************************************************
    Private Sub SetBtnCtrl()

        ' Collects every Button on the form through CComLib.GetCtrl, orders them by tab index,
        ' wires each to btnClick, then sets their captions.
        Dim clsBtn As ArrayList = Nothing ''ボタン テーブル移送用配列
        Dim clsComparer As IComparer = Nothing 'タブインデックスソート用
        Dim clslib As CComLib = Nothing
        Dim i As Integer

        Try
            clslib = New CComLib()

            '初期化
            clsBtn = clslib.GetCtrl(Me, CComLib.ENUM_CTRL_TYPE.CTRL_BTN)

            ' The array is sized to the number of buttons found. When no buttons are found, this
            ' gives an empty array.
            ReDim m_btnCtrl(clsBtn.Count - 1)
            For i = 0 To m_btnCtrl.Length - 1
                m_btnCtrl(i) = New Button
                m_btnCtrl(i) = CType(clsBtn.Item(i), Button)
            Next

            'タブインデックス順にソート
            clsComparer = New CTabindexCompare(0)
            ' After sorting, array position equals tab order. btnClick's Case 0 to 3 and the
            ' caption pairing in SetBtnImage both depend on this order.
            Array.Sort(m_btnCtrl, clsComparer)

            'イベント定義
            For i = 0 To m_btnCtrl.Length - 1
                ' All buttons share one handler, which finds the clicked button's position with
                ' Array.IndexOf.
                AddHandler m_btnCtrl(i).Click, AddressOf btnClick
            Next

            'ボタンイメージの設定
            SetBtnImage()

        Catch ex As Exception
            Throw ex
        Finally
            ' Only drops the local references. The buttons themselves stay in m_btnCtrl.
            If Not clsBtn Is Nothing Then
                clsBtn = Nothing
            End If
            If Not clsComparer Is Nothing Then
                clsComparer = Nothing
            End If
            If Not clslib Is Nothing Then
                clslib = Nothing
            End If

        End Try

    End Sub

    '****************************************************************************
    '* Name      :   SetBtnImage()
    '* Content   :   ボタンイメージの設定。
    '* Arguments :   None
    '* Returns   :   None
    '****************************************************************************
    Private Sub SetBtnImage()

        ' Builds m_recBtnCtrl from the button records for this form and sets each sorted button's
        ' Text from the record at the same position.
        Dim strDispName As String = String.Empty
        Dim clsBtn As ArrayList = Nothing
        Dim idx As Integer

        Try
            clsBtn = m_clsDispInfo.GetBtn("frmOMS1M05")

            ' The array grows by one slot per record. ReDim Preserve keeps the entries already
            ' filled. Record idx is paired with m_btnCtrl(idx), so the record list is expected to
            ' be no longer than the button array.
            For idx = 0 To clsBtn.Count - 1
                If idx = 0 Then
                    ReDim m_recBtnCtrl(idx)
                Else
                    ReDim Preserve m_recBtnCtrl(idx)
                End If

                m_recBtnCtrl(idx).strNum = (CType(clsBtn(idx), REC_BTN)).strNum
                m_recBtnCtrl(idx).strImageName = String.Empty
                m_recBtnCtrl(idx).strDispName = (CType(clsBtn(idx), REC_BTN)).strDispName
                m_recBtnCtrl(idx).strBtnName = m_btnCtrl(idx).Name
                ' Image fields stay unset here: an empty name and an index of -1.
                m_recBtnCtrl(idx).intBtnIdx = idx
                m_recBtnCtrl(idx).intImageIdx = -1

            Next

            ' Captions are applied in a second pass, walking the records in tab order.
            For idx = 0 To m_recBtnCtrl.Length - 1
                m_btnCtrl(idx).Text = m_recBtnCtrl(idx).strDispName
            Next

        Catch ex As Exception
            Throw ex

        Finally

        End Try

    End Sub

    '****************************************************************************
    '* Name      :   SetLabel()
    '* Content   :   ラベルの表示。
    '* Arguments :   None
    '* Returns   :   None
    '****************************************************************************
    Private Sub SetLabel()

        ' Fetches captions for three control categories: labels, group boxes and radio buttons.
        ' Each record's strNum is mapped to one fixed control. A code with no Case here is
        ' ignored, and a control whose code never arrives keeps its designer text.
        Dim strDispName As String = String.Empty
        Dim clsLbl As ArrayList = Nothing
        Dim idx As Integer
        Dim clsLblInfo As REC_LBL

        Try
            ' ラベル
            clsLbl = m_clsDispInfo.GetLbl("frmOMS1M05", "ラベル")
            ' Records can arrive in any order, because each one is matched by its code, not by its
            ' position.
            For idx = 0 To clsLbl.Count - 1
                clsLblInfo = CType(clsLbl(idx), REC_LBL)
                strDispName = clsLblInfo.strDispName
                clsLblInfo = CType(clsLbl(idx), REC_LBL)

                Select Case clsLblInfo.strNum
                    Case "500"
                        lblName06.Text = strDispName
                    Case "501"
                        Label11.Text = strDispName
                    Case "502"
                        lblName07.Text = strDispName
                    Case "503"
                        Label12.Text = strDispName
                    Case "504"
                        lblName10.Text = strDispName
                    Case "505"
                        Label13.Text = strDispName
                    Case "506"
                        ' Label10 and Label20 are the labels placed on PictureBox1 by the
                        ' constructor.
                        Label10.Text = strDispName
                    Case "507"
                        Label9.Text = strDispName
                    Case "508"
                        lblName09.Text = strDispName
                    Case "509"
                        lblName08.Text = strDispName
                    Case "510"
                        Label26.Text = strDispName
                    Case "511"
                        Label17.Text = strDispName
                    Case "512"
                        lblName02.Text = strDispName
                    Case "513"
                        Label1.Text = strDispName
                    Case "514"
                        lblName03.Text = strDispName
                    Case "515"
                        Label2.Text = strDispName
                    Case "516"
                        lblName14.Text = strDispName
                    Case "517"
                        lblName11.Text = strDispName
                    Case "518"
                        Label14.Text = strDispName
                    Case "519"
                        Label3.Text = strDispName
                    Case "520"
                        Label15.Text = strDispName
                    Case "521"
                        Label5.Text = strDispName
                    Case "522"
                        Label7.Text = strDispName
                    Case "523"
                        Label8.Text = strDispName
                    Case "524"
                        lblName05.Text = strDispName
                    Case "525"
                        lblName17.Text = strDispName
                    Case "526"
                        lblName15.Text = strDispName
                    Case "527"
                        Label30.Text = strDispName
                    Case "528"
                        lblName16.Text = strDispName
                    Case "529"
                        Label31.Text = strDispName
                    Case "534"
                        lblCalcComment.Text = strDispName
                    Case "537"
                        Label6.Text = strDispName
                    Case "538"
                        Label20.Text = strDispName
                    Case "539"
                        lblLoadMessage.Text = strDispName
                End Select

            Next

            ' グループボックス
            clsLbl = Nothing
            ' The same lookup is repeated with the group-box category. Codes 530 and 531 are
            ' matched only in this pass.
            clsLbl = m_clsDispInfo.GetLbl("frmOMS1M05", "グループボックス")
            For idx = 0 To clsLbl.Count - 1
                clsLblInfo = CType(clsLbl(idx), REC_LBL)
                strDispName = clsLblInfo.strDispName
                clsLblInfo = CType(clsLbl(idx), REC_LBL)

                Select Case clsLblInfo.strNum
                    Case "530"
                        GroupBox1.Text = strDispName
                    Case "531"
                        GroupBox2.Text = strDispName
                End Select
            Next

            ' ラジオボタン
            clsLbl = Nothing
            ' Radio-button captions are looked up last. Codes 532, 533, 535 and 536 are matched
            ' only here.
            clsLbl = m_clsDispInfo.GetLbl("frmOMS1M05", "ラジオボタン")
            For idx = 0 To clsLbl.Count - 1
                clsLblInfo = CType(clsLbl(idx), REC_LBL)
                strDispName = clsLblInfo.strDispName
                clsLblInfo = CType(clsLbl(idx), REC_LBL)

                Select Case clsLblInfo.strNum
                    Case "532"
                        radDentatsu0.Text = strDispName
                    Case "533"
                        radDentatsu1.Text = strDispName
                    Case "535"
                        radMode1.Text = strDispName
                    Case "536"
                        radMode0.Text = strDispName
                End Select
            Next

        Catch ex As Exception
            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' When Opening is raised, SetDefaultValue is applied to G_Structure.
    ''' </summary>
    Private Sub Me_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Opening

        SetDefaultValue(G_Structure)

    End Sub

    ''' <summary>
    ''' Wires validation to every existing number box. Outside CSV mode it initialises the
    ''' calculation data; in CSV mode it loads the screen from the shared arrays and opens
    ''' frmOMS1S01 straight away.
    ''' </summary>
    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim objNcb As ctlNumberBox = Nothing
        Dim clsCalcData As CCalcData = Nothing
        Dim i As Integer

        'フォームイベント
        ApEndConfirmDelData = True

        'イベントデリゲート(数値)
        For i = 0 To LC_TblCNT
            ' textNum returns Nothing for indexes 0, 1 and 11, so those slots get no handler.
            objNcb = textNum(i)
            If Not objNcb Is Nothing Then
                AddHandler objNcb.Validating, AddressOf textNum_Validating
            End If
        Next i

        '初期化

        If Not (SharedValues.ShowOnReadCSV) Then
            ' Outside CSV mode, every part of the CCalcData singleton is reset, so no earlier
            ' transmission or other-inertia results carry into this screen.
            clsCalcData = CCalcData.GetInstance

            '伝動機構
            clsCalcData.InitTransMechInfo()

            'その他のイナーシャ
            clsCalcData.InitOtherInertiaInfo()

            '計算データ（円柱）
            clsCalcData.InitCylinderInfo()

            '計算データ（中空円柱）
            clsCalcData.InitHollowCylinderInfo()

            '計算データ（角柱）
            clsCalcData.InitRectanglInfo()

            '計算データ（直動機構）
            clsCalcData.InitLinearInfo()
        End If

        ' The material box is seeded from the combo's current value before either branch runs.
        textNum(6).Text = cboMaterial.Value
        '外部連動データ用設定
        If SharedValues.ShowOnReadCSV Then

            'テキストボックス
            For i = 0 To LC_TblCNT
                objNcb = textNum(i)
                If Not objNcb Is Nothing Then
                    ' In CSV mode the boxes are filled from G_Num. Validating exits early in this
                    ' mode, so no check runs while they are being filled.
                    objNcb.Text = G_Num(i)

                    ' The material combo is matched only when the box reports no error.
                    If String.IsNullOrEmpty(Trim(objNcb.ErrorDescription)) Then
                        '数値
                        Select Case i
                            Case 6
                                '材質
                                Dim D_Index As Integer = -1
                                ' Looks for the material whose sngDivision text equals the box
                                ' text exactly. A value that matches no material selects the
                                ' "other" entry, CDefCom.p_strZaisitu_Sonota.
                                For j As Integer = 0 To G_Material.Length - 1
                                    If G_Material(j).sngDivision.ToString().Equals(objNcb.Text) Then
                                        D_Index = j
                                        Exit For
                                    End If
                                Next
                                If D_Index = -1 Then
                                    cboMaterial.Text = CDefCom.p_strZaisitu_Sonota
                                Else
                                    cboMaterial.Text = G_Material(D_Index).strContents
                                End If

                            Case Else
                                '処理なし
                        End Select
                    End If
                End If
            Next i

            'オプション１（有）または（無）
            If G_Option(0) = 0 Then
                ' G_Option(0) decides the transmission radio and p_bDentatsu. Any non-zero value
                ' counts as "with transmission".
                radDentatsu0.Checked = True
                p_bDentatsu = False
            Else
                radDentatsu1.Checked = True
                p_bDentatsu = True
            End If

            'オプション２（単位面積重量）またはロール重量
            If G_Option(1) = 0 Then
                ' G_Option(1) = 0 checks radMode0. Any other value only clears radMode0 and leaves
                ' its partner's state to the radio group.
                radMode0.Checked = True
            Else
                radMode0.Checked = False
            End If

            '伝動機構表示
            DispInertiaReduction()

            'その他のイナーシャ表示
            DispOtherInertia()

            'ロール仕様の表示(画面表示も含む）
            DispRollTokusei()

            '保存フラグの設定
            G_blnSaveFLG = True


            ' In CSV mode the next screen opens modally at once, and this form waits here until it
            ' closes.
            Dim objFrm As New frmOMS1S01
            objFrm.ShowDialog()
            objFrm.Dispose()


            '戻るメニュークリック
            If SharedValues.BackMenu Then
                ' After the back menu, this form closes. ApplicationEnd is set to False first, so
                ' closing it does not end the application.
                Me.Visible = False
                ApplicationEnd = False
                Me.Close()
                Exit Sub
            End If

            '(終了メニュークリック)
            If SharedValues.ApplicationExiting Then
                ' After the exit menu the form is only hidden. Exiting continues elsewhere.
                Me.Visible = False
            End If
        Else
            ' Outside CSV mode, the form only shows a status message and waits for input.
            SetStatusMessage("STS0002")
        End If

    End Sub

    ''' ********************************************************************************
    ''' <summary>
    ''' ボタンクリックイベント
    ''' </summary>
    ''' <param name="sender">イベント呼び元オブジェクト</param>
    ''' <param name="e">発生イベント</param>
    ''' <remarks></remarks>
    ''' <history>
    ''' </history>
    ''' ********************************************************************************
    Private Sub btnClick(ByVal sender As Object, ByVal e As EventArgs)

        ' Shared Click handler. The Case value is the sender's position in the tab-sorted
        ' m_btnCtrl. Exceptions are shown and logged instead of being thrown, and any dialog
        ' created here is disposed in Finally.
        Dim frm As System.Windows.Forms.Form = Nothing
        Dim objNcb As ctlNumberBox = Nothing
        Dim clsMech As ArrayList = Nothing ''移送用機構
        Dim clsCalc As CCalc = Nothing
        Dim clsCalcData As CCalcData = Nothing
        Dim idx As Integer
        Dim blnRetBln As Boolean
        Dim lngErrIdx As Long
        Dim lngTabIndex As Long
        Dim i As Long

        Try

            ' A sender that is not in m_btnCtrl gives -1, which matches no Case and does nothing.
            idx = Array.IndexOf(m_btnCtrl, sender)
            Select Case idx

                Case 0  '伝動機構計算

                    ' Case 0 opens the transmission dialog modally. Cancelling it skips every
                    ' refresh below.
                    frm = New frmOMS1S10()
                    frm.ShowDialog()
                    If CType(frm, frmOMS1S10).Cancel = True Then
                        Exit Sub
                    End If

                    '伝動機構表示
                    DispInertiaReduction()

                    clsCalc = New CCalc()
                    ' The other inertia is recomputed only when CCalc.ChkImpactDentatu reports
                    ' that the transmission change affects it.
                    If clsCalc.ChkImpactDentatu() Then
                        Call ReCalcOtherMoment(True, ProgramNm)

                        'イナーシャ
                        DispOtherInertia()
                    End If

                Case 1 'その他のモーメントイナーシャ計算

                    ' With the transmission option on, the other-inertia dialog is blocked until a
                    ' transmission calculation exists. Focus goes to the transmission button so
                    ' the user can run it first.
                    If radDentatsu1.Checked Then
                        If ChkTransmissionCalc() = False Then
                            MsgBox("ERR_R0083", ProgramNm)
                            btnCalcTransmission.Focus()
                            Exit Sub
                        End If
                    End If

                    frm = New frmOMS1S11()
                    frm.ShowDialog()

                    'イナーシャ
                    DispOtherInertia()

                ' Case 2, "next": clears error colours, runs the field check, requires a
                ' transmission result when that option is on, then computes unit, load and inertia
                ' with error checking. Only when all succeed does it open frmOMS1S01.
                Case 2 '次へ

                    'エラーカラーの初期化
                    InitLoadColor()
                    InitInertiaColor()

                    'エラーコントロールの有無(エラー：False,正常：True)
                    If Me.FindErrorControl(Nothing) = False Then
                        Exit Sub
                    End If

                    If radDentatsu1.Checked Then
                        'あり
                        clsCalcData = CCalcData.GetInstance
                        ' A Nothing TransMechInfo means no transmission result exists, so the user
                        ' is sent back to the transmission button.
                        clsMech = clsCalcData.TransMechInfo

                        '伝動機構未計算
                        If clsMech Is Nothing Then
                            MsgBox("ERR_R0083", ProgramNm)
                            btnCalcTransmission.Focus()
                            Exit Sub
                        End If
                    End If

                    '単位取得
                    blnRetBln = GetUnitValue(G_Unit)

                    If blnRetBln = False Then
                        MsgBox("ERR3043", ProgramNm)
                    End If

                    ' Each later step runs only while blnRetBln is still True, so the first
                    ' failure stops the chain.
                    If blnRetBln = True Then
                        'ロール仕様計算(画面外の値を取得)
                        blnRetBln = GetLoadValue(G_LoadValue, G_sngKaju, True)

                        'ロード表示
                        If blnRetBln = False Then
                            lblLoad.Text = String.Empty

                            MsgBox("ERR_R0086", ProgramNm)

                            'ロード部顔色の変更
                            ErrLoadColor()

                            Exit Sub
                        End If
                    End If


                    If blnRetBln = True Then
                        'ロール仕様計算(画面外の値を取得)
                        blnRetBln = GetInertiaValue(G_InertiaValue, True)

                        'イナーシャ表示
                        If blnRetBln = False Then
                            lblInertia.Text = String.Empty

                            MsgBox("ERR_R0086", ProgramNm)

                            'イナーシャ色の変更
                            ErrInertiaColor()

                            Exit Sub
                        End If
                    End If


                    'すべての要素が0の場合（要素入力チェック）
                    If blnRetBln = True Then
                        Dim rtn As DialogResult

                        ' rtn starts as Nothing, which equals DialogResult.None. That value never
                        ' equals No, so when both results are non-zero no prompt is shown and the
                        ' code carries on.
                        rtn = Nothing
                        'モーメントイナーシャのみの場合
                        If G_LoadValue = 0 And G_InertiaValue <> 0 Then
                            rtn = MsgBox("ERR2005", ProgramNm)
                        End If

                        '負荷トルクのみの場合
                        If G_LoadValue <> 0 And G_InertiaValue = 0 Then
                            rtn = MsgBox("ERR2006", ProgramNm)
                        End If

                        '負荷トルクもモーメントイナーシャ 両方とも０の場合
                        If G_LoadValue = 0 And G_InertiaValue = 0 Then
                            rtn = MsgBox("ERR2007", ProgramNm)
                        End If

                        'ロール仕様表示
                        If rtn = Windows.Forms.DialogResult.No Then
                            ' Answering No turns the run into a failure. Box 6 is flagged, and box
                            ' 7 as well when the load is zero, so the loop below can colour them
                            ' and put focus on them.
                            blnRetBln = False
                            G_NumErr(6) = False
                            If G_LoadValue = 0 Then
                                G_NumErr(7) = False
                            End If
                        End If

                    End If

                    ' lngTabIndex starts at 99 as a ceiling. The loop keeps the failed box with
                    ' the lowest TabIndex so focus lands on the first error in tab order.
                    If blnRetBln = False Then

                        'エラーチェック（暫定版 2005.02.20）
                        'エラーコントロールの有無(エラー：False,正常：True)
                        lngTabIndex = 99
                        For i = 0 To LC_TblCNT
                            objNcb = textNum(i)
                            If Not objNcb Is Nothing Then
                                If Not objNcb.Enabled = False Then
                                    If G_NumErr(i) Then
                                        ' Boxes without an error get the normal colour back,
                                        ' unless they are read-only.
                                        If objNcb.ReadOnly = False Then '読み取り制限中以外
                                            objNcb.BackColor = CST_COLOR_NORMAL    '入力空白（水色）
                                        End If
                                    Else
                                        objNcb.BackColor = CST_COLOR_ERRORFOCUS    '各種エラー発生（紫）
                                        '最初にエラーの発生した項目の判別（カーソルをセットするため）
                                        If objNcb.TabIndex < lngTabIndex Then
                                            lngTabIndex = textNum(i).TabIndex
                                            lngErrIdx = i
                                        End If
                                    End If
                                End If
                            End If
                        Next
                        ' If no box was flagged, lngErrIdx is still 0. textNum(0) is Nothing, so
                        ' no focus is set.
                        objNcb = textNum(lngErrIdx)
                        If Not objNcb Is Nothing Then
                            objNcb.Focus()
                        End If
                        Exit Sub
                    Else
                        'エラーコントロールの有無(エラー：False,正常：True)
                        For i = 0 To LC_TblCNT
                            objNcb = textNum(i)
                            If Not objNcb Is Nothing Then
                                If Not objNcb.Enabled = False Then
                                    If Not objNcb.ReadOnly = True Then
                                        objNcb.BackColor = CST_COLOR_NORMAL    '入力空白（水色）
                                    End If
                                End If
                            End If
                        Next

                        frm = New frmOMS1S01()
                        'ロール仕様書表示
                        Me.Visible = False
                        frm.ShowDialog()
                        frm.Dispose()
                        '戻るメニュークリック
                        If SharedValues.BackMenu Then
                            ApplicationEnd = False
                            Me.Close()
                            Exit Sub
                        End If

                        '(終了メニュークリック)
                        If SharedValues.ApplicationExiting Then
                            Exit Sub
                        End If
                        Me.Visible = True
                    End If

                Case 3  '戻る

                    ' Case 3, "back": ApplicationEnd is cleared before closing. While G_blnSaveFLG
                    ' is set, the user must confirm first, and answering No keeps the form open.
                    ApplicationEnd = False
                    If G_blnSaveFLG Then
                        If MsgBox("ERR2003", ProgramNm) = Windows.Forms.DialogResult.No Then
                            Exit Sub
                        End If
                    End If
                    Me.Close()

            End Select

            ' Skips straight to Finally, where any dialog opened in this click is disposed.
            Exit Sub

        Catch ex As Exception
            MessageBox.Show(ex.Message, "OMS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        Finally
            If Not frm Is Nothing Then
                frm.Dispose()
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Shows the first transmission record's reduction ratio, rounded to 3 places through
    ''' CCalc.CalcRound, then refreshes the roll results.
    ''' </summary>
    Private Sub DispInertiaReduction()

        Dim clsCalc As CCalc = Nothing
        Dim clsCalcData As CCalcData = Nothing
        Dim clsMech As ArrayList = Nothing

        Try
            clsCalc = New CCalc()

            '伝動機構
            clsCalcData = CCalcData.GetInstance
            clsMech = clsCalcData.TransMechInfo

            '減速比
            If clsMech Is Nothing Then
                ' A missing record, an empty ratio or a zero ratio all show a blank instead of a
                ' number.
                lblReducation.Text = String.Empty
            Else
                If String.IsNullOrEmpty((CType(clsMech(0), REC_TRANSMISSION_MECHANISM).strReducationRatio)) OrElse _
                  CType(CType(clsMech(0), REC_TRANSMISSION_MECHANISM).strReducationRatio, Decimal) = 0 Then
                    lblReducation.Text = String.Empty
                Else
                    lblReducation.Text = clsCalc.CalcRound(CDec(CType(clsMech(0), REC_TRANSMISSION_MECHANISM).strReducationRatio), 3).ToString
                End If
            End If

            'ロール仕様表示
            DispRollTokusei()

        Catch ex As Exception
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex

        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Copies the first other-inertia record's total, rounded to 3 places, into both
    ''' lblOtherInertia and G_Num(11), then refreshes the roll results.
    ''' </summary>
    Private Sub DispOtherInertia()

        Dim clsCalc As CCalc = Nothing
        Dim clsCalcData As CCalcData = Nothing
        Dim clsOtherInertia As ArrayList = Nothing

        Try
            clsCalc = New CCalc()

            'その他のイナーシャ
            clsCalcData = CCalcData.GetInstance
            clsOtherInertia = clsCalcData.OtherInertiaInfo

            ' G_Num(11) is reset first, so a missing, empty or zero total adds nothing to the
            ' inertia sum in GetInertiaValue. textNum(11) is Nothing, so SetStructureData never
            ' overwrites this slot.
            G_Num(11) = 0
            If clsOtherInertia Is Nothing Then
                lblOtherInertia.Text = String.Empty
            Else
                If String.IsNullOrEmpty((CType(clsOtherInertia(0), REC_OTHER_INERTIA).strInertiaTotalRslt)) OrElse _
                    CType(CType(clsOtherInertia(0), REC_OTHER_INERTIA).strInertiaTotalRslt, Decimal) = 0 Then
                    lblOtherInertia.Text = String.Empty
                Else
                    lblOtherInertia.Text = clsCalc.CalcRound(CDec(CType(clsOtherInertia(0), REC_OTHER_INERTIA).strInertiaTotalRslt), 3).ToString
                    ' The value is stored already rounded, so the inertia sum uses exactly the
                    ' figure shown on screen. For example, 1.23456 is stored as 1.235.
                    G_Num(11) = CDbl(clsCalc.CalcRound(CDec(CType(clsOtherInertia(0), REC_OTHER_INERTIA).strInertiaTotalRslt), 3).ToString)
                End If
            End If

            'ロール仕様表示
            DispRollTokusei()

        Catch ex As Exception
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        Finally

        End Try

    End Sub

    '****************************************************************************
    '* Name      :   textNum_Validating
    '* Content   :   数値的バリデーション。
    '* Arguments :   None
    '* Returns   :   None
    '****************************************************************************
    Private Sub textNum_Validating(ByVal sender As Object, ByVal e As CancelEventArgs)

        ' Runs as each number box is left. If the field check fails, leaving is cancelled. If it
        ' passes, G_Num is refreshed and the results are recomputed, and the box turns to the
        ' error colour when that recomputation fails.
        Dim clsCalc As CCalc

        '外部連動データ用設定
        If SharedValues.ShowOnReadCSV Then
            ' In CSV mode, validation is skipped entirely.
            Exit Sub
        End If

        ' The check runs only when focus moves to a control at the same or a later tab position,
        ' and not to btnBack. Moving backward or pressing back lets the user leave a bad value.
        If CType(sender, Control).TabIndex <= Me.ActiveControl.TabIndex AndAlso Not (Me.ActiveControl.Name.Equals("btnBack")) Then
            'エラーコントロールの有無(エラー：False,正常：True)
            If Me.FindErrorControl(sender) = False Then
                ' Cancelling keeps focus in the box. p_bValidate records that validation failed.
                sender.BackColor = CST_COLOR_ERRORFOCUS
                p_bValidate = True
                e.Cancel = True
                Exit Sub
            Else
                '個数の整数チェック
                If TypeOf (sender) Is ctlNumberBox AndAlso CType(sender, ctlNumberBox).Name = "TextNum13" Then
                    clsCalc = Nothing
                    clsCalc = New CCalc()
                    ' TextNum13 must hold a whole number. For example, 2.5 fails CCalc.IsInteger
                    ' and shows the box's own ErrorCode.
                    If (clsCalc.IsInteger(CDec(CType(sender, ctlNumberBox).Text.Trim()))) = False Then
                        MsgBox(CType(sender, ctlNumberBox).ErrorCode, ProgramNm)
                        CType(sender, ctlNumberBox).BackColor = CST_COLOR_ERRORFOCUS    '各種エラー発生
                        sender.Focus()
                        Exit Sub
                    End If
                End If
            End If
        End If

        'データセット
        SetStructureData()

        ' Runs even when the check above was skipped, so results always follow the values just
        ' stored.
        If Not DispRollTokusei() Then
            'エラーの場合の色
            sender.BackColor = CST_COLOR_ERRORFOCUS
            p_bValidate = True
        End If
    End Sub

    '****************************************************************************
    '* Name      :   radDentatsu0_CheckedChanged
    '* Content   :   伝動機構を取り付けない
    '* Arguments :   None
    '* Returns   :   None
    '****************************************************************************
    Private Sub radDentatsu0_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radDentatsu0.CheckedChanged

        ' Runs whenever radDentatsu0 is checked or unchecked. It switches the transmission button
        ' and p_bDentatsu, then, outside CSV mode, updates G_Option(0) and recomputes everything.
        Try

            ' Without transmission, the ratio label is blanked. With transmission, it is
            ' redisplayed from the stored record.
            If radDentatsu0.Checked Then
                btnCalcTransmission.Enabled = False '伝動機構リンクボタン
                lblReducation.Text = String.Empty  '減速機減速比
                p_bDentatsu = False '取付有・無(変数)
            Else
                btnCalcTransmission.Enabled = True
                DispInertiaReduction()
                p_bDentatsu = True '取付有・無(変数)
            End If

            '外部連動データ用設定
            If SharedValues.ShowOnReadCSV = True Then
                ' In CSV mode only the display changes; G_Option and G_Num keep the loaded values.
                Exit Sub
            End If

            '数値データ更新
            SetStructureData()

            ' G_Option(0) must be written before the recalculation, because GetLoadValue and
            ' GetInertiaValue branch on it.
            If radDentatsu0.Checked Then
                G_Option(0) = 0
            Else
                G_Option(0) = 1
            End If

            '伝動機構の有無から再計算
            ReCalcOtherMoment(p_bDentatsu, ProgramNm)
            ' The other inertia is redisplayed after ReCalcOtherMoment, so G_Num(11) picks up the
            ' recalculated total.
            DispOtherInertia()

            'ロール仕様
            DispRollTokusei()


        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message, "OMS", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        Finally

        End Try

    End Sub

    '****************************************************************************
    '* Name      :   radMode1_CheckedChanged
    '* Content   :   ロール計算方法（質量／密度）の切替
    '* Arguments :   None
    '* Returns   :   None
    '****************************************************************************
    Private Sub radMode1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radMode1.CheckedChanged

        ' Switches which inputs feed the inertia formula. With radMode0 checked, only box 3 is
        ' used (GetInertiaValue's G_Option(1) = 0 branch). Otherwise boxes 4 and 6 and the
        ' material combo are used.
        Try

            If radMode0.Checked Then
                textNum(3).Enabled = True
                textNum(4).Enabled = False
                textNum(6).Enabled = False
                cboMaterial.Enabled = False

            Else
                textNum(3).Enabled = False
                textNum(4).Enabled = True
                cboMaterial.Enabled = True
                textNum(6).Enabled = True

                ' For a listed material, box 6 becomes read-only and takes the material's value.
                ' For the "other" entry it stays editable so the user can type a value.
                If cboMaterial.Text.Equals(p_strZaisitu_Sonota) = False Then
                    TextCtrlReadnly(textNum(6), True)
                    textNum(6).Text = cboMaterial.Value
                Else
                    TextCtrlReadnly(textNum(6), False)
                End If

            End If

            '外部連動データ用設定
            If SharedValues.ShowOnReadCSV = True Then
                ' As in the other handlers, CSV mode changes only enabled states and leaves
                ' G_Option(1) and G_Num unchanged.
                Exit Sub
            End If

            '数値データ更新
            SetStructureData()

            ' G_Option(1) is updated after SetStructureData and before DispRollTokusei, which
            ' reads it.
            If radMode0.Checked Then
                G_Option(1) = 0
            Else
                G_Option(1) = 1
            End If

            'ロール仕様
            DispRollTokusei()

        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message, "OMS", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        Finally

        End Try

    End Sub

    '****************************************************************************
    '* Name      :   cboMaterial_SelectedValueChanged
    '* Content   :   材質コンボボックスチェンジ
    '* Arguments :   None
    '* Returns   :   None
    '****************************************************************************
    Private Sub cboMaterial_SelectedValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboMaterial.SelectedValueChanged

        ' Keeps box 6 in step with the chosen material. The value is copied and locked for a
        ' listed material; the box is unlocked for "other". Outside CSV mode the results are then
        ' recomputed.
        Try
            If cboMaterial.Text.Equals(p_strZaisitu_Sonota) = False Then
                TextCtrlReadnly(textNum(6), True)

                '外部連動データ用設定
                If SharedValues.ShowOnReadCSV Then
                    ' In CSV mode the box keeps the loaded value instead of taking the combo's
                    ' value.
                    Exit Sub
                End If
                textNum(6).Text = cboMaterial.Value
            Else
                '読み取り制御を解除
                TextCtrlReadnly(textNum(6), False)
                '外部連動データ用設定
                If SharedValues.ShowOnReadCSV Then
                    Exit Sub
                End If
            End If

            '数値データ更新
            SetStructureData()

            'ロール仕様
            DispRollTokusei()

        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message, "OMS", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        Finally

        End Try

    End Sub

    '****************************************************************************
    '* Name      :   textNum
    '* Content   :   ctlNumberBoxオブジェクトの取得。
    '* Arguments :   index (ctlNumberBoxオブジェクトのインデックス)
    '* Returns   :   ctlNumberBoxオブジェクト
    '****************************************************************************
    Protected Overrides Function textNum(ByVal index As Integer) As ctlNumberBox

        ' Maps a slot index to its number box. Only 2 to 10, 12 and 13 have boxes; 0, 1, 11 and
        ' any other index give Nothing, so every caller must check for Nothing.
        Dim objNcb As ctlNumberBox = Nothing

        Try

            Select Case index
                Case 2
                    objNcb = Me.TextNum02
                Case 3
                    objNcb = Me.TextNum03
                Case 4
                    objNcb = Me.TextNum04
                Case 5
                    objNcb = Me.TextNum05
                Case 6
                    objNcb = Me.TextNum06
                Case 7
                    objNcb = Me.TextNum07
                Case 8
                    objNcb = Me.TextNum08
                Case 9
                    objNcb = Me.TextNum09
                Case 10
                    objNcb = Me.TextNum10
                Case 12
                    objNcb = Me.TextNum12
                Case 13
                    objNcb = Me.TextNum13
            End Select

        Catch ex As Exception
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        End Try

        Return objNcb

    End Function

    ''' ********************************************************************************
    ''' <summary>
    ''' データセット
    ''' </summary>
    ''' <remarks></remarks>
    ''' <history>
    ''' </history>
    ''' ********************************************************************************
    Private Sub SetStructureData()

        ' Copies every existing box into G_Num using the same slot index.
        Dim objNcb As Object = Nothing

        Try
            objNcb = Nothing

            For i = 0 To LC_TblCNT
                objNcb = textNum(i)
                If Not objNcb Is Nothing Then
                    ' A box with an error description or non-numeric text stores 0, so the
                    ' formulas never see stale or unparsable input.
                    If String.IsNullOrEmpty(Trim(objNcb.ErrorDescription)) AndAlso IsNumeric(Trim(objNcb.text)) Then
                        G_Num(i) = Trim(objNcb.Text)
                    Else
                        G_Num(i) = 0
                    End If
                End If
            Next i

        Catch ex As Exception
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        Finally
        End Try

    End Sub

    ''' ********************************************************************************
    ''' <summary>
    ''' ロール仕様表示
    ''' </summary>
    ''' <remarks></remarks>
    ''' <history>
    ''' </history>
    ''' ********************************************************************************
    Private Function DispRollTokusei() As Boolean

        ' Recomputes load and inertia without error checking and shows them. It returns False if
        ' either calculation failed, and the label of the failed one is then blank.
        Dim clsCalc As CCalc = Nothing
        Dim blnRetBln As Boolean

        ' Colours are reset first, so an error colour from an earlier run does not persist after a
        ' good recomputation.
        DispRollTokusei = True

        '色の初期化
        InitLoadColor()

        'イナーシャカラーの初期化
        InitInertiaColor()

        'ロール仕様計算(画面外の値を取得)
        blnRetBln = True
        ' G_LoadValue and G_sngKaju are passed ByRef and receive the rounded results directly.
        If GetLoadValue(G_LoadValue, G_sngKaju, False) Then
            'ロード表示
            If G_LoadValue = 0 Then
                ' A zero result shows as blank, the same as a failed one.
                lblLoad.Text = ""
            Else
                lblLoad.Text = G_LoadValue
            End If
        Else
            lblLoad.Text = ""
            blnRetBln = False
        End If

        'ロール仕様計算(画面外の値を取得)
        If GetInertiaValue(G_InertiaValue, False) Then
            'イナーシャ表示
            If G_InertiaValue = 0 Then
                lblInertia.Text = ""
            Else
                clsCalc = New CCalc()
                ' The inertia is rounded to 3 places a second time for display, through
                ' CCalc.CalcRound.
                lblInertia.Text = clsCalc.CalcRound(G_InertiaValue, 3).ToString
            End If
        Else
            lblInertia.Text = ""
            blnRetBln = False
        End If


        DispRollTokusei = blnRetBln

    End Function

    ''' ********************************************************************************
    ''' <summary>
    ''' 負荷トルクの算出
    ''' </summary>
    ''' <returns>負荷トルクの計算結果</returns>
    ''' <remarks></remarks>
    ''' <history>
    ''' </history>
    ''' ********************************************************************************
    Private Function GetLoadValue(ByRef adecLoad As Decimal, ByRef adecKaju As Decimal, Optional ByVal blnErrChk As Boolean = False) As Boolean

        ' Computes the load torque from G_Num. The result is rounded to 3 places into adecLoad and
        ' kept unrounded in G_dblLoadValue. With blnErrChk, G_NumErr is reset and failing inputs
        ' are flagged, and a result above 99999.999 returns False.
        Dim clsMech As ArrayList = Nothing ''移送用機構
        Dim clsCalcData As CCalcData = Nothing
        Dim dblRadian As Double       'ラジアン
        Dim dblKaju As Double         '荷重式1
        Dim dblLoadValue As Double    '負荷トルク
        Dim objNcb As Object = Nothing
        Dim i As Object

        Try

            '効率が0の場合は計算しない
            If G_Num(5) = 0 Then
                ' A zero in G_Num(5) returns success at once with a zero load. This avoids
                ' dividing by it and leaves G_NumErr untouched, even when checking.
                G_LoadValue = Nothing
                Return True
            End If

            'エラーフラグ操作
            If blnErrChk = True Then
                ' Every slot is marked valid first. Only the Catch block below can mark slots as
                ' failed.
                For i = 0 To LC_TblCNT
                    G_NumErr(i) = True '数値エラー・・・・・True
                Next i
            End If

            ' Multiplying G_Num(9) by G_PI / 180 turns the angle from degrees into radians, as the
            ' existing comment states.
            dblRadian = G_Num(9) * G_PI / 180  '傾斜角、ラジアン
            ' Combines G_Num(8), a G_Num(7) term weighted by G_G and the angle, and the G_Num(10)
            ' times G_Num(12) product. For example, at angle 0 the Sin term is 0 and Cos is 1,
            ' giving G_Num(8) + G_Num(7) * G_G * G_Num(10) + G_Num(10) * G_Num(12).
            dblKaju = G_Num(8) + G_Num(7) * G_G * (Sin(dblRadian) + G_Num(10) * Cos(dblRadian)) + G_Num(10) * G_Num(12)  '荷重式1

            '伝動機構
            clsCalcData = CCalcData.GetInstance

            '有の場合
            If G_Option(0) = 1 Then

                '伝動機構
                clsMech = clsCalcData.TransMechInfo

                '計算前に減速機があるか再確認
                If clsMech Is Nothing Then
                    ' With the transmission option on but no usable record, the load is 0 instead
                    ' of an error. An empty or zero ratio or efficiency counts as unusable.
                    dblLoadValue = 0

                ElseIf String.IsNullOrEmpty((CType(clsMech(0), REC_TRANSMISSION_MECHANISM).strReducationRatio)) OrElse _
                  CType(CType(clsMech(0), REC_TRANSMISSION_MECHANISM).strReducationRatio, Decimal) = 0 OrElse _
                  String.IsNullOrEmpty((CType(clsMech(0), REC_TRANSMISSION_MECHANISM).strEfficiency)) OrElse _
                  CType(CType(clsMech(0), REC_TRANSMISSION_MECHANISM).strEfficiency, Decimal) = 0 Then
                    dblLoadValue = 0

                Else
                    ' The divisor gains both the ratio and the efficiency. For example, kaju 100
                    ' with diameter 200 gives 100 * 0.2 = 20; with G_Num(5) 0.5, ratio 10 and
                    ' efficiency 0.8 the divisor is 2 * 0.5 * 10 * 0.8 = 8, so the load is 2.5.
                    dblLoadValue = dblKaju * (G_Num(2) / 1000) / (2 * G_Num(5) * CType(CType(clsMech(0), REC_TRANSMISSION_MECHANISM).strReducationRatio, Decimal) * CType(CType(clsMech(0), REC_TRANSMISSION_MECHANISM).strEfficiency, Decimal))
                End If
            Else

                ' Without the transmission option: kaju 100, diameter 200 and G_Num(5) 0.5 give
                ' 100 * 0.2 / (2 * 0.5) = 20.
                dblLoadValue = dblKaju * (G_Num(2) / 1000) / (2 * G_Num(5))
            End If

            '上限値の判定
            If blnErrChk = True Then
                ' The upper limit applies only when checking. The interactive refresh shows any
                ' size of result.
                If dblLoadValue > 99999.999 Then
                    GetLoadValue = False
                    Exit Function
                End If
            End If

            If dblKaju = 0 Then
                ' Assigning Nothing to a Decimal stores 0, so a zero result stays 0 and is not
                ' rounded.
                adecKaju = Nothing
            Else
                'confirmに合わせるため修正
                adecKaju = System.Math.Round(dblKaju, 3)
            End If

            ' Unrounded copies go into G_dblKaju and G_dblLoadValue, next to the rounded ByRef
            ' outputs.
            G_dblKaju = dblKaju

            If dblLoadValue = 0 Then
                adecLoad = Nothing
            Else
                'confirmに合わせるため修正
                adecLoad = System.Math.Round(dblLoadValue, 3)
            End If

            G_dblLoadValue = dblLoadValue
            Return True

        Catch ex As Exception
            ' When checking, any exception marks the enabled load inputs with non-zero values as
            ' failed, so ErrLoadColor and the focus logic in btnClick can point at them. Slots 0
            ' and 1 have no box and are skipped.
            objNcb = Nothing
            If blnErrChk = True Then
                For i = 0 To LC_TblCNT
                    Select Case i
                        Case 0, 1, 2, 5, 7, 8, 9, 10, 12
                            objNcb = textNum(i)
                            If Not objNcb Is Nothing Then
                                If objNcb.Enabled And G_Num(i) <> 0 Then
                                    G_NumErr(i) = False    '数値エラー・・・・・False
                                End If
                            End If
                    End Select
                Next i
            End If

            Return False
        Finally

        End Try

    End Function

    ''' ********************************************************************************
    ''' <summary>
    ''' イナーシャの算出
    ''' </summary>
    ''' <returns>イナーシャの計算結果</returns>
    ''' <remarks></remarks>
    ''' <history>
    ''' </history>
    ''' ********************************************************************************
    Private Function GetInertiaValue(ByRef adecInertia As Decimal, Optional ByVal blnErrChk As Boolean = False) As Boolean

        ' Computes the total inertia from G_Num. The result is rounded to 3 places into
        ' adecInertia and kept in G_dblInertiaValue. It also publishes the roll and material parts
        ' through G_KikouInertia and G_WorkInertia. With blnErrChk, results above 999999999.999
        ' fail.
        Dim clsMech As ArrayList = Nothing ''移送用機構
        Dim clsCalcData As CCalcData = Nothing
        Dim dblInertia As Double                                    'イナーシャ
        Dim dblInerJ1_1 As Double                                   'イナーシャ（計算式内に使用部品）
        Dim dblInerJ2 As Double                                     'イナーシャ（計算式内に使用部品）
        Dim objNcb As Object = Nothing
        Dim i As Object

        Try
            'エラーフラグ操作
            If blnErrChk = True Then
                For i = 0 To LC_TblCNT
                    G_NumErr(i) = True '数値エラー・・・・・True
                Next i
            End If


            If G_Option(1) = 0 Then
                ' When radMode0 is chosen: G_Num(3) * (diameter/1000)^2 / 8. For example, 10 with
                ' diameter 200 gives 10 * 0.04 / 8 = 0.05.
                dblInerJ1_1 = CType(G_Num(3), Double) * ((CType(G_Num(2), Double) / 1000) ^ 2) / 8
            Else
                ' Otherwise the term is built from G_Num(6) * 1000, the width G_Num(4) / 1000 and
                ' the fourth power of the diameter in metres, times G_PI / 32.
                dblInerJ1_1 = G_PI * (CType(G_Num(6), Double) * 1000) * (CType(G_Num(4), Double) / 1000) * ((CType(G_Num(2), Double) / 1000) ^ 4) / 32
            End If
            ' Material term: G_Num(7) * (diameter/1000)^2 / 4. For example, 5 with diameter 200
            ' gives 5 * 0.04 / 4 = 0.05.
            dblInerJ2 = (CType(G_Num(7), Double) * ((CType(G_Num(2), Double) / 1000) ^ 2)) / 4

            '伝動機構
            clsCalcData = CCalcData.GetInstance

            '有の場合
            If G_Option(0) = 1 Then

                '伝動機構
                clsMech = clsCalcData.TransMechInfo

                '計算前に減速機があるか再確認
                If clsMech Is Nothing Then
                    ' With the transmission option on, a missing record or an empty or zero ratio
                    ' or inertia gives 0.
                    dblInertia = 0

                ElseIf String.IsNullOrEmpty((CType(clsMech(0), REC_TRANSMISSION_MECHANISM).strReducationRatio)) OrElse _
                  CType(CType(clsMech(0), REC_TRANSMISSION_MECHANISM).strReducationRatio, Decimal) = 0 OrElse _
                  String.IsNullOrEmpty((CType(clsMech(0), REC_TRANSMISSION_MECHANISM).strInertia)) OrElse _
                  CType(CType(clsMech(0), REC_TRANSMISSION_MECHANISM).strInertia, Decimal) = 0 Then
                    dblInertia = 0

                Else
                    ' The roll term is multiplied by the count in G_Num(13), summed with the
                    ' material term, scaled by 10000 and divided by the ratio squared; then
                    ' G_Num(11) and the record's inertia are added. For example, (0.05 * 2 + 0.05)
                    ' * 10000 = 1500, divided by 10^2 gives 15.
                    dblInertia = (dblInerJ1_1 * G_Num(13) + dblInerJ2) / ((CType(CType(clsMech(0), REC_TRANSMISSION_MECHANISM).strReducationRatio, Decimal) ^ 2)) * 10000 + _
                                                                        G_Num(11) + CType(CType(clsMech(0), REC_TRANSMISSION_MECHANISM).strInertia, Decimal)
                End If
            Else

                ' Without transmission the same example gives 1500 + G_Num(11).
                dblInertia = (dblInerJ1_1 * G_Num(13) + dblInerJ2) * 10000 + G_Num(11)
            End If

            '上限値の判定
            If blnErrChk = True Then
                If dblInertia > 999999999.999 Then
                    GetInertiaValue = False
                    Exit Function
                End If
            End If

            'ロールの慣性
            G_KikouInertia = dblInerJ1_1 * 10000

            '材料の慣性
            G_WorkInertia = dblInerJ2 * 10000

            If dblInertia = 0 Then
                adecInertia = Nothing
            Else
                'confirmに合わせるため修正
                adecInertia = System.Math.Round(dblInertia, 3)
            End If
            G_dblInertiaValue = dblInertia
            Return True

        Catch ex As Exception
            ' When checking, a failure flags enabled non-zero slots 0, 2, 3, 4, 7, 11 and
            ' LC_TblCNT. Box 6 is flagged only when its value differs from the selected material's
            ' sngDivision, so a value copied from the list is not blamed.
            objNcb = Nothing
            If blnErrChk = True Then
                For i = 0 To LC_TblCNT
                    objNcb = textNum(i)
                    If Not objNcb Is Nothing Then
                        If objNcb.Enabled And G_Num(i) <> 0 Then
                            Select Case i
                                Case 0, 2, 3, 4, 7, 11, LC_TblCNT
                                    G_NumErr(i) = False    '数値エラー・・・・・False
                                Case 6
                                    If CDec(G_Material(cboMaterial.SelectedIndex).sngDivision) <> CDec(G_Num(i)) Then
                                        G_NumErr(i) = False    '数値エラー・・・・・False
                                    End If
                            End Select
                        End If
                    End If
                Next i
            End If
            Return False
        Finally

        End Try

    End Function

    ''' ********************************************************************************
    ''' <summary>
    ''' 単位算出
    ''' </summary>
    ''' <returns>算出の成否</returns>
    ''' <remarks></remarks>
    ''' <history>
    ''' </history>
    ''' ********************************************************************************
    Private Function GetUnitValue(ByVal sngUnit As Single) As Boolean

        ' Checks the roll diameter and derives G_dblUnit from it. G_dblUnit is the only output,
        ' because sngUnit is ByVal. Every G_NumErr slot is reset to valid first.
        Dim i As Object
        Try
            'エラーフラグ操作
            For i = 0 To LC_TblCNT
                G_NumErr(i) = True '数値エラー・・・・・True
            Next i

            '流し時間関連の計算
            If G_Num(2) = 0 Then
                ' A zero diameter fails without flagging G_NumErr(2). Only the overflow path flags
                ' it.
                Return False
            Else
                '流し時間(1回転する時間 [sec/回]）
                G_dblUnit = G_Num(2) / 1000 * G_PI
                ' The value is narrowed to Single to test it for positive infinity. Any exception,
                ' including the one thrown below, flags the diameter slot in Catch.
                sngUnit = CType(G_dblUnit, Single)

                If CStr(sngUnit) = "+∞" Then
                    Throw New Exception("オーバーフロー")
                End If
                Return True
            End If

        Catch ex As Exception
            G_NumErr(2) = False      'ロール直径
            Return False
        Finally
        End Try

    End Function

    ''' <summary>
    ''' Draws one black line from a fixed point to PictureBox1's top-right corner on every repaint.
    ''' Using disposes the pen each time.
    ''' </summary>
    Private Sub PictureBox1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint

        Using pen As New System.Drawing.Pen(Color.Black, 1)
            e.Graphics.DrawLine(pen, 116, 70, PictureBox1.Width, 0)
        End Using

    End Sub

    ''' ********************************************************************************
    ''' <summary>
    ''' 負荷トルクに関わる入力要素の色を初期化
    ''' </summary>
    ''' <remarks></remarks>
    ''' <history>
    ''' </history>
    ''' ********************************************************************************
    Private Sub InitLoadColor()

        ' Returns the load-related boxes (2, 5, 7, 8, 9, 10 and 12) to the normal colour, but
        ' leaves any box showing CST_COLOR_ERROR unchanged.
        Try
            'ロール・ローラー直径
            If TextNum02.BackColor <> CST_COLOR_ERROR Then
                TextNum02.BackColor = CST_COLOR_NORMAL
            End If

            '効率
            If TextNum05.BackColor <> CST_COLOR_ERROR Then
                TextNum05.BackColor = CST_COLOR_NORMAL
            End If

            '負荷質量
            If TextNum07.BackColor <> CST_COLOR_ERROR Then
                TextNum07.BackColor = CST_COLOR_NORMAL
            End If

            '張力
            If TextNum08.BackColor <> CST_COLOR_ERROR Then
                TextNum08.BackColor = CST_COLOR_NORMAL
            End If

            '傾斜角
            If TextNum09.BackColor <> CST_COLOR_ERROR Then
                TextNum09.BackColor = CST_COLOR_NORMAL
            End If

            '摺動面の摩擦係数
            If TextNum10.BackColor <> CST_COLOR_ERROR Then
                TextNum10.BackColor = CST_COLOR_NORMAL
            End If

            '押付力
            If TextNum12.BackColor <> CST_COLOR_ERROR Then
                TextNum12.BackColor = CST_COLOR_NORMAL
            End If

        Catch ex As Exception
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        Finally

        End Try

    End Sub

    ''' ********************************************************************************
    ''' <summary>
    ''' イナーシャに直接関わる入力要素のエラーの場合の色を初期化
    ''' </summary>
    ''' <remarks></remarks>
    ''' <history>
    ''' </history>
    ''' ********************************************************************************
    Private Sub InitInertiaColor()

        ' Same reset for the inertia inputs (2, 3, 4, 6, 7 and 13). Boxes 3, 4 and 6 also keep the
        ' disabled colour, CST_COLOR_UNENABLE.
        Try
            'ロール・ローラー直径
            If TextNum02.BackColor <> CST_COLOR_ERROR Then
                TextNum02.BackColor = CST_COLOR_NORMAL
            End If

            '質量
            If TextNum03.BackColor = CST_COLOR_UNENABLE Then
            ElseIf TextNum03.BackColor <> CST_COLOR_ERROR Then
                TextNum03.BackColor = CST_COLOR_NORMAL
            End If

            '幅
            If TextNum04.BackColor = CST_COLOR_UNENABLE Then
            ElseIf TextNum04.BackColor <> CST_COLOR_ERROR Then
                TextNum04.BackColor = CST_COLOR_NORMAL
            End If
            '密度
            If TextNum06.BackColor = CST_COLOR_UNENABLE Then
            ElseIf TextNum06.BackColor <> CST_COLOR_ERROR Then
                TextNum06.BackColor = CST_COLOR_NORMAL
            End If

            '負荷質量
            If TextNum07.BackColor <> CST_COLOR_ERROR Then
                TextNum07.BackColor = CST_COLOR_NORMAL
            End If
            '個数
            If TextNum13.BackColor <> CST_COLOR_ERROR Then
                TextNum13.BackColor = CST_COLOR_NORMAL
            End If

        Catch ex As Exception
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Marks every load input with the error-focus colour after a failed load check in btnClick,
    ''' whatever its current colour.
    ''' </summary>
    Private Sub ErrLoadColor()

        Try
            TextNum02.BackColor = CST_COLOR_ERRORFOCUS
            TextNum05.BackColor = CST_COLOR_ERRORFOCUS
            TextNum07.BackColor = CST_COLOR_ERRORFOCUS
            TextNum08.BackColor = CST_COLOR_ERRORFOCUS
            TextNum09.BackColor = CST_COLOR_ERRORFOCUS
            TextNum10.BackColor = CST_COLOR_ERRORFOCUS
            TextNum12.BackColor = CST_COLOR_ERRORFOCUS
        Catch ex As Exception
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Marks the inertia inputs with the error-focus colour. Boxes 3, 4 and 6 are skipped while
    ''' they show the disabled colour, so only the inputs of the active mode turn to the error
    ''' colour.
    ''' </summary>
    Private Sub ErrInertiaColor()

        Try
            TextNum02.BackColor = CST_COLOR_ERRORFOCUS

            If TextNum03.BackColor = CST_COLOR_UNENABLE Then
            Else
                TextNum03.BackColor = CST_COLOR_ERRORFOCUS
            End If

            If TextNum04.BackColor = CST_COLOR_UNENABLE Then
            Else
                TextNum04.BackColor = CST_COLOR_ERRORFOCUS
            End If

            If TextNum06.BackColor = CST_COLOR_UNENABLE Then
            Else
                TextNum06.BackColor = CST_COLOR_ERRORFOCUS
            End If

            TextNum07.BackColor = CST_COLOR_ERRORFOCUS
            TextNum13.BackColor = CST_COLOR_ERRORFOCUS

        Catch ex As Exception
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        Finally

        End Try

    End Sub


End Class
