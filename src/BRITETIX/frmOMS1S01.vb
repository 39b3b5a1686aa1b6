''' <summary>
''' Screen for motor selection that takes five motion values (travel amount, travel time,
''' acceleration time, stop time and rotation speed), a motor kind and an operation pattern, and
''' computes either the rotation speed or the travel amount from them. The constructor loads images,
''' buttons and captions from CDisplayInfo. Load and Shown restore earlier input from shared
''' globals: G_Option(2) holds the motor kind, G_Option(4) the calculation mode and G_Option(7) the
''' pattern, and the values live in G_OMS1S01_Param.dblNum. Every input change runs SetStructureData
''' and then GetRpmValue, which fill G_Rpm, G_dblRpm and G_AmtMov. The Next button checks these
''' results before it opens frmOMS1S02 modally.
''' </summary>
Public Class frmOMS1S01
    Inherits BaseForm

    '定数定義
    Private Const LC_TblCNT As Integer = 4   '編集領域／テーブル数

    '変数定義
    Private L_intEditFLG As Integer

    '----- Ver.1.3 追加 -----
    Private m_btnCtrl() As Button = Nothing                         'ボタンコントロール配列
    ''' <summary>
    ''' Display records for the buttons. Entry i is paired with m_btnCtrl(i), the i-th button in tab
    ''' order, and supplies that button's caption.
    ''' </summary>
    Private m_recBtnCtrl() As CDefCom.REC_BTN = Nothing             'ボタンコントロールレコード
    '------------------------

    Private m_bShown As Boolean = False

    ''' <summary>
    ''' Image file names from GetImage, in the order they are returned. SetWorkPattern shows entry 0
    ''' for the acceleration/deceleration layout and entry 1 for the self-starting layout.
    ''' </summary>
    Private m_strImgPath() As String = Nothing

#Region "フォーム ロード"
    '********************************************************************************
    'コンストラクタ
    '機能      :初期処理
    '返り値    :なし
    '機能説明  :
    '備考      :
    '********************************************************************************
    Public Sub New()
        Dim clsComLib As CComLib = Nothing

        Try
            ' Stays True until Shown finishes. While it is True, the radio button events raised
            ' during construction and Load do not overwrite the saved pattern in G_Option(7).
            m_bShown = True

            'この呼び出しは、Windows フォーム デザイナで必要です。
            InitializeComponent()

            '中国語対応
            If SharedValues.Language_Mode = SharedValues.LANGUAGE.Chinese_Hantai _
                Or SharedValues.Language_Mode = SharedValues.LANGUAGE.Chinese_Kantai Then
                ' For either Chinese language mode, the whole form is switched to a
                ' Chinese-capable font, and the font chosen depends on the OS version.
                clsComLib = New CComLib

                If SharedValues.OSVersion = SharedValues.OS.WindowsXP Then
                    clsComLib.SetFontName(Me, "SimHei")
                Else
                    clsComLib.SetFontName(Me, "SimSun-ExtB")
                End If
            End If

            'インスタンス格納
            m_clsDispInfo = CDisplayInfo.GetInstance()

            ' The icon is replaced only when the file exists, so a missing icon file leaves the
            ' designer icon in place.
            If System.IO.File.Exists(System.IO.Path.Combine(SharedValues.ImageFilePath, "OM.ico")) = True Then
                Me.Icon = New System.Drawing.Icon(System.IO.Path.Combine(SharedValues.ImageFilePath, "OM.ico"))
            End If

            ' InitInstance rethrows any failure to this handler.
            Call InitInstance()
        Catch ex As Exception
            ' Any construction failure is fatal. The DB connection is closed, the message is shown
            ' and logged, and End then terminates the whole process.
            Library.CloseDBConnection()
            MessageBox.Show(ex.Message, "OMS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            End
        End Try
    End Sub

    ''' <summary>
    ''' 初期化処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitInstance()
        ' The order matters: SetBtnCtrl fills m_btnCtrl before its inner SetBtnImage reads it, and
        ' SetImage must fill m_strImgPath before any SetWorkPattern call looks up an image path.
        Try
            'メニュー設定
            Call SetMenu("frmOMS1S01")

            ' Must run before Load, because checking a motor kind radio there leads to
            ' SetWorkPattern, which reads m_strImgPath(0) or m_strImgPath(1).
            SetImage()

            'ボタンコントロール配列設定
            SetBtnCtrl()

            'ラベル設定
            SetLabel()

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' 使用イメージファイル取得
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetImage()
        Dim ArryImg As ArrayList = Nothing  '画像データ格納配列

        Try
            'イメージコントロール
            ArryImg = m_clsDispInfo.GetImage("frmOMS1S01")

            ' The array grows by one slot per record, so its length equals the record count. When
            ' GetImage returns no records, m_strImgPath stays Nothing.
            For intCnt As Integer = 0 To ArryImg.Count - 1
                If m_strImgPath Is Nothing Then
                    ReDim m_strImgPath(0)
                Else
                    ReDim Preserve m_strImgPath(intCnt)
                End If
                ' Only the image name is kept from each REC_IMG record. SetPictureImage passes it
                ' straight to Image.FromFile.
                m_strImgPath(intCnt) = (CType(ArryImg.Item(intCnt), CDefCom.REC_IMG)).strImageName
            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' ボタンコントロールを配列に格納
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetBtnCtrl()
        Dim arryBtn As ArrayList = Nothing          'ボタン配列
        Dim comp As System.Collections.IComparer = Nothing
        Dim clsComLib As CComLib = Nothing

        Try
            clsComLib = New CComLib

            'ボタンコントロール配列設定 **************************************************
            '通常ボタン
            arryBtn = clsComLib.GetCtrl(Me, CComLib.ENUM_CTRL_TYPE.CTRL_BTN)

            ' Sized to the number of buttons that GetCtrl found on the form.
            ReDim m_btnCtrl(arryBtn.Count - 1)
            For intCnt As Integer = 0 To m_btnCtrl.Length - 1
                m_btnCtrl(intCnt) = New Button
                m_btnCtrl(intCnt) = CType(arryBtn.Item(intCnt), Button)
            Next

            'タブインデックス順にボタン配列をソート
            comp = New CTabindexCompare(0)
            ' Sorting by TabIndex makes an array position the same as tab order. btnClick relies
            ' on this, because Array.IndexOf on the sender picks the action: index 0 is Next and
            ' index 1 is Back.
            Array.Sort(m_btnCtrl, comp)

            'ボタンコントロールClickイベント追加
            For intCnt As Integer = 0 To m_btnCtrl.Length - 1
                ' Every collected button shares the one btnClick handler, which tells them apart
                ' by their position in the sorted array.
                AddHandler m_btnCtrl(intCnt).Click, AddressOf btnClick
            Next
            ' ******************************************************************************

            'ボタンコントロールにイメージ設定
            SetBtnImage()
        Catch ex As Exception
            Throw ex
        Finally
            If arryBtn IsNot Nothing Then
                arryBtn = Nothing
            End If
            If comp IsNot Nothing Then
                comp = Nothing
            End If
            If clsComLib IsNot Nothing Then
                clsComLib = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' ボタンコントロールにイメージ設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetBtnImage()
        Dim strFileNm = String.Empty                    'ファイル名
        Dim ArryBtn As ArrayList = Nothing              'ボタン配列
        Dim intCnt As Integer                           'カウンタ

        Try
            ' Despite the method name, no image is set here. Each display record is paired by
            ' position with the tab-ordered button, and that button's caption is taken from the
            ' record.
            ArryBtn = m_clsDispInfo.GetBtn("frmOMS1S01")
            'イメージコントロール
            For intCnt = 0 To ArryBtn.Count - 1
                ' The array is rebuilt from scratch on the first record and grown one slot at a
                ' time after that.
                If intCnt = 0 Then
                    ReDim m_recBtnCtrl(intCnt)
                Else
                    ReDim Preserve m_recBtnCtrl(intCnt)
                End If
                m_recBtnCtrl(intCnt).strNum = CType(ArryBtn.Item(intCnt), CDefCom.REC_BTN).strNum
                m_recBtnCtrl(intCnt).strImageName = String.Empty
                m_recBtnCtrl(intCnt).strDispName = CType(ArryBtn.Item(intCnt), CDefCom.REC_BTN).strDispName
                ' The button name comes from the sorted array, so record i always describes the
                ' i-th button in tab order.
                m_recBtnCtrl(intCnt).strBtnName = m_btnCtrl(intCnt).Name
                m_recBtnCtrl(intCnt).intBtnIdx = intCnt
                ' No button image is used. The image name is left empty and the image index is -1.
                m_recBtnCtrl(intCnt).intImageIdx = -1
            Next

            ' Captions are assigned only after all records are built, and m_recBtnCtrl's length
            ' sets how many buttons get one.
            For intCnt = 0 To m_recBtnCtrl.Length - 1
                m_btnCtrl(intCnt).Text = m_recBtnCtrl(intCnt).strDispName
            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' ラベル設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetLabel()
        Dim strDispName = String.Empty                  '表示名
        Dim ArryLbl As ArrayList = Nothing              'ラベル配列
        Dim W_LBL As CDefCom.REC_LBL                    'ラベルコントロールレコード
        Dim intCnt As Integer                           'カウンタ

        Try
            'ラベルコントロールデータ取得
            ArryLbl = m_clsDispInfo.GetLbl("frmOMS1S01", "ラベル")

            ' Label records are matched by strNum, not by position. A record whose number is not
            ' listed in the Select is ignored.
            For intCnt = 0 To ArryLbl.Count - 1
                W_LBL = CType(ArryLbl.Item(intCnt), CDefCom.REC_LBL)
                strDispName = W_LBL.strDispName

                W_LBL = CType(ArryLbl.Item(intCnt), CDefCom.REC_LBL)
                ' The code after each Case names the control that receives that record's text, and
                ' the trailing comments give each item's meaning.
                Select Case W_LBL.strNum
                    Case "500"  'モーター選定：負荷トルク
                        lblTitle00.Text = strDispName
                    Case "501"  '単位
                        Label30.Text = strDispName
                    Case "502"  '慣性モーメント
                        lblTitle01.Text = strDispName
                    Case "503"  '単位
                        Label31.Text = strDispName
                    Case "504"  '回転速度
                        lblTitle02.Text = strDispName
                    Case "507"  '単位
                        Label1.Text = strDispName
                    Case "505"  '単位
                        Label26.Text = strDispName
                    Case "506"  '移動時間
                        lblTitle04.Text = strDispName
                    Case "508"  '移動量
                        lblTitle03.Text = strDispName
                    Case "509"  '単位
                        ' Two unit captions compete for lbUnit. Record 509 is used for every
                        ' structure except index and arm, and record 510 only for those two, so
                        ' whichever the structure is, exactly one of them sets the text.
                        If G_Structure <> GC_Index And G_Structure <> GC_Arm Then lbUnit.Text = strDispName
                    Case "510"  '単位
                        If G_Structure = GC_Index Or G_Structure = GC_Arm Then lbUnit.Text = strDispName
                    Case "511"  '加速時間
                        lblTitle05.Text = strDispName
                    Case "512"  '単位
                        Label4.Text = strDispName
                    Case "513"  '減速時間
                        lblTitle07.Text = strDispName
                    Case "514"  '停止時間
                        lblTitle06.Text = strDispName
                    Case "515"  '単位
                        Label6.Text = strDispName
                    Case "523"  'Note
                        Label2.Text = strDispName
                End Select
            Next

            'グループボックス
            ArryLbl = Nothing
            ' The same lookup with the group-box category supplies the three group box titles.
            ArryLbl = m_clsDispInfo.GetLbl("frmOMS1S01", "グループボックス")

            For intCnt = 0 To ArryLbl.Count - 1
                W_LBL = CType(ArryLbl.Item(intCnt), CDefCom.REC_LBL)
                strDispName = W_LBL.strDispName

                W_LBL = CType(ArryLbl.Item(intCnt), CDefCom.REC_LBL)
                Select Case W_LBL.strNum
                    Case "516"  'Operation pattern
                        grpWorkPattern.Text = strDispName
                    Case "517"  'モーター種類
                        grpBrand.Text = strDispName
                    Case "518"  '計算方法
                        grpRpm.Text = strDispName
                End Select
            Next

            'ラジオボタン
            ArryLbl = Nothing
            ' The radio-button category supplies the operation-pattern and calculation-mode
            ' captions. The motor kind captions come instead from G_Brand in Load.
            ArryLbl = m_clsDispInfo.GetLbl("frmOMS1S01", "ラジオボタン")

            For intCnt = 0 To ArryLbl.Count - 1
                W_LBL = CType(ArryLbl.Item(intCnt), CDefCom.REC_LBL)
                strDispName = W_LBL.strDispName

                W_LBL = CType(ArryLbl.Item(intCnt), CDefCom.REC_LBL)
                Select Case W_LBL.strNum
                    Case "519"  'モーター動作パターン-Acceleration/Deceleration Operation
                        rdoWorkPattern0.Text = strDispName
                    Case "520"  'モーター動作パターン-Self-starting
                        rdoWorkPattern1.Text = strDispName
                    Case "521"  '移動量指定 
                        radRpm0.Text = strDispName
                    Case "522"  '運転速度指定
                        radRpm1.Text = strDispName
                End Select
            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

#Region "フォーム ロード"
    '********************************************************************************
    '機能      :初期処理
    '返り値    :なし
    '機能説明  :
    '注意      :
    '備考      :
    '********************************************************************************
    Private Sub Me_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim intCnt1 As Integer
        ' Flag from the base form; its effect is not visible in this class.
        ApEndConfirmDelData = True

        ' LC_TblCNT is the highest index, so the loop covers all five boxes, textNum00 to
        ' textNum04. Each box gets the shared validation handler.
        For intCnt1 = 0 To LC_TblCNT
            AddHandler textNum(intCnt1).Validating, AddressOf textNum_Validating
        Next

        ' Load torque and inertia values computed earlier are shown read-only at the top of the
        ' screen.
        lbLoad.Text = G_LoadValue
        lbInertia.Text = G_InertiaValue

        '2008/10/31 v1.2追加
        If G_Option(4) = 1 AndAlso G_OMS1S01_Param.dblNum(4) = 0 _
                AndAlso G_Rpm <> 0 Then
            ' In speed-spec mode (G_Option(4) = 1), an empty speed entry is seeded with the
            ' rotation speed kept from an earlier calculation.
            G_OMS1S01_Param.dblNum(4) = G_Rpm
        End If

        '編集ワーク設定
        For intCnt1 = 0 To LC_TblCNT
            ' Restores the five saved values into their boxes. Box index i always matches
            ' dblNum(i).
            textNum(intCnt1).Text = G_OMS1S01_Param.dblNum(intCnt1)
        Next

        'G_Brandの内容のオプション設定
        For intCnt1 = 0 To UBound(G_Brand) - 1
            ' Motor kind captions come from G_Brand and run from index 0 to UBound(G_Brand) - 1.
            opBrand(intCnt1).Text = G_Brand(intCnt1).strNaiyou
        Next

        '編集項目が変わったかどうか 
        L_intEditFLG = G_Option(2)

        'モータメーカ設定
        If G_Option(2) = -1 Then
            ' -1 in G_Option(2) means no motor kind has been chosen yet, so all three options stay
            ' unchecked and the Next button will report ERR3042.
            opBrand(0).Checked = False
            opBrand(1).Checked = False
            opBrand(2).Checked = False
        Else
            ' Checking the saved kind raises radBrand_CheckedChanged. That handler enables the
            ' right boxes, lays out the pattern and recalculates, while m_bShown still protects
            ' G_Option(7).
            opBrand(G_Option(2)).Checked = True
        End If

        ' Checking the saved calculation mode raises radRpm_CheckedChanged, which sets which boxes
        ' are read-only and stores the values back.
        opRpm(G_Option(4)).Checked = True

        lblRPM.Visible = False

        ' When data was read from CSV, the next screen opens at once without this one being shown.
        ' When it closes, BackMenu closes this form as well and ApplicationExiting only hides it.
        If SharedValues.ShowOnReadCSV Then
            Dim frm As frmOMS1S02

            frm = New frmOMS1S02

            frm.ShowDialog()
            frm.Dispose()

            If SharedValues.BackMenu Then
                Me.Visible = False
                ApplicationEnd = False
                Me.Close()
            ElseIf SharedValues.ApplicationExiting Then
                Me.Visible = False
            End If
        Else
            SetStatusMessage("STS0002")
        End If

    End Sub
#End Region

#Region "画面表示"
    '********************************************************************************
    '機能      :画面表示
    '返り値    :なし
    '機能説明  :
    '備考      :
    '********************************************************************************
    Private Sub frmOMS1S01_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim intIndex As Integer = 0

        Try
            ' Restores the pattern radio from G_Option(7): 0 selects acceleration/deceleration and
            ' any other value selects self-starting.
            If G_Option(7) = 0 Then
                rdoWorkPattern0.Checked = True
                intIndex = 0
            Else
                rdoWorkPattern1.Checked = True
                intIndex = 1
            End If

            ' The pattern group can be changed only for the stepping motor kind. With no kind
            ' chosen it stays disabled and focus goes to radBrand1.
            If G_Option(2) = -1 Then
                grpWorkPattern.Enabled = False
                radBrand1.Select()
            Else
                If G_Option(2) = STEPPING Then
                    grpWorkPattern.Enabled = True
                Else
                    grpWorkPattern.Enabled = False
                End If

                ' Focus goes to the saved motor kind's option.
                opBrand(G_Option(2)).Select()
            End If

            SetStatusMessage("STS0002")
        Catch ex As Exception
            Library.CloseDBConnection()
            MessageBox.Show(ex.Message, "OMS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            End
        Finally
            ' From here on, pattern radio changes made by the user are written to G_Option(7).
            m_bShown = False
        End Try
    End Sub
#End Region

#Region "ボタンクリック"
    '********************************************************************************
    '機能      :ボタンのサブ
    '返り値    :なし
    '機能説明  :
    '注意      :
    '備考      :
    '********************************************************************************
    Private Sub btnClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim clsCalc As CCalc = Nothing
        Dim intIndex As Integer
        Dim frm As frmOMS1S02
        Dim intCnt1 As Integer
        Dim Price As Single
        Dim bolRet As Boolean
        Dim inti As Integer

        Try
            ' The action is picked by the sender's position in the tab-ordered button array, not
            ' by its name.
            intIndex = Array.IndexOf(m_btnCtrl, sender)

            clsCalc = New CCalc

            Select Case intIndex
                Case 0 : ' 次へカスタムボタン
                    '*******************************************************************
                    '入力チェック
                    '*******************************************************************
                    'エラー項目が奇数の時
                    If opBrand(0).Checked = False And opBrand(1).Checked = False _
                        And opBrand(2).Checked = False Then
                        ' The Next button needs a motor kind. MsgBox here takes a message code and
                        ' the program name.
                        Call MsgBox("ERR3042", ProgramNm)
                        Exit Sub
                    End If

                    ' FindErrorControl(Nothing) checks the input boxes; when it reports False,
                    ' Next is abandoned.
                    If FindErrorControl(Nothing) = False Then Exit Sub
                    ' Copies the visible, enabled boxes into dblNum, so the checks below see what
                    ' is on screen.
                    Call SetStructureData()

                    ' The acceleration time (index 2), doubled, must not exceed the travel time
                    ' (index 1). For example, acceleration 0.3 with travel 0.5 gives 0.6 > 0.5 and
                    ' is rejected, while acceleration 0.25 gives exactly 0.5 and passes.
                    If G_OMS1S01_Param.dblNum(2) * 2 > G_OMS1S01_Param.dblNum(1) Then
                        MsgBox("ERR3076", ProgramNm)
                        textNum(2).BackColor = CST_COLOR_ERRORFOCUS
                        textNum(2).Focus()
                        Exit Sub
                    End If

                    ' In amount-spec mode the speed is computed from the amount. A result of
                    ' 3000.01 or more needs the user's confirmation, and answering No stops here.
                    If G_Option(4) = 0 Then
                        bolRet = GetRpmValue(G_Rpm)
                        If G_dblRpm >= 3000.01 Then
                            If MsgBox("ERR_R0100", ProgramNm) = DialogResult.No Then
                                Exit Sub
                            End If
                        End If
                    Else
                        ' In speed-spec mode the travel amount is computed instead. It is written
                        ' to box 0 and to dblNum(0), and G_dblRpm and G_Rpm are taken from the
                        ' speed box.
                        bolRet = GetRpmValue(Price)
                        If bolRet Then
                            textNum(0).Text = clsCalc.CalcRound(G_AmtMov, 2)
                            G_OMS1S01_Param.dblNum(0) = CDbl(textNum(0).Text)
                            G_dblRpm = CDbl(textNum(4).Text)
                            G_Rpm = CSng(G_dblRpm)
                            bolRet = True
                        End If
                    End If

                    ' For the screw structure, the travel amount may not exceed G_Num(3). The box
                    ' that gets the error highlight is the one the user edits in the current mode:
                    ' the amount box in mode 0, the speed box in mode 1.
                    If bolRet AndAlso G_Structure = GC_Screw AndAlso G_OMS1S01_Param.dblNum(0) > G_Num(3) Then

                        Call MsgBox("ERR3074", ProgramNm)

                        If G_Option(4) = 0 Then
                            inti = 0
                        Else
                            inti = 4
                        End If
                        textNum(inti).BackColor = CST_COLOR_ERRORFOCUS
                        textNum(inti).Focus()

                        Exit Sub
                    End If

                    ' The calculation failed, for example because the travel time does not exceed
                    ' the acceleration time or the reduction ratio is empty or zero.
                    If bolRet = False Then
                        Call MsgBox("ERR3051", ProgramNm)
                        ' Entries whose NumErr flag is True are reset to the normal color (only
                        ' when editable); entries whose flag is False are marked as errors.
                        For inti = 0 To LC_TblCNT
                            If G_OMS1S01_Param.NumErr(inti) Then
                                If textNum(inti).ReadOnly = False Then
                                    textNum(inti).BackColor = CST_COLOR_NORMAL
                                End If
                            Else
                                textNum(inti).BackColor = CST_COLOR_ERRORFOCUS
                            End If
                        Next
                        textNum(0).Focus()
                        Exit Sub

                    End If

                    ' When the motor kind differs from the one seen at load or at the last Next,
                    ' the combo selections and the strSafe value kept for frmOMS1S02 are cleared
                    ' so that screen starts fresh.
                    If L_intEditFLG <> G_Option(2) Then
                        '再編集ワークｸﾘｱ
                        For inti = 0 To 3
                            G_OMS1S02_Param.intCombo(inti) = ""
                        Next
                        G_OMS1S02_Param.strSafe = ""
                    End If

                    '編集項目が変わったかどうか 
                    L_intEditFLG = G_Option(2)

                    'フォームインスタンス作成
                    frm = New frmOMS1S02

                    ' This form stays hidden while the next screen runs modally. Afterwards,
                    ' BackMenu closes it and a normal return shows it again, unless the
                    ' application is exiting.
                    Me.Visible = False

                    '新しいフォームの起動
                    frm.ShowDialog()
                    frm.Dispose()

                    If SharedValues.BackMenu Then
                        ApplicationEnd = False
                        Me.Close()
                    ElseIf SharedValues.ApplicationExiting = False Then
                        Me.Visible = True
                    End If

                ' Back: ApplicationEnd is cleared before Close, as on the other return paths of
                ' this form.
                Case 1
                    'Back
                    ApplicationEnd = False
                    Me.Close()

            End Select

        Catch ex As Exception
            MessageBox.Show(ex.Message, "OMS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        Finally
        End Try
    End Sub
#End Region

#Region "editMasterキー"
    Private Sub textNum_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs)
        Dim clsCalc As CCalc = Nothing
        Dim SngPrice As Single

        ' Validation runs only when focus moves to a control at the same or a later tab position,
        ' and not when moving to the Back button. Moving backward or pressing Back therefore never
        ' blocks on bad input.
        If CType(sender, Control).TabIndex <= Me.ActiveControl.TabIndex AndAlso
                Me.ActiveControl.Name.Equals("btnBack") = False Then
            ' On invalid input the box is highlighted, p_bValidate is set, and cancelling keeps
            ' the focus in the box.
            If FindErrorControl(sender) = False Then

                sender.BackColor = CST_COLOR_ERRORFOCUS
                p_bValidate = True
                'フォーカス移動キャンセル
                e.Cancel = True

                Exit Sub
            End If
        End If

        ' Runs for every validation, even a skipped one, so the globals always follow the boxes.
        Call SetStructureData()
        '入力チェック
        'エラー項目が奇数の時
        If CType(sender, Control).TabIndex <= Me.ActiveControl.TabIndex _
                AndAlso Me.ActiveControl.Name.Equals("btnBack") = False Then
            ' Same rule as on Next: twice the acceleration time must not exceed the travel time.
            ' Here it is reported with ERR_R0088 and focus returns to the acceleration box.
            If G_OMS1S01_Param.dblNum(2) * 2 > G_OMS1S01_Param.dblNum(1) Then
                textNum02.BackColor = CST_COLOR_ERRORFOCUS
                Call MsgBox("ERR_R0088", ProgramNm)
                p_bValidate = True
                textNum02.Focus()
                Return
            End If
        End If

        ' Recalculates after every edit. In amount-spec mode the speed box shows the result, and
        ' "###" stands in for a speed of 10000 or more. In speed-spec mode the amount box gets the
        ' rounded amount.
        GetRpmValue(SngPrice)

        If G_Option(4) = 0 Then
            If SngPrice >= 10000 Then
                textNum(4).Text = "###"
            Else
                textNum(4).Text = CStr(SngPrice)
            End If
        Else
            clsCalc = New CCalc

            textNum(0).Text = clsCalc.CalcRound(G_AmtMov, 2)
        End If
    End Sub
#End Region

#Region "モータメーカー選択"
    '********************************************************************************
    '機能      :メーカ選択
    '返り値    :なし
    '機能説明  :
    '注意      :
    '備考      :
    '********************************************************************************
    Private Sub radBrand_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
                Handles radBrand1.CheckedChanged, radBrand2.CheckedChanged, radBrand0.CheckedChanged
        Dim clsCalc As CCalc = Nothing
        Dim SngPrice As Single

        ' Each radio change raises one event for the button being unchecked and one for the button
        ' being checked. Ignoring the unchecked event makes the work below run once per change.
        If sender Is radBrand0 Then
            If radBrand0.Checked = False Then
                Exit Sub
            End If
        ElseIf sender Is radBrand1 Then
            If radBrand1.Checked = False Then
                Exit Sub
            End If
        Else
            If radBrand2.Checked = False Then
                Exit Sub
            End If
        End If

        ' The chosen radio is stored in G_Option(2) as BRUSHLESS, STEPPING or SABO. These values
        ' also index G_Brand and opBrand.
        If radBrand0.Checked Then
            G_Option(2) = BRUSHLESS
        ElseIf radBrand1.Checked Then
            G_Option(2) = STEPPING
        Else
            G_Option(2) = SABO
        End If

        ' The kind code from G_Brand decides which inputs apply. "SV" enables the stop-time box
        ' and both calculation modes.
        If G_Brand(G_Option(2)).strKBN = "SV" Then

            textNum(3).Enabled = True
            lblTitle06.Enabled = True
            Label6.Enabled = True
            radRpm0.Enabled = True

        ElseIf G_Brand(G_Option(2)).strKBN = "ST" Then

            ' For "ST" the stop-time box and its labels are disabled. SetStructureData will then
            ' store 0 for stop time.
            textNum(3).Enabled = False
            lblTitle06.Enabled = False
            Label6.Enabled = False
            radRpm0.Enabled = True

        Else
            ' Any other kind code forces speed-spec mode by checking radRpm1 and disabling
            ' amount-spec. This raises radRpm_CheckedChanged, which switches the read-only boxes.
            textNum(3).Enabled = True
            lblTitle06.Enabled = True
            Label6.Enabled = True
            radRpm1.Checked = True
            radRpm0.Enabled = False
        End If


        ' Lays out the pattern group, picture and fields for the chosen kind code.
        If G_Option(2) = -1 Then
            SetWorkPattern(String.Empty)
        Else
            SetWorkPattern(G_Brand(G_Option(2)).strKBN)
        End If

        ' Recalculates so the derived box matches the new kind right away. The display rule is the
        ' same as in textNum_Validating.
        GetRpmValue(SngPrice)

        If G_Option(4) = 0 Then
            If SngPrice >= 10000 Then
                textNum(4).Text = "###"
            Else
                textNum(4).Text = CStr(SngPrice)
            End If
        Else
            clsCalc = New CCalc

            textNum(0).Text = clsCalc.CalcRound(G_AmtMov, 2)
        End If
    End Sub
#End Region

#Region "モーター動作パターン"
    Private Sub rdoWorkPattern0_CheckedChanged(sender As Object, e As EventArgs) Handles rdoWorkPattern0.CheckedChanged
        Dim clsCalc As CCalc = Nothing
        Dim SngPrice As Single

        Try

            clsCalc = New CCalc

            ' This one handler also covers clicks on rdoWorkPattern1, because checking it unchecks
            ' rdoWorkPattern0 and raises this event. While m_bShown is True, G_Option(7) is left
            ' alone so Shown can restore it.
            If m_bShown = False Then
                If rdoWorkPattern0.Checked = True Then
                    G_Option(7) = 0
                Else
                    G_Option(7) = 1
                End If
            End If


            ' Switches between the two pattern layouts. SetWorkPattern may set rdoWorkPattern0
            ' back to checked for kinds other than "ST", which raises this handler once more.
            If G_Option(2) = -1 Then
                SetWorkPattern(String.Empty)
            Else
                SetWorkPattern(G_Brand(G_Option(2)).strKBN)
            End If

            ' During the CSV read path no recalculation is done here.
            If SharedValues.ShowOnReadCSV Then
                Exit Sub
            End If

            GetRpmValue(SngPrice)

            If G_Option(4) = 0 Then
                If SngPrice >= 10000 Then
                    textNum(4).Text = "###"
                Else
                    textNum(4).Text = SngPrice.ToString
                End If
            Else

                textNum(0).Text = clsCalc.CalcRound(G_AmtMov, 2)
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "OMS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try

    End Sub
#End Region

#Region "モーター選定方法"
    '********************************************************************************
    '機能      :回転速度
    '返り値    :なし
    '機能説明  :
    '注意      :
    '備考      :
    '********************************************************************************
    Private Sub radRpm_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
                Handles radRpm1.CheckedChanged, radRpm0.CheckedChanged
        Dim clsCalc As CCalc = Nothing
        Dim SngPrice As Single

        ' Ignores the event from the button being unchecked, as in radBrand_CheckedChanged.
        If sender Is radRpm0 Then
            If radRpm0.Checked = False Then
                Exit Sub
            End If
        Else
            If radRpm1.Checked = False Then
                Exit Sub
            End If
        End If

        clsCalc = New CCalc

        ' Amount-spec makes the amount box editable and the speed box read-only. Speed-spec does
        ' the reverse. An empty box that becomes editable is filled with "0".
        If radRpm0.Checked Then 'rad0->textNum00,textNum01,textNum02
            TextCtrlReadnly(textNum(0), False)

            If textNum(0).Text = "" Then
                textNum(0).Text = "0"
            End If

            TextCtrlReadnly(textNum(4), True)
        Else 'rad1->textNum04
            TextCtrlReadnly(textNum(0), True)
            TextCtrlReadnly(textNum(4), False)

            If textNum(4).Text = "" Then
                textNum(4).Text = "0"
            End If
        End If

        ' Read-only boxes are still enabled, so both values are kept in dblNum before the mode
        ' change.
        Call SetStructureData()

        ' G_Option(4) is updated only after the boxes are stored, and GetRpmValue then uses the
        ' new mode.
        If radRpm0.Checked Then
            G_Option(4) = 0
        Else
            G_Option(4) = 1
        End If

        GetRpmValue(SngPrice)

        If G_Option(4) = 0 Then
            If SngPrice >= 10000 Then
                textNum(4).Text = "###"
            Else
                textNum(4).Text = SngPrice.ToString
            End If
        Else
            textNum(0).Text = clsCalc.CalcRound(G_AmtMov, 2)
        End If
    End Sub

#End Region

#Region " NumberBoxインデックス"
    ''' <summary>
    ''' Maps index 0 to 4 onto the five number boxes in the order used by dblNum and NumErr. Any
    ''' other index returns Nothing.
    ''' </summary>
    Protected Overrides Function textNum(ByVal index As Integer) As BRITETIX.ctlNumberBox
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
            Case Else
                Return Nothing
        End Select
    End Function
#End Region

#Region " OptionButtonインデックス"
    ''' <summary>
    ''' Maps the motor kind option indexes 0 to 2 onto their radio buttons. Load uses G_Option(2)
    ''' directly as this index.
    ''' </summary>
    Protected Function opBrand(ByVal index As Integer) As BRITETIX.ctlRadioButton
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
    ''' Index 0 is amount-spec and index 1 is speed-spec, matching G_Option(4).
    ''' </summary>
    Protected Function opRpm(ByVal index As Integer) As BRITETIX.ctlRadioButton
        Select Case index
            Case 0
                Return radRpm0
            Case 1
                Return radRpm1
            Case Else
                Return Nothing
        End Select
    End Function
#End Region

#Region "構造体−変数格納処理"
    '********************************************************************************
    '機能      :構造体−変数格納処理
    '返り値    :なし
    '機能説明  :
    '引数      :なし
    '注意      :
    '備考      :
    '********************************************************************************
    Private Sub SetStructureData()
        Try
            'エディットボックス －＞構造体へ
            For intCnt As Integer = 0 To LC_TblCNT
                ' Hidden or disabled boxes store 0. For example, the self-starting pattern hides
                ' the acceleration and stop-time boxes, so dblNum(2) and dblNum(3) become 0.
                If textNum(intCnt).Visible AndAlso textNum(intCnt).Enabled Then
                    ' The trimmed text must be numeric. "12.5" stores 12.5, while "abc" or an
                    ' empty box stores 0.
                    If IsNumeric(textNum(intCnt).Text.Trim()) Then
                        G_OMS1S01_Param.dblNum(intCnt) = CDbl(textNum(intCnt).Text)
                    Else
                        G_OMS1S01_Param.dblNum(intCnt) = 0.0
                    End If
                Else
                    G_OMS1S01_Param.dblNum(intCnt) = 0.0
                End If
            Next

        Catch ex As Exception
            Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        End Try
    End Sub
#End Region

#Region "移動量指定回転速度計算"
    ''' <summary>
    ''' Computes the rotation speed (amount-spec, G_Option(4) = 0) or the travel amount (speed-spec)
    ''' from dblNum, G_Structure and, when G_Option(0) = 1, the first transmission mechanism record.
    ''' It returns True only when the final speed is positive, and only then is sngPrice set.
    ''' </summary>
    Private Function GetRpmValue(ByRef sngPrice As Single) As Boolean
        Dim decRpm As Decimal   '回転速度
        Dim decAmt As Decimal   '移動量
        Dim arryTrans As ArrayList = Nothing        'DB取得データ
        Dim clsCalc As CCalc = Nothing
        Dim clsCalcData As CCalcData = Nothing

        Dim bolRet As Boolean

        Try
            bolRet = False

            ' All NumErr flags start as True, the value that btnClick treats as not in error.
            For intCnt As Integer = 0 To LC_TblCNT
                G_OMS1S01_Param.NumErr(intCnt) = True
            Next

            ' Cleared first, so a failed calculation always leaves the speed and amount globals at
            ' 0.
            G_Rpm = 0.0
            G_dblRpm = 0.0
            G_AmtMov = 0

            clsCalcData = CCalcData.GetInstance
            clsCalc = New CCalc

            'ACDC/自起動パターン変更対応
            If G_Option(7) = 0 Then
                Dim dblJSN As Double

                ' Time left for the move once acceleration is taken away. For example, travel 1.0
                ' and acceleration 0.2 give 0.8. Zero or less fails at once.
                dblJSN = G_OMS1S01_Param.dblNum(1) - G_OMS1S01_Param.dblNum(2)

                '一往復時間未入力対応
                If dblJSN <= 0 Then
                    Return bolRet
                End If

                ' Amount-spec: the speed is derived from that time. Index and arm structures use
                ' the Idx formulas.
                If G_Option(4) = 0 Then

                    If G_Option(0) = 1 Then

                        ' With a transmission mechanism, the reduction ratio of the first record
                        ' takes part in the formula. An empty ratio skips the calculation, so
                        ' decRpm stays 0 and the result is False.
                        arryTrans = clsCalcData.TransMechInfo

                        '一往復時間未入力対応
                        If arryTrans IsNot Nothing Then

                            If String.IsNullOrEmpty(CType(arryTrans.Item(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio) = False Then

                                ' A ratio that parses to zero computes nothing, which also leads
                                ' to False.
                                If CSng(CType(arryTrans.Item(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio) = 0 Then
                                ElseIf G_Structure = GC_Index OrElse G_Structure = GC_Arm Then

                                    decRpm = clsCalc.CalcOMS1S01MoveRotatDentatuIdx(dblJSN, _
                                                                            CDec(CType(arryTrans.Item(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio))

                                Else
                                    decRpm = clsCalc.CalcOMS1S01MoveRotatDentatu(dblJSN,
                                                                        CDec(CType(arryTrans.Item(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio))
                                End If
                            End If
                        End If

                    ElseIf G_Structure = GC_Index OrElse G_Structure = GC_Arm Then

                        decRpm = clsCalc.CalcOMS1S01MoveRotatIdx(dblJSN)

                    Else
                        decRpm = clsCalc.CalcOMS1S01MoveRotat(dblJSN)
                    End If
                Else
                    ' Speed-spec: the entered speed is the input, and the travel amount is derived
                    ' from it and the time.
                    decRpm = New Decimal(G_OMS1S01_Param.dblNum(4))

                    If G_Option(0) = 1 Then

                        arryTrans = clsCalcData.TransMechInfo

                        '一往復時間未入力対応
                        If arryTrans IsNot Nothing Then

                            If String.IsNullOrEmpty(CType(arryTrans.Item(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio) = False Then

                                If CSng(CType(arryTrans.Item(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio) = 0 Then
                                ElseIf G_Structure = GC_Index OrElse G_Structure = GC_Arm Then

                                    decAmt = clsCalc.CalcOMS1S01OpeMoveDentatuIdx(decRpm, dblJSN,
                                                           CDec(CType(arryTrans.Item(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio))
                                Else
                                    decAmt = clsCalc.CalcOMS1S01OpeMoveDentatu(decRpm, dblJSN,
                                                            CDec(CType(arryTrans.Item(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio))
                                End If
                            End If
                        End If

                    ElseIf G_Structure = GC_Index OrElse G_Structure = GC_Arm Then

                        decAmt = clsCalc.CalcOMS1S01OpeMoveIdx(decRpm, dblJSN)
                    Else
                        decAmt = clsCalc.CalcOMS1S01OpeMove(decRpm, dblJSN)
                    End If
                End If
            Else
                ' The self-starting pattern uses no acceleration time. It needs a positive travel
                ' time, and in amount-spec mode a positive travel amount, and returns False otherwise.
                If (G_Option(4) = 0 AndAlso G_OMS1S01_Param.dblNum(0) <= 0) OrElse G_OMS1S01_Param.dblNum(1) <= 0 Then
                    Return bolRet
                End If

                If G_Option(4) = 0 Then

                    If G_Option(0) = 1 Then

                        arryTrans = clsCalcData.TransMechInfo

                        '一往復時間未入力対応
                        If arryTrans IsNot Nothing Then

                            If String.IsNullOrEmpty(CType(arryTrans.Item(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio) = False Then

                                If CSng(CType(arryTrans.Item(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio) = 0 Then
                                ElseIf G_Structure = GC_Index OrElse G_Structure = GC_Arm Then

                                    decRpm = clsCalc.CalcOMS1S01MoveRotatDentatuIdxSelf(
                                                    CDec(CType(arryTrans.Item(0),
                                                    CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio))
                                Else
                                    decRpm = clsCalc.CalcOMS1S01MoveRotatDentatuSelf(
                                                CDec(CType(arryTrans.Item(0),
                                                CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio))
                                End If
                            End If
                        End If

                    ElseIf G_Structure = GC_Index OrElse G_Structure = GC_Arm Then

                        decRpm = clsCalc.CalcOMS1S01MoveRotatIdxSelf()
                    Else
                        decRpm = clsCalc.CalcOMS1S01MoveRotatSelf()
                    End If
                Else
                    ' Self-starting with speed-spec: the amount comes from the speed (and ratio)
                    ' alone. The Self formulas take no time argument.
                    decRpm = New Decimal(G_OMS1S01_Param.dblNum(4))

                    If G_Option(0) = 1 Then

                        arryTrans = clsCalcData.TransMechInfo

                        '一往復時間未入力対応
                        If arryTrans IsNot Nothing Then

                            If String.IsNullOrEmpty(CType(arryTrans.Item(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio) = False Then

                                If CSng(CType(arryTrans.Item(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio) = 0 Then
                                ElseIf G_Structure = GC_Index OrElse G_Structure = GC_Arm Then

                                    decAmt = clsCalc.CalcOMS1S01OpeMoveDentatuIdxSelf(
                                                decRpm, CDec(CType(arryTrans.Item(0),
                                                CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio))
                                Else
                                    decAmt = clsCalc.CalcOMS1S01OpeMoveDentatuSelf(
                                            decRpm, CDec(CType(arryTrans.Item(0),
                                            CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio))
                                End If
                            End If
                        End If

                    ElseIf G_Structure = GC_Index OrElse G_Structure = GC_Arm Then

                        decAmt = clsCalc.CalcOMS1S01OpeMoveIdxSelf(decRpm)
                    Else
                        decAmt = clsCalc.CalcOMS1S01OpeMoveSelf(decRpm)
                    End If
                End If

            End If

            ' Success depends only on the speed being positive. In speed-spec mode this is the
            ' entered speed, so the function can return True even when no amount was computed and
            ' decAmt stays 0.
            If CSng(decRpm) > 0 Then
                ' G_Rpm gets the value from CalcRound(decRpm, 2), while G_dblRpm keeps the
                ' unrounded speed. The 3000.01 check in btnClick uses G_dblRpm.
                G_Rpm = clsCalc.CalcRound(decRpm, 2)
                G_dblRpm = CDbl(decRpm)
                G_AmtMov = decAmt

                ' The caller's variable receives the rounded speed. On failure it keeps whatever
                ' value it had.
                sngPrice = G_Rpm

                bolRet = True
            End If

        Catch ex As Exception
            Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        End Try

        Return bolRet
    End Function
#End Region

#Region "モーター動作パターン設定"
    ''' <summary>
    ''' モーター動作パターン設定
    ''' </summary>
    ''' <param name="asMotorKbn"></param>
    ''' <remarks></remarks>
    Private Sub SetWorkPattern(ByVal asMotorKbn As String)
        Try
            ' "SV" and any unknown code share one layout: pattern group disabled,
            ' acceleration/deceleration forced, first image, every time field shown, standard
            ' positions. Only "ST" lets the user pick the pattern.
            Select Case asMotorKbn
                Case "SV"
                    grpWorkPattern.Enabled = False
                    ' If this changes the radio, it raises rdoWorkPattern0_CheckedChanged, which
                    ' calls this method again. The radio is then already checked, so the nesting
                    ' stops.
                    rdoWorkPattern0.Checked = True

                    SetPictureImage(m_strImgPath(0))
                    lblTitle05.Visible = True
                    textNum02.Visible = True
                    Label4.Visible = True

                    lblTitle07.Visible = True
                    lblTitle06.Visible = True
                    textNum03.Visible = True
                    Label6.Visible = True

                    lblTitle04.Location = New Point(372, 228)
                    textNum01.Location = New Point(484, 228)

                    lblTitle02.Location = New Point(164, 272)
                    textNum04.Location = New Point(164, 300)

                    Label2.Location = New Point(41, 328)

                Case "ST"
                    grpWorkPattern.Enabled = True

                    ' "ST" follows the current pattern radio, without changing it.
                    If rdoWorkPattern0.Checked Then

                        SetPictureImage(m_strImgPath(0))
                        lblTitle05.Visible = True
                        textNum02.Visible = True
                        Label4.Visible = True

                        lblTitle07.Visible = True
                        lblTitle06.Visible = True
                        textNum03.Visible = True
                        Label6.Visible = True

                        lblTitle04.Location = New Point(372, 228)
                        textNum01.Location = New Point(484, 228)

                        lblTitle02.Location = New Point(164, 272)
                        textNum04.Location = New Point(164, 300)

                        Label2.Location = New Point(41, 328)

                    Else
                        ' Self-starting layout: second image, acceleration and stop-time fields
                        ' hidden, and travel time, speed and note moved to fill the gap. Hidden
                        ' boxes store 0 in SetStructureData.
                        SetPictureImage(m_strImgPath(1))
                        lblTitle05.Visible = False
                        textNum02.Visible = False
                        Label4.Visible = False

                        lblTitle07.Visible = False
                        lblTitle06.Visible = False
                        textNum03.Visible = False
                        Label6.Visible = False

                        lblTitle04.Location = New Point(388, 235)
                        textNum01.Location = New Point(500, 235)

                        lblTitle02.Location = New Point(160, 282)
                        textNum04.Location = New Point(160, 310)

                        Label2.Location = New Point(41, 338)
                    End If
                Case Else
                    grpWorkPattern.Enabled = False
                    rdoWorkPattern0.Checked = True

                    SetPictureImage(m_strImgPath(0))
                    lblTitle05.Visible = True
                    textNum02.Visible = True
                    Label4.Visible = True

                    lblTitle07.Visible = True
                    lblTitle06.Visible = True
                    textNum03.Visible = True
                    Label6.Visible = True

                    lblTitle04.Location = New Point(372, 228)
                    textNum01.Location = New Point(484, 228)

                    lblTitle02.Location = New Point(164, 272)
                    textNum04.Location = New Point(164, 300)

                    Label2.Location = New Point(41, 328)
            End Select

        Catch ex As Exception
            Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Swaps the picture, and the previous image is disposed only after the new one is in place, so
    ''' the PictureBox never shows a disposed image. Image.FromFile keeps its file locked while the
    ''' image lives, which disposing releases.
    ''' </summary>
    Private Sub SetPictureImage(ByVal strPath As String)
        Dim imgOld As System.Drawing.Image = PictureBox1.Image
        PictureBox1.Image = System.Drawing.Image.FromFile(strPath)
        If imgOld IsNot Nothing Then imgOld.Dispose()
    End Sub

#End Region

End Class
