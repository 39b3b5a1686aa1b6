' Motor selection screen: the user narrows the candidate motors through six cascading combo boxes,
' enters a safety rate, and runs a search. The search rates every matching motor against load
' conditions held in global variables and lists it as ＯＫ or ＮＧ. Construction wires the buttons and
' captions from display definitions. Load builds the list columns for the motor type in
' G_Option(2) and restores earlier input, and the first activation may warn about the load
' conditions. SelectMotor fills lsvMotor and the parallel MotorListData array; Next looks the
' chosen row up in that array, copies its values into globals and G_OMS1S02_Param, and opens
' frmOMS1S05 modally while this form is hidden.
Imports System.IO

Public Class frmOMS1S02
    Inherits BaseForm

#Region "変数"
    ''' <summary>
    ''' Set True at the end of Load so that only the first Activated or Shown event afterwards runs
    ''' the load-condition warning; Me_Activated clears it on every call.
    ''' </summary>
    Private L_KeisyaFlg As Boolean
    ''' <summary>
    ''' Index of the last column sorted by a header click; -1 means none, so the next click on any
    ''' column starts a new sort. Reset after every search.
    ''' </summary>
    Private L_intSortOrder As Integer = -1      ' 列クリック順
    ''' <summary>
    ''' Re-entry guard for cboMotor_SelectedValueChanged: while one combo change is cascading into
    ''' the others, nested change events see True and return at once.
    ''' </summary>
    Private mbCmbSet As Boolean = False
    ''' <summary>
    ''' Sort order passed to ListViewItemComparer. Repeated clicks on the same column toggle it
    ''' between 0 and 1, and it is reset to 0 for a new column or a new search.
    ''' </summary>
    Private _SortOrder As Integer
    ''' <summary>
    ''' Form buttons in the order produced by CTabindexCompare. A button's position here is the case
    ''' number used by btnClick and btnEnter, and the record position used by SetBtnImage.
    ''' </summary>
    Private m_btnCtrl As Button()
    ''' <summary>
    ''' Button definition records, paired with m_btnCtrl by position.
    ''' </summary>
    Private m_recBtnCtrl As CDefCom.REC_BTN()
#End Region

#Region " Initialize "
    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    Public Sub New()
        MyBase.New()

        m_btnCtrl = Nothing
        m_recBtnCtrl = Nothing
        Dim clsComLib As CComLib = Nothing

        Try
            ' この呼び出しは Windows フォーム デザイナで必要です。
            InitializeComponent()

            ' For the two Chinese language modes the font of the whole form is replaced, using a
            ' different face on Windows XP than on other systems.
            If Language_Mode = LANGUAGE.Chinese_Hantai OrElse _
                Language_Mode = LANGUAGE.Chinese_Kantai Then
                clsComLib = New CComLib
                If OSVersion = OS.WindowsXP Then
                    clsComLib.SetFontName(Me, "SimHei")
                Else
                    clsComLib.SetFontName(Me, "SimSun-ExtB")
                End If
            End If

            ' メンバ変数の初期化
            Me.m_clsDispInfo = CDisplayInfo.GetInstance()
            'アイコンのセット
            If File.Exists(IO.Path.Combine(ImageFilePath, "OM.ico")) Then
                Me.Icon = New Icon(IO.Path.Combine(ImageFilePath, "OM.ico"))
            End If

            ' 初期処理
            InitInstance()
        Catch ex As Exception
            ' Any failure while building the form closes the database connection and shows and
            ' logs the error. The End statement then stops the whole application, so a constructor
            ' error never leaves a half-built form open.
            CloseDBConnection()
            MessageBox.Show(ex.Message, "OMS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            End
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' 初期処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitInstance()
        ' Order matters: SetBtnCtrl fills m_btnCtrl, which SetBtnImage and both button handlers
        ' index into. Both SetBtnImage and SetLabel read m_clsDispInfo, which the constructor
        ' assigns before this call.
        Try
            'メニュー項目の表示
            SetMenu("frmOMS1S02")

            ' ボタンコントロール設定処理を呼び出す
            SetBtnCtrl()
            SetLabel()

        Catch ex As Exception
            ' Rethrown to the constructor, whose handler logs the error and ends the application.
            Throw ex
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' ボタンコントロール設定処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetBtnCtrl()
        Dim alcCtrl As ArrayList = Nothing
        Dim intIdx As Integer
        Dim alcSort As IComparer = Nothing
        Dim clsComLib As CComLib = Nothing

        Try
            clsComLib = New CComLib()

            'ボタンコントロール配列を生成
            alcCtrl = clsComLib.GetCtrl(Me, CComLib.ENUM_CTRL_TYPE.CTRL_BTN)

            ' Bounds of Count - 1 give exactly one slot per button found; with no buttons this
            ' yields an empty array.
            ReDim m_btnCtrl(alcCtrl.Count - 1)

            ' コレクションの内容をコントロール定義体配列へコピー
            For intIdx = 0 To m_btnCtrl.Length - 1
                m_btnCtrl(intIdx) = New Button
                m_btnCtrl(intIdx) = DirectCast(alcCtrl(intIdx), Button)
            Next

            'ボタンコントロール配列をタブインデックス順にソート
            alcSort = New CTabindexCompare(0)
            ' After sorting, btnClick treats position 0 as search, 1 as Next, 2 as back and 3 as
            ' return to menu. Changing the buttons' order under this comparer therefore changes
            ' which action each button performs.
            Array.Sort(m_btnCtrl, alcSort)

            'ボタンクリックイベント定義
            For intIdx = 0 To m_btnCtrl.Length - 1
                ' Every button shares the same two handlers, which find the sender's position with
                ' Array.IndexOf.
                AddHandler m_btnCtrl(intIdx).Click, AddressOf btnClick
                AddHandler m_btnCtrl(intIdx).Enter, AddressOf btnEnter
            Next

            '画像の設定を行う
            SetBtnImage()

        Catch ex As Exception
            Throw ex
        Finally
            If alcCtrl IsNot Nothing Then
                alcCtrl = Nothing
            End If
            If alcSort IsNot Nothing Then
                alcSort = Nothing
            End If
            If clsComLib IsNot Nothing Then
                clsComLib = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' 画像の設定を行う
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetBtnImage()
        Dim alcBtn As ArrayList
        Dim intIdx As Integer
        Dim strDispName As String = String.Empty
        Dim recTexts As CDefCom.REC_LBL

        alcBtn = Nothing

        Try
            'ボタン情報取得
            alcBtn = m_clsDispInfo.GetBtn("frmOMS1S02")

            ' Records are paired with buttons by position: record i captions m_btnCtrl(i). The
            ' definition list must therefore hold no more entries than the form has buttons, or
            ' indexing m_btnCtrl fails.
            For intIdx = 0 To alcBtn.Count - 1

                'ボタンコントロール定義体配列をサイズ変更
                If intIdx = 0 Then
                    ' The array grows by one slot per pass; the plain ReDim on the first pass
                    ' discards any records left from an earlier call.
                    ReDim m_recBtnCtrl(intIdx)
                Else
                    ReDim Preserve m_recBtnCtrl(intIdx)
                End If

                With m_recBtnCtrl(intIdx)
                    .strNum = DirectCast(alcBtn(intIdx), CDefCom.REC_BTN).strNum
                    .strImageName = String.Empty
                    .strDispName = DirectCast(alcBtn(intIdx), CDefCom.REC_BTN).strDispName
                    .strBtnName = m_btnCtrl(intIdx).Name
                    .intBtnIdx = intIdx
                    .intImageIdx = -1
                End With

            Next

            'ボタンの表示名称を設定
            For intIdx = 0 To m_recBtnCtrl.Length - 1
                ' Captions are applied in a second pass over the finished record array.
                m_btnCtrl(intIdx).Text = m_recBtnCtrl(intIdx).strDispName
            Next

        Catch ex As Exception
            Throw ex
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' ラベル設定処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetLabel()
        Dim alcLbl As ArrayList
        Dim intIdx As Integer
        Dim strDispName As String = String.Empty
        Dim recTexts As CDefCom.REC_LBL

        alcLbl = Nothing

        Try

            'ラベル
            alcLbl = m_clsDispInfo.GetLbl("frmOMS1S02", "ラベル")

            ' Each label definition is routed by its strNum to one control; codes with no matching
            ' Case are ignored, so a caption appears only if its number is listed here.
            For intIdx = 0 To alcLbl.Count - 1
                'ラベル定義体構造体から画面表示名称を取得
                strDispName = DirectCast(alcLbl(intIdx), CDefCom.REC_LBL).strDispName
                Select Case DirectCast(alcLbl(intIdx), CDefCom.REC_LBL).strNum

                    Case "502"
                        Label12.Text = strDispName
                    Case "503"
                        lblMeisaiEx.Text = strDispName
                    Case "504"
                        Label13.Text = strDispName
                    Case "505"
                        Label6.Text = strDispName
                    Case "506"
                        Label15.Text = strDispName
                    Case "507"
                        Label7.Text = strDispName
                    Case "508"
                        Label16.Text = strDispName
                    Case "509"
                        Label8.Text = strDispName
                    Case "510"
                        Label17.Text = strDispName
                    Case "511"
                        Label2.Text = strDispName
                    Case "512"
                        Label18.Text = strDispName
                    Case "513"
                        Label1.Text = strDispName
                    Case "514"
                        Label3.Text = strDispName
                    Case "515"
                        Label4.Text = strDispName
                    Case "516"
                        Label19.Text = strDispName
                    Case "517"
                        Label5.Text = strDispName
                    Case "518"
                        Label14.Text = strDispName
                End Select
            Next

            alcLbl = Nothing

            'グループボックス
            alcLbl = m_clsDispInfo.GetLbl("frmOMS1S02", "グループボックス")
            For intIdx = 0 To alcLbl.Count - 1
                'ラベル定義体構造体から画面表示名称を取得
                strDispName = DirectCast(alcLbl(intIdx), CDefCom.REC_LBL).strDispName
                Select Case DirectCast(alcLbl(intIdx), CDefCom.REC_LBL).strNum
                    Case "500"
                        Me.grpMotor.Text = strDispName
                    Case "501"
                        Me.grpBunrui.Text = strDispName
                End Select
            Next

        Catch ex As Exception
            Throw ex
        Finally
        End Try

    End Sub

    ''' <summary>
    ''' Load イベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Me_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim frmOMS1S05 As frmOMS1S05
        ApEndConfirmDelData = True

        '回転速度
        If Math.Round(G_Rpm, 2) >= 10000 Then
            lbRPM.Text = "####.##"
        Else
            lbRPM.Text = CStr(Math.Round(G_Rpm, 2))
        End If

        '負荷トルク
        lbLoad.Text = CStr(G_LoadValue)

        '負荷イナーシャ
        lbInertia.Text = CStr(G_InertiaValue)
        ' Clear removes the columns as well as the items, so the list starts with no columns
        ' before the layout below is added.
        lsvMotor.Clear()

        'ﾘｽﾄﾋﾞｭｰの選定条件の列タイトル表示
        Select Case G_Option(2)
            Case BRUSHLESS
                SelListViewBR() '位置
            Case STEPPING
                SelListViewST() '速度
            Case SABO
                SelListViewSV() 'サーボ
        End Select

        ' The safety rate starts from G_DefaultSafe; the restore below may replace it with the
        ' value saved on an earlier visit.
        txtSafe.Value = CDec(G_DefaultSafe)

        ' Next stays disabled until lsvMotor_ItemSelectionChanged sees a selected row.
        btnNext.Enabled = False

        ' On the first visit there is nothing to restore, so the flag is only raised. On every
        ' later load, the combos and safety rate saved by InputSave are restored.
        If G_blnRestoreFlg Then
            '再読込時の場合

            InputRestore()
        Else
            G_blnRestoreFlg = True
        End If


        ' Search is enabled only when the five filter combos all have a selection, and also the
        ' cable combo when it is enabled. cboMotor_SelectedValueChanged applies the same rule
        ' after each change.
        If cboMotor(5).Enabled Then
            If cboMotor(0).SelectedIndex > -1 AndAlso cboMotor(1).SelectedIndex > -1 AndAlso cboMotor(2).SelectedIndex > -1 AndAlso cboMotor(3).SelectedIndex > -1 _
             AndAlso cboMotor(4).SelectedIndex > -1 AndAlso cboMotor(5).SelectedIndex > -1 Then
                btnSelect.Enabled = True
            Else
                btnSelect.Enabled = False
            End If
        Else
            If cboMotor(0).SelectedIndex > -1 AndAlso cboMotor(1).SelectedIndex > -1 AndAlso cboMotor(2).SelectedIndex > -1 AndAlso cboMotor(3).SelectedIndex > -1 _
             AndAlso cboMotor(4).SelectedIndex > -1 Then
                btnSelect.Enabled = True
            Else
                btnSelect.Enabled = False
            End If
        End If

        L_KeisyaFlg = True

        ' The results screen opens modally from inside Load. If it asks for the menu, this form
        ' closes without ever being shown; if the application is exiting, the form is only hidden.
        If ShowOnReadCSV Then
            L_KeisyaFlg = False
            frmOMS1S05 = New frmOMS1S05
            frmOMS1S05.ShowDialog()
            frmOMS1S05.Dispose()
            If BackMenu = True Then
                Me.Visible = False
                ApplicationEnd = False 'メニューに戻る場合は左下の画像の移動を許可しない
                Me.Close()
                Exit Sub
            End If
            If ApplicationExiting = True Then
                Me.Visible = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Activated Eventを使って、表示時に処理を行うように変更
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Me_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated, Me.Shown
        Dim bDispMsg As Boolean = False
        ' Activated fires on every activation (and not at all without a window manager, hence
        ' Shown). The flag limits the check to the first of these after Load and is cleared at
        ' once. When Load opened the results screen directly (ShowOnReadCSV), the check is skipped.
        If L_KeisyaFlg = True Then
            ' A warning is due when the structure's entry in G_Num is non-zero (entry 8 for
            ' GC_Screw and GC_Rack, entry 9 for GC_Belt, GC_Roll and GC_Car). GC_Manual always
            ' warns, and any other structure never does.
            Select Case G_Structure
                Case GC_Screw
                    If G_Num(8) = 0 Then
                    Else
                        bDispMsg = True
                    End If
                Case GC_Belt
                    If G_Num(9) = 0 Then
                    Else
                        bDispMsg = True
                    End If
                Case GC_Rack
                    If G_Num(8) = 0 Then
                    Else
                        bDispMsg = True
                    End If
                Case GC_Roll
                    If G_Num(9) = 0 Then
                    Else
                        bDispMsg = True
                    End If
                Case GC_Car
                    If G_Num(9) = 0 Then
                    Else
                        bDispMsg = True
                    End If
                Case GC_Manual
                    bDispMsg = True
            End Select
        End If
        L_KeisyaFlg = False

        ' DoEvents on each side of the message processes pending window messages around the modal
        ' box. Stepping motors get ERR1005, and all other types get ERR1006.
        If bDispMsg = True Then
            Application.DoEvents()
            If G_Option(2) = STEPPING Then
                '速度の場合
                MsgBox("ERR1005", ProgramNm)
            Else
                MsgBox("ERR1006", ProgramNm)
            End If
            Application.DoEvents()
        End If
    End Sub

    ''' <summary>
    ''' リストビュー選定(位置)
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SelListViewBR()
        Try
            ' Nine columns matching the non-stepping row from SelectMotor: part number, verdict,
            ' load safety, usage-torque ratio, effective safety, allowable inertia, max speed,
            ' mount angle, and a zero-width column.
            lsvMotor.Columns.Add(G_MotorListTitle(0), 243, HorizontalAlignment.Center)
            lsvMotor.Columns.Add(G_MotorListTitle(1), 78, HorizontalAlignment.Center)
            lsvMotor.Columns.Add(G_MotorListTitle(2), 100, HorizontalAlignment.Center)
            lsvMotor.Columns.Add(G_MotorListTitle(4), 110, HorizontalAlignment.Center)
            lsvMotor.Columns.Add(G_MotorListTitle(5), 110, HorizontalAlignment.Center)
            lsvMotor.Columns.Add(G_MotorListTitle(6), 142, HorizontalAlignment.Center)
            lsvMotor.Columns.Add(G_MotorListTitle(9), 110, HorizontalAlignment.Center)
            lsvMotor.Columns.Add(G_MotorListTitle(10), 75, HorizontalAlignment.Center)
            ' Zero-width column that receives the load safety as a plain number;
            ' lsvMotor_ColumnClick sorts on it when column 2 is clicked.
            lsvMotor.Columns.Add(String.Empty, 0, HorizontalAlignment.Center)

        Catch ex As Exception
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        Finally
        End Try

    End Sub

    ''' <summary>
    ''' リストビュー選定(速度)
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SelListViewST()
        Try
            ' Seven columns for stepping rows: part number, verdict, safety, inertia ratio,
            ' acceleration rate, max speed and mount angle. SelectMotor still appends an eighth
            ' subitem, which has no column here and is not displayed.
            lsvMotor.Columns.Add(G_MotorListTitle(0), 328, HorizontalAlignment.Center)
            lsvMotor.Columns.Add(G_MotorListTitle(1), 100, HorizontalAlignment.Center)
            lsvMotor.Columns.Add(G_MotorListTitle(3), 75, HorizontalAlignment.Center)
            lsvMotor.Columns.Add(G_MotorListTitle(7), 130, HorizontalAlignment.Center)
            lsvMotor.Columns.Add(G_MotorListTitle(8), 130, HorizontalAlignment.Center)
            lsvMotor.Columns.Add(G_MotorListTitle(9), 130, HorizontalAlignment.Center)
            lsvMotor.Columns.Add(G_MotorListTitle(10), 75, HorizontalAlignment.Center)

        Catch ex As Exception
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' リストビュー選定(サーボ)
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SelListViewSV()
        Try
            ' Same layout as SelListViewBR, since SelectMotor builds the same row for every
            ' non-stepping type.
            lsvMotor.Columns.Add(G_MotorListTitle(0), 243, HorizontalAlignment.Center)
            lsvMotor.Columns.Add(G_MotorListTitle(1), 78, HorizontalAlignment.Center)
            lsvMotor.Columns.Add(G_MotorListTitle(2), 100, HorizontalAlignment.Center)
            lsvMotor.Columns.Add(G_MotorListTitle(4), 110, HorizontalAlignment.Center)
            lsvMotor.Columns.Add(G_MotorListTitle(5), 110, HorizontalAlignment.Center)
            lsvMotor.Columns.Add(G_MotorListTitle(6), 142, HorizontalAlignment.Center)
            lsvMotor.Columns.Add(G_MotorListTitle(9), 110, HorizontalAlignment.Center)
            lsvMotor.Columns.Add(G_MotorListTitle(10), 75, HorizontalAlignment.Center)
            lsvMotor.Columns.Add(String.Empty, 0, HorizontalAlignment.Center)

        Catch ex As Exception
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        Finally
        End Try
    End Sub
#End Region

#Region " フレームイベント定義 "

    ''' <summary>
    ''' ボタンクリック時の処理
    ''' </summary>
    ''' <param name="sender">オブジェクト</param>
    ''' <param name="e">イベント引数</param>
    ''' <remarks></remarks>
    Private Sub btnClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' The sender's position in the sorted m_btnCtrl decides the action; a sender not in
            ' the array gives -1 and matches no case.
            Dim Idx As Integer = Array.IndexOf(m_btnCtrl, sender)
            Dim frmOMS1S05 As frmOMS1S05
            Dim rpt As Report
            Dim lup As Integer

            Select Case Idx
                Case 0 'モータサーチ
                    '=====motor search click common=====
                    SelectMotor()
                    btnNext.Enabled = False
                    ' G_SafeRate is assigned only after the search, so the comparisons inside
                    ' SelectMotor use the value stored earlier, normally by txtSafe_Validating.
                    G_SafeRate = CSng(txtSafe.Value)
                    If lsvMotor.Items.Count = 0 Then
                        MsgBox("ERR1001", ProgramNm)
                        lblMeisaiCnt.Text = String.Empty
                    Else
                        SetStatusMessage("STS0026")
                        lblMeisaiCnt.Text = lsvMotor.Items.Count.ToString
                    End If

                    L_intSortOrder = -1
                    _SortOrder = 0

                Case 3
                    ' Answering No to the ERR2003 prompt leaves the form open. Otherwise nothing
                    ' is saved, and BackMenu is raised before closing.
                    If MsgBox("ERR2003", ProgramNm) = System.Windows.Forms.DialogResult.No Then
                        Exit Sub
                    End If

                    BackMenu = True 'メニューに戻る場合はFlagをﾊﾟｽ
                    ApplicationEnd = False 'メニューに戻る場合は左下の画像の移動を許可しない
                    Me.Close()
                    Exit Sub

                ' Back saves the current filters and safety rate so the next load of this screen
                ' can restore them, then closes without raising BackMenu.
                Case 2  '戻る

                    '入力結果を格納（再読み込み用）
                    InputSave()

                    ApplicationEnd = False 'メニューに戻る場合は左下の画像の移動を許可しない
                    Me.Close()

                Case 1  '次へボタン
                    ' Ignored on an empty list. The code below reads SelectedItems(0), so it
                    ' relies on a selected row; the button is enabled only while one exists.
                    If lsvMotor.Items.Count = 0 Then
                        Exit Sub
                    End If

                    '入力結果を格納（再読み込み用）
                    InputSave()

                    With G_OMS1S02_Param
                        '商品名
                        G_OMS1S02_Param.strMotorName = lsvMotor.SelectedItems(0).SubItems(0).Text
                    End With

                    ' The globals assigned here were overwritten for every row during SelectMotor,
                    ' so after a search they hold the last row's values. This lookup restores the
                    ' values of the row actually chosen and stops at the first matching part
                    ' number.
                    For lup = 0 To MotorListData.Length - 1
                        If MotorListData(lup).strHinban.Equals(G_OMS1S02_Param.strMotorName) Then
                            G_MaxSyunjiTorque = MotorListData(lup).decRPMMaxTorque '瞬時最大使用トルク
                            G_MaxTeikakuTorque = MotorListData(lup).decRPMTorque '定格連続使用トルク
                            G_decAccelTorque = MotorListData(lup).decAccelTorque '加速トルク
                            G_decSyoyouTorque = MotorListData(lup).decSyoyouTorque '通常使用トルク
                            G_decTrms = MotorListData(lup).decTrms 'トータル実効トルク
                            G_PulsNum = MotorListData(lup).decPulsNum 'モータ軸における必要パルス数
                            G_PulsVelocity = MotorListData(lup).decPulsVelocity 'モータ軸におけるマイクロステップ動作周波数
                            G_AccelRate = MotorListData(lup).decAccelRate '許容加減速レート

                            G_OMS1S02_Param.strOrgName = MotorListData(lup).strMotorHinban

                            G_OMS1S02_Param.strSelRstl = lsvMotor.SelectedItems(0).SubItems(1).Text
                            G_OMS1S02_Param.strSeriseName = MotorListData(lup).strSeriseName
                            G_OMS1S02_Param.strVoltName = MotorListData(lup).strVoltName
                            G_OMS1S02_Param.strDrvTypeName = MotorListData(lup).strDrvTypeName
                            G_OMS1S02_Param.strGiyaName = MotorListData(lup).strGiyaName
                            G_OMS1S02_Param.strElectBrakeName = MotorListData(lup).strElectBrakeName

                            ' Subitem positions differ by motor type and must follow the row
                            ' SelectMotor built. Stepping: 2 safety, 3 inertia ratio, 4
                            ' acceleration rate or '-'. Others: 2 load safety or '***', 3
                            ' usage-torque ratio, 4 effective safety, 5 allowable inertia. Decimal
                            ' fields set to Nothing hold 0.
                            If G_Option(2) = STEPPING Then
                                G_OMS1S02_Param.decLoadSafety = Nothing
                                G_OMS1S02_Param.decSafety = CDec(lsvMotor.SelectedItems(0).SubItems(2).Text)
                                G_OMS1S02_Param.decMaxSafety = Nothing
                                G_OMS1S02_Param.decEffectSafety = Nothing
                                G_OMS1S02_Param.decAllowMoment = Nothing
                                G_OMS1S02_Param.decRotorInertia = CDec(lsvMotor.SelectedItems(0).SubItems(3).Text)
                                G_decRotor = G_OMS1S02_Param.decRotorInertia

                                ' The acceleration rate column shows '-' when G_Option(7) is not
                                ' 0, so it is converted only when numeric.
                                If IsNumeric(lsvMotor.SelectedItems(0).SubItems(4).Text) Then

                                    G_OMS1S02_Param.decAccelRate = CDec(lsvMotor.SelectedItems(0).SubItems(4).Text)
                                Else

                                    G_OMS1S02_Param.decAccelRate = Nothing
                                End If
                            Else
                                ' '***' marks a zero load torque, for which SelectMotor computes
                                ' no load safety.
                                If lsvMotor.SelectedItems(0).SubItems(2).Text.Trim.Equals("***") Then
                                    G_OMS1S02_Param.decLoadSafety = Nothing
                                Else
                                    G_OMS1S02_Param.decLoadSafety = CDec(lsvMotor.SelectedItems(0).SubItems(2).Text)
                                End If

                                G_OMS1S02_Param.decSafety = Nothing
                                G_OMS1S02_Param.decMaxSafety = CDec(lsvMotor.SelectedItems(0).SubItems(3).Text)
                                G_OMS1S02_Param.decEffectSafety = CDec(lsvMotor.SelectedItems(0).SubItems(4).Text)
                                G_OMS1S02_Param.decAllowMoment = CDec(lsvMotor.SelectedItems(0).SubItems(5).Text)
                                G_OMS1S02_Param.decRotorInertia = Nothing
                                G_decRotor = Nothing
                                G_OMS1S02_Param.decAccelRate = Nothing
                            End If

                            ' For non-stepping rows, max speed and mount angle sit one position
                            ' further right because of their extra allowable-inertia column.
                            If G_Option(2) = STEPPING Then
                                G_OMS1S02_Param.decMaxSpeed = CDec(lsvMotor.SelectedItems(0).SubItems(5).Text)
                                G_OMS1S02_Param.strMountAngle = lsvMotor.SelectedItems(0).SubItems(6).Text
                            Else
                                G_OMS1S02_Param.decMaxSpeed = CDec(lsvMotor.SelectedItems(0).SubItems(6).Text)
                                G_OMS1S02_Param.strMountAngle = lsvMotor.SelectedItems(0).SubItems(7).Text
                            End If
                            G_OMS1S02_Param.intCable = MotorListData(lup).intCableUmu
                            G_OMS1S02_Param.decCableLen = MotorListData(lup).decCableLen

                            ' Per-check results copied from the search: the St flags come from the
                            ' stepping checks, and the Sv flags come from the checks for the other
                            ' types.
                            G_OMS1S02_Param.blnStSafety = MotorListData(lup).blnStSafety
                            G_OMS1S02_Param.blnStInertia = MotorListData(lup).blnStInertia
                            G_OMS1S02_Param.blnStAcceleration = MotorListData(lup).blnStAcceleration

                            G_OMS1S02_Param.blnSvInertia = MotorListData(lup).blnSvInertia
                            G_OMS1S02_Param.blnSvLoadSafety = MotorListData(lup).blnSvLoadSafety
                            G_OMS1S02_Param.blnSvEffectLoadSafety = MotorListData(lup).blnSvEffectLoadSafety
                            G_OMS1S02_Param.blnSvMaxLoadSafety = MotorListData(lup).blnSvMaxLoadSafety
                            G_OMS1S02_Param.blnMaxSpeed = MotorListData(lup).blnMaxSpeed

                            Exit For
                        End If
                    Next

                    ' The report job is created under a wait cursor before the results screen
                    ' opens. This form stays hidden while frmOMS1S05 is open modally.
                    Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
                    rpt = New Report()
                    rpt.Create(Report.OutJob.CnFileOutJob)
                    frmOMS1S05 = New frmOMS1S05
                    frmOMS1S05.Initialize()
                    Me.Visible = False
                    Me.Cursor = System.Windows.Forms.Cursors.Default

                    frmOMS1S05.ShowDialog()

                    frmOMS1S05.Dispose()

                    ' When the results screen raises BackMenu, this form closes too. Otherwise it
                    ' reappears with focus on the list, unless the application is exiting.
                    If BackMenu = True Then
                        ApplicationEnd = False 'メニューに戻る場合は左下の画像の移動を許可しない
                        Me.Close()
                        Exit Sub
                    End If
                    If ApplicationExiting = False Then
                        '他のｱﾌﾟﾘを動かすのでVisibleは常にTrueとする。
                        Me.Visible = True
                        lsvMotor.Focus()
                    End If
            End Select

        Catch ex As Exception
            ' Errors are shown and logged but not rethrown, so the form stays open after a failed
            ' action.
            MessageBox.Show(ex.Message, "OMS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' フォーカス取得時の処理
    ''' </summary>
    ''' <param name="sender">オブジェクト</param>
    ''' <param name="e">イベント引数</param>
    ''' <remarks></remarks>
    Private Sub btnEnter(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Idx As Integer = Array.IndexOf(m_btnCtrl, sender)

        Try
            ' Only the search button has a focus message, shown only when results exist; the other
            ' positions do nothing.
            Select Case Idx
                Case 0
                    If lsvMotor.Items.Count = 0 Then
                    Else
                        SetStatusMessage("STS0026")
                    End If
                Case 1
                Case 2
                Case 3
                Case 4
            End Select

        Catch ex As Exception
            MessageBox.Show(ex.Message, "OMS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' ｺﾝﾎﾞﾎﾞﾝｸｽの値が変更時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cboMotor_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMotor00.SelectedValueChanged, _
   cboMotor01.SelectedValueChanged, cboMotor02.SelectedValueChanged, cboMotor03.SelectedValueChanged, cboMotor04.SelectedValueChanged, _
   cboMotor05.SelectedValueChanged
        Dim intIdx As Integer
        Dim drRow As DataRow = Nothing
        Try
            ' Initialize on a dependent combo can raise this same event. The flag makes those
            ' nested calls return, so one user change runs the cascade once; it is cleared at the
            ' end and in the error handler.
            If mbCmbSet Then
                Exit Sub
            Else
                mbCmbSet = True
            End If
            ' intIdx here follows the control names, not the cboMotor positions used elsewhere.
            If sender Is cboMotor00 Then
                intIdx = 0
            ElseIf sender Is cboMotor01 Then
                intIdx = 1
            ElseIf sender Is cboMotor02 Then
                intIdx = 2
            ElseIf sender Is cboMotor03 Then
                intIdx = 3
            ElseIf sender Is cboMotor04 Then
                intIdx = 4
            ElseIf sender Is cboMotor05 Then
                intIdx = 5
            End If

            'ｺﾝﾎﾞﾎﾞｯｸｽの価値をすべて返す
            Select Case intIdx
                Case 0 'シリーズ→ギヤ種類
                    cboMotor02.Series = cboMotor00.Value
                    cboMotor02.Gear = String.Empty
                    cboMotor02.ElectroBrake = String.Empty

                    cboMotor03.Series = cboMotor00.Value
                    cboMotor03.Gear = String.Empty
                    cboMotor03.ElectroBrake = String.Empty

                    cboMotor05.Series = cboMotor00.Value
                    cboMotor05.Gear = String.Empty
                    cboMotor05.ElectroBrake = String.Empty

                    cboMotor02.Initialize()
                    cboMotor03.Initialize()
                    cboMotor05.Initialize()

                Case 1 '電圧→ドライバタイプ　→シリーズ　→ギヤ　
                    cboMotor04.Voltage = cboMotor01.Value
                    cboMotor04.DriverType = String.Empty
                    cboMotor04.Series = String.Empty
                    cboMotor04.Gear = String.Empty
                    cboMotor04.ElectroBrake = String.Empty

                    cboMotor00.Voltage = cboMotor01.Value
                    cboMotor00.DriverType = String.Empty
                    cboMotor00.Series = String.Empty
                    cboMotor00.Gear = String.Empty
                    cboMotor00.ElectroBrake = String.Empty

                    cboMotor02.Voltage = cboMotor01.Value
                    cboMotor02.DriverType = String.Empty
                    cboMotor02.Series = String.Empty
                    cboMotor02.Gear = String.Empty
                    cboMotor02.ElectroBrake = String.Empty

                    cboMotor03.Voltage = cboMotor01.Value
                    cboMotor03.DriverType = String.Empty
                    cboMotor03.Series = String.Empty
                    cboMotor03.Gear = String.Empty
                    cboMotor03.ElectroBrake = String.Empty

                    cboMotor05.Voltage = cboMotor01.Value
                    cboMotor05.DriverType = String.Empty
                    cboMotor05.Series = String.Empty
                    cboMotor05.Gear = String.Empty
                    cboMotor05.ElectroBrake = String.Empty

                    cboMotor04.Initialize()
                    cboMotor00.Initialize()
                    cboMotor02.Initialize()
                    cboMotor03.Initialize()
                    cboMotor05.Initialize()

                Case 2 'ギヤタイプ →電磁B
                    cboMotor03.Gear = cboMotor02.Value
                    cboMotor03.ElectroBrake = String.Empty

                    cboMotor05.Gear = cboMotor02.Value
                    cboMotor05.ElectroBrake = String.Empty

                    cboMotor03.Initialize()
                    cboMotor05.Initialize()
                Case 3
                    cboMotor05.ElectroBrake = cboMotor03.Value
                    cboMotor05.Initialize()
                Case 4 ' ドライバタイプ →シリーズ　→ギヤ
                    cboMotor00.DriverType = cboMotor04.Value
                    cboMotor00.Series = String.Empty
                    cboMotor00.Gear = String.Empty
                    cboMotor00.ElectroBrake = String.Empty

                    cboMotor02.DriverType = cboMotor04.Value
                    cboMotor02.Series = String.Empty
                    cboMotor02.Gear = String.Empty
                    cboMotor02.ElectroBrake = String.Empty

                    cboMotor03.DriverType = cboMotor04.Value
                    cboMotor03.Series = String.Empty
                    cboMotor03.Gear = String.Empty
                    cboMotor03.ElectroBrake = String.Empty

                    cboMotor05.DriverType = cboMotor04.Value
                    cboMotor05.Series = String.Empty
                    cboMotor05.Gear = String.Empty
                    cboMotor05.ElectroBrake = String.Empty

                    cboMotor00.Initialize()
                    cboMotor02.Initialize()
                    cboMotor03.Initialize()
                    cboMotor05.Initialize()
            End Select

            ' The cable combo is available only when both the series and gear combos have a
            ' selection past their first entry and the chosen series row has ケーブル有無 = "1". In
            ' every other case the combo is cleared and disabled together with its label, Label19.
            If cboMotor(2).SelectedIndex = 0 OrElse cboMotor(3).SelectedIndex = 0 Then
                cboMotor(5).SelectedIndex = -1
                cboMotor(5).Enabled = False
                Label19.Enabled = False
            ElseIf cboMotor(2).SelectedIndex >= 0 AndAlso cboMotor(3).SelectedIndex >= 0 Then
                drRow = GetM_SERIES(cboMotor00.Value)
                If drRow IsNot Nothing Then
                    If DataConverter.GetDbString(drRow("ケーブル有無")).Equals("1") Then
                        cboMotor(5).Enabled = True
                        Label19.Enabled = True
                    Else
                        cboMotor(5).SelectedIndex = -1
                        cboMotor(5).Enabled = False
                        Label19.Enabled = False
                    End If
                Else
                    cboMotor(5).SelectedIndex = -1
                    cboMotor(5).Enabled = False
                    Label19.Enabled = False
                End If

            Else
                cboMotor(5).SelectedIndex = -1
                cboMotor(5).Enabled = False
                Label19.Enabled = False
            End If

            ' Same enabling rule as in Load: the cable combo counts only while it is enabled.
            If cboMotor(5).Enabled Then
                If cboMotor(0).SelectedIndex > -1 AndAlso cboMotor(1).SelectedIndex > -1 AndAlso cboMotor(2).SelectedIndex > -1 AndAlso cboMotor(3).SelectedIndex > -1 _
                 AndAlso cboMotor(4).SelectedIndex > -1 AndAlso cboMotor(5).SelectedIndex > -1 Then
                    btnSelect.Enabled = True
                Else
                    btnSelect.Enabled = False
                End If
            Else
                If cboMotor(0).SelectedIndex > -1 AndAlso cboMotor(1).SelectedIndex > -1 AndAlso cboMotor(2).SelectedIndex > -1 AndAlso cboMotor(3).SelectedIndex > -1 _
                 AndAlso cboMotor(4).SelectedIndex > -1 Then
                    btnSelect.Enabled = True
                Else
                    btnSelect.Enabled = False
                End If
            End If
            ' Any filter change makes the previous results stale, so the list, the count and Next
            ' are reset.
            lsvMotor.Items.Clear()

            lblMeisaiCnt.Text = String.Empty
            btnNext.Enabled = False

            ' When the series is past the first entry, the overview text and image of that series
            ' are shown. The series row fetched for the cable check is reused when available.
            If cboMotor00.SelectedIndex > 0 Then
                If drRow Is Nothing Then
                    drRow = GetM_SERIES(cboMotor00.Value)
                End If

                If Not (drRow Is Nothing) Then
                    lblMotor.Text = DataConverter.GetDbString(drRow("概要"))

                    If drRow("概要イメージ") IsNot DBNull.Value Then
                        If File.Exists(Path.Combine(ImageFilePath, CStr(drRow("概要イメージ")))) Then
                            ' The new image is assigned before the old one is disposed, so the
                            ' PictureBox never holds a disposed image.
                            Dim imgOld As Image = picMotor.Image
                            picMotor.Image = Image.FromFile(Path.Combine(ImageFilePath, CStr(drRow("概要イメージ"))))
                            If imgOld IsNot Nothing Then imgOld.Dispose()
                            picMotor.Visible = True
                        Else
                            picMotor.Image = Nothing
                        End If
                    Else
                        picMotor.Image = Nothing
                    End If
                Else
                    lblMotor.Text = String.Empty
                    picMotor.Visible = False
                    picMotor.Image = Nothing
                End If
            Else
                lblMotor.Text = String.Empty
                picMotor.Visible = False
                picMotor.Image = Nothing
            End If
            ' Clearing the guard here lets the next user change cascade again.
            mbCmbSet = False
        Catch ex As Exception
            MessageBox.Show(ex.Message, "OMS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            mbCmbSet = False
        Finally
        End Try
    End Sub

    Private Sub txtSafe_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSafe.Enter
        ' Shows the status hint for the safety rate whenever the field gains focus.
        SetStatusMessage("STS_R0085")
    End Sub

    Private Sub txtSafe_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSafe.KeyPress
        ' Only digits, '.', Backspace and line feed get through; every other key is marked handled
        ' and dropped.
        If (e.KeyChar < "0"c Or e.KeyChar > "9"c) And Not (e.KeyChar = "."c) And Not (e.KeyChar = vbBack) And Not (e.KeyChar = vbLf) Then
            e.Handled = True
        End If
    End Sub

    'V1.18 2010/12/22
    Private Sub txtSafe_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSafe.ValueChanged
        ' A new safety rate makes the listed verdicts stale, so the list is emptied and Next is
        ' disabled.
        btnNext.Enabled = False
        lsvMotor.Items.Clear()
    End Sub

    Private Sub txtSafe_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtSafe.Validating
        ' Values strictly between 9999.9 and 10000 are pulled down to 9999.9; for example, 9999.95
        ' becomes 9999.9, while 10000 itself is left alone. The rate for the search is then taken
        ' from the text.
        If txtSafe.Value < 10000 And txtSafe.Value > 9999.9 Then
            txtSafe.Value = CDec(9999.9)
        End If
        G_SafeRate = CSng(CDec(txtSafe.Text))
    End Sub


    Private Sub lsvMotor_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lsvMotor.ColumnClick
        ' An empty list has nothing to sort.
        If lsvMotor.Items.Count = 0 Then
            Return
        End If
        ' A second click on the same column flips _SortOrder between 0 and 1; a click on another
        ' column starts that column at 0.
        If L_intSortOrder = e.Column Then
            If _SortOrder = 0 Then _SortOrder = 1 Else _SortOrder = 0
        Else
            L_intSortOrder = e.Column
            _SortOrder = 0
        End If
        '取付角カラムのバグ対応
        Select Case G_Option(2)
            Case BRUSHLESS, SABO
                If e.Column = 2 Then
                    lsvMotor.ListViewItemSorter = New ListViewItemComparer(8, _SortOrder)
                Else
                    lsvMotor.ListViewItemSorter = New ListViewItemComparer(e.Column, _SortOrder)
                End If
            Case STEPPING
                lsvMotor.ListViewItemSorter = New ListViewItemComparer(e.Column, _SortOrder)
        End Select
    End Sub

    Private Sub lsvMotor_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lsvMotor.DoubleClick
        If lsvMotor.Items.Count = 0 Then
            Return
        End If

        ' Double-clicking a selected row acts as a click on Next.
        If lsvMotor.SelectedItems.Count <> 0 Then
            btnNext.PerformClick()
        End If
    End Sub

    Private Sub lsvMotor_ItemSelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles lsvMotor.ItemSelectionChanged
        If lsvMotor.Items.Count = 0 Then
            Return
        End If

        ' Next is usable only while a row is selected; deselecting disables it again.
        If lsvMotor.SelectedItems.Count <> 0 Then
            btnNext.Enabled = True
        Else
            btnNext.Enabled = False
        End If
    End Sub

    Private Sub lsvMotor_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lsvMotor.KeyDown

        Select Case e.KeyCode

            Case Keys.Enter '"[Enter]"
                ' On an empty list Enter moves focus instead, backwards when Shift is held, and
                ' MoveFocus's result decides whether the key counts as handled.
                If lsvMotor.Items.Count = 0 Then
                    If Not e.Shift Then
                        e.Handled = MoveFocus(True)
                    Else
                        e.Handled = MoveFocus(False)
                    End If

                    Return
                End If

                ' With a row selected, Enter acts as a click on Next.
                If lsvMotor.SelectedItems.Count <> 0 Then
                    btnNext.PerformClick()
                End If

        End Select

    End Sub


    Private Sub lsvMotor_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lsvMotor.SelectedIndexChanged
        Dim lup As Integer
        Dim drRow As DataRow = Nothing

        Try
            If lsvMotor.SelectedItems.Count = 0 Then
                Return
            End If

            ' When the series combo is on its first entry, the overview comes from the selected
            ' row's own series. The previous image is disposed, MotorListData is searched by part
            ' number, and that series' text and image are shown. Every branch after a match leaves
            ' the loop.
            If cboMotor00.SelectedIndex = 0 Then
                lblMotor.Text = String.Empty
                picMotor.Visible = False
                Dim imgPrev As Image = picMotor.Image
                picMotor.Image = Nothing
                If imgPrev IsNot Nothing Then imgPrev.Dispose()

                For lup = 0 To MotorListData.Length - 1
                    If MotorListData(lup).strHinban.Equals(lsvMotor.SelectedItems(0).SubItems(0).Text) Then
                        '選択中のアイテムと一致したとき

                        drRow = GetM_SERIES(MotorListData(lup).strSerise)

                        If Not (drRow Is Nothing) Then
                            lblMotor.Text = DataConverter.GetDbString(drRow("概要"))

                            If drRow("概要イメージ") IsNot DBNull.Value Then
                                If File.Exists(Path.Combine(ImageFilePath, CStr(drRow("概要イメージ")))) Then
                                    picMotor.Image = Image.FromFile(Path.Combine(ImageFilePath, CStr(drRow("概要イメージ"))))
                                    picMotor.Visible = True
                                    Exit For
                                Else
                                    '画像無し
                                    Exit For
                                End If
                            Else
                                '画像無し
                                Exit For
                            End If
                        Else
                            '詳細情報無し
                            Exit For
                        End If
                    End If
                Next
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "OMS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    'V1.18 2010/12/22
    Protected Function cboMotor(ByVal aiIdx As Integer) As ctlComboBox
        ' Maps a filter position to its control in the order SelectMotor passes the criteria: 0
        ' voltage (cboMotor01), 1 driver type (04), 2 series (00), 3 gear (02), 4 brake (03), 5
        ' cable (05). Any other index returns Nothing. Saving, restoring, the enable rules and the
        ' search all go through this.
        Select Case aiIdx
            Case 0
                Return cboMotor01
            Case 1
                Return cboMotor04
            Case 2
                Return cboMotor00
            Case 3
                Return cboMotor02
            Case 4
                Return cboMotor03
            Case 5
                Return cboMotor05
            Case Else
                Return Nothing
        End Select
    End Function

#Region "入力情報の保存/復元"
    Private Function InputRestore()

        Dim intlop1 As Integer

        ' Filters are restored in cboMotor order, voltage first, so each upstream combo is set and
        ' can narrow the lists below it before those are set. Empty saved entries leave a combo
        ' unchanged, and the function always returns True.
        For intlop1 = 0 To G_OMS1S02_Param.intCombo.Length - 1
            If Not String.IsNullOrEmpty(G_OMS1S02_Param.intCombo(intlop1)) Then
                cboMotor(intlop1).Text = G_OMS1S02_Param.intCombo(intlop1)
            End If
        Next

        ' An empty saved rate keeps the default set in Load.
        If G_OMS1S02_Param.strSafe <> "" Then
            txtSafe.Value = CDec(G_OMS1S02_Param.strSafe)
        End If

        Return True
    End Function

    Private Sub InputSave()
        Dim intlop1 As Integer

        ' Each combo's displayed text is stored in intCombo by cboMotor position, which
        ' InputRestore reads back in the same order.
        For intlop1 = 0 To G_OMS1S02_Param.intCombo.Length - 1
            G_OMS1S02_Param.intCombo(intlop1) = cboMotor(intlop1).Text
        Next

        G_OMS1S02_Param.strSafe = CStr(txtSafe.Value)
    End Sub
#End Region
#Region "モータ選定"
    ''' <summary>
    ''' One entry per row of the last search, in the order rows were added. btnClick and
    ''' lsvMotor_SelectedIndexChanged look entries up by strHinban rather than by list position,
    ''' because header sorting reorders the list. The array stays Nothing until a search returns
    ''' rows.
    ''' </summary>
    Private MotorListData As Listdata()
    ''' <summary>
    ''' Figures kept per listed motor, since the list shows only rounded text. decAccelTorque holds
    ''' the search's decInertia, decSyoyouTorque the total torque, and decTrms the root-mean-square
    ''' value computed as decAccelTorque. decRPMMaxTorque and decRPMTorque hold ConvertTorqueData
    ''' results for modes 2 and 1.
    ''' </summary>
    Private Structure Listdata
        Public strHinban As String
        Public strMotorHinban As String
        Public decRPMTorque As Decimal
        Public decRPMMaxTorque As Decimal
        Public decAccelTorque As Decimal
        Public decTrms As Decimal
        Public decSyoyouTorque As Decimal
        Public decPulsNum As Decimal
        Public decPulsVelocity As Decimal
        Public decAccelRate As Decimal
        Public strSerise As String
        Public strSeriseName As String
        Public strVoltName As String
        Public strDrvTypeName As String
        Public strGiyaName As String
        Public strElectBrakeName As String
        Public intCableUmu As Integer
        Public decCableLen As Decimal

        Public blnStSafety As Boolean
        Public blnStInertia As Boolean
        Public blnStAcceleration As Boolean

        Public blnSvInertia As Boolean
        Public blnSvLoadSafety As Boolean
        Public blnSvEffectLoadSafety As Boolean
        Public blnSvMaxLoadSafety As Boolean
        Public blnMaxSpeed As Boolean
    End Structure

    ''' <summary>
    ''' Runs the search: it fetches candidate motors for the current filters and computes the checks
    ''' for the motor type in G_Option(2). It adds one list row per motor, with ＯＫ/ＮＧ and red values
    ''' for failed checks, and records the raw figures in MotorListData. G_SafeRate is the pass
    ''' threshold for every safety ratio.
    ''' </summary>
    Private Sub SelectMotor()
        Dim mchanism As ArrayList
        ' Each flag starts True, and only the flags of the branch for the current motor type are
        ' recomputed per row. The other branch's flags stay True and do not enter that type's
        ' verdict.
        Dim Tekigo As Boolean = True
        Dim Tekigo_1st As Boolean = True
        Dim Tekigo_2nd As Boolean = True
        Dim Tekigo_3rd As Boolean = True
        Dim Tekigo_4th As Boolean = True
        Dim Tekigo_5th As Boolean = True
        Dim Tekigo_6th As Boolean = True
        Dim Tekigo_Inertia As Boolean = True
        Dim Tekigo_MaxSpeed As Boolean = True

        Dim decRPMTorque As Decimal
        Dim decRPMMaxTorque As Decimal
        Dim decSafety As Decimal
        Dim decAccelTorque As Decimal
        Dim decSyoyouTorque As Decimal
        Dim decLodingSafety As Decimal
        Dim decEffecSafety As Decimal
        Dim decInertia As Decimal
        Dim decDeman As Decimal
        Dim decVelocity As Decimal
        Dim decJissokoTorque As Decimal
        Dim decStopTime As Decimal
        Dim decAccelRate As Decimal

        '加速時総トルク
        Dim decTotalTorque As Decimal

        Dim dtMachine As DataTable = Nothing
        Dim rMotor As DataRow = Nothing
        Dim clsCalc As CCalc = Nothing
        Dim clsData As CCalcData = Nothing
        Dim lup As Integer
        mchanism = Nothing
        Dim lvitem As ListViewItem = Nothing
        Dim fntList As System.Drawing.Font = Nothing
        Dim fnstl As FontStyle
        Try
            clsCalc = New CCalc
            ' The shared CCalcData instance supplies TransMechInfo, whose first entry gives the
            ' reduction ratio used when G_Option(0) = 1.
            clsData = CCalcData.GetInstance()
            lsvMotor.Items.Clear()

            ' Query choice: a chosen cable value is searched with. Otherwise, the first series
            ' entry searches regardless of cable, passing "1". The first gear entry passes "1" to
            ' the cable query when the series row has ケーブル有無 = "1", and uses the no-cable query
            ' otherwise. Anything else uses the no-cable query.
            If CType(cboMotor(5), ComboBox).SelectedIndex <> -1 Then
                dtMachine = GetMotor_CableAri(cboMotor(0).Value, cboMotor(1).Value, cboMotor(2).Value, cboMotor(3).Value, cboMotor(4).Value, cboMotor(5).Value)
            Else
                If CType(cboMotor(2), ComboBox).SelectedIndex = 0 Then
                    'ケーブルを問わないでの検索
                    dtMachine = GetMotor_CableAll(cboMotor(0).Value, cboMotor(1).Value, cboMotor(2).Value, cboMotor(3).Value, cboMotor(4).Value, "1")
                ElseIf CType(cboMotor(3), ComboBox).SelectedIndex = 0 Then
                    ' rMotor briefly holds the series row here and is reused for motor rows in the
                    ' loop.
                    rMotor = GetM_SERIES(cboMotor00.Value)
                    'AxisTB 画面でケーブル無しでの検索
                    If DataConverter.GetDbString(rMotor("ケーブル有無")).Equals("1") Then
                        dtMachine = GetMotor_CableAri(cboMotor(0).Value, cboMotor(1).Value, cboMotor(2).Value, cboMotor(3).Value, cboMotor(4).Value, "1")
                    Else
                        dtMachine = GetMotor_CableNasi(cboMotor(0).Value, cboMotor(1).Value, cboMotor(2).Value, cboMotor(3).Value, cboMotor(4).Value)
                    End If
                Else
                    '標準
                    dtMachine = GetMotor_CableNasi(cboMotor(0).Value, cboMotor(1).Value, cboMotor(2).Value, cboMotor(3).Value, cboMotor(4).Value)
                End If
            End If

            ' Nothing or an empty table leaves the list empty, and btnClick then shows ERR1001.
            If dtMachine IsNot Nothing Then
                If dtMachine.Rows.Count <> 0 Then
                    fnstl = lsvMotor.Font.Style
                    ' Font for the red NG subitems, copied from the list's current font.
                    fntList = New Font(lsvMotor.Font.Name, lsvMotor.Font.Size, fnstl)

                    'メニュー1の負荷条件
                    decDeman = CDec(G_OMS1S01_Param.dblNum(0))
                    decVelocity = CDec(G_OMS1S01_Param.dblNum(1))
                    decJissokoTorque = CDec(G_OMS1S01_Param.dblNum(2))
                    decStopTime = CDec(G_OMS1S01_Param.dblNum(3))

                    ' Bounds equal to the row count give one more slot than there are rows; only
                    ' indexes 0 to Count - 1 are filled.
                    ReDim MotorListData(dtMachine.Rows.Count)

                    For lup = 0 To dtMachine.Rows.Count - 1
                        rMotor = dtMachine.Rows(lup)

                        If G_Option(2) = STEPPING Then
                            If G_Option(7) = 0 Then
                                ' Stepping with G_Option(7) = 0: rotor plus brake inertia is
                                ' reflected through the gear ratio squared, and the load inertia
                                ' is added after dividing it by 10000. The sum is multiplied by
                                ' G_dblRpm converted to rad/s (× 2π / 60) and divided by
                                ' decJissokoTorque. Both structure branches use this same
                                ' expression.
                                If G_Structure = GC_Manual Then
                                    decInertia = CDec(((rMotor("ローターイナーシャ") + rMotor("電磁Ｂ慣性")) * rMotor("ギヤ比") ^ 2 + G_dblInertiaValue / 10000) * (G_dblRpm / decJissokoTorque) * (2 * G_PI / 60))
                                Else
                                    decInertia = CDec(((rMotor("ローターイナーシャ") + rMotor("電磁Ｂ慣性")) * rMotor("ギヤ比") ^ 2 + G_dblInertiaValue / 10000) * (G_dblRpm / decJissokoTorque) * (2 * G_PI / 60))
                                End If

                                ' The safety ratio divides the motor torque from ConvertTorqueData
                                ' (mode 1 here, mode 0 in the other branch) by load plus inertia
                                ' term. Example: motor 0.6, load 0.1, term 0.2 gives 0.6 / 0.3 =
                                ' 2.0, which passes a G_SafeRate of 1.5.
                                decTotalTorque = G_dblLoadValue + decInertia

                                decSafety = ConvertTorqueData(CStr(rMotor("品番")), G_Rpm, 1) / decTotalTorque

                                If decSafety >= G_SafeRate Then
                                    Tekigo_1st = True
                                Else
                                    Tekigo_1st = False
                                End If

                                ' A missing step angle sets G_StepKaku to Nothing, the default
                                ' value of its type.
                                If rMotor("ステップ角") IsNot DBNull.Value Then
                                    G_StepKaku = CDec(rMotor("ステップ角"))
                                Else
                                    G_StepKaku = Nothing
                                End If

                                ' For GC_Index and GC_Arm, decDeman is divided directly by the
                                ' step angle. Other structures divide by G_dblUnit × 1000 and
                                ' multiply by 360 / step angle; with G_Option(0) = 1 the result is
                                ' scaled by the reduction ratio. Example: decDeman 10, G_dblUnit
                                ' 0.01 and step angle 1.8 give 10 / 10 × 200 = 200.
                                If G_Structure = GC_Index OrElse G_Structure = GC_Arm Then
                                    If G_Option(0) = 1 Then
                                        mchanism = clsData.TransMechInfo
                                        G_PulsNum = decDeman / G_StepKaku * CDec(DirectCast(mchanism(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio)
                                    Else
                                        G_PulsNum = decDeman / G_StepKaku
                                    End If
                                Else
                                    If G_Option(0) = 1 Then
                                        mchanism = clsData.TransMechInfo
                                        G_PulsNum = CDec(CDbl(decDeman) / (G_dblUnit * 1000) * (360 / G_StepKaku) * CDec(DirectCast(mchanism(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio))
                                    Else
                                        G_PulsNum = CDec(CDbl(decDeman) / (G_dblUnit * 1000) * (360 / G_StepKaku))
                                    End If
                                End If

                                ' Pulse rate is the pulse count over decVelocity minus
                                ' decJissokoTorque, e.g. 200 / (0.5 − 0.1) = 500. Both globals are
                                ' overwritten on each row, and MotorListData keeps each row's
                                ' copy.
                                G_PulsVelocity = G_PulsNum / (decVelocity - decJissokoTorque)

                                ' The local decRPMMaxTorque is reused here for a frequency, not
                                ' the torque stored later in MotorListData: rpm / 60 × 基本分解能 ×
                                ' gear ratio. Example: 600 rpm, 500 and ratio 1 give 5000.
                                decRPMMaxTorque = CDec((G_dblRpm / 60) * rMotor("基本分解能") * rMotor("ギヤ比")) '周波数

                                ' Acceleration rate = decJissokoTorque × 1000 / (frequency /
                                ' 1000); with 0.1 and 5000 this is 100 / 5 = 20. The check passes
                                ' when the motor's 許容加減速レート is at most this value.
                                decAccelRate = decJissokoTorque * 1000 / (decRPMMaxTorque / 1000)

                                If rMotor("許容加減速レート") <= decAccelRate Then
                                    Tekigo_2nd = True
                                Else
                                    Tekigo_2nd = False
                                End If
                            Else
                                ' With G_Option(7) not 0, the reflected inertia is instead
                                ' multiplied by π × gear ratio / 18 × G_dblRpm². The motor torque
                                ' is read with mode 0, and the acceleration check is not applied:
                                ' Tekigo_2nd is forced True and the column shows '-'.
                                If G_Structure = GC_Manual Then
                                    decInertia = CDec(((rMotor("ローターイナーシャ") + rMotor("電磁Ｂ慣性")) * rMotor("ギヤ比") ^ 2 + G_dblInertiaValue / 10000) * G_PI * rMotor("ギヤ比") / 18 * G_dblRpm ^ 2)
                                Else
                                    decInertia = CDec(((rMotor("ローターイナーシャ") + rMotor("電磁Ｂ慣性")) * rMotor("ギヤ比") ^ 2 + G_dblInertiaValue / 10000) * G_PI * rMotor("ギヤ比") / 18 * G_dblRpm ^ 2)
                                End If

                                decTotalTorque = G_dblLoadValue + decInertia

                                decSafety = ConvertTorqueData(CStr(rMotor("品番")), G_Rpm, 0) / decTotalTorque

                                If decSafety >= G_SafeRate Then
                                    Tekigo_1st = True
                                Else
                                    Tekigo_1st = False
                                End If

                                If rMotor("ステップ角") IsNot DBNull.Value Then
                                    G_StepKaku = CDec(rMotor("ステップ角"))
                                Else
                                    G_StepKaku = Nothing
                                End If

                                If G_Structure = GC_Index OrElse G_Structure = GC_Arm Then
                                    If G_Option(0) = 1 Then
                                        mchanism = clsData.TransMechInfo
                                        G_PulsNum = decDeman / G_StepKaku * CDec(DirectCast(mchanism(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio)
                                    Else
                                        G_PulsNum = decDeman / G_StepKaku
                                    End If
                                Else
                                    If G_Option(0) = 1 Then
                                        mchanism = clsData.TransMechInfo
                                        G_PulsNum = CDec(CDbl(decDeman) / (G_dblUnit * 1000) * (360 / G_StepKaku) * CDec(DirectCast(mchanism(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio))
                                    Else
                                        G_PulsNum = CDec(CDbl(decDeman) / (G_dblUnit * 1000) * (360 / G_StepKaku))
                                    End If
                                End If

                                G_PulsVelocity = G_PulsNum / (decVelocity - decJissokoTorque)

                                Tekigo_2nd = True
                            End If

                            If G_Structure = GC_Manual Then
                                ' Inertia ratio is load inertia over rotor inertia × 10000 × gear
                                ' ratio². Example: load 20, rotor 0.0001 and ratio 2 give 20 / (1
                                ' × 4) = 5, which passes when 許容イナーシャ比 is at least 5. Both
                                ' structure branches compute the same value.
                                decRPMTorque = CDec(G_dblInertiaValue / (rMotor("ローターイナーシャ") * 10000.0 * rMotor("ギヤ比") ^ 2))
                            Else
                                decRPMTorque = CDec(G_dblInertiaValue / (rMotor("ローターイナーシャ") * 10000.0 * rMotor("ギヤ比") ^ 2))
                            End If

                            If rMotor("許容イナーシャ比") >= decRPMTorque Then
                                Tekigo_3rd = True
                            Else
                                Tekigo_3rd = False
                            End If

                            ' The speed check passes when the motor's 最高回転速度 is at least G_dblRpm.
                            If rMotor("最高回転速度") >= G_dblRpm Then
                                Tekigo_MaxSpeed = True
                            Else
                                Tekigo_MaxSpeed = False
                            End If
                        Else
                            ' Non-stepping types use the same inertia term as stepping with
                            ' G_Option(7) = 0.
                            If G_Structure = GC_Manual Then
                                decInertia = CDec(((rMotor("ローターイナーシャ") + rMotor("電磁Ｂ慣性")) * rMotor("ギヤ比") ^ 2 + G_dblInertiaValue / 10000) * (G_dblRpm / decJissokoTorque) * (2 * G_PI / 60))
                            Else
                                decInertia = CDec(((rMotor("ローターイナーシャ") + rMotor("電磁Ｂ慣性")) * rMotor("ギヤ比") ^ 2 + G_dblInertiaValue / 10000) * (G_dblRpm / decJissokoTorque) * (2 * G_PI / 60))
                            End If
                            decTotalTorque = G_dblLoadValue + decInertia
                            ' Root-mean-square torque over one cycle: total² weighted by
                            ' decJissokoTorque, load² by decVelocity − 2 × decJissokoTorque, and
                            ' (decInertia − load)² by decJissokoTorque. The sum is divided by
                            ' decVelocity + decStopTime, then square-rooted. Example: 0.3, 0.1,
                            ' 0.2, 0.1, 0.5, 0.5 give 0.013, root ≈ 0.114.
                            decAccelTorque = CDec(Math.Sqrt(((decTotalTorque ^ 2 * decJissokoTorque) + (G_dblLoadValue ^ 2 * (decVelocity - 2 * decJissokoTorque)) + ((decInertia - G_dblLoadValue) ^ 2 * decJissokoTorque)) / (decVelocity + decStopTime)))

                            ' With zero load torque there is no ratio, so 0 is stored and treated
                            ' as a pass; the row then shows '***' in the load safety column.
                            If G_dblLoadValue = 0 Then
                                decLodingSafety = 0
                            Else
                                decLodingSafety = ConvertTorqueData(CStr(rMotor("品番")), CSng(G_dblRpm), 1) / G_dblLoadValue
                            End If

                            If decLodingSafety = 0 Then
                                Tekigo_4th = True
                            ElseIf decLodingSafety >= G_SafeRate Then
                                Tekigo_4th = True
                            Else
                                Tekigo_4th = False
                            End If

                            ' Ratio of the mode 2 motor torque to the total torque; it must reach
                            ' G_SafeRate.
                            decSyoyouTorque = ConvertTorqueData(CStr(rMotor("品番")), CSng(G_dblRpm), 2) / decTotalTorque

                            If decSyoyouTorque >= G_SafeRate Then
                                Tekigo_5th = True
                            Else
                                Tekigo_5th = False
                            End If

                            ' Ratio of the mode 1 motor torque to the root-mean-square torque; it
                            ' must reach G_SafeRate.
                            decEffecSafety = ConvertTorqueData(CStr(rMotor("品番")), CSng(G_dblRpm), 1) / decAccelTorque

                            If decEffecSafety >= G_SafeRate Then
                                Tekigo_6th = True
                            Else
                                Tekigo_6th = False
                            End If

                            ' The allowable inertia, multiplied by 10000 to match
                            ' G_dblInertiaValue, must be at least the load inertia; both structure
                            ' branches test the same thing.
                            If G_Structure = GC_Manual Then
                                If (rMotor("許容イナーシャ") * 10000.0) >= G_dblInertiaValue Then
                                    Tekigo_Inertia = True
                                Else
                                    Tekigo_Inertia = False
                                End If
                            Else
                                If (rMotor("許容イナーシャ") * 10000.0) >= G_dblInertiaValue Then
                                    Tekigo_Inertia = True
                                Else
                                    Tekigo_Inertia = False
                                End If
                            End If

                            If rMotor("最高回転速度") >= G_dblRpm Then
                                Tekigo_MaxSpeed = True
                            Else
                                Tekigo_MaxSpeed = False
                            End If
                        End If
                        lvitem = New ListViewItem
                        Dim intClm As Integer = 0
                        ' Turning off item styles is what lets individual subitems take the red
                        ' colour and font of a failed check.
                        lvitem.UseItemStyleForSubItems = False
                        lvitem.Text = CStr(rMotor("連結品番"))
                        ' Column alignments are set while the row is built, one per subitem
                        ' position, so they are re-applied for every row.
                        lsvMotor.Columns(intClm).TextAlign = System.Windows.Forms.HorizontalAlignment.Right
                        intClm += 1

                        ' Verdict: stepping needs safety, inertia ratio, acceleration and speed.
                        ' Other types need allowable inertia, load safety, effective safety,
                        ' usage-torque ratio and speed.
                        If G_Option(2) = STEPPING Then
                            If Tekigo_1st = True AndAlso Tekigo_3rd = True AndAlso Tekigo_2nd = True AndAlso Tekigo_MaxSpeed = True Then
                                Tekigo = True
                            Else
                                Tekigo = False
                            End If
                        Else
                            If Tekigo_Inertia = True AndAlso Tekigo_4th = True AndAlso Tekigo_6th = True AndAlso Tekigo_5th = True AndAlso Tekigo_MaxSpeed = True Then
                                Tekigo = True
                            Else
                                Tekigo = False
                            End If
                        End If

                        If Tekigo = True Then
                            lvitem.SubItems.Add("ＯＫ")
                        Else
                            lvitem.SubItems.Add("ＮＧ", Color.Red, lvitem.BackColor, fntList)
                        End If

                        lsvMotor.Columns(intClm).TextAlign = System.Windows.Forms.HorizontalAlignment.Center
                        intClm += 1

                        ' Subitems 2 to 4 for stepping are safety, inertia ratio and acceleration
                        ' rate, each rounded by CalcRound to 2 places for display only.
                        If G_Option(2) = STEPPING Then
                            If Tekigo_1st = True Then
                                lvitem.SubItems.Add(clsCalc.CalcRound(decSafety, 2).ToString)
                            Else
                                lvitem.SubItems.Add(clsCalc.CalcRound(decSafety, 2).ToString, Color.Red, lvitem.BackColor, fntList)
                            End If
                            lsvMotor.Columns(intClm).TextAlign = System.Windows.Forms.HorizontalAlignment.Right
                            intClm += 1

                            If Tekigo_3rd = True Then
                                lvitem.SubItems.Add(clsCalc.CalcRound(decRPMTorque, 2).ToString)
                            Else
                                lvitem.SubItems.Add(clsCalc.CalcRound(decRPMTorque, 2).ToString, Color.Red, lvitem.BackColor, fntList)
                            End If
                            lsvMotor.Columns(intClm).TextAlign = System.Windows.Forms.HorizontalAlignment.Right
                            intClm += 1


                            If G_Option(7) = 0 Then
                                If Tekigo_2nd = True Then
                                    lvitem.SubItems.Add(clsCalc.CalcRound(decAccelRate, 2).ToString)
                                Else
                                    lvitem.SubItems.Add(clsCalc.CalcRound(decAccelRate, 2).ToString, Color.Red, lvitem.BackColor, fntList)
                                End If
                            Else
                                lvitem.SubItems.Add("-")
                            End If
                            lsvMotor.Columns(intClm).TextAlign = System.Windows.Forms.HorizontalAlignment.Right
                            intClm += 1
                        Else
                            ' Subitems 2 to 5 for other types: load safety, usage-torque ratio,
                            ' effective safety, and allowable inertia × 10000 rounded to 3 places.
                            If Tekigo_4th = True Then
                                If decLodingSafety = 0 Then
                                    lvitem.SubItems.Add("***")
                                Else
                                    lvitem.SubItems.Add(clsCalc.CalcRound(decLodingSafety, 2).ToString)
                                End If
                            Else
                                lvitem.SubItems.Add(clsCalc.CalcRound(decLodingSafety, 2).ToString, Color.Red, lvitem.BackColor, fntList)
                            End If
                            lsvMotor.Columns(intClm).TextAlign = System.Windows.Forms.HorizontalAlignment.Right
                            intClm += 1

                            If Tekigo_5th = True Then
                                lvitem.SubItems.Add(clsCalc.CalcRound(decSyoyouTorque, 2).ToString)
                            Else
                                lvitem.SubItems.Add(clsCalc.CalcRound(decSyoyouTorque, 2).ToString, Color.Red, lvitem.BackColor, fntList)
                            End If
                            lsvMotor.Columns(intClm).TextAlign = System.Windows.Forms.HorizontalAlignment.Right
                            intClm += 1


                            If Tekigo_6th = True Then
                                lvitem.SubItems.Add(clsCalc.CalcRound(decEffecSafety, 2).ToString)
                            Else
                                lvitem.SubItems.Add(clsCalc.CalcRound(decEffecSafety, 2).ToString, Color.Red, lvitem.BackColor, fntList)
                            End If
                            lsvMotor.Columns(intClm).TextAlign = System.Windows.Forms.HorizontalAlignment.Right
                            intClm += 1

                            If Tekigo_Inertia = True Then
                                lvitem.SubItems.Add(clsCalc.CalcRound(CDec(rMotor("許容イナーシャ") * 10000), 3).ToString)

                            Else
                                lvitem.SubItems.Add(clsCalc.CalcRound(CDec(rMotor("許容イナーシャ") * 10000), 3).ToString, Color.Red, lvitem.BackColor, fntList)
                            End If
                            lsvMotor.Columns(intClm).TextAlign = System.Windows.Forms.HorizontalAlignment.Right
                            intClm += 1

                        End If
                        ' Max speed is shown as stored, in red when below G_dblRpm.
                        If Tekigo_MaxSpeed = True Then
                            lvitem.SubItems.Add(rMotor("最高回転速度"))
                        Else
                            lvitem.SubItems.Add(CStr(rMotor("最高回転速度")), Color.Red, lvitem.BackColor, fntList)
                        End If

                        lsvMotor.Columns(intClm).TextAlign = System.Windows.Forms.HorizontalAlignment.Right
                        intClm += 1


                        ' A DBNull mount angle adds an empty subitem so later positions stay
                        ' aligned.
                        If rMotor("取付角") IsNot DBNull.Value Then
                            '取付角
                            '若機番の文字列数値対応
                            If IsNumeric(rMotor("取付角")) Then
                                lvitem.SubItems.Add(rMotor("取付角"))
                            Else
                                lvitem.SubItems.Add(rMotor("取付角"))
                            End If
                        Else
                            lvitem.SubItems.Add(String.Empty)
                        End If

                        ' The trailing subitem is the load safety as a sortable number, "0" when
                        ' zero. Non-stepping layouts show it in the zero-width column 8, and
                        ' stepping layouts have no column for it.
                        If decLodingSafety = 0 Then
                            lvitem.SubItems.Add("0")
                        Else
                            lvitem.SubItems.Add(clsCalc.CalcRound(decLodingSafety, 2).ToString)
                        End If

                        lsvMotor.Columns(intClm).TextAlign = System.Windows.Forms.HorizontalAlignment.Right
                        lsvMotor.Items.Add(lvitem)

                        '選択用品番
                        MotorListData(lup).decRPMMaxTorque = CDec(ConvertTorqueData(CStr(rMotor("品番")), CSng(G_dblRpm), 2)) '瞬時最大使用トルク
                        MotorListData(lup).decRPMTorque = CDec(ConvertTorqueData(CStr(rMotor("品番")), CSng(G_dblRpm), 1)) '定格連続使用トルク
                        MotorListData(lup).strHinban = CStr(rMotor("連結品番"))

                        MotorListData(lup).strMotorHinban = CStr(rMotor("品番")) '0328SimTest信頼性試験0004

                        ' The G_* values below are written for every row, so after the loop they
                        ' hold the last row's figures until btnClick copies back the selected
                        ' row's.
                        G_decAccelTorque = decInertia '加速トルク
                        MotorListData(lup).decAccelTorque = G_decAccelTorque

                        G_decSyoyouTorque = decTotalTorque '許容使用トルク
                        MotorListData(lup).decSyoyouTorque = G_decSyoyouTorque

                        G_decTrms = decAccelTorque 'トータル実効トルク
                        MotorListData(lup).decTrms = G_decTrms

                        MotorListData(lup).decPulsNum = G_PulsNum 'モータ軸における必要パルス数
                        MotorListData(lup).decPulsVelocity = G_PulsVelocity 'モータ軸におけるマイクロステップ動作周波数

                        G_AccelRate = decAccelRate '許容加減速レート
                        MotorListData(lup).decAccelRate = G_AccelRate

                        MotorListData(lup).strSerise = CStr(rMotor("シリーズ"))
                        MotorListData(lup).strSeriseName = CStr(rMotor("シリーズ名"))
                        MotorListData(lup).strVoltName = CStr(rMotor("電圧名"))
                        MotorListData(lup).strDrvTypeName = CStr(rMotor("ドライバタイプ名"))
                        MotorListData(lup).strGiyaName = CStr(rMotor("ギヤ名"))
                        MotorListData(lup).strElectBrakeName = CStr(rMotor("有無"))
                        MotorListData(lup).intCableUmu = CInt(rMotor("ケーブル有無"))
                        MotorListData(lup).decCableLen = CDec(rMotor("ケーブル長"))

                        ''First Solution Selection
                        MotorListData(lup).blnStSafety = Tekigo_1st
                        MotorListData(lup).blnStInertia = Tekigo_3rd
                        MotorListData(lup).blnStAcceleration = Tekigo_2nd

                        ''Second Solution Selection
                        MotorListData(lup).blnSvInertia = Tekigo_Inertia
                        MotorListData(lup).blnSvLoadSafety = Tekigo_4th
                        MotorListData(lup).blnSvEffectLoadSafety = Tekigo_6th
                        MotorListData(lup).blnSvMaxLoadSafety = Tekigo_5th

                        MotorListData(lup).blnMaxSpeed = Tekigo_MaxSpeed

                        rMotor = Nothing

                    Next

                End If
            End If

        Catch ex As Exception
            ' Errors are logged here and rethrown to btnClick, which shows them and keeps the form
            ' open.
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        Finally
        End Try

    End Sub
#End Region
#End Region


End Class
