''' <summary>
''' Collects the eight numeric inputs of a motor-selection step and recomputes a rotation speed
''' whenever an input or option changes, then hands off to frmOMS1S02. The constructor pulls image
''' names, button captions and label texts from the shared display-info instance before the form is
''' shown. Load and Shown restore the previous entries and choices from globals, which fires the
''' radio-button handlers. Those handlers and the text-box Validating handler all follow the same
''' path: SetStructureData copies the text into G_OMS1S01_Param.dblNum, then GetRpmValue computes.
''' The three choices live in G_Option(2) (motor type), G_Option(4) (r/min method) and G_Option(7)
''' (work pattern). When ShowOnReadCSV is set, validation and recalculation are mostly skipped and
''' the next screen opens straight from Load.
''' </summary>
Public Class frmOMS1M07
    '==============================================================================
    '   クラス変数宣言
    '==============================================================================
    Const LC_TblCNT As Integer = 7

    ''' <summary>編集履歴</summary>
    Private L_intEditFLG As Integer

    '==============================================================================
    '   Windowsフォーム デザイナーにより定義された変数
    '==============================================================================
    Private m_btnCtrl() As Button              'ボタンコントロール
    ''' <summary>
    ''' Filled by SetBtnImage with one record per GetBtn entry, in the same order as the
    ''' TabIndex-sorted m_btnCtrl; intBtnIdx records that shared position.
    ''' </summary>
    Private m_recBtnCtrl() As REC_BTN          'ボタン管理構造体
    ''' <summary>
    ''' Image file names in the order GetImage returns them. SetWorkPattern shows entry 0 for every
    ''' layout except stepping self-start, which uses entry 1, so both entries must exist before
    ''' that layout is shown.
    ''' </summary>
    Private m_strImgPath() As String           '格納イメージファイル名

    '==============================================================================
    '   コンストラクタ
    '==============================================================================
    Public Sub New()
        ' Created only for the two Chinese language modes; for every other mode it stays Nothing
        ' and the designer font is kept.
        Dim m_clsCom As CComLib = Nothing
        Try

            ' この呼び出しは、Windows フォーム デザイナで必要です。
            InitializeComponent()

            '表示フォントの設定
            If (LANGUAGE_MODE = LANGUAGE.Chinese_Hantai) OrElse (LANGUAGE_MODE = LANGUAGE.Chinese_Kantai) Then
                m_clsCom = New CComLib
                If OSVersion = OS.WindowsXP Then
                    m_clsCom.SetFontName(Me, "SimHei")
                Else
                    m_clsCom.SetFontName(Me, "SimSun-ExtB")
                End If
            End If

            ' Must be assigned before InitInstance, because SetImage, SetBtnImage and SetLabel all
            ' read from this instance.
            m_clsDispInfo = CDisplayInfo.GetInstance()

            'アイコンの設定
            If IO.File.Exists(IO.Path.Combine(ImageFilePath, "OM.ico")) Then
                ' The icon is loaded only when the file exists, so a missing icon file leaves the
                ' default icon instead of raising.
                Me.Icon = New Icon(IO.Path.Combine(ImageFilePath, "OM.ico"))
            End If

            'フォーム初期化処理
            Call InitInstance()

        Catch ex As Exception
            ' Any failure while building the form closes the DB connection, reports the error,
            ' logs it and then ends the whole application with End, so a half-initialised form is
            ' never shown.
            CloseDBConnection()
            MessageBox.Show(ex.Message, "OMS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            End
        Finally
        End Try
    End Sub

    '********************************************************************************
    '*  [機能  ]  初期化処理
    '*  [戻り値]  なし
    '*  [機能説明]  フォームの初期化処理
    '*  [備  考]  なし
    '********************************************************************************
    Private Sub InitInstance()

        ' The order matters. SetImage must fill m_strImgPath before any later SetWorkPattern call
        ' indexes it, and SetBtnCtrl must collect m_btnCtrl before its own SetBtnImage pairs
        ' records with buttons.
        Try
            'メニュー設定
            Call SetMenu("frmOMS1M07")

            'イメージ設定
            Call SetImage()

            'ボタン設定
            Call SetBtnCtrl()

            'ラベル設定
            Call SetLabel()

        Catch ex As Exception
            ' Rethrown so that the constructor's Catch reports the failure and terminates.
            Throw ex
        Finally
        End Try

    End Sub

    '********************************************************************************
    '*  [機能  ]  イメージ設定
    '*  [戻り値]  なし
    '*  [機能説明]  イメージを設定する
    '*  [備  考]  なし
    '********************************************************************************
    Private Sub SetImage()

        Dim arrbelong As ArrayList = Nothing            '画面に属するデータ
        Dim i As Integer                                '汎用Integer

        Try

            'レコード退避
            arrbelong = m_clsDispInfo.GetImage("frmOMS1M07")

            ' An empty list skips the loop and leaves m_strImgPath as Nothing. Otherwise the array
            ' grows one slot per record; three records give indices 0 to 2.
            For i = 0 To arrbelong.Count - 1

                '初回判定
                If m_strImgPath Is Nothing Then
                    ' On the first record the array is created with a single slot. Later passes
                    ' use Preserve, so names already stored are kept.
                    ReDim m_strImgPath(0)
                Else
                    ReDim Preserve m_strImgPath(i)
                End If

                'レコード保持
                m_strImgPath(i) = CType(arrbelong(i), REC_IMG).strImageName

            Next i

        Catch ex As Exception
            Throw ex
        Finally

        End Try

    End Sub

    '********************************************************************************
    '*  [機能  ]  ボタン初期化
    '*  [戻り値]  なし
    '*  [機能説明]  ボタンの設定処理
    '*  [備  考]  なし
    '********************************************************************************
    Private Sub SetBtnCtrl()

        Dim arrCtrl As ArrayList = Nothing
        Dim Comp As IComparer = Nothing
        Dim i As Integer
        Dim m_clsCom As CComLib = Nothing

        Try

            'インスタンス作成
            m_clsCom = New CComLib

            'ボタン取得
            arrCtrl = m_clsCom.GetCtrl(Me, CComLib.ENUM_CTRL_TYPE.CTRL_BTN)

            ' Sized to the number of buttons GetCtrl finds on the form. With zero buttons,
            ' ReDim(-1) yields an empty array and both loops below do nothing.
            ReDim m_btnCtrl(arrCtrl.Count - 1)

            '初期化処理
            For i = 0 To m_btnCtrl.Length - 1
                m_btnCtrl(i) = New Button
                ' After this assignment each slot holds the form's own button instance, which is
                ' what Array.IndexOf in btnClick compares against.
                m_btnCtrl(i) = CType(arrCtrl(i), Button)
            Next

            'Tabindex順にSort
            Comp = New CTabindexCompare(0)
            ' btnClick dispatches on the position in this sorted array, so position 0 (proceed)
            ' and position 1 (close) depend on the buttons' TabIndex values.
            Array.Sort(m_btnCtrl, Comp)

            For i = 0 To m_btnCtrl.Length - 1
                ' Every button shares one Click handler, which tells them apart by array position.
                AddHandler m_btnCtrl(i).Click, AddressOf btnClick
            Next

            '画像の設定
            Call SetBtnImage()

        Catch ex As Exception
            Throw ex
        Finally
            ' Only clears local references; m_btnCtrl keeps the buttons.
            If Not arrCtrl Is Nothing Then arrCtrl = Nothing
            If Not Comp Is Nothing Then Comp = Nothing
            If Not m_clsCom Is Nothing Then m_clsCom = Nothing
        End Try

    End Sub

    '********************************************************************************
    '*  [機能  ]  ボタン画像初期設定
    '*  [戻り値]  なし
    '*  [機能説明]  取得した情報でボタン画像を設定する
    '*  [備  考]  なし
    '********************************************************************************
    Private Sub SetBtnImage()
        Dim arrbelong As ArrayList             '画面に属するデータ
        Dim i As Integer                       '汎用Integer
        Dim strSQL As String = String.Empty    'Select文編集

        Try

            'レコード退避
            arrbelong = m_clsDispInfo.GetBtn("frmOMS1M07")

            ' Button records are paired with buttons by index i. This requires m_btnCtrl to hold
            ' at least as many buttons as GetBtn returns records.
            For i = 0 To arrbelong.Count - 1

                '初回判定
                If i = 0 Then
                    ' Index 0 starts a new array, so records from a previous call are not carried
                    ' over.
                    ReDim m_recBtnCtrl(i)
                Else
                    ReDim Preserve m_recBtnCtrl(i)
                End If
                'レコード保持
                With m_recBtnCtrl(i)
                    'レコード代入
                    .strNum = (CType(arrbelong(i), REC_BTN).strNum)
                    ' No image is assigned here: the name stays empty and intImageIdx is -1; only
                    ' the caption is applied below.
                    .strImageName = String.Empty
                    .strDispName = (CType(arrbelong(i), REC_BTN).strDispName)
                    .strBtnName = m_btnCtrl(i).Name
                    .intBtnIdx = i
                    .intImageIdx = -1

                End With

            Next i

            ' Bounded by the record count, so buttons without a matching record keep their
            ' designer text.
            For i = 0 To m_recBtnCtrl.Length - 1

                'イメージとテキストを設定
                m_btnCtrl(i).Text = m_recBtnCtrl(i).strDispName

            Next

        Catch ex As Exception
            Throw ex

        Finally

        End Try

    End Sub

    '********************************************************************************
    '/ [機能  ]  ラベル設定
    '/ [戻り値]  なし
    '/ [機能説明]  ラベルの設定処理
    '/ [備  考]  なし
    '********************************************************************************
    Private Sub SetLabel()
        Dim arrbelong As ArrayList     '画面に属するデータ
        Dim i As Integer               '汎用Integer
        ' Despite its name, strSQL only holds each record's display text.
        Dim strSQL As String = String.Empty         'Select文編集

        arrbelong = Nothing

        Try

            '画面に設定されているラベルを取得
            arrbelong = m_clsDispInfo.GetLbl("frmOMS1M07", "ラベル")

            'データーセット範囲
            For i = 0 To arrbelong.Count - 1

                strSQL = CType(arrbelong(i), REC_LBL).strDispName
                ' Each record is routed to a control by its strNum key. Keys not listed are
                ' ignored, and if a key appears twice the later record's text wins.
                Select Case CType(arrbelong(i), REC_LBL).strNum
                    Case ("500")
                        lblName06.Text = strSQL
                    Case ("501")
                        Label11.Text = strSQL
                    Case ("502")
                        lblName07.Text = strSQL
                    Case ("503")
                        Label12.Text = strSQL
                    Case ("504")
                        lblName10.Text = strSQL
                    Case ("505")
                        Label13.Text = strSQL
                    Case ("506")
                        lblTitle02.Text = strSQL
                    Case ("507")
                        Label1.Text = strSQL
                    Case ("508")
                        Label26.Text = strSQL
                    Case ("509")
                        lbUnit.Text = strSQL
                    Case ("510")
                        lblTitle04.Text = strSQL
                    Case ("511")
                        lblTitle03.Text = strSQL
                    Case ("512")
                        lblTitle05.Text = strSQL
                    Case ("513")
                        Label4.Text = strSQL
                    Case ("514")
                        lblTitle07.Text = strSQL
                    Case ("515")
                        lblTitle06.Text = strSQL
                    Case ("516")
                        Label6.Text = strSQL
                    Case ("525")
                        Label2.Text = strSQL
                End Select
            Next

            '画面に設定されているグループボックスを取得
            arrbelong = Nothing
            ' A second query with a different category string returns group-box captions, matched
            ' by the same key switch.
            arrbelong = m_clsDispInfo.GetLbl("frmOMS1M07", "グループボックス")
            '文字設定
            For i = 0 To arrbelong.Count - 1

                strSQL = CType(arrbelong(i), REC_LBL).strDispName
                Select Case CType(arrbelong(i), REC_LBL).strNum
                    Case ("517")
                        grpWorkPattern.Text = strSQL
                    Case ("518")
                        grpBrand.Text = strSQL
                    Case ("519")
                        GroupBox1.Text = strSQL
                    Case ("520")
                        grpRpm.Text = strSQL
                End Select
            Next

            '画面に設定されているラジオボタン
            arrbelong = Nothing
            ' A third query returns radio-button captions, matched the same way.
            arrbelong = m_clsDispInfo.GetLbl("frmOMS1M07", "ラジオボタン")
            '文字設定
            For i = 0 To arrbelong.Count - 1

                strSQL = CType(arrbelong(i), REC_LBL).strDispName
                Select Case CType(arrbelong(i), REC_LBL).strNum
                    Case ("521")
                        rdoWorkPattern0.Text = strSQL
                    Case ("522")
                        rdoWorkPattern1.Text = strSQL
                    Case ("523")
                        radRpm0.Text = strSQL
                    Case ("524")
                        radRpm1.Text = strSQL
                End Select
            Next

        Catch ex As Exception
            Throw ex
        Finally

        End Try

    End Sub

    '==============================================================================
    '   フォームロードイベント
    '==============================================================================
#Region "Me_Load() フォームロードイベント"
    '********************************************************************************
    '*  [機能]    フォームロードイベント
    '*  [戻り値]  なし
    '*  [機能説明]   
    '*  [備考] 
    '********************************************************************************
    Private Sub Me_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load

        Dim i As Integer

        ApEndConfirmDelData = True

        'イベントをセットする
        For i = 0 To 7
            '値
            AddHandler textNum(i).Validating, AddressOf textNum_Validating
        Next

        '直前の機能から受け取ったパラメータ
        If G_OMS1S01_Param.dblNum(5) = 0 And G_dblLoadValue <> 0 Then
            ' A global value only fills a field that is still zero, so a value already held in
            ' dblNum takes precedence over the carried-over one.
            G_OMS1S01_Param.dblNum(5) = G_dblLoadValue
        End If
        If G_OMS1S01_Param.dblNum(6) = 0 And G_dblInertiaValue <> 0 Then
            G_OMS1S01_Param.dblNum(6) = G_dblInertiaValue
        End If
        If G_OMS1S01_Param.dblNum(7) = 0 And G_dblUnit <> 0 Then
            ' btnClick stores this value divided by 1000, so multiplying here restores the entered
            ' figure; for example, an entry of 2500 is stored as 2.5 and shown again as 2500.
            G_OMS1S01_Param.dblNum(7) = G_dblUnit * 1000
        End If
        If G_Option(4) = 1 Then
            ' The carried-over r/min is used only when G_Option(4) = 1, the direct r/min entry
            ' mode.
            If G_OMS1S01_Param.dblNum(4) = 0 And G_Rpm <> 0 Then
                G_OMS1S01_Param.dblNum(4) = G_Rpm
            End If
        End If

        '表示設定
        For i = 0 To 7
            ' All eight boxes are written, including zeros, so every box shows a number after
            ' Load.
            textNum(i).Text = G_OMS1S01_Param.dblNum(i)
        Next i

        'モーター種類の表示文字
        For i = 0 To UBound(G_Brand) - 1
            ' Fills indices 0 to UBound(G_Brand)-1. opBrand only maps 0 to 2, so G_Brand is
            ' expected to have an upper bound of at most 3.
            opBrand(i).Text = G_Brand(i).strNaiyou
        Next i
        '以前の選択を復元
        L_intEditFLG = G_Option(2)

        ' -1 means no motor type has been chosen yet, so all three buttons are cleared. Otherwise
        ' checking the stored index raises radBrand_CheckedChanged, which rewrites G_Option(2) and
        ' lays out the work-pattern fields.
        If G_Option(2) = -1 Then
            opBrand(0).Checked = False
            opBrand(1).Checked = False
            opBrand(2).Checked = False
        Else
            opBrand(G_Option(2)).Checked = True
        End If

        'r/min算出方法前面操作
        opRpm(G_Option(4)).Checked = True

        ' In CSV-driven display the r/min is computed from the values restored above. The form is
        ' marked unsaved and frmOMS1S02 opens immediately. On return, BackMenu closes this form,
        ' while ApplicationExiting only hides it.
        If ShowOnReadCSV Then

            If G_Option(4) = 0 Then
                Dim RPM As Single
                '自動計算
                Call GetRpmValue(RPM) '計算結果を算出
                ' Only automatic mode overwrites textNum(4); GetRpmValue reads the dblNum values
                ' already filled above.
                textNum(4).Text = RPM
            End If

            ' This flag makes the close button ask for confirmation (ERR2003) later.
            G_blnSaveFLG = True
            Dim frm2 As New frmOMS1S02
            'The Screen frmOMS1S02 
            frm2.ShowDialog()
            frm2.Dispose()
            If BackMenu Then
                Me.Visible = False
                ' ApplicationEnd is cleared before Close, the same pairing used in btnClick when
                ' BackMenu is set.
                ApplicationEnd = False
                Me.Close()
            ElseIf ApplicationExiting Then
                Me.Visible = False
            End If
        Else
            SetStatusMessage("STS0002")
        End If

    End Sub
#End Region

    Private Sub frmOMS1M07_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        Dim intSel As Integer = 0

        Try
            '選択されているモーター種類のボタンだけEnabled=True
            If G_Option(7) = 0 Then
                ' G_Option(7) = 0 restores acceleration/deceleration; any other value restores
                ' self-start.
                rdoWorkPattern0.Checked = True
                intSel = 0
            Else
                rdoWorkPattern1.Checked = True
                intSel = 1
            End If

            ' With no motor type chosen, the work-pattern group stays disabled and focus goes to
            ' radBrand1.
            If G_Option(2) = -1 Then
                '分類名
                grpWorkPattern.Enabled = False
                radBrand1.Select()
            Else
                ' Only the stepping type enables the work-pattern choice, which matches the "ST"
                ' branch of SetWorkPattern.
                If G_Option(2) = STEPPING Then
                    'ステッピングの時
                    grpWorkPattern.Enabled = True
                Else
                    grpWorkPattern.Enabled = False
                End If
                opBrand(G_Option(2)).Select()
            End If

            SetStatusMessage("STS0002")

        Catch ex As Exception
            ' A failure here ends the application, just as in the constructor.
            CloseDBConnection()
            MessageBox.Show(ex.Message, "OMS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            End
        Finally
        End Try


    End Sub

    '==============================================================================
    'ボタンクリックイベント
    '==============================================================================
#Region "btnClick テキストの値を構造体へ移項が成功するように、テキストを確認"
    '********************************************************************************
    '*  [機能]   ボタンクリックイベント
    '*  [戻り値]  なし
    '*  [機能説明]   
    '*  [備考] 
    '********************************************************************************
    Private Sub btnClick(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim intIndex As Integer
        Dim intRet As Integer
        Dim rtn As Boolean

        Try
            'ボタンのインデックスを取得
            intIndex = Array.IndexOf(m_btnCtrl, sender)
            Select Case intIndex
                Case 0
                    ' A motor type must be chosen before anything is checked or copied.
                    If (opBrand(0).Checked = False) And (opBrand(1).Checked = False) And (opBrand(2).Checked = False) Then
                        Call Library.MsgBox("ERR3042", ProgramNm)
                        Exit Sub
                    End If

                    ' A False result aborts before any text is copied into the structure.
                    If FindErrorControl(Nothing) = False Then
                        Exit Sub
                    End If

                    ' Refreshes dblNum from the text boxes so the checks below see what is
                    ' currently on screen.
                    Call SetStructureData()

                    '移動量、２回転ぶんの移動量を超える場合は、加速回転数を入力されたとき
                    If (G_OMS1S01_Param.dblNum(2) * 2) > G_OMS1S01_Param.dblNum(1) Then
                        '移動量、２回転ぶんの移動量を超える場合
                        Call Library.MsgBox("ERR3076", ProgramNm)
                        ' Example: dblNum(1) = 100 and dblNum(2) = 60 gives 120 > 100, so the
                        ' error is shown. dblNum(2) = 50 gives exactly 100, which passes.
                        textNum(2).BackColor = CST_COLOR_ERRORFOCUS
                        textNum(2).Focus()
                        Exit Sub
                    End If

                    '値をチェックする
                    If G_Option(4) = 0 Then
                        '自動計算
                        rtn = GetRpmValue(G_Rpm) '計算結果を算出

                        ' G_dblRpm holds the unrounded result from GetRpmValue. Above the limit
                        ' only a warning is shown: answering No stops here, and any other answer
                        ' continues.
                        If G_dblRpm >= 3000.01 Then
                            intRet = Library.MsgBox("ERR_R0100", ProgramNm)
                            If intRet = DialogResult.No Then
                                Exit Sub
                            End If

                        End If
                    Else
                        ' In direct mode the r/min comes from the text box. Text that cannot
                        ' convert to Double raises, and the Catch below reports it.
                        G_dblRpm = textNum(4).Text
                        G_Rpm = G_dblRpm
                        rtn = True
                    End If

                    ' In automatic mode rtn is False only when GetRpmValue stopped at a zero
                    ' remaining distance. Fields it marked with NumErr False are colored as
                    ' errors, and editable fields marked True are reset to the normal color.
                    If rtn = False Then
                        Call Library.MsgBox("ERR3051", ProgramNm)
                        For j As Integer = 0 To 7
                            If G_OMS1S01_Param.NumErr(j) = True Then
                                If textNum(j).ReadOnly = False Then
                                    textNum(j).BackColor = CST_COLOR_NORMAL
                                End If
                            Else
                                textNum(j).BackColor = CST_COLOR_ERRORFOCUS
                            End If
                        Next
                        textNum(0).Focus()
                        Exit Sub
                    End If

                    ' Each value is saved to two globals. The unit is divided by 1000 (2500
                    ' becomes 2.5), and Load multiplies it back.
                    G_LoadValue = G_OMS1S01_Param.dblNum(5)
                    G_dblLoadValue = G_OMS1S01_Param.dblNum(5)
                    G_InertiaValue = G_OMS1S01_Param.dblNum(6)
                    G_dblInertiaValue = G_OMS1S01_Param.dblNum(6)
                    G_Unit = G_OMS1S01_Param.dblNum(7) / 1000
                    G_dblUnit = G_OMS1S01_Param.dblNum(7) / 1000

                    '以前の設定と異なるとき、出力検討項目の編集を初期化する
                    If Not L_intEditFLG = G_Option(2) Then
                        ' When the motor type differs from the one recorded at the last proceed
                        ' (or at Load), the next screen's four combo selections and its safety
                        ' string are cleared.
                        For intRet2 As Integer = 0 To 3
                            G_OMS1S02_Param.intCombo(intRet2) = ""
                        Next

                        G_OMS1S02_Param.strSafe = ""
                    End If

                    '入力した値は次に使われるから現在選択のモーターを記録する
                    L_intEditFLG = G_Option(2)


                    ' This form is hidden while the modal next screen runs. Afterwards it closes
                    ' on BackMenu, stays hidden while the application exits, and otherwise
                    ' reappears.
                    Dim frm2 As New frmOMS1S02
                    'The Screen frmOMS1S02
                    Me.Visible = False
                    frm2.ShowDialog()
                    frm2.Dispose()

                    If BackMenu Then
                        ApplicationEnd = False
                        Me.Close()
                    ElseIf ApplicationExiting Then

                    Else
                        Me.Visible = True
                    End If

                Case 1
                    ' ApplicationEnd is cleared before the confirmation prompt, so it stays False
                    ' even when the user answers No.
                    ApplicationEnd = False

                    ' 未登録入力があるか判断する
                    If G_blnSaveFLG Then
                        ' The prompt appears only while the unsaved flag is set. Answering No
                        ' keeps the form open.
                        intRet = Library.MsgBox("ERR2003", ProgramNm)  '不正な操作を行っています。
                        If intRet = DialogResult.No Then
                            Exit Sub
                        End If
                    End If
                    Close()

            End Select


        Catch ex As Exception
            ' Unlike the constructor and Shown, an error here is reported and logged but the form
            ' stays open.
            MessageBox.Show(ex.Message, "OMS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)

        Finally
        End Try

    End Sub
#End Region
    '==============================================================================
    'テキストボックスバリデーティングイベント
    '==============================================================================
#Region "textNum_Validating テキストの値を構造体へ移項が成功するように、テキストを確認"
    '********************************************************************************
    '*  [機能]   テキストの値を構造体へ移項が成功するように、テキストを確認
    '*  [戻り値]  なし
    '*  [機能説明]   
    '*  [備考] 
    '********************************************************************************
    Private Sub textNum_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        Dim clsCalc As CCalc = Nothing

        ' Skipped entirely during CSV-driven display, so neither checks nor recalculation run.
        If ShowOnReadCSV Then
            Exit Sub
        End If

        ' Checks run only when the box being left has a TabIndex no greater than the newly active
        ' control, and never while btnBack is active. Moving focus to an earlier control therefore
        ' skips them.
        If CType(sender, Control).TabIndex <= Me.ActiveControl.TabIndex Then
            '強制クリック後の検証（エラーあり）
            If Me.ActiveControl.Name.Equals("btnBack") = False Then

                ' On failure the box is colored, p_bValidate is set, and e.Cancel keeps focus in
                ' the box.
                If FindErrorControl(sender) = False Then
                    sender.BackColor = CST_COLOR_ERRORFOCUS
                    p_bValidate = True
                    e.Cancel = True
                    Exit Sub
                End If
            End If
        End If

        clsCalc = New CCalc
        ' Values are copied even when the checks above were skipped, so the recalculation below
        ' always uses the current text.
        Call SetStructureData()

        '移動量より２ｒｅｖ
        If CType(sender, Control).TabIndex <= Me.ActiveControl.TabIndex Then

            If Me.ActiveControl.Name.Equals("btnBack") = False Then

                '移動量、２回転ぶんの移動量を超える場合は、加速回転数を入力されたとき
                If (G_OMS1S01_Param.dblNum(2) * 2) > G_OMS1S01_Param.dblNum(1) Then
                    '移動量、２回転ぶんの移動量を超える場合
                    textNum02.BackColor = CST_COLOR_ERRORFOCUS
                    ' Applies the same rule as btnClick with its own message key. It moves focus
                    ' to textNum02 and does not cancel the event.
                    Call Library.MsgBox("ERR_R0088", ProgramNm)
                    p_bValidate = True
                    textNum02.Focus()
                    Exit Sub
                End If
            End If
        End If


        '計算結果を算出
        Dim dblRpm As Single
        ' The Boolean result is ignored here; the fields are only refreshed.
        GetRpmValue(dblRpm)

        ' Automatic mode shows the computed r/min in textNum(4). Direct mode instead shows
        ' G_AmtMov, passed through CalcRound with 2, in textNum(0).
        If G_Option(4) = 0 Then
            textNum(4).Text = dblRpm
        Else
            textNum(0).Text = clsCalc.CalcRound(G_AmtMov, 2)
        End If

    End Sub
#End Region
    '==============================================================================
    'オプションチェンジイベント
    '==============================================================================
#Region "radBrand_CheckedChanged　オプションのチェック変動"
    '********************************************************************************
    '*  [機能]   オプションのチェック変動
    '*  [戻り値]  なし
    '*  [機能説明]   
    '*  [備考] 
    '********************************************************************************
    Private Sub radBrand_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radBrand0.CheckedChanged, radBrand1.CheckedChanged, radBrand2.CheckedChanged
        Dim clsCalc As CCalc = Nothing

        ' The event fires for both the button being cleared and the one being checked. Only the
        ' newly checked sender continues, so the work runs once per change.
        If sender Is radBrand0 Then
            If radBrand0.Checked = False Then Exit Sub
        ElseIf sender Is radBrand1 Then
            If radBrand1.Checked = False Then Exit Sub
        Else
            If radBrand2.Checked = False Then Exit Sub
        End If

        clsCalc = New CCalc

        If radBrand0.Checked = True Then
            'ブラシレスモーター
            G_Option(2) = BRUSHLESS
        ElseIf radBrand1.Checked = True Then
            'ステッピングモーター
            G_Option(2) = STEPPING
        Else
            'サーボモーター
            G_Option(2) = SABO
        End If

        ' The strKBN of the chosen G_Brand entry drives the layout. "SV" enables textNum(3) and
        ' automatic r/min. "ST" disables textNum(3), so SetStructureData reads it as 0. Any other
        ' code enables textNum(3), forces direct r/min and disables the automatic option.
        If G_Brand(G_Option(2)).strKBN = "SV" Then
            textNum(3).Enabled = True
            lblTitle06.Enabled = True
            Label6.Enabled = True
            radRpm0.Enabled = True

        ElseIf G_Brand(G_Option(2)).strKBN = "ST" Then
            textNum(3).Enabled = False
            lblTitle06.Enabled = False
            Label6.Enabled = False

            radRpm0.Enabled = True

        Else
            textNum(3).Enabled = True
            lblTitle06.Enabled = True
            Label6.Enabled = True
            ' Checking radRpm1 raises radRpm_CheckedChanged, which makes textNum(4) editable and,
            ' outside CSV display, sets G_Option(4) to 1.
            radRpm1.Checked = True
            '台車速度

            radRpm0.Enabled = False
        End If

        '作業パターン
        If G_Option(2) = -1 Then
            Call SetWorkPattern(String.Empty)
        Else
            Call SetWorkPattern(G_Brand(G_Option(2)).strKBN)
        End If


        ' In CSV-driven display the layout is still updated, but no recalculation runs.
        If ShowOnReadCSV Then
            Exit Sub
        End If

        '計算結果を算出
        Dim RPM As Single
        GetRpmValue(RPM)

        If G_Option(4) = 0 Then
            textNum(4).Text = RPM
        Else
            textNum(0).Text = clsCalc.CalcRound(G_AmtMov, 2)
        End If

    End Sub
#End Region

#Region "radRpm_CheckedChanged　オプションのチェック変動"
    '********************************************************************************
    '*  [機能]   オプションのチェック変動
    '*  [戻り値]  なし
    '*  [機能説明]   
    '*  [備考] 
    '*           台車速度指定の時、r/min算出方法を前面操作にする　
    '********************************************************************************
    Private Sub radRpm_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radRpm0.CheckedChanged, radRpm1.CheckedChanged
        Dim clsCalc As CCalc = Nothing

        ' Only the newly checked sender continues, so one change runs this once.
        If sender Is radRpm0 Then
            If radRpm0.Checked = False Then Exit Sub
        Else
            If radRpm1.Checked = False Then Exit Sub
        End If

        clsCalc = New CCalc
        ' Automatic mode makes textNum(0) editable and textNum(4) read-only; direct mode does the
        ' reverse. An empty editable box is set to "0" so later conversions see a number.
        If radRpm0.Checked = True Then
            '台車速度
            TextCtrlReadnly(textNum(0), False)
            If textNum(0).Text = "" Then
                textNum(0).Text = "0"
            End If
            TextCtrlReadnly(textNum(4), True)
        Else
            'r/min
            TextCtrlReadnly(textNum(0), True)
            TextCtrlReadnly(textNum(4), False)
            If textNum(4).Text = "" Then
                textNum(4).Text = "0"
            End If
        End If

        ' In CSV-driven display G_Option(4) is left unchanged, so the check made from it in Load
        ' does not rewrite it.
        If ShowOnReadCSV Then
            Exit Sub
        End If

        ' Values are copied before G_Option(4) changes, so GetRpmValue below uses the current text
        ' under the new mode.
        Call SetStructureData()

        If radRpm0.Checked = True Then
            '台車速度
            G_Option(4) = 0
        Else
            'r/min
            G_Option(4) = 1
        End If

        '計算結果を算出
        Dim RPM As Single
        GetRpmValue(RPM)

        If G_Option(4) = 0 Then
            textNum(4).Text = RPM
        Else
            textNum(0).Text = clsCalc.CalcRound(G_AmtMov, 2)
        End If

    End Sub

    ''' <summary>
    ''' Handles only rdoWorkPattern0, but selecting rdoWorkPattern1 clears rdoWorkPattern0 and so
    ''' also raises this handler. Both choices therefore arrive here.
    ''' </summary>
    Private Sub rdoWorkPattern0_CheckedChanged(sender As Object, e As EventArgs) Handles rdoWorkPattern0.CheckedChanged
        Dim clsCalc As CCalc = Nothing
        Dim RPM As Single

        Try
            '選択されているモーター種類のボタンだけEnabled=True
            If G_Option(2) = -1 Then
                ' The layout is refreshed even in CSV-driven display, before the early exit. When
                ' SetWorkPattern sets rdoWorkPattern0.Checked to True it re-enters this handler
                ' only if the box was False, and the nested call finds it already checked, so the
                ' recursion stops.
                Call SetWorkPattern(String.Empty)
            Else
                Call SetWorkPattern(G_Brand(G_Option(2)).strKBN)
            End If


            'if in case show on form initial is then exit sub
            If ShowOnReadCSV Then
                Exit Sub
            End If

            clsCalc = New CCalc

            ' The chosen pattern is stored in G_Option(7), which GetRpmValue branches on.
            If rdoWorkPattern0.Checked = True Then
                '加減速運転
                G_Option(7) = 0
            Else
                '自起動運転
                G_Option(7) = 1
            End If

            '計算結果を算出
            GetRpmValue(RPM)

            If G_Option(4) = 0 Then
                textNum(4).Text = RPM.ToString
            Else
                textNum(0).Text = clsCalc.CalcRound(G_AmtMov, 2)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "OMS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub
#End Region
    ''' <summary>
    ''' Maps indices 0 to 7 onto textNum00 to textNum07 and returns Nothing for any other index.
    ''' Every loop in the form stays within 0 to 7.
    ''' </summary>
    Protected Overrides Function textNum(ByVal index As Integer) As ctlNumberBox
        Select Case index
            Case 0
                Return textNum00
            Case 1
                Return textNum01
            Case 2
                Return textNum02
            Case 3
                Return textNum03
            Case 4
                Return textNum04
            Case 5
                Return textNum05
            Case 6
                Return textNum06
            Case 7
                Return textNum07
            Case Else
                Return Nothing
        End Select
    End Function
    ''' <summary>
    ''' Maps 0 to 2 onto radBrand0 to radBrand2. Callers index it with G_Option(2), so that value
    ''' must be -1 (handled separately) or 0 to 2.
    ''' </summary>
    Protected Function opBrand(ByVal index As Integer) As ctlRadioButton
        Select Case index
            Case 0
                Return radBrand0
            Case 1
                Return radBrand1
            Case 2
                Return radBrand2
            Case Else
                Return Nothing
        End Select
    End Function
    ''' <summary>
    ''' Maps 0 and 1 onto radRpm0 and radRpm1; Load indexes it with G_Option(4).
    ''' </summary>
    Protected Function opRpm(ByVal index As Integer) As ctlRadioButton
        Select Case index
            Case 0
                Return radRpm0
            Case 1
                Return radRpm1
            Case Else
                Return Nothing
        End Select
    End Function
    '==============================================================================
    '構造体へ値をセットする ※主にテキストボックスの値を行う
    '==============================================================================
