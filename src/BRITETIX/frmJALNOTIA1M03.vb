' Windows Forms screen that takes belt-drive inputs in numbered ctlNumberBox fields, works out a
' motor-side load and a load inertia from them, and opens frmOMS1S01 once the inputs pass. The
' constructor adjusts fonts and calls InitInstance, which builds the menu, picture, sorted button
' array and label texts from the display-info tables. Field values are copied by SetStructureData
' into the shared G_Num array. GetLoadValue and GetInertiaValue read G_Num, G_Option and the
' gearbox data held by the CCalcData singleton, and DispBeltTokusei shows their results. The
' radio, combo and validation handlers refresh G_Num before recalculating, and in CSV-read mode
' most of them stop early so the loaded values are not overwritten.
Imports System.ComponentModel
Imports Alvovia.CnView
Imports Alvovia.CnDraw
Imports System.Drawing.Text

Public Class frmJALNOTIA1M03
    Inherits BaseForm

#Region " Define "
    ''' <summary> テーブル度数 </summary>
    Const LC_TblCNT As Integer = 12
#End Region

#Region " Defind Variables "
    ''' <summary> ボタンコントロール配列 </summary>
    Dim m_btnCtrl() As System.Windows.Forms.Button = Nothing

    ''' <summary> コントロール配列 </summary>
    Dim m_recBtnCtrl() As CDefCom.REC_BTN = Nothing
#End Region

#Region "コンストラクタ"
    Public Sub New()
        MyBase.New()

        '前処理
        'この呼び出しは Windows フォーム デザイナで必要です。
        Dim oCmLib As CComLib = Nothing
        Try
            InitializeComponent()

            '中国語対応
            If SharedValues.Language_Mode = SharedValues.LANGUAGE.Chinese_Hantai _
                Or SharedValues.Language_Mode = SharedValues.LANGUAGE.Chinese_Kantai Then
                ' The Chinese language modes replace the form's font: Windows XP gets SimHei and
                ' every other OS value gets SimSun-ExtB.
                oCmLib = New CComLib
                If SharedValues.OSVersion = SharedValues.OS.WindowsXP Then
                    oCmLib.SetFontName(Me, "SimHei")
                Else
                    oCmLib.SetFontName(Me, "SimSun-ExtB")
                End If
            End If

            '表示情報クラスの取得
            m_clsDispInfo = CDisplayInfo.GetInstance()

            'アイコンファイル存在確認
            If System.IO.File.Exists(System.IO.Path.Combine(SharedValues.ImageFilePath, "OM.ico")) Then
                'アイコンの生成
                Me.Icon = New Icon(System.IO.Path.Combine(SharedValues.ImageFilePath, "OM.ico"))
            End If

            '初期化処理
            InitInstance()
        Catch ex As Exception
            'エラー処理
            Library.CloseDBConnection()
            ' The database connection is closed before the message box, and the log is written
            ' only after the user dismisses it. End then stops the whole process instead of
            ' returning a partly built form to the caller.
            MessageBox.Show(ex.Message, "JALNOTIA", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            End ',InitInstance()を抜ける時に画面が開いてしまうため
        Finally

        End Try
    End Sub
#End Region

#Region "初期処理 InitInstance"
    ''' =====================================================================
    ''' <summary>
    '''     初期処理
    ''' </summary>
    ''' =====================================================================
    Private Sub InitInstance()
        ' SetBtnCtrl must fill m_btnCtrl before its own SetBtnImage call pairs records with
        ' buttons. SetLabel only touches named controls and does not depend on that order. Any
        ' exception is rethrown to the constructor, which ends the application.
        Try
            'メニュー
            SetMenu("frmJALNOTIA1M03")

            '画像の設定
            SetImage()

            'ボタンコントロール配列の設定
            SetBtnCtrl()

            'ラベルの設定
            SetLabel()

        Catch ex As Exception
            Throw (ex)
        Finally


        End Try
    End Sub
#End Region

#Region " 画像の設定　SetImage() "
    '''=========================================================================
    '''<summary>画像の設定</summary>
    '''<remarks></remarks>
    '''=========================================================================
    Private Sub SetImage()
        Dim arrData As ArrayList = Nothing

        ' Only the first image record is used. A blank name, or a path that does not exist, leaves
        ' PictureBox1 with whatever image it already had.
        Try
            '表示情報取得
            arrData = m_clsDispInfo.GetImage("frmJALNOTIA1M03")

            '画像出力
            If Not CType(arrData(0), CDefCom.REC_IMG).strImageName.Trim.Equals(String.Empty) Then
                If System.IO.File.Exists(CType(arrData(0), CDefCom.REC_IMG).strImageName) Then
                    Me.PictureBox1.Image = Image.FromFile(CType(arrData(0), CDefCom.REC_IMG).strImageName)
                End If
            End If

        Catch ex As Exception
            'エラー処理
            Throw ex   'エラーをスロー
        Finally

        End Try
    End Sub
#End Region

#Region "ボタンコントロール配列の設定 SetBtnCtrl "
    ''' =====================================================================
    ''' <summary>
    '''     コントロール配列の設定
    ''' </summary>
    ''' =====================================================================
    Private Sub SetBtnCtrl()
        Dim arrCtrl As ArrayList = Nothing
        Dim oCom As CComLib = Nothing
        Dim cmp As IComparer = Nothing
        Dim i As Integer

        Try
            'ボタンコントロール配列取得
            oCom = New CComLib
            ' The count of this list sizes m_btnCtrl. Adding or removing a button on the form
            ' therefore changes both the array length and, through the sort, the positions
            ' btnClick tests.
            arrCtrl = oCom.GetCtrl(Me, CComLib.ENUM_CTRL_TYPE.CTRL_BTN)

            'ボタンコントロール配列に設定
            ReDim m_btnCtrl(arrCtrl.Count - 1)
            For i = 0 To m_btnCtrl.Length - 1
                m_btnCtrl(i) = New Button
                m_btnCtrl(i) = CType(arrCtrl(i), Button)
            Next

            'ボタンコントロール配列のソート
            cmp = New CTabindexCompare(0)
            ' After this sort, each button's position is what btnClick's Select Case compares
            ' against. Changing the comparer or the buttons' relative order changes which action
            ' each button triggers.
            Array.Sort(m_btnCtrl, cmp)

            'Click設定
            For i = 0 To m_btnCtrl.Length - 1
                ' Every collected button shares the one btnClick handler, which tells them apart
                ' by array position, not by name.
                AddHandler m_btnCtrl(i).Click, AddressOf btnClick
            Next

            'ボタンコントロール配列に表示情報を設定
            SetBtnImage()

        Catch ex As Exception
            Throw (ex)
        Finally
            If Not (arrCtrl Is Nothing) Then
                arrCtrl = Nothing
            End If

            If Not (cmp Is Nothing) Then
                cmp = Nothing
            End If

            If Not (oCom Is Nothing) Then
                oCom = Nothing
            End If
        End Try
    End Sub
#End Region

#Region "ボタンコントロール配列に表示情報を設定 SetBtnImage"
    ''' =====================================================================
    ''' <summary>
    '''     ボタンコントロール配列に表示情報を設定
    ''' </summary>
    ''' =====================================================================
    Private Sub SetBtnImage()
        Dim arrData As ArrayList      '表示情報配列
        Dim i As Integer
        Dim strDispName As String = String.Empty

        arrData = Nothing

        Try
            '表示情報取得
            arrData = m_clsDispInfo.GetBtn("frmJALNOTIA1M03")

            'ボタンコントロール配列に表示情報を設定]
            For i = 0 To arrData.Count - 1
                ' The array grows by one element each pass: ReDim for the first slot, ReDim
                ' Preserve after that, ending with exactly arrData.Count entries. Because
                ' m_btnCtrl(i) is read for every record, the form needs at least as many buttons
                ' as GetBtn returns records.
                If i = 0 Then
                    ReDim m_recBtnCtrl(i)
                Else
                    ReDim Preserve m_recBtnCtrl(i)
                End If

                m_recBtnCtrl(i).strNum = CType(arrData(i), CDefCom.REC_BTN).strNum
                ' These buttons get text only. The image name is left empty and the image index is
                ' set to -1.
                m_recBtnCtrl(i).strImageName = String.Empty
                m_recBtnCtrl(i).strDispName = CType(arrData(i), CDefCom.REC_BTN).strDispName
                m_recBtnCtrl(i).strBtnName = m_btnCtrl(i).Name
                m_recBtnCtrl(i).intBtnIdx = i
                m_recBtnCtrl(i).intImageIdx = -1
            Next

            ' This loop runs over the record count, so any button beyond the last record keeps its
            ' designer text.
            For i = 0 To m_recBtnCtrl.Length - 1
                m_btnCtrl(i).Text = m_recBtnCtrl(i).strDispName
            Next

        Catch ex As Exception
            Throw (ex)
        Finally

        End Try
    End Sub
