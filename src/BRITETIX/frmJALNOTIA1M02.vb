' Runs a Windows Forms input screen for a screw-driven table. It captions its controls from
' display tables, copies the numeric text boxes into the shared G_Num array, and recomputes a
' drive load and a total moment of inertia whenever a box, the material or efficiency combo, the
' preload combo or the transmission radio changes. textNum maps array indices to boxes and links
' the controls to SetStructureData and to the formulas in GetLoadValue and GetInertiaValue;
' DispScrewTokusei runs both formulas and fills the result labels. Four buttons, sorted into a
' fixed order, open the inertia and transmission sub-forms, run a checked calculation that opens
' the result form, or close the screen. In file-read mode (ShowOnReadCSV) Me_Load fills the screen
' from G_Num and G_Option and goes straight to the result form, while the change handlers stop
' before writing anything back.
Option Explicit On
Option Infer Off

Imports System
Imports System.IO
Imports System.Reflection
Imports System.Collections
Imports System.Drawing

''' <summary>
''' ねじ諸元入力フォーム
''' </summary>
''' <remarks></remarks>
Public Class frmJALNOTIA1M02
    Inherits BaseForm
    ''' <summary>
    ''' Highest index used with G_Num, G_NumErr and textNum; loops run from 0 to 13 inclusive, and
    ''' indices with no text box get Nothing from textNum. GetLoadValue also reads G_Num(LC_TblCNT)
    ''' as the factor multiplied with the preload force.
    ''' </summary>
    Private Const LC_TblCNT As Integer = 13
    ''' <summary>
    ''' Caption of label record 533. It is never displayed; GetLoadValue compares the selected G_F0
    ''' entry's text with it (trimmed) to find the choice that gives zero preload force, so SetLabel
    ''' must have run before any load is computed.
    ''' </summary>
    Private m_strYoatuNasi As String = String.Empty

    ' ボタンコントロール
    Private m_btnCtrl() As Button = Nothing
    ''' <summary>
    ''' One record per button entry in the display table, built by SetBtnImage; record i names the
    ''' button at position i of the sorted m_btnCtrl array and stores i as its button index.
    ''' </summary>
    Private m_recBtnCtrl() As CDefCom.REC_BTN = Nothing     '画面イメージ中のボタンコントロール配列

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        Dim clsComLib As CComLib = Nothing

        ' Any failure in font, icon or InitInstance setup lands in the catch below, which closes
        ' the database connection, shows and logs the error, and then ends the whole process with
        ' End, so a half-built form is never shown.
        Try
            InitializeComponent()
            ' Only the two Chinese language modes change the font, and the face chosen depends on
            ' whether OSVersion reports Windows XP.
            If (Language_Mode = LANGUAGE.Chinese_Hantai) OrElse _
               (Language_Mode = LANGUAGE.Chinese_Kantai) Then
                clsComLib = New CComLib()
                If OSVersion = OS.WindowsXP Then
                    ' 中国語の場合、フォント変更 SimHei
                    clsComLib.SetFontName(Me, "SimHei")
                Else
                    ' 中国語の場合、フォント変更 SimSun-ExtB
                    clsComLib.SetFontName(Me, "SimSun-ExtB")
                End If
            End If

            ' モジュールレベルの構造体変数の宣言をする。
            m_clsDispInfo = CDisplayInfo.GetInstance()

            ' アイコンイメージの設定
            If File.Exists(System.IO.Path.Combine(ImageFilePath, "OM.ico")) Then
                ' The icon is optional; when OM.ico is not found under ImageFilePath the form
                ' keeps its default icon.
                Me.Icon = New Icon(System.IO.Path.Combine(ImageFilePath, "OM.ico"))
            End If

            ' データベースの初期化関数をコールする。
            InitInstance()

        Catch ex As Exception
            Library.CloseDBConnection()
            MessageBox.Show(ex.Message, "JALNOTIA", _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' ログ出力
            Call OutErrorLog(MethodBase.GetCurrentMethod().Name, ex)
            ' アプリケーションをただちに終了する。
            End

        Finally

        End Try

    End Sub

    ''' <summary>
    ''' フォーム初期化処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitInstance()
        ' Every exception is rethrown to the constructor, which terminates the application.
        ' SetLabel has to complete here because it also fills m_strYoatuNasi, which the preload
        ' rule in GetLoadValue relies on.
        Try
            ' メニューコントロールの設定
            MyBase.SetMenu("frmJALNOTIA1M02")
            '画面イメージ表示
            Call SetImage()
            ' ボタンコントロールの設定
            Call SetBtnCtrl()
            '画面で使われているラベルを設定
            Call SetLabel()
        Catch ex As Exception
            Throw ex
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' 画面イメージ中のボタンコントロールの設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetBtnCtrl()
        Dim objControls As ArrayList = Nothing
        Dim inti As Integer
        Dim clsComLib As CComLib = Nothing
        Dim clsCompare As IComparer = Nothing
        Try
            clsComLib = New CComLib()
            '全Buttonコントロールのコレクションを取得
            objControls = clsComLib.GetCtrl(Me, CComLib.ENUM_CTRL_TYPE.CTRL_BTN)

            ' The array is sized to the number of buttons found; an empty collection gives ReDim
            ' with -1, a zero-length array, and no click handlers.
            ReDim m_btnCtrl(objControls.Count - 1)
            For inti = 0 To m_btnCtrl.Length - 1
                m_btnCtrl(inti) = New Button
                m_btnCtrl(inti) = DirectCast(objControls.Item(inti), Button)
            Next
            clsCompare = New CTabindexCompare(0)
            ' Sorting with CTabindexCompare(0) fixes the array positions that btnClick relies on:
            ' it finds the clicked button with Array.IndexOf and treats positions 0 to 3 as the
            ' inertia, transmission, calculate and exit actions.
            Array.Sort(m_btnCtrl, clsCompare)
            '全Buttonコントロールにイベントデリゲートを設定 
            For inti = 0 To m_btnCtrl.Length - 1
                ' All buttons share the single btnClick handler, which tells them apart only by
                ' array position.
                AddHandler CType(m_btnCtrl(inti), Button).Click, AddressOf Me.btnClick
            Next
            ' Has to follow the sort, because SetBtnImage pairs display records with buttons by
            ' array position.
            Call SetBtnImage()
        Catch ex As Exception
            Throw ex
        Finally
            If Not objControls Is Nothing Then
                objControls = Nothing
            End If
            If Not clsCompare Is Nothing Then
                clsCompare = Nothing
            End If
            If Not clsComLib Is Nothing Then
                clsComLib = Nothing
            End If
        End Try
    End Sub


    ''' <summary>
    ''' ボタンイメージを設定する関数
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetBtnImage()
        Dim intI As Integer
        Dim strPath As String = String.Empty
        Dim objListBtn As ArrayList = Nothing

        Try
            'ボタンコントロールのイメージデータを配列にコピーする。
            objListBtn = m_clsDispInfo.GetBtn("frmJALNOTIA1M02")
            ' Record i of the display table is paired with the button at position i of the sorted
            ' array, so the table must list its entries in that order and have no more entries
            ' than there are buttons. The record array grows by one element per entry through
            ' ReDim Preserve.
            For intI = 0 To objListBtn.Count - 1
                If intI = 0 Then
                    ReDim m_recBtnCtrl(intI)
                Else
                    ReDim Preserve m_recBtnCtrl(intI)
                End If
                With m_recBtnCtrl(intI)
                    .strNum = DirectCast(objListBtn.Item(intI), CDefCom.REC_BTN).strNum
                    ' No image is assigned to any button: strImageName stays empty and intImageIdx
                    ' stays -1.
                    .strImageName = String.Empty
                    .strDispName = DirectCast(objListBtn.Item(intI), CDefCom.REC_BTN).strDispName
                    .strBtnName = m_btnCtrl(intI).Name
                    .intBtnIdx = intI
                    .intImageIdx = -1
                End With
            Next
            'ボタンコントロールに表示名を設定する。
            For intI = 0 To m_recBtnCtrl.Length - 1
                ' Captions come from the table's display names and replace the designer text of
                ' the buttons.
                m_btnCtrl(intI).Text = m_recBtnCtrl(intI).strDispName
            Next
        Catch ex As Exception
            Throw ex
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' 画面イメージの設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetImage()
        Dim objReadData As ArrayList = Nothing
        Try
            '横画面用イメージの設定
            objReadData = m_clsDispInfo.GetImage("frmJALNOTIA1M02")
            ' Only the first image record is read. An empty or blank name, or a path that does not
            ' exist, leaves PictureBox1 as designed; an empty record list makes Item(0) throw, and
            ' the error goes up to the constructor.
            If Not DirectCast(objReadData.Item(0), CDefCom.REC_IMG).strImageName.Trim.Equals(String.Empty) Then
                If File.Exists(DirectCast(objReadData.Item(0), CDefCom.REC_IMG).strImageName) Then
                    PictureBox1.Image = System.Drawing.Image.FromFile(DirectCast(objReadData.Item(0), CDefCom.REC_IMG).strImageName)
                End If
            End If
        Catch ex As Exception
            Throw ex
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' 画面で使われているラベルを設定する。
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetLabel()
        Dim objReadData As ArrayList
        Dim inti As Integer
        Dim strDispName As String = String.Empty
        objReadData = Nothing
        Dim recLbl As New CDefCom.REC_LBL

        Try
            '画面で使われているすべてのラベルの設定
            objReadData = m_clsDispInfo.GetLbl("frmJALNOTIA1M02", "ラベル")
            For inti = 0 To objReadData.Count - 1
                ' 出力欄
                recLbl = DirectCast(objReadData.Item(inti), CDefCom.REC_LBL)
                strDispName = recLbl.strDispName
                recLbl = DirectCast(objReadData.Item(inti), CDefCom.REC_LBL)
                Select Case recLbl.strNum
                    Case "500"
                        lblName06.Text = strDispName    'Total mass of table and load:
                    Case "501"
                        Label11.Text = strDispName    'kg
                    Case "502"
                        lblName07.Text = strDispName    'External force:
                    Case "503"
                        Label12.Text = strDispName    'N
                    Case "504"
                        lblName10.Text = strDispName    'Other moment of inertia
                    Case "505"
                        Label13.Text = strDispName    'X10^-4kg.m2
                    Case "506"
                        Label7.Text = strDispName    'Transfer Mechanism
                    Case "507"
                        Label5.Text = strDispName    'Angle
                    Case "508"
                        lblName09.Text = strDispName    'Friction coefficient of sliding surface:
                    Case "509"
                        lblName08.Text = strDispName    'Tilt angle:
                    Case "510"
                        Label26.Text = strDispName    'deg
                    Case "511"
                        Label17.Text = strDispName    'ねじ部
                    Case "512"
                        lblName02.Text = strDispName    'Shaft diameter:
                    Case "513"
                        Label1.Text = strDispName    ' "mm"
                    Case "514"
                        lblName03.Text = strDispName    'Overall length:
                    Case "515"
                        Label2.Text = strDispName    ' "mm"
                    Case "516"
                        lblName04.Text = strDispName    'Lead:
                    Case "517"
                        Label3.Text = strDispName    ' "mm"
                    Case "518"
                        lblName14.Text = strDispName    'Material:
                    Case "519"
                        lblName11.Text = strDispName    'Density:
                    Case "520"
                        Label14.Text = strDispName    '"x10^3kg/m3"
                    Case "521"
                        lblName05.Text = strDispName    'Efficiency:
                    Case "522"
                        lblName12.Text = strDispName    'Preload:
                    Case "523"
                        Label21.Text = strDispName    'N
                    Case "524"
                        lblName13.Text = strDispName    'Internal friction coefficient of preload nut:
                    Case "525"
                        lblName17.Text = strDispName    'Reduction ratio:
                    Case "526"
                        lblName15.Text = strDispName    'Load torque:
                    Case "527"
                        Label30.Text = strDispName    'N・m
                    Case "528"
                        lblName16.Text = strDispName    'Moment of inertia:
                    Case "529"
                        Label31.Text = strDispName    'X10^-4kg・m2
                    Case "533"
                        ' Kept rather than shown, so that GetLoadValue can recognise the
                        ' no-preload entry of G_F0 by its text.
                        m_strYoatuNasi = strDispName    '予圧なし
                    Case "534"
                        lblCalcComment.Text = strDispName    '減速比の注記
                    Case "535"
                        Label8.Text = strDispName    'The primary side
                    Case "536"
                        Label6.Text = strDispName    'Secondary side
                    Case "537"
                        lblLoadMessage.Text = strDispName    '負荷の注記
                End Select
            Next
            ' グループボックス
            objReadData = Nothing
            objReadData = m_clsDispInfo.GetLbl("frmJALNOTIA1M02", "グループボックス")
            For inti = 0 To objReadData.Count - 1
                recLbl = DirectCast(objReadData.Item(inti), CDefCom.REC_LBL)
                strDispName = recLbl.strDispName
                recLbl = DirectCast(objReadData.Item(inti), CDefCom.REC_LBL)
                Select Case recLbl.strNum
                    Case "530"
                        GroupBox1.Text = strDispName    'Transfer Mechanism   
                End Select
            Next

            ' ラジオボタン
            objReadData = Nothing
            objReadData = m_clsDispInfo.GetLbl("frmJALNOTIA1M02", "ラジオボタン")
            For inti = 0 To objReadData.Count - 1
                recLbl = DirectCast(objReadData.Item(inti), CDefCom.REC_LBL)
                strDispName = recLbl.strDispName
                recLbl = DirectCast(objReadData.Item(inti), CDefCom.REC_LBL)
                Select Case recLbl.strNum
                    Case "531"
                        radDentatsu0.Text = strDispName    'Not equipped
                    Case "532"
                        radDentatsu1.Text = strDispName    'Equipped
                End Select
            Next
        Catch ex As Exception
            Throw ex
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' フォームオープン前処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Me_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Opening
        ' 構造諸元情報を設定する
        SetDefaultValue(DEFINE.G_Structure)
    End Sub

    ''' <summary>
    ''' フォームロード処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Me_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ctlText As ctlNumberBox = Nothing
        Dim objCalcData As CCalcData = Nothing

        ' 終了処理でユーザーがはいと選んだときにはDBへデータをコントロールを設定する
        ApEndConfirmDelData = True

        ' textNum returns Nothing for indices 0, 1 and 10, so those get no Validating handler.
        For inti As Integer = 0 To LC_TblCNT
            ' テキストコントロールのValidatingイベントに処理を追加する
            ctlText = textNum(inti)
            If ctlText Is Nothing = False Then
                AddHandler ctlText.Validating, AddressOf Me.textNum_Validating
            End If
        Next

        ' The transmission, other-inertia and shape tables of the shared CCalcData instance are
        ' initialised only in normal mode; in file-read mode they are left as they are.
        If ShowOnReadCSV = False Then
            ' 伝動機構テーブル情報を設定する
            objCalcData = CCalcData.GetInstance()
            objCalcData.InitTransMechInfo()
            ' 他特性テーブル情報を設定する
            objCalcData.InitOtherInertiaInfo()
            ' 円柱テーブル情報を設定する
            objCalcData.InitCylinderInfo()
            ' 中空円柱テーブル情報を設定する
            objCalcData.InitHollowCylinderInfo()
            ' 直方体テーブル情報を設定する
            objCalcData.InitRectanglInfo()
            ' 直線テーブル情報を設定する
            objCalcData.InitLinearInfo()
        End If

        ' 材質の値をテキストコントロールに設定する
        textNum(11).Text = cboMaterial.Value

        ' File-read mode: G_Num already holds the loaded values. They are written into the boxes,
        ' the combos and radio buttons are set from them and from G_Option, and the result form
        ' opens without the user pressing calculate.
        If ShowOnReadCSV Then
            ' ファイルから読込モードの場合
            ' 読込結果を画面オブジェクトに設定する
            Dim intNum As Integer
            For intNum = 0 To LC_TblCNT
                ctlText = textNum(intNum)
                If ctlText Is Nothing = False Then
                    ctlText.Text = CType(G_Num(intNum), String)

                    ' Combo matching is skipped for a box that reports an ErrorDescription after
                    ' receiving its text.
                    If String.IsNullOrEmpty(Trim(ctlText.ErrorDescription)) Then
                        Select Case intNum
                            Case 5
                                ' ねじ部効率の場合、選択項目に設定する
                                Dim intIndex As Integer = -1
                                Dim intCount As Integer

                                For intCount = 0 To G_Efficiency.Length - 1
                                    ' Matching is by exact string comparison: an entry's
                                    ' sngDivision.ToString must equal the box text, so a box
                                    ' showing "0.9" matches only an entry whose value prints as
                                    ' "0.9". With no match, the "other" entry is selected, the
                                    ' same entry that the selection handlers treat as a
                                    ' user-entered value.
                                    If G_Efficiency(intCount).sngDivision.ToString.Equals(ctlText.Text) Then
                                        intIndex = intCount
                                        Exit For
                                    End If
                                Next

                                If intIndex = -1 Then
                                    cboEfficiency.Text = p_strNejiKouritu_Sonota
                                Else
                                    cboEfficiency.Text = G_Efficiency(intIndex).strContents
                                End If
                            Case 11
                                ' 材質の場合、選択項目に設定する
                                Dim intIndex As Integer = -1
                                Dim intCount As Integer

                                For intCount = 0 To G_Material.Length - 1
                                    If G_Material(intCount).sngDivision.ToString.Equals(ctlText.Text) Then
                                        intIndex = intCount
                                        Exit For
                                    End If
                                Next

                                If intIndex = -1 Then
                                    cboMaterial.Text = p_strZaisitu_Sonota
                                Else
                                    cboMaterial.Text = G_Material(intIndex).strContents
                                End If
                        End Select
                    End If
                End If
            Next

            ' G_Option(0) 0 means no transmission mechanism and any other value means one is
            ' present; p_bDentatsu is kept in step with that choice.
            If G_Option(0) = 0 Then
                radDentatsu0.Checked = True
                p_bDentatsu = False

                ' パネルにフォーカス設定
                radDentatsu0.Focus()
            Else
                radDentatsu1.Checked = True
                p_bDentatsu = True

                ' パネルにフォーカス設定
                radDentatsu1.Focus()
            End If

            ' G_Option(3) is the preload combo position and also the index into G_F0 used by
            ' GetLoadValue, so the combo and G_F0 must list the options in the same order.
            cboF0.SelectedIndex = G_Option(3)

            ' 慣性モーメントと減速比の表示
            DispInertiaReduction()

            ' 他特性の表示
            DispOtherInertia()

            ' スクリュー特性の表示
            DispScrewTokusei()

            ' 保存されたデータを計算時に必要だから保存のフラグをtrueにする
            G_blnSaveFLG = True

            ' 計算結果を表示する画面を開く
            Dim objForm As New frmOMS1S01
            ' Runs after G_blnSaveFLG is set, which also makes the exit button ask for
            ' confirmation later. The result form runs modally and is disposed when it closes; the
            ' BackMenu and ApplicationExiting flags it leaves in SharedValues decide whether this
            ' form closes or only hides.
            objForm.ShowDialog()
            objForm.Dispose()

            ' 戻るボタンがクリックされた場合
            If SharedValues.BackMenu Then
                ' メニューに戻る
                Me.Visible = False
                ' ApplicationEnd is cleared before Close so that closing here is treated as a
                ' return to the menu.
                ApplicationEnd = False
                Me.Close()
                Exit Sub
            End If
            ' 終了する場合
            If SharedValues.ApplicationExiting Then
                Me.Visible = False
            End If
        Else
            SetStatusMessage("STS0002")
        End If
    End Sub
    ''' <summary>
    ''' Handles all four buttons; the sender's position in m_btnCtrl picks the action. A sender that
    ''' is not in the array gives -1 from IndexOf, matches no case and does nothing.
    ''' </summary>
    Private Sub btnClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim clsCalcData As CCalcData
        Dim objClass As CCalc
        Dim objList As ArrayList
        Dim intR As Integer
        Dim objForm As System.Windows.Forms.Form = Nothing
        Dim objTextBox As ctlNumberBox = Nothing
        Dim intI As Integer
        Dim blnResult As Boolean
        Dim longLeast As Long
        Dim aintLeast As Integer
        Dim drRet As Windows.Forms.DialogResult
        Try
            clsCalcData = Nothing
            objClass = Nothing
            objList = Nothing
            ' クリック、されたボタンを配列インデックスから判定する
            intR = Array.IndexOf(m_btnCtrl, sender)
            Select Case intR
                Case 0 '「慣性モーメント計算」ボタン
                    objForm = New frmOMS1S10()
                    objForm.ShowDialog()

                    ' A cancelled inertia dialog returns without touching the displays; the
                    ' Finally block still disposes the dialog.
                    If (DirectCast(objForm, frmOMS1S10)).Cancel = True Then
                        Exit Sub
                    End If

                    '慣性モーメントと減速比表示
                    DispInertiaReduction()

                    objClass = New CCalc
                    ' When ChkImpactDentatu returns True, the other-inertia table is recomputed
                    ' with the transmission flag forced to True and then redisplayed, which also
                    ' recomputes load and inertia through DispScrewTokusei.
                    If objClass.ChkImpactDentatu() = True Then
                        ' 他特性の再計算
                        Call ReCalcOtherMoment(True, Me.ProgramNm)
                        ' 他特性の表示
                        DispOtherInertia()
                    End If

                Case 1 ' 「伝動機構計算」ボタン
                    ' With the transmission option on, ChkTransmissionCalc must pass before the
                    ' transmission dialog opens; otherwise ERR_R0083 is shown and focus returns to
                    ' the transmission button.
                    If radDentatsu1.Checked AndAlso Not ChkTransmissionCalc() Then
                        ' 伝動機構情報を設定しておらず、未設定または計算不可の場合、メッセージを表示して終了
                        Library.MsgBox("ERR_R0083", Me.ProgramNm)
                        btnCalcTransmission.Focus()
                        Exit Sub
                    End If
                    objForm = New frmOMS1S11()
                    objForm.ShowDialog()

                    ' 他特性の表示
                    DispOtherInertia()
                Case 2 ' 「計算処理」ボタン
                    ' 負荷や慣性モーメント計算できるかどうか確認する
                    ' 負荷エリアの背景を元に戻す
                    InitLoadColor()
                    ' 慣性モーメントエリアの背景を元に戻す
                    InitInertiaColor()
                    ' 値が正しくないコントロールが存在かどうか確認する
                    If FindErrorControl(Nothing) = False Then
                        ' If FindErrorControl reports a bad value, the calculation stops before
                        ' any result is computed or any colour is changed.
                        Exit Sub
                    End If

                    ' Choosing a transmission while TransMechInfo is Nothing blocks the
                    ' calculation with ERR_R0083.
                    If radDentatsu1.Checked Then
                        ' 伝動機構を設定場合
                        clsCalcData = CCalcData.GetInstance()
                        objList = clsCalcData.TransMechInfo
                        If objList Is Nothing Then
                            ' 伝動機構情報を設定しておらず、未設定または計算不可の場合、メッセージを表示して終了
                            Library.MsgBox("ERR_R0083", Me.ProgramNm)
                            btnCalcTransmission.Focus()
                            Exit Sub
                        End If
                    End If

                    ' ユニットを求める
                    blnResult = GetUnitValue(G_Unit)
                    ' A zero or overflowing G_Num(4) makes GetUnitValue fail. The message is
                    ' shown, load and inertia are skipped, and control falls through to the
                    ' highlighting loop below.
                    If blnResult = False Then
                        Library.MsgBox("ERR3043", Me.ProgramNm)
                    End If

                    ' 負荷を求める
                    If blnResult Then
                        ' This pass runs with the error check on, so a load above 99999.999 also
                        ' fails. A failed load blanks its label, highlights every load input and
                        ' ends the click without the per-box loop.
                        blnResult = GetLoadValue(G_LoadValue, G_sngKaju, True)
                        If blnResult = False Then
                            lblLoad.Text = String.Empty
                            ' エラー
                            Library.MsgBox("ERR_R0086", Me.ProgramNm)
                            ErrLoadColor()
                            Exit Sub
                        End If
                    End If

                    ' 慣性モーメントを求める
                    If blnResult Then
                        ' The checked inertia pass fails above 999999999.999 as well as on an
                        ' exception; it then blanks the label and highlights every inertia input.
                        blnResult = GetInertiaValue(G_InertiaValue, True)
                        If blnResult = False Then
                            lblInertia.Text = String.Empty
                            ' エラー
                            Library.MsgBox("ERR_R0086", Me.ProgramNm)
                            ErrInertiaColor()
                            Exit Sub
                        End If
                    End If

                    ' Which confirmation appears depends on whether the computed load and inertia
                    ' are zero. drRet keeps its default value when none applies, so only a No
                    ' answer fails the check: it flags G_NumErr(6), and also G_NumErr(7) when the
                    ' load is zero, as the boxes to correct.
                    If blnResult Then
                        ' 外力と他慣性入力
                        If G_LoadValue = 0 And G_InertiaValue <> 0 Then
                            drRet = Library.MsgBox("ERR2005", Me.ProgramNm)
                        End If
                        ' 外力入力と他慣性未入力
                        If G_LoadValue <> 0 And G_InertiaValue = 0 Then
                            drRet = Library.MsgBox("ERR2006", Me.ProgramNm)
                        End If
                        ' 外力未入力と他慣性未入力
                        If G_LoadValue = 0 And G_InertiaValue = 0 Then
                            drRet = Library.MsgBox("ERR2007", Me.ProgramNm)
                        End If
                        If drRet = Windows.Forms.DialogResult.No Then
                            blnResult = False
                            G_NumErr(6) = False
                            If G_LoadValue = 0 Then
                                G_NumErr(7) = False
                            End If
                        End If
                    End If

                    ' Each enabled box whose G_NumErr flag is False gets the error-focus colour,
                    ' and the flagged box with the lowest TabIndex is remembered for focus.
                    ' aintLeast starts at 99, so only tab indices below 99 can be chosen.
                    If blnResult = False Then
                        aintLeast = 99
                        For intI = 0 To LC_TblCNT
                            objTextBox = textNum(intI)
                            If objTextBox Is Nothing = False AndAlso objTextBox.Enabled = True Then
                                If G_NumErr(intI) Then
                                    If objTextBox.ReadOnly = False Then
                                        objTextBox.BackColor = CST_COLOR_NORMAL
                                    End If
                                Else
                                    ' 色反転
                                    objTextBox.BackColor = CST_COLOR_ERRORFOCUS
                                    ' タブインデックスが最小の項目を保存
                                    If textNum(intI).TabIndex < aintLeast Then
                                        aintLeast = textNum(intI).TabIndex
                                        longLeast = intI
                                    End If
                                End If
                            End If
                        Next

                        ' If no box was flagged, longLeast stays 0, textNum(0) returns Nothing and
                        ' focus does not move.
                        objTextBox = textNum(CInt(longLeast))
                        If objTextBox Is Nothing = False Then
                            objTextBox.Focus()
                        End If
                        Exit Sub
                    Else
                        ' 使用不可の場合、色を還元する
                        For intI = 0 To LC_TblCNT
                            objTextBox = textNum(intI)
                            ' After a successful check, every enabled, editable box gets the
                            ' normal colour back before the result form opens.
                            If objTextBox Is Nothing = False AndAlso objTextBox.Enabled = True AndAlso objTextBox.Enabled = True AndAlso objTextBox.ReadOnly = False Then
                                ' 通常色
                                objTextBox.BackColor = CST_COLOR_NORMAL
                            End If
                        Next
                    End If

                    ' 計算結果を表示する画面を開く
                    Dim objForm02 As New frmOMS1S01()
                    ' This form is hidden while the result form is open and shown again afterwards
                    ' unless the user went back to the menu or the application is exiting.
                    Me.Visible = False
                    objForm02.ShowDialog()
                    objForm02.Dispose()

                    ' 戻るボタンがクリックされた場合
                    If SharedValues.BackMenu Then
                        ApplicationEnd = False
                        Me.Close()
                        Exit Sub
                    End If

                    ' 終了しない場合、画面を再表示する
                    If SharedValues.ApplicationExiting = False Then
                        Me.Visible = True
                    End If
                Case 3 '「終了」ボタン
                    Dim drMes As Windows.Forms.DialogResult

                    ApplicationEnd = False
                    ' Confirmation is asked only while G_blnSaveFLG is set, as Me_Load does in
                    ' file-read mode; a No answer keeps the screen open.
                    If G_blnSaveFLG Then
                        drMes = Library.MsgBox("ERR2003", Me.ProgramNm)

                        If drMes = Windows.Forms.DialogResult.No Then
                            Exit Sub
                        End If
                    End If

                    Me.Close()
            End Select

        Catch ex As Exception
            ' Errors in any action are shown and logged but not rethrown, so the form stays open.
            MessageBox.Show(ex.Message, "JALNOTIA", _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' ログ出力
            Call OutErrorLog(MethodBase.GetCurrentMethod().Name, ex)
        Finally
            ' Exit Sub inside the Try block still runs Finally, so the inertia and transmission
            ' dialogs held in objForm are disposed on every path; the result form uses its own
            ' variable and is disposed inline.
            If objForm IsNot Nothing Then
                objForm.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Shows the reduction ratio of the first transmission record after passing it through
    ''' CCalc.CalcRound with 3. A missing table, an empty ratio or a ratio of 0 leaves the label
    ''' blank. It ends by recomputing load and inertia through DispScrewTokusei, because both use
    ''' the ratio.
    ''' </summary>
    Private Sub DispInertiaReduction()
        ' 伝動機構情報を取得する
        Dim clsBase As CCalc = Nothing
        Dim clsCalcData As CCalcData = Nothing
        Dim objList As ArrayList = Nothing
        Try
            clsBase = New CCalc
            clsCalcData = CCalcData.GetInstance()
            objList = clsCalcData.TransMechInfo
            If objList Is Nothing Then
                ' 伝動機構情報を設定しておらず、未設定または計算不可の場合、空白を表示する
                lblReducation.Text = String.Empty
            Else
                ' A ratio string that CDec cannot parse throws; the exception is logged and
                ' rethrown to the caller.
                If String.IsNullOrEmpty(DirectCast(objList.Item(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio) OrElse _
                  CDec(DirectCast(objList.Item(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio) = 0 Then
                    ' 減速比がない場合、空白を表示する
                    lblReducation.Text = String.Empty
                Else
                    ' 減速比を表示する
                    lblReducation.Text = clsBase.CalcRound(CDec(DirectCast(objList.Item(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio), 3).ToString
                End If
            End If

            ' 負荷や慣性モーメント計算できるかどうか確認する
            DispScrewTokusei()

        Catch ex As Exception
            ' ログ出力
            Call OutErrorLog(MethodBase.GetCurrentMethod().Name, ex)
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Puts the total of the first other-inertia record into lblOtherInertia and into G_Num(10),
    ''' which GetInertiaValue adds to the computed inertia. G_Num(10) is reset to 0 first, so a
    ''' missing, empty or zero total contributes nothing instead of an earlier value.
    ''' </summary>
    Private Sub DispOtherInertia()
        ' 他特性テーブルの値を取得する
        Dim clsBase As CCalc = Nothing
        Dim clsCalcData As CCalcData = Nothing
        Dim objList As ArrayList = Nothing
        Try
            clsBase = New CCalc

            ' モータ選定で他慣性なし場合、0をセットする、エラーにならないように
            clsCalcData = CCalcData.GetInstance()
            objList = clsCalcData.OtherInertiaInfo
            G_Num(10) = 0
            If objList Is Nothing Then
                ' 他特性の慣性モーメントリセット
                lblOtherInertia.Text = String.Empty
            Else
                If String.IsNullOrEmpty(DirectCast(objList.Item(0), CDefCom.REC_OTHER_INERTIA).strInertiaTotalRslt) OrElse _
                    CDec(DirectCast(objList.Item(0), CDefCom.REC_OTHER_INERTIA).strInertiaTotalRslt) = 0 Then
                    ' 慣性モーメントがない場合、空白を表示する
                    lblOtherInertia.Text = String.Empty
                Else
                    ' 慣性モーメントを表示する
                    lblOtherInertia.Text = clsBase.CalcRound(CDec(DirectCast(objList.Item(0), CDefCom.REC_OTHER_INERTIA).strInertiaTotalRslt), 3).ToString
                    ' G_Num(10) receives the same CalcRound result as the label, converted to
                    ' Double through its string form.
                    G_Num(10) = CDbl(Convert.ToDouble(clsBase.CalcRound(CDec(DirectCast(objList.Item(0), CDefCom.REC_OTHER_INERTIA).strInertiaTotalRslt), 3)).ToString)
                End If
            End If

            ' 負荷や慣性モーメント計算できるかどうか確認する
            DispScrewTokusei()

        Catch ex As Exception
            ' ログ出力
            Call OutErrorLog(MethodBase.GetCurrentMethod().Name, ex)
            Throw ex
        End Try
    End Sub


    ''' <summary>
    ''' Checks a numeric box when focus leaves it; nothing is checked or stored in file-read mode.
    ''' </summary>
    Private Sub textNum_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        If ShowOnReadCSV Then
            ' ファイルから読み込みモードの場合、処理を終わる
            Exit Sub
        End If

        ' The input check runs only when the sender's tab index is not greater than the active
        ' control's and the active control is not btnBack. On failure the box is coloured,
        ' p_bValidate is set, and e.Cancel keeps focus in the box.
        If CType(sender, Control).TabIndex <= Me.ActiveControl.TabIndex AndAlso
           Not Me.ActiveControl.Name.Equals("btnBack") Then
            ' レベルアップの場合、入力チェックを行う
            If FindErrorControl(sender) = False Then
                sender.BackColor = CST_COLOR_ERRORFOCUS
                p_bValidate = True
                e.Cancel = True
                Exit Sub
            End If
        End If

        ' 構造諸元テーブルにコントロール値を保存する
        Call SetStructureData()

        ' After every box is stored into G_Num the results are recomputed. A failed calculation
        ' only colours the box and sets p_bValidate, without cancelling, so the user can still
        ' leave it.
        If DispScrewTokusei() = False Then
            ' データは不正値の場合、エラー色を設定する
            sender.BackColor = CST_COLOR_ERRORFOCUS
            p_bValidate = True
        End If

    End Sub


    ''' <summary>
    ''' Runs whenever radDentatsu0's checked state changes in either direction, so it covers both
    ''' choices when the two radios toggle each other.
    ''' </summary>
    Private Sub radDentatsu0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radDentatsu0.CheckedChanged

        Try
            ' G_Option(0) = 0 の時は「無」、1の時は「有」
            If radDentatsu0.Checked Then
                ' Without a transmission, the transmission button is disabled and the ratio label
                ' is cleared. With one, the ratio is redisplayed, which also recomputes load and
                ' inertia.
                btnCalcTransmission.Enabled = False
                lblReducation.Text = String.Empty
                p_bDentatsu = False
            Else
                btnCalcTransmission.Enabled = True
                DispInertiaReduction()
                p_bDentatsu = True
            End If

            ' The button, label and p_bDentatsu are updated even in file-read mode, but G_Num,
            ' G_Option(0) and the other-inertia table change only in normal mode.
            If ShowOnReadCSV Then
                ' ファイルから読込モードの場合
                Exit Sub
            End If

            ' 構造諸元テーブルにコントロール値を保存する
            Call SetStructureData()

            ' G_Option(0) has to be written before the recomputation below, because GetLoadValue
            ' and GetInertiaValue read it to decide whether to apply the transmission ratio.
            If radDentatsu0.Checked Then
                G_Option(0) = 0
            Else
                G_Option(0) = 1
            End If
            ' 他特性の再計算
            Call ReCalcOtherMoment(p_bDentatsu, Me.ProgramNm)
            ' 他特性の表示
            DispOtherInertia()

            ' 慣性モーメント、負荷などの表示
            Call DispScrewTokusei()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "JALNOTIA", _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' ログ出力
            Call OutErrorLog(MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    Private Sub cboMaterial_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboMaterial.SelectedValueChanged
        ' 現在値を配列に格納
        Try
            ' Any entry other than p_strZaisitu_Sonota makes textNum(11) read-only and copies the
            ' entry's Value into it. The "other" entry makes the box editable and keeps whatever
            ' was typed. In file-read mode only the read-only state changes, and the loaded value
            ' stays.
            If cboMaterial.Text.Equals(p_strZaisitu_Sonota) = False Then
                ' 材質選択でユーザーがその他以外を選んだ場合、テキストコントロールを使用不可にする
                TextCtrlReadnly(textNum(11), True)

                If ShowOnReadCSV Then
                    ' ファイルから読込モードの場合
                    Exit Sub
                End If

                textNum(11).Text = cboMaterial.Value
            Else
                TextCtrlReadnly(textNum(11), False)

                If ShowOnReadCSV Then
                    ' ファイルから読込モードの場合
                    Exit Sub
                End If
            End If

            ' 構造諸元テーブルにコントロール値を保存する
            Call SetStructureData()

            ' 慣性モーメントと負荷などを計算する
            Call DispScrewTokusei()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "JALNOTIA", _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' ログ出力
            Call OutErrorLog(MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Applies the same rule as the material combo to textNum(5) and p_strNejiKouritu_Sonota, but
    ''' has no Try block, so an exception here is not caught in this handler.
    ''' </summary>
    Private Sub cboEfficiency_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboEfficiency.SelectedValueChanged
        ' 現在値を配列に格納
        If cboEfficiency.Text.Equals(p_strNejiKouritu_Sonota) = False Then
            ' ねじ部効率選択でユーザーがその他以外を選んだ場合、テキストコントロールを使用不可にする
            TextCtrlReadnly(textNum(5), True)

            If ShowOnReadCSV Then
                ' ファイルから読込モードの場合
                Exit Sub
            End If

            textNum(5).Text = cboEfficiency.Value
        Else
            TextCtrlReadnly(textNum(5), False)

            If ShowOnReadCSV Then
                ' ファイルから読込モードの場合
                Exit Sub
            End If
        End If

        ' 構造諸元テーブルにコントロール値を保存する
        Call SetStructureData()

        ' 慣性モーメントと負荷などを計算する
        Call DispScrewTokusei()
    End Sub

    Private Sub cboF0_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboF0.SelectedValueChanged
        ' 予圧選定でテキスト項目を設定する
        Try
            ' Only the values "-1" and "0" change textNum(12): CBool("-1") is True and enables it,
            ' and CBool("0") is False and disables it. Any other value leaves its enabled state
            ' unchanged.
            If cboF0.Value = "-1" OrElse cboF0.Value = "0" Then
                ' 予圧選択で選択時、テキストコントロールの使用可否を設定する
                textNum(12).Enabled = CBool(cboF0.Value)
            End If

            ' In file-read mode G_Option(3) keeps its loaded value. Otherwise it becomes the
            ' selected index, which GetLoadValue uses to pick the G_F0 entry.
            If ShowOnReadCSV Then
                ' ファイルから読込モードの場合
                Exit Sub
            End If

            ' 構造諸元テーブルにコントロール値を保存する
            Call SetStructureData()
            ' G_Optionに値を設定する
            G_Option(3) = cboF0.SelectedIndex
            ' 慣性モーメントと負荷などを計算する
            Call DispScrewTokusei()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "JALNOTIA", _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' ログ出力
            Call OutErrorLog(MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' インデックスに対応するテキストコントロールを返す
    ''' </summary>
    ''' <param name="index"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function textNum(ByVal index As Integer) As ctlNumberBox
        ' Indices 2 to 9 and 11 to 13 have a box, while 0, 1, 10 and any other index return
        ' Nothing, which every caller in this class checks for.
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
                Case 11
                    textNum = TextNum11
                Case 12
                    textNum = TextNum12
                Case 13
                    textNum = TextNum13
            End Select
        Catch ex As Exception
            ' ログ出力
            Call OutErrorLog(MethodBase.GetCurrentMethod().Name, ex)
            Throw ex
        End Try
    End Function


    ''' <summary>
    ''' 構造諸元テーブルにコントロール値を保存する
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetStructureData()
        Dim ctlText As Object = Nothing

        Try
            ' 各テキストコントロール内容を計算変数に設定する
            For inti As Integer = 0 To LC_TblCNT
                ctlText = textNum(inti)
                If ctlText Is Nothing = False Then
                    ' A box is read only if it has no ErrorDescription and its trimmed text is
                    ' numeric; otherwise its slot becomes 0. For example, " 12.5 " stores 12.5,
                    ' while "abc" or an empty box stores 0. Slots 0, 1 and 10 are never written
                    ' here.
                    If String.IsNullOrEmpty(Trim(ctlText.ErrorDescription)) AndAlso IsNumeric(Trim(ctlText.text)) Then
                        G_Num(inti) = CDbl(Trim(ctlText.Text))
                    Else
                        G_Num(inti) = 0
                    End If
                End If
            Next
        Catch ex As Exception
            ' ログ出力
            Call OutErrorLog(MethodBase.GetCurrentMethod().Name, ex)
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' 負荷、慣性モーメントを計算して表示する
    ''' </summary>
    ''' <remarks></remarks>
    Private Function DispScrewTokusei() As Boolean
        ' Returns True only when both the load and the inertia calculations succeed. Both run
        ' without the error check, so the size limits do not apply and G_NumErr is not touched.
        Dim blnResultTemp As Boolean = True
        Dim blnResult As Boolean = False

        ' Clears the error-focus colour left by an earlier failed calculation; boxes coloured
        ' CST_COLOR_ERROR keep that colour.
        InitLoadColor()
        InitInertiaColor()

        ' 負荷を求める
        If GetLoadValue(G_LoadValue, G_sngKaju) Then
            If G_LoadValue = 0 Then
                lblLoad.Text = ""
            Else
                ' G_LoadValue arrives already rounded to three places by GetLoadValue, while the
                ' inertia below passes through CalcRound again; a zero result is shown as a blank
                ' label. If the load fails, the jump skips the inertia and leaves its label as it
                ' was.
                lblLoad.Text = CType(G_LoadValue, String)
            End If
        Else
            lblLoad.Text = ""
            blnResultTemp = False
            GoTo RETURN_POINT
        End If

        ' 慣性モーメントを求める
        If GetInertiaValue(G_InertiaValue) Then
            If G_InertiaValue = 0 Then
                lblInertia.Text = ""
            Else
                Dim clsBase As CCalc = Nothing
                clsBase = New CCalc
                lblInertia.Text = clsBase.CalcRound(CDec(G_InertiaValue), 3).ToString
            End If

        Else
            lblInertia.Text = ""
            blnResultTemp = False
        End If

        blnResult = blnResultTemp

RETURN_POINT:
        'ファンクション名に値を返す。
        Return blnResult
    End Function

    ''' <summary>
    ''' 負荷を求める
    ''' </summary>
    ''' <param name="adecLoad">負荷</param>
    ''' <param name="adecKaju">加重</param>
    ''' <param name="blnErrChk">True-エラーチェックする場合、デフォルト値False</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetLoadValue(ByRef adecLoad As Decimal, ByRef adecKaju As Decimal, Optional ByVal blnErrChk As Boolean = False) As Boolean
        Dim objCalcData As CCalcData = Nothing
        Dim objList As ArrayList = Nothing

        Dim dblSekkaku As Double
        Dim dblKaju As Double
        Dim dblF0 As Double
        Dim sngF0 As Single
        Dim intI As Integer
        Dim intA As Integer
        Dim dblLoadSub As Double
        Dim dblLoadOther As Double
        Dim dblLoad As Double
        Dim objTextBox As Object = Nothing
        Dim blnResult As Boolean

        Try

            ' A zero G_Num(5) returns a load of 0 with success. This happens before the error
            ' flags are reset and before the torque formula below divides by G_Num(5).
            If G_Num(5) = 0 Then
                G_LoadValue = 0
                blnResult = True
                GoTo RETURN_POINT
            End If
            ' エラーチェックする場合、全てエラーと仮定する
            If blnErrChk Then
                For intI = 0 To LC_TblCNT
                    G_NumErr(intI) = True
                Next
            End If

            '傾斜角をラジアンに変換する
            dblSekkaku = G_Num(8) * G_PI / 180
            ' dblKaju = G_Num(7) + G_Num(6)·G_G·(sin θ + G_Num(9)·cos θ), where θ is G_Num(8)
            ' converted from degrees to radians. For example, G_Num(7) = 100 and G_Num(6) = 0 give
            ' dblKaju = 100 at any angle.
            dblKaju = G_Num(7) + G_Num(6) * G_G * (System.Math.Sin(dblSekkaku) + G_Num(9) * System.Math.Cos(dblSekkaku))

            ' F0(既定予圧荷重)
            ' 既定予圧にて予圧なし場合、0を設定する
            ' 予圧選定が最大の場合、選択された予圧を選ぶ
            If G_F0(G_Option(3)).sngDivision = -1 Then
                ' An entry with sngDivision -1 takes the preload from the user's box, so G_Num(12)
                ' and textNum(12) are left as they are.
                dblF0 = G_Num(12)
            Else
                ' Otherwise, the entry whose text equals m_strYoatuNasi gives a preload of 0, and
                ' any other entry gives one third of dblKaju; for example, dblKaju 300 gives 100.
                If G_F0(G_Option(3)).strContents.Equals(m_strYoatuNasi.Trim) Then
                    dblF0 = 0
                Else
                    dblF0 = dblKaju / 3
                End If

                ' The computed preload replaces G_Num(12) and is shown in textNum(12), so the box
                ' matches the value used in the formula.
                G_Num(12) = dblF0

                sngF0 = CSng(Math.Round(dblF0, 3))
                ' CStr of a Single may use exponent notation. In that case only the mantissa is
                ' rounded to three places and the exponent part is appended again: "1.234568E+08"
                ' gives intA = 9, mantissa "1.234568" and suffix "E+08", so the box shows
                ' "1.235E+08".
                intA = InStr(1, CType(sngF0, String), "E")
                If intA = 0 Then
                    textNum(12).Text = CStr(sngF0)
                Else
                    textNum(12).Text = Strings.Left("", 3)
                    textNum(12).Text = Math.Round(CDec(Strings.Left(CType(sngF0, String), intA - 1)), 3) & Strings.Right(CType(sngF0, String), Len(CType(sngF0, String)) - intA + 1)
                End If
            End If


            'ねじ駆動系における相当負荷(N)
            dblLoadSub = (dblKaju * (G_Num(4) / 1000)) / (2 * G_PI * G_Num(5))
            ' Torque: dblLoadSub = dblKaju·L/(2π·G_Num(5)) with L = G_Num(4)/1000, plus
            ' dblLoadOther = G_Num(13)·F0·L/(2π). Taking G_PI as π, dblKaju 100, G_Num(4) 10 and
            ' G_Num(5) 0.9 give 100·0.01/(6.2832·0.9) ≈ 0.177, which is the whole load when F0 is
            ' 0.
            dblLoadOther = G_Num(LC_TblCNT) * dblF0 * (G_Num(4) / 1000) / (2 * G_PI)

            objCalcData = CCalcData.GetInstance()
            ' With a transmission, the sum is divided by ratio × efficiency of the first
            ' TransMechInfo record; for example, 0.177/(2 × 0.95) ≈ 0.093. A missing table, or a
            ' blank or zero ratio or efficiency, makes the load 0 instead of failing.
            If G_Option(0) = 1 Then
                objList = objCalcData.TransMechInfo
                ' 伝動機構ありの場合
                If objList Is Nothing Then
                    dblLoad = 0
                Else
                    If String.IsNullOrEmpty(DirectCast(objList.Item(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio) OrElse _
                       CDec(DirectCast(objList.Item(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio) = 0 OrElse _
                       String.IsNullOrEmpty(DirectCast(objList.Item(0), CDefCom.REC_TRANSMISSION_MECHANISM).strEfficiency) OrElse _
                       CDec(DirectCast(objList.Item(0), CDefCom.REC_TRANSMISSION_MECHANISM).strEfficiency) = 0 Then
                        dblLoad = 0
                    Else
                        dblLoad = (dblLoadSub + dblLoadOther) / CType(CDec(DirectCast(objList.Item(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio) * CDec(DirectCast(objList.Item(0), CDefCom.REC_TRANSMISSION_MECHANISM).strEfficiency), Double)
                    End If
                End If
            Else
                dblLoad = dblLoadSub + dblLoadOther
            End If


            '負荷の高さチェック
            If blnErrChk Then
                ' The upper limit applies only in the checked pass from the calculate button; the
                ' live display path accepts any size.
                If dblLoad > 99999.999 Then
                    blnResult = False
                    GoTo RETURN_POINT
                End If
            End If

            ' 計算結果を設定する
            If dblKaju = 0 Then
                ' Zero results are stored as exactly 0 and the others are rounded to three places;
                ' G_dblKaju and G_dblLoadValue keep the unrounded values.
                adecKaju = 0
            Else
                adecKaju = CDec(Math.Round(dblKaju, 3))
            End If
            'ワーク重量
            G_dblKaju = dblKaju

            If dblLoad = 0 Then
                adecLoad = 0
            Else
                adecLoad = CDec(Math.Round(dblLoad, 3))
            End If

            ' 負荷の計算結果をグローバル変数に保存する
            G_dblLoadValue = dblLoad

            blnResult = True

        Catch ex As Exception
            ' In the checked pass, any exception flags enabled boxes 4 to 9, 12 and 13 whose G_Num
            ' value is nonzero; 0 and 1 have no box, and zero-valued boxes stay unflagged. The
            ' function then reports failure.
            objTextBox = Nothing
            If blnErrChk Then
                For intI = 0 To LC_TblCNT
                    Select Case intI
                        Case 0, 1, 4, 5, 6, 7, 8, 9, 12, LC_TblCNT
                            objTextBox = textNum(intI)
                            If objTextBox Is Nothing = False AndAlso objTextBox.Enabled And G_Num(intI) <> 0 Then
                                G_NumErr(intI) = False
                            End If
                    End Select
                Next
            End If
            blnResult = False
        End Try
RETURN_POINT:
        'ファンクション名に値を返す。
        Return blnResult
    End Function

    ''' <summary>
    ''' 慣性モーメントを求める
    ''' </summary>
    ''' <param name="adecInertia">慣性モーメント</param>
    ''' <param name="blnErrChk">True-エラーチェックする場合、デフォルト値False</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetInertiaValue(ByRef adecInertia As Decimal, Optional ByVal blnErrChk As Boolean = False) As Boolean
        Dim objCalcData As CCalcData = Nothing
        Dim objList As ArrayList = Nothing

        Dim intI As Integer
        Dim blnResult As Boolean

        ' dblJ2 = π·(G_Num(11)·1000)·L·d⁴/32 with L = G_Num(3)/1000 and d = G_Num(2)/1000. For
        ' example, 7.85, 500 and 20 give π·7850·0.5·1.6e-7/32 ≈ 6.17e-5. dblJ1 =
        ' G_Num(6)·(G_Num(4)/1000/(2π))², so 10 with 10 gives about 2.53e-5.
        Dim dblJ2 As Double
        Dim dblJ1 As Double
        Dim dblJtotal As Double

        Dim objTextBox As Object = Nothing

        Try
            ' エラーチェックする場合、全てエラーと仮定する
            If blnErrChk Then
                For intI = 0 To LC_TblCNT
                    G_NumErr(intI) = True
                Next
            End If

            'ねじ軸の慣性モーメント(kg*m2)
            dblJ2 = G_PI * G_Num(11) * 1000 * (G_Num(3) / 1000) * ((G_Num(2) / 1000) ^ 4) / 32
            'テーブルの慣性モーメント(kg*m2)
            dblJ1 = G_Num(6) * (((G_Num(4) / 1000) / (2 * G_PI)) ^ 2)

            ' Without a transmission, the two terms are multiplied by 10000 and G_Num(10) is added
            ' unscaled; the example above gives (6.17e-5 + 2.53e-5)·10000 ≈ 0.870 plus G_Num(10).
            objCalcData = CCalcData.GetInstance()
            ' 伝動機構がある場合
            If G_Option(0) = 1 Then
                objList = objCalcData.TransMechInfo
                ' 伝動機構がある場合
                If objList Is Nothing Then
                    dblJtotal = 0
                Else
                    ' With a transmission, the screw and table terms are divided by the square of
                    ' the ratio before scaling, and the record's strInertia is added with
                    ' G_Num(10). For example, ratio 2 turns 0.870 into about 0.2175. A missing
                    ' table, or a blank or zero ratio or strInertia, makes the total 0.
                    If String.IsNullOrEmpty(DirectCast(objList.Item(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio) OrElse _
                       CDec(DirectCast(objList.Item(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio) = 0 OrElse _
                       String.IsNullOrEmpty(DirectCast(objList.Item(0), CDefCom.REC_TRANSMISSION_MECHANISM).strInertia) OrElse _
                       CDec(DirectCast(objList.Item(0), CDefCom.REC_TRANSMISSION_MECHANISM).strInertia) = 0 Then
                        dblJtotal = 0
                    Else
                        dblJtotal = ((dblJ2 + dblJ1) / ((CDec(DirectCast(objList.Item(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio)) ^ 2) * 10000) +
                                        G_Num(10) + CDec(DirectCast(objList.Item(0), CDefCom.REC_TRANSMISSION_MECHANISM).strInertia)
                    End If
                End If
            Else
                dblJtotal = (dblJ2 + dblJ1) * 10000 + G_Num(10)
            End If


            '慣性モーメントの高さチェック
            If blnErrChk Then
                ' In the checked pass, a total above the limit returns False before any of the
                ' global inertia values below are updated.
                If dblJtotal > 999999999.999 Then
                    blnResult = False
                    GoTo RETURN_POINT
                End If
            End If

            ' The screw and table parts are kept separately, scaled by 10000 like the total but
            ' not divided by the transmission ratio.
            G_KikouInertia = CDec(dblJ2 * 10000)
            G_WorkInertia = CDec(dblJ1 * 10000)

            If dblJtotal = 0 Then
                adecInertia = 0
            Else
                adecInertia = CDec(Math.Round(dblJtotal, 3))
            End If
            ' 慣性モーメントの計算結果をグローバル変数に保存する
            G_dblInertiaValue = dblJtotal

            blnResult = True

        Catch ex As Exception
            ' In the checked pass, flags only enabled, nonzero boxes 2, 3, 4, 6 and 11 (0 and 10
            ' have no box). Box 11 is flagged only when its value differs from the sngDivision of
            ' the material selected in the combo.
            objTextBox = Nothing
            If blnErrChk Then
                For intI = 0 To LC_TblCNT
                    objTextBox = textNum(intI)
                    If objTextBox Is Nothing = False AndAlso objTextBox.Enabled And G_Num(intI) <> 0 Then
                        Select Case intI
                            Case 0, 2, 3, 4, 6, 10
                                G_NumErr(intI) = False
                            Case 11
                                If CDec(G_Material(cboMaterial.SelectedIndex).sngDivision) <> CDec(G_Num(intI)) Then
                                    G_NumErr(intI) = False
                                End If
                        End Select
                    End If
                Next
            End If
            blnResult = False
        End Try
RETURN_POINT:
        'ファンクション名に値を返す。
        Return blnResult

    End Function

    ''' <summary>
    ''' ユニットを求める
    ''' </summary>
    ''' <param name="sngUnit"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetUnitValue(ByRef sngUnit As Single) As Boolean
        Dim intI As Integer
        Dim blnResult As Boolean

        Try
            ' Resets every G_NumErr flag to True; the checked load and inertia passes reset them
            ' again after this call.
            For intI = 0 To LC_TblCNT
                G_NumErr(intI) = True
            Next
            If G_Num(4) <> 0 Then
                G_dblUnit = G_Num(4) / 1000
                sngUnit = CSng(G_dblUnit)
                ' A G_Num(4)/1000 too large for Single is detected by comparing the string form
                ' with "+∞". The thrown exception flags box 4 in the catch, whereas a zero
                ' G_Num(4) just returns False without flagging any box.
                If CStr(sngUnit) = "+∞" Then
                    'オーバーフロー
                    Throw New System.Exception("オーバーフロー")
                End If
                blnResult = True
            Else
                blnResult = False
            End If
        Catch ex As Exception
            G_NumErr(4) = False
            blnResult = False
        End Try
        Return blnResult
    End Function

    ''' <summary>
    ''' Draws a 1-pixel black line over the image on every repaint, from the fixed point (127, 107)
    ''' to the right edge of the picture box at height 44.
    ''' </summary>
    Private Sub PictureBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
        Using objPen As New Pen(Color.Black, 1)
            e.Graphics.DrawLine(objPen, 127, 107, PictureBox1.Width, 44)
        End Using
    End Sub

    ''' <summary>
    ''' 負荷エリアの色を初期化する
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitLoadColor()
        ' Clears only the error-focus highlight from the load inputs: boxes set to CST_COLOR_ERROR
        ' keep that colour, and TextNum05 and TextNum12 also keep the disabled colour. TextNum04
        ' and TextNum06 are reset here and again in InitInertiaColor because both formulas read
        ' them.
        Try
            ' 色修正
            If TextNum06.BackColor <> CST_COLOR_ERROR Then
                TextNum06.BackColor = CST_COLOR_NORMAL
            End If
            If TextNum07.BackColor <> CST_COLOR_ERROR Then
                TextNum07.BackColor = CST_COLOR_NORMAL
            End If
            If TextNum08.BackColor <> CST_COLOR_ERROR Then
                TextNum08.BackColor = CST_COLOR_NORMAL
            End If
            If TextNum04.BackColor <> CST_COLOR_ERROR Then
                TextNum04.BackColor = CST_COLOR_NORMAL
            End If
            ' 使用可能なコントロール
            If TextNum05.BackColor <> CST_COLOR_UNENABLE AndAlso _
               TextNum05.BackColor <> CST_COLOR_ERROR Then
                TextNum05.BackColor = CST_COLOR_NORMAL
            End If
            If TextNum12.BackColor <> CST_COLOR_UNENABLE AndAlso _
               TextNum12.BackColor <> CST_COLOR_ERROR Then
                TextNum12.BackColor = CST_COLOR_NORMAL
            End If
            If TextNum13.BackColor <> CST_COLOR_ERROR Then
                TextNum13.BackColor = CST_COLOR_NORMAL
            End If
        Catch ex As Exception
            ' ログ出力
            Call OutErrorLog(MethodBase.GetCurrentMethod().Name, ex)
            Throw ex
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' 慣性モーメントエリアの色を初期化する
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitInertiaColor()
        ' Applies the same reset rule to the inertia inputs; only TextNum11 is checked for the
        ' disabled colour.
        Try
            ' 色修正
            If TextNum02.BackColor <> CST_COLOR_ERROR Then
                TextNum02.BackColor = CST_COLOR_NORMAL
            End If
            If TextNum03.BackColor <> CST_COLOR_ERROR Then
                TextNum03.BackColor = CST_COLOR_NORMAL
            End If
            If TextNum04.BackColor <> CST_COLOR_ERROR Then
                TextNum04.BackColor = CST_COLOR_NORMAL
            End If
            If TextNum06.BackColor <> CST_COLOR_ERROR Then
                TextNum06.BackColor = CST_COLOR_NORMAL
            End If
            ' 使用可能なコントロール
            If TextNum11.BackColor <> CST_COLOR_UNENABLE AndAlso _
               TextNum11.BackColor <> CST_COLOR_ERROR Then
                TextNum11.BackColor = CST_COLOR_NORMAL
            End If

        Catch ex As Exception
            ' ログ出力
            Call OutErrorLog(MethodBase.GetCurrentMethod().Name, ex)
            Throw ex
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' 負荷エリアにエラーがある項目を表示する
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ErrLoadColor()
        ' Highlights every input of the load formula instead of a single box, except that
        ' TextNum05 and TextNum12 keep the disabled colour; InitLoadColor clears this on the next
        ' recomputation.
        Try
            ' 色修正
            TextNum06.BackColor = CST_COLOR_ERRORFOCUS
            TextNum07.BackColor = CST_COLOR_ERRORFOCUS
            TextNum08.BackColor = CST_COLOR_ERRORFOCUS
            TextNum04.BackColor = CST_COLOR_ERRORFOCUS
            If TextNum05.BackColor <> CST_COLOR_UNENABLE Then
                TextNum05.BackColor = CST_COLOR_ERRORFOCUS
            End If
            If TextNum12.BackColor <> CST_COLOR_UNENABLE Then
                TextNum12.BackColor = CST_COLOR_ERRORFOCUS
            End If
            TextNum13.BackColor = CST_COLOR_ERRORFOCUS
        Catch ex As Exception
            ' ログ出力
            Call OutErrorLog(MethodBase.GetCurrentMethod().Name, ex)
            Throw ex
        Finally

        End Try
    End Sub
    ''' <summary>
    ''' 慣性モーメントエリアにエラーがある項目を表示する
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ErrInertiaColor()
        ' Counterpart of ErrLoadColor for the inputs of the inertia formula; TextNum11 keeps the
        ' disabled colour, and InitInertiaColor clears the rest on the next recomputation.
        Try
            ' 色修正
            TextNum02.BackColor = CST_COLOR_ERRORFOCUS
            TextNum03.BackColor = CST_COLOR_ERRORFOCUS
            TextNum04.BackColor = CST_COLOR_ERRORFOCUS
            TextNum06.BackColor = CST_COLOR_ERRORFOCUS
            ' 使用可能なコントロール
            If TextNum11.BackColor <> CST_COLOR_UNENABLE Then
                TextNum11.BackColor = CST_COLOR_ERRORFOCUS
            End If

        Catch ex As Exception
            ' ログ出力
            Call OutErrorLog(MethodBase.GetCurrentMethod().Name, ex)
            Throw ex
        Finally

        End Try
    End Sub
End Class
