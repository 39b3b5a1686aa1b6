' Computes a load value and a required inertia from numeric input boxes, a transmission-mechanism
' record and an other-inertia total, then passes control to frmOMS1S01. The constructor and
' InitInstance localise the fonts, image, button captions and labels from CDisplayInfo. Me_Load
' wires up validation, then either resets the shared CCalcData for a fresh entry or, in CSV
' display mode, refills every box from DEFINE. Outside CSV mode, edits and option changes flow
' through SetStructureData into DEFINE.G_Num and then through DispBeltTokusei, which calls
' GetLoadValue and GetInertiaValue and writes the result labels. The Next button reruns those
' calculations with error checking, marks failing items through G_NumErr, and opens the next form
' only when everything passes. State is shared through DEFINE, CDefCom, SharedValues and the
' CCalcData instance, so handlers must update G_Num and G_Option before they recompute.
Option Explicit On

Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.ApplicationServices


Public Class frmOMS1M04

#Region "定数定義"
    ''' <summary>
    ''' テキストボックス数
    ''' </summary>
    Const LC_TblCNT As Integer = 12
#End Region

#Region " 変数宣言 "
    ''' <summary>
    ''' ボタンコントロールの配列定義
    ''' </summary>
    Private m_btnCtrl() As Button = Nothing

    ''' <summary>
    ''' ボタンコントロールの配列定義
    ''' </summary>
    Private m_recBtnCtrl() As CDefCom.REC_BTN = Nothing

#End Region '変数宣言

#Region "コンストラクタ"

    ''' <summary>
    ''' Builds the form, localises it and loads its settings. Any failure closes the database
    ''' connection, shows the message, logs it and ends the whole process with End, so the form
    ''' never opens half-initialised.
    ''' </summary>
    Public Sub New()
        Dim clsCom As CComLib = Nothing
        Try
            InitializeComponent()

            ' Label28 is moved inside PictureBox1 so that it draws over the picture. Child
            ' coordinates are relative to the new parent, so its location is shifted by the
            ' picture box's origin: a label at (120, 40) over a box at (100, 30) ends up at (20,
            ' 10).
            PictureBox1.Controls.Add(Label28)
            Label28.Location = New System.Drawing.Point(Label28.Location.X - PictureBox1.Location.X, Label28.Location.Y - PictureBox1.Location.Y)

            '繁体と簡体の場合、車軸フォントを設定する
            If SharedValues.Language_Mode = SharedValues.LANGUAGE.Chinese_Hantai OrElse _
                SharedValues.Language_Mode = SharedValues.LANGUAGE.Chinese_Kantai Then
                clsCom = New CComLib
                'Windows XPの場合、フォント「SimHei」を使用する
                If SharedValues.OSVersion = SharedValues.OS.WindowsXP Then
                    clsCom.SetFontName(Me, "SimHei")
                Else
                    ' Every operating system other than Windows XP takes this branch, including
                    ' any value of SharedValues.OSVersion not named in the test above.
                    clsCom.SetFontName(Me, "SimSun-ExtB")
                End If
            End If

            ' m_clsDispInfo must be assigned before InitInstance, because SetImage, SetBtnImage
            ' and SetLabel all read their names and texts from it.
            m_clsDispInfo = CDisplayInfo.GetInstance
            'アプリケーションアイコン設定
            If System.IO.File.Exists(System.IO.Path.Combine(SharedValues.ImageFilePath, "OM.ico")) = True Then
                ' The icon is loaded only when the file exists, so a missing OM.ico leaves the
                ' default icon instead of raising an error into the catch below.
                Me.Icon = New System.Drawing.Icon(System.IO.Path.Combine(SharedValues.ImageFilePath, "OM.ico"))
            End If

            '初期処理
            InitInstance()

        Catch ex As Exception
            ' DBクローズ
            Call Library.CloseDBConnection()
            MessageBox.Show(ex.Message, "OMS", _
                                     MessageBoxButtons.OK, MessageBoxIcon.Error)

            ' エラーログ出力
            Call Library.OutErrorLog(Reflection.MethodBase.GetCurrentMethod().Name, ex)

            ' アプリケーション終了
            End
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' 初期処理
    ''' </summary>
    Private Sub InitInstance()
        ' The order matters: SetBtnCtrl builds m_btnCtrl before captions are applied to it, and
        ' every step relies on m_clsDispInfo. Exceptions are rethrown to the constructor's
        ' handler, which ends the application.
        Try

            ' SetMenu receives the same screen key that the display-info lookups below use for
            ' their images, buttons and labels.
            SetMenu("frmOMS1M04")
            ' 画像設定
            SetImage()
            ' ボタンコントロール設定
            SetBtnCtrl()
            ' ラベル設定
            SetLabel()

        Catch ex As Exception
            Throw ex
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' 画像設定
    ''' </summary>
    Private Sub SetImage()
        ' Only the first image record is used. An empty list makes the index lookup throw, and
        ' that exception propagates out of InitInstance.
        Dim aryImageInfo As ArrayList = Nothing
        Try
            '画像名称取得
            aryImageInfo = m_clsDispInfo.GetImage("frmOMS1M04")

            'ピクチャにセットする。
            If DirectCast(aryImageInfo(0), CDefCom.REC_IMG).strImageName.Trim.Equals(String.Empty) Then
            Else
                ' A blank name or a path that does not exist keeps whatever image the designer
                ' placed in PictureBox1.
                If System.IO.File.Exists(DirectCast(aryImageInfo(0), CDefCom.REC_IMG).strImageName) = True Then
                    Me.PictureBox1.Image = System.Drawing.Image.FromFile(DirectCast(aryImageInfo(0), CDefCom.REC_IMG).strImageName)
                End If
            End If

        Catch ex As Exception
            Throw ex
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' ボタンコントロール設定
    ''' </summary>
    Private Sub SetBtnCtrl()
        ' Collects the form's buttons, orders them by TabIndex and wires them all to btnClick. A
        ' button's position in the resulting array is its identity, so the case numbers in
        ' btnClick follow tab order, not control names.
        Dim aryBtnInfo As ArrayList = Nothing
        Dim clsCom As CComLib = Nothing
        Dim clsComp As System.Collections.IComparer = Nothing

        Try

            clsCom = New CComLib
            aryBtnInfo = clsCom.GetCtrl(Me, CComLib.ENUM_CTRL_TYPE.CTRL_BTN)
            '対象テーブルのマスタデータ数に応じてボタン用配列の要素数を設定します。
            ReDim m_btnCtrl(aryBtnInfo.Count - 1)

            '対象テーブルのマスタデータをTabIndexの順に格納します。
            For i As Integer = 0 To m_btnCtrl.Length - 1
                m_btnCtrl(i) = New Button
                m_btnCtrl(i) = DirectCast(aryBtnInfo(i), Button)
            Next

            ' Tabindexプロパティの値でソート
            clsComp = New CTabindexCompare(0)
            ' After this sort, array position follows the comparer's TabIndex ordering. btnClick
            ' finds the clicked button only through Array.IndexOf on this array.
            Array.Sort(m_btnCtrl, clsComp)

            ' ボタンイベントを追加
            For i As Integer = 0 To m_btnCtrl.Length - 1
                ' The handlers are attached with AddHandler, once per call. Calling SetBtnCtrl a
                ' second time on the same form would attach a second handler to each button.
                AddHandler m_btnCtrl(i).Click, AddressOf btnClick
            Next

            ' ボタン画像を設定
            SetBtnImage()

        Catch ex As Exception
            Throw ex
        Finally
            If Not aryBtnInfo Is Nothing Then
                aryBtnInfo = Nothing
            End If
            If Not clsComp Is Nothing Then
                clsComp = Nothing
            End If
            If Not clsCom Is Nothing Then
                clsCom = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' ボタン画像設定
    ''' </summary>
    Private Sub SetBtnImage()
        ' Pairs the i-th button record from display info with the i-th TabIndex-sorted button. The
        ' records must therefore come in tab order, and there must be no more records than
        ' buttons, or m_btnCtrl(i) goes out of range.
        Dim strBtnName As String = String.Empty

        Dim aryBtnInfo As ArrayList = Nothing
        Dim i As Integer

        Try
            aryBtnInfo = m_clsDispInfo.GetBtn("frmOMS1M04")

            For i = 0 To aryBtnInfo.Count - 1

                ' The first pass allocates a fresh one-element array, discarding any earlier
                ' contents. Later passes grow the array by one and keep the entries already
                ' filled, so three records leave indexes 0 to 2.
                If i = 0 Then
                    ReDim m_recBtnCtrl(i)
                Else
                    ReDim Preserve m_recBtnCtrl(i)
                End If
                m_recBtnCtrl(i).strNum = DirectCast(aryBtnInfo(i), CDefCom.REC_BTN).strNum
                ' No button image is assigned: the image name stays empty and intImageIdx is
                ' stored as -1, so only the display name is used below.
                m_recBtnCtrl(i).strImageName = String.Empty
                m_recBtnCtrl(i).strDispName = DirectCast(aryBtnInfo(i), CDefCom.REC_BTN).strDispName
                m_recBtnCtrl(i).strBtnName = m_btnCtrl(i).Name
                m_recBtnCtrl(i).intBtnIdx = i
                m_recBtnCtrl(i).intImageIdx = -1
            Next

            ' Captions are driven by the record array, so buttons beyond the record count keep
            ' their designer text. With zero records m_recBtnCtrl is never allocated, and reading
            ' its Length throws.
            For i = 0 To m_recBtnCtrl.Length - 1

                m_btnCtrl(i).Text = m_recBtnCtrl(i).strDispName

            Next
        Catch ex As Exception
            Throw ex
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' ラベル設定
    ''' </summary>
    Private Sub SetLabel()
        ' Label texts are looked up by numeric code within three categories: labels, group boxes
        ' and radio buttons. Codes not listed in a Select are ignored, and a control without a
        ' matching record keeps its designer text.
        Dim strLblName As String = String.Empty

        Dim aryLblInfo As ArrayList = Nothing
        Dim i As Integer

        Try
            aryLblInfo = m_clsDispInfo.GetLbl("frmOMS1M04", "ラベル")

            For i = 0 To aryLblInfo.Count - 1

                strLblName = DirectCast(aryLblInfo(i), CDefCom.REC_LBL).strDispName
                ' strNum is compared as text, so a code must match exactly; "0500" would not
                ' select the "500" case.
                Select Case DirectCast(aryLblInfo(i), CDefCom.REC_LBL).strNum

                    Case "500" : Label28.Text = strLblName
                    Case "501" : Label27.Text = strLblName
                    Case "502" : Label17.Text = strLblName
                    Case "503" : lblName02.Text = strLblName
                    Case "504" : Label1.Text = strLblName
                    Case "505" : lblName03.Text = strLblName
                    Case "506" : Label2.Text = strLblName
                    Case "507" : lblName14.Text = strLblName
                    Case "508" : lblName11.Text = strLblName
                    Case "509" : Label14.Text = strLblName
                    Case "510" : Label3.Text = strLblName
                    Case "511" : Label5.Text = strLblName
                    Case "512" : lblName05.Text = strLblName
                    Case "513" : lblName06.Text = strLblName
                    Case "514" : Label22.Text = strLblName
                    Case "515" : Label29.Text = strLblName
                    Case "516" : Label32.Text = strLblName
                    Case "517" : Label33.Text = strLblName
                    Case "518" : Label34.Text = strLblName
                    Case "519" : lblName07.Text = strLblName
                    Case "520" : Label23.Text = strLblName
                    Case "521" : lblName09.Text = strLblName
                    Case "522" : lblName08.Text = strLblName
                    Case "523" : Label26.Text = strLblName
                    Case "524" : lblName10.Text = strLblName
                    Case "525" : Label13.Text = strLblName
                    Case "526" : lblName17.Text = strLblName
                    Case "527" : lblName15.Text = strLblName
                    Case "528" : Label30.Text = strLblName
                    Case "529" : lblName16.Text = strLblName
                    Case "530" : Label31.Text = strLblName
                    ' Codes 531 to 537, 539 and 540 belong to the group-box and radio-button
                    ' categories below, which is why this list jumps from 530 to 538 and then to
                    ' 541.
                    Case "538" : lblCalcComment.Text = strLblName
                    Case "541" : Label8.Text = strLblName
                    Case "542" : Label6.Text = strLblName
                    Case "543" : lblLoadMessage.Text = strLblName
                End Select
            Next

            aryLblInfo = Nothing
            ' The same list variable and counter are reused for the group-box category, and the
            ' counter restarts at zero.
            aryLblInfo = m_clsDispInfo.GetLbl("frmOMS1M04", "グループボックス")

            For i = 0 To aryLblInfo.Count - 1

                strLblName = DirectCast(aryLblInfo(i), CDefCom.REC_LBL).strDispName
                Select Case DirectCast(aryLblInfo(i), CDefCom.REC_LBL).strNum

                    Case "531" : GroupBox2.Text = strLblName
                    Case "532" : GroupBox1.Text = strLblName
                    Case "533" : GroupBox3.Text = strLblName

                End Select
            Next

            aryLblInfo = Nothing
            ' The radio-button captions are read last; their texts come from a separate category
            ' even though the codes share one numbering range.
            aryLblInfo = m_clsDispInfo.GetLbl("frmOMS1M04", "ラジオボタン")

            For i = 0 To aryLblInfo.Count - 1

                strLblName = DirectCast(aryLblInfo(i), CDefCom.REC_LBL).strDispName
                Select Case DirectCast(aryLblInfo(i), CDefCom.REC_LBL).strNum

                    Case "534" : radMode1.Text = strLblName
                    Case "535" : radMode0.Text = strLblName
                    Case "536" : radDentatsu0.Text = strLblName
                    Case "537" : radDentatsu1.Text = strLblName
                    Case "539" : radMotor.Text = strLblName
                    Case "540" : radRack.Text = strLblName

                End Select
            Next

        Catch ex As Exception
            Throw ex
        Finally

        End Try
    End Sub
#End Region

#Region "イベント"

    ''' <summary>
    ''' 再表示イベント
    ''' </summary>
    ''' <param name="sender">SE_CALL_LINKINFO</param>
    Private Sub Me_Opening( _
    ByVal sender As Object _
    , ByVal e As System.ComponentModel.CancelEventArgs _
    ) Handles Me.Opening

        '画面設定            
        SetDefaultValue(DEFINE.G_Structure)
    End Sub

    ''' <summary>
    ''' フォームロードイベント
    ''' </summary>
    ''' <param name="sender">SE_CALL_LINKINFO</param>
    Private Sub Me_Load( _
        ByVal sender As System.Object _
        , ByVal e As System.EventArgs _
        ) Handles MyBase.Load

        ' Runs once when the form loads. It hooks validation, then either resets the shared
        ' calculation data for a fresh entry or, in CSV display mode, restores every input from
        ' DEFINE, recalculates and goes straight to frmOMS1S01.
        Dim txtChk As ctlNumberBox = Nothing

        Dim clsCalcData As CCalcData = Nothing

        ApEndConfirmDelData = True

        ' textNum maps only indexes 2 to 10 and 12 to boxes, so Nothing is skipped. Index 12 is
        ' excluded because it resolves to TextNum120 or TextNum121 depending on radMotor. Both of
        ' those boxes are hooked explicitly below, so either one is validated whatever mounting is
        ' chosen.
        For intCnt As Integer = 0 To LC_TblCNT

            txtChk = textNum(intCnt)

            If txtChk IsNot Nothing AndAlso intCnt <> LC_TblCNT Then
                AddHandler txtChk.Validating, AddressOf textNum_Validating
            End If
        Next

        AddHandler TextNum120.Validating, AddressOf textNum_Validating
        AddHandler TextNum121.Validating, AddressOf textNum_Validating

        ' For a fresh entry every CCalcData section is reset, so transmission, other-inertia and
        ' shape data from an earlier run are not carried over. In CSV mode that data is kept.
        If SharedValues.ShowOnReadCSV = False Then

            '変数初期化  
            clsCalcData = CCalcData.GetInstance
            clsCalcData.InitTransMechInfo()
            clsCalcData.InitOtherInertiaInfo()
            clsCalcData.InitCylinderInfo()
            clsCalcData.InitHollowCylinderInfo()
            clsCalcData.InitRectanglInfo()
            clsCalcData.InitLinearInfo()
        End If

        '値セット
        textNum(5).Text = cboMaterial.Value

        If SharedValues.ShowOnReadCSV Then

            ' The mounting radio is restored before the loop, so that textNum(12) returns the box
            ' that matches the loaded option.
            If DEFINE.G_Option_MotorRack = 0 Then
                radMotor.Checked = True
            Else
                radRack.Checked = True
            End If

            For intCnt As Integer = 0 To LC_TblCNT

                txtChk = textNum(intCnt)

                If txtChk IsNot Nothing Then

                    ' Each box receives DEFINE.G_Num at the same index. ErrorDescription is
                    ' checked after the assignment, so the material lookup runs only for a value
                    ' the box accepted.
                    txtChk.Text = CStr(DEFINE.G_Num(intCnt))
                    If String.IsNullOrEmpty(Trim(txtChk.ErrorDescription)) Then
                        Select Case intCnt
                            Case 5
                                Dim intRelateIdx As Integer = -1

                                For i As Integer = 0 To DEFINE.G_Material.Length - 1
                                    ' Materials are matched by text: the string form of
                                    ' sngDivision must equal the box text exactly. A division of
                                    ' 2.5 matches "2.5" but not "2.50". When nothing matches, the
                                    ' 'other' entry is selected and the loaded density stands as
                                    ' typed.
                                    If DEFINE.G_Material(i).sngDivision.ToString.Equals(txtChk.Text) Then
                                        intRelateIdx = i
                                        Exit For
                                    End If
                                Next

                                If intRelateIdx = -1 Then
                                    cboMaterial.Text = CDefCom.p_strZaisitu_Sonota
                                Else
                                    cboMaterial.Text = DEFINE.G_Material(intRelateIdx).strContents
                                End If

                        End Select

                    End If
                End If
            Next intCnt
            ' A G_Option(0) of 0 means no transmission and any other value means one is present.
            ' CDefCom.p_bDentatsu is kept in step with the option.
            If DEFINE.G_Option(0) = 0 Then
                radDentatsu0.Checked = True 'CSV 読み込み
                CDefCom.p_bDentatsu = False
            Else
                radDentatsu1.Checked = True
                CDefCom.p_bDentatsu = True
            End If

            ' A G_Option(1) of 0 selects the mass-based mode; any other value just unchecks
            ' radMode0.
            If DEFINE.G_Option(1) = 0 Then
                radMode0.Checked = True
            Else
                radMode0.Checked = False
            End If

            ' Recalculation order: first the reduction label, then the other-inertia total, which
            ' sets G_Num(11), then load and inertia. Both display methods also call
            ' DispBeltTokusei, so the final pass uses the refreshed G_Num(11).
            DispInertiaReduction()
            DispOtherInertia()
            DispBeltTokusei()

            'CSVファイルを開く場合
            DEFINE.G_blnSaveFLG = True

            ' In CSV mode the next form opens modally from Load itself, before this form has been
            ' shown. Control returns here when that form closes.
            Dim frm As New frmOMS1S01
            frm.ShowDialog()
            frm.Dispose()

            ' Returning to the menu closes this form with ApplicationEnd cleared. An application
            ' exit only hides the form and leaves the shutdown to that path.
            If SharedValues.BackMenu Then
                Visible = False
                ApplicationEnd = False
                Close()
                Exit Sub
            End If

            If SharedValues.ApplicationExiting Then
                Visible = False
                Exit Sub
            End If
        Else

            SetStatusMessage("STS0002")
        End If
    End Sub

    ''' <summary>
    ''' ボタンクリックイベント
    ''' </summary>
    ''' <param name="sender">SE_CALL_LINKINFO</param>
    Private Sub btnClick( _
    ByVal sender As System.Object _
    , ByVal e As System.EventArgs _
    )

        ' Identifies the clicked button by its position in the sorted m_btnCtrl: 0 opens the
        ' transmission calculation, 1 the inertia calculation, 2 validates and moves on, and 3
        ' closes. Any other position, including -1, does nothing.
        Dim frm As System.Windows.Forms.Form = Nothing
        Dim txtControl As ctlNumberBox = Nothing

        Dim aryTransInfo As ArrayList = Nothing
        Dim clsCalc As CCalc = Nothing
        Dim clsCalcData As CCalcData = Nothing

        Try

            Select Case System.Array.IndexOf(m_btnCtrl, sender)

                Case 0      ' 計算ボタン(伝達機構計算)
                    frm = New frmOMS1S10
                    frm.ShowDialog()

                    ' A cancelled dialog exits early; the Finally block still disposes frm.
                    If (DirectCast(frm, frmOMS1S10).Cancel) Then

                        Exit Sub
                    End If

                    DispInertiaReduction()

                    clsCalc = New CCalc()
                    ' After the transmission data changes, the ratio, load and inertia are
                    ' refreshed. Other inertia is recalculated only when ChkImpactDentatu reports
                    ' that it depends on the transmission.
                    If clsCalc.ChkImpactDentatu() = True Then
                        Call Common2.ReCalcOtherMoment(True, ProgramNm)

                        '**** 画面表示（その他イナーシャ）****
                        DispOtherInertia()
                    End If

                Case 1      ' 計算ボタン(モーメントオブイナーシャ計算)

                    ' When a transmission is selected, the inertia dialog is refused until the
                    ' transmission has been calculated, and focus moves to its calculation button.
                    If radDentatsu1.Checked = True Then
                        If ChkTransmissionCalc() = False Then
                            Call Library.MsgBox("ERR_R0083", ProgramNm)
                            btnCalcTransmission.Focus()
                            Exit Sub
                        End If
                    End If

                    frm = New frmOMS1S11
                    frm.ShowDialog()

                    '**** 画面表示（その他イナーシャ）****
                    DispOtherInertia()

                ' Next: reset the colours, run the form-level error check and confirm that
                ' transmission data exists. Then unit, load and inertia are recomputed with error
                ' checking, so failing items are flagged in G_NumErr before anything is accepted.
                Case 2      '次へボタン
                    '枠の色を全部セットする
                    InitLoadColor()
                    InitInertiaColor()

                    'エラーチェック
                    If FindErrorControl(Nothing) = False Then
                        Exit Sub
                    End If

                    If radDentatsu1.Checked = True Then
                        '伝達機構有の場合
                        clsCalcData = CCalcData.GetInstance
                        aryTransInfo = clsCalcData.TransMechInfo()
                        If aryTransInfo Is Nothing Then
                            Call Library.MsgBox("ERR_R0083", ProgramNm)
                            btnCalcTransmission.Focus()
                            Exit Sub
                        End If
                    End If

                    '計算に使うデータを取得する
                    Dim blnResult As Boolean
                    ' GetUnitValue also resets every G_NumErr flag to True, so the flags reflect
                    ' only this pass. On failure the message is shown without exiting, and
                    ' blnResult False skips the load, inertia and zero checks and falls through to
                    ' the highlighting loop below.
                    blnResult = GetUnitValue(DEFINE.G_Unit)
                    If blnResult = False Then
                        Call Library.MsgBox("ERR3043", ProgramNm)
                    End If

                    '荷重値を計算する
                    If blnResult = True Then
                        ' Passing True enables GetLoadValue's range cap and its error flagging. On
                        ' failure the load label is cleared and every load input is painted in the
                        ' error colour.
                        blnResult = GetLoadValue(DEFINE.G_LoadValue, DEFINE.G_sngKaju, True)
                        If blnResult = False Then
                            lblLoad.Text = String.Empty
                            Call Library.MsgBox("ERR_R0086", ProgramNm)
                            ErrLoadColor()

                            Exit Sub
                        End If
                    End If

                    'イナーシャ値を計算する
                    If (blnResult = True) Then
                        ' Same as for the load: checking mode is on, and a failure clears the
                        ' inertia label and colours the inertia inputs.
                        blnResult = GetInertiaValue(DEFINE.G_InertiaValue, True)
                        If blnResult = False Then
                            lblInertia.Text = String.Empty
                            Call Library.MsgBox("ERR_R0086", ProgramNm)
                            ErrInertiaColor()

                            Exit Sub
                        End If
                    End If

                    '検査の中、荷重値とイナーシャ値のどちらかがゼロの時、確認メッセージを表示する
                    If blnResult = True Then
                        '荷重だけ「0」の場合、メッセージ出す
                        Dim dgRes As System.Windows.Forms.DialogResult
                        ' At most one of these three conditions holds, so the user is asked at
                        ' most once. When both values are non-zero, dgRes keeps its default of
                        ' None and the No test below is false.
                        If DEFINE.G_LoadValue = 0 And DEFINE.G_InertiaValue <> 0 Then
                            dgRes = Library.MsgBox("ERR2005", ProgramNm)
                        End If

                        'イナーシャだけ「0」の場合、メッセージ出す
                        If DEFINE.G_LoadValue <> 0 And DEFINE.G_InertiaValue = 0 Then
                            dgRes = Library.MsgBox("ERR2006", ProgramNm)
                        End If

                        '荷重もイナーシャも同じ「0」の場合、メッセージ出す
                        If DEFINE.G_LoadValue = 0 And DEFINE.G_InertiaValue = 0 Then
                            dgRes = Library.MsgBox("ERR2007", ProgramNm)
                        End If

                        'メッセージで「いいえ」を選ばれた場合、該当項目をエラーにする
                        If dgRes = Windows.Forms.DialogResult.No Then
                            ' Answering No turns the confirmation into an error. Items 7 and 12
                            ' are flagged, and item 10 as well when the load is zero, so the loop
                            ' below highlights and focuses them.
                            blnResult = False

                            DEFINE.G_NumErr(7) = False
                            DEFINE.G_NumErr(LC_TblCNT) = False

                            If DEFINE.G_LoadValue = 0 Then
                                DEFINE.G_NumErr(10) = False
                            End If
                        End If
                    End If

                    '検証控の中、エラーはあった場合、エラー項目の背景色をセットする
                    '検証控の中、エラーが無い場合、背景色を全部リセットする
                    If blnResult = False Then
                        ' Finds the enabled failing box with the lowest TabIndex and focuses it,
                        ' while passing editable boxes go back to normal. ErrTabIndex starts at
                        ' 99, so a box is chosen only if its TabIndex is below that. SetIndex
                        ' starts at 0, and textNum(0) is Nothing, so focus does not move when no
                        ' box is chosen.
                        Dim ErrTabIndex As Int64 = 99
                        Dim SetIndex As Int64
                        For i As Integer = 0 To LC_TblCNT
                            txtControl = textNum(i)

                            If txtControl IsNot Nothing Then
                                If txtControl.Enabled = True Then
                                    If DEFINE.G_NumErr(i) = True Then
                                        If txtControl.ReadOnly = False Then
                                            txtControl.BackColor = CST_COLOR_NORMAL
                                        End If
                                    Else
                                        txtControl.BackColor = CST_COLOR_ERRORFOCUS
                                        If txtControl.TabIndex < ErrTabIndex Then
                                            ErrTabIndex = textNum(i).TabIndex
                                            SetIndex = i
                                        End If
                                    End If
                                End If
                            End If
                        Next
                        txtControl = textNum(CInt(SetIndex))

                        If txtControl IsNot Nothing Then
                            txtControl.Focus()
                        End If

                        Exit Sub
                    Else

                        ' On success every enabled, editable box returns to the normal colour
                        ' before the next form opens.
                        For i As Integer = 0 To LC_TblCNT
                            txtControl = textNum(i)

                            If txtControl IsNot Nothing Then
                                If txtControl.Enabled = True Then
                                    If txtControl.ReadOnly = False Then
                                        txtControl.BackColor = CST_COLOR_NORMAL
                                    End If
                                End If
                            End If
                        Next

                        Dim frmOMS1S01 As New frmOMS1S01
                        ' This form is hidden while frmOMS1S01 runs modally. It is shown again
                        ' afterwards unless the user went back to the menu or the application is
                        ' exiting.
                        Me.Visible = False
                        frmOMS1S01.ShowDialog()
                        frmOMS1S01.Dispose()

                        '背景メニューに戻る      
                        If SharedValues.BackMenu Then
                            ApplicationEnd = False
                            Me.Close()
                            Exit Sub
                        End If

                        If SharedValues.ApplicationExiting = False Then
                            Me.Visible = True
                        End If
                    End If
                ' Closes without the usual end confirmation. If DEFINE.G_blnSaveFLG marks unsaved
                ' changes, answering No to ERR2003 keeps the form open.
                Case 3      '終了ボタン
                    '終了メッセージは出させない
                    ApplicationEnd = False
                    '変更になったもの、もし有れば
                    If DEFINE.G_blnSaveFLG Then
                        If Library.MsgBox("ERR2003", ProgramNm) = Windows.Forms.DialogResult.No Then
                            Exit Sub
                        End If
                    End If
                    Me.Close()
            End Select

        Catch ex As Exception
            ' Errors from any branch are shown and logged here rather than rethrown, so the form
            ' stays open.
            MessageBox.Show(ex.Message, "OMS", _
                                    MessageBoxButtons.OK, MessageBoxIcon.Error)
            Library.OutErrorLog(Reflection.MethodBase.GetCurrentMethod().Name, ex)
        Finally
            ' frm is set only by buttons 0 and 1; disposing it here also covers the early exits
            ' after those dialogs.
            If frm IsNot Nothing Then
                frm.Dispose()
            End If
        End Try
    End Sub

#Region "画面表示"

    ''' <summary>
    '''  画面表示(減速比)
    ''' </summary>
    Private Sub DispInertiaReduction()
        ' Shows the reduction ratio of the first transmission record. Missing data, an empty ratio
        ' or a zero ratio all leave the label blank. The ratio is passed to CalcRound with 3 as
        ' its digit argument. Load and inertia are then redisplayed, since both use this ratio.
        Dim clsCalc As CCalc = Nothing                          '汎用関数クラス
        Dim clsCalcData As CCalcData = Nothing
        Dim aryTransInfo As ArrayList = Nothing                 '伝達機構情報

        Try
            clsCalc = New CCalc
            clsCalcData = CCalcData.GetInstance
            aryTransInfo = clsCalcData.TransMechInfo

            If aryTransInfo Is Nothing Then
                lblReducation.Text = String.Empty
                '計算 100% 小数点以下4桁
            ElseIf String.IsNullOrEmpty(DirectCast(aryTransInfo(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio) OrElse CDec(DirectCast(aryTransInfo(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio) = 0 Then
                lblReducation.Text = String.Empty
            Else
                lblReducation.Text = clsCalc.CalcRound(CDec(DirectCast(aryTransInfo(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio), 3).ToString
            End If

            DispBeltTokusei()
        Catch ex As Exception
            Library.OutErrorLog(Reflection.MethodBase.GetCurrentMethod().Name, ex)
            Throw ex
        Finally

        End Try

    End Sub

    ''' <summary>
    ''' 画面表示(その他モーメントオブイナーシャ) 
    ''' </summary>
    Private Sub DispOtherInertia()
        ' Refreshes the other-inertia label and copies its rounded total into G_Num(11), which
        ' GetInertiaValue adds to the required inertia. G_Num(11) is zeroed first, so missing or
        ' zero data contributes nothing.
        Dim clsCalc As CCalc = Nothing                          '汎用関数クラス
        Dim clsCalcData As CCalcData = Nothing                  '計算データクラス
        Dim aryOtherInertiaInfo As ArrayList = Nothing          'その他イナーシャ情報

        Try

            clsCalc = New CCalc
            clsCalcData = CCalcData.GetInstance
            aryOtherInertiaInfo = clsCalcData.OtherInertiaInfo
            G_Num(11) = 0.0#

            If aryOtherInertiaInfo Is Nothing Then
                lblOtherInertia.Text = String.Empty
                '計算 100% 小数点以下4桁
            ElseIf String.IsNullOrEmpty(DirectCast(aryOtherInertiaInfo(0), CDefCom.REC_OTHER_INERTIA).strInertiaTotalRslt) OrElse CDec(DirectCast(aryOtherInertiaInfo(0), CDefCom.REC_OTHER_INERTIA).strInertiaTotalRslt) = 0 Then
                lblOtherInertia.Text = String.Empty
            Else
                lblOtherInertia.Text = clsCalc.CalcRound(CDec(DirectCast(aryOtherInertiaInfo(0), CDefCom.REC_OTHER_INERTIA).strInertiaTotalRslt), 3).ToString
                ' The stored value is the same rounded figure the label shows, so the displayed
                ' total and the one used in the inertia sum agree.
                G_Num(11) = CDbl(clsCalc.CalcRound(CDec(DirectCast(aryOtherInertiaInfo(0), CDefCom.REC_OTHER_INERTIA).strInertiaTotalRslt), 3))
            End If

            DispBeltTokusei()
        Catch ex As Exception
            Library.OutErrorLog(Reflection.MethodBase.GetCurrentMethod().Name, ex)
            Throw ex
        Finally

        End Try
    End Sub

#End Region

    ''' <summary>
    ''' 入力チェック
    ''' </summary>
    ''' <param name="sender">SE_CALL_LINKINFO</param>
    ''' <param name="e">System.ComponentModel.CancelEventArgs</param>
    Private Sub textNum_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        ' Skipped entirely in CSV display mode, where the values are filled in by code.
        If SharedValues.ShowOnReadCSV Then
            Exit Sub
        End If

        ' When focus goes to a control earlier in tab order, or stays on this box, an input error
        ' only colours the box and the handler leaves without blocking. When focus moves forward,
        ' FindErrorControl must pass or the move is cancelled.
        If DirectCast(sender, Control).TabIndex > Me.ActiveControl.TabIndex _
            OrElse sender.name.Equals(Me.ActiveControl.Name) Then
            If TypeOf DirectCast(sender, Control) Is ctlNumberBox AndAlso String.IsNullOrEmpty(DirectCast(sender, ctlNumberBox).ErrorDescription) = False Then
                'エラーの場合、背景色を赤色にする
                sender.BackColor = CST_COLOR_ERRORFOCUS
                Exit Sub
            End If
        Else
            ' Leaving for btnBack is never blocked, so the user can always go back even with
            ' invalid input.
            If Me.ActiveControl.Name.Equals("btnBack") = False Then
                If FindErrorControl(sender) = False Then
                    sender.BackColor = CST_COLOR_ERRORFOCUS
                    ' p_bValidate records that validation found an error. It is set here and also
                    ' when the recalculation below fails.
                    CDefCom.p_bValidate = True
                    e.Cancel = True
                    Exit Sub
                End If
            End If
        End If

        '値セット
        SetStructureData()
        '荷重と必要イナーシャ計算・表示
        If DispBeltTokusei() = False Then
            ' The box's value is still copied into G_Num before the recalculation. If load or
            ' inertia then fails, only this box is coloured, and focus is not held.
            sender.BackColor = CST_COLOR_ERRORFOCUS
            CDefCom.p_bValidate = True
        End If
    End Sub


    ''' <summary>
    ''' ラジオボタン選択時イベント(伝達機構)
    ''' </summary>
    ''' <param name="sender">SE_CALL_LINKINFO</param>
    ''' <param name="e">System.EventArgs</param>
    Private Sub radDentatsu0_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radDentatsu0.CheckedChanged
        ' Runs whenever radDentatsu0 changes state in either direction, so it handles both the
        ' no-transmission and the transmission choice.
        Try

            If Me.radDentatsu0.Checked = True Then
                ' Without a transmission the calculation button is disabled and the ratio label
                ' cleared. With one, the ratio already stored in CCalcData is redisplayed.
                btnCalcTransmission.Enabled = False
                lblReducation.Text = String.Empty
                CDefCom.p_bDentatsu = False
            Else
                btnCalcTransmission.Enabled = True
                DispInertiaReduction()
                CDefCom.p_bDentatsu = True
            End If

            ' In CSV mode only the controls are updated; Me_Load sets the options and recalculates
            ' on its own.
            If SharedValues.ShowOnReadCSV Then
                Exit Sub
            End If

            '値セット
            SetStructureData()

            ' G_Option(0) must be set before the recalculations below, because GetLoadValue and
            ' GetInertiaValue choose their formulas from it.
            If Me.radDentatsu0.Checked Then
                DEFINE.G_Option(0) = 0
            Else
                DEFINE.G_Option(0) = 1
            End If

            ' Other inertia is recalculated for the new transmission state and then redisplayed.
            ' This refreshes G_Num(11) before the final load and inertia pass.
            Call Common2.ReCalcOtherMoment(CDefCom.p_bDentatsu, ProgramNm)

            DispOtherInertia()

            '荷重と必要イナーシャ計算・表示
            DispBeltTokusei()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "OMS",
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' エラーログ出力
            Library.OutErrorLog(Reflection.MethodBase.GetCurrentMethod().Name, ex)
        Finally

        End Try

    End Sub

    ''' <summary>
    ''' ラジオボタン選択時イベント(ピニオン計算方法)
    ''' </summary>
    ''' <param name="sender">SE_CALL_LINKINFO</param>
    ''' <param name="e">System.EventArgs</param>
    Private Sub radMode1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radMode1.CheckedChanged

        ' Handles both modes. Mass mode (radMode0) enables only the mass box. The other mode
        ' enables width, material and density; density is read-only and taken from the material,
        ' unless the 'other' entry is selected.
        If radMode0.Checked Then
            textNum(3).Enabled = True ' 質量
            textNum(4).Enabled = False '幅
            textNum(5).Enabled = False '密度
            cboMaterial.Enabled = False
        Else
            textNum(3).Enabled = False
            textNum(4).Enabled = True

            cboMaterial.Enabled = True
            textNum(5).Enabled = True
            If Not cboMaterial.Text.Equals(CDefCom.p_strZaisitu_Sonota) Then
                TextCtrlReadnly(textNum(5), True)
                textNum(5).Text = cboMaterial.Value
            Else
                TextCtrlReadnly(textNum(5), False)
            End If
        End If

        ' In CSV mode only the enabled states change; the loaded values are left untouched.
        If SharedValues.ShowOnReadCSV Then
            Exit Sub
        End If

        '値セット
        SetStructureData()

        ' G_Option(1) is set before DispBeltTokusei, because GetInertiaValue picks the mass
        ' formula or the density formula from it.
        If radMode0.Checked Then
            DEFINE.G_Option(1) = 0
        Else
            DEFINE.G_Option(1) = 1
        End If
        '荷重と必要イナーシャ計算・表示
        DispBeltTokusei()

    End Sub

    ''' <summary>
    ''' コンボボックスの SelectedValueChangedイベントハンドラ(材質)
    ''' </summary>
    ''' <param name="sender">SE_CALL_LINKINFO</param>
    ''' <param name="e">System.EventArgs</param>
    Private Sub cboMaterial_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMaterial.SelectedValueChanged

        ' A listed material makes the density box read-only and fills it with that material's
        ' value. The 'other' entry makes the box editable and keeps whatever is typed. In CSV mode
        ' the read-only state still changes, but the loaded density is not overwritten and nothing
        ' is recalculated.
        If Not cboMaterial.Text.Equals(CDefCom.p_strZaisitu_Sonota) Then
            TextCtrlReadnly(textNum(5), True)
            If SharedValues.ShowOnReadCSV Then
                Exit Sub
            End If
            textNum(5).Text = cboMaterial.Value
        Else
            TextCtrlReadnly(textNum(5), False)
            If SharedValues.ShowOnReadCSV Then
                Exit Sub
            End If
        End If

        '値セット
        SetStructureData()

        '荷重と必要イナーシャ計算・表示
        DispBeltTokusei()

    End Sub

    ''' <summary>
    ''' ラジオボタン選択時イベント(取付方法)
    ''' </summary>
    ''' <param name="sender">SE_CALL_LINKINFO</param>
    ''' <param name="e">System.EventArgs</param>
    Private Sub radMotor_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radMotor.CheckedChanged
        '配置方法 0 : モータ 1 : ラック
        If Me.radMotor.Checked = True Then
            ' Exactly one of TextNum120 and TextNum121 is enabled. It is the box textNum(12)
            ' returns for the current choice, so the enabled box is the one copied into G_Num(12).
            TextNum120.Enabled = False
            TextNum121.Enabled = True
        Else
            TextNum120.Enabled = True
            TextNum121.Enabled = False
        End If

        If SharedValues.ShowOnReadCSV Then
            Exit Sub
        End If

        '値セット
        SetStructureData()

        '荷重と必要イナーシャ計算・表示
        DispBeltTokusei()

        ' G_Option_MotorRack only records the choice. The calculation follows radMotor through
        ' textNum(12), so setting the option after DispBeltTokusei does not change the result.
        If Me.radMotor.Checked Then
            DEFINE.G_Option_MotorRack = 0
        Else
            DEFINE.G_Option_MotorRack = 1
        End If

    End Sub


#End Region

#Region "入力系共通関数"

    ''' <summary>
    ''' 入力項目指定関数
    ''' </summary>
    ''' <param name="index">数値項目Index</param>
    ''' <returns>テキストボックスコントロール</returns>
    Protected Overrides Function textNum(ByVal index As Integer) As ctlNumberBox
        ' Maps a G_Num index to its input box. Indexes 2 to 10 map directly and 12 depends on the
        ' mounting radio; 0, 1, 11 and any other value return Nothing, so callers must check for
        ' Nothing. Index 11 has no box because its value comes from DispOtherInertia.
        Try
            Dim rtn As ctlNumberBox = Nothing

            Select Case index
                Case 2 : rtn = TextNum02
                Case 3 : rtn = TextNum03
                Case 4 : rtn = TextNum04
                Case 5 : rtn = TextNum05
                Case 6 : rtn = TextNum06
                Case 7 : rtn = TextNum07
                Case 8 : rtn = TextNum08
                Case 9 : rtn = TextNum09
                Case 10 : rtn = TextNum10
                Case 11
                Case 12

                    ' With radMotor checked, index 12 reads TextNum121; otherwise it reads
                    ' TextNum120.
                    If radMotor.Checked Then
                        rtn = TextNum121
                    Else
                        rtn = TextNum120
                    End If

            End Select

            Return rtn

        Catch ex As Exception
            Library.OutErrorLog(Reflection.MethodBase.GetCurrentMethod().Name, ex)
            Throw ex
        Finally

        End Try

    End Function

    ''' <summary>
    ''' 入力項目に設定された値を配列に設定する
    ''' </summary>
    Private Sub SetStructureData()
        ' Copies each box's trimmed text into DEFINE.G_Num at its index. A box with an error
        ' description or non-numeric text gives 0, so " 12.5 " becomes 12.5 and "abc" becomes 0.
        ' Indexes without a box, including 11, keep their current value.
        Dim ntxtNumber As Object = Nothing
        Try
            For intData As Integer = 0 To LC_TblCNT
                ntxtNumber = textNum(intData)

                If ntxtNumber IsNot Nothing Then
                    If String.IsNullOrEmpty(Trim(ntxtNumber.ErrorDescription)) AndAlso IsNumeric(Trim(ntxtNumber.text)) Then

                        DEFINE.G_Num(intData) = CDbl(Trim(ntxtNumber.Text))
                    Else
                        DEFINE.G_Num(intData) = 0
                    End If
                End If
            Next
        Catch ex As Exception
            Library.OutErrorLog(Reflection.MethodBase.GetCurrentMethod().Name, ex)
            Throw ex
        Finally

        End Try
    End Sub

#End Region


#Region "ローカル関数"
    ''' <summary>
    ''' 荷重と必要イナーシャ計算(途中でエラーが発生した時、戻り値はFalse)
    ''' </summary>
    Private Function DispBeltTokusei() As Boolean

        ' Recomputes both results without error checking. Colours are reset, load and inertia are
        ' calculated from G_Num and G_Option, and each label is blank when its value is zero or
        ' its calculation failed. Returns False if either calculation threw.
        DispBeltTokusei = True

        Call InitLoadColor()
        Call InitInertiaColor()

        If GetLoadValue(DEFINE.G_LoadValue, DEFINE.G_sngKaju) = True Then
            If DEFINE.G_LoadValue = 0 Then
                lblLoad.Text = ""
            Else
                lblLoad.Text = CStr(DEFINE.G_LoadValue)
            End If
        Else
            'エラーあり
            lblLoad.Text = ""
            DispBeltTokusei = False
        End If

        If GetInertiaValue(DEFINE.G_InertiaValue) = True Then
            If DEFINE.G_InertiaValue = 0 Then
                lblInertia.Text = ""
            Else
                Dim clsCalc As CCalc = Nothing                          '汎用関数クラス
                clsCalc = New CCalc

                ' The load label shows the Decimal as it is, while the inertia label goes through
                ' CalcRound with 3 as its digit argument.
                lblInertia.Text = clsCalc.CalcRound(DEFINE.G_InertiaValue, 3).ToString
            End If
        Else
            'エラーあり
            lblInertia.Text = ""
            DispBeltTokusei = False
        End If

        Return DispBeltTokusei
    End Function

    ''' <summary>
    ''' 荷重計算式　剛体の場合
    ''' </summary>
    ''' <param name="adecLoad">剛体 荷重</param>
    ''' <param name="adecKaju">剛体 荷重</param>
    ''' <returns>True:計算成功 False:計算失敗</returns>
    Private Function GetLoadValue( _
      ByRef adecLoad As Decimal _
      , ByRef adecKaju As Decimal _
      , Optional ByVal blnErrChk As Boolean = False _
      ) As Boolean

        ' Computes a force term dblKaju from G_Num(7) to (10) and G_Num(12), then turns it into a
        ' load using G_Num(2) and G_Num(6). With a transmission, the first record's reduction
        ' ratio and efficiency are also used. Results go to the ByRef Decimals, rounded to 3
        ' places, and unrounded to G_dblKaju and G_dblLoadValue.
        Dim aryTransMech As ArrayList = Nothing
        Dim clsCalcData As CCalcData = Nothing

        Try

            ' A zero G_Num(6) would mean dividing by zero, so DEFINE.G_LoadValue is set to 0 and
            ' success is returned early. G_NumErr, adecKaju and the G_dbl fields are left as they
            ' were.
            If G_Num(6) = 0 Then
                DEFINE.G_LoadValue = 0
                Return True
            End If

            ' In checking mode every item starts out valid; the catch below marks the suspect
            ' items invalid.
            If blnErrChk = True Then
                For intTextIdx As Integer = 0 To LC_TblCNT
                    G_NumErr(intTextIdx) = True
                Next
            End If

            ' The angle G_Num(8) is converted from degrees to radians, so 30 becomes 30 × G_PI /
            ' 180. At angle 0, dblKaju reduces to G_Num(10) + (G_Num(7) + G_Num(12)) × G_G ×
            ' G_Num(9).
            Dim dblRadian As Double = (G_Num(8) * G_PI / 180) '傾斜角計算
            Dim dblKaju As Double = (G_Num(10) + (G_Num(7) + G_Num(12)) * G_G * (Math.Sin(dblRadian) + G_Num(9) * Math.Cos(dblRadian)))

            clsCalcData = CCalcData.GetInstance

            Dim dblLoadValue As Double
            ' With a transmission, missing data or an empty or zero ratio or efficiency gives a
            ' load of 0 instead of a division by zero.
            If G_Option(0) = 1 Then
                aryTransMech = clsCalcData.TransMechInfo()
                If aryTransMech Is Nothing Then
                    dblLoadValue = 0
                ElseIf String.IsNullOrEmpty(DirectCast(aryTransMech(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio) OrElse CDec(DirectCast(aryTransMech(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio) = 0 OrElse String.IsNullOrEmpty(DirectCast(aryTransMech(0), CDefCom.REC_TRANSMISSION_MECHANISM).strEfficiency) OrElse CDec(DirectCast(aryTransMech(0), CDefCom.REC_TRANSMISSION_MECHANISM).strEfficiency) = 0 Then
                    dblLoadValue = 0
                Else
                    ' Example: with dblKaju 100, G_Num(2) 50, G_Num(6) 1, ratio 10 and efficiency
                    ' 0.5, the load is 100 × 0.05 / (2 × 1 × 10 × 0.5) = 0.5. Without a
                    ' transmission the same inputs give 100 × 0.05 / 2 = 2.5.
                    dblLoadValue = dblKaju * (G_Num(2) / 1000) / (2 * G_Num(6) * CDec(DirectCast(aryTransMech(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio) * CDec(DirectCast(aryTransMech(0), CDefCom.REC_TRANSMISSION_MECHANISM).strEfficiency))
                End If
            Else
                dblLoadValue = dblKaju * (G_Num(2) / 1000) / (2 * G_Num(6))
            End If

            If blnErrChk = True Then
                ' The cap applies only in checking mode. Live display accepts larger values as
                ' long as the Decimal conversions below succeed.
                If dblLoadValue > 99999.999 Then
                    Return False
                End If
            End If

            '荷重
            If dblKaju = 0 Then
                ' An exact zero is stored without rounding; other values are rounded to 3 decimals
                ' before conversion. A value outside Decimal's range throws into the catch.
                adecKaju = 0
            Else
                adecKaju = CDec(System.Math.Round(dblKaju, 3))
            End If
            G_dblKaju = dblKaju

            If dblLoadValue = 0 Then
                adecLoad = 0
            Else
                adecLoad = CDec(System.Math.Round(dblLoadValue, 3))
            End If

            G_dblLoadValue = dblLoadValue

            Return True

        Catch ex As Exception

            ' On failure in checking mode, each enabled box that feeds the load formula and holds
            ' a non-zero value is flagged invalid. Zero-valued or disabled boxes stay valid, and
            ' indexes 0 and 1 have no box.
            Dim objTextBox As Object = Nothing
            If blnErrChk = True Then
                For intCnt As Integer = 0 To LC_TblCNT
                    Select Case intCnt
                        Case 0, 1, 2, 6, 7, 8, 9, 10, 12
                            objTextBox = textNum(intCnt)
                            If objTextBox IsNot Nothing Then
                                If objTextBox.Enabled And G_Num(intCnt) <> 0 Then
                                    G_NumErr(intCnt) = False
                                End If
                            End If
                    End Select
                Next intCnt
            End If

            Return False
        End Try

    End Function


    ''' <summary>
    '''  計算式　引出し線　A
    ''' </summary>
    Private Function GetInertiaValue(ByRef adecInertia As Decimal, Optional ByVal blnErrChk As Boolean = False) As Boolean
        ' Adds a pinion term dblKikou and a load term dblWork, both built from G_Num(2)/1000,
        ' scales the sum by 10000 and adds the other inertia G_Num(11). With a transmission the
        ' sum is divided by the reduction ratio squared and the record's inertia is added. The two
        ' terms are also stored in G_KikouInertia and G_WorkInertia.
        Dim aryTransMech As ArrayList = Nothing
        Dim clsCalcData As CCalcData = Nothing

        Try

            If blnErrChk = True Then
                For intTextIdx As Integer = 0 To LC_TblCNT
                    G_NumErr(intTextIdx) = True
                Next
            End If

            Dim dblKikou As Double
            ' Mode 0 uses the mass G_Num(3): with mass 2 and G_Num(2) 100, dblKikou = 2 × 0.1² / 8
            ' = 0.0025. The other mode uses the density G_Num(5) and the width G_Num(4): G_PI ×
            ' G_Num(5) × 1000 × G_Num(4)/1000 × (G_Num(2)/1000)⁴ / 32.
            If G_Option(1) = 0 Then
                '質量
                dblKikou = G_Num(3) * Math.Pow((G_Num(2) / 1000), 2) / 8
            Else
                '密度
                dblKikou = G_PI * (G_Num(5) * 1000) * (G_Num(4) / 1000) * (Math.Pow((G_Num(2) / 1000), 4)) / 32
            End If
            '円運動
            Dim dblWork As Double = (G_Num(7) + G_Num(12)) * (Math.Pow((G_Num(2) / 1000), 2)) / 4

            clsCalcData = CCalcData.GetInstance

            ' With G_Num(7) + G_Num(12) = 4 and G_Num(2) 100, dblWork = 4 × 0.01 / 4 = 0.01, and
            ' the sum with the mass example is 0.0125. Without a transmission that gives 125 +
            ' G_Num(11). With ratio 5 it gives 0.0125 / 25 × 10000 = 5, plus G_Num(11) and the
            ' record's inertia.
            Dim dblInertiaValue As Double
            If G_Option(0) = 1 Then
                aryTransMech = clsCalcData.TransMechInfo()
                ' A missing record, or an empty or zero ratio or record inertia, gives 0 instead
                ' of a division by zero.
                If aryTransMech Is Nothing Then
                    dblInertiaValue = 0
                ElseIf String.IsNullOrEmpty(DirectCast(aryTransMech(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio) OrElse CDec(DirectCast(aryTransMech(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio) = 0 OrElse String.IsNullOrEmpty(DirectCast(aryTransMech(0), CDefCom.REC_TRANSMISSION_MECHANISM).strInertia) OrElse CDec(DirectCast(aryTransMech(0), CDefCom.REC_TRANSMISSION_MECHANISM).strInertia) = 0 Then
                    dblInertiaValue = 0
                Else
                    dblInertiaValue = (dblKikou + dblWork) / (Math.Pow(CDec(DirectCast(aryTransMech(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio), 2)) * 10000 + G_Num(11) + CDec(DirectCast(aryTransMech(0), CDefCom.REC_TRANSMISSION_MECHANISM).strInertia)
                End If
            Else
                dblInertiaValue = (dblKikou + dblWork) * 10000 + G_Num(11)
            End If

            If blnErrChk = True Then
                ' The upper limit is enforced only in checking mode, just as in GetLoadValue.
                If dblInertiaValue > 999999999.999 Then
                    Return False
                End If
            End If

            ' The component inertias are stored even when the total is 0 for lack of transmission
            ' data.
            G_KikouInertia = CDec(dblKikou * 10000)
            G_WorkInertia = CDec(dblWork * 10000)

            If dblInertiaValue = 0 Then
                adecInertia = 0
            Else
                adecInertia = CDec(System.Math.Round(dblInertiaValue, 3))
            End If

            G_dblInertiaValue = dblInertiaValue

            Return True

        Catch ex As Exception

            ' In checking mode, enabled non-zero boxes that feed the inertia formula are flagged.
            ' The density box is flagged only when its value differs from the selected material's
            ' value, so a density taken from the material list is not blamed.
            Dim objTextBox As Object = Nothing
            If blnErrChk = True Then
                For intCnt As Integer = 0 To LC_TblCNT
                    objTextBox = textNum(intCnt)
                    If objTextBox IsNot Nothing Then
                        If objTextBox.Enabled And G_Num(intCnt) <> 0 Then
                            Select Case intCnt
                                Case 0, 2, 3, 4, 7, 11, 12
                                    G_NumErr(intCnt) = False
                                Case 5
                                    If CDec(G_Material(cboMaterial.SelectedIndex).sngDivision) = CDec(G_Num(intCnt)) Then
                                    Else
                                        G_NumErr(intCnt) = False
                                    End If
                            End Select
                        End If
                    End If
                Next
            End If

            Return False
        End Try
    End Function


    ''' <summary>
    '''  移動量/回転（1回転または1/2回転） 計算　Φ6、Φ7、Φ8、Φ9、Φ10、Φ11
    ''' </summary>
    Private Function GetUnitValue(ByRef sngUnit As Single) As Boolean

        ' Resets every G_NumErr flag to True, then derives G_dblUnit = G_Num(2) / 1000 × G_PI and
        ' returns it as a Single; G_Num(2) 50 gives 0.05 × G_PI. A zero G_Num(2) returns False
        ' without flagging anything, while an exception flags item 2.
        Try
            For intTextIdx As Integer = 0 To LC_TblCNT
                G_NumErr(intTextIdx) = True
            Next
            'ピッチ円直径をチェック
            If G_Num(2) = 0 Then
                Return False
            Else
                G_dblUnit = G_Num(2) / 1000 * G_PI

                sngUnit = CSng(G_dblUnit)      '移動量 ---

                ' If the Single's string form equals "+∞", an exception is raised so that the
                ' catch flags item 2 as invalid.
                If CStr(sngUnit) = "+∞" Then
                    Throw New System.Exception("オーバーフロー")
                End If
                Return True
            End If
        Catch ex As Exception
            G_NumErr(2) = False
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Draws a fixed black line on every repaint, from the picture box's bottom-left corner to the
    ''' point (100, 68).
    ''' </summary>
    Private Sub PictureBox1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
        e.Graphics.DrawLine(Pens.Black, 0, PictureBox1.Height, 100, 68)
    End Sub

#End Region

#Region "表示色セット"
    ''' <summary>
    ''' 荷重チェックの表示色をセットする
    ''' </summary>
    Private Sub InitLoadColor()
        ' Restores the load-formula inputs to the normal colour, except boxes already in
        ' CST_COLOR_ERROR, so errors set elsewhere survive a recalculation.
        Try
            If TextNum02.BackColor <> CST_COLOR_ERROR Then TextNum02.BackColor = CST_COLOR_NORMAL
            If TextNum06.BackColor <> CST_COLOR_ERROR Then TextNum06.BackColor = CST_COLOR_NORMAL
            If TextNum07.BackColor <> CST_COLOR_ERROR Then TextNum07.BackColor = CST_COLOR_NORMAL
            If TextNum08.BackColor <> CST_COLOR_ERROR Then TextNum08.BackColor = CST_COLOR_NORMAL
            If TextNum09.BackColor <> CST_COLOR_ERROR Then TextNum09.BackColor = CST_COLOR_NORMAL
            If TextNum10.BackColor <> CST_COLOR_ERROR Then TextNum10.BackColor = CST_COLOR_NORMAL
        Catch ex As Exception
            Library.OutErrorLog(Reflection.MethodBase.GetCurrentMethod().Name, ex)
            Throw ex
        Finally
        End Try

    End Sub

    ''' <summary>
    ''' 必要イナーシャチェックの表示色をセットする
    ''' </summary>
    Private Sub InitInertiaColor()
        ' Does the same for the inertia inputs, and also leaves boxes in CST_COLOR_UNENABLE alone,
        ' so disabled boxes keep their disabled look.
        Try
            If TextNum02.BackColor <> CST_COLOR_ERROR Then TextNum02.BackColor = CST_COLOR_NORMAL
            If TextNum03.BackColor <> CST_COLOR_UNENABLE AndAlso TextNum03.BackColor <> CST_COLOR_ERROR Then TextNum03.BackColor = CST_COLOR_NORMAL
            If TextNum04.BackColor <> CST_COLOR_UNENABLE AndAlso TextNum04.BackColor <> CST_COLOR_ERROR Then TextNum04.BackColor = CST_COLOR_NORMAL
            If TextNum05.BackColor <> CST_COLOR_UNENABLE AndAlso TextNum05.BackColor <> CST_COLOR_ERROR Then TextNum05.BackColor = CST_COLOR_NORMAL
            If TextNum07.BackColor <> CST_COLOR_ERROR Then TextNum07.BackColor = CST_COLOR_NORMAL

            If TextNum120.BackColor <> CST_COLOR_UNENABLE AndAlso TextNum120.BackColor <> CST_COLOR_ERROR Then TextNum120.BackColor = CST_COLOR_NORMAL
            If TextNum121.BackColor <> CST_COLOR_UNENABLE AndAlso TextNum121.BackColor <> CST_COLOR_ERROR Then TextNum121.BackColor = CST_COLOR_NORMAL
        Catch ex As Exception
            Library.OutErrorLog(Reflection.MethodBase.GetCurrentMethod().Name, ex)
            Throw ex
        Finally
        End Try

    End Sub

    ''' <summary>
    ''' 荷重チェックの表示色をセットする
    ''' </summary>
    Private Sub ErrLoadColor()

        ' Paints every load-formula input in the error-focus colour, whatever its current colour.
        Try
            TextNum02.BackColor = CST_COLOR_ERRORFOCUS
            TextNum06.BackColor = CST_COLOR_ERRORFOCUS
            TextNum07.BackColor = CST_COLOR_ERRORFOCUS
            TextNum08.BackColor = CST_COLOR_ERRORFOCUS
            TextNum09.BackColor = CST_COLOR_ERRORFOCUS
            TextNum10.BackColor = CST_COLOR_ERRORFOCUS

        Catch ex As Exception
            Library.OutErrorLog(Reflection.MethodBase.GetCurrentMethod().Name, ex)
            Throw ex
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' 必要イナーシャチェックの表示色をセットする
    ''' </summary>
    Private Sub ErrInertiaColor()

        ' Paints the inertia inputs in the error-focus colour, skipping boxes in the disabled
        ' colour, so that only the active pinion and mounting inputs turn red.
        Try
            TextNum02.BackColor = CST_COLOR_ERRORFOCUS
            If TextNum03.BackColor <> CST_COLOR_UNENABLE Then TextNum03.BackColor = CST_COLOR_ERRORFOCUS
            If TextNum04.BackColor <> CST_COLOR_UNENABLE Then TextNum04.BackColor = CST_COLOR_ERRORFOCUS
            If TextNum05.BackColor <> CST_COLOR_UNENABLE Then TextNum05.BackColor = CST_COLOR_ERRORFOCUS
            TextNum07.BackColor = CST_COLOR_ERRORFOCUS

            If TextNum120.BackColor <> CST_COLOR_UNENABLE Then TextNum120.BackColor = CST_COLOR_ERRORFOCUS
            If TextNum121.BackColor <> CST_COLOR_UNENABLE Then TextNum121.BackColor = CST_COLOR_ERRORFOCUS
        Catch ex As Exception
            Library.OutErrorLog(Reflection.MethodBase.GetCurrentMethod().Name, ex)
            Throw ex
        Finally
        End Try
    End Sub

#End Region


End Class