#End Region

#Region "ラベルの設定 SetLabel "
    '**********************************************************************
    '処 理 名:ラベルの設定処理
    '関 数 名:SetLabel
    '引    数:なし
    '戻 り 値:なし
    '処理説明:
    '**********************************************************************
    Private Sub SetLabel()
        Dim arrData As ArrayList      '表示情報配列
        Dim i As Integer
        Dim strDispName As String = String.Empty
        Dim recLbl As CDefCom.REC_LBL

        ' Captions come in three categories, each fetched and matched separately on strNum. A
        ' number with no Case, such as 522, is ignored, so a new table entry has no effect until a
        ' Case is added for it here.
        arrData = Nothing
        'label設定
        Try
            '表示情報取得
            arrData = m_clsDispInfo.GetLbl("frmJALNOTIA1M03", "ラベル")

            'ラベルコントロール配列に表示情報を設定]
            For i = 0 To arrData.Count - 1
                recLbl = CType(arrData(i), CDefCom.REC_LBL)
                strDispName = recLbl.strDispName
                recLbl = CType(arrData(i), CDefCom.REC_LBL)

                Select Case recLbl.strNum
                    Case "500"
                        Label7.Text = strDispName
                    Case "501"
                        Label9.Text = strDispName
                    Case "502"
                        Label17.Text = strDispName
                    Case "503"
                        lblName02.Text = strDispName
                    Case "504"
                        Label1.Text = strDispName
                    Case "505"
                        lblName03.Text = strDispName
                    Case "506"
                        Label2.Text = strDispName
                    Case "507"
                        lblName14.Text = strDispName
                    Case "508"
                        lblName11.Text = strDispName
                    Case "509"
                        Label14.Text = strDispName
                    Case "510"
                        Label3.Text = strDispName
                    Case "511"
                        Label5.Text = strDispName
                    Case "512"
                        Label8.Text = strDispName
                    Case "513"
                        lblName05.Text = strDispName
                    Case "514"
                        lblName06.Text = strDispName
                    Case "515"
                        Label11.Text = strDispName
                    Case "516"
                        lblName07.Text = strDispName
                    Case "517"
                        Label12.Text = strDispName
                    Case "518"
                        lblName09.Text = strDispName
                    Case "519"
                        lblName08.Text = strDispName
                    Case "520"
                        Label26.Text = strDispName
                    Case "521"
                        lblName10.Text = strDispName
                    Case "523"
                        lblName17.Text = strDispName
                    Case "524"
                        lblName15.Text = strDispName
                    Case "525"
                        Label30.Text = strDispName
                    Case "526"
                        lblName16.Text = strDispName
                    Case "527"
                        Label31.Text = strDispName
                    Case "534"
                        lblCalcComment.Text = strDispName
                    Case "535"
                        Label10.Text = strDispName
                    Case "536"
                        Label6.Text = strDispName
                    Case "537"
                        lblLoadMessage.Text = strDispName
                End Select
            Next

            'label設定
            arrData = Nothing
            ' Group box captions come from their own category and use numbers 528 and 529.
            arrData = m_clsDispInfo.GetLbl("frmJALNOTIA1M03", "グループボックス")

            'ラベルコントロール配列に表示情報を設定]
            For i = 0 To arrData.Count - 1
                recLbl = CType(arrData(i), CDefCom.REC_LBL)
                strDispName = recLbl.strDispName
                recLbl = CType(arrData(i), CDefCom.REC_LBL)

                Select Case recLbl.strNum
                    Case "528"
                        GroupBox2.Text = strDispName
                    Case "529"
                        GroupBox1.Text = strDispName
                End Select
            Next

            'label設定
            arrData = Nothing
            ' Radio button captions use numbers 530 to 533. The same radios drive G_Option(1)
            ' (radMode0/1) and G_Option(0) (radDentatsu0/1).
            arrData = m_clsDispInfo.GetLbl("frmJALNOTIA1M03", "ラジオボタン")

            'ラベルコントロール配列に表示情報を設定]
            For i = 0 To arrData.Count - 1
                recLbl = CType(arrData(i), CDefCom.REC_LBL)
                strDispName = recLbl.strDispName
                recLbl = CType(arrData(i), CDefCom.REC_LBL)

                Select Case recLbl.strNum
                    Case "530"
                        radMode1.Text = strDispName
                    Case "531"
                        radMode0.Text = strDispName
                    Case "532"
                        radDentatsu0.Text = strDispName
                    Case "533"
                        radDentatsu1.Text = strDispName
                End Select
            Next

        Catch ex As Exception
            Throw (ex)
        Finally

        End Try
    End Sub
#End Region

#Region "フォームオープン時 Me_Opening"
    ''' <summary>
    ''' Opening処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub Me_Opening(ByVal sender As Object, ByVal e As CancelEventArgs) Handles Me.Opening
        ' On the Opening event, the shared G_Structure is passed to the base form's
        ' SetDefaultValue.
        SetDefaultValue(DEFINE.G_Structure)
    End Sub
#End Region

