' Drives an index-table input screen. The user enters table size, material or density, work count,
' mass and distance, and chooses whether a transmission stage is present; the form computes a load
' value and a total inertia, shows them in labels and stores them in the shared DEFINE fields.
' Text boxes are reached by slot number through textNum, and SetStructureData copies their text
' into DEFINE.G_Num, which GetLoadValue and GetInertiaValue read together with the first records
' held by the CCalcData singleton. The radio, combo and validation handlers follow one order:
' update controls, stop there while SharedValues.ShowOnReadCSV is set, copy inputs with
' SetStructureData, record the option in DEFINE.G_Option, then refresh the labels through
' DispIndexTokusei. Buttons are found at run time, sorted by tab order and dispatched by their
' position in that array, and the calculate button opens the result dialog once the inputs pass.
Imports System.ComponentModel

Public Class frmJALNOTIA1M06
    Inherits BaseForm

    '=========================
    'クラス変数宣言
    '=========================
    Const LC_TblCNT As Integer = 11                '材料テーブル個数

    ''' <summary>
    ''' Copy of DEFINE.G_Num(8), taken when the form loads and again after a calculation passes
    ''' validation.
    ''' </summary>
    Dim L_dblWork As Double

    ''' <summary>
    ''' Buttons found on the form, sorted by TabIndex in SetBtnCtrl. btnClick picks its action from
    ''' a button's position here, so changing the tab order changes which action a button runs.
    ''' </summary>
    Private m_btnCtrl() As System.Windows.Forms.Button    'ボタンコントロール配列
    ''' <summary>
    ''' One record per button, filled in SetBtnImage by pairing the n-th display record with the
    ''' n-th sorted button.
    ''' </summary>
    Private m_recBtnCtrl() As CDefCom.REC_BTN       'ボタンコントロールレコード配列

    Private m_strlblNum06 As String = String.Empty
    Private m_strlblNum07 As String = String.Empty

    ''' <summary>
    ''' Holds DEFINE.G_Num(7) while the work option is switched off, so rdoWork0_CheckedChanged can
    ''' put it back when the option is switched on again.
    ''' </summary>
    Private mdecGnum7 As Decimal = 0

    '*******************************************************************************
    '機能      : 該当クラスのインスタンスの初期化を行う
    '引数      : なし
    '戻り値    : なし
    '機能説明  : 
    '備考      : 
    '*******************************************************************************
    Public Sub New()
        ' Builds the form and then runs InitInstance. Any failure closes the database connection,
        ' shows and logs the message, and ends the whole application with End, so a form that
        ' cannot initialise is never shown.
        Dim clsCom As CComLib = Nothing

        Try
            ' この呼び出しは、Windows フォーム デザイナで必要です。
            InitializeComponent()

            ' Label9 becomes a child of PictureBox1 so it draws over the picture. Its location is
            ' converted from form coordinates to picture-box coordinates so it stays where it was
            ' placed: a label at (200,50) over a box at (20,10) moves to (180,40).
            PictureBox1.Controls.Add(Label9)
            Label9.Location = New Point(Label9.Location.X - PictureBox1.Location.X, Label9.Location.Y - PictureBox1.Location.Y)

            ' In either Chinese language mode the font of the whole form is replaced, and a
            ' different font is chosen on Windows XP than on later systems.
            If SharedValues.Language_Mode = SharedValues.LANGUAGE.Chinese_Hantai OrElse SharedValues.Language_Mode = SharedValues.LANGUAGE.Chinese_Kantai Then
                clsCom = New CComLib
                If SharedValues.OSVersion = SharedValues.OS.WindowsXP Then
                    clsCom.SetFontName(Me, "SimHei")
                Else
                    clsCom.SetFontName(Me, "SimSun-ExtB")
                End If
            End If

            ' Display-data source read by SetImage, SetBtnImage and SetLabel, so it must be set
            ' before InitInstance runs.
            m_clsDispInfo = CDisplayInfo.GetInstance

            '2013/05/31 UPD Start
            If IO.File.Exists(IO.Path.Combine(SharedValues.ImageFilePath, "OM.ico")) Then
                Me.Icon = New System.Drawing.Icon(IO.Path.Combine(SharedValues.ImageFilePath, "OM.ico"))
            End If
            '2013/05/31 UPD End

            InitInstance()
        Catch ex As Exception
            Library.CloseDBConnection()

            ' The message is shown first and then logged; End stops the process without returning
            ' to the caller.
            MessageBox.Show(ex.Message, "JALNOTIA", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            End

        Finally

        End Try

    End Sub

    '*******************************************************************************
    '機能      : インスタンスの初期化を行う
    '引数      : なし
    '戻り値    : なし
    '機能説明  : 
    '備考      : 
    '*******************************************************************************
    Private Sub InitInstance()

        Try

            ' Menu, picture, buttons and labels are all looked up in the display data by this
            ' form's name.
            Call SetMenu("frmJALNOTIA1M06")

            'Window画像の設定
            Call SetImage()

            'コントロールイベントの設定
            Call SetBtnCtrl()

            'ラベルの設定
            Call SetLabel()

        Catch ex As Exception
            Throw ex
        Finally

        End Try

    End Sub

    '*******************************************************************************
    '機能      : Window画像の設定
    '引数      : なし
    '戻り値    : なし
    '機能説明  : 
    '備考      : 
    '*******************************************************************************
    Private Sub SetImage()
        Dim arrlst As ArrayList = Nothing         'データ取得用(画像)

        Try

            'Window画像の設定
            arrlst = m_clsDispInfo.GetImage("frmJALNOTIA1M06")
            ' Only the first image record is used. A blank name leaves PictureBox1 as designed,
            ' and a name that is not an existing file is skipped without raising an error.
            If ((CType(arrlst.Item(0), CDefCom.REC_IMG)).strImageName.Trim.Equals(String.Empty)) Then
            Else
                If IO.File.Exists((CType(arrlst.Item(0), CDefCom.REC_IMG)).strImageName) Then

                    ' Image.FromFile keeps the file open for as long as the image is in use.
                    PictureBox1.Image = System.Drawing.Image.FromFile((CType(arrlst.Item(0), CDefCom.REC_IMG)).strImageName)

                End If
            End If

        Catch ex As Exception
            Throw ex
        Finally

        End Try

    End Sub

    '*******************************************************************************
    '機能      : ボタンコントロールの設定
    '引数      : なし
    '戻り値    : なし
    '機能説明  : 
    '備考      : 
    '*******************************************************************************
    Private Sub SetBtnCtrl()
        Dim arrlst As ArrayList = Nothing         'データ取得用(ボタン情報)
        Dim clsCom As CComLib = Nothing           'コントロール取得用
        Dim cp As System.Collections.IComparer = Nothing      'コレクタ
        Dim i As Integer                            'カウント

        Try

            clsCom = New CComLib

            ' Collects the buttons on the form and sizes the array to that count. Buttons added in
            ' the designer are therefore picked up here, but they shift the positions that
            ' btnClick relies on.
            arrlst = clsCom.GetCtrl(Me, CComLib.ENUM_CTRL_TYPE.CTRL_BTN)
            ReDim m_btnCtrl(arrlst.Count - 1)

            'ボタン情報格納
            For i = 0 To m_btnCtrl.Length - 1

                m_btnCtrl(i) = New System.Windows.Forms.Button

                m_btnCtrl(i) = arrlst.Item(i)

            Next

            'タブオーダー順にコレクション
            cp = New CTabindexCompare(0)
            Array.Sort(m_btnCtrl, cp)

            'クリックイベント設定
            For i = 0 To m_btnCtrl.Length - 1

                ' btnClick is the single click handler for all buttons; it identifies the sender
                ' by searching m_btnCtrl.
                AddHandler m_btnCtrl(i).Click, AddressOf btnClick

            Next

            'ボタン画像の設定
            SetBtnImage()

        Catch ex As Exception
            Throw ex
        Finally
            If Not arrlst Is Nothing Then
                arrlst = Nothing
            End If
            If Not cp Is Nothing Then
                cp = Nothing
            End If
            If Not clsCom Is Nothing Then
                clsCom = Nothing
            End If
        End Try

    End Sub

    '*******************************************************************************
    '機能      : ボタン画像の設定
    '引数      : なし
    '戻り値    : なし
    '機能説明  : 
    '備考      : 
    '*******************************************************************************
    Private Sub SetBtnImage()
        Dim strImageFile As String = String.Empty                       'ボタン画像ファイル名
        Dim arrlst As ArrayList = Nothing         'データ取得用(ファンクションキー)
        Dim idx As Integer                                          'ループカウント

        Try

            'ボタン情報と画像の設定
            arrlst = m_clsDispInfo.GetBtn("frmJALNOTIA1M06")

            ' Records are paired with sorted buttons by position. The display data must therefore
            ' list them in tab order and must not hold more records than m_btnCtrl has buttons, or
            ' m_btnCtrl(idx) fails.
            For idx = 0 To arrlst.Count - 1
                If idx = 0 Then
                    ' The array is created for the first record and grown by one with Preserve for
                    ' each later record, keeping earlier entries.
                    ReDim m_recBtnCtrl(idx)
                Else

                    ReDim Preserve m_recBtnCtrl(idx)
                End If

                With m_recBtnCtrl(idx)
                    ' strImageName stays empty and intImageIdx stays -1, so no image is attached
                    ' to any button here.
                    .strNum = CType(arrlst.Item(idx), CDefCom.REC_BTN).strNum
                    .strImageName = String.Empty
                    .strDispName = CType(arrlst.Item(idx), CDefCom.REC_BTN).strDispName
                    .strBtnName = m_btnCtrl(idx).Name
                    .intBtnIdx = idx
                    .intImageIdx = -1
                End With

            Next

            'ボタンテキストの表示
            For idx = 0 To m_recBtnCtrl.Length - 1
                ' Only as many buttons as there are records get a caption; any extra buttons keep
                ' their designer text.
                m_btnCtrl(idx).Text = m_recBtnCtrl(idx).strDispName
            Next

        Catch ex As Exception
            Throw ex
        Finally

        End Try

    End Sub

    '*******************************************************************************
    '機能      : ラベルの設定
    '引数      : なし
    '戻り値    : なし
    '機能説明  : 
    '備考      : 
    '*******************************************************************************
    Private Sub SetLabel()
        Dim strLabelNm As String = String.Empty                         'ラベル名
        Dim arrlst As ArrayList = Nothing                 'データ取得用
        Dim recLBL As CDefCom.REC_LBL                               'ラベル情報管理用
        Dim idx As Integer                                          'ループカウント
        Dim strNum As String

        Try

            ' Captions come in three categories, read one after another. Each record's strNum
            ' selects the target control, and numbers with no matching branch are ignored.
            arrlst = m_clsDispInfo.GetLbl("frmJALNOTIA1M06", "ラベル")

            'ラベル
            For idx = 0 To arrlst.Count - 1

                recLBL = CType(arrlst.Item(idx), CDefCom.REC_LBL)
                strLabelNm = recLBL.strDispName

                recLBL = CType(arrlst.Item(idx), CDefCom.REC_LBL)
                strNum = recLBL.strNum

                ' Each number is tied to exactly one control; the trailing comment gives the
                ' display-data key.
                If strNum = "500" Then  'Lbl_dentatu
                    Me.Label9.Text = strLabelNm
                ElseIf strNum = "501" Then   'Lbl_other
                    Me.lblName10.Text = strLabelNm
                ElseIf strNum = "502" Then   'Lbl_ryo
                    Me.Label5.Text = strLabelNm
                ElseIf strNum = "503" Then   'Lbl_Lord
                    Me.Label20.Text = strLabelNm
                ElseIf strNum = "504" Then   'Lbl_Wmass
                    Me.Label28.Text = strLabelNm
                ElseIf strNum = "505" Then   'Lbl_WMassKg2
                    Me.Label24.Text = strLabelNm
                ElseIf strNum = "506" Then   'Lbl_WNum
                    Me.Label27.Text = strLabelNm
                ElseIf strNum = "507" Then   'Lbl_WLen
                    Me.Label26.Text = strLabelNm
                ElseIf strNum = "508" Then   'Lbl_WLenm
                    Me.Label29.Text = strLabelNm
                ElseIf strNum = "509" Then   'Lbl_LordMoment
                    Me.Label25.Text = strLabelNm
                ElseIf strNum = "510" Then   'Lbl_K10^-4
                    Me.Label23.Text = strLabelNm
                ElseIf strNum = "511" Then   'Lbl_DenGenryoBuhin 
                    Me.Label17.Text = strLabelNm
                ElseIf strNum = "512" Then   'Lbl_Direction 
                    Me.lblName02.Text = strLabelNm
                ElseIf strNum = "513" Then   'Lbl_DirectionMM 
                    Me.Label1.Text = strLabelNm
                ElseIf strNum = "514" Then   'Lbl_Thickness 
                    Me.lblName03.Text = strLabelNm
                ElseIf strNum = "515" Then   'Lbl_ThicknessMM 
                    Me.Label2.Text = strLabelNm
                ElseIf strNum = "516" Then   'Lbl_Zaisitu  
                    Me.lblName14.Text = strLabelNm
                ElseIf strNum = "517" Then   'Lbl_Mitudo   
                    Me.lblName11.Text = strLabelNm
                ElseIf strNum = "518" Then   'Lbl_Mitudokg  
                    Me.Label14.Text = strLabelNm
                ElseIf strNum = "519" Then   'Lbl_WMass 
                    Me.lblName05.Text = strLabelNm
                ElseIf strNum = "520" Then   'Lbl_WMassKg 
                    Me.Label3.Text = strLabelNm
                ElseIf strNum = "521" Then   'Lbl_GenSpeed 
                    Me.lblName17.Text = strLabelNm
                ElseIf strNum = "522" Then   'lbl_loadtorque
                    Me.lblName15.Text = strLabelNm
                ElseIf strNum = "523" Then   'lbl_loadtorquenm
                    Me.Label30.Text = strLabelNm
                ElseIf strNum = "524" Then   'lbl_inertia
                    Me.lblName16.Text = strLabelNm
                ElseIf strNum = "525" Then   'lbl_inertiam
                    Me.Label31.Text = strLabelNm
                ElseIf strNum = "531" Then   'lblCalcComment
                    Me.lblCalcComment.Text = strLabelNm
                ElseIf strNum = "536" Then   'Lbl_Tebl 
                    Me.Label8.Text = strLabelNm
                ElseIf strNum = "537" Then   'Lbl_Next 
                    Me.Label6.Text = strLabelNm
                ElseIf strNum = "538" Then   'Lbl_LoadMessage 
                    Me.lblLoadMessage.Text = strLabelNm
                End If
            Next

            arrlst = Nothing
            ' Group box captions use the same number-to-control mapping.
            arrlst = m_clsDispInfo.GetLbl("frmJALNOTIA1M06", "グループボックス")

            For idx = 0 To arrlst.Count - 1

                recLBL = CType(arrlst.Item(idx), CDefCom.REC_LBL)
                strLabelNm = recLBL.strDispName

                recLBL = CType(arrlst.Item(idx), CDefCom.REC_LBL)
                strNum = recLBL.strNum

                If strNum = "526" Then     'Grp_Dentatsu
                    Me.GroupBox1.Text = strLabelNm
                ElseIf strNum = "527" Then   '"Grp_PrimaryLoad 
                    Me.GroupBox4.Text = strLabelNm
                ElseIf strNum = "528" Then   '"Grp_IndexTebl 
                    Me.GroupBox2.Text = strLabelNm
                End If
            Next

            arrlst = Nothing
            ' Radio button captions: 534 goes to radMode1 and 535 to radMode0.
            arrlst = m_clsDispInfo.GetLbl("frmJALNOTIA1M06", "ラジオボタン")

            For idx = 0 To arrlst.Count - 1

                recLBL = CType(arrlst.Item(idx), CDefCom.REC_LBL)
                strLabelNm = recLBL.strDispName

                recLBL = CType(arrlst.Item(idx), CDefCom.REC_LBL)
                strNum = recLBL.strNum

                If strNum = "529" Then    '"Rdo_Dentatsu0"
                    Me.radDentatsu0.Text = strLabelNm
                ElseIf strNum = "530" Then   '"Rdo_Dentatsu1"
                    Me.radDentatsu1.Text = strLabelNm
                ElseIf strNum = "532" Then   '"Rdo_Work0"  
                    Me.rdoWork0.Text = strLabelNm
                ElseIf strNum = "533" Then   '"Rdo_Work1" 
                    Me.rdoWork1.Text = strLabelNm
                ElseIf strNum = "534" Then   '"Rdo_Tebl1"  
                    Me.radMode1.Text = strLabelNm
                ElseIf strNum = "535" Then   '"Rdo_Tebl2"  
                    Me.radMode0.Text = strLabelNm
                End If
            Next

        Catch ex As Exception
            Throw ex
        Finally

        End Try

    End Sub

    '*******************************************************************************
    '機能      : フォームが開く時落とす
    '引数      : object, e
    '戻り値    : None
    '機能説明  : 
    '備考      :
    '*******************************************************************************
    Private Sub Me_Opening(ByVal sender As Object, ByVal e As CancelEventArgs) Handles Me.Opening
        ' Loads defaults into DEFINE.G_Structure through SetDefaultValue whenever the Opening
        ' event fires.
        Call SetDefaultValue(DEFINE.G_Structure)
    End Sub


    '*******************************************************************************
    '機能      : フォームがロードされるとき、イベント
    '引数      : object, e
    '戻り値    : None
    '機能説明  : 
    '備考      : 
    '*******************************************************************************
    Private Sub Me_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Dim index As Integer
        Dim recText As BRITETIX.ctlNumberBox = Nothing
        Dim clsCalcData As CCalcData = Nothing

        ApEndConfirmDelData = True

        ' イベント設定
        For index = 0 To LC_TblCNT
            ' テキストフィールドを取得する（無ければNothingが変数に入る）
            recText = textNum(index)
            ' 取得出来たら
            If recText IsNot Nothing Then
                ' イベント設定
                AddHandler recText.Validating, AddressOf textNum_Validating
            End If
        Next index

        '2013/06/15 add start
        '前画面のグリッドで行選択ボタンで参照した時は初期化しない
        If SharedValues.ShowOnReadCSV = False Then
            ' On a fresh entry, every calculation record in the CCalcData singleton is reset and
            ' WorkInertiaTab is set to -1, which DispWorkInertia reads as no work calculation
            ' done. When ShowOnReadCSV is set, the stored data is kept instead.
            clsCalcData = CCalcData.GetInstance()

            clsCalcData.InitTransMechInfo()                 '変速機構用情報
            clsCalcData.InitOtherInertiaInfo()              'その他慣性モーメント情報

            clsCalcData.InitCylinderInfo()                  '円柱情報
            clsCalcData.InitHollowCylinderInfo()            '中空円柱情報
            clsCalcData.InitRectanglInfo()                  '角柱情報
            clsCalcData.InitLinearInfo()                    '直接入力情報
            clsCalcData.WorkInitCylinderInfo()              '円柱情報
            clsCalcData.WorkInitHollowCylinderInfo()        '中空円柱情報
            clsCalcData.WorkInitRectanglInfo()              '角柱情報
            clsCalcData.WorkInitDirectInputInfo()           '直接入力情報
            clsCalcData.WorkInertiaTab = -1

            clsCalcData.InitLoadTorqueInfo()                '負荷トルク情報
        End If

        '材質をコンボボックスから取得する
        textNum(5).Text = cboMaterial.Value

        'ワーク重量
        L_dblWork = DEFINE.G_Num(8)
        '2013/06/15 add end

        '2013/08/28 add start
        If SharedValues.ShowOnReadCSV Then

            ' Read-back path: each existing box is filled from DEFINE.G_Num, and the boxes' error
            ' descriptions decide whether the material combo is matched.
            For index = 0 To LC_TblCNT
                ' テキストフィールドを取得する（無ければNothingが変数に入る）
                recText = textNum(index)
                ' 取得出来たら
                If recText IsNot Nothing Then

                    recText.Text = DEFINE.G_Num(index)

                    '2013/11/29 add start
                    If String.IsNullOrEmpty(Trim(recText.ErrorDescription)) Then
                        ' For the material slot, each DEFINE.G_Material entry's sngDivision, as
                        ' text, is compared with the box text. Box text "7.85" selects the entry
                        ' whose division prints as "7.85"; if nothing matches, the other-material
                        ' entry CDefCom.p_strZaisitu_Sonota is chosen.
                        Select Case index
                            Case 5
                                Dim inti As Integer = -1

                                For i As Integer = 0 To DEFINE.G_Material.Length - 1
                                    If DEFINE.G_Material(i).sngDivision.ToString.Equals(recText.Text) Then
                                        inti = i
                                        Exit For
                                    End If
                                Next

                                If inti = -1 Then
                                    cboMaterial.Text = CDefCom.p_strZaisitu_Sonota
                                Else
                                    cboMaterial.Text = DEFINE.G_Material(inti).strContents
                                End If

                        End Select
                    End If
                    '2013/11/29 add end
                End If
            Next index

            ' Setting these radios raises their CheckedChanged handlers. Those handlers update
            ' control states (and, for rdoWork0, DEFINE.G_Num(6) and (7)), but they return before
            ' SetStructureData because ShowOnReadCSV is set.
            If (DEFINE.G_Option(0) = 0) Then
                radDentatsu0.Checked = True
                ' CDefCom.p_bDentatsu mirrors G_Option(0) and is passed to the Common2
                ' recalculation routines.
                CDefCom.p_bDentatsu = False
            Else
                radDentatsu1.Checked = True
                CDefCom.p_bDentatsu = True
            End If
            If (DEFINE.G_Option(1) = 0) Then
                radMode0.Checked = True
            Else
                radMode0.Checked = False
            End If
            ' A nonzero G_Option(5) means the work option is on, so rdoWork0 is cleared.
            If (DEFINE.G_Option(5) = 0) Then
                rdoWork0.Checked = True
            Else
                rdoWork0.Checked = False
            End If

            ' Redraws each result label from the loaded data; the work figure is only redrawn when
            ' the work option is on.
            DispInertiaReduction()
            DispOtherInertia()
            DispLoadTorque()
            If DEFINE.G_Option(5) <> 0 Then
                DispWorkInertia()
            End If

            DispIndexTokusei()

            ' While this flag is set, the exit button asks the ERR2003 question before closing.
            DEFINE.G_blnSaveFLG = True

            ' A read-back goes straight to the result dialog. After it closes, BackMenu closes
            ' this form without ending the application, while ApplicationExiting only hides it.
            Dim frmJALNOTIA1S01 As New frmOMS1S01()
            frmJALNOTIA1S01.ShowDialog()
            frmJALNOTIA1S01.Dispose()


            If SharedValues.BackMenu = True Then
                Me.Visible = False
                ApplicationEnd = False
                Me.Close()
                Exit Sub
            End If

            If SharedValues.ApplicationExiting = True Then
                Me.Visible = False
            End If
        Else
            ' Fresh input shows status message STS0002 instead.
            SetStatusMessage("STS0002")
        End If
        '2013/08/28 add end

    End Sub

    '*******************************************************************************
    '機能      : ボタンが押された時のイベント
    '引数      : sender : 本来のコントロール
    '          : e : イベントリスト
    '戻り値    : なし
    '機能説明  : 
    '備考      : 
    '*******************************************************************************
    Private Sub btnClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim frm As System.Windows.Forms.Form = Nothing
        Dim recText As BRITETIX.ctlNumberBox = Nothing
        Dim arrlst As ArrayList = Nothing
        Dim objCalc As CCalc = Nothing
        Dim objCalcData As CCalcData = Nothing

        Try
            ' The action depends on the sender's position in the tab-ordered m_btnCtrl array. A
            ' sender not found there gives -1, falls to Case Else and does nothing.
            Select Case Array.IndexOf(m_btnCtrl, sender)
                Case (0)
                    frm = New frmOMS1S10()
                    frm.ShowDialog()

                    ' A cancelled dialog leaves every display unchanged.
                    If CType(frm, frmOMS1S10).Cancel Then
                        Exit Sub
                    End If

                    'REDUCE_RATE再表示
                    DispInertiaReduction()

                    objCalc = New CCalc

                    ' The other and work moments are recalculated and redisplayed only when
                    ' CCalc.ChkImpactDentatu returns True.
                    If objCalc.ChkImpactDentatu Then
                        Common2.ReCalcOtherMoment(True, ProgramNm)

                        Common2.ReCalcWorkOtherMoment(CDefCom.p_bDentatsu, ProgramNm)

                        DispWorkInertia()
                        DispOtherInertia()
                        DispLoadTorque()

                    End If

                Case (1)    '変速機構計算ボタン の場合
                    ' With radDentatsu1 checked, this button and the next two refuse to open their
                    ' dialogs until ChkTransmissionCalc passes, and move focus to
                    ' btnCalcTransmission instead.
                    If radDentatsu1.Checked = True AndAlso ChkTransmissionCalc() = False Then
                        MsgBox("ERR_R0083", ProgramNm)
                        btnCalcTransmission.Focus()
                        Exit Sub
                    End If
                    frm = New frmOMS1S13()
                    frm.ShowDialog()

                    ' After the dialog closes, the work labels are refreshed from the CCalcData
                    ' singleton and DEFINE.
                    DispWorkInertia()
                Case (2)    '負荷トルク・負荷慣性モーメント計算ボタン の場合
                    If radDentatsu1.Checked = True AndAlso ChkTransmissionCalc() = False Then
                        MsgBox("ERR_R0083", ProgramNm)
                        btnCalcTransmission.Focus()
                        Exit Sub
                    End If
                    frm = New frmOMS1S12()
                    frm.ShowDialog()

                    DispLoadTorque()
                Case (3)    'その他慣性モーメント計算ボタン の場合
                    If radDentatsu1.Checked = True AndAlso ChkTransmissionCalc() = False Then
                        MsgBox("ERR_R0083", ProgramNm)
                        btnCalcTransmission.Focus()
                        Exit Sub
                    End If
                    frm = New frmOMS1S11()
                    frm.ShowDialog()

                    DispOtherInertia()
                Case (4)    '慣性計算ボタン の場合
                    Dim Errcol As Long
                    Dim ErrDefaultColor As Long
                    Dim intErrCnt As Integer
                    Dim blnRslt As Boolean = False
                    Dim result As DialogResult

                    ' Previous highlighting is cleared first. FindErrorControl(Nothing) then
                    ' checks the inputs, and a False result stops the calculation.
                    Call InitLoadColor()
                    Call InitInertiaColor()


                    If FindErrorControl(Nothing) = False Then
                        Exit Sub
                    End If

                    ' When radDentatsu1 is checked, a stored transmission record is required;
                    ' without one the user is sent to btnCalcTransmission.
                    If radDentatsu1.Checked = True Then
                        objCalcData = CCalcData.GetInstance
                        arrlst = objCalcData.TransMechInfo

                        If arrlst Is Nothing Then
                            MsgBox("ERR_R0083", ProgramNm)
                            btnCalcTransmission.Focus()
                            Exit Sub
                        End If
                    End If

                    ' Passing True turns on the range checks and error marking. Every
                    ' DEFINE.G_NumErr slot is first set True, meaning passed, and set False for
                    ' inputs blamed on failure.
                    blnRslt = GetLoadValue(DEFINE.G_LoadValue, DEFINE.G_sngKaju, True)

                    If blnRslt = False Then
                        lblLoad.Text = String.Empty

                        MsgBox("ERR_R0086", ProgramNm)
                        ' エラーカラー表示
                        Call ErrLoadColor()

                        Exit Sub
                    End If

                    If blnRslt = True Then
                        blnRslt = GetInertiaValue(DEFINE.G_InertiaValue, True)
                        If blnRslt = False Then
                            lblInertia.Text = String.Empty

                            MsgBox("ERR_R0086", ProgramNm)
                            ' エラーカラー表示
                            Call ErrInertiaColor()

                            Exit Sub
                        End If
                    End If

                    If blnRslt Then
                        ' A total inertia of exactly zero asks the ERR2006 question, and answering
                        ' No treats it as a failure of slots 3 and 4. When the value is nonzero,
                        ' result keeps its default, which is not No, so the calculation carries
                        ' on.
                        If DEFINE.G_InertiaValue = 0 Then
                            '2015/04/28 ワーク慣性モーメント　0 の場合、表示するように仕様変更
                            '結果事務局一任 
                            '★0表示するよう修正
                            result = MsgBox("ERR2006", ProgramNm)     ' 2006 0 で正常
                        End If
                        If result = DialogResult.No Then
                            '0表示OKの場合
                            blnRslt = False
                            DEFINE.G_NumErr(3) = False
                            DEFINE.G_NumErr(4) = False
                        End If
                    End If

                    If blnRslt = False Then
                        ' A G_NumErr value of True means the slot passed. Failed enabled boxes get
                        ' the error-focus colour, and the one with the smallest TabIndex (starting
                        ' from a ceiling of 99) receives focus. For example, failures on slot 3
                        ' (TabIndex 5) and slot 8 (TabIndex 9) focus slot 3. Passing boxes return
                        ' to normal unless read-only. If nothing is marked, ErrDefaultColor stays
                        ' 0, textNum(0) is Nothing and focus does not move.
                        Errcol = 99
                        'エラーが一つでもあれば、エラー発生順に1件ずつ処理　エラーが見つかればそこでやめ
                        For intErrCnt = 0 To LC_TblCNT
                            recText = textNum(intErrCnt)
                            If recText IsNot Nothing AndAlso recText.Enabled = True Then
                                If DEFINE.G_NumErr(intErrCnt) = True Then
                                    If recText.ReadOnly = False Then
                                        recText.BackColor = Constants.CST_COLOR_NORMAL
                                    End If
                                Else
                                    recText.BackColor = Constants.CST_COLOR_ERRORFOCUS

                                    If recText.TabIndex < Errcol Then
                                        Errcol = textNum(intErrCnt).TabIndex
                                        ErrDefaultColor = intErrCnt
                                    End If
                                End If
                            End If
                        Next

                        recText = textNum(ErrDefaultColor)
                        If recText IsNot Nothing Then
                            recText.Focus()
                        End If

                        Exit Sub
                    End If

                    'ワーク重量
                    L_dblWork = DEFINE.G_Num(8)

                    ' Validation passed, so any error colours on editable boxes are cleared before
                    ' handing off.
                    For intErrCnt = 0 To LC_TblCNT
                        recText = textNum(intErrCnt)
                        If recText IsNot Nothing AndAlso recText.Enabled = True Then
                            If recText.ReadOnly = False Then
                                recText.BackColor = Constants.CST_COLOR_NORMAL
                            End If
                        End If
                    Next

                    ' This form hides while the result dialog is open. It is shown again unless
                    ' the dialog asked to go back to the menu or the application is exiting.
                    Dim frmJALNOTIA1S01 As New frmOMS1S01()
                    Me.Visible = False
                    frmJALNOTIA1S01.ShowDialog()
                    frmJALNOTIA1S01.Dispose()

                    If SharedValues.BackMenu = True Then
                        ApplicationEnd = False
                        Me.Close()
                        Exit Sub
                    End If

                    If SharedValues.ApplicationExiting = True Then
                        Exit Sub
                    End If

                    Me.Visible = True
                Case (5)    '終了ボタン の場合
                    Dim rslt As DialogResult

                    ' Closing through this button is not treated as ending the application.
                    ApplicationEnd = False

                    If DEFINE.G_blnSaveFLG = True Then

                        ' Once data has been calculated or loaded, ERR2003 asks before closing,
                        ' and No keeps the form open.
                        rslt = MsgBox("ERR2003", ProgramNm)

                        If rslt = DialogResult.No Then
                            Exit Sub
                        End If
                    End If

                    Me.Close()
                Case Else

            End Select

        Catch ex As Exception
            ' Button errors are shown and logged, and the form stays open.
            System.Windows.Forms.MessageBox.Show(ex.Message, "JALNOTIA", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
            Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        Finally
            ' Cases 0 to 3 create a dialog in frm; it is disposed here even when the case exits
            ' early.
            If frm IsNot Nothing Then
                frm.Dispose()
            End If
        End Try

    End Sub
    ''' <summary>
    ''' Shows the first transmission record's ratio rounded to three places, so "12.34567" shows
    ''' 12.346. No record, an empty ratio or a ratio of 0 leaves the label blank. Ratio text that is
    ''' not a number throws, and the exception is logged and rethrown to the caller's handler.
    ''' Either way the summary labels are refreshed.
    ''' </summary>
    Private Sub DispInertiaReduction()
        Dim arrlst As ArrayList = Nothing
        Dim objCalc As CCalc = Nothing
        Dim objCalcData As CCalcData = Nothing

        Try
            objCalc = New CCalc
            objCalcData = CCalcData.GetInstance
            arrlst = objCalcData.TransMechInfo

            If arrlst Is Nothing Then
                lblReducation.Text = String.Empty
            Else
                If String.IsNullOrEmpty(CType(arrlst.Item(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio) OrElse CType(CType(arrlst.Item(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio, Decimal) = 0 Then
                    lblReducation.Text = String.Empty
                Else
                    lblReducation.Text = objCalc.CalcRound(CType(CType(arrlst.Item(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio, Decimal), 3).ToString
                End If
            End If

            'インデックステーブル緒元欄表示
            DispIndexTokusei()
        Catch ex As Exception
            Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        Finally

        End Try
    End Sub
    ''' <summary>
    ''' Writes DEFINE.G_Num(10) from the first other-inertia record. The slot is reset to 0 first so
    ''' that a missing record or a zero total never leaves an old value. Otherwise it is set to the
    ''' total rounded to three places, the same figure the label shows. GetInertiaValue adds this
    ''' slot to the total.
    ''' </summary>
    Private Sub DispOtherInertia()
        Dim arrlst As ArrayList = Nothing
        Dim objCalc As CCalc = Nothing
        Dim objCalcData As CCalcData = Nothing

        Try
            objCalc = New CCalc
            objCalcData = CCalcData.GetInstance
            arrlst = objCalcData.OtherInertiaInfo
            DEFINE.G_Num(10) = 0
            If arrlst Is Nothing Then
                lblOtherInertia.Text = String.Empty
            Else
                ' An empty or zero total is treated the same as no record.
                If String.IsNullOrEmpty(CType(arrlst.Item(0), CDefCom.REC_OTHER_INERTIA).strInertiaTotalRslt) OrElse CType(CType(arrlst.Item(0), CDefCom.REC_OTHER_INERTIA).strInertiaTotalRslt, Decimal) = 0 Then
                    lblOtherInertia.Text = String.Empty
                Else
                    lblOtherInertia.Text = objCalc.CalcRound(CType(CType(arrlst.Item(0), CDefCom.REC_OTHER_INERTIA).strInertiaTotalRslt, Decimal), 3).ToString
                    DEFINE.G_Num(10) = objCalc.CalcRound(CType(CType(arrlst.Item(0), CDefCom.REC_OTHER_INERTIA).strInertiaTotalRslt, Decimal), 3)
                End If
            End If

            'インデックステーブル緒元欄表示
            DispIndexTokusei()
        Catch ex As Exception
            Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        Finally

        End Try
    End Sub
    ''' <summary>
    ''' Same pattern for load torque, writing DEFINE.G_Num(11), which GetLoadValue divides through
    ''' the transmission. Unlike DispOtherInertia, the slot keeps the unrounded value while the
    ''' label shows the record's separate display string.
    ''' </summary>
    Private Sub DispLoadTorque()
        Dim arrlst As ArrayList = Nothing
        Dim objCalc As CCalc = Nothing
        Dim objCalcData As CCalcData = Nothing

        Try
            objCalc = New CCalc
            objCalcData = CCalcData.GetInstance
            arrlst = objCalcData.LoadTorqueInfo
            DEFINE.G_Num(11) = 0
            If arrlst Is Nothing Then
                lblLoad.Text = String.Empty
            Else
                If String.IsNullOrEmpty(CType(arrlst.Item(0), CDefCom.REC_LOADTORQUE).strLoadTorque) OrElse CType(CType(arrlst.Item(0), CDefCom.REC_LOADTORQUE).strLoadTorque, Decimal) = 0 Then
                    lblLoad.Text = String.Empty
                Else
                    lblLoad.Text = CType(arrlst.Item(0), CDefCom.REC_LOADTORQUE).strDispLoadTorque
                    DEFINE.G_Num(11) = CType(CType(arrlst.Item(0), CDefCom.REC_LOADTORQUE).strLoadTorque, Decimal)
                End If
            End If

            'インデックステーブル緒元欄表示
            DispIndexTokusei()
        Catch ex As Exception
            Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        Finally

        End Try
    End Sub
    ''' <summary>
    ''' Clears the work labels when no work calculation is stored (WorkInertiaTab -1) or rdoWork0 is
    ''' checked; in that case the summary is not refreshed from here.
    ''' </summary>
    Private Sub DispWorkInertia()
        Dim arrlst As ArrayList = Nothing
        Dim objCalc As CCalc = Nothing
        Dim objCalcData As CCalcData = Nothing
        Dim intTAB As Integer = -1

        Try
            objCalc = New CCalc
            objCalcData = CCalcData.GetInstance
            intTAB = objCalcData.WorkInertiaTab

            If intTAB = -1 OrElse rdoWork0.Checked Then
                lblNum07.Text = String.Empty
                lblNum06.Text = String.Empty
            Else
                ' Without transmission the piece inertia is shown rounded to three places. With
                ' transmission it is shown only while a transmission record exists.
                If radDentatsu0.Checked Then
                    lblNum07.Text = objCalc.CalcRound(DEFINE.G_decPieceWorkInertiaDisp, 3).ToString
                Else
                    arrlst = objCalcData.TransMechInfo
                    If arrlst Is Nothing Then
                        lblNum07.Text = String.Empty
                    Else
                        lblNum07.Text = objCalc.CalcRound(DEFINE.G_decPieceWorkInertiaDisp, 3).ToString
                    End If
                End If

                ' The work mass is copied into slot 6 for GetLoadValue and GetInertiaValue, while
                ' its display value is rounded to two places.
                DEFINE.G_Num(6) = DEFINE.G_decWorkMass
                lblNum06.Text = objCalc.CalcRound(DEFINE.G_decWorkMassDisp, 2).ToString

                'インデックステーブル緒元欄表示
                DispIndexTokusei()
            End If
        Catch ex As Exception
            Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        Finally

        End Try
    End Sub
    '*******************************************************************************
    '機能      : テキストが変更された時のイベント
    '引数      : sender : 本来のコントロール
    '          : e : イベントリスト
    '戻り値    : なし
    '機能説明  : 
    '備考      : 
    '*******************************************************************************

    Private Sub textNum_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs)
        ' Runs when one of the six number boxes is about to lose focus. It is skipped entirely
        ' during a read-back.
        Dim objCalc As CCalc = Nothing

        Try
            If SharedValues.ShowOnReadCSV Then
                Exit Sub
            End If

            ' Inputs are checked only when focus moves to a control at or after the sender in tab
            ' order, and not to btnBack, so tabbing backwards or going back never traps the user
            ' in a bad box. If FindErrorControl fails, the box is coloured, CDefCom.p_bValidate is
            ' set and the focus change is cancelled.
            If CType(sender, System.Windows.Forms.Control).TabIndex <= Me.ActiveControl.TabIndex AndAlso Not Me.ActiveControl.Name.Equals("btnBack") Then

                If Not FindErrorControl(sender) Then
                    sender.BackColor = Constants.CST_COLOR_ERRORFOCUS

                    CDefCom.p_bValidate = True
                    e.Cancel = True

                    ' Exit Try skips copying inputs and recalculating, so DEFINE.G_Num keeps its
                    ' previous values for a rejected entry.
                    Exit Try
                Else

                    If TypeOf sender Is ctlNumberBox Then

                        ' The count box TextNum08 must hold a whole number; 3.5, for example,
                        ' shows the box's error code and leaves the shared data untouched.
                        If CType(sender, ctlNumberBox).Name = "TextNum08" Then

                            objCalc = Nothing
                            objCalc = New CCalc

                            If objCalc.IsInteger(CType(CType(sender, ctlNumberBox).Text.Trim(), Decimal)) = False Then
                                MsgBox(CType(sender, ctlNumberBox).ErrorCode, ProgramNm)
                                CType(sender, ctlNumberBox).BackColor = Constants.CST_COLOR_ERRORFOCUS

                                sender.Focus()

                                Exit Try
                            End If

                        End If
                    End If
                End If
            End If

            'データを取る
            SetStructureData()
            '2013/06/15 add start

            If Not TextNum08.Text.Equals("0") Then
                ' Work moments are recalculated only when neither the TextNum08 text nor the
                ' TextNum09 text is exactly "0".
                If Not TextNum09.Text.Equals("0") Then
                    Common2.ReCalcWorkOtherMoment(CDefCom.p_bDentatsu, ProgramNm)
                    Me.DispWorkInertia()
                End If
            End If
            '2013/06/15 add end

            If Not DispIndexTokusei() Then
                ' A failed summary calculation colours the sender and sets p_bValidate but, unlike
                ' the input check above, does not cancel the focus change.
                sender.BackColor = Constants.CST_COLOR_ERRORFOCUS

                CDefCom.p_bValidate = True
            End If
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message, "JALNOTIA", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
            Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        Finally

        End Try
    End Sub
    '*******************************************************************************
    '機能      : デンタツが変更された時のイベント
    '引数      : sender : 本来のコントロール
    '          : e : イベントリスト
    '戻り値    : なし
    '機能説明  : 
    '備考      : 
    '*******************************************************************************
    Private Sub radDentatsu0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radDentatsu0.CheckedChanged 'デンタツ有/無
        Try

            ' Fires both when radDentatsu0 becomes checked and when its partner clears it, so both
            ' branches run through here. The transmission button is usable only when radDentatsu0
            ' is not checked.
            If radDentatsu0.Checked Then
                btnCalcTransmission.Enabled = False
                lblReducation.Text = String.Empty
                CDefCom.p_bDentatsu = False

            Else

                btnCalcTransmission.Enabled = True

                DispInertiaReduction()

                CDefCom.p_bDentatsu = True

            End If

            '2013/08/28 add start
            If SharedValues.ShowOnReadCSV Then
                Exit Sub
            End If
            '2013/08/28 add end

            'データを取る
            SetStructureData()

            ' G_Option(0) = 1 makes GetLoadValue and GetInertiaValue divide by the stored ratio.
            If radDentatsu0.Checked = True Then
                DEFINE.G_Option(0) = 0
            Else
                DEFINE.G_Option(0) = 1
            End If

            ' Other moments are always recalculated for the new mode; work moments are
            ' recalculated only while G_Option(5) is nonzero.
            Common2.ReCalcOtherMoment(CDefCom.p_bDentatsu, ProgramNm)

            DispOtherInertia()
            DispLoadTorque()

            If DEFINE.G_Option(5) <> 0 Then
                Common2.ReCalcWorkOtherMoment(CDefCom.p_bDentatsu, ProgramNm)
                DispWorkInertia()
            End If

            'インデックステーブル緒元欄表示
            DispIndexTokusei()

        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message, "JALNOTIA", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
            Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        Finally

        End Try
    End Sub

    '*******************************************************************************
    '機能      : ワーク慣性モーメントが変更された時のイベント
    '引数      : sender : 本来のコントロール
    '          : e : イベントリスト
    '戻り値    : なし
    '機能説明  : 
    '備考      : 
    '*******************************************************************************
    Private Sub rdoWork0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoWork0.CheckedChanged
        Dim arrlst As ArrayList = Nothing         'データ取得用
        Dim objCalcData As CCalcData = Nothing

        Try

            ' Switching rdoWork0 on disables the work inputs and zeroes slots 6 and 7. Slot 7 is
            ' saved first so the other branch can restore it, and slot 6 is restored there from
            ' DEFINE.G_decWorkMass. These updates run even during a read-back, before the
            ' ShowOnReadCSV exit.
            If rdoWork0.Checked = True Then
                TextNum08.Enabled = False
                TextNum09.Enabled = False
                btnWorkInertia.Enabled = False

                DEFINE.G_Num(6) = 0

                ' Must run before slot 7 is zeroed.
                mdecGnum7 = DEFINE.G_Num(7)

                DEFINE.G_Num(7) = 0

                lblNum07.Text = String.Empty
                lblNum06.Text = String.Empty

            Else
                TextNum08.Enabled = True
                TextNum09.Enabled = True
                btnWorkInertia.Enabled = True

                ' Restoring both slots lets the recalculation start from the last work values.
                DEFINE.G_Num(6) = DEFINE.G_decWorkMass
                DEFINE.G_Num(7) = mdecGnum7
                Common2.ReCalcWorkOtherMoment(CDefCom.p_bDentatsu, ProgramNm)
                DispWorkInertia()
            End If

            '2013/08/28 add start
            If SharedValues.ShowOnReadCSV Then
                Exit Sub
            End If
            '2013/08/28 add end

            'データを取る
            SetStructureData()

            ' SetStructureData copies only the slots that have boxes (2, 3, 4, 5, 8, 9), so the
            ' slot 6 and 7 values set above survive it.
            If rdoWork0.Checked = True Then
                DEFINE.G_Option(5) = 0
            Else
                DEFINE.G_Option(5) = 1
            End If

            DispIndexTokusei()

        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message, "JALNOTIA", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
            Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Handles radMode1 but tests radMode0; because they form a radio pair, both states arrive
    ''' here. With radMode0 only slot 4 is editable, matching the G_Option(1) = 0 formula in
    ''' GetInertiaValue. Otherwise slots 3 and 5 and the combo are editable, matching the other
    ''' formula.
    ''' </summary>
    Private Sub radMode1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radMode1.CheckedChanged 'テーブル　密度/寸法
        Try
            If radMode0.Checked = True Then

                textNum(4).Enabled = True
                textNum(3).Enabled = False
                textNum(5).Enabled = False
                cboMaterial.Enabled = False

            Else

                textNum(4).Enabled = False

                textNum(3).Enabled = True
                cboMaterial.Enabled = True

                textNum(5).Enabled = True

                ' The material box is filled from the combo and made read-only, unless the
                ' other-material entry is chosen; then the user types the value.
                If Not cboMaterial.Text.Equals(CDefCom.p_strZaisitu_Sonota) Then
                    TextCtrlReadnly(textNum(5), True)
                    textNum(5).Text = cboMaterial.Value
                Else
                    TextCtrlReadnly(textNum(5), False)
                End If
            End If

            '2013/08/28 add start
            If SharedValues.ShowOnReadCSV Then
                Exit Sub
            End If
            '2013/08/28 add end

            'データを取る
            SetStructureData()

            ' G_Option(1) selects the table formula in GetInertiaValue.
            If radMode0.Checked = True Then
                DEFINE.G_Option(1) = 0
            Else
                DEFINE.G_Option(1) = 1
            End If

            DispIndexTokusei()

        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message, "JALNOTIA", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
            Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Applies the same read-only rule as radMode1_CheckedChanged. The box text is copied before
    ''' the box is locked.
    ''' </summary>
    Private Sub cboMaterial_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMaterial.SelectedValueChanged
        Try

            If Not cboMaterial.Text.Equals(CDefCom.p_strZaisitu_Sonota) Then

                textNum(5).Text = cboMaterial.Value
                TextCtrlReadnly(textNum(5), True)

            Else
                TextCtrlReadnly(textNum(5), False)
            End If

            '2013/08/28 add start
            If SharedValues.ShowOnReadCSV Then
                Exit Sub
            End If
            '2013/08/28 add end

            'データを取る
            SetStructureData()

            'インデックステーブル緒元欄表示
            DispIndexTokusei()

        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message, "JALNOTIA", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
            Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        Finally

        End Try
    End Sub

    '*******************************************************************************
    '機能      : テキスト番号に同じのテキストを呼ぶ
    '引数      : index
    '戻り値    : recTexはテキスト番号に同じのテキスト
    '機能説明  : 
    '備考      : 
    '*******************************************************************************
    Protected Overrides Function textNum(ByVal index As Integer) As ctlNumberBox
        ' Maps a slot number to its box. Slots 2, 3, 4, 5, 8 and 9 have boxes; every other slot,
        ' including 6 and 7 listed explicitly, returns Nothing, so callers must check for Nothing.
        Dim recText As BRITETIX.ctlNumberBox = Nothing

        Try

            recText = Nothing

            Select Case index

                Case 2  '直径
                    recText = TextNum02
                Case 3  '厚さ
                    recText = TextNum03
                Case 4  '密度
                    recText = TextNum04
                Case 5  '材質
                    recText = TextNum05
                Case 6, 7
                Case 8  '数量
                    recText = TextNum08
                Case 9  '距離
                    recText = TextNum09
            End Select

        Catch ex As Exception
            Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        Finally
        End Try

        Return recText

    End Function

    '*******************************************************************************
    '機能      : 画面中の計算入力項目カクケン
    '引数      : なし
    '戻り値    : なし
    '機能説明  : 
    '備考      : 
    '*******************************************************************************
    Private Sub SetStructureData()
        Dim obj As Object = Nothing         'オブジェクト
        Dim idx As Integer                                          'ループカウント

        Try

            ' Copies each box into DEFINE.G_Num by slot. Text with an error description, or text
            ' that is not numeric, becomes 0: " 12.5 " gives 12.5 and "abc" gives 0. Slots without
            ' a box are left as they are.
            For idx = 0 To LC_TblCNT                           'ボタン数
                obj = textNum(idx)

                If obj IsNot Nothing Then
                    If String.IsNullOrEmpty(Trim(obj.ErrorDescription)) Then

                        If IsNumeric(Trim(obj.text)) Then
                            DEFINE.G_Num(idx) = Trim(obj.Text)
                        Else
                            DEFINE.G_Num(idx) = 0
                        End If
                    Else
                        DEFINE.G_Num(idx) = 0
                    End If
                End If
            Next

        Catch ex As Exception
            Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        Finally
            obj = Nothing
        End Try

    End Sub

    '*******************************************************************************
    '機能      : 押され後、材質と慣性を計算
    '引数      : なし
    '戻り値    : なし
    '機能説明  : 
    '備考      : 
    '*******************************************************************************
    Private Function DispIndexTokusei() As Boolean  '2014/01/08 Proc add
        ' Recomputes load and total inertia without range checks and shows them; a zero result
        ' leaves its label blank. Returns False if either calculation throws, which
        ' textNum_Validating uses to colour the sender.
        Dim blnRslt As Boolean = True              '戻り値格納

        Call InitLoadColor()
        Call InitInertiaColor()

        If GetLoadValue(DEFINE.G_LoadValue, DEFINE.G_sngKaju) Then
            If DEFINE.G_LoadValue = 0 Then
                lblLoad.Text = ""
            Else
                lblLoad.Text = DEFINE.G_LoadValue
            End If
        Else
            lblLoad.Text = ""
            blnRslt = False
        End If

        If GetInertiaValue(DEFINE.G_InertiaValue) Then
            If DEFINE.G_InertiaValue = 0 Then
                lblInertia.Text = String.Empty
            Else
                Dim objCalc As CCalc = Nothing

                objCalc = New CCalc

                ' The total is shown rounded to three places.
                lblInertia.Text = objCalc.CalcRound(DEFINE.G_InertiaValue, 3).ToString
            End If
        Else
            lblInertia.Text = String.Empty
            blnRslt = False
        End If

        Return blnRslt      '2013/06/15 UPD

    End Function

    ''' <summary>
    ''' Computes DEFINE.G_dblKaju as slot 6 times DEFINE.G_G, plus a load value from slot 11. Both
    ''' are returned rounded to three places through the ByRef arguments and stored unrounded in
    ''' DEFINE. With G_Option(0) = 1, the load is slot 11 divided by the first transmission record's
    ''' ratio times its efficiency, so 10 / (5 × 0.8) = 2.5. No record, or a zero ratio or
    ''' efficiency, gives 0.
    ''' </summary>
    Private Function GetLoadValue(ByRef adecLoad As Decimal, ByRef adecKaju As Decimal, Optional ByVal blnErrChk As Boolean = False) As Boolean
        Dim arrlst As ArrayList = Nothing
        Dim objCalcData As CCalcData = Nothing
        Dim i As Object
        Dim dblKaju As Double
        Dim dblLoadValue As Double

        Try
            ' With blnErrChk, every slot starts as passed; only the Catch below can mark failures.
            If blnErrChk = True Then
                For i = 0 To LC_TblCNT
                    DEFINE.G_NumErr(i) = True
                Next
            End If

            'Jリマチガイ
            ' 加重計算
            dblKaju = DEFINE.G_Num(6) * DEFINE.G_G

            objCalcData = CCalcData.GetInstance

            '負荷トルク
            ' 減速比第1
            If DEFINE.G_Option(0) = 1 Then

                arrlst = objCalcData.TransMechInfo

                If arrlst Is Nothing Then
                    dblLoadValue = 0
                Else
                    If String.IsNullOrEmpty(CType(arrlst.Item(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio) OrElse CType(CType(arrlst.Item(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio, Decimal) = 0 Then
                        dblLoadValue = 0
                    ElseIf String.IsNullOrEmpty(CType(arrlst.Item(0), CDefCom.REC_TRANSMISSION_MECHANISM).strEfficiency) OrElse CType(CType(arrlst.Item(0), CDefCom.REC_TRANSMISSION_MECHANISM).strEfficiency, Decimal) = 0 Then
                        dblLoadValue = 0
                    Else
                        dblLoadValue = DEFINE.G_Num(11) / CDbl(CType(CType(arrlst.Item(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio, Decimal) * CType(CType(arrlst.Item(0), CDefCom.REC_TRANSMISSION_MECHANISM).strEfficiency, Decimal))
                    End If
                End If
            Else
                dblLoadValue = DEFINE.G_Num(11)
            End If

            ' The range check applies only with blnErrChk. Above 99999.999 the function returns
            ' False before any output or DEFINE field is written.
            If blnErrChk = True AndAlso dblLoadValue > 99999.999 Then
                Return False
            End If

            ' Zero stays exactly 0, and any other value is rounded to three places, so 1.23456
            ' becomes 1.235.
            If dblKaju = 0 Then
                adecKaju = 0
            Else
                adecKaju = System.Math.Round(dblKaju, 3)
            End If

            ' Unrounded values go to DEFINE; rounded ones go back to the caller.
            DEFINE.G_dblKaju = dblKaju

            If dblLoadValue = 0 Then
                adecLoad = 0
            Else
                adecLoad = System.Math.Round(dblLoadValue, 3)
            End If

            DEFINE.G_dblLoadValue = dblLoadValue

            Return True

        Catch ex As Exception
            ' Any exception, such as ratio text that is not a number, returns False. With
            ' blnErrChk, slots 6 and 11 are marked failed when they have an enabled box holding a
            ' nonzero value.
            Dim recText As Object = Nothing

            If blnErrChk = True Then
                For i = 0 To LC_TblCNT
                    Select Case i
                        Case 6, 11
                            recText = textNum(i)
                            If recText IsNot Nothing AndAlso (recText.Enabled And DEFINE.G_Num(i) <> 0) Then
                                DEFINE.G_NumErr(i) = False
                            End If
                    End Select

                Next
            End If

            Return False
        End Try
    End Function


    ''' <summary>
    ''' With transmission, the total is (table part / ratio² + work part × slot 8) × 10000 + slot 10
    ''' + stored transmission inertia. Without it, the total is (table part + work part × slot 8) ×
    ''' 10000 + slot 10. The parts are also written to DEFINE scaled by 10000, and the total is
    ''' returned rounded to three places.
    ''' </summary>
    Private Function GetInertiaValue(ByRef adecInertia As Decimal, Optional ByVal blnErrChk As Boolean = False) As Boolean
        Dim arrlst As ArrayList = Nothing
        Dim objCalcData As CCalcData = Nothing
        Dim i As Object
        Dim dblKikou As Double, dblWork As Double, dblWorkPrint As Double, dblInertia As Double

        Try

            If blnErrChk = True Then
                For i = 0 To LC_TblCNT
                    DEFINE.G_NumErr(i) = True
                Next
            End If

            'Jリマチガイ

            '機構部慣性モーメント

            If DEFINE.G_Option(1) = 0 Then    'テーブル　寸法
                ' When G_Option(1) = 0 the table part is slot 4 × (slot 2 / 1000)² / 8, so 10 and
                ' 200 give 10 × 0.04 / 8 = 0.05. Otherwise it is DEFINE.G_PI × (slot 5 × 1000) ×
                ' (slot 3 / 1000) × (slot 2 / 1000)⁴ / 32.
                dblKikou = DEFINE.G_Num(4) * ((DEFINE.G_Num(2) / 1000) ^ 2) / 8
            Else
                dblKikou = DEFINE.G_PI * (DEFINE.G_Num(5) * 1000) * (DEFINE.G_Num(3) / 1000) * ((DEFINE.G_Num(2) / 1000) ^ 4) / 32
            End If

            objCalcData = CCalcData.GetInstance

            'ワーク慣性モーメント
            If DEFINE.G_Option(0) = 1 Then
                ' With transmission, a missing record or an empty or zero ratio or stored inertia
                ' makes work, printed work and total all 0, whatever the inputs.
                arrlst = objCalcData.TransMechInfo

                If arrlst Is Nothing Then
                    dblWork = 0
                    dblWorkPrint = 0
                    dblInertia = 0
                Else
                    If String.IsNullOrEmpty(CType(arrlst.Item(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio) OrElse CType(CType(arrlst.Item(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio, Decimal) = 0 Then
                        dblWork = 0
                        dblWorkPrint = 0
                        dblInertia = 0
                    ElseIf String.IsNullOrEmpty(CType(arrlst.Item(0), CDefCom.REC_TRANSMISSION_MECHANISM).strInertia) OrElse CType(CType(arrlst.Item(0), CDefCom.REC_TRANSMISSION_MECHANISM).strInertia, Decimal) = 0 Then
                        dblWork = 0
                        dblWorkPrint = 0
                        dblInertia = 0
                    Else
                        ' A WorkInertiaTab of 3 means slot 7 is divided by 10000 before use; any
                        ' other tab uses slot 7 as is. The work part adds slot 6 × (slot 9 /
                        ' 1000)², so slot 6 = 2 and slot 9 = 100 add 0.02.
                        If objCalcData.WorkInertiaTab + 2 = 5 Then
                            dblWork = ((DEFINE.G_Num(7) / 10000) + DEFINE.G_Num(6) * ((DEFINE.G_Num(9) / 1000) ^ 2)) / (CDbl(CType(CType(arrlst.Item(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio, Decimal)) ^ 2)
                            dblWorkPrint = (DEFINE.G_Num(7) / 10000) / (CDbl(CType(CType(arrlst.Item(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio, Decimal)) ^ 2)
                        Else
                            dblWork = (DEFINE.G_Num(7) + DEFINE.G_Num(6) * ((DEFINE.G_Num(9) / 1000) ^ 2)) / (CDbl(CType(CType(arrlst.Item(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio, Decimal)) ^ 2)
                            ' The printed work value leaves out the mass-distance term.
                            dblWorkPrint = DEFINE.G_Num(7) / CDbl(CType(CType(arrlst.Item(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio, Decimal)) ^ 2
                        End If

                        'インデックステーブル慣性モーメント
                        dblInertia = (dblKikou / CDbl(CType(CType(arrlst.Item(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio, Decimal)) ^ 2 + dblWork * DEFINE.G_Num(8)) * 10000 + DEFINE.G_Num(10) + CDbl(CType(CType(arrlst.Item(0), CDefCom.REC_TRANSMISSION_MECHANISM).strInertia, Decimal))
                    End If
                End If
            Else
                ' Example: table part 0.05, work part 0.02, slot 8 = 4 and slot 10 = 5 give (0.05
                ' + 0.08) × 10000 + 5 = 1305 here. With ratio 10 and stored inertia 2, the branch
                ' above gives (0.0005 + 0.0008) × 10000 + 5 + 2 = 20.
                If objCalcData.WorkInertiaTab + 2 = 5 Then
                    dblWork = (DEFINE.G_Num(7) / 10000) + DEFINE.G_Num(6) * ((DEFINE.G_Num(9) / 1000) ^ 2)
                    dblWorkPrint = (DEFINE.G_Num(7) / 10000)
                Else
                    dblWork = (DEFINE.G_Num(7) + DEFINE.G_Num(6) * ((DEFINE.G_Num(9) / 1000) ^ 2))
                    dblWorkPrint = (DEFINE.G_Num(7))
                End If

                'インデックステーブル慣性モーメント
                dblInertia = (dblKikou + dblWork * DEFINE.G_Num(8)) * 10000 + DEFINE.G_Num(10)
            End If

            ' With blnErrChk, a total above 999999999.999 returns False before any DEFINE field is
            ' written.
            If blnErrChk = True AndAlso dblInertia > 999999999.999 Then
                Return False
            End If

            '2013/05/31 ------------------------↓↓↓↓↓↓---------------------------------'
            DEFINE.G_KikouInertia = dblKikou * 10000
            ' Stored at the same ×10000 scale as the total, so a work part of 0.02 becomes 200.
            DEFINE.G_WorkInertia = dblWork * 10000
            DEFINE.G_WorkInertia_Print = dblWorkPrint * 10000


            If dblInertia = 0 Then
                adecInertia = 0
            Else
                adecInertia = System.Math.Round(dblInertia, 3)
            End If

            ' The unrounded total is kept alongside the rounded one returned to the caller.
            DEFINE.G_dblInertiaValue = dblInertia

            '2013/05/31 ------------------------↑↑↑↑↑↑---------------------------------'

            Return True

        Catch ex As Exception
            ' With blnErrChk, enabled boxes holding nonzero values are blamed. The material slot
            ' is blamed only when its value differs from the selected combo entry's division, so a
            ' value taken straight from the combo is never blamed.
            Dim recText As Object = Nothing

            If blnErrChk = True Then
                For i = 0 To LC_TblCNT
                    recText = textNum(i)
                    If recText IsNot Nothing AndAlso (recText.Enabled And DEFINE.G_Num(i) <> 0) Then
                        Select Case i
                            Case 0, 2, 3, 4, 6, 7, 8, 9, 10
                                DEFINE.G_NumErr(i) = False
                            Case 5
                                'Value 材質
                                If CDec(DEFINE.G_Material(cboMaterial.SelectedIndex).sngDivision) <> CDec(DEFINE.G_Num(i)) Then
                                    DEFINE.G_NumErr(i) = False
                                End If
                        End Select
                    End If
                Next
            End If

            Return False
        End Try
    End Function


    ''' <summary>
    ''' Redrawn on every paint as a fixed line from (180, 92) to the right edge at height 169, in
    ''' picture-box coordinates, so it does not follow the image's size.
    ''' </summary>
    Private Sub PictureBox1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
        Using objPen As New System.Drawing.Pen(System.Drawing.Color.Black, 1)
            e.Graphics.DrawLine(objPen, 180, 92, PictureBox1.Width, 169)
        End Using
    End Sub

    Private Sub InitLoadColor()
        Try

        Catch ex As Exception
            Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Returns the inertia input boxes to the normal colour, unless a box shows the error colour
    ''' or, for every box except TextNum02, the disabled colour.
    ''' </summary>
    Private Sub InitInertiaColor()
        Try

            If Not TextNum02.BackColor = Constants.CST_COLOR_ERROR Then
                TextNum02.BackColor = Constants.CST_COLOR_NORMAL
            End If

            If Not TextNum03.BackColor = Constants.CST_COLOR_UNENABLE Then
                If Not TextNum03.BackColor = Constants.CST_COLOR_ERROR Then
                    TextNum03.BackColor = Constants.CST_COLOR_NORMAL
                End If
            End If

            If Not TextNum04.BackColor = Constants.CST_COLOR_UNENABLE Then
                If Not TextNum04.BackColor = Constants.CST_COLOR_ERROR Then
                    TextNum04.BackColor = Constants.CST_COLOR_NORMAL
                End If
            End If

            If Not TextNum05.BackColor = Constants.CST_COLOR_UNENABLE Then
                If Not TextNum05.BackColor = Constants.CST_COLOR_ERROR Then
                    TextNum05.BackColor = Constants.CST_COLOR_NORMAL
                End If
            End If

            If Not TextNum08.BackColor = Constants.CST_COLOR_UNENABLE Then
                If Not TextNum08.BackColor = Constants.CST_COLOR_ERROR Then
                    TextNum08.BackColor = Constants.CST_COLOR_NORMAL
                End If
            End If

            If Not TextNum09.BackColor = Constants.CST_COLOR_UNENABLE Then
                If Not TextNum09.BackColor = Constants.CST_COLOR_ERROR Then
                    TextNum09.BackColor = Constants.CST_COLOR_NORMAL
                End If
            End If

        Catch ex As Exception
            Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        Finally

        End Try
    End Sub

    Private Sub ErrLoadColor()
        Try

        Catch ex As Exception
            Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Marks the inertia input boxes with the error-focus colour, skipping those that show the
    ''' disabled colour; TextNum02 is always marked.
    ''' </summary>
    Private Sub ErrInertiaColor()
        Try

            TextNum02.BackColor = Constants.CST_COLOR_ERRORFOCUS

            If Not TextNum03.BackColor = Constants.CST_COLOR_UNENABLE Then
                TextNum03.BackColor = Constants.CST_COLOR_ERRORFOCUS
            End If

            If Not TextNum04.BackColor = Constants.CST_COLOR_UNENABLE Then
                TextNum04.BackColor = Constants.CST_COLOR_ERRORFOCUS
            End If

            If Not TextNum05.BackColor = Constants.CST_COLOR_UNENABLE Then
                TextNum05.BackColor = Constants.CST_COLOR_ERRORFOCUS
            End If

            If Not TextNum08.BackColor = Constants.CST_COLOR_UNENABLE Then
                TextNum08.BackColor = Constants.CST_COLOR_ERRORFOCUS
            End If

            If Not TextNum09.BackColor = Constants.CST_COLOR_UNENABLE Then
                TextNum09.BackColor = Constants.CST_COLOR_ERRORFOCUS
            End If

        Catch ex As Exception
            Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        Finally

        End Try
    End Sub

End Class