#Region "SetStructureData 構造体へ値をセットする"
    '********************************************************************************
    '*  [機能   ]  構造体へ値をセットする
    '*  [戻り値 ]  なし
    '*  [機能説明]  
    '*  [備 考  ]  なし
    '********************************************************************************
    Private Sub SetStructureData()

        Dim i As Integer

        Try

            For i = 0 To 7
                ' Hidden or disabled boxes count as 0. For example, stepping self-start hides
                ' textNum02 and textNum03, so dblNum(2) and dblNum(3) become 0.
                If textNum(i).Visible = True And textNum(i).Enabled = True Then
                    ' Trimmed text that is numeric is stored ("12.5" becomes 12.5); anything else,
                    ' including empty text, becomes 0.
                    If IsNumeric(textNum(i).Text.Trim) = True Then
                        G_OMS1S01_Param.dblNum(i) = textNum(i).Text
                    Else
                        G_OMS1S01_Param.dblNum(i) = 0
                    End If
                Else
                    G_OMS1S01_Param.dblNum(i) = 0
                End If
            Next

        Catch ex As Exception
            ' The error is logged here and rethrown to the calling handler, which reports it.
            Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        End Try

    End Sub
#End Region

#Region "GetValue 値をチェックする"
    '********************************************************************************
    '*  [機能   ]  値をチェックする
    '*  [戻り値 ]  Boolean型 True:正常 False:エラー
    '*  [機能説明]  
    '*  [備 考  ]  なし
    '********************************************************************************
    Private Function GetRpmValue(ByRef sngPrice As Single) As Boolean

        Dim i As Integer       '汎用カウンタ
        Dim clsCalc As CCalc = Nothing
        Dim dblMovementDistance As Decimal = 0   '移動量
        Dim dblSpeed As Decimal = 0              '速さ
        Dim dblSpeedR As Decimal = 0             'r/min
        Dim AmtMovA As Decimal = 0    '加速移動量

        Try
            ' Starts as failure, with every NumErr set to True (no error) and all outputs zeroed.
            ' An early exit therefore leaves G_Rpm, G_dblRpm, G_AmtMov and sngPrice at 0.
            GetRpmValue = False
            For i = 0 To 7
                G_OMS1S01_Param.NumErr(i) = True
            Next
            G_Rpm = 0.0#
            G_dblRpm = 0.0#
            G_AmtMov = 0.0#
            sngPrice = 0.0#

            clsCalc = New CCalc

            '加減速運転
            If G_Option(7) = 0 Then
                'Travel Amount Spec：Primary Side
                'Operating Speed Spec:Secondary Side
                AmtMovA = G_OMS1S01_Param.dblNum(1) - G_OMS1S01_Param.dblNum(2)

                '移動量が0
                If AmtMovA = 0 Then
                    'r/min算出方法は、自動計算
                    If G_Option(4) = 0 Then
                        '速さ　
                        G_OMS1S01_Param.NumErr(0) = False
                    Else
                        '速さr/min
                        G_OMS1S01_Param.NumErr(4) = False
                    End If

                    '移動量
                    G_OMS1S01_Param.NumErr(1) = False
                    '加速度移動量
                    G_OMS1S01_Param.NumErr(2) = False

                    '計算ワークピース質量
                    G_OMS1S01_Param.NumErr(7) = False

                    ' Example: dblNum(1) = 50 and dblNum(2) = 50 gives a remainder of 0. The
                    ' function returns False with the speed field for the current mode, fields 1
                    ' and 2, and field 7 marked as errors.
                    Exit Function
                End If

                'r/min算出方法は、自動計算
                If G_Option(4) = 0 Then
                    ' Automatic mode computes a speed from the remaining distance, then converts
                    ' it to r/min; dblMovementDistance stays 0.
                    dblSpeed = clsCalc.CalcOMS1M07MoveSpeed(AmtMovA)
                    dblSpeedR = clsCalc.CalcOMS1M07RotationSpeedAcceleration(dblSpeed)
                Else
                    ' Direct mode takes the r/min from dblNum(4) and derives a movement value from
                    ' it and the remaining distance.
                    dblSpeedR = G_OMS1S01_Param.dblNum(4)
                    dblMovementDistance = clsCalc.CalcOMS1M07MoveSpeedRunning(dblSpeedR, AmtMovA)
                End If

                '自起動運転
            Else
                'r/min算出方法は、自動計算
                If G_Option(4) = 0 Then
                    ' Self-start has no zero-distance check, so this branch always reaches the
                    ' success path unless CCalc raises.
                    dblSpeed = clsCalc.CalcOMS1M07MoveSpeedSelf()
                    dblSpeedR = clsCalc.CalcOMS1M07RotationSpeedAcceleration(dblSpeed)
                Else
                    dblSpeedR = G_OMS1S01_Param.dblNum(4)
                    dblMovementDistance = clsCalc.CalcOMS1M07MoveSpeedRunningSelf(dblSpeedR)
                End If
            End If
            ' G_dblRpm keeps the unrounded value used for the 3000.01 warning. G_Rpm and the ByRef
            ' result get the value passed through CalcRound with 3, as a Single.
            G_dblRpm = Convert.ToDouble(dblSpeedR)
            G_Rpm = CSng(clsCalc.CalcRound(dblSpeedR, 3))
            sngPrice = G_Rpm
            ' Nonzero only in direct mode; automatic mode leaves it 0.
            G_AmtMov = dblMovementDistance
            GetRpmValue = True
        Catch ex As Exception
            Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        End Try
    End Function

    Private Sub SetWorkPattern(ByVal asMotorKbn As String)
        Try
            ' "SV", any unknown code and the empty string all force acceleration/deceleration and
            ' use image 0 with every field shown. "ST" enables the pattern choice and, for
            ' self-start, hides the acceleration-related fields, shows lbUnit, uses image 1 and
            ' shifts several controls.
            Select Case asMotorKbn

                Case "SV"
                    grpWorkPattern.Enabled = False
                    ' Setting this may raise rdoWorkPattern0_CheckedChanged, which calls back into
                    ' this method.
                    rdoWorkPattern0.Checked = True

                    'panel picture
                    Call SetPanelImage(m_strImgPath(0))


                    lblTitle05.Visible = True
                    textNum02.Visible = True
                    Label4.Visible = True
                    lblTitle07.Visible = True
                    lblTitle06.Visible = True
                    textNum03.Visible = True
                    Label6.Visible = True
                    lbUnit.Visible = False

                    lblTitle04.Location = New Point(372, 228)
                    textNum01.Location = New Point(484, 228)


                    lblTitle02.Location = New Point(164, 272)
                    textNum04.Location = New Point(164, 300)

                    Label2.Location = New Point(41, 328)


                Case "ST"
                    grpWorkPattern.Enabled = True


                    If rdoWorkPattern0.Checked = True Then
                        'Do not show Actual Units
                        'Panel Image
                        Call SetPanelImage(m_strImgPath(0))

                        lblTitle05.Visible = True
                        textNum02.Visible = True
                        Label4.Visible = True
                        lblTitle07.Visible = True
                        lblTitle06.Visible = True
                        textNum03.Visible = True
                        Label6.Visible = True
                        lbUnit.Visible = False

                        lblTitle04.Location = New Point(372, 228)
                        textNum01.Location = New Point(484, 228)


                        lblTitle02.Location = New Point(164, 272)
                        textNum04.Location = New Point(164, 300)

                        Label2.Location = New Point(41, 328)
                    Else

                        'panel picture
                        Call SetPanelImage(m_strImgPath(1))

                        ' Hiding textNum02 and textNum03 makes SetStructureData read them as 0
                        ' from now on.
                        lblTitle05.Visible = False
                        textNum02.Visible = False
                        Label4.Visible = False
                        lblTitle07.Visible = False
                        lblTitle06.Visible = False
                        textNum03.Visible = False
                        Label6.Visible = False
                        lbUnit.Visible = True

                        'Show Actual Unit
                        lblTitle04.Location = New Point(388, 235)
                        ' In the self-start layout these controls move to different positions than
                        ' in the other layouts.
                        textNum01.Location = New Point(500, 235)


                        lblTitle02.Location = New Point(160, 282)
                        textNum04.Location = New Point(160, 310)

                        Label2.Location = New Point(41, 338)
                    End If

                Case Else
                    grpWorkPattern.Enabled = False
                    rdoWorkPattern0.Checked = True

                    'panel picture
                    Call SetPanelImage(m_strImgPath(0))

                    lblTitle05.Visible = True
                    textNum02.Visible = True
                    Label4.Visible = True
                    lblTitle07.Visible = True
                    lblTitle06.Visible = True
                    textNum03.Visible = True
                    Label6.Visible = True
                    lbUnit.Visible = False

                    lblTitle04.Location = New Point(372, 228)
                    textNum01.Location = New Point(484, 228)


                    lblTitle02.Location = New Point(164, 272)
                    textNum04.Location = New Point(164, 300)

                    Label2.Location = New Point(41, 328)


            End Select

        Catch ex As Exception
            Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            ' Logged, then rethrown to the handler that requested the layout.
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Loads the panel picture from the given file and releases the picture it replaces.
    ''' </summary>
    Private Sub SetPanelImage(ByVal strPath As String)
        ' The old image is kept and disposed only after the new one is assigned, so the PictureBox
        ' never holds a disposed image. Disposing it also releases the file that Image.FromFile
        ' keeps open. If FromFile throws, the old image stays in place.
        Dim imgOld As Image = PictureBox1.Image
        PictureBox1.Image = Image.FromFile(strPath)
        If imgOld IsNot Nothing Then imgOld.Dispose()
    End Sub

#End Region

End Class
