''' <summary>
''' Edits the inputs of a load and inertia calculation and keeps both computed values shown in
''' labels. The inputs are a weight (typed directly, or derived from a density and three
''' dimensions), one further length value, and choices for transmission, calculation mode and
''' rotation. Text from the six number boxes is copied into the shared G_Num array by
''' SetStructureData. DispArmTokusei then derives weight and density and calls GetLoadValue and
''' GetInertiaValue, which also read the first transmission record of the CCalcData singleton and
''' write the G_LoadValue and G_InertiaValue globals. Radio choices are kept in G_Option, so a
''' restored session (ShowOnReadCSV) can rebuild the screen from G_Num and G_Option while the change
''' handlers exit early. Next range-checks both values, asks about zero results, then hides this
''' form while frmOMS1S01 runs modally.
''' </summary>
Public Class frmOMS1M10

    ''' <summary>
    ''' Inclusive upper bound of every index scan over textNum, so loops run 0 to 20 (21 indices).
    ''' Only 4, 5, 17, 18, 19 and 20 map to a box; every other index yields Nothing and is skipped,
    ''' so raising this only matters if textNum gains higher cases.
    ''' </summary>
    Private Const LC_TblCNT As Integer = 20             '<2009/02/27 値まとめチェック.19⇒20>

#Region " 定数定義 "

#End Region

#Region " 変数定義 (Private Module Static) "

    ''' <summary>
    ''' Buttons of this form sorted by TabIndex in SetBtnCtrl. Position i receives the caption of
    ''' the i-th button record in SetBtnImage, so this order is what pairs captions with buttons.
    ''' </summary>
    Private m_btnCtrl() As Button                           'ボタンコントロール
    ''' <summary>
    ''' One entry per button record from the display info, rebuilt by SetBtnImage. Its length, not
    ''' the button count, decides how many button captions are written.
    ''' </summary>
    Private m_recBtnCtrl() As CDefCom.REC_BTN

#End Region

#Region " コンストラクタ "
    ''' <summary>コンストラクタ</summary>
    Public Sub New()
        ' Created only for the Chinese language modes, where the form's fonts are swapped; other
        ' languages keep the designer fonts.
        Dim clsComLib As CComLib = Nothing
        ' Any failure while building the form (designer init, font change, icon, InitInstance)
        ' closes the DB connection, shows the message, logs it and stops the whole application
        ' with End, so a half-built form is never used.
        Try
            InitializeComponent()
            '中国語圏の場合
            If SharedValues.Language_Mode = SharedValues.LANGUAGE.Chinese_Hantai OrElse SharedValues.Language_Mode = SharedValues.LANGUAGE.Chinese_Kantai Then
                '指定フォームのコントロール文字列をフォントに応じて変更
                clsComLib = New CComLib
                ' The font passed to SetFontName depends only on whether the OS is Windows XP;
                ' every other OS version gets the second font.
                If SharedValues.OSVersion = SharedValues.OS.WindowsXP Then
                    clsComLib.SetFontName(Me, "SimHei")
                Else
                    clsComLib.SetFontName(Me, "SimSun-ExtB")
                End If
            End If
            '表示・ボタン情報の管理を行う為のインスタンス化
            m_clsDispInfo = CDisplayInfo.GetInstance()

            'アイコンの設定
            If System.IO.File.Exists(System.IO.Path.Combine(SharedValues.ImageFilePath, "OM.ico")) Then
                ' The icon is loaded only when the file exists, so a missing file silently keeps
                ' the default form icon instead of raising an error.
                Me.Icon = New System.Drawing.Icon(System.IO.Path.Combine(SharedValues.ImageFilePath, "OM.ico"))
            End If
            '初期処理
            InitInstance()
        Catch Exp As Exception
            ' The connection is closed before the message box so it is released even though End
            ' follows and no later cleanup runs.
            CloseDBConnection()
            MessageBox.Show(Exp.Message, "OMS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, Exp)
            End
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Runs in a fixed order after m_clsDispInfo is assigned in the constructor, because SetImage,
    ''' SetBtnCtrl and SetLabel all read from it. SetBtnCtrl must also run before anything that
    ''' relies on button captions, since it both sorts the buttons and sets their texts.
    ''' </summary>
    Private Sub InitInstance()
        Try
            '前面設定
            SetMenu("frmOMS1M10")
            '画像設定
            SetImage()
            'ボタン設定再取得
            SetBtnCtrl()
            'Label設定
            SetLabel()
        Catch Exp As Exception
            ' Passes the error on to the constructor's handler, which reports it and ends the
            ' application.
            Throw Exp
        Finally
        End Try
    End Sub

    'Input Image設定
    Private Sub SetImage()
        ' Image records are positional: entry 0 goes to PictureBox1, 1 to PictureBox2, 2 to
        ' PictureBox3, and any further entries are ignored. A blank name or a missing file leaves
        ' that picture box unchanged. For example, with four records where the second name is
        ' blank, PictureBox1 and PictureBox3 get images, PictureBox2 keeps its current image and
        ' the fourth record is skipped.
        Dim arlImg As ArrayList = Nothing
        Dim intCnt As Integer
        Try
            '画像名取得
            arlImg = m_clsDispInfo.GetImage("frmOMS1M10")
            For intCnt = 0 To arlImg.Count - 1
                'ファイルが存在するかチェック
                If Not CType(arlImg(intCnt), CDefCom.REC_IMG).strImageName.Trim.Equals(String.Empty) Then
                    If IO.File.Exists(CType(arlImg(intCnt), CDefCom.REC_IMG).strImageName) Then
                        'Image設定
                        Select Case intCnt
                            Case 0
                                PictureBox1.Image = Image.FromFile(CType(arlImg(intCnt), CDefCom.REC_IMG).strImageName)
                            Case 1
                                PictureBox2.Image = Image.FromFile(CType(arlImg(intCnt), CDefCom.REC_IMG).strImageName)
                            Case 2
                                PictureBox3.Image = Image.FromFile(CType(arlImg(intCnt), CDefCom.REC_IMG).strImageName)
                            Case Else
                        End Select
                    End If
                End If
            Next

        Catch Exp As Exception
            Throw Exp
        End Try
    End Sub
    'Button コントロール設定
    Private Sub SetBtnCtrl()
        ' Collects every button through CComLib.GetCtrl, copies them into m_btnCtrl, sorts that
        ' array by TabIndex with CTabindexCompare, and only then calls SetBtnImage. Sorting has to
        ' come first because SetBtnImage pairs records and buttons purely by array index. An empty
        ' result gives ReDim m_btnCtrl(-1), a zero-length array.
        Dim arlBtn As ArrayList = Nothing
        Dim clsComLib As CComLib
        Dim cmpTab As System.Collections.IComparer = Nothing
        Dim intCnt As Integer
        clsComLib = Nothing
        Try
            'ボタン設定再取得
            clsComLib = New CComLib
            '画面よりボタンコントロールを取得する
            arlBtn = clsComLib.GetCtrl(Me, CComLib.ENUM_CTRL_TYPE.CTRL_BTN)
            '取得したコントロールを配列変数へセットする
            ReDim m_btnCtrl(arlBtn.Count - 1)
            For intCnt = 0 To m_btnCtrl.Length - 1
                m_btnCtrl(intCnt) = New Button
                m_btnCtrl(intCnt) = CType(arlBtn(intCnt), Button)
            Next
            'ButtonをTabIndexの順番にソート
            cmpTab = New CTabindexCompare(0)
            ' After this sort, index 0 is the button with the lowest TabIndex, which is the button
            ' the first caption record will label.
            System.Array.Sort(m_btnCtrl, cmpTab)
            'Button Text設定
            SetBtnImage()
        Catch Exp As Exception
            Throw Exp
        Finally
            ' The Finally block only drops local references; no object is disposed here.
            If Not arlBtn Is Nothing Then
                arlBtn = Nothing
            End If
            If Not cmpTab Is Nothing Then
                cmpTab = Nothing
            End If
            If Not clsComLib Is Nothing Then
                clsComLib = Nothing
            End If
        End Try
    End Sub
    'Button Text設定
    Private Sub SetBtnImage()
        ' Builds m_recBtnCtrl one element per button record: the number and display name are
        ' copied, the record is tied to button i by name and index, and the image fields are reset
        ' to empty and -1. It then writes each record's display name onto the button at the same
        ' index. Record i always uses m_btnCtrl(i), so the record count must not exceed the number
        ' of buttons found in SetBtnCtrl.
        Dim arlBtn As ArrayList
        Dim intCnt As Integer
        Dim strName As String = String.Empty
        arlBtn = Nothing
        Try
            '表示名取得
            arlBtn = m_clsDispInfo.GetBtn("frmOMS1M10")
            'Text
            For intCnt = 0 To arlBtn.Count - 1
                If intCnt = 0 Then
                    ' The first pass uses a plain ReDim, which throws away entries from any
                    ' earlier call; later passes use Preserve so entries already filled in this
                    ' call are kept while the array grows by one.
                    ReDim m_recBtnCtrl(intCnt)
                Else
                    ReDim Preserve m_recBtnCtrl(intCnt)
                End If

                With m_recBtnCtrl(intCnt)
                    .strNum = CType(arlBtn(intCnt), CDefCom.REC_BTN).strNum
                    .strImageName = String.Empty
                    .strDispName = CType(arlBtn(intCnt), CDefCom.REC_BTN).strDispName
                    ' The button name is taken from the sorted array, so the record for position i
                    ' refers to the i-th button in tab order, not to any button named in the
                    ' record.
                    .strBtnName = m_btnCtrl(intCnt).Name
                    .intBtnIdx = intCnt
                    .intImageIdx = -1
                End With
            Next
            ' A separate pass after all records exist; only the first m_recBtnCtrl.Length buttons
            ' get captions, and any extra buttons keep their designer text.
            For intCnt = 0 To m_recBtnCtrl.Length - 1
                m_btnCtrl(intCnt).Text = m_recBtnCtrl(intCnt).strDispName
            Next
        Catch Exp As Exception
            Throw Exp
        Finally
        End Try
    End Sub
    'Label設定
    Private Sub SetLabel()
        ' Makes three lookups, for plain labels, group boxes and radio buttons, each keyed by a
        ' category string passed to GetLbl. Each record's strNum picks the control that receives
        ' its display name: 500 to 522 and 531 to 532 are labels, 523 to 524 group boxes, and 525
        ' to 530 radio buttons. Numbers with no case are ignored, and if a number appears twice
        ' the later record wins.
        Dim arlLbl As ArrayList
        Dim intCnt As Integer
        Dim strName As String = String.Empty
        arlLbl = Nothing
        Try
            'Lbl
            arlLbl = m_clsDispInfo.GetLbl("frmOMS1M10", "ラベル")
            For intCnt = 0 To arlLbl.Count - 1
                strName = CType(arlLbl(intCnt), CDefCom.REC_LBL).strDispName
                ' strNum is compared as an exact string, so a value such as "0500" or "500 "
                ' matches no case and that label keeps its designer text.
                Select Case CType(arlLbl(intCnt), CDefCom.REC_LBL).strNum
                    Case "500"
                        Label9.Text = strName
                    Case "501"
                        Label8.Text = strName
                    Case "502"
                        Label1.Text = strName
                    Case "503"
                        lblName17.Text = strName
                    Case "504"
                        lblTani17.Text = strName
                    Case "505"
                        lblName18.Text = strName
                    Case "506"
                        lblTani18.Text = strName
                    Case "507"
                        lblName19.Text = strName
                    Case "508"
                        lblTani19.Text = strName
                    Case "509"
                        lblName20.Text = strName
                    Case "510"
                        lblTani20.Text = strName
                    Case "511"
                        lblName14.Text = strName
                    Case "512"
                        lblName05.Text = strName
                    Case "513"
                        lblTani05.Text = strName
                    Case "514"
                        lblName04.Text = strName
                    Case "515"
                        lblTani04.Text = strName
                    Case "516"
                        lblReducationName.Text = strName
                    Case "517"
                        lblLoadName.Text = strName
                    Case "518"
                        lblLoadTani.Text = strName
                    Case "519"
                        lblInertiaName.Text = strName
                    Case "520"
                        lblInertiaTani.Text = strName
                    Case "521"
                        lblName13.Text = strName
                    Case "522"
                        lblTani01.Text = strName
                    Case "531"
                        lblCalcComment.Text = strName
                    Case "532"
                        lblLoadMessage.Text = strName
                End Select
            Next

            'グループボックス
            arlLbl = Nothing
            ' The same list variable is reused for the group box category; only numbers 523 and
            ' 524 are acted on.
            arlLbl = m_clsDispInfo.GetLbl("frmOMS1M10", "グループボックス")
            For intCnt = 0 To arlLbl.Count - 1
                strName = CType(arlLbl(intCnt), CDefCom.REC_LBL).strDispName
                Select Case CType(arlLbl(intCnt), CDefCom.REC_LBL).strNum
                    Case "523"
                        GroupBox1.Text = strName
                    Case "524"
                        GroupBox4.Text = strName
                End Select
            Next

            'ラジオボタン
            arlLbl = Nothing
            ' Radio button captions: 525/526 label the transmission pair, 527/528 the calculation
            ' pair (note 527 goes to rdoCalc1), and 529/530 the rotation pair.
            arlLbl = m_clsDispInfo.GetLbl("frmOMS1M10", "ラジオボタン")
            For intCnt = 0 To arlLbl.Count - 1
                strName = CType(arlLbl(intCnt), CDefCom.REC_LBL).strDispName
                Select Case CType(arlLbl(intCnt), CDefCom.REC_LBL).strNum
                    Case "525"
                        radDentatsu0.Text = strName
                    Case "526"
                        radDentatsu1.Text = strName
                    Case "527"
                        rdoCalc1.Text = strName
                    Case "528"
                        rdoCalc0.Text = strName
                    Case "529"
                        rdoRotation0.Text = strName
                    Case "530"
                        rdoRotation1.Text = strName
                End Select
            Next

        Catch Exp As Exception
            Throw Exp
        Finally
        End Try
    End Sub

#End Region

#Region " フォームイベント "

    ''' <summary>フォームを開くとき</summary>
    Private Sub Me_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Opening
        ' Resets G_Structure to its defaults through SetDefaultValue each time the form raises
        ' Opening.
        Call SetDefaultValue(G_Structure)
    End Sub

    ''' <summary>フォームロード処理</summary>
    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Takes one of two paths. With ShowOnReadCSV set, the boxes and radios are rebuilt from
        ' G_Num and G_Option, the labels are recomputed, the data is marked as saved, and
        ' frmOMS1S01 is opened modally straight away. Otherwise every CCalcData section and
        ' G_Num(10) is cleared, the radios are set from G_Option and a status message is shown.
        ' Any error here closes the DB connection and ends the application, as in the constructor.
        Dim tenStr As ctlNumberBox = Nothing
        Dim clsCalcData As CCalcData = Nothing
        Dim clsSubForm As System.Windows.Forms.Form = Nothing
        Dim intCnt As Integer
        Dim intIdx As Integer

        Try
            '「戻る」による"戻る/次へ"処理なしフラグ
            ApEndConfirmDelData = True
            ' The Validating handler is attached here rather than with Handles, so it covers
            ' exactly the boxes textNum returns; the Nothing check skips every unmapped index in 0
            ' to 20.
            For intCnt = 0 To LC_TblCNT
                tenStr = textNum(intCnt)
                If tenStr IsNot Nothing Then
                    AddHandler tenStr.Validating, AddressOf textNum_Validating
                End If
            Next

            '       *** 材質コンボチェック ***
            textNum(5).Text = Me.cboMaterial.Value

            ' Restore path: the change handlers fired by the assignments below see ShowOnReadCSV
            ' and return before copying data, so G_Num and G_Option are not overwritten while the
            ' screen is rebuilt.
            If SharedValues.ShowOnReadCSV = True Then
                For intCnt = 0 To LC_TblCNT
                    tenStr = textNum(intCnt)
                    If Not tenStr Is Nothing Then
                        Select Case intCnt
                            Case Else
                                ' Each box gets the Double from G_Num as text, formatted with the
                                ' current culture by ToString.
                                tenStr.Text = G_Num(intCnt).ToString
                        End Select

                        ' The material combo is matched only when box 5 accepted the restored
                        ' text, that is, when its ErrorDescription is blank after the assignment.
                        If String.IsNullOrEmpty(Trim(tenStr.ErrorDescription)) Then
                            Select Case intCnt
                                Case 5  '材質
                                    '       *** 材質コンボチェック ***
                                    intIdx = -1
                                    ' Linear search comparing each material's sngDivision.ToString
                                    ' with the box text; the first match wins. The match is a
                                    ' string comparison, so "2.50" in the box does not match a
                                    ' division that prints as "2.5" and the combo falls back to
                                    ' the "other" entry.
                                    For intCnt2 As Integer = 0 To G_Material.Length - 1
                                        If G_Material(intCnt2).sngDivision.ToString.Equals(tenStr.Text) Then
                                            intIdx = intCnt2
                                            Exit For
                                        End If
                                    Next
                                    If intIdx = -1 Then
                                        'その他の場合、[その他]を設定
                                        Me.cboMaterial.Text = p_strZaisitu_Sonota
                                    Else
                                        Me.cboMaterial.Text = G_Material(intIdx).strContents
                                    End If
                            End Select
                        End If
                    End If
                Next


                ' 0 selects radDentatsu0 and any other value selects radDentatsu1; p_bDentatsu is
                ' kept in step because the handler stops before the point where it would normally
                ' store G_Option(0). The handler still enables or disables the transmission button
                ' first.
                If G_Option(0) = 0 Then
                    radDentatsu0.Checked = True
                    p_bDentatsu = False
                Else
                    radDentatsu1.Checked = True
                    p_bDentatsu = True
                End If
                
                ' 0 selects weight entry (rdoCalc0) and any other value selects derived weight
                ' (rdoCalc1). The rdoCalc handler still runs its enable logic and rewrites
                ' G_Num(4), G_Num(5) and G_Option(1) from the boxes before its ShowOnReadCSV exit.
                If G_Option(1) = 0 Then
                    rdoCalc0.Checked = True
                Else
                    rdoCalc1.Checked = True
                End If


                ' 0 selects rdoRotation0; the rotation handler returns immediately in restore
                ' mode, so only the checked state changes here.
                If G_Option(8) = 0 Then
                    rdoRotation0.Checked = True
                Else
                    rdoRotation1.Checked = True
                End If
              
                '減速比の表示
                Call DispInertiaReduction()
                'その他慣性モーメントを表示
                Call DispOtherInertia()
                ' Final recompute after both displays are refreshed, so the load and inertia
                ' labels reflect the restored transmission and other-inertia values.
                Call DispArmTokusei()
                'データ保存されたフラグ　設定
                G_blnSaveFLG = True

                ' The sub-screen opens while this form is still shown. When it closes, BackMenu
                ' means return to the menu (this form hides and closes with ApplicationEnd False),
                ' and ApplicationExiting only hides this form.
                clsSubForm = New frmOMS1S01
                clsSubForm.ShowDialog()
                clsSubForm.Dispose()
                If SharedValues.BackMenu Then
                    Me.Visible = False
                    ApplicationEnd = False
                    Me.Close()          'メニューの戻る
                    Exit Sub
                End If
                If SharedValues.ApplicationExiting Then
                    Me.Visible = False
                End If
            Else
                ' Fresh start: every calculation section held by the CCalcData singleton is
                ' cleared, so the reduction and other-inertia labels start blank and the load and
                ' inertia steps see no transmission record.
                clsCalcData = CCalcData.GetInstance
                'データクリア
                clsCalcData.InitTransMechInfo()
                clsCalcData.InitOtherInertiaInfo()
                ' G_Num(10) holds the other-inertia total written by DispOtherInertia; it is
                ' cleared together with that section.
                G_Num(10) = 0
                clsCalcData.InitCylinderInfo()
                clsCalcData.InitHollowCylinderInfo()
                clsCalcData.InitRectanglInfo()
                clsCalcData.InitLinearInfo()

                ' Same mapping as the restore path, plus focus on the checked radio so input
                ' starts at the transmission choice.
                If G_Option(0) = 0 Then
                    radDentatsu0.Checked = True
                    p_bDentatsu = False
                    radDentatsu0.Focus()
                Else
                    radDentatsu1.Checked = True
                    p_bDentatsu = True
                    radDentatsu1.Focus()
                End If

                If G_Option(1) = 0 Then
                    rdoCalc0.Checked = True
                Else
                    rdoCalc1.Checked = True
                End If
                If G_Option(8) = 0 Then
                    rdoRotation0.Checked = True
                Else
                    rdoRotation1.Checked = True
                End If
                ' Shows the status text for the message key STS0002 through SetStatusMessage.
                Call SetStatusMessage("STS0002")
            End If
        Catch Exp As Exception
            CloseDBConnection()
            MessageBox.Show(Exp.Message, "OMS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, Exp)
            End
        Finally
        End Try
    End Sub

#End Region

#Region " コントロールイベント - Button "

    '変速機構計算
    Private Sub btnCalcTransmission_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCalcTransmission.Click
        ' Opens frmOMS1S10 modally. If its Cancel flag is set, nothing is refreshed, though
        ' Finally still disposes it. Otherwise the reduction label is refreshed, and the
        ' other-inertia data is recalculated through ReCalcOtherMoment only when ChkImpactDentatu
        ' returns True. Errors are reported and logged but do not end the application.
        Dim clsSubForm As System.Windows.Forms.Form = Nothing
        Dim csCalc As CCalc = Nothing
        Try
            '変速機構計算画面を表示
            clsSubForm = New frmOMS1S10
            clsSubForm.ShowDialog()
            '中止ボタン押下時は画面表示しない
            If CType(clsSubForm, frmOMS1S10).Cancel Then Exit Sub
            '減速比を表示
            Call DispInertiaReduction()

            'その他にナットを表示
            csCalc = New CCalc()
            csCalc = New CCalc
            ' The other-inertia total is recalculated and redisplayed only when this check passes;
            ' otherwise the previous total and G_Num(10) stay as they were.
            If csCalc.ChkImpactDentatu() Then
                Call ReCalcOtherMoment(True, ProgramNm)
                Call DispOtherInertia()
            End If
        Catch Exp As Exception
            MessageBox.Show(Exp.Message, "OMS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, Exp)
        Finally
            ' The sub-form is disposed here rather than after ShowDialog so that the Cancel exit
            ' and the error path release it too.
            If clsSubForm IsNot Nothing Then clsSubForm.Dispose()
        End Try
    End Sub
    '減速比
    Private Sub DispInertiaReduction()
        ' Shows the reduction ratio of the first transmission record rounded to 3 places with
        ' CalcRound. The label is blank when there is no record list, when the ratio text is
        ' empty, or when it converts to 0; for example a ratio of "0" leaves the label empty. It
        ' then recomputes load and inertia, which both depend on that ratio, and rethrows after
        ' logging so the calling handler shows the error.
        Dim arlMechanism As ArrayList
        Dim csCalc As CCalc = Nothing
        Dim clsCalcData As CCalcData = Nothing
        arlMechanism = Nothing
        Try
            csCalc = New CCalc
            clsCalcData = CCalcData.GetInstance
            arlMechanism = clsCalcData.TransMechInfo
            If arlMechanism Is Nothing Then
                lblReducation.Text = String.Empty
            ElseIf String.IsNullOrEmpty(CType(arlMechanism(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio) OrElse _
                  CType(CType(arlMechanism(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio, Decimal) = 0 Then
                lblReducation.Text = String.Empty
            Else
                lblReducation.Text = csCalc.CalcRound(CType(CType(arlMechanism(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio, Decimal), 3).ToString()
            End If

            Call DispArmTokusei()

        Catch ex As Exception
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        End Try
    End Sub

    '慣性モーメント計算
    Private Sub btnInertia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInertia.Click
        ' In transmission mode (radDentatsu1) ChkTransmissionCalc must pass first; otherwise
        ' message ERR_R0083 is shown, focus moves to the transmission button and no sub-form
        ' opens. After frmOMS1S11 closes, the other-inertia label and the load and inertia values
        ' are refreshed whether or not anything changed.
        Dim clsSubForm As System.Windows.Forms.Form = Nothing

        Try

            If radDentatsu1.Checked AndAlso Not ChkTransmissionCalc() Then
                Call Library.MsgBox("ERR_R0083", ProgramNm)
                Call btnCalcTransmission.Focus()
                Exit Sub
            End If

            clsSubForm = New frmOMS1S11
            clsSubForm.ShowDialog()
            clsSubForm.Dispose()

            'その他
            Call DispOtherInertia()
        Catch Exp As Exception
            MessageBox.Show(Exp.Message, "OMS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, Exp)
        End Try
    End Sub
    ''' <summary>
    ''' Shows the other-inertia total from the first OtherInertiaInfo record, rounded to 3 places
    ''' for the label, and stores the unrounded value as a Double in G_Num(10). It then recomputes
    ''' load and inertia.
    ''' </summary>
    Private Sub DispOtherInertia()
        Dim arlOtherInertia As ArrayList
        Dim csCalc As CCalc = Nothing
        Dim clsCalcData As CCalcData = Nothing
        arlOtherInertia = Nothing
        Try
            csCalc = New CCalc
            clsCalcData = CCalcData.GetInstance
            arlOtherInertia = clsCalcData.OtherInertiaInfo
            ' G_Num(10) is cleared first, so a missing list, an empty total or a zero total all
            ' leave it at 0 rather than keeping an older value.
            G_Num(10) = 0

            If arlOtherInertia Is Nothing Then
                lblOtherInertia.Text = String.Empty
            ElseIf String.IsNullOrEmpty(CType(arlOtherInertia(0), CDefCom.REC_OTHER_INERTIA).strInertiaTotalRslt) OrElse _
                CType(CType(arlOtherInertia(0), CDefCom.REC_OTHER_INERTIA).strInertiaTotalRslt, Decimal) = 0 Then
                lblOtherInertia.Text = String.Empty
            Else
                lblOtherInertia.Text = csCalc.CalcRound(CType(CType(arlOtherInertia(0), CDefCom.REC_OTHER_INERTIA).strInertiaTotalRslt, Decimal), 3).ToString()
                G_Num(10) = CType(CType(arlOtherInertia(0), CDefCom.REC_OTHER_INERTIA).strInertiaTotalRslt, Double)
            End If

            Call DispArmTokusei()
        Catch ex As Exception
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        End Try
    End Sub
    'Backボタン押下
    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
        ' ApplicationEnd is cleared before any prompt, so it stays False even when the user
        ' declines to leave.
        Try
            ApplicationEnd = False

            ' The confirmation (message key ERR2003) is asked only when G_blnSaveFLG is set;
            ' answering No keeps the form open, and any other answer closes it.
            If G_blnSaveFLG AndAlso Library.MsgBox("ERR2003", ProgramNm) = DialogResult.No Then Exit Sub
            Me.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "OMS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    'Next押下
    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        ' Next runs a fixed chain of checks, each of which can stop with a message. The chain is:
        ' the error-control check, a transmission record in transmission mode, the load value
        ' range, the inertia value range, then prompts for zero results. Only if all pass is this
        ' form hidden and frmOMS1S01 shown modally; afterwards the form either closes for BackMenu
        ' or becomes visible again.
        Dim bolRet As Boolean = False          '戻り値
        Dim intCnt As Integer
        ' intIndex starts at 99 as the TabIndex to beat when picking the first flagged box, so
        ' only boxes with TabIndex below 99 can receive focus. intIndex2 stays -1 until one is
        ' found.
        Dim intIndex As Integer = 99
        Dim intIndex2 As Integer = -1
        Dim arlMechanism As ArrayList = Nothing
        Dim tenStr As ctlNumberBox = Nothing        '<2009/03/02 初期化追加>
        Dim clsSubForm As frmOMS1S01 = Nothing      '<2009/03/02 初期化追加>
        Dim clsCalcData As CCalcData = Nothing

        Try

            ' Error colours left from an earlier attempt are cleared before re-checking; boxes in
            ' the disabled or plain error colour keep theirs.
            Call InitLoadColor()
            Call InitInertiaColor()

            ' Stops without further action when FindErrorControl, given no sender, returns False.
            If Not FindErrorControl(Nothing) Then
                Exit Sub
            End If

            '******************
            'インデックスデーブルの場合
            '変速機構-減速比の計算がされていない場合
            If radDentatsu1.Checked = True Then
                ' Only the existence of the transmission record list is checked here; an empty or
                ' zero ratio is caught by GetLoadValue and GetInertiaValue, which then return
                ' False.
                clsCalcData = CCalcData.GetInstance
                arlMechanism = clsCalcData.TransMechInfo
                If arlMechanism Is Nothing Then
                    Call Library.MsgBox("ERR_R0083", ProgramNm)
                    Call btnCalcTransmission.Focus()
                    Exit Sub
                End If
            End If


            'Load予想値
            bolRet = GetLoadValue(True)
            If bolRet = False Then
                lblLoad.Text = String.Empty
                Call Library.MsgBox("ERR_R0086", ProgramNm)
                Call ErrLoadColor()
                Exit Sub
            End If

            If bolRet = True Then
                'Inertia 予想値
                bolRet = GetInertiaValue(True)
                If bolRet = False Then
                    lblInertia.Text = String.Empty
                    Call Library.MsgBox("ERR_R0086", ProgramNm)
                    Call ErrInertiaColor()
                    Exit Sub
                End If
            End If

            ' Zero results are allowed but must be confirmed: both values zero ask ERR2007,
            ' inertia only asks ERR2006, load only asks ERR2005. Answering No flags indices 4, 5,
            ' 10, 11 and 17 to 20 in G_NumErr as errors; indices 10 and 11 have no box, so they
            ' are reset but never coloured.
            If bolRet Then
                '共通チェック
                If G_InertiaValue = 0 AndAlso G_LoadValue = 0 Then
                    If Library.MsgBox("ERR2007", ProgramNm) = DialogResult.No Then
                        bolRet = False
                        G_NumErr(4) = False
                        G_NumErr(5) = False
                        G_NumErr(10) = False
                        G_NumErr(11) = False
                        G_NumErr(17) = False
                        G_NumErr(18) = False
                        G_NumErr(19) = False
                        G_NumErr(20) = False
                    End If
                ElseIf G_InertiaValue = 0 Then
                    If Library.MsgBox("ERR2006", ProgramNm) = DialogResult.No Then
                        bolRet = False
                        G_NumErr(4) = False
                        G_NumErr(5) = False
                        G_NumErr(10) = False
                        G_NumErr(11) = False
                        G_NumErr(17) = False
                        G_NumErr(18) = False
                        G_NumErr(19) = False
                        G_NumErr(20) = False
                    End If
                ElseIf G_LoadValue = 0 AndAlso _
                    Library.MsgBox("ERR2005", ProgramNm) = DialogResult.No Then
                    bolRet = False
                    G_NumErr(4) = False
                    G_NumErr(5) = False
                    G_NumErr(10) = False
                    G_NumErr(11) = False
                    G_NumErr(17) = False
                    G_NumErr(18) = False
                    G_NumErr(19) = False
                    G_NumErr(20) = False
                End If
            End If

            'バリデーションチェック
            If bolRet = False Then
                ' A G_NumErr value of True means the box is fine: enabled boxes that are flagged
                ' get the error-focus colour, and the one with the lowest TabIndex is remembered.
                ' Enabled unflagged boxes that are not read-only return to normal colour. For
                ' example, if boxes 17 (TabIndex 5) and 20 (TabIndex 2) are flagged, focus goes to
                ' box 20.
                For intCnt = 0 To LC_TblCNT   '<2009/03/06 値まとめチェック.戻り時のフォーカス制御>
                    tenStr = textNum(intCnt)
                    If Not tenStr Is Nothing Then
                        If tenStr.Enabled Then
                            If G_NumErr(intCnt) Then
                                If Not tenStr.ReadOnly Then
                                    tenStr.BackColor = CST_COLOR_NORMAL
                                End If
                            Else
                                '任意のコントロールに背景色を設定
                                tenStr.BackColor = CST_COLOR_ERRORFOCUS
                                If tenStr.TabIndex < intIndex Then
                                    intIndex = textNum(intCnt).TabIndex
                                    intIndex2 = intCnt
                                End If
                            End If
                        End If
                    End If
                Next intCnt

                ' When no box was flagged, intIndex2 is still -1; textNum(-1) returns Nothing, so
                ' focus is left where it is.
                tenStr = textNum(intIndex2)
                If tenStr IsNot Nothing Then
                    tenStr.Focus()
                End If
                Exit Sub
            Else
                ' Success path: every enabled, editable box returns to the normal colour before
                ' the screen is hidden.
                For intCnt = 0 To LC_TblCNT   '<2009/03/06 値まとめチェック.戻り時のフォーカス制御>
                    tenStr = textNum(intCnt)
                    If Not tenStr Is Nothing Then
                        If tenStr.Enabled AndAlso Not tenStr.ReadOnly Then
                            tenStr.BackColor = CST_COLOR_NORMAL
                        End If
                    End If
                Next intCnt

                'Sub画面を表示
                clsSubForm = New frmOMS1S01
                'メイン画面を非表示にする
                Me.Visible = False
                ' This form is hidden during the modal call. Afterwards BackMenu closes it with
                ' ApplicationEnd False; otherwise it is shown again unless the application is
                ' exiting.
                clsSubForm.ShowDialog()
                clsSubForm.Dispose()
                '戻るボタンにて表示
                If SharedValues.BackMenu Then
                    ApplicationEnd = False
                    Me.Close()
                    Exit Sub
                End If
                If SharedValues.ApplicationExiting = False Then Me.Visible = True

                Exit Sub
            End If
        Catch Exp As Exception
            MessageBox.Show(Exp.Message, "OMS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, Exp)
        End Try
    End Sub

#End Region

#Region " コントロールイベント - NumberBox "

    '<2009/02/27 ここから　値まとめチェック>
    'NumberBox
    ''' <summary>指定されたインデックスのコントロールを返す</summary>
    ''' <param name="index">インデックス</param>
    ''' <returns>指定されたインデックスのコントロール</returns>
    Protected Overrides Function textNum(ByVal index As Integer) As ctlNumberBox
        ' Maps a data index to its number box: 4, 5, 17, 18, 19 and 20 are the only mapped
        ' indices, and every other value, negative ones included, returns Nothing. All index loops
        ' in this form rely on that Nothing to skip unused slots, and the same index is used into
        ' G_Num and G_NumErr.
        Try
            textNum = Nothing

            Select Case index
                Case 4
                    textNum = TextNum04
                Case 5
                    textNum = TextNum05
                Case 17
                    textNum = TextNum17
                Case 18
                    textNum = TextNum18
                Case 19
                    textNum = TextNum19
                Case 20
                    textNum = TextNum20
            End Select

        Catch Exp As Exception
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, Exp)
            Throw Exp
        End Try
    End Function
    '<2009/02/27 ここまで>

    ''' <summary>Validatingイベント</summary>
    ''' <remarks>ここは絶対、全ての数値項目で必要な処理です。ブレークポイントを仕込んでおいてください</remarks>
    Private Sub textNum_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        ' Does nothing in restore mode. In some cases the focus move is cancelled: the sender's
        ' TabIndex is not greater than the active control's, the active control is not btnBack,
        ' FindErrorControl(sender) returns False, and the sender is a number box. Then the sender
        ' turns the error-focus colour and p_bValidate is set. Otherwise all boxes are copied into
        ' G_Num and load and inertia are recomputed; a failed recompute colours the sender and
        ' sets p_bValidate but still lets focus move.
        Try
            If SharedValues.ShowOnReadCSV = True Then
                Exit Sub
            End If

            'クローズ操作時はスルー
            'エラーの先頭項目にフォーカスを移す
            If CType(sender, System.Windows.Forms.Control).TabIndex <= Me.ActiveControl.TabIndex AndAlso _
                Not Me.ActiveControl.Name.Equals("btnBack") AndAlso _
                Not FindErrorControl(sender) AndAlso _
                TypeOf sender Is ctlNumberBox Then
                '任意のコントロールに背景色を設定
                CType(sender, ctlNumberBox).BackColor = CST_COLOR_ERRORFOCUS
                p_bValidate = True
                '次の項目へのフォーカス移動をキャンセル
                e.Cancel = True
                Exit Sub
            End If
            '基本的に毎回Sub内でデータをセット
            Call SetStructureData()
            'セット後計算を実施
            If Not DispArmTokusei() AndAlso TypeOf sender Is ctlNumberBox Then
                '任意のコントロールに背景色を設定
                CType(sender, ctlNumberBox).BackColor = CST_COLOR_ERRORFOCUS
                p_bValidate = True
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "OMS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

#End Region

#Region " コントロールイベント - RadioButton & ComboBox"

    '[変速機構]ラジオボタン
    Private Sub radDentatsu0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radDentatsu1.CheckedChanged, radDentatsu0.CheckedChanged
        ' Handles both transmission radios, so one switch can run it twice; each run acts on the
        ' current state of radDentatsu0. Direct mode disables the transmission button, blanks the
        ' reduction label and clears p_bDentatsu. Transmission mode enables the button and
        ' redisplays the ratio. The rest is skipped in restore mode: store G_Option(0),
        ' recalculate other inertia for the chosen mode, and recompute.
        Try

            If radDentatsu0.Checked = True Then
                btnCalcTransmission.Enabled = False
                lblReducation.Text = String.Empty
                p_bDentatsu = False
            Else
                btnCalcTransmission.Enabled = True
                Call DispInertiaReduction()
                p_bDentatsu = True
            End If

            If SharedValues.ShowOnReadCSV = True Then
                Exit Sub
            End If

            Call SetStructureData()

            If radDentatsu0.Checked = True Then
                G_Option(0) = 0
            Else
                G_Option(0) = 1
            End If

            'その他にナットを表示
            Call ReCalcOtherMoment(p_bDentatsu, ProgramNm)
            Call DispOtherInertia()

            Call DispArmTokusei()
        Catch Exp As Exception
            MessageBox.Show(Exp.Message, "OMS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, Exp)
        End Try
    End Sub

    '[計算モード]ラジオボタン
    Private Sub rdoCalc0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoCalc1.CheckedChanged, rdoCalc0.CheckedChanged
        ' rdoCalc1 derives the weight: box 19 and the material combo are enabled, and box 4 is
        ' disabled. Box 5 is read-only and filled from the combo value unless the "other" material
        ' is chosen, in which case it is editable. rdoCalc0 takes the weight from box 4 and
        ' disables box 19, box 5 and the combo. G_Option(1) is written before the restore-mode
        ' exit, so a restored session keeps the chosen mode.
        Try

            If rdoCalc1.Checked = True Then
                TextNum19.Enabled = True  '高さ(C)
                cboMaterial.Enabled = True
                '       *** 材質コンボチェック ***
                If Not cboMaterial.Text.Equals(p_strZaisitu_Sonota) Then
                    Call TextCtrlReadnly(TextNum05, True)       '密度（PREAD）
                    '       *** 材質コンボチェック ***
                    TextNum05.Text = Me.cboMaterial.Value

                Else
                    Call TextCtrlReadnly(TextNum05, False)
                End If

                TextNum04.Enabled = False
                If IsNumeric(TextNum05.Text.Trim) AndAlso IsNumeric(TextNum17.Text.Trim) AndAlso _
               IsNumeric(TextNum18.Text.Trim) AndAlso IsNumeric(TextNum19.Text.Trim) Then

                    ' Weight is density times boxes 19, 17 and 18 times 0.000001: with density 2.7
                    ' and dimensions 50, 100 and 200 this gives 2.7 × 1,000,000 × 0.000001 = 2.7.
                    ' If any of the four texts is not numeric, both density and weight become 0.
                    G_Num(5) = CType(TextNum05.Text.Trim, Decimal)                                 '  密度
                    G_Num(4) = G_Num(5) * CType(TextNum19.Text, Decimal) * CType(TextNum17.Text, Decimal) * CType(TextNum18.Text, Decimal) _
                                               * 0.000001
                Else
                    G_Num(5) = 0                   '  密度
                    G_Num(4) = 0
                End If
            Else

                TextNum04.Enabled = True '重量（KG）
                TextNum19.Enabled = False  '高さ(C)
                cboMaterial.Enabled = False
                TextNum05.Enabled = False

                G_Num(5) = 0               '  密度
                ' In direct mode the density is always 0, and the weight is box 4 or 0 when its
                ' text is not numeric.
                If IsNumeric(TextNum04.Text.Trim) Then
                    G_Num(4) = CType(TextNum04.Text.Trim, Decimal)
                Else
                    G_Num(4) = 0
                End If
            End If

            If rdoCalc1.Checked = True Then
                G_Option(1) = 1
            Else
                G_Option(1) = 0
            End If

            If SharedValues.ShowOnReadCSV = True Then
                Exit Sub
            End If

            ' SetStructureData copies raw box text into G_Num(4) and G_Num(5), overwriting the
            ' values just derived; DispArmTokusei then derives them again, so it must run after
            ' the copy.
            Call SetStructureData()
            '自動計算
            Call DispArmTokusei()

        Catch Exp As Exception
            MessageBox.Show(Exp.Message, "OMS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, Exp)
        End Try
    End Sub

    '[材質]コンボボックス
    Private Sub cboMaterial_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMaterial.SelectedValueChanged
        ' Choosing any material other than the "other" entry makes box 5 read-only and, outside
        ' restore mode, fills it with the combo's Value; choosing "other" makes box 5 editable and
        ' keeps its text. In restore mode the read-only state is still applied before the handler
        ' returns.
        Try

            If Not cboMaterial.Text.Equals(p_strZaisitu_Sonota) Then
                Call TextCtrlReadnly(TextNum05, True)
                If SharedValues.ShowOnReadCSV = True Then
                    Exit Sub
                End If
                TextNum05.Text = Me.cboMaterial.Value
            Else
                Call TextCtrlReadnly(TextNum05, False)
                If SharedValues.ShowOnReadCSV = True Then
                    Exit Sub
                End If
            End If

            Call SetStructureData()
            '自動計算
            Call DispArmTokusei()
        Catch Exp As Exception
            MessageBox.Show(Exp.Message, "OMS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, Exp)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the other option handlers, this one returns in restore mode before storing
    ''' G_Option(8). Otherwise 0 is stored for rdoRotation0 and 1 for rdoRotation1. GetLoadValue
    ''' computes a load only for rdoRotation0 and zeroes it for rdoRotation1.
    ''' </summary>
    Private Sub rdoRotation_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoRotation0.CheckedChanged, rdoRotation1.CheckedChanged
        Try
            If SharedValues.ShowOnReadCSV = True Then
                Exit Sub
            End If

            Call SetStructureData()

            If rdoRotation0.Checked = True Then
                G_Option(8) = 0
            Else
                G_Option(8) = 1
            End If
            '自動計算
            Call DispArmTokusei()
        Catch Exp As Exception
            MessageBox.Show(Exp.Message, "OMS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, Exp)
        End Try
    End Sub


#End Region

#Region " その他のPrivate関数 "

    ''' <summary>
    ''' Clears error-focus colours, derives G_Num(4) and G_Num(5) exactly as the calculation-mode
    ''' handler does, then runs the load step and the inertia step without range checks. Load and
    ''' inertia labels stay blank when the value is 0 or its step fails. The load label shows
    ''' G_LoadValue, already rounded in GetLoadValue; the inertia label is rounded here. The result
    ''' is False when either step returned False.
    ''' </summary>
    Private Function DispArmTokusei() As Boolean
        Dim blnRet As Boolean = True            '戻り値
        Dim bolRet As Boolean
        Dim csCalc As CCalc = Nothing
        Dim ret As Boolean = False

        Try

            InitLoadColor()
            InitInertiaColor()
            '密度項目チェック
            If rdoCalc1.Checked Then
                If IsNumeric(TextNum05.Text.Trim) AndAlso IsNumeric(TextNum17.Text.Trim) AndAlso _
           IsNumeric(TextNum18.Text.Trim) AndAlso IsNumeric(TextNum19.Text.Trim) Then

                    G_Num(5) = CType(TextNum05.Text.Trim, Decimal)                                 '  密度
                    G_Num(4) = G_Num(5) * CType(TextNum19.Text, Decimal) * CType(TextNum17.Text, Decimal) * CType(TextNum18.Text, Decimal) _
                                               * 0.000001
                Else
                    G_Num(5) = 0                   '  密度
                    G_Num(4) = 0
                End If
            Else
                G_Num(5) = 0                   '  密度
                If IsNumeric(TextNum04.Text.Trim) Then
                    G_Num(4) = CType(TextNum04.Text.Trim, Decimal)
                Else
                    G_Num(4) = 0
                End If
            End If

            'Load計算
            bolRet = GetLoadValue()
            If bolRet Then
                If G_LoadValue = 0 Then
                    lblLoad.Text = String.Empty
                Else
                    lblLoad.Text = G_LoadValue.ToString                       'Label 表示
                End If
            Else
                lblLoad.Text = String.Empty
                blnRet = False
            End If

            'Inertia計算
            bolRet = GetInertiaValue(, Not blnRet)
            If bolRet Then
                If G_InertiaValue = 0 Then
                    lblInertia.Text = String.Empty
                Else
                    csCalc = Nothing
                    csCalc = New CCalc
                    lblInertia.Text = csCalc.CalcRound(G_InertiaValue, 3).ToString                     'Label 表示
                End If
            Else
                lblInertia.Text = String.Empty
                blnRet = False
            End If
            ret = blnRet

        Catch Exp As Exception
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, Exp)
            Throw Exp
        End Try

        Return (ret)

    End Function

    ' ********************************************************************************
    '  Function    : 計算 Load値 
    '  Parameter   : in 出て来る値
    '  Returns     : 
    '  Memo        : 
    ' ********************************************************************************
    Private Function GetLoadValue(Optional ByVal abErrChk As Boolean = False) As Boolean
        ' Computes the load only when rdoRotation0 is checked; rdoRotation1 zeroes G_dblLoadValue,
        ' G_LoadValue and G_Num(11) and reports success. Direct mode passes ratio and efficiency
        ' as 0 with blnDentatsu False. Transmission mode takes both from the first transmission
        ' record and reports failure when either is empty or 0. A non-numeric box 20 gives a load
        ' of 0. On success the unrounded value goes to G_dblLoadValue and the 3-place value to
        ' G_LoadValue.
        Dim cls_Calc As CCalc = Nothing
        Dim clsCalcData As CCalcData = Nothing
        Dim dec_Reduse As Decimal
        Dim dec_R As Decimal
        Dim arlMechanism As ArrayList = Nothing
        Dim tenStr As ctlNumberBox = Nothing
        Dim dec_LoadValue As Decimal
        Dim blnDentatsu As Boolean

        '結果戻り値
        Dim bolRet As Boolean

        Try
            bolRet = False

            cls_Calc = New CCalc
            clsCalcData = CCalcData.GetInstance
            '変速機構-減速比の計算が行われていない場合、計算を行わないで
            If Me.rdoRotation0.Checked Then
                'インデックスデーブルの場合
                '変速機構-減速比が計算されている場合
                If radDentatsu0.Checked = True Then
                    'ベースマシンの場合
                    blnDentatsu = False
                Else
                    'インデックスデーブルの場合
                    arlMechanism = clsCalcData.TransMechInfo
                    If arlMechanism Is Nothing Then
                        ' With no transmission record the step reports success without touching
                        ' G_LoadValue or G_dblLoadValue, so values from an earlier call stay in
                        ' place.
                        bolRet = True
                        Exit Try
                    Else
                        If Not String.IsNullOrEmpty(CType(arlMechanism(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio) Then
                            If CType(CType(arlMechanism(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio, Decimal) = 0 Then
                                ' These exits leave bolRet False and also leave the load globals
                                ' unchanged.
                                Exit Try
                            ElseIf String.IsNullOrEmpty(CType(arlMechanism(0), CDefCom.REC_TRANSMISSION_MECHANISM).strEfficiency) Then
                                Exit Try
                            ElseIf CType(CType(arlMechanism(0), CDefCom.REC_TRANSMISSION_MECHANISM).strEfficiency, Decimal) = 0 Then
                                Exit Try
                            End If
                        Else
                            Exit Try
                        End If

                        dec_Reduse = CType(CType(arlMechanism(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio, Decimal)    '減速比
                        dec_R = CType(CType(arlMechanism(0), CDefCom.REC_TRANSMISSION_MECHANISM).strEfficiency, Decimal)             '効率
                        blnDentatsu = True
                    End If
                End If

                '
                ' Load値を算定する。
                '　　中身 $ = e / ( k * R ) * ( W + Min )
                '                  （k:減速比、R:効率、W:アーム重量、ｅ:偏芯腕距離（アーム長さの1/2）、Min:その他の慣性モーメント
                If IsNumeric(TextNum20.Text) Then

                    dec_LoadValue = cls_Calc.CalcOMS1M10LoadTorque(CType(TextNum20.Text, Decimal), dec_Reduse, dec_R, blnDentatsu)
                Else
                    dec_LoadValue = 0
                End If
            Else
                G_dblLoadValue = 0
                G_LoadValue = 0
                ' Index 11 has no number box, so it is only ever reset here and in the Next
                ' checks.
                G_Num(11) = 0
                bolRet = True
                Exit Try
            End If

            If abErrChk Then
                ' The limit applies only when the caller asks for it (Next); DispArmTokusei calls
                ' without it, so an oversized load is still displayed and stored.
                If dec_LoadValue > 99999.999 Then
                    bolRet = False
                    Exit Try
                End If
            End If

            ' The full value is kept alongside the rounded one; the label and the zero-value
            ' checks in Next use the rounded G_LoadValue.
            G_dblLoadValue = dec_LoadValue
            G_LoadValue = cls_Calc.CalcRound(dec_LoadValue, 3)


            bolRet = True

        Catch Exp As Exception
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, Exp)
            Throw Exp
        Finally
        End Try

        Return (bolRet)
    End Function


    ' ********************************************************************************
    '  Function    : 計算 ROTARY TABLE -Inertia値を確認、算定する
    '  Parameter   : in 出て来る値
    '  Returns     : 
    '  Memo        : 
    ' ********************************************************************************
    Private Function GetInertiaValue(Optional ByVal abErrChk As Boolean = False, _
                                     Optional ByVal abMsg As Boolean = False) As Boolean


        '変速機構-減速比
        Dim dec_Reduse As Decimal
        ' Computes the inertia whatever the rotation choice. Direct mode uses ratio and mechanism
        ' inertia of 0. Transmission mode needs a non-empty, non-zero reduction ratio and also
        ' reads the record's strInertia; efficiency is not used here. Boxes 17, 18 and 20 must all
        ' be numeric, otherwise the total is 0. The unrounded total goes to G_dblInertiaValue, the
        ' 3-place total to G_InertiaValue, and the mechanism inertia to G_KikouInertia.
        Dim dec_Inertia As Decimal
        Dim cls_Calc As CCalc = Nothing
        Dim clsCalcData As CCalcData = Nothing
        Dim dec_R As Decimal
        Dim arlMechanism As ArrayList = Nothing
        Dim tenStr As ctlNumberBox = Nothing
        ' Nothing for a Decimal is 0, so G_KikouInertia receives 0 unless the calculation call
        ' supplies a value.
        Dim dec_KikouInertia As Decimal = Nothing
        Dim dec_Tot As Decimal
        Dim blnDentatsu As Boolean

        Dim bolRet As Boolean

        Try
            bolRet = False
            '結果戻り値

            cls_Calc = New CCalc
            clsCalcData = CCalcData.GetInstance
            '変速機構-減速比の計算が行われていない場合、計算を行わないで
            'インデックスデーブルの場合
            '変速機構-減速比が計算されている場合
            If radDentatsu0.Checked = True Then
                'ベースマシンの場合
                blnDentatsu = False
            Else
                'インデックスデーブルの場合
                arlMechanism = clsCalcData.TransMechInfo
                If arlMechanism Is Nothing Then
                    ' As in GetLoadValue, a missing transmission record reports success and leaves
                    ' the previous inertia globals in place.
                    bolRet = True
                    Exit Try
                Else
                    If String.IsNullOrEmpty(CType(arlMechanism(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio) OrElse _
                        CType(CType(arlMechanism(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio, Decimal) = 0 Then
                        Exit Try
                    End If

                    dec_Reduse = CType(CType(arlMechanism(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio, Decimal)    '減速比
                    dec_Inertia = CType(CType(arlMechanism(0), CDefCom.REC_TRANSMISSION_MECHANISM).strInertia, Decimal)           '慣性モーメント
                    blnDentatsu = True
                End If
            End If

            If IsNumeric(TextNum17.Text) AndAlso IsNumeric(TextNum18.Text) AndAlso _
                IsNumeric(TextNum20.Text) Then

                dec_Tot = cls_Calc.CalcOMS1M10LoadInertia( _
                                        CType(TextNum17.Text, Decimal), _
                                        CType(TextNum18.Text, Decimal), _
                                        CType(TextNum20.Text, Decimal), _
                                        dec_Reduse, dec_Inertia, blnDentatsu, _
                                        dec_KikouInertia)


            Else
                dec_Tot = 0
            End If

            If abErrChk Then
                ' Range limit used only by Next; the display path stores larger totals unchecked.
                If dec_Tot > 999999999.999 Then
                    bolRet = False
                    Exit Try
                End If
            End If

            G_dblInertiaValue = dec_Tot
            G_InertiaValue = cls_Calc.CalcRound(dec_Tot, 3)
            G_KikouInertia = dec_KikouInertia
            bolRet = True

        Catch Exp As Exception
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, Exp)
            Throw Exp
        Finally
        End Try


        Return (bolRet)
    End Function

    ''' <summary>Load値の位置に背景色をセットする（エラー無し）</summary>
    Private Sub InitLoadColor()
        Try
            ' Each box returns to the normal colour unless it shows the disabled colour or the
            ' plain error colour, so only the error-focus colour is cleared here. Both reset
            ' methods cover the same six boxes.
            If Not Me.TextNum17.BackColor = CST_COLOR_UNENABLE AndAlso Not Me.TextNum17.BackColor = CST_COLOR_ERROR Then Me.TextNum17.BackColor = CST_COLOR_NORMAL
            If Not Me.TextNum18.BackColor = CST_COLOR_UNENABLE AndAlso Not Me.TextNum18.BackColor = CST_COLOR_ERROR Then Me.TextNum18.BackColor = CST_COLOR_NORMAL
            If Not Me.TextNum19.BackColor = CST_COLOR_UNENABLE AndAlso Not Me.TextNum19.BackColor = CST_COLOR_ERROR Then Me.TextNum19.BackColor = CST_COLOR_NORMAL
            If Not Me.TextNum20.BackColor = CST_COLOR_UNENABLE AndAlso Not Me.TextNum20.BackColor = CST_COLOR_ERROR Then Me.TextNum20.BackColor = CST_COLOR_NORMAL
            If Not Me.TextNum05.BackColor = CST_COLOR_UNENABLE AndAlso Not Me.TextNum05.BackColor = CST_COLOR_ERROR Then Me.TextNum05.BackColor = CST_COLOR_NORMAL
            If Not Me.TextNum04.BackColor = CST_COLOR_UNENABLE AndAlso Not Me.TextNum04.BackColor = CST_COLOR_ERROR Then Me.TextNum04.BackColor = CST_COLOR_NORMAL
        Catch ex As Exception
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        Finally
        End Try
    End Sub

    ''' <summary>Inertia値の位置に背景色をセットする（エラー無し）</summary>
    Private Sub InitInertiaColor()
        Try
            ' Same six boxes and the same rule as InitLoadColor; both are called together before
            ' each calculation.
            If Not Me.TextNum17.BackColor = CST_COLOR_UNENABLE AndAlso Not Me.TextNum17.BackColor = CST_COLOR_ERROR Then Me.TextNum17.BackColor = CST_COLOR_NORMAL
            If Not Me.TextNum18.BackColor = CST_COLOR_UNENABLE AndAlso Not Me.TextNum18.BackColor = CST_COLOR_ERROR Then Me.TextNum18.BackColor = CST_COLOR_NORMAL
            If Not Me.TextNum19.BackColor = CST_COLOR_UNENABLE AndAlso Not Me.TextNum19.BackColor = CST_COLOR_ERROR Then Me.TextNum19.BackColor = CST_COLOR_NORMAL
            If Not Me.TextNum20.BackColor = CST_COLOR_UNENABLE AndAlso Not Me.TextNum20.BackColor = CST_COLOR_ERROR Then Me.TextNum20.BackColor = CST_COLOR_NORMAL
            If Not Me.TextNum05.BackColor = CST_COLOR_UNENABLE AndAlso Not Me.TextNum05.BackColor = CST_COLOR_ERROR Then Me.TextNum05.BackColor = CST_COLOR_NORMAL
            If Not Me.TextNum04.BackColor = CST_COLOR_UNENABLE AndAlso Not Me.TextNum04.BackColor = CST_COLOR_ERROR Then Me.TextNum04.BackColor = CST_COLOR_NORMAL
        Catch ex As Exception
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        Finally
        End Try
    End Sub

    ''' <summary>Load値の位置に背景色をセットする（エラー有り）</summary>
    Private Sub ErrLoadColor()
        Try
            ' Every box not showing the disabled colour gets the error-focus colour, including
            ' read-only boxes and boxes already in the plain error colour.
            If Not Me.TextNum17.BackColor = CST_COLOR_UNENABLE Then Me.TextNum17.BackColor = CST_COLOR_ERRORFOCUS
            If Not Me.TextNum18.BackColor = CST_COLOR_UNENABLE Then Me.TextNum18.BackColor = CST_COLOR_ERRORFOCUS
            If Not Me.TextNum19.BackColor = CST_COLOR_UNENABLE Then Me.TextNum19.BackColor = CST_COLOR_ERRORFOCUS
            If Not Me.TextNum20.BackColor = CST_COLOR_UNENABLE Then Me.TextNum20.BackColor = CST_COLOR_ERRORFOCUS
            If Not Me.TextNum05.BackColor = CST_COLOR_UNENABLE Then Me.TextNum05.BackColor = CST_COLOR_ERRORFOCUS
            If Not Me.TextNum04.BackColor = CST_COLOR_UNENABLE Then Me.TextNum04.BackColor = CST_COLOR_ERRORFOCUS
        Catch ex As Exception
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        Finally
        End Try
    End Sub

    ''' <summary>Inertia値の位置に背景色をセットする（エラー有り）</summary>
    Private Sub ErrInertiaColor()
        Try
            ' Same marking as ErrLoadColor; Next uses it when the inertia step fails.
            If Not Me.TextNum17.BackColor = CST_COLOR_UNENABLE Then Me.TextNum17.BackColor = CST_COLOR_ERRORFOCUS
            If Not Me.TextNum18.BackColor = CST_COLOR_UNENABLE Then Me.TextNum18.BackColor = CST_COLOR_ERRORFOCUS
            If Not Me.TextNum19.BackColor = CST_COLOR_UNENABLE Then Me.TextNum19.BackColor = CST_COLOR_ERRORFOCUS
            If Not Me.TextNum20.BackColor = CST_COLOR_UNENABLE Then Me.TextNum20.BackColor = CST_COLOR_ERRORFOCUS
            If Not Me.TextNum05.BackColor = CST_COLOR_UNENABLE Then Me.TextNum05.BackColor = CST_COLOR_ERRORFOCUS
            If Not Me.TextNum04.BackColor = CST_COLOR_UNENABLE Then Me.TextNum04.BackColor = CST_COLOR_ERRORFOCUS
        Catch ex As Exception
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Copies each mapped box into G_Num at the same index: the trimmed text as a Double when the
    ''' box has no ErrorDescription and the text is numeric, otherwise 0. For example " 12.5 "
    ''' stores 12.5, "abc" stores 0, and a numeric text whose box carries an ErrorDescription also
    ''' stores 0. Indices without a box, such as 10 and 11, are left untouched.
    ''' </summary>
    Private Sub SetStructureData()
        Dim NumStr As ctlNumberBox = Nothing
        Try
            For intCnt As Integer = 0 To LC_TblCNT
                NumStr = textNum(intCnt)
                If Not NumStr Is Nothing Then
                    Select Case intCnt
                        Case Else
                            If String.IsNullOrEmpty(Trim(NumStr.ErrorDescription)) AndAlso IsNumeric(Trim(NumStr.Text)) Then
                                G_Num(intCnt) = CType(Trim(NumStr.Text), Double)
                            Else
                                G_Num(intCnt) = 0
                            End If
                    End Select
                End If
            Next
        Catch Exp As Exception
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, Exp)
            Throw Exp
        End Try

    End Sub

#End Region

End Class
