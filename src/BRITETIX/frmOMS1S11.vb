' Shows a dialog where up to five extra inertia values are entered, each with a calculation method
' and a side of the transmission (primary or secondary), and combines them into one total. The
' constructor and InitInstance set captions from the display-info object and attach the text and
' radio handlers. The Shown handler restores the saved record from the CCalcData singleton. Each
' row's button opens frmOMS1S03 and then SetInertiaData pulls that result in, btnCalc_Click sums
' the rows, and btnOK_Click writes everything back through SetOtherInertiaInfo. The Enabled states
' of btnCalc and btnOK act as a shared stale-result flag: every edit enables btnCalc and disables
' btnOK, so OK can only be pressed straight after a successful total.
Imports Alvovia.CnView

Public Class frmOMS1S11
    Inherits BaseForm

    ''' <summary>
    ''' Set to True by btnBack_Click and btnOK_Click just before Close, so that FormClosing skips
    ''' its confirmation prompt; every other way of closing, such as the window's close box, leaves
    ''' it False and goes through the prompt check.
    ''' </summary>
    Dim m_bMessage As Boolean = False

    '使用データコントロール
    Private m_btnCtrl() As Button = Nothing
    ''' <summary>
    ''' Runs parallel to m_btnCtrl: entry i holds the display record whose caption goes on the i-th
    ''' button in tab order, with intBtnIdx equal to i. SetBtnImage fills it, so m_btnCtrl must
    ''' already be filled and sorted before that call.
    ''' </summary>
    Private m_recBtnCtrl() As REC_BTN = Nothing

    ' *********************************************************************************
    '   機能：コンストラクタ
    '   引数：なし
    '   戻値：なし
    '   機能説明：初期処理を行う
    ' *********************************************************************************
    Public Sub New()

        'InitializeComponentは、Windows フォーム デザイナで必要です。
        Dim clsComb As CComLib = Nothing

        '初期処理
        Try
            InitializeComponent()

            '漢台、簡台の場合
            If SharedValues.Language_Mode = SharedValues.LANGUAGE.Chinese_Hantai OrElse SharedValues.Language_Mode = SharedValues.LANGUAGE.Chinese_Kantai Then

                ' Only the two Chinese language modes change the font, and they apply it to the
                ' whole form with a choice that depends on the OS version; every other mode keeps
                ' the designer fonts.
                clsComb = New CComLib
                'ＸＰの場合、「SimHei」フォントを適用
                If SharedValues.OSVersion = SharedValues.OS.WindowsXP Then
                    clsComb.SetFontName(Me, "SimHei")
                Else
                    'Win7の場合、「SimSun-ExtB」フォントを適用
                    clsComb.SetFontName(Me, "SimSun-ExtB")
                End If
            End If
            '表示条件取得クラスを生成時に設定
            m_clsDispInfo = CDisplayInfo.GetInstance()

            'ICONファイル
            Dim sFname As String
            ' The icon is optional: if the file is not found under ImageFilePath, the form keeps
            ' its default icon and construction goes on.
            sFname = IO.Path.Combine(SharedValues.ImageFilePath, "OM.ico")
            If IO.File.Exists(sFname) = True Then Me.Icon = New Icon(sFname)

            ' Must run after m_clsDispInfo is assigned, because SetBtnImage and SetLabel read
            ' every caption from it.
            InitInstance()
        Catch ex As Exception
            'データベースのClose
            CloseDBConnection()
            ' A failure here is closed off, shown and logged, but it is not rethrown, so the
            ' caller still receives a form, which may have captions or handlers only partly set.
            MessageBox.Show(ex.Message, "OMS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        Finally
        End Try

    End Sub

    ' *********************************************************************************
    '   機能：初期処理
    '   引数：なし
    '   戻値：なし
    '   機能説明：初期処理を行う
    ' *********************************************************************************
    Private Sub InitInstance()

        Dim clsCom As CComLib = Nothing
        Dim ary As ArrayList = Nothing
        Dim intLoop As Integer = 0

        Try
            '共通処理
            MyBase.MenuStrip.Visible = False            '戻るボタンの表示無し
            ' SetBtnCtrl collects and orders the buttons and then captions them through
            ' SetBtnImage; SetLabel then captions labels, group boxes and radio buttons.
            SetBtnCtrl()                                'ボタンの設定
            SetLabel()            'ラベルの設定

            'アプリケーション終了ボタン押下可能にする
            ApplicationEnd = False

            'テキストボックスの判定処理設定
            clsCom = New CComLib
            ' The handlers are attached in code rather than through Handles so that FormClosing
            ' can detach them by walking the same control list with the same tests. GetType() Is
            ' matches only the exact ctlNumberBox or ctlRadioButton type, not subclasses. Because
            ' these handlers exist before Shown runs, the Checked and Text assignments made in
            ' Shown and DispOtherInertiaInfo already fire them.
            ary = clsCom.GetAllCtrl(Me)
            For intLoop = 0 To ary.Count - 1

                'オブジェクトの型を取得する
                If CType(ary(intLoop), Control).GetType() Is GetType(ctlNumberBox) Then
                    'テキストボックスのみ
                    AddHandler CType(ary(intLoop), ctlNumberBox).TextChanged, AddressOf Controls_TextChanged
                    AddHandler CType(ary(intLoop), ctlNumberBox).Validating, AddressOf Controls_Validating
                ElseIf CType(ary(intLoop), Control).GetType() Is GetType(ctlRadioButton) Then
                    'ラジオボタンのみ
                    AddHandler CType(ary(intLoop), ctlRadioButton).CheckedChanged, AddressOf Controls_CheckedChanged
                End If
            Next intLoop

        Catch ex As Exception
            ' Errors are logged here and rethrown to the constructor, which shows the message box.
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        End Try

    End Sub

    ' *********************************************************************************
    '   機能：コントロールの配列設定（ボタン）
    '   引数：なし
    '   戻値：なし
    '   機能説明：ボタンをコントロールの配列に設定する。
    ' *********************************************************************************
    Private Sub SetBtnCtrl()

        Dim ary As ArrayList = Nothing
        Dim intLoop As Integer = 0
        Dim comparer As IComparer = Nothing
        Dim clscom As CComLib = Nothing

        Try
            clscom = New CComLib
            ' GetCtrl returns the form's buttons in its own order; the sort below makes the order
            ' independent of that.
            ary = clscom.GetCtrl(Me, CComLib.ENUM_CTRL_TYPE.CTRL_BTN)

            ' An upper bound of Count - 1 gives exactly one slot for each button found.
            ReDim m_btnCtrl(ary.Count - 1)
            For intLoop = 0 To m_btnCtrl.Length - 1
                m_btnCtrl(intLoop) = New Button
                m_btnCtrl(intLoop) = CType(ary(intLoop), Button)
            Next

            'コントロールの短形をＴａｂindex順に並び変える
            comparer = New CTabindexCompare(0)
            ' After sorting by tab index, position i in m_btnCtrl is the i-th button in tab order.
            ' SetBtnImage depends on this order to pair captions with buttons, so changing the tab
            ' order of buttons changes which caption each one shows.
            Array.Sort(m_btnCtrl, comparer)
            ' Has to come after the sort, because captions are assigned by array position.
            Call SetBtnImage()
        Catch ex As Exception
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        Finally
            If ary IsNot Nothing Then
                ary = Nothing
            End If
            If comparer IsNot Nothing Then
                comparer = Nothing
            End If
            If clscom IsNot Nothing Then
                clscom = Nothing
            End If
        End Try

    End Sub

    ' *********************************************************************************
    '   機能：ボタンイメージの設定
    '   引数：なし
    '   戻値：なし
    '   機能説明：表示条件に応じて、ボタンを設定する。
    ' *********************************************************************************
    Private Sub SetBtnImage()

        Dim strErr As String = String.Empty
        Dim ary As ArrayList = Nothing
        Dim intLoop As Integer

        Try
            'ボタン情報を取得
            ary = m_clsDispInfo.GetBtn("frmOMS1S11")

            ' The record array grows by one slot for each display entry: the first pass allocates
            ' a single slot and later passes use Preserve. Entry i is then paired with
            ' m_btnCtrl(i), so for example the second record returned by GetBtn names the second
            ' button in tab order.
            For intLoop = 0 To ary.Count - 1
                If intLoop = 0 Then
                    ReDim m_recBtnCtrl(intLoop)
                Else
                    ReDim Preserve m_recBtnCtrl(intLoop)
                End If
                With m_recBtnCtrl(intLoop)
                    .strNum = CType(ary(intLoop), REC_BTN).strNum
                    ' An empty image name together with intImageIdx of -1 marks that no image is
                    ' assigned to the button.
                    .strImageName = String.Empty
                    .strDispName = CType(ary(intLoop), REC_BTN).strDispName
                    .strBtnName = m_btnCtrl(intLoop).Name
                    .intBtnIdx = intLoop
                    .intImageIdx = -1
                End With
            Next

            ' The bound is the number of records, so buttons past the last record keep their
            ' designer text.
            For intLoop = 0 To m_recBtnCtrl.Length - 1
                '設定値を表示する
                m_btnCtrl(intLoop).Text = m_recBtnCtrl(intLoop).strDispName
            Next

        Catch ex As Exception
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        End Try

    End Sub

    ' *********************************************************************************
    '   機能：ラベルの設定
    '   引数：なし
    '   戻値：なし
    '   機能説明：表示条件に応じて、ラベルを設定する。
    ' *********************************************************************************
    Private Sub SetLabel()

        Dim strErr As String = String.Empty
        Dim ary As ArrayList = Nothing
        Dim intLoop As Integer

        ' Makes three passes, each asking the display info for one category of this form (labels,
        ' group boxes, radio buttons). Each record's strNum picks the target control; numbers with
        ' no case are ignored, and controls with no record keep their designer text. strErr only
        ' carries the display string. The numbers run in blocks of seven per row: row 1 uses group
        ' 500, method radios 501–505 and unit label 506, and row n starts at 500 + 7·(n−1), so row
        ' 5 uses 528, 529–533 and 534.
        Try
            'ラベル情報を取得
            ary = m_clsDispInfo.GetLbl("frmOMS1S11", "ラベル")

            Dim recLbl As REC_LBL

            'ラベルに表示文字列を設定する
            For intLoop = 0 To ary.Count - 1
                recLbl = CType(ary(intLoop), REC_LBL)
                strErr = recLbl.strDispName
                recLbl = CType(ary(intLoop), REC_LBL)
                ' Only strNum decides the target; a duplicate number simply overwrites the same
                ' control's text with the later record.
                Select Case recLbl.strNum
                    Case "506"
                        lblTani01.Text = strErr
                    Case "513"
                        lblTani02.Text = strErr
                    Case "520"
                        lblTani03.Text = strErr
                    Case "527"
                        lblTani04.Text = strErr
                    Case "534"
                        lblTani05.Text = strErr
                    ' 535 and 536 follow directly after the five row blocks and belong to the
                    ' total's labels rather than to any row.
                    Case "535"
                        lblName12.Text = strErr
                    Case "536"
                        lblTani06.Text = strErr
                    Case "552"
                        lblMessage.Text = strErr
                End Select
            Next

            'グループボックス情報を取得
            ary = m_clsDispInfo.GetLbl("frmOMS1S11", "グループボックス")

            'グループボックスに表示文字列を設定する
            For intLoop = 0 To ary.Count - 1
                recLbl = CType(ary(intLoop), REC_LBL)
                strErr = recLbl.strDispName
                recLbl = CType(ary(intLoop), REC_LBL)
                ' The row group boxes step by 7 (500, 507, 514, 521, 528), while the grpDen boxes
                ' start at 537 and step by 3 up to 549.
                Select Case recLbl.strNum
                    Case "500"
                        grp1.Text = strErr
                    Case "507"
                        grp2.Text = strErr
                    Case "514"
                        grp3.Text = strErr
                    Case "521"
                        grp4.Text = strErr
                    Case "528"
                        grp5.Text = strErr
                    Case "537"
                        grpDen1.Text = strErr
                    Case "540"
                        grpDen2.Text = strErr
                    Case "543"
                        grpDen3.Text = strErr
                    Case "546"
                        grpDen4.Text = strErr
                    Case "549"
                        grpDen5.Text = strErr
                End Select
            Next

            'ラジオボタン情報を取得
            ary = m_clsDispInfo.GetLbl("frmOMS1S11", "ラジオボタン")

            'ラジオボタンに表示文字列を設定する
            For intLoop = 0 To ary.Count - 1
                recLbl = CType(ary(intLoop), REC_LBL)
                strErr = recLbl.strDispName
                recLbl = CType(ary(intLoop), REC_LBL)
                ' Method radios follow the same seven-per-row blocks. The primary/secondary pairs
                ' start at 538 with a step of 3: row n primary is 538 + 3·(n−1) and its secondary
                ' is one higher, giving 550 and 551 for row 5.
                Select Case recLbl.strNum
                    Case "501"
                        rdoCalc1Method1.Text = strErr
                    Case "502"
                        rdoCalc1Method2.Text = strErr
                    Case "503"
                        rdoCalc1Method3.Text = strErr
                    Case "504"
                        rdoCalc1Method4.Text = strErr
                    Case "505"
                        rdoCalc1Method5.Text = strErr
                    Case "508"
                        rdoCalc2Method1.Text = strErr
                    Case "509"
                        rdoCalc2Method2.Text = strErr
                    Case "510"
                        rdoCalc2Method3.Text = strErr
                    Case "511"
                        rdoCalc2Method4.Text = strErr
                    Case "512"
                        rdoCalc2Method5.Text = strErr
                    Case "515"
                        rdoCalc3Method1.Text = strErr
                    Case "516"
                        rdoCalc3Method2.Text = strErr
                    Case "517"
                        rdoCalc3Method3.Text = strErr
                    Case "518"
                        rdoCalc3Method4.Text = strErr
                    Case "519"
                        rdoCalc3Method5.Text = strErr
                    Case "522"
                        rdoCalc4Method1.Text = strErr
                    Case "523"
                        rdoCalc4Method2.Text = strErr
                    Case "524"
                        rdoCalc4Method3.Text = strErr
                    Case "525"
                        rdoCalc4Method4.Text = strErr
                    Case "526"
                        rdoCalc4Method5.Text = strErr
                    Case "529"
                        rdoCalc5Method1.Text = strErr
                    Case "530"
                        rdoCalc5Method2.Text = strErr
                    Case "531"
                        rdoCalc5Method3.Text = strErr
                    Case "532"
                        rdoCalc5Method4.Text = strErr
                    Case "533"
                        rdoCalc5Method5.Text = strErr
                    Case "538"
                        radPrimary1.Text = strErr
                    Case "539"
                        radSecond1.Text = strErr
                    Case "541"
                        radPrimary2.Text = strErr
                    Case "542"
                        radSecond2.Text = strErr
                    Case "544"
                        radPrimary3.Text = strErr
                    Case "545"
                        radSecond3.Text = strErr
                    Case "547"
                        radPrimary4.Text = strErr
                    Case "548"
                        radSecond4.Text = strErr
                    Case "550"
                        radPrimary5.Text = strErr
                    Case "551"
                        radSecond5.Text = strErr
                End Select
            Next

        Catch ex As Exception
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        End Try


    End Sub

    ' *********************************************************************************
    '   機能：モーメント計算（その他の慣性モーメント）の表示
    '   引数：[Shown]フォーム又はコントロールが初めて表示される時に発生する
    '   戻値：なし
    '   機能説明：初期表示を行う。
    ' *********************************************************************************
    Private Sub frmOMS1S11_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown

        Dim aryOtherInertia As ArrayList = Nothing
        Dim clsCalcData As CCalcData = Nothing

        ' Resets all five rows to read-only with three decimals and to the primary side, and then
        ' restores any saved record over those defaults. A row restored as direct input becomes
        ' editable again through Controls_CheckedChanged when its radio is checked.
        Try
            'データクラスのインスタンス取得
            clsCalcData = CCalcData.GetInstance

            '計算条件（慣性計算）の取得
            aryOtherInertia = clsCalcData.OtherInertiaInfo

            'テキストボックスの初期表示を設定する。
            Call TextCtrlReadnly(txtNum01, True)
            Call TextCtrlReadnly(txtNum02, True)
            Call TextCtrlReadnly(txtNum03, True)
            Call TextCtrlReadnly(txtNum04, True)
            Call TextCtrlReadnly(txtNum05, True)
            '小数点以降の桁数設定
            txtNum01.DecKeta = 3
            txtNum02.DecKeta = 3
            txtNum03.DecKeta = 3
            txtNum04.DecKeta = 3
            txtNum05.DecKeta = 3

            '伝達機構側デフォルト設定
            radPrimary1.Checked = True
            ' Primary is the default for every row, both when nothing is stored and as a base
            ' before DispOtherInertiaInfo applies the stored side.
            radPrimary2.Checked = True
            radPrimary3.Checked = True
            radPrimary4.Checked = True
            radPrimary5.Checked = True
            ' When G_Option(0) is 0 every secondary choice is disabled, so each row can only be
            ' primary; DispOtherInertiaInfo applies the same test, so stored secondary rows come
            ' back as primary under that option.
            If G_Option(0) = 0 Then
                radSecond1.Enabled = False
                radSecond2.Enabled = False
                radSecond3.Enabled = False
                radSecond4.Enabled = False
                radSecond5.Enabled = False
            Else
                radSecond1.Enabled = True
                radSecond2.Enabled = True
                radSecond3.Enabled = True
                radSecond4.Enabled = True
                radSecond5.Enabled = True
            End If

            'モーメント計算データの表示
            If aryOtherInertia Is Nothing Then
                '計算条件（慣性計算）が一件もない場合
                lblNum01.Text = String.Empty
            Else
                ' A stored list replaces the defaults above, including the total label, which
                ' shows the saved text rather than a new sum.
                Call DispOtherInertiaInfo(aryOtherInertia)
            End If

            'ボタン制御
            btnCalc.Enabled = True
            ' The form always opens in the stale state: even with a restored total, OK stays
            ' disabled until btnCalc has run again.
            btnOK.Enabled = False

        Catch ex As Exception
            MessageBox.Show(ex.Message, "OMS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try

    End Sub

    ' *********************************************************************************
    '   機能：モーメント計算（その他の慣性モーメント）の表示
    '   引数：arrOtherInertiaInfo  　　その他の慣性モーメントクラス情報
    '   戻値：なし
    '   機能説明：モーメント計算（その他の慣性モーメント）を表示する。
    ' *********************************************************************************
    Private Sub DispOtherInertiaInfo(ByRef aarOtherInertiaInfo As ArrayList)

        Dim recOtherInertia As REC_OTHER_INERTIA = Nothing

        ' Reads only element 0 of the list and uses slots 0–4 of its recOtherInertia array.
        ' Checking a method radio fires Controls_CheckedChanged, which sets that row's
        ' editability, MaxLength and decimals before the stored text is put into the box. The
        ' stored strings go into the boxes without conversion.
        Try
            'モーメント計算（その他の慣性モーメント）
            recOtherInertia = CType(aarOtherInertiaInfo(0), REC_OTHER_INERTIA)

            '位置変換区分(1:secondary side 2:The primary side) （画面設定は0始まり）

            '慣性モーメント１
            If recOtherInertia.recOtherInertia(0).intDentatuKbn = CLng(0) OrElse G_Option(0) = CLng(0) Then
                ' A row shows as secondary only when its stored flag is non-zero and G_Option(0)
                ' is non-zero; for example, flag 1 with G_Option(0) = 0 shows primary.
                radPrimary1.Checked = True
            Else
                radSecond1.Checked = True
            End If
            ' Row 1 maps stored type 3 to Method4 and type 4 to Method3, while rows 2–5 map them
            ' in order. SetOtherInertiaInfo writes row 1 with the same crossing, so saving and
            ' reloading brings back the same radio. Type values outside 1–5 leave the row's method
            ' radios unchanged.
            Select Case recOtherInertia.recOtherInertia(0).intInertiaType
                Case 1
                    rdoCalc1Method1.Checked = True
                Case 2
                    rdoCalc1Method2.Checked = True
                Case 3
                    rdoCalc1Method4.Checked = True
                Case 4
                    rdoCalc1Method3.Checked = True
                Case 5
                    rdoCalc1Method5.Checked = True
            End Select
            ' The text is assigned after the radio so that the decimal setting from the
            ' CheckedChanged handler is already in place.
            txtNum01.Text = recOtherInertia.recOtherInertia(0).strInertiaRslt

            '慣性モーメント２
            If recOtherInertia.recOtherInertia(1).intDentatuKbn = CLng(0) OrElse G_Option(0) = CLng(0) Then
                radPrimary2.Checked = True
            Else
                radSecond2.Checked = True
            End If
            Select Case recOtherInertia.recOtherInertia(1).intInertiaType
                Case 1
                    rdoCalc2Method1.Checked = True
                Case 2
                    rdoCalc2Method2.Checked = True
                Case 3
                    rdoCalc2Method3.Checked = True
                Case 4
                    rdoCalc2Method4.Checked = True
                Case 5
                    rdoCalc2Method5.Checked = True
            End Select
            txtNum02.Text = recOtherInertia.recOtherInertia(1).strInertiaRslt

            '慣性モーメント３
            If recOtherInertia.recOtherInertia(2).intDentatuKbn = CLng(0) OrElse G_Option(0) = CLng(0) Then
                radPrimary3.Checked = True
            Else
                radSecond3.Checked = True
            End If
            Select Case recOtherInertia.recOtherInertia(2).intInertiaType
                Case 1
                    rdoCalc3Method1.Checked = True
                Case 2
                    rdoCalc3Method2.Checked = True
                Case 3
                    rdoCalc3Method3.Checked = True
                Case 4
                    rdoCalc3Method4.Checked = True
                Case 5
                    rdoCalc3Method5.Checked = True
            End Select
            txtNum03.Text = recOtherInertia.recOtherInertia(2).strInertiaRslt

            '慣性モーメント４
            If recOtherInertia.recOtherInertia(3).intDentatuKbn = CLng(0) OrElse G_Option(0) = CLng(0) Then
                radPrimary4.Checked = True
            Else
                radSecond4.Checked = True
            End If
            Select Case recOtherInertia.recOtherInertia(3).intInertiaType
                Case 1
                    rdoCalc4Method1.Checked = True
                Case 2
                    rdoCalc4Method2.Checked = True
                Case 3
                    rdoCalc4Method3.Checked = True
                Case 4
                    rdoCalc4Method4.Checked = True
                Case 5
                    rdoCalc4Method5.Checked = True
            End Select
            txtNum04.Text = recOtherInertia.recOtherInertia(3).strInertiaRslt

            '慣性モーメント５
            If recOtherInertia.recOtherInertia(4).intDentatuKbn = CLng(0) OrElse G_Option(0) = CLng(0) Then
                radPrimary5.Checked = True
            Else
                radSecond5.Checked = True
            End If
            Select Case recOtherInertia.recOtherInertia(4).intInertiaType
                Case 1
                    rdoCalc5Method1.Checked = True
                Case 2
                    rdoCalc5Method2.Checked = True
                Case 3
                    rdoCalc5Method3.Checked = True
                Case 4
                    rdoCalc5Method4.Checked = True
                Case 5
                    rdoCalc5Method5.Checked = True
            End Select
            txtNum05.Text = recOtherInertia.recOtherInertia(4).strInertiaRslt

            '慣性モーメント（折算計）結果（ＪＳＯＮから取得した値を表示）
            lblNum01.Text = recOtherInertia.strInertiaTotalRslt

        Catch ex As Exception
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        Finally
        End Try

    End Sub

    ' *********************************************************************************
    '   機能：ラジオボタンのイベント
    '   引数：[CheckedChanged]チェック状態が変わる時に発生する
    '   戻値：なし
    '   機能説明：ラジオボタン変更時の検証処理。
    ' *********************************************************************************
    Private Sub Controls_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)

        Dim obj As Object = Nothing

        Try
            ' A change of radio selection raises this event for the radio being unchecked and for
            ' the one being checked, so a row is processed twice. Both runs read the row's Method5
            ' state, so the outcome is the same. Direct input makes the box editable with
            ' MaxLength 11 and two decimals and disables the row's calculation button. Any other
            ' method makes the box read-only with MaxLength 13 and three decimals, filled by the
            ' calculation dialog, and enables the row's button.
            obj = CType(sender, RadioButton)

            ' A sender whose name matches no case skips straight to the button reset below.
            Select Case CType(obj, RadioButton).Name
                Case "rdoCalc1Method1", "rdoCalc1Method2", "rdoCalc1Method3", "rdoCalc1Method4", "rdoCalc1Method5"

                    If rdoCalc1Method5.Checked = True Then
                        '直接入力の場合
                        Call TextCtrlReadnly(txtNum01, False)
                        txtNum01.MaxLength = 11
                        '小数点以降の桁数設定
                        txtNum01.DecKeta = 2
                        btnCalc1.Enabled = False

                    Else
                        '直接入力ではない場合
                        Call TextCtrlReadnly(txtNum01, True)
                        txtNum01.MaxLength = 13
                        '小数点以降の桁数設定
                        txtNum01.DecKeta = 3
                        btnCalc1.Enabled = True
                    End If

                Case "rdoCalc2Method1", "rdoCalc2Method2", "rdoCalc2Method3", "rdoCalc2Method4", "rdoCalc2Method5"

                    If rdoCalc2Method5.Checked = True Then
                        '直接入力の場合
                        Call TextCtrlReadnly(txtNum02, False)
                        txtNum02.MaxLength = 11
                        '小数点以降の桁数設定
                        txtNum02.DecKeta = 2
                        btnCalc2.Enabled = False
                    Else
                        '直接入力ではない場合
                        Call TextCtrlReadnly(txtNum02, True)
                        txtNum02.MaxLength = 13
                        '小数点以降の桁数設定
                        txtNum02.DecKeta = 3
                        btnCalc2.Enabled = True
                    End If

                Case "rdoCalc3Method1", "rdoCalc3Method2", "rdoCalc3Method3", "rdoCalc3Method4", "rdoCalc3Method5"

                    If rdoCalc3Method5.Checked = True Then
                        '直接入力の場合
                        Call TextCtrlReadnly(txtNum03, False)
                        txtNum03.MaxLength = 11
                        '小数点以降の桁数設定
                        txtNum03.DecKeta = 2
                        btnCalc3.Enabled = False
                    Else
                        '直接入力ではない場合
                        Call TextCtrlReadnly(txtNum03, True)
                        txtNum03.MaxLength = 13
                        '小数点以降の桁数設定
                        txtNum03.DecKeta = 3
                        btnCalc3.Enabled = True
                    End If

                Case "rdoCalc4Method1", "rdoCalc4Method2", "rdoCalc4Method3", "rdoCalc4Method4", "rdoCalc4Method5"

                    If rdoCalc4Method5.Checked = True Then
                        '直接入力の場合
                        Call TextCtrlReadnly(txtNum04, False)
                        txtNum04.MaxLength = 11
                        '小数点以降の桁数設定
                        txtNum04.DecKeta = 2
                        btnCalc4.Enabled = False
                    Else
                        '直接入力ではない場合
                        Call TextCtrlReadnly(txtNum04, True)
                        txtNum04.MaxLength = 13
                        '小数点以降の桁数設定
                        txtNum04.DecKeta = 3
                        btnCalc4.Enabled = True
                    End If

                Case "rdoCalc5Method1", "rdoCalc5Method2", "rdoCalc5Method3", "rdoCalc5Method4", "rdoCalc5Method5"

                    If rdoCalc5Method5.Checked = True Then
                        '直接入力の場合
                        Call TextCtrlReadnly(txtNum05, False)
                        txtNum05.MaxLength = 11
                        '小数点以降の桁数設定
                        txtNum05.DecKeta = 2
                        btnCalc5.Enabled = False
                    Else
                        '直接入力ではない場合
                        Call TextCtrlReadnly(txtNum05, True)
                        txtNum05.MaxLength = 13
                        '小数点以降の桁数設定
                        txtNum05.DecKeta = 3
                        btnCalc5.Enabled = True
                    End If

            End Select

            ' Any radio change makes the current total stale, so OK is disabled until the next
            ' calculation.
            btnCalc.Enabled = True
            btnOK.Enabled = False


        Catch ex As Exception
            MessageBox.Show(ex.Message, "OMS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Exit Sub
        Finally
        End Try

    End Sub


    ' *********************************************************************************
    '   機能：数値テキストのイベント
    '   引数：[Validating]検証が必要なときに発生する
    '   戻値：なし
    '   機能説明：数値テキストの内容を検証する。
    ' *********************************************************************************
    Private Sub Controls_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)

        Try
            ' Validation is skipped when the sender's TabIndex is higher than that of the control
            ' now receiving focus, for example leaving tab index 12 for tab index 5, so moving
            ' backwards through the form is never blocked. It is also skipped when focus goes to
            ' btnBack, so the user can always leave.
            If CType(sender, Control).TabIndex > Me.ActiveControl.TabIndex Then
                Exit Sub
            End If
            '戻るボタンの場合
            If Me.ActiveControl.Name.Equals("btnBack") Then
                Exit Sub
            End If

            ' A failed check gives the box the error-focus colour, sets p_bValidate and cancels
            ' the event, which keeps focus in the box until the value passes.
            If FindErrorControl(sender) = False Then
                'エラーフォーカスをセットする場合

                'フォーカスをセットするコントロールを設定する(背景色を変える)
                CType(sender, ctlNumberBox).BackColor = CST_COLOR_ERRORFOCUS
                '入力チェクフラグを設定する
                p_bValidate = True

                e.Cancel = True

            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "OMS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Exit Sub
        Finally
        End Try

    End Sub

    ' *********************************************************************************
    '   機能：数値テキストのイベント
    '   引数：[TextChanged]数値ボックス内の内容が変わったときに発生する
    '   戻値：なし
    '   機能説明：数値テキストの変更時の処理を行う。
    ' *********************************************************************************
    Private Sub Controls_TextChanged(ByVal sender As Object, ByVal e As EventArgs)

        Try
            'ボタン制御
            btnCalc.Enabled = True
            btnOK.Enabled = False

        Catch ex As Exception
            MessageBox.Show(ex.Message, "OMS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Exit Sub
        Finally
        End Try

    End Sub

    ' *********************************************************************************
    '   機能：戻るボタン押下
    '   引数：[Click]ボタンが押されたときに発生する
    '   戻値：なし
    '   機能説明：戻るボタンを押されたら、処理を行う
    ' *********************************************************************************
    Private Sub btnBack_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnBack.Click

        Try
            '終了メッセージを表示（「いいえ」の場合）
            If Not btnCalc.Enabled AndAlso MsgBox("ERR_R0082", m_clsDispInfo.EndMsgTtl) = DialogResult.No Then
                Exit Sub
            End If

            ' Set before Close so that FormClosing does not ask a second time.
            m_bMessage = True
            Close()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "OMS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Exit Sub
        Finally
        End Try

    End Sub

    ' *********************************************************************************
    '   機能：慣性モーメント計算ボタン押下
    '   引数：[Click]ボタンが押されたときに発生する
    '   戻値：なし
    '   機能説明：慣性モーメント計算ボタンが押されたら、慣性モーメント計算画面を表示する
    ' *********************************************************************************
    Private Sub btnCalcInertia_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCalc1.Click, btnCalc2.Click, btnCalc3.Click, btnCalc4.Click, btnCalc5.Click
        Dim btn As Button = Nothing
        Dim frmS03 As frmOMS1S03 = Nothing
        Dim iBtnKbn As Integer
        Dim iRdoKbn As Integer

        Try
            ' One handler serves all five row buttons: the row number 1–5 comes from the button
            ' name, and the method 1–4 comes from the row's checked radio. Method5 has no case and
            ' would leave iRdoKbn at 0, but Controls_CheckedChanged disables the row's button
            ' while Method5 is checked.
            btn = CType(sender, Button)

            Select Case btn.Name
                Case "btnCalc1"
                    iBtnKbn = 1
                    If rdoCalc1Method1.Checked = True Then
                        iRdoKbn = 1
                    ElseIf rdoCalc1Method2.Checked = True Then
                        iRdoKbn = 2
                    ElseIf rdoCalc1Method3.Checked = True Then
                        iRdoKbn = 3
                    ElseIf rdoCalc1Method4.Checked = True Then
                        iRdoKbn = 4
                    End If
                Case "btnCalc2"
                    iBtnKbn = 2
                    If rdoCalc2Method1.Checked = True Then
                        iRdoKbn = 1
                    ElseIf rdoCalc2Method2.Checked = True Then
                        iRdoKbn = 2
                    ElseIf rdoCalc2Method3.Checked = True Then
                        iRdoKbn = 3
                    ElseIf rdoCalc2Method4.Checked = True Then
                        iRdoKbn = 4
                    End If
                Case "btnCalc3"
                    iBtnKbn = 3
                    If rdoCalc3Method1.Checked = True Then
                        iRdoKbn = 1
                    ElseIf rdoCalc3Method2.Checked = True Then
                        iRdoKbn = 2
                    ElseIf rdoCalc3Method3.Checked = True Then
                        iRdoKbn = 3
                    ElseIf rdoCalc3Method4.Checked = True Then
                        iRdoKbn = 4
                    End If
                Case "btnCalc4"
                    iBtnKbn = 4
                    If rdoCalc4Method1.Checked = True Then
                        iRdoKbn = 1
                    ElseIf rdoCalc4Method2.Checked = True Then
                        iRdoKbn = 2
                    ElseIf rdoCalc4Method3.Checked = True Then
                        iRdoKbn = 3
                    ElseIf rdoCalc4Method4.Checked = True Then
                        iRdoKbn = 4
                    End If
                Case "btnCalc5"
                    iBtnKbn = 5
                    If rdoCalc5Method1.Checked = True Then
                        iRdoKbn = 1
                    ElseIf rdoCalc5Method2.Checked = True Then
                        iRdoKbn = 2
                    ElseIf rdoCalc5Method3.Checked = True Then
                        iRdoKbn = 3
                    ElseIf rdoCalc5Method4.Checked = True Then
                        iRdoKbn = 4
                    End If
            End Select

            ' TabKbn carries the method and BtnKbn carries the row into frmOMS1S03, which runs
            ' modally; this handler continues only after that dialog closes.
            frmS03 = New frmOMS1S03
            frmS03.TabKbn = iRdoKbn
            frmS03.BtnKbn = iBtnKbn
            frmS03.ShowDialog()

            ' The result is pulled in only when the dialog was not cancelled; a cancel leaves the
            ' row text and button state as they were.
            If frmS03.Cancel = False Then
                '計算値のセット
                SetInertiaData(iBtnKbn, iRdoKbn)

                'ボタン制御
                btnCalc.Enabled = True
                btnOK.Enabled = False

            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "OMS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Exit Sub
        Finally
            ' A form shown with ShowDialog is hidden, not disposed, when it closes, so it is
            ' disposed here on every path, including after an exception.
            If frmS03 IsNot Nothing Then
                frmS03.Dispose()
            End If
        End Try

    End Sub

    ' *********************************************************************************
    '   機能：慣性モーメント計算結果のセット
    '   引数：iBtnKbn　:　テキストボックス設定No
    '       ：iRdoKbn　:　計算方法
    '   戻値：なし
    '   機能説明：慣性モーメント計算結果をセットする。
    ' *********************************************************************************
    Private Sub SetInertiaData(ByVal aiBtnKbn As Integer, ByVal aiRdoKbn As Integer)
        Dim strCalcRslt As String = String.Empty
        Dim clsCalc As CCalc = Nothing
        Dim clsCalcData As CCalcData = Nothing
        Dim ary As ArrayList = Nothing

        ' The method picks which stored list holds the result (1 CylinderInfo, 2
        ' HollowCylinderInfo, 3 RectanglInfo, 4 LinearInfo), and the row picks element aiBtnKbn −
        ' 1. For example, row 3 with method 2 reads HollowCylinderInfo(2).strInertia. The string
        ' is converted to Decimal, rounded to three places by CalcRound and written to that row's
        ' box. A string that does not convert raises an exception, which is logged and rethrown to
        ' the click handler's message box.
        Try
            clsCalcData = CCalcData.GetInstance
            clsCalc = New CCalc

            'その他の慣性モーメントテキストの値を取得する
            Select Case aiRdoKbn
                Case 1
                    '■円柱体
                    '計算条件（円柱体）の取得
                    ary = clsCalcData.CylinderInfo
                    ' When no list of that kind exists, the method returns and the row's box keeps
                    ' its previous value.
                    If ary Is Nothing Then Exit Sub

                    '慣性ＪＳＯＮの取得
                    strCalcRslt = CType(ary(aiBtnKbn - 1), REC_CYLINDER).strInertia
                Case 2
                    '■中空円柱体
                    '計算条件（中空円柱体）の取得
                    ary = clsCalcData.HollowCylinderInfo
                    If ary Is Nothing Then Exit Sub

                    '慣性ＪＳＯＮの取得
                    strCalcRslt = CType(ary(aiBtnKbn - 1), REC_HOLLOW_CYLINDER).strInertia

                Case 3
                    '■矩形
                    '計算条件（矩形）の取得
                    ary = clsCalcData.RectanglInfo
                    If ary Is Nothing Then Exit Sub

                    '慣性ＪＳＯＮの取得
                    strCalcRslt = CType(ary(aiBtnKbn - 1), REC_RECTANGL).strInertia
                Case 4
                    '■直動運動
                    '計算条件（直動運動）の取得
                    ary = clsCalcData.LinearInfo
                    If ary Is Nothing Then Exit Sub

                    '慣性ＪＳＯＮの取得
                    strCalcRslt = CType(ary(aiBtnKbn - 1), REC_LINEAR).strInertia
            End Select

            'その他の慣性モーメントテキストへセット
            Select Case aiBtnKbn
                ' Writing the box raises Controls_TextChanged, which already marks the total as
                ' stale.
                Case 1
                    '慣性計算結果
                    txtNum01.Text = clsCalc.CalcRound(CType(strCalcRslt, Decimal), 3).ToString
                Case 2
                    '慣性計算結果
                    txtNum02.Text = clsCalc.CalcRound(CType(strCalcRslt, Decimal), 3).ToString
                Case 3
                    '慣性計算結果
                    txtNum03.Text = clsCalc.CalcRound(CType(strCalcRslt, Decimal), 3).ToString
                Case 4
                    '慣性計算結果
                    txtNum04.Text = clsCalc.CalcRound(CType(strCalcRslt, Decimal), 3).ToString
                Case 5
                    '慣性計算結果
                    txtNum05.Text = clsCalc.CalcRound(CType(strCalcRslt, Decimal), 3).ToString
            End Select

        Catch ex As Exception
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex

        Finally
        End Try

    End Sub

    ' *********************************************************************************
    '   機能：慣性モーメント計算ボタン押下
    '   引数：[Click]ボタンが押されたときに発生する
    '   戻値：なし
    '   機能説明：慣性モーメント計算ボタンが押されたら、慣性モーメント計算を行う
    ' *********************************************************************************
    Private Sub btnCalc_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCalc.Click

        Dim arrTransMech As ArrayList = Nothing
        Dim clsCalc As CCalc = Nothing
        Dim clsCalcData As CCalcData = Nothing
        Dim frm As Form = Nothing
        Dim dblReducationRatio As Decimal
        Dim dblSumITem As Decimal = 0  '合計

        Try
            ' Colours are reset first so that marks left by an earlier over-limit total are
            ' cleared before the inputs are checked again.
            Call InitLoadMomentColor()

            ' FindErrorControl is called with Nothing here; a False result stops the calculation
            ' with the total label and buttons unchanged.
            If Not FindErrorControl(Nothing) Then
                Exit Sub
            End If

            clsCalcData = CCalcData.GetInstance
            '伝達機構情報の取得
            arrTransMech = clsCalcData.TransMechInfo

            ' 減速比が入っていない場合は、「0」をセット

            If arrTransMech Is Nothing Then
                ' A reduction ratio of 0 means rows on the secondary side add nothing to the sum.
                dblReducationRatio = 0
            Else
                ' The ratio is used only when the ratio string is non-empty and non-zero and the
                ' efficiency string is non-empty and non-zero; efficiency only gates the ratio and
                ' takes no part in the sum. An empty ratio string leaves dblReducationRatio at its
                ' Decimal default of 0.
                If String.IsNullOrEmpty(CType(arrTransMech(0), REC_TRANSMISSION_MECHANISM).strReducationRatio) = False Then
                    If CType(CType(arrTransMech(0), REC_TRANSMISSION_MECHANISM).strReducationRatio, Single) = CType(0, Single) _
                    OrElse String.IsNullOrEmpty(CType(arrTransMech(0), REC_TRANSMISSION_MECHANISM).strEfficiency) = True _
                    OrElse CType(CType(arrTransMech(0), REC_TRANSMISSION_MECHANISM).strEfficiency, Single) = CType(0, Single) Then

                        dblReducationRatio = 0
                    Else
                        ' The ratio string is converted to Decimal by implicit conversion.
                        dblReducationRatio = CType(arrTransMech(0), REC_TRANSMISSION_MECHANISM).strReducationRatio
                    End If
                End If
            End If

            '機構１
            If IsNumeric(txtNum01.Text) = True Then
                ' Rows whose text is empty or not numeric add nothing. Primary rows add their
                ' value as it stands, and secondary rows add value ÷ ratio², or nothing when the
                ' ratio is 0. For example, row 1 primary 1.5 and row 2 secondary 200 with ratio 10
                ' give 1.5 + 200/100 = 3.5; with ratio 0 the total is just 1.5.
                If radPrimary1.Checked = True Then
                    dblSumITem = dblSumITem + CType(txtNum01.Text, Decimal)
                Else
                    '減速比によっては、計算不能となる
                    If dblReducationRatio <> CType(0, Decimal) Then
                        dblSumITem = dblSumITem + (CType(txtNum01.Text, Decimal) / dblReducationRatio ^ 2)
                    End If
                End If
            End If
            '機構２
            If IsNumeric(txtNum02.Text) = True Then
                If radPrimary2.Checked = True Then
                    dblSumITem = dblSumITem + CType(txtNum02.Text, Decimal)
                Else
                    '減速比によっては、計算不能となる
                    If dblReducationRatio <> CType(0, Decimal) Then
                        dblSumITem = dblSumITem + (CType(txtNum02.Text, Decimal) / dblReducationRatio ^ 2)
                    End If
                End If
            End If
            '機構３
            If IsNumeric(txtNum03.Text) = True Then
                If radPrimary3.Checked = True Then
                    dblSumITem = dblSumITem + CType(txtNum03.Text, Decimal)
                Else
                    '減速比によっては、計算不能となる
                    If dblReducationRatio <> CType(0, Decimal) Then
                        dblSumITem = dblSumITem + (CType(txtNum03.Text, Decimal) / dblReducationRatio ^ 2)
                    End If
                End If
            End If
            '機構４
            If IsNumeric(txtNum04.Text) = True Then
                If radPrimary4.Checked = True Then
                    dblSumITem = dblSumITem + CType(txtNum04.Text, Decimal)
                Else
                    '減速比によっては、計算不能となる
                    If dblReducationRatio <> CType(0, Decimal) Then
                        dblSumITem = dblSumITem + (CType(txtNum04.Text, Decimal) / dblReducationRatio ^ 2)
                    End If
                End If
            End If
            '機構５
            If IsNumeric(txtNum05.Text) = True Then
                If radPrimary5.Checked = True Then
                    dblSumITem = dblSumITem + CType(txtNum05.Text, Decimal)
                Else
                    '減速比によっては、計算不能となる
                    If dblReducationRatio <> CType(0, Decimal) Then
                        dblSumITem = dblSumITem + (CType(txtNum05.Text, Decimal) / dblReducationRatio ^ 2)
                    End If
                End If
            End If

            ' A sum of exactly zero, such as all rows blank or all skipped, blanks the total label
            ' but still counts as a success below, so OK becomes enabled and a blank total can be
            ' saved.
            If dblSumITem = CType(0, Decimal) Then
                lblNum01.Text = String.Empty
            Else
                ' The limit 999999999.999 is the largest value the format "########0.000" can
                ' show, nine integer digits with three decimals. A larger sum shows ERR_R0086,
                ' marks the boxes and returns with btnCalc still enabled and OK disabled.
                If CType(dblSumITem, [Double]) > CType(999999999.99900001, [Double]) Then
                    lblNum01.Text = String.Empty
                    'エラーメッセージ
                    Call MsgBox("ERR_R0086", ProgramNm)

                    Call ErrLoadMomentColor()
                    Exit Sub
                End If

                clsCalc = New CCalc
                '慣性モーメント（折算計）結果
                lblNum01.Text = clsCalc.CalcRound(dblSumITem, 3).ToString("########0.000")
            End If


            'ボタン制御
            btnCalc.Enabled = False
            ' A successful calculation flips the stale flag: OK is enabled and takes focus, and
            ' the next edit reverses this again.
            btnOK.Enabled = True

            btnOK.Focus()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "OMS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Exit Sub
        Finally
        End Try

    End Sub

    ' *********************************************************************************
    '   機能：ＯＫボタン押下
    '   引数：[Click]ボタンが押されたときに発生する
    '   戻値：なし
    '   機能説明：ＯＫボタンを押されたら、処理を行う
    ' *********************************************************************************
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click

        Try
            'その他の慣性モーメントクラスを設定
            Call SetOtherInertiaInfo()

            ' The values were saved just before this, so the close is marked as deliberate and
            ' FormClosing does not ask for confirmation.
            m_bMessage = True
            Close()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "OMS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Exit Sub
        Finally
        End Try

    End Sub

    ' *********************************************************************************
    '   機能：その他の慣性モーメントクラスを設定
    '   引数：なし
    '   戻値：なし
    '   機能説明：データクラスへ計算条件（その他の慣性モーメント）を設定する。
    ' *********************************************************************************
    Private Sub SetOtherInertiaInfo()
        Dim clsCalcData As CCalcData = Nothing
        Dim recOtherInertia As REC_OTHER_INERTIA = Nothing

        Try
            ' The record is sized from OTHER_INERTIA_NUM (upper bound 4), and slots 0 to 4 are
            ' written below.
            recOtherInertia = New REC_OTHER_INERTIA(OTHER_INERTIA_NUM)

            'その他の慣性モーメント設定
            If radPrimary1.Checked = True Then
                ' 0 is written for primary and 1 for secondary, which matches
                ' DispOtherInertiaInfo, where 0 reads as primary.
                recOtherInertia.recOtherInertia(0).intDentatuKbn = 0
            Else
                recOtherInertia.recOtherInertia(0).intDentatuKbn = 1
            End If
            ' Row 1 stores Method4 as type 3 and Method3 as type 4, the reverse of the radio
            ' numbering; DispOtherInertiaInfo maps them back the same way.
            If rdoCalc1Method1.Checked = True Then
                recOtherInertia.recOtherInertia(0).intInertiaType = 1
            ElseIf rdoCalc1Method2.Checked = True Then
                recOtherInertia.recOtherInertia(0).intInertiaType = 2
            ElseIf rdoCalc1Method4.Checked = True Then
                recOtherInertia.recOtherInertia(0).intInertiaType = 3
            ElseIf rdoCalc1Method3.Checked = True Then
                recOtherInertia.recOtherInertia(0).intInertiaType = 4
            ElseIf rdoCalc1Method5.Checked = True Then
                recOtherInertia.recOtherInertia(0).intInertiaType = 5
            End If
            ' The box text is stored exactly as displayed, with no numeric conversion or rounding.
            recOtherInertia.recOtherInertia(0).strInertiaRslt = txtNum01.Text

            If radPrimary2.Checked = True Then
                recOtherInertia.recOtherInertia(1).intDentatuKbn = 0
            Else
                recOtherInertia.recOtherInertia(1).intDentatuKbn = 1
            End If
            If rdoCalc2Method1.Checked = True Then
                recOtherInertia.recOtherInertia(1).intInertiaType = 1
            ElseIf rdoCalc2Method2.Checked = True Then
                recOtherInertia.recOtherInertia(1).intInertiaType = 2
            ElseIf rdoCalc2Method3.Checked = True Then
                recOtherInertia.recOtherInertia(1).intInertiaType = 3
            ElseIf rdoCalc2Method4.Checked = True Then
                recOtherInertia.recOtherInertia(1).intInertiaType = 4
            ElseIf rdoCalc2Method5.Checked = True Then
                recOtherInertia.recOtherInertia(1).intInertiaType = 5
            End If
            recOtherInertia.recOtherInertia(1).strInertiaRslt = txtNum02.Text

            If radPrimary3.Checked = True Then
                recOtherInertia.recOtherInertia(2).intDentatuKbn = 0
            Else
                recOtherInertia.recOtherInertia(2).intDentatuKbn = 1
            End If
            If rdoCalc3Method1.Checked = True Then
                recOtherInertia.recOtherInertia(2).intInertiaType = 1
            ElseIf rdoCalc3Method2.Checked = True Then
                recOtherInertia.recOtherInertia(2).intInertiaType = 2
            ElseIf rdoCalc3Method3.Checked = True Then
                recOtherInertia.recOtherInertia(2).intInertiaType = 3
            ElseIf rdoCalc3Method4.Checked = True Then
                recOtherInertia.recOtherInertia(2).intInertiaType = 4
            ElseIf rdoCalc3Method5.Checked = True Then
                recOtherInertia.recOtherInertia(2).intInertiaType = 5
            End If
            recOtherInertia.recOtherInertia(2).strInertiaRslt = txtNum03.Text

            If radPrimary4.Checked = True Then
                recOtherInertia.recOtherInertia(3).intDentatuKbn = 0
            Else
                recOtherInertia.recOtherInertia(3).intDentatuKbn = 1
            End If
            If rdoCalc4Method1.Checked = True Then
                recOtherInertia.recOtherInertia(3).intInertiaType = 1
            ElseIf rdoCalc4Method2.Checked = True Then
                recOtherInertia.recOtherInertia(3).intInertiaType = 2
            ElseIf rdoCalc4Method3.Checked = True Then
                recOtherInertia.recOtherInertia(3).intInertiaType = 3
            ElseIf rdoCalc4Method4.Checked = True Then
                recOtherInertia.recOtherInertia(3).intInertiaType = 4
            ElseIf rdoCalc4Method5.Checked = True Then
                recOtherInertia.recOtherInertia(3).intInertiaType = 5
            End If
            recOtherInertia.recOtherInertia(3).strInertiaRslt = txtNum04.Text

            If radPrimary5.Checked = True Then
                recOtherInertia.recOtherInertia(4).intDentatuKbn = 0
            Else
                recOtherInertia.recOtherInertia(4).intDentatuKbn = 1
            End If
            If rdoCalc5Method1.Checked = True Then
                recOtherInertia.recOtherInertia(4).intInertiaType = 1
            ElseIf rdoCalc5Method2.Checked = True Then
                recOtherInertia.recOtherInertia(4).intInertiaType = 2
            ElseIf rdoCalc5Method3.Checked = True Then
                recOtherInertia.recOtherInertia(4).intInertiaType = 3
            ElseIf rdoCalc5Method4.Checked = True Then
                recOtherInertia.recOtherInertia(4).intInertiaType = 4
            ElseIf rdoCalc5Method5.Checked = True Then
                recOtherInertia.recOtherInertia(4).intInertiaType = 5
            End If
            recOtherInertia.recOtherInertia(4).strInertiaRslt = txtNum05.Text

            'その他合計慣性値
            recOtherInertia.strInertiaTotalRslt = lblNum01.Text

            'その他の慣性モーメント設定
            clsCalcData = CCalcData.GetInstance
            ' InitOtherInertiaInfo is called before AddOtherInertiaInfo, and DispOtherInertiaInfo
            ' reads back only element 0 of the stored list.
            Call clsCalcData.InitOtherInertiaInfo()
            Call clsCalcData.AddOtherInertiaInfo(recOtherInertia)


        Catch ex As Exception
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        Finally
        End Try

    End Sub


    ' *********************************************************************************
    '   機能：慣性モーメント（折算計）結果の色を初期化する処理
    '   引数：なし
    '   戻値：なし
    '   機能説明：慣性モーメント（折算計）結果の色を初期化する。
    ' *********************************************************************************
    Private Sub InitLoadMomentColor()

        Try
            ' Each box goes back to the normal colour unless it has the disabled colour or
            ' CST_COLOR_ERROR. This clears the error-focus colour left by ErrLoadMomentColor or
            ' Controls_Validating, while boxes marked with CST_COLOR_ERROR stay marked.
            If Not txtNum01.BackColor = CST_COLOR_UNENABLE AndAlso _
                 Not txtNum01.BackColor = CST_COLOR_ERROR Then
                txtNum01.BackColor = CST_COLOR_NORMAL
            End If
            If Not txtNum02.BackColor = CST_COLOR_UNENABLE AndAlso _
                 Not txtNum02.BackColor = CST_COLOR_ERROR Then
                txtNum02.BackColor = CST_COLOR_NORMAL
            End If
            If Not txtNum03.BackColor = CST_COLOR_UNENABLE AndAlso _
                 Not txtNum03.BackColor = CST_COLOR_ERROR Then
                txtNum03.BackColor = CST_COLOR_NORMAL
            End If
            If Not txtNum04.BackColor = CST_COLOR_UNENABLE AndAlso _
                 Not txtNum04.BackColor = CST_COLOR_ERROR Then
                txtNum04.BackColor = CST_COLOR_NORMAL
            End If
            If Not txtNum05.BackColor = CST_COLOR_UNENABLE AndAlso _
                 Not txtNum05.BackColor = CST_COLOR_ERROR Then
                txtNum05.BackColor = CST_COLOR_NORMAL
            End If

        Catch ex As Exception
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        Finally
        End Try

    End Sub

    ' *********************************************************************************
    '   機能：慣性モーメント（折算計）結果のエラー色を設定する処理
    '   引数：なし
    '   戻値：なし
    '   機能説明：慣性モーメント（折算計）結果のエラー色を設定する。
    ' *********************************************************************************
    Private Sub ErrLoadMomentColor()

        Try
            ' Every box without the disabled colour is marked, including read-only ones and ones
            ' already in CST_COLOR_ERROR, because the over-limit condition comes from the sum as a
            ' whole rather than from any one box.
            If Not txtNum01.BackColor = CST_COLOR_UNENABLE Then
                txtNum01.BackColor = CST_COLOR_ERRORFOCUS
            End If
            If Not txtNum02.BackColor = CST_COLOR_UNENABLE Then
                txtNum02.BackColor = CST_COLOR_ERRORFOCUS
            End If
            If Not txtNum03.BackColor = CST_COLOR_UNENABLE Then
                txtNum03.BackColor = CST_COLOR_ERRORFOCUS
            End If
            If Not txtNum04.BackColor = CST_COLOR_UNENABLE Then
                txtNum04.BackColor = CST_COLOR_ERRORFOCUS
            End If
            If Not txtNum05.BackColor = CST_COLOR_UNENABLE Then
                txtNum05.BackColor = CST_COLOR_ERRORFOCUS
            End If

        Catch ex As Exception
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        Finally
        End Try

    End Sub

    ' *********************************************************************************
    '   機能：終了処理
    '   引数：なし
    '   戻値：なし
    '   機能説明：終了処理を行う
    ' *********************************************************************************
    Private Sub frmOMS1S11_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Dim clsCom As CComLib = Nothing
        Dim ary As ArrayList = Nothing
        Dim intLoop As Integer = 0

        Try
            '終了確認メッセージボックス
            If m_bMessage = False Then
                ' The prompt appears only when the close did not come from Back or OK and a
                ' calculated total is waiting unsaved, shown by btnCalc being disabled.
                If Not btnCalc.Enabled Then
                    If MsgBox("ERR_R0082", m_clsDispInfo.EndMsgTtl) = DialogResult.No Then
                        ' Cancelling keeps the form open with its handlers still attached, so it
                        ' stays fully usable.
                        e.Cancel = True
                        Exit Sub
                    End If
                End If
            End If

            'テキストボックスのイベント解放
            clsCom = New CComLib
            ' Detaches exactly the handlers that InitInstance attached, using the same control
            ' walk and exact-type tests.
            ary = clsCom.GetAllCtrl(Me)
            For intLoop = 0 To ary.Count - 1

                'オブジェクトの型を取得する
                If CType(ary(intLoop), Control).GetType() Is GetType(ctlNumberBox) Then
                    'テキストボックスのみ
                    RemoveHandler CType(ary(intLoop), ctlNumberBox).TextChanged, AddressOf Controls_TextChanged
                    RemoveHandler CType(ary(intLoop), ctlNumberBox).Validating, AddressOf Controls_Validating
                ElseIf CType(ary(intLoop), Control).GetType() Is GetType(ctlRadioButton) Then
                    'ラジオボタンのみ
                    RemoveHandler CType(ary(intLoop), ctlRadioButton).CheckedChanged, AddressOf Controls_CheckedChanged
                End If
            Next intLoop

            Exit Sub

        Catch ex As Exception
            MessageBox.Show(ex.Message, "OMS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Exit Sub

        End Try

    End Sub

End Class