#Region "フォームLoad時 Me_Load"

    ''' <summary>
    ''' Load時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Me_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim objTextBox As ctlNumberBox = Nothing
        Dim oCalcData As CCalcData = Nothing

        ApEndConfirmDelData = True

        '数値入力コントロールの検証イベント設定
        For intCnt As Integer = 0 To LC_TblCNT
            ' textNum_Validating is attached to each slot that textNum maps to a box. Slots 0, 1
            ' and 12 return Nothing and are skipped, so only boxes 02 to 11 are validated.
            objTextBox = textNum(intCnt)

            If objTextBox IsNot Nothing Then
                AddHandler objTextBox.Validating, AddressOf Me.textNum_Validating
            End If
        Next

        '入力データクリア
        If Not SharedValues.ShowOnReadCSV Then
            ' Outside CSV mode, every opening resets all six CCalcData sections. Gearbox and
            ' other-inertia results left in the singleton from an earlier use therefore do not
            ' reach the first calculation.
            oCalcData = CCalcData.GetInstance()

            '計算データ初期化
            oCalcData.InitTransMechInfo()
            oCalcData.InitOtherInertiaInfo()
            oCalcData.InitCylinderInfo()
            oCalcData.InitHollowCylinderInfo()
            oCalcData.InitRectanglInfo()
            oCalcData.InitLinearInfo()
        End If

        '密度設定
        textNum(5).Text = cboMaterial.Value

        'CSV直接読込の場合
        If SharedValues.ShowOnReadCSV Then
            '数値入力コントロール制御
            For intCnt As Integer = 0 To LC_TblCNT
                ' The density box was first filled from the selected material; in CSV mode this
                ' loop overwrites every box with its G_Num value. For slot 5, the text is compared
                ' with each material's sngDivision string and the first match selects that
                ' material; with no match, the combo gets the p_strZaisitu_Sonota entry. Matching
                ' is exact string equality, so "7.85" matches only if sngDivision.ToString()
                ' yields exactly "7.85".
                objTextBox = textNum(intCnt)
                If objTextBox IsNot Nothing Then

                    objTextBox.Text = G_Num(intCnt)
                    If String.IsNullOrEmpty(Trim(objTextBox.ErrorDescription)) Then
                        Select Case intCnt
                            Case 5
                                Dim index As Integer
                                Dim intCnt2 As Integer
                                index = -1
                                For intCnt2 = 0 To G_Material.Length - 1
                                    If G_Material(intCnt2).sngDivision.ToString().Equals(objTextBox.Text) Then
                                        index = intCnt2
                                        Exit For
                                    End If
                                Next

                                If index = -1 Then
                                    cboMaterial.Text = CDefCom.p_strZaisitu_Sonota
                                Else
                                    ' intCnt2 still equals index here, because Exit For leaves the
                                    ' loop variable at the matching position.
                                    cboMaterial.Text = G_Material(intCnt2).strContents
                                End If
                            Case Else
                        End Select
                    End If
                End If
            Next

            '減速機チェック処理
            If G_Option(0) = 0 Then
                ' G_Option(0) equal to 0 means no gearbox; any other value means gearbox. If
                ' setting Checked changes the radio, radDentatsu0_CheckedChanged runs, and in CSV
                ' mode it only updates the button, label and p_bDentatsu before exiting.
                radDentatsu0.Checked = True
                p_bDentatsu = False
            Else
                radDentatsu1.Checked = True
                p_bDentatsu = True
            End If
            'ラジオボタン選択処理
            If G_Option(1) = 0 Then
                'ラジオボタン選択処理(プーリー計算方法)
                radMode0.Checked = True
            Else
                ' A nonzero G_Option(1) only unchecks radMode0; radMode1 is not set here.
                radMode0.Checked = False
            End If

            'CSV読込の場合にのみ実行
            '減速比/慣性モーメント表示
            DispInertiaReduction()

            'その他の慣性モーメント表示
            DispOtherInertia()

            'ベルト諸元表示処理
            DispBeltTokusei()

            ' DispInertiaReduction and DispOtherInertia each end with their own DispBeltTokusei
            ' call, so load and inertia are computed three times in this path. The save flag is
            ' then set so button 3 will prompt later, and frmOMS1S01 opens directly without the
            ' checks that btnClick runs.
            G_blnSaveFLG = True
            '次画面表示
            Dim objFrmJALNOTIA1S01 As New frmOMS1S01
            objFrmJALNOTIA1S01.ShowDialog() '直接呼び出し
            objFrmJALNOTIA1S01.Dispose()

            'CSV直接読込時
            If SharedValues.BackMenu Then
                ' When BackMenu is set after the next screen closes, this form hides and closes
                ' with ApplicationEnd False. Exit Sub then skips the rest of Load.
                Me.Visible = False '画面を非表示にする

                'メニュー画面遷移の場合
                Me.ApplicationEnd = False
                Me.Close()

                Exit Sub
            End If

            '終了ボタン押下の場合
            If SharedValues.ApplicationExiting Then
                Me.Visible = False
            End If
        Else

            ' A normal opening only shows status message STS0002.
            SetStatusMessage("STS0002")

        End If
    End Sub
#End Region

#Region "ボタンクリック時処理 btnClick()"
    '**********************************************************************
    '処 理 名:クリックイベント処理
    '関 数 名:btnClick()
    '引数    :
    'object    - [  in][ ] - 
    'System.EventArgs    - [  in][ ] - 
    '戻 り 値:なし
    '処理説明:
    '**********************************************************************
    Private Sub btnClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim intIndex As Integer                         '添字
        Dim objFrmChild As Form = Nothing
        Dim objcalcData As CCalcData = Nothing
        Dim recTransMecha As ArrayList = Nothing
        Dim objCtl As ctlNumberBox = Nothing
        Dim lngActiveCnt As Long
        Dim lngActiveIdx As Long
        Dim blnOK As Boolean
        Dim intCnt As Integer
        Dim rslt As DialogResult

        Dim ccal As CCalc = Nothing

        Try
            '押されたボタンを識別
            intIndex = Array.IndexOf(m_btnCtrl, sender)
            ' IndexOf returns the sender's position in the sorted array, or -1 for any other
            ' sender. -1 matches no Case, so nothing happens.
            Select Case intIndex
                Case 0
                    '減速機サブ
                    objFrmChild = New frmOMS1S10
                    ' When the gearbox dialog is not cancelled, the ratio label is refreshed.
                    ' Other inertia is recalculated, always with True for the gearbox argument,
                    ' only when CCalc.ChkImpactDentatu returns True.
                    objFrmChild.ShowDialog()
                    ' When frmOMS1S10 reports Cancel, nothing on this screen is recalculated.
                    If CType(objFrmChild, frmOMS1S10).Cancel = True Then Exit Sub

                    '減速比/慣性モーメント表示
                    DispInertiaReduction()
                    'その他慣性モーメントの計算(衝撃係数は削る)
                    ccal = New CCalc
                    If ccal.ChkImpactDentatu() Then
                        ReCalcOtherMoment(True, ProgramNm)
                        'その他の慣性モーメント表示
                        DispOtherInertia()
                    End If

                Case 1
                    '伝達機構の計算サブ
                    '伝達計算のチェックが未入力の場合エラーに
                    If radDentatsu1.Checked Then
                        ' With a gearbox selected, the transmission calculation must pass
                        ' ChkTransmissionCalc before frmJALNOTIA1S11 opens.
                        If Not ChkTransmissionCalc() Then
                            Call Library.MsgBox("ERR_R0083", ProgramNm)
                            Me.btnCalcTransmission.Focus()
                            Exit Sub
                        End If
                    End If
                    ' The transmission dialog opens whether or not a gearbox is selected.
                    ' Afterwards only DispOtherInertia is called, but it ends with
                    ' DispBeltTokusei, so the load and inertia labels update too.
                    objFrmChild = New frmOMS1S11
                    objFrmChild.ShowDialog()
                    'その他の慣性モーメント表示
                    DispOtherInertia()
                Case 2
                    '次画面ボタン

                    'エラーチェック
                    InitLoadColor()
                    InitInertiaColor()
                    If FindErrorControl(Nothing) = True Then

                        If radDentatsu1.Checked Then
                            ' With a gearbox selected, a missing TransMechInfo blocks moving on:
                            ' ERR_R0083 is shown and focus goes to the transmission button.
                            objcalcData = CCalcData.GetInstance()
                            recTransMecha = objcalcData.TransMechInfo
                            If recTransMecha Is Nothing Then
                                'エラーMMより1を読込、表示
                                Call Library.MsgBox("ERR_R0083", ProgramNm)
                                Me.btnCalcTransmission.Focus()
                                Exit Sub
                            End If
                        End If

                        ' The checks run as a chain on blnOK: unit, then load with error checking,
                        ' then inertia with error checking. A unit failure shows ERR3043, skips
                        ' the later checks and falls into the highlight loop below. A load or
                        ' inertia failure colours its own field group and exits at once.
                        blnOK = GetUnitValue(G_Unit)
                        If blnOK = False Then
                            'エラーMMより1を読込、表示
                            Call Library.MsgBox("ERR3043", ProgramNm)
                        End If

                        If blnOK = True Then
                            blnOK = GetLoadValue(G_LoadValue, G_sngKaju, True) '負荷（ＭＭから3を読込）
                            If blnOK = False Then
                                lblLoad.Text = String.Empty
                                'エラーMMより1を読込、表示
                                Call Library.MsgBox("ERR_R0086", ProgramNm)
                                ErrLoadColor()
                                Exit Sub
                            End If
                        End If

                        If blnOK = True Then
                            blnOK = GetInertiaValue(G_InertiaValue, True) '負荷イナーシャ（ＭＭから5を読込）
                            If blnOK = False Then
                                'エラーMMより1を読込、表示
                                lblInertia.Text = String.Empty
                                Call Library.MsgBox("ERR_R0086", ProgramNm)
                                ErrInertiaColor()
                                Exit Sub
                            End If
                        End If

                        If blnOK = True Then
                            ' The three conditions are mutually exclusive. When both values are
                            ' nonzero, no message appears and rslt keeps its default value, which
                            ' is not No, so the flow continues. Example: load 0 and inertia 12.3
                            ' show ERR2005; answering No flags field 8 and, because the load is 0,
                            ' field 11 as well.
                            If G_LoadValue = 0 And G_InertiaValue <> 0 Then
                                'エラーMMより2を読込、表示
                                rslt = Library.MsgBox("ERR2005", ProgramNm)
                            End If
                            If G_LoadValue <> 0 And G_InertiaValue = 0 Then
                                'エラーMMより2を読込、表示
                                rslt = Library.MsgBox("ERR2006", ProgramNm)
                            End If
                            If G_LoadValue = 0 And G_InertiaValue = 0 Then
                                'エラーMMより2を読込、表示
                                rslt = Library.MsgBox("ERR2007", ProgramNm)
                            End If

                            If rslt = DialogResult.No Then
                                blnOK = False
                                G_NumErr(8) = False
                                If G_LoadValue = 0 Then
                                    G_NumErr(11) = False
                                End If
                            End If
                        End If

                        If blnOK = False Then
                            ' Among enabled boxes whose G_NumErr flag is False, the one with the
                            ' lowest TabIndex below 99 gets focus. Example: failing fields 8
                            ' (TabIndex 6) and 11 (TabIndex 10) put focus on 8. When no field is
                            ' flagged, lngActiveIdx stays 0, textNum(0) is Nothing, and no box is
                            ' focused.
                            lngActiveCnt = 99
                            For intCnt = 0 To LC_TblCNT
                                objCtl = textNum(intCnt)
                                If Not objCtl Is Nothing Then
                                    If objCtl.Enabled Then
                                        If G_NumErr(intCnt) = True Then
                                            If objCtl.ReadOnly = False Then
                                                objCtl.BackColor = CST_COLOR_NORMAL
                                            End If
                                        Else
                                            objCtl.BackColor = CST_COLOR_ERRORFOCUS
                                            If objCtl.TabIndex < lngActiveCnt Then
                                                lngActiveCnt = textNum(intCnt).TabIndex
                                                lngActiveIdx = intCnt
                                            End If
                                        End If
                                    End If
                                End If
                            Next

                            objCtl = textNum(CInt(lngActiveIdx))
                            If objCtl IsNot Nothing Then
                                objCtl.Focus()
                            End If

                            Exit Sub
                        End If

                        'エラーの残滓
                        For intCnt = 0 To LC_TblCNT
                            ' Once everything passes, leftover error colours on enabled, editable
                            ' boxes are reset to normal before the screen changes.
                            objCtl = textNum(intCnt)
                            If Not objCtl Is Nothing Then
                                If objCtl.Enabled Then
                                    If objCtl.ReadOnly = False Then
                                        objCtl.BackColor = CST_COLOR_NORMAL
                                    End If
                                End If
                            End If
                        Next

                        '次画面表示
                        Dim objFrmJALNOTIA1S01 As New frmOMS1S01
                        ' This form hides while frmOMS1S01 is shown modally. After that dialog
                        ' closes, the form shows again unless BackMenu closed it or the
                        ' application is exiting.
                        Me.Visible = False
                        objFrmJALNOTIA1S01.ShowDialog() '直接呼び出し
                        objFrmJALNOTIA1S01.Dispose()

                        'メインメニューから遷移
                        If SharedValues.BackMenu Then
                            Me.ApplicationEnd = False
                            Me.Close()
                            Exit Sub
                        End If

                        If Not SharedValues.ApplicationExiting Then
                            Me.Visible = True '画面を再表示する
                        End If

                    End If

                Case 3
                    '終了ボタン押下の場合
                    Me.ApplicationEnd = False

                    '保存確認
                    If G_blnSaveFLG Then
                        ' ApplicationEnd was set False before this prompt, so it stays False even
                        ' when the user declines and the form stays open. With G_blnSaveFLG False,
                        ' the form closes without asking.
                        If Library.MsgBox("ERR2003", ProgramNm) = DialogResult.No Then
                            Exit Sub
                        End If
                    End If
                    Me.Close()
            End Select

        Catch ex As Exception
            'エラー処理
            MessageBox.Show(ex.Message, "JALNOTIA", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        Finally
            ' Disposes the subdialog created in case 0 or 1, including when those cases leave
            ' early through Exit Sub. The frmOMS1S01 instances are disposed inline instead.
            If objFrmChild IsNot Nothing Then
                objFrmChild.Dispose()
            End If
        End Try
    End Sub
#End Region

#Region "減速比/慣性モーメント表示 DispInertiaReduction()"
    ''' <summary>
    ''' 減速比、慣性モーメント表示処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DispInertiaReduction()
        Dim clsCalc As CCalc = Nothing
        Dim objCalcData As CCalcData = Nothing
        Dim TransMechaInfo As ArrayList = Nothing  '減速機背面の計算データ

        Try
            clsCalc = New CCalc()

            objCalcData = CCalcData.GetInstance()
            TransMechaInfo = objCalcData.TransMechInfo

            ' Missing gearbox data, or a blank or zero ratio, leaves the ratio label empty;
            ' otherwise the ratio is passed through CalcRound with 3. Load and inertia both use
            ' this ratio, so DispBeltTokusei below recomputes them each time.
            If TransMechaInfo Is Nothing Then
                lblReducation.Text = String.Empty
            Else

                '減速機が選択されていない場合ダッシュにしない
                If String.IsNullOrEmpty(CType(TransMechaInfo(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio) _
                OrElse CDec(CType(TransMechaInfo(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio) = 0 Then
                    lblReducation.Text = String.Empty
                Else
                    'スプロケット対応 再度ラウンドを変更
                    lblReducation.Text = clsCalc.CalcRound(CDec(CType(TransMechaInfo(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio), 3).ToString()
                End If
            End If

            'ベルト諸元表示処理
            DispBeltTokusei()

        Catch ex As Exception
            'エラー処理
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw (ex)
        End Try
    End Sub
#End Region

#Region "その他の慣性モーメント表示 DispOtherInertia()"
    ''' <summary>
    ''' その他の慣性モーメント表示処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DispOtherInertia()
        Dim clsCalc As CCalc = Nothing
        Dim objCalcData As CCalcData = Nothing
        Dim OtherInertiaInfo As ArrayList = Nothing  'その他の慣性モーメント

        Try
            clsCalc = New CCalc()

            objCalcData = CCalcData.GetInstance()
            OtherInertiaInfo = objCalcData.OtherInertiaInfo
            ' G_Num(12) is cleared first, so a missing or zero total drops out of the sum in
            ' GetInertiaValue. textNum(12) is Nothing, so SetStructureData never overwrites this
            ' slot, and the value set here lasts until the next call.
            G_Num(LC_TblCNT) = 0
            If OtherInertiaInfo Is Nothing Then
                lblOtherInertia.Text = String.Empty
            Else
                '減速機が選択されていない場合ダッシュにしない
                If String.IsNullOrEmpty(CType(OtherInertiaInfo(0), CDefCom.REC_OTHER_INERTIA).strInertiaTotalRslt) OrElse
                        CDec(CType(OtherInertiaInfo(0), CDefCom.REC_OTHER_INERTIA).strInertiaTotalRslt) = 0 Then
                    lblOtherInertia.Text = String.Empty

                Else
                    lblOtherInertia.Text = clsCalc.CalcRound(CDec(CType(OtherInertiaInfo(0), CDefCom.REC_OTHER_INERTIA).strInertiaTotalRslt), 3).ToString() 'ｺﾝﾄﾛｰﾙ4(number)

                    ' The label and G_Num(12) receive the same rounded value, so the displayed
                    ' figure is exactly the one added into the inertia total.
                    G_Num(LC_TblCNT) = clsCalc.CalcRound(CDec(CType(OtherInertiaInfo(0), CDefCom.REC_OTHER_INERTIA).strInertiaTotalRslt), 3)
                End If
            End If

            'ベルト諸元表示処理
            DispBeltTokusei()

        Catch ex As Exception
            'エラー処理
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw (ex)
        End Try
    End Sub
#End Region

#Region "入力項目の再検証処理 textNum_Validating()"
    ''' <summary>
    ''' 入力項目の再検証処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub textNum_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs)
        'CSV直接読込の場合
        If SharedValues.ShowOnReadCSV Then
            ' In CSV mode no validation or recalculation happens while focus moves.
            Exit Sub
        End If

        '入力済の場合
        If DirectCast(sender, Control).TabIndex <= Me.ActiveControl.TabIndex AndAlso (Not Me.ActiveControl.Name.Equals("btnBack")) Then
            If Not FindErrorControl(sender) Then
                'エラーコントロールの色を設定
                sender.BackColor = CST_COLOR_ERRORFOCUS

                p_bValidate = True

                ' A failed check colours the sender, sets p_bValidate and cancels the event, which
                ' keeps focus in that box.
                e.Cancel = True
                Exit Sub
            Else
                '整数チェック(サーボ押型プレス用スライドのサーボプレス)
                If TypeOf sender Is ctlNumberBox Then
                    ' TextNum06 must also pass CCalc.IsInteger. On rejection, the box's own
                    ' ErrorCode message is shown and focus is returned to the box, without
                    ' cancelling the event.
                    If DirectCast(sender, ctlNumberBox).Name = "TextNum06" Then
                        Dim clsCalc As CCalc = Nothing
                        clsCalc = New CCalc()

                        If Not clsCalc.IsInteger(DirectCast(sender, ctlNumberBox).Text.Trim) Then
                            'エラー処理
                            Call Library.MsgBox(DirectCast(sender, ctlNumberBox).ErrorCode, ProgramNm)

                            'エラーコントロールの色を設定
                            DirectCast(sender, ctlNumberBox).BackColor = CST_COLOR_ERRORFOCUS

                            'エラーコントロールにフォーカス
                            sender.Focus()
                            Exit Sub
                        End If
                    End If
                End If
            End If
        End If

        'CSV直接読込の場合に使用
        SetStructureData()

        ' This point is reached when the check passed or was skipped. Fields are copied into G_Num
        ' and load and inertia are recalculated; a calculation failure colours only the sender and
        ' sets p_bValidate, without cancelling.
        If Not DispBeltTokusei() Then
            sender.BackColor = CST_COLOR_ERRORFOCUS
            p_bValidate = True
        End If
    End Sub
#End Region

#Region "減速機選択 radDentatsu0_CheckedChanged(人の伝達機構（サーボ生産機）"
    '**********************************************************************
    '処 理 名:減速機選択 radDentatsu0_CheckedChanged(人の伝達機構（サーボ生産機）
    '関 数 名:radDentatsu0_CheckedChanged
    '引    数:なし
    '戻 り 値:なし
    '処理説明:
    '**********************************************************************
    Private Sub radDentatsu0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radDentatsu0.CheckedChanged
        Try
            ' This handler runs both when radDentatsu0 is checked and when it is unchecked. The
            ' unchecked branch is treated as gearbox present: the transmission button is enabled
            ' and the ratio is redisplayed.
            If radDentatsu0.Checked Then '減速機なしにチェックされた場合

                btnCalcTransmission.Enabled = False '「伝達機構計算」ボタン：不許可
                lblReducation.Text = String.Empty  '減速比：—

                p_bDentatsu = False '減速機なし

            Else                    '減速機ありにチェックされた場合

                btnCalcTransmission.Enabled = True  '「伝達機構計算」ボタン：許可
                DispInertiaReduction()

                p_bDentatsu = True  '減速機あり
            End If

            'CSV直接読込の場合
            If SharedValues.ShowOnReadCSV Then Exit Sub

            'CSV直接読込の場合に使用
            SetStructureData()

            ' In CSV mode the method exits before this point, leaving G_Option(0) as Me_Load read
            ' it. Otherwise G_Option(0) records the choice, and GetLoadValue and GetInertiaValue
            ' use gearbox data only when it is 1.
            If radDentatsu0.Checked Then '減速機なしにチェックされた場合
                G_Option(0) = 0 ':0:減速機なし
            Else                    '減速機ありにチェックされた場合
                G_Option(0) = 1 ':1:減速機あり
            End If

            'その他慣性モーメントの再計算
            ReCalcOtherMoment(p_bDentatsu, ProgramNm)

            'その他の慣性モーメント表示
            DispOtherInertia()

            'ベルト諸元表示処理
            DispBeltTokusei()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "JALNOTIA", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

#End Region

#Region "ラジオボタン切り替え radMode1_CheckedChanged"
    '**********************************************************************
    '処 理 名:ラジオボタン切り替え(プーリー計算方法)
    '関 数 名:radMode1_CheckedChanged
    '引    数:なし
    '戻 り 値:なし
    '処理説明:
    '**********************************************************************
    Private Sub radMode1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radMode1.CheckedChanged

        ' radMode0 checked selects the mass mode, where only TextNum03 is enabled. Otherwise the
        ' density mode enables TextNum04, TextNum05 and the material combo; a named material makes
        ' the density box read-only and fills it from the combo, while the p_strZaisitu_Sonota
        ' entry leaves it editable.
        If radMode0.Checked = True Then
            textNum(3).Enabled = True
            textNum(4).Enabled = False
            textNum(5).Enabled = False
            cboMaterial.Enabled = False
        Else
            textNum(3).Enabled = False
            textNum(4).Enabled = True

            cboMaterial.Enabled = True
            textNum(5).Enabled = True

            If Not cboMaterial.Text.Equals(CDefCom.p_strZaisitu_Sonota) Then
                Call TextCtrlReadnly(textNum(5), True)
                textNum(5).Text = cboMaterial.Value
            Else
                Call TextCtrlReadnly(textNum(5), False)
            End If
        End If

        'CSV直接読込の場合
        If SharedValues.ShowOnReadCSV Then Exit Sub

        'CSV直接読込の場合に使用
        SetStructureData()

        ' G_Option(1) chooses which roller formula GetInertiaValue uses: 0 for mass, 1 for
        ' density.
        If radMode0.Checked = True Then
            G_Option(1) = 0 ':0:プーリー計算方法　質量
        Else
            G_Option(1) = 1 ':1:プーリー計算方法　密度
        End If

        'ベルト諸元表示処理
        DispBeltTokusei()
    End Sub
#End Region

#Region "チェンジ	材質 cboMaterial_SelectedValueChanged"
    '**********************************************************************
    '処 理 名:チェンジ	材質 処理
    '関 数 名:cboMaterial_SelectedValueChanged
    '引    数:なし
    '戻 り 値:なし
    '処理説明:
    '**********************************************************************
    Private Sub cboMaterial_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboMaterial.SelectedValueChanged

        ' In CSV mode both branches stop right after the read-only setting. The loaded density is
        ' therefore not replaced by the combo's value and nothing is recalculated.
        If Not cboMaterial.Text.Equals(CDefCom.p_strZaisitu_Sonota) Then
            Call TextCtrlReadnly(textNum(5), True)

            'CSV直接読込の場合
            If SharedValues.ShowOnReadCSV Then Exit Sub

            textNum(5).Text = cboMaterial.Value

        Else
            Call TextCtrlReadnly(textNum(5), False)

            'CSV直接読込の場合
            If SharedValues.ShowOnReadCSV Then Exit Sub

        End If

        'CSV直接読込の場合に使用
        SetStructureData()

        'ベルト諸元表示処理
        DispBeltTokusei()
    End Sub
#End Region

#Region "コントロール指定(数値入力コントロールのみ)  textNum"
    '**********************************************************************
    '処 理 名:コントロールをIndexから含む
    '関 数 名:textNum
    '引    数:なし
    '戻 り 値:なし
    '処理説明:
    '**********************************************************************
    Protected Overrides Function textNum(ByVal index As Integer) As ctlNumberBox
        ' Maps a slot number to its box. Only 2 to 11 have boxes; any other index, including 0, 1
        ' and 12, returns Nothing, and the loops over 0 To LC_TblCNT skip those slots.
        Try
            textNum = Nothing
            Select Case index
            Case 2
                textNum = TextNum02
            Case 3
                textNum = TextNum03
            Case 4
                textNum = TextNum04
            Case 5
                textNum = TextNum05
            Case 6
                textNum = TextNum06
            Case 7
                textNum = TextNum07
            Case 8
                textNum = TextNum08
            Case 9
                textNum = TextNum09
            Case 10
                textNum = TextNum10
            Case 11
                textNum = TextNum11
            End Select

        Catch ex As Exception
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw (ex)
        End Try
    End Function
#End Region

#Region "画面項目値をメンバ変数に設定 SetStructureData()"
    '**********************************************************************
    '処 理 名:画面項目値をメンバ変数に設定 SetStructureData()
    '関 数 名:SetStructureData()
    '引    数:なし
    '戻 り 値:なし
    '処理説明:
    '**********************************************************************
    Private Sub SetStructureData()
        Dim objControl As Object = Nothing

        Try
            ' A box with an error description or non-numeric text stores 0, so a bad entry acts as
            ' zero in later calculations. Example: "abc" in TextNum07 gives G_Num(7) = 0, which
            ' makes GetLoadValue return a load of 0. Slots 0, 1 and 12 have no box and keep their
            ' previous values.
            For intCnt As Integer = 0 To LC_TblCNT
                objControl = textNum(intCnt)
                If Not objControl Is Nothing Then
                    If String.IsNullOrEmpty(Trim(objControl.ErrorDescription)) AndAlso IsNumeric(Trim(objControl.text)) Then
                        G_Num(intCnt) = CDbl(Trim(objControl.Text))
                    Else
                        G_Num(intCnt) = 0
                    End If
                End If
            Next intCnt
        Catch ex As Exception
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw (ex)
        End Try
    End Sub
#End Region

#Region "負荷表示処理 DispBeltTokusei()"
    ''' <summary>
    ''' 負荷表示処理
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function DispBeltTokusei() As Boolean
        ' Both calculations run without error marking. A zero result blanks its label instead of
        ' showing 0, and the function returns False if either calculation threw.
        Dim blnOK As Boolean

        blnOK = True

        'COLOR変更(SPEC01用)
        InitLoadColor()
        InitInertiaColor()

        '計算1
        If GetLoadValue(G_LoadValue, G_sngKaju, False) = True Then
            If G_LoadValue = 0 Then
                lblLoad.Text = ""
            Else
                ' G_LoadValue was already rounded to three places in GetLoadValue, so it is shown
                ' as is.
                lblLoad.Text = CStr(G_LoadValue)
            End If
        Else
            lblLoad.Text = ""
            blnOK = False
        End If

        '計算2
        If GetInertiaValue(G_InertiaValue, False) = True Then
            If G_InertiaValue = 0 Then
                lblInertia.Text = ""
            Else
                Dim ccal As CCalc = Nothing
                ccal = New CCalc

                lblInertia.Text = ccal.CalcRound(G_InertiaValue, 3).ToString()
            End If
        Else
            lblInertia.Text = ""
            blnOK = False
        End If

        DispBeltTokusei = blnOK
    End Function
#End Region

    '**********************************************************************
    '処 理 名:負荷計算
    '関 数 名:GetLoadValue
    '引    数:adecLoad(モーター軸換算質量（ｋｇ）):Decimal(参照渡し)
    '戻 り 値:False:計算失敗 True:計算成功
    '処理説明:
    '    1．入力チェック
    '    2．負荷の計算を行う
    '    3．負荷値、表示計算値に負荷を設定する
    '**********************************************************************
#Region "負荷計算 GetLoadValue(負荷）"
    ''' <summary>
    ''' 負荷計算 GetLoadValue(負荷）
    ''' -----------------------------------------------------------------------------
    ''' 機能    :  [負荷]負荷計算処理
    ''' </summary>
    ''' <param name="adecLoad">負荷</param>
    ''' <param name="adecKaju">換算前警告用荷重[kg]</param>
    ''' <param name="blnErrChk">エラーチェックを行う場合True</param>
    ''' <returns>True:計算成功 False:計算失敗</returns>
    ''' <remarks>入力チェック
    ''' 負荷の計算を行う
    ''' 負荷値、表示計算値に負荷を設定する</remarks>
    Private Function GetLoadValue(ByRef adecLoad As Decimal, ByRef adecKaju As Decimal, _
                        Optional ByVal blnErrChk As Boolean = False) As Boolean
        Dim sngSita As Double                      'θ
        Dim sngKaju As Double                      '荷重[kg]
        Dim sngLoadValue As Double                 '負荷計算値
        Dim objCalcData As CCalcData = Nothing
        Dim TransMechaInfo As ArrayList = Nothing  '減速機背面の計算データ
        Dim i As Object
        Dim objCtl As Object = Nothing

        Try
            ' When G_Num(7) is 0, the divisor below would be zero, so the function returns a load
            ' of 0 and success. In that case adecKaju, G_dblKaju and the error flags are left
            ' untouched. This branch writes G_LoadValue directly; both callers pass G_LoadValue as
            ' adecLoad, so the effect is the same.
            If G_Num(7) = 0 Then
                G_LoadValue = 0
                GetLoadValue = True
                Exit Function
            End If

            ' With error checking on, all flags start True; only the Catch block turns any of them
            ' False.
            If blnErrChk = True Then
                For i = 0 To LC_TblCNT
                    G_NumErr(i) = True
                Next i
            End If

            'θ＝δ×π÷180
            sngSita = G_Num(9) * G_PI / 180

            '負荷計算(荷重[kg]) ＝｛（${摩擦係数}×（${質量（ｋｇ）}×　＋　${傾斜角度（ｄｅｇ）}_θ）｝ ＋　${外力}
            sngKaju = G_Num(11) + G_Num(8) * G_G * (System.Math.Sin(sngSita) + G_Num(10) * System.Math.Cos(sngSita))

            ' θ is G_Num(9) converted from degrees to radians: 30 gives π/6, sin 0.5 and cos about
            ' 0.866. Force is G_Num(11) + G_Num(8)·G_G·(sin θ + G_Num(10)·cos θ), which for θ = 0
            ' reduces to G_Num(11) + G_Num(8)·G_G·G_Num(10).
            objCalcData = CCalcData.GetInstance()

            '負荷計算(負荷[Nm])	 ＝ 負荷計算(荷重[kg])･g･(D/2000)/${プーリー直径（mm）}
            '                      ＝ sngKaju･9.80665･(G_Num(2) / 1000) / G_Num(7)
            If G_Option(0) = 1 Then
                TransMechaInfo = objCalcData.TransMechInfo

                'TransMechaInfoより、減速比、効率を取得して、負荷計算に使用する
                'お知らせとして、計算が出来ない場合は表示する
                If TransMechaInfo Is Nothing _
                OrElse String.IsNullOrEmpty(CType(TransMechaInfo(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio) _
                OrElse CDec(CType(TransMechaInfo(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio) = 0 _
                OrElse String.IsNullOrEmpty(CType(TransMechaInfo(0), CDefCom.REC_TRANSMISSION_MECHANISM).strEfficiency) _
                OrElse CDec(CType(TransMechaInfo(0), CDefCom.REC_TRANSMISSION_MECHANISM).strEfficiency) = 0 Then
                    ' Incomplete gearbox data (missing, or a blank or zero ratio or efficiency)
                    ' produces a load of 0 instead of a failure.
                    sngLoadValue = 0 '参照に渡ってしまうためエラー自体を削る
                Else
                    ' Load = force × (G_Num(2)/1000) ÷ (2·G_Num(7)·ratio·efficiency). Example:
                    ' G_Num(2) = 100, G_Num(7) = 1, ratio 10 and efficiency 0.9 give force ×
                    ' 0.1/18. Without a gearbox, the line below divides by 2·G_Num(7) only, giving
                    ' force × 0.05.
                    sngLoadValue = sngKaju * (G_Num(2) / 1000) / (2 * G_Num(7) * CDec(CType(TransMechaInfo(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio) _
                    * CDec(CType(TransMechaInfo(0), CDefCom.REC_TRANSMISSION_MECHANISM).strEfficiency))
                End If
            Else
                sngLoadValue = sngKaju * (G_Num(2) / 1000) / (2 * G_Num(7))
            End If

            ' The range limit applies only with error checking: above 99999.999 the function
            ' returns False without writing any outputs.
            If blnErrChk = True Then
                '整合性チェック
                If sngLoadValue > 99999.999 Then
                    GetLoadValue = False
                    Exit Function
                End If
            End If

            ' The ByRef outputs are rounded to three places, while G_dblKaju and G_dblLoadValue
            ' keep the unrounded values.
            If sngKaju = 0 Then
                adecKaju = 0
            Else
                adecKaju = Math.Round(sngKaju, 3)
            End If
            G_dblKaju = sngKaju

            If sngLoadValue = 0 Then
                adecLoad = 0
            Else
                adecLoad = Math.Round(sngLoadValue, 3)
            End If

            G_dblLoadValue = sngLoadValue

            GetLoadValue = True

        Catch ex As Exception
            'エラーコントロールの色を設定
            objCtl = Nothing
            ' On any exception with error checking on, each enabled, nonzero input among slots 0,
            ' 1, 2 and 7 to 11 is flagged. Slots 0 and 1 have no box and are skipped, and
            ' zero-valued fields are never flagged.
            If blnErrChk = True Then
                For i = 0 To LC_TblCNT
                    Select Case i
                        Case 0, 1, 2, 7, 8, 9, 10, 11
                            objCtl = textNum(i)
                            If Not objCtl Is Nothing Then
                                If objCtl.Enabled And Not G_Num(i) = 0 Then
                                    G_NumErr(i) = False
                                End If
                            End If
                    End Select
                Next i
            End If
            GetLoadValue = False
        End Try
    End Function
#End Region

    '**********************************************************************
    '処 理 名:負荷イナーシャ計算
    '関 数 名:GetInertiaValue
    '引    数:adecInertia(等価イナーシャ（X10^-4･kg･ｍ^2）):Decimal(参照渡し)
    '戻 り 値:False:計算失敗 True:計算成功
    '処理説明:
    '    1．入力チェック
    '    2．イナーシャの計算を行う
    '    3．等価イナーシャ値に負荷イナーシャを設定する
    '**********************************************************************
#Region "負荷イナーシャの計算 GetInertiaValue()"

    ''' <summary>
    ''' 負荷イナーシャの計算
    ''' </summary>
    ''' <param name="adecInertia">等価イナーシャ（X10^-4･kg･ｍ^2）</param>
    ''' <param name="blnErrChk">エラーチェックを行う場合True</param>
    ''' <returns>True:計算成功 False:計算失敗</returns>
    ''' <remarks></remarks>
    Private Function GetInertiaValue(ByRef adecInertia As Decimal, _
                        Optional ByVal blnErrChk As Boolean = False) As Boolean

        Dim sngD As Double      '回転体の慣性モーメント[kg･m^2]　　　'DIN(D/2)^2/8		ローラ回転体の場合 
        '                       '｝rπ(φ÷1000)^4/32						パイプシリンダの場合	
        '                       'Hn=Ｎ(Ｄ÷1000)^2/4						ワーク慣性モーメント
        Dim sngHn As Double     'ワーク慣性モーメント[kg･m^2]　T=DIN(D/2)^2/8
        Dim sngCalc As Double   '計算値
        Dim objCalcData As CCalcData = Nothing
        Dim TransMechaInfo As ArrayList = Nothing  '減速機背面の計算データ
        Dim i As Object
        Dim objCtl As Object = Nothing

        Try
            If blnErrChk = True Then
                For i = 0 To LC_TblCNT
                    G_NumErr(i) = True
                Next i
            End If

            '回転体の慣性モーメント[kg･m^2]
            If G_Option(1) = 0 Then
                'ローラ回転体の場合
                sngD = G_Num(3) * (G_Num(2) / 1000) ^ 2 / 8
            Else
                'パイプシリンダの場合 sngD = r x 3.1415926535 x (G_Num(5) * 1000) x (G_Num(4) / 1000) x (G_Num(2) / 1000) 
                sngD = G_PI * (G_Num(5) * 1000) * (G_Num(4) / 1000) * (G_Num(2) / 1000) ^ 4 / 32
            End If

            ' Roller term: mass mode gives G_Num(3)·(G_Num(2)/1000)²/8, so 2 and 100 give 0.0025.
            ' Density mode gives π·(G_Num(5)·1000)·(G_Num(4)/1000)·(G_Num(2)/1000)⁴/32, so 7.85,
            ' 200 and 100 give about 0.0154. Work term: G_Num(8)·(G_Num(2)/1000)²/4, so 4 and 100
            ' give 0.01.
            sngHn = G_Num(8) * (G_Num(2) / 1000) ^ 2 / 4

            objCalcData = CCalcData.GetInstance()

            ' Total = (roller × G_Num(6) + work) × 10000 + G_Num(12). With G_Num(6) = 2 and the
            ' figures above, that is (0.005 + 0.01) × 10000 = 150 plus G_Num(12). With a gearbox,
            ' the first part is divided by ratio² before scaling and the gearbox inertia is added;
            ' ratio 5 turns 150 into 0.015/25 × 10000 = 6.
            If G_Option(0) = 1 Then
                TransMechaInfo = objCalcData.TransMechInfo

                'TransMechaInfoより、減速比を取得して、計算に使用する
                'お知らせとして、計算が出来ない場合は表示する
                If TransMechaInfo Is Nothing _
                OrElse String.IsNullOrEmpty(CType(TransMechaInfo(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio) _
                OrElse CDec(CType(TransMechaInfo(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio) = 0 _
                OrElse String.IsNullOrEmpty(CType(TransMechaInfo(0), CDefCom.REC_TRANSMISSION_MECHANISM).strInertia) _
                OrElse CDec(CType(TransMechaInfo(0), CDefCom.REC_TRANSMISSION_MECHANISM).strInertia) = 0 Then
                    ' A missing, blank or zero ratio or gearbox inertia gives a total of 0, which
                    ' DispBeltTokusei shows as blank. Efficiency is not read in this calculation.
                    sngCalc = 0 '参照に渡ってしまうためエラー自体を削る
                Else
                    sngCalc = (sngD * G_Num(6) + sngHn) / CDec(CType(TransMechaInfo(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio) ^ 2 _
                    * 10000 + G_Num(LC_TblCNT) + CDec(CType(TransMechaInfo(0), CDefCom.REC_TRANSMISSION_MECHANISM).strInertia)
                End If
            Else
                sngCalc = (sngD * G_Num(6) + sngHn) * 10000 + G_Num(LC_TblCNT)
            End If

            ' With error checking on, a total above 999999999.999 returns False before
            ' G_KikouInertia, G_WorkInertia or the outputs are written.
            If blnErrChk = True Then
                '整合性チェック
                If sngCalc > 999999999.999 Then
                    GetInertiaValue = False
                    Exit Function
                End If
            End If

            ' The roller and work parts are stored separately, each scaled by 10000. They are
            ' written even when the gearbox branch set the total to 0.
            G_KikouInertia = sngD * 10000
            G_WorkInertia = sngHn * 10000
            If sngCalc = 0 Then
                adecInertia = 0
            Else
                adecInertia = Math.Round(sngCalc, 3)
            End If

            G_dblInertiaValue = sngCalc

            GetInertiaValue = True

        Catch ex As Exception
            'エラーコントロールの色を設定
            objCtl = Nothing
            ' Flags enabled, nonzero fields among slots 0, 2, 3, 4, 6, 8 and 12; of these only 2,
            ' 3, 4, 6 and 8 have boxes. Density slot 5 is flagged only when it differs from the
            ' selected material's sngDivision, that is, a value typed in by hand.
            If blnErrChk Then
                For i = 0 To LC_TblCNT
                    objCtl = textNum(i)
                    If Not objCtl Is Nothing Then
                        If objCtl.Enabled And Not G_Num(i) = 0 Then
                            Select Case i
                                Case 0, 2, 3, 4, 6, 8, 12
                                    G_NumErr(i) = False
                                Case 5
                                    '下記if条件を、If文内に入れなければバグる
                                    If CDec(G_Material(cboMaterial.SelectedIndex).sngDivision) <> CDec(G_Num(i)) Then
                                        G_NumErr(i) = False
                                    End If
                            End Select
                        End If
                    End If
                Next i
            End If
            GetInertiaValue = False
        End Try
    End Function
#End Region

#Region "変換単位（Ｖ）取得処理 GetUnitValue"
    ''' <summary>
    ''' 変換単位（Ｖ）取得処理
    ''' </summary>
    ''' <param name="sngUnit">変換単位（Ｖ）</param>
    ''' <returns>True:計算成功 False:計算失敗</returns>
    ''' <remarks></remarks>
    Private Function GetUnitValue(ByRef sngUnit As Single) As Boolean
        Dim i As Object
        Try
            For i = 0 To LC_TblCNT
                G_NumErr(i) = True
            Next i

            ' A zero G_Num(2) returns False without flagging any field, so btnClick shows ERR3043
            ' with nothing highlighted.
            If G_Num(2) <> 0 Then             'ハングアップする（数式の内部で制御する）

                'Ｖ＝Ｄ（ミリ） ÷ 1000 ×π　（ｍｍ⇒ｍ変換）ＭＭ3を読込
                G_dblUnit = (G_Num(2) / 1000) * G_PI
                ' Unit = G_Num(2)/1000 × π, so 100 gives about 0.314. G_dblUnit keeps full
                ' precision and the Single copy is returned.
                sngUnit = CSng(G_dblUnit)

                ' The Single's text form is compared with an infinity string. A match throws, and
                ' the Catch then flags field 2 and returns False.
                If CStr(sngUnit) = "+∞" Then

                    Throw New Exception("オーバーフロー")
                End If

                Return True
            End If

            Return False

        Catch ex As Exception
            'エラーコントロールの色を設定
            G_NumErr(2) = False
            Return False
        End Try
    End Function
#End Region

#Region "pictureBox1_Paint"
    ''' <summary>
    ''' ペイント処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub PictureBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
        Using pen As New Pen(Color.Black, 1)
            ' Draws a line from PictureBox1's bottom-left corner to the fixed point (102, 155) on
            ' every paint. The end point does not follow a resize.
            e.Graphics.DrawLine(pen, 0, PictureBox1.Height, 102, 155)
        End Using
    End Sub
#End Region

    '----初期化----
#Region " 初期化処理 InitLoadColor()"
    ''' <summary>
    ''' 初期化処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitLoadColor()
        Try
            ' Resets the six load inputs (02 and 07 to 11) to normal unless they show
            ' CST_COLOR_ERROR, which is kept. ErrLoadColor paints the same six boxes.
            If TextNum02.BackColor <> CST_COLOR_ERROR Then
                TextNum02.BackColor = CST_COLOR_NORMAL
            End If

            If TextNum07.BackColor <> CST_COLOR_ERROR Then
                TextNum07.BackColor = CST_COLOR_NORMAL
            End If

            If TextNum08.BackColor <> CST_COLOR_ERROR Then
                TextNum08.BackColor = CST_COLOR_NORMAL
            End If

            If TextNum09.BackColor <> CST_COLOR_ERROR Then
                TextNum09.BackColor = CST_COLOR_NORMAL
            End If
            If TextNum10.BackColor <> CST_COLOR_ERROR Then
                TextNum10.BackColor = CST_COLOR_NORMAL
            End If
            If TextNum11.BackColor <> CST_COLOR_ERROR Then
                TextNum11.BackColor = CST_COLOR_NORMAL
            End If
        Catch ex As Exception
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw (ex)
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' 初期化処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitInertiaColor()
        Try
            If TextNum02.BackColor <> CST_COLOR_ERROR Then
                TextNum02.BackColor = CST_COLOR_NORMAL
            End If
            ' Resets the inertia inputs (02 to 06 and 08) in the same way. Boxes 03, 04 and 05
            ' also keep CST_COLOR_UNENABLE, so a box disabled by the mode choice is not repainted
            ' as normal.
            If TextNum03.BackColor <> CST_COLOR_UNENABLE AndAlso TextNum03.BackColor <> CST_COLOR_ERROR Then
                TextNum03.BackColor = CST_COLOR_NORMAL
            End If
            If TextNum04.BackColor <> CST_COLOR_UNENABLE AndAlso TextNum04.BackColor <> CST_COLOR_ERROR Then
                TextNum04.BackColor = CST_COLOR_NORMAL
            End If
            If TextNum05.BackColor <> CST_COLOR_UNENABLE AndAlso TextNum05.BackColor <> CST_COLOR_ERROR Then
                TextNum05.BackColor = CST_COLOR_NORMAL
            End If
            If TextNum06.BackColor <> CST_COLOR_ERROR Then
                TextNum06.BackColor = CST_COLOR_NORMAL
            End If
            If TextNum08.BackColor <> CST_COLOR_ERROR Then
                TextNum08.BackColor = CST_COLOR_NORMAL
            End If
        Catch ex As Exception
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw (ex)
        Finally

        End Try
    End Sub
#End Region

    '----エラー----
#Region " エラー処理 ErrLoadColor()"
    ''' <summary>
    ''' エラー処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ErrLoadColor()
        Try
            'エラーコントロールの色を設定
            TextNum02.BackColor = CST_COLOR_ERRORFOCUS
            TextNum07.BackColor = CST_COLOR_ERRORFOCUS
            TextNum08.BackColor = CST_COLOR_ERRORFOCUS
            TextNum09.BackColor = CST_COLOR_ERRORFOCUS
            TextNum10.BackColor = CST_COLOR_ERRORFOCUS
            TextNum11.BackColor = CST_COLOR_ERRORFOCUS

        Catch ex As Exception
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw (ex)
        Finally

        End Try
    End Sub



    ''' <summary>
    ''' エラー処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ErrInertiaColor()
        Try
            'エラーコントロールの色を設定
            TextNum02.BackColor = CST_COLOR_ERRORFOCUS
            ' Boxes 03 to 05 keep the disabled colour, and 06 and 08 keep CST_COLOR_ERROR. Every
            ' other inertia input gets the focus-error colour.
            If TextNum03.BackColor <> CST_COLOR_UNENABLE Then
                TextNum03.BackColor = CST_COLOR_ERRORFOCUS
            End If
            If TextNum04.BackColor <> CST_COLOR_UNENABLE Then
                TextNum04.BackColor = CST_COLOR_ERRORFOCUS
            End If
            If TextNum05.BackColor <> CST_COLOR_UNENABLE Then
                TextNum05.BackColor = CST_COLOR_ERRORFOCUS
            End If

            If TextNum06.BackColor <> CST_COLOR_ERROR Then
                TextNum06.BackColor = CST_COLOR_ERRORFOCUS
            End If

            If TextNum08.BackColor <> CST_COLOR_ERROR Then
                TextNum08.BackColor = CST_COLOR_ERRORFOCUS
            End If
        Catch ex As Exception
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw (ex)
        Finally

        End Try
    End Sub
#End Region


End Class
