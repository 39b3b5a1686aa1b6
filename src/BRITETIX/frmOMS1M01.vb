' Menu form that opens one calculation screen per mechanism, restores a saved calculation from a
' comma-separated file, and swaps button images to follow focus. The constructor styles the form
' and calls InitInstance, which collects and sorts the buttons, wires each one to btnKick_Click
' and btnFocus, and loads button images and the open-dialog label from m_clsDispInfo. A start-up
' file (p_strKickFile) and the Open menu item run the same chain: copy to strSaveFile, InitParam,
' CsvDataGet, then DataRead into the shared G_ globals and CCalcData, produce a report, and show
' the screen chosen by G_Structure modally while the menu is hidden. A button click instead clears
' those globals first, so each screen starts either clean or from a restored file. Only the
' inertia screen runs on its own thread, tracked by shared fields.
Imports System.IO
Imports System.Threading

Public Class frmOMS1M01

    ''' <summary>
    ''' Set by the first Activated or Shown event so the start-up file is handled once per form
    ''' instance; it is never reset.
    ''' </summary>
    Private m_blnActivate As Boolean = False

#Region " Fields "
    ''' <summary>
    ''' Description text for the open dialog's file filter, taken from label entry "016" by
    ''' SetLabel; if that entry is absent it stays empty and the filter reads just " (*.OMD2)".
    ''' </summary>
    Private m_strFldFil As String = String.Empty
    ''' <summary>
    ''' Buttons of this form sorted by tab order; a button's position in this array is the index
    ''' that image names and m_recBtnCtrl rows refer to.
    ''' </summary>
    Private m_btnCtrl() As Button
    ''' <summary>
    ''' One row per button-image entry from the display info, each tied to an index in m_btnCtrl;
    ''' filled and grown by SetBtnImage.
    ''' </summary>
    Private m_recBtnCtrl() As REC_BTN = Nothing
    ''' <summary>
    ''' Button currently showing its selected image; btnKick_Enter returns it to its idle image
    ''' before highlighting the next one, and btnFocus updates it on every focus change.
    ''' </summary>
    Private _SelectedButton As Button

#End Region

#Region " Initialize "
    '************************************************************
    '   機能：初期処理
    ' 　引数：なし
    '   戻値：なし
    ' 機能説明：このフォームの初期処理を行う
    '   備考：
    '
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        Const BYHantai As String = "SimHei"
        Const BYKantai As String = "SimSun-ExtB"

        Dim cls As CComLib = Nothing

        Try
            InitializeComponent()

            ' In either Chinese mode the whole form's font is replaced, and which font is used
            ' depends on whether the OS is Windows XP.
            If SharedValues.Language_Mode = SharedValues.LANGUAGE.Chinese_Hantai Or SharedValues.Language_Mode = SharedValues.LANGUAGE.Chinese_Kantai Then
                cls = New CComLib()
                If SharedValues.OSVersion = SharedValues.OS.WindowsXP Then
                    cls.SetFontName(Me, BYHantai)
                Else
                    cls.SetFontName(Me, BYKantai)
                End If
            End If

            '表示情報クラスのキャッシュ
            m_clsDispInfo = CDisplayInfo.GetInstance()

            'アイコンファイルの指定
            If (File.Exists(System.IO.Path.Combine(SharedValues.ImageFilePath, "OM.ico"))) Then
                ' The icon is optional: when the file is missing the designer's icon is kept.
                Me.Icon = New Icon(System.IO.Path.Combine(SharedValues.ImageFilePath, "OM.ico"))
            End If

            '画面初期化
            InitInstance()

        Catch ex As Exception
            'MessageBox表示
            Call Library.CloseDBConnection()
            ' A failure anywhere while building the menu is fatal: the DB connection is closed,
            ' the error is shown and logged, and End stops the whole application.
            MessageBox.Show(ex.Message, "OMS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Call Library.OutErrorLog(System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
            End
        Finally

        End Try

    End Sub

    '************************************************************
    '   機能：ステップ画面作成
    ' 　引数：なし
    '   戻値：なし
    ' 機能説明：ステップ画面作成
    '   備考：
    '
    Private Sub InitInstance()

        ' Order matters: SetBtnCtrl builds m_btnCtrl, which SetBtnImage (called from it) indexes
        ' into, and both rely on m_clsDispInfo, already cached by the constructor; SetLabel
        ' supplies m_strFldFil for the open dialog used later.
        Try
            '外部プログラムから渡されたパラメータチェック
            SetMenu("frmOMS1M01")

            'ボタンコントロール登録
            Call SetBtnCtrl()

            'ラベル設定
            Call SetLabel()

        Catch ex As Exception
            Throw ex
        Finally
        End Try

    End Sub

    '************************************************************
    '   機能：ボタンコントロール登録
    ' 　引数：なし
    '   戻値：なし
    ' 機能説明：ボタンコントロール登録
    '   備考：
    '
    Private Sub SetBtnCtrl()
        Dim arrCtrl As ArrayList = Nothing
        Dim intCnt As Integer
        Dim cls As CComLib = Nothing
        Dim compare As IComparer = Nothing

        Try
            cls = New CComLib()
            'ボタンコントロールの登録
            arrCtrl = cls.GetCtrl(Me, CComLib.ENUM_CTRL_TYPE.CTRL_BTN)
            ' The collected buttons are copied into the typed array so they can be sorted and
            ' later looked up by position.
            ReDim m_btnCtrl(0 To arrCtrl.Count - 1)
            For intCnt = 0 To m_btnCtrl.Length - 1
                m_btnCtrl(intCnt) = New Button
                m_btnCtrl(intCnt) = arrCtrl(intCnt)
            Next

            'タブオーダーの昇順でソート
            compare = New CTabindexCompare(0)
            ' Sorting fixes each button's index: SetBtnImage and ChangeBtnImage address buttons by
            ' this position, so changing the tab order in the designer changes which button an
            ' image name points to.
            Array.Sort(m_btnCtrl, compare)

            'ボタンイベント登録
            For intCnt = 0 To m_btnCtrl.Length - 1
                ' Every collected button shares one click handler, which tells them apart by
                ' sender identity, and one focus handler, which swaps images.
                AddHandler m_btnCtrl(intCnt).Click, AddressOf btnKick_Click
                AddHandler m_btnCtrl(intCnt).GotFocus, AddressOf btnFocus
            Next

            ' btnOMS1M11 is hidden on the menu but stays in m_btnCtrl with its handlers, and the
            ' start-up file path can still open its screen.
            btnOMS1M11.Visible = False
            ' Images are applied only after sorting, because image rows name their buttons by
            ' sorted index.
            Call SetBtnImage()


        Catch ex As Exception
            Throw ex
        Finally
            If Not arrCtrl Is Nothing Then
                arrCtrl = Nothing
            End If
            If Not compare Is Nothing Then
                compare = Nothing
            End If
            If Not cls Is Nothing Then
                cls = Nothing
            End If
        End Try

    End Sub

    '************************************************************
    ' 機能：ボタンイメージ設定
    ' 引数：なし
    ' 戻値：なし
    ' 機能説明：ボタンイメージ設定
    ' 備考：なし
    Private Sub SetBtnImage()
        Dim intCnt As Integer
        Dim intPos As Integer
        Dim strBtn As String = String.Empty
        Dim strNum As String = String.Empty
        Dim strImageName As String = String.Empty
        Dim strDispName As String = String.Empty
        Dim arrBtn As ArrayList = Nothing

        Try
            ' Rows arrive in display-info order; each is copied into m_recBtnCtrl and tied to a
            ' button by parsing its image file name.
            arrBtn = Me.m_clsDispInfo.GetBtn("frmOMS1M01")
            For intCnt = 0 To arrBtn.Count - 1
                If (intCnt = 0) Then
                    ' ReDim on the first row and ReDim Preserve afterwards grow the array one slot
                    ' per row, so after the loop it holds exactly arrBtn.Count entries.
                    ReDim Me.m_recBtnCtrl(intCnt)
                Else
                    ReDim Preserve Me.m_recBtnCtrl(intCnt)
                End If
                With Me.m_recBtnCtrl(intCnt)
                    .strNum = CType(arrBtn(intCnt), REC_BTN).strNum
                    .strImageName = CType(arrBtn(intCnt), REC_BTN).strImageName
                    .strDispName = CType(arrBtn(intCnt), REC_BTN).strDispName

                    If (.strImageName.Trim.Equals(String.Empty)) = False Then
                        ' The two characters after the last underscore encode the row: for a name
                        ' ending in "_31.jpg", strBtn is "3" (button index 3 in m_btnCtrl) and
                        ' strNum is "1", so intImageIdx becomes 1. Only one digit is read for the
                        ' index, so indexes above 9 cannot be expressed.
                        intPos = .strImageName.LastIndexOf("_")
                        strBtn = .strImageName.Substring(intPos + 1, 1)
                        ' strBtn is still a string here; it is converted to an integer index
                        ' implicitly.
                        .strBtnName = Me.m_btnCtrl(strBtn).Name
                        .intBtnIdx = CType(strBtn, Integer)
                        strNum = .strImageName.Substring(intPos + 2, 1)
                        ' Suffix digit 1 marks the idle image (silver background) and 0 the
                        ' selected image (white), matching the "x1"/"x0" names btnKick_Enter
                        ' builds.
                        If strNum.Equals(1.ToString) = True Then
                            .intImageIdx = 1
                        Else
                            .intImageIdx = 0
                        End If
                    Else
                        ' A row with no image goes to the button after the one named by the
                        ' previous row, reusing strBtn from the prior iteration, and gets
                        ' intImageIdx -1, so ChangeBtnImage never repaints it.
                        .strBtnName = Me.m_btnCtrl(CType(strBtn, Integer) + 1).Name
                        .intBtnIdx = CType(strBtn, Integer) + 1
                        .intImageIdx = -1
                    End If
                End With
            Next intCnt

            ' Second pass applies each row: the image if its file exists, a background color by
            ' image kind, and the display text, which is set even when no image is given.
            For intCnt = 0 To Me.m_recBtnCtrl.Length - 1
                strImageName = String.Empty
                strDispName = String.Empty
                With Me.m_recBtnCtrl(intCnt)
                    strImageName = .strImageName
                    strDispName = .strDispName

                    If (strImageName.Trim.Equals(String.Empty)) = False AndAlso File.Exists(strImageName) Then
                        ' Image.FromFile keeps the file open for as long as the image lives; later
                        ' swaps go through ReplaceBtnImage, which disposes the image it replaces.
                        Me.m_btnCtrl(.intBtnIdx).Image = Image.FromFile(strImageName)
                    End If

                    If .intImageIdx = 1 Then
                        Me.m_btnCtrl(.intBtnIdx).BackColor = Color.Silver
                    ElseIf .intImageIdx = 0 Then
                        Me.m_btnCtrl(.intBtnIdx).BackColor = Color.White
                    End If
                    Me.m_btnCtrl(.intBtnIdx).Text = strDispName
                End With
            Next intCnt

        Catch ex As Exception
            Throw ex
        Finally
        End Try

    End Sub

    '************************************************************
    '   機能：ラベル設定
    ' 　引数：なし
    '   戻値：なし
    ' 機能説明：ラベル設定
    '   備考：
    '
    Private Sub SetLabel()
        Dim arrLbl As ArrayList = Nothing
        Dim strTemp As String = String.Empty
        Dim intCnt As Integer

        Try
            ' Only label entry "016" is used; its text becomes the open dialog's filter
            ' description, other entries are ignored, and a later duplicate "016" overwrites an
            ' earlier one.
            arrLbl = m_clsDispInfo.GetLbl("frmOMS1M01", "ラベル")
            For intCnt = 0 To arrLbl.Count - 1
                strTemp = CType(arrLbl(intCnt), REC_LBL).strDispName
                Select Case CType(arrLbl(intCnt), REC_LBL).strNum
                    '名称
                    Case "016"
                        m_strFldFil = strTemp
                    Case Else

                End Select
            Next intCnt

        Catch ex As Exception
            Throw ex
        Finally
            If Not arrLbl Is Nothing Then
                arrLbl = Nothing
            End If
        End Try

    End Sub

    ''' <summary>
    ''' 画面ロード時
    ''' </summary>
    ''' <param name="sender">呼び出し元となるイベントを発生させたコントロール</param>
    ''' <param name="e">イベント引数</param>
    ''' <remarks></remarks>
    Private Sub Me_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Load runs before the first Activated or Shown event, so when a start-up file is given,
        ' DataRead's value from that file replaces this one.
        G_Structure = GC_Nenu
    End Sub

    Private Sub frmOMS1M01_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated, Me.Shown

        Dim objFrm As System.Windows.Forms.Form = Nothing
        Dim objSelectedButton As Button = Nothing

        Try

            ' Activated fires again each time a child dialog closes and the menu regains focus, and
            ' without a window manager (Mono under Xvfb) it never fires, so Shown starts it too.
            ' The flag limits the start-up file handling to the first of these.
            If m_blnActivate = True Then Exit Sub

            m_blnActivate = True

            'Kickファイルがあればその値にて起動
            If String.IsNullOrEmpty(p_strKickFile.Trim) = False Then
                ' The menu stays hidden while the start-up file is loaded and its screen is shown;
                ' a failed load ends the application without ever showing the menu.
                Me.Visible = False

                If DirectKickFile() = False Then
                    End
                    Exit Sub
                End If
                Cursor.Current = Cursors.WaitCursor

                ' Marks the next screen as opened after reading a file; btnKick_Click clears it
                ' again for a fresh start.
                ShowOnReadCSV = True

                ' Seeds the selection so that the btnKick_Enter call after the dialog first
                ' restores btnOMS1M02's idle image and then highlights the structure's own button.
                Me._SelectedButton = btnOMS1M02

                ' G_Structure was just set by DataRead from the file. A value matching no case
                ' leaves objFrm Nothing, so ShowDialog throws and the handler below closes the DB
                ' connection and ends the application.
                Select Case G_Structure
                    Case GC_Screw
                        objSelectedButton = btnOMS1M02
                        objFrm = New frmJALNOTIA1M02
                    Case GC_Belt
                        objSelectedButton = btnOMS1M03
                        objFrm = New frmJALNOTIA1M03
                    Case GC_Rack
                        objSelectedButton = btnOMS1M04
                        objFrm = New frmOMS1M04
                    Case GC_Roll
                        objSelectedButton = btnOMS1M05
                        objFrm = New frmOMS1M05
                    Case GC_Index
                        objSelectedButton = btnOMS1M06
                        objFrm = New frmJALNOTIA1M06
                    Case GC_Inertia
                        ' Unlike btnKick_Click, this path shows the inertia screen modally on the
                        ' UI thread.
                        objSelectedButton = btnOMS1S14
                        objFrm = New frmOMS1S14
                    Case GC_Manual
                        objSelectedButton = btnOMS1M07
                        objFrm = New frmOMS1M07
                    Case GC_Arm
                        objSelectedButton = btnOMS1M10
                        objFrm = New frmOMS1M10
                    Case GC_Car
                        objSelectedButton = btnOMS1M11
                        objFrm = New frmOMS1M11
                End Select

                objFrm.ShowDialog()
                objFrm.Dispose()

                '計算処理終了後にメニュー画面へ
                If SharedValues.ApplicationExiting = False Then
                    Me.Visible = True
                    btnKick_Enter(objSelectedButton, Nothing)
                    Me.Refresh()
                    objSelectedButton.Focus()
                End If
            End If
            Exit Sub
        Catch ex As Exception
            'MessageBox表示
            Call Library.CloseDBConnection()
            MessageBox.Show(ex.Message, "OMS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Call Library.OutErrorLog(System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
            End
        Finally

        End Try
    End Sub

#End Region

#Region " Methods "
    ''' <summary>
    ''' Loads the start-up file the same way the Open menu item does, returning True only once the
    ''' file is read, restored into the globals and a report is produced; each False path has
    ''' already shown its own message.
    ''' </summary>
    Private Function DirectKickFile() As Boolean
        Dim i As Integer
        Dim strFileName As String = String.Empty
        Dim astReadData() As String = Nothing
        Try
            DirectKickFile = False
            ' Keeps only the part after the last backslash: "C:\data\job.OMD2" gives "job.OMD2";
            ' with no backslash LastIndexOf is -1 and the whole string is kept.
            strFileName = p_strKickFile.Substring(p_strKickFile.LastIndexOf("\") + 1, p_strKickFile.Length - p_strKickFile.LastIndexOf("\") - 1)
            ' The file is always read from the working copy strSaveFile, never from the original;
            ' an existing copy is removed first because File.Copy without overwrite fails when the
            ' target exists.
            If File.Exists(strSaveFile) Then
                Try
                    File.Delete(strSaveFile)
                Catch exp As Exception
                    MessageBox.Show(exp.Message, ProgramNm, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                    Exit Function
                End Try
            End If

            'ファイル読込
            File.Copy(p_strKickFile, strSaveFile)

            '初期化
            InitParam()

            '一般データ取得
            If CsvDataGet(strSaveFile, astReadData) = False Then
                Exit Function
            End If

            ' InitParam must run before DataRead because it recreates G_OMS1S02_Param.intCombo,
            ' which DataRead fills; these ReDims likewise size dblNum to the nine slots (0 to 8)
            ' that DataRead writes.
            ReDim G_OMS1S01_Param.dblNum(8)
            ReDim G_OMS1S01_Param.NumErr(8)
            ReDim G_OMS1S01_Param.ErrMsg(8)
            For i = 0 To G_OMS1S01_Param.dblNum.Length - 1
                G_OMS1S01_Param.dblNum(i) = 0
            Next i

            ' sngNum gets seven slots (0 to 6); DataRead does not fill it, so it stays zero after
            ' a load.
            ReDim G_OMS1S06_Param.sngNum(6)
            For i = 0 To G_OMS1S06_Param.sngNum.Length - 1
                G_OMS1S06_Param.sngNum(i) = 0
            Next i

            'データの読み込み
            If DataRead(astReadData) = False Then
                '中断時 計算データが正常でなくなる恐れが

                Exit Function
            End If
            ' Marks the globals as restored from a file and not yet saved; on this path
            ' G_SaveFileName holds only the bare file name, whereas the Open menu stores the full
            ' path.
            G_blnRestoreFlg = True
            G_blnSaveFLG = False
            G_SaveFileName = strFileName
            ' DoEvents lets the wait cursor paint before the report is produced, and again after
            ' the cursor is reset.
            Me.Cursor = Cursors.WaitCursor
            Application.DoEvents()
            Try
                ' A report failure is shown as ERR3080 and makes the whole load count as failed,
                ' so the Activated handler ends the application.
                Dim objReporrt As New Report()
                objReporrt.Create(Report.OutJob.CnFileOutJob)
            Catch ex As Exception
                Library.MsgBox("ERR3080", ProgramNm)
                Exit Function
            Finally
                Me.Cursor = Cursors.Default
                Application.DoEvents()
            End Try

            DirectKickFile = True
        Catch ex As Exception
            Call Library.OutErrorLog(System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
            ' Unexpected errors are logged here and again by the Activated handler, which shows
            ' them and ends the application.
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' 構造選択ボタンクリック
    ''' </summary>
    ''' <param name="sender">呼び出し元となるイベントを発生させたコントロール</param>
    ''' <param name="e">イベント引数</param>
    ''' <remarks></remarks>
    Private Sub btnKick_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim objCalcData As CCalcData = Nothing
        Dim frmBRITETIX As System.Windows.Forms.Form = Nothing

        Dim i As Integer
        Try

            ' Each click starts a fresh calculation: all shared options, values and CCalcData
            ' lists are reset before the chosen screen opens, so nothing from a previous screen or
            ' loaded file carries over.
            SharedValues.BackMenu = False

            ' 系選択初期化
            G_Option(0) = 0
            G_Option(1) = 1
            G_Option(2) = -1
            G_Option(3) = 0
            G_Option(4) = 0
            G_Option(5) = 1 'Add 2017.01.11
            G_Option(6) = 0 'Add 2019.10.03
            G_Option(7) = 0
            G_Option(8) = 0

            ' G_Num is cleared over its full length; the file path fills indexes 0 to 20 of it.
            For i = 0 To G_Num.Length - 1
                G_Num(i) = 0
            Next

            '加重 0クリア
            G_sngKaju = 0
            G_dblKaju = 0

            'ネジ効率 0クリア
            G_LoadValue = 0
            G_dblLoadValue = 0

            '慣性相当量 0クリア
            G_InertiaValue = 0
            G_dblInertiaValue = 0

            '前後進量 0クリア
            G_Unit = 0
            G_dblUnit = 0

            G_Rpm = 0
            G_dblRpm = 0
            G_decPieceWorkInertia = 0     'ワーク慣性モーメント           '2010/06/21 高精度化 Add Start←
            G_decPieceWorkInertiaDisp = 0 'ワーク慣性モーメント表示用     2010/06/21 高精度化 Add End→
            G_decWorkMass = 0             'ワーク質量                     2010/06/21 高精度化 Add
            G_decWorkMassDisp = 0         'ワーク質量表示用               2010/06/21 高精度化 Add

            ' This path resets every CCalcData list, including work shapes and load torque, more
            ' than the Open menu path does before DataRead, which re-initialises each list itself
            ' anyway.
            objCalcData = CCalcData.GetInstance()
            objCalcData.InitTransMechInfo()      '伝動機構情報の初期化--Ai機能削除(20150706)
            objCalcData.InitOtherInertiaInfo() 'その他慣性項目の初期化--Ai機能削除(20150706)
            objCalcData.InitCylinderInfo() 'シリンダー情報の初期化
            objCalcData.InitHollowCylinderInfo() '中空シリンダー情報の初期化--Ai機能削除(20150621)
            objCalcData.InitRectanglInfo() '直方体情報の初期化
            objCalcData.InitLinearInfo() 'LINEAR information初期化            ' Add 2016.10.06
            objCalcData.WorkInitCylinderInfo() 'ワークシリンダー情報の初期化----2010/04/30
            objCalcData.WorkInitHollowCylinderInfo() 'ワーク中空シリンダー情報の初期化--Ai機能削除(20150621)
            objCalcData.WorkInitRectanglInfo() 'ワーク直方体情報の初期化
            objCalcData.WorkInitDirectInputInfo() 'ワーク直接入力情報の初期化
            objCalcData.WorkInertiaTab = -1        'タブ確定初期化   2010/05/17
            objCalcData.InitLoadTorqueInfo() 'Add 2018.11.06

            ReDim G_OMS1S01_Param.dblNum(8)
            ReDim G_OMS1S01_Param.NumErr(8)
            ReDim G_OMS1S01_Param.ErrMsg(8)
            For i = 0 To G_OMS1S01_Param.dblNum.Length - 1
                G_OMS1S01_Param.dblNum(i) = 0
            Next i

            ReDim G_OMS1S06_Param.sngNum(6)
            For i = 0 To G_OMS1S06_Param.sngNum.Length - 1
                G_OMS1S06_Param.sngNum(i) = 0
            Next i

            '初期化
            Call InitParam()
            ' A click drops any loaded file identity: file name, customer and note are blanked and
            ' the save flag cleared.
            G_SaveFileName = String.Empty
            G_CustomerName = String.Empty
            G_Note = String.Empty
            'メニューモーター/ラックの初期化
            G_Option_MotorRack = 0

            G_blnSaveFLG = False
            ShowOnReadCSV = False

            ' Select Case True picks the branch whose button is the sender by reference.
            ' G_Structure is set before ShowDialog so the child reads the right structure;
            ' ShowDialog(Me) blocks here until the child closes, after which it is disposed.
            Select Case True

                Case sender Is btnOMS1M02
                    'フォームインスタンス作成
                    frmBRITETIX = New frmJALNOTIA1M02
                    Me.Visible = False
                    G_Structure = GC_Screw
                    frmBRITETIX.ShowDialog(Me)
                    frmBRITETIX.Dispose()

                Case sender Is btnOMS1M03
                    'フォームインスタンス作成
                    frmBRITETIX = New frmJALNOTIA1M03
                    Me.Visible = False
                    G_Structure = GC_Belt
                    frmBRITETIX.ShowDialog(Me)
                    frmBRITETIX.Dispose()

                Case sender Is btnOMS1M04
                    'フォームインスタンス作成
                    frmBRITETIX = New frmOMS1M04
                    Me.Visible = False
                    G_Structure = GC_Rack
                    frmBRITETIX.ShowDialog(Me)
                    frmBRITETIX.Dispose()

                Case sender Is btnOMS1M05
                    'フォームインスタンス作成
                    frmBRITETIX = New frmOMS1M05
                    Me.Visible = False
                    G_Structure = GC_Roll
                    frmBRITETIX.ShowDialog(Me)
                    frmBRITETIX.Dispose()

                Case sender Is btnOMS1M06
                    'フォームインスタンス作成
                    frmBRITETIX = New frmJALNOTIA1M06
                    Me.Visible = False
                    G_Structure = GC_Index
                    frmBRITETIX.ShowDialog(Me)
                    frmBRITETIX.Dispose()

                Case sender Is btnOMS1M07
                    'フォームインスタンス作成
                    frmBRITETIX = New frmOMS1M07
                    Me.Visible = False
                    G_Structure = GC_Manual
                    frmBRITETIX.ShowDialog(Me)
                    frmBRITETIX.Dispose()

                ' The inertia screen runs on its own thread (see ShowInertia), so the menu is not
                ' hidden and this call returns at once.
                Case sender Is btnOMS1S14
                    G_Structure = GC_Inertia
                    ShowInertia()

                Case sender Is btnOMS1M10
                    'フォームインスタンス作成
                    frmBRITETIX = New frmOMS1M10
                    Me.Visible = False
                    G_Structure = GC_Arm
                    frmBRITETIX.ShowDialog(Me)
                    frmBRITETIX.Dispose()

                Case sender Is btnOMS1M11
                    'フォームインスタンス作成
                    frmBRITETIX = New frmOMS1M11
                    Me.Visible = False
                    G_Structure = GC_Car
                    frmBRITETIX.ShowDialog(Me)
                    frmBRITETIX.Dispose()
            End Select

            '計算処理終了後にメニュー画面へ
            If Not sender Is btnOMS1S14 Then
                If ApplicationExiting = False Then
                    Me.Visible = True
                End If
            End If

        Catch ex As Exception
            'MessageBox表示
            MessageBox.Show(ex.Message, "OMS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Call Library.OutErrorLog(System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    '*************************************************************
    '   機能：パラメータを初期化
    ' 　引数：なし
    '   戻値：なし
    ' 機能説明：パラメータを初期化
    '   備考：
    Private Sub InitParam()

        Dim i As Integer

        ' Sets the shared defaults that both a fresh click and a file load start from: inertia
        ' rate 10, safety rate 2 (G_SafeRate starts equal to its base) and six empty combo values
        ' (ReDim 5 gives indexes 0 to 5); DataRead later overwrites G_SafeRate and the combos from
        ' the file.
        Try
            'パラメータを初期化
            G_InertiaRate = 10

            G_SafeRateBase = 2
            G_SafeRate = G_SafeRateBase

            ReDim G_OMS1S02_Param.intCombo(5)
            For i = 0 To G_OMS1S02_Param.intCombo.Length - 1
                G_OMS1S02_Param.intCombo(i) = String.Empty
            Next

        Catch ex As Exception
            Call Library.OutErrorLog(System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
            Throw ex
        Finally
        End Try

    End Sub

    ''' <summary>
    ''' Handles Enter only for btnOMS1M02 but is also called directly after a start-up file. It
    ''' swaps the previously selected button to its idle image (name ending in 1) and the entered
    ''' one to its selected image (ending in 0): moving from btnOMS1M03 to btnOMS1M05 loads
    ''' OMS1M01_11.jpg onto the first and OMS1M01_30.jpg onto the second.
    ''' </summary>
    Private Sub btnKick_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOMS1M02.Enter
        Dim picname As String = String.Empty
        Try
            Call SetStatusMessage("STS0001")

            If (_SelectedButton IsNot Nothing) Then

                If _SelectedButton Is btnOMS1M02 Then
                    picname = "01"
                ElseIf _SelectedButton Is btnOMS1M03 Then
                    picname = "11"
                ElseIf _SelectedButton Is btnOMS1M04 Then
                    picname = "21"
                ElseIf _SelectedButton Is btnOMS1M05 Then
                    picname = "31"
                ElseIf _SelectedButton Is btnOMS1M06 Then
                    picname = "41"
                ElseIf _SelectedButton Is btnOMS1M10 Then
                    picname = "51"
                ElseIf _SelectedButton Is btnOMS1M11 Then
                    picname = "61"
                End If
                If picname <> "" Then
                    ' The path is built by plain concatenation, so ImageFilePath must already end
                    ' with a directory separator.
                    Call ReplaceBtnImage(_SelectedButton, SharedValues.ImageFilePath & "OMS1M01_" & picname & ".jpg")
                End If
            End If

            ' 確定処理は exit processing
            If (sender Is btnEnd) Then
                ' Entering the end button only restores the old image and clears the selection, so
                ' no button stays highlighted.
                _SelectedButton = Nothing
                Return
            End If


            If sender Is btnOMS1M02 Then
                picname = "00"
            ElseIf sender Is btnOMS1M03 Then
                picname = "10"
            ElseIf sender Is btnOMS1M04 Then
                picname = "20"
            ElseIf sender Is btnOMS1M05 Then
                picname = "30"
            ElseIf sender Is btnOMS1M06 Then
                picname = "40"
            ElseIf sender Is btnOMS1M10 Then
                picname = "50"
            ElseIf sender Is btnOMS1M11 Then
                picname = "60"
            Else
                picname = ""
            End If

            If (picname <> "") Then
                Call ReplaceBtnImage(CType(sender, Button), SharedValues.ImageFilePath & "OMS1M01_" & picname & ".jpg")
            End If
            ' Any entered button gets a white background and becomes the selection, even one with
            ' no image mapping; sender must be a Button or this cast throws into the handler
            ' below.
            CType(sender, Button).BackColor = Color.White


            ' 新規のイメージを表示し、選択したボタンを変更する
            _SelectedButton = CType(sender, Button)

        Catch ex As Exception
            MessageBox.Show(ex.Message, "OMS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Call Library.OutErrorLog(System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The focused button's image set is applied through ChangeBtnImage by its sorted index; a
    ''' sender not in m_btnCtrl gives -1, which matches no row, so every button just returns to its
    ''' idle image.
    ''' </summary>
    Private Sub btnFocus(ByVal sender As Object, ByVal e As EventArgs)
        Dim intIdx As Integer

        Try
            Call SetStatusMessage("STS0001")

            intIdx = Array.IndexOf(m_btnCtrl, sender)
            Call ChangeBtnImage(intIdx)

            ' Recording the selection lets btnKick_Enter later restore this button's idle image.
            _SelectedButton = CType(sender, Button)         ' 20230412 Added for empty btnname error

        Catch ex As Exception
            MessageBox.Show(ex.Message, "OMS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Call Library.OutErrorLog(System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Repaints from m_recBtnCtrl: rows of the focused button with intImageIdx 0 (selected image,
    ''' white) and rows of every other button with intImageIdx 1 (idle image, silver). Rows with -1
    ''' are never touched, and the color is applied even when the image file is missing.
    ''' </summary>
    Private Sub ChangeBtnImage(ByVal intIdx As Integer)
        Dim blnFlg As Boolean = False
        Dim strImageName As String = String.Empty
        Dim intCnt As Integer

        Try
            For intCnt = 0 To Me.m_recBtnCtrl.Length - 1
                strImageName = String.Empty
                blnFlg = False
                With Me.m_recBtnCtrl(intCnt)
                    If intIdx = .intBtnIdx Then
                        If .intImageIdx = 0 Then
                            strImageName = .strImageName
                            blnFlg = True
                        End If
                    Else
                        If .intImageIdx = 1 Then
                            strImageName = .strImageName
                            blnFlg = True
                        End If
                    End If

                    If blnFlg = True Then
                        If (strImageName.Trim.Equals(String.Empty)) = False AndAlso File.Exists(strImageName) Then
                            Call ReplaceBtnImage(Me.m_btnCtrl(.intBtnIdx), strImageName)
                        End If

                        If .intImageIdx = 1 Then
                            Me.m_btnCtrl(.intBtnIdx).BackColor = Color.Silver
                        ElseIf .intImageIdx = 0 Then
                            Me.m_btnCtrl(.intBtnIdx).BackColor = Color.White
                        End If

                    End If
                End With
            Next intCnt

        Catch ex As Exception
            Throw ex
        Finally
        End Try

    End Sub

    ''' <summary>
    ''' The new image is attached before the old one is disposed, so the button never holds a
    ''' disposed image; when there was no old image nothing is disposed.
    ''' </summary>
    Private Sub ReplaceBtnImage(ByVal btn As Button, ByVal strPath As String)
        Dim imgOld As Image = btn.Image
        btn.Image = LoadImageCopy(strPath)
        If imgOld IsNot Nothing Then imgOld.Dispose()
    End Sub

    ''' <summary>
    '   機能：サブメニューのクリックイベント
    ''' </summary>
    ''' <param name="sender">呼び出し元となるイベントを発生させたコントロール</param>
    ''' <param name="e">イベント引数</param>
    ''' <remarks></remarks>
    Protected Overrides Sub MenuSub_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        '開閉用ダイアログを作成する
        Dim asReadData() As String = Nothing
        Dim objCalcData As CCalcData = Nothing

        ' Only items with a Tag are handled; tag "101" opens a saved file here and every other tag
        ' goes to the base class handler.
        If CType(sender, System.Windows.Forms.ToolStripMenuItem).Tag Is Nothing Then
            Exit Sub
        End If

        Select Case CType(sender, System.Windows.Forms.ToolStripMenuItem).Tag.ToString
            Case "101"
                SharedValues.BackMenu = False
                Dim objOpenDlg As FileDialog = OpenFileDialog1

                ' The filter shows only .OMD2 files, described by the label text that SetLabel
                ' loaded.
                objOpenDlg.Filter = m_strFldFil & " (*.OMD2)|*.OMD2"
                objOpenDlg.FileName = ""
                If objOpenDlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    ' A chosen name that no longer exists shows ERR3072 and nothing is loaded.
                    If File.Exists(objOpenDlg.FileName) = True Then
                        ' Same sequence as DirectKickFile: work on a fresh copy in strSaveFile,
                        ' deleting an old copy first; if that delete fails the load is abandoned
                        ' after the message.
                        If File.Exists(strSaveFile) Then
                            Try
                                File.Delete(strSaveFile)
                            Catch exp As Exception
                                MessageBox.Show(exp.Message, ProgramNm, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                                Exit Sub
                            End Try
                        End If
                        'ファイル読込
                        File.Copy(objOpenDlg.FileName, strSaveFile)


                        '初期化
                        InitParam()

                        '一般データ取得
                        If CsvDataGet(strSaveFile, asReadData) = False Then
                            Exit Sub
                        End If

                        ' These loops zero only the first eight and six slots, unlike
                        ' DirectKickFile; arrays freshly created by ReDim without Preserve are
                        ' already zero, so the result is the same.
                        ReDim G_OMS1S01_Param.dblNum(8)
                        ReDim G_OMS1S01_Param.NumErr(8)
                        ReDim G_OMS1S01_Param.ErrMsg(8)
                        For i As Integer = 0 To 7
                            G_OMS1S01_Param.dblNum(i) = 0
                        Next i

                        ReDim G_OMS1S06_Param.sngNum(6)
                        For i As Integer = 0 To 5
                            G_OMS1S06_Param.sngNum(i) = 0
                        Next i

                        ' Only the machine-side lists are reset here; DataRead re-initialises each
                        ' list, including work shapes and load torque, before reading it.
                        objCalcData = CCalcData.GetInstance()
                        objCalcData.InitTransMechInfo()      '伝動機構情報の初期化--Ai機能削除(20150706)
                        objCalcData.InitOtherInertiaInfo() 'その他慣性項目の初期化--Ai機能削除(20150706)
                        objCalcData.InitCylinderInfo() 'シリンダー情報の初期化
                        objCalcData.InitHollowCylinderInfo() '中空シリンダー情報の初期化--Ai機能削除(20150621)
                        objCalcData.InitRectanglInfo() '直方体情報の初期化
                        objCalcData.InitLinearInfo() 'LINEAR information初期化            ' Add 2016.10.06

                        'データの読み込み
                        If DataRead(asReadData) = False Then
                            '中断時 計算データが正常でなくなる恐れが

                            Exit Sub
                        End If
                        G_blnRestoreFlg = True
                        G_blnSaveFLG = False
                        ' Here the full path is kept, not only the file name.
                        G_SaveFileName = objOpenDlg.FileName
                        Me.Cursor = Cursors.WaitCursor
                        Application.DoEvents()
                        Try
                            Dim objReporrt As New Report()
                            ' A report failure stops after the globals were already replaced by
                            ' the file's data, and the menu stays visible.
                            objReporrt.Create(Report.OutJob.CnFileOutJob)
                        Catch ex As Exception
                            Library.MsgBox("ERR3080", ProgramNm)
                            Exit Sub
                        Finally
                            Me.Cursor = Cursors.Default
                            Application.DoEvents()
                        End Try

                        ShowOnReadCSV = True

                        ' Only the eight structures that have a screen are opened; any other
                        ' value, including GC_Inertia, clears ShowOnReadCSV and shows ERR3079
                        ' while the loaded data stays in the globals.
                        If G_Structure = GC_Screw Then
                            'フォームインスタンス作成
                            Dim frmBRITETIX As frmJALNOTIA1M02 = New frmJALNOTIA1M02
                            Me.Visible = False
                            frmBRITETIX.ShowDialog(Me)
                            frmBRITETIX.Dispose()

                        ElseIf G_Structure = GC_Belt Then
                            'フォームインスタンス作成
                            Dim frmBRITETIX As frmJALNOTIA1M03 = New frmJALNOTIA1M03
                            Me.Visible = False
                            frmBRITETIX.ShowDialog(Me)
                            frmBRITETIX.Dispose()

                        ElseIf G_Structure = GC_Rack Then
                            'フォームインスタンス作成
                            Dim frmBRITETIX As frmOMS1M04 = New frmOMS1M04
                            Me.Visible = False
                            frmBRITETIX.ShowDialog(Me)
                            frmBRITETIX.Dispose()

                        ElseIf G_Structure = GC_Roll Then
                            'フォームインスタンス作成
                            Dim frmBRITETIX As frmOMS1M05 = New frmOMS1M05
                            Me.Visible = False
                            frmBRITETIX.ShowDialog(Me)
                            frmBRITETIX.Dispose()

                        ElseIf G_Structure = GC_Index Then
                            'フォームインスタンス作成
                            Dim frmBRITETIX As frmJALNOTIA1M06 = New frmJALNOTIA1M06
                            Me.Visible = False
                            frmBRITETIX.ShowDialog(Me)
                            frmBRITETIX.Dispose()
                        ElseIf G_Structure = GC_Manual Then
                            'フォームインスタンス作成
                            Dim frmBRITETIX As frmOMS1M07 = New frmOMS1M07
                            Me.Visible = False
                            frmBRITETIX.ShowDialog(Me)
                            frmBRITETIX.Dispose()
                        ElseIf G_Structure = GC_Arm Then
                            'フォームインスタンス作成
                            Dim frmBRITETIX As frmOMS1M10 = New frmOMS1M10
                            Me.Visible = False
                            frmBRITETIX.ShowDialog(Me)
                            frmBRITETIX.Dispose()

                        ElseIf G_Structure = GC_Car Then
                            'フォームインスタンス作成
                            Dim frmBRITETIX As frmOMS1M11 = New frmOMS1M11
                            Me.Visible = False
                            frmBRITETIX.ShowDialog(Me)
                            frmBRITETIX.Dispose()

                        Else
                            ShowOnReadCSV = False
                            Library.MsgBox("ERR3079", ProgramNm)
                            Exit Sub
                        End If
                        '計算処理終了後にメニュー画面へ
                        If ApplicationExiting = False Then
                            Me.Visible = True
                        End If
                    Else
                        Library.MsgBox("ERR3072", ProgramNm)
                    End If
                End If
            Case Else
                Call MyBase.MenuSub_Click(sender, e)
        End Select
    End Sub

    '************************************************************
    ' 機能：CSVデータ取得
    ' 引数：なし
    ' 戻値：なし
    ' 機能説明：CSVデータ取得
    ' 備考：なし
    Private Function CsvDataGet(ByVal asFileName As String, ByRef asReadData() As String) As Boolean
        Dim intkai As Integer
        Dim strLine As String = String.Empty
        Try
            CsvDataGet = False
            ' The file's code page follows the UI language: 932, 950, 936 and 949 for the
            ' Japanese, Chinese and Korean modes, and 65001 (UTF-8) for English.
            Select Case SharedValues.Language_Mode
                Case SharedValues.LANGUAGE.Japanese
                    intkai = 932
                Case SharedValues.LANGUAGE.Chinese_Hantai
                    intkai = 950
                Case SharedValues.LANGUAGE.Chinese_Kantai
                    intkai = 936
                Case SharedValues.LANGUAGE.English
                    intkai = 65001
                Case SharedValues.LANGUAGE.Korean
                    intkai = 949
            End Select
            ' Using closes the reader on the early exits below as well.
            Using objReader As New StreamReader(asFileName, System.Text.Encoding.GetEncoding(intkai))
                strLine = objReader.ReadLine()
                ' The first line must match the fixed header exactly; in an empty file ReadLine
                ' returns Nothing, and the exception this raises is caught below and returns
                ' False.
                If strLine.Equals("MORTORDATA-1") = False Then
                    Library.MsgBox("ERR3080", ProgramNm) ' データの読込に失敗しました。
                    Exit Function
                End If

                strLine = objReader.ReadLine
                ' The whole record is the second line, split on every comma with no quoting, and
                ' exactly 374 fields are required; the split result reaches the caller through
                ' ByRef asReadData even when the count check fails.
                asReadData = strLine.Split(CChar(","))
                If asReadData.Length <> 374 Then
                    Library.MsgBox("ERR3078", ProgramNm) ' データの読込に失敗しました。
                    Exit Function
                End If

            End Using

            CsvDataGet = True

        Catch ex As Exception
            MessageBox.Show(ex.Message, ProgramNm, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Call Library.OutErrorLog(System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
            CsvDataGet = False
        End Try
    End Function

    '************************************************************
    ' 機能：ファイルデータ読込
    ' 引数：asReadData  CsvDataGetで取得した374項目
    ' 戻値：True:正常 False:異常
    ' 機能説明：frmOMS1S05.DataWriteが書いた各項目を、書き出した元へ戻す
    ' 備考：項目の位置はCDefCom.FILE_DATAの順。空欄で書かれた計算情報は未設定（Nothing）に戻す
    Private Function DataRead(ByVal asReadData() As String) As Boolean
        Dim i As Integer
        Dim intIdx As Integer
        Dim blnSet As Boolean
        Dim objCalcData As CCalcData = Nothing
        Dim recTrans As REC_TRANSMISSION_MECHANISM
        Dim recOt As REC_OTHER_INERTIA
        Dim recCy(INERTIA_NUM) As REC_CYLINDER
        Dim recHC(INERTIA_NUM) As REC_HOLLOW_CYLINDER
        Dim recRe(INERTIA_NUM) As REC_RECTANGL
        Dim recLi(INERTIA_NUM) As REC_LINEAR
        Dim recWC(0) As REC_CYLINDER
        Dim recWHC(0) As REC_HOLLOW_CYLINDER
        Dim recWRe(0) As REC_RECTANGL
        Dim recWDi(0) As REC_DIRECT_INPUT
        Dim recLt As REC_LOADTORQUE

        Try
            DataRead = False

            ' Fields are read by FILE_DATA position; grouped values sit in consecutive fields
            ' after their first position, so G_Option(3) comes from DENTATU + 3.
            G_CustomerName = asReadData(FILE_DATA.CUSTOMERNAME)
            G_Note = asReadData(FILE_DATA.BIKO)
            G_Structure = CInt(asReadData(FILE_DATA.KIKO))
            For i = 0 To 8
                G_Option(i) = CInt(asReadData(FILE_DATA.DENTATU + i))
            Next i
            G_Option_MotorRack = CInt(asReadData(FILE_DATA.FIX_OPTION))

            ' Reads 21 values, G_Num(0) to G_Num(20), so G_Num must already hold at least that
            ' many slots.
            For i = 0 To 20
                G_Num(i) = CDbl(asReadData(FILE_DATA.G_NUM0 + i))
            Next i
            ' Relies on the caller having sized dblNum with ReDim 8 before this call.
            For i = 0 To 8
                G_OMS1S01_Param.dblNum(i) = CDbl(asReadData(FILE_DATA.OMS1S01_DBLNUM0 + i))
            Next i

            objCalcData = CCalcData.GetInstance()

            '伝動機構情報
            objCalcData.InitTransMechInfo()
            ' A blank first field means no transmission data was saved, and the list stays as
            ' InitTransMechInfo left it.
            If IsEmpty(asReadData(FILE_DATA.OMS1S10_MEHOD1)) = False Then
                With recTrans
                    .intMethod1 = CInt(asReadData(FILE_DATA.OMS1S10_MEHOD1))
                    .intMethod2 = CInt(asReadData(FILE_DATA.OMS1S10_MEHOD2))
                    .strPulleyDiameter1 = asReadData(FILE_DATA.OMS1S10_DIAMETER_1)
                    .strPulleyDiameter2 = asReadData(FILE_DATA.OMS1S10_DIAMETER_2)
                    .strPulleyThickness1 = asReadData(FILE_DATA.OMS1S10_THICK_1)
                    .strPulleyThickness2 = asReadData(FILE_DATA.OMS1S10_THICK_2)
                    .intMaterialDensityIdx1 = CInt(asReadData(FILE_DATA.OMS1S10_DENSITY_1))
                    .strMaterialDensity1 = asReadData(FILE_DATA.OMS1S10_DENSITY_IDX_1)
                    .intMaterialDensityIdx2 = CInt(asReadData(FILE_DATA.OMS1S10_DENSITY_2))
                    .strMaterialDensity2 = asReadData(FILE_DATA.OMS1S10_DENSITY_IDX_2)
                    .strPulleyMass1 = asReadData(FILE_DATA.OMS1S10_MASS_1)
                    .strPulleyMass2 = asReadData(FILE_DATA.OMS1S10_MASS_2)
                    .strBeltMass = asReadData(FILE_DATA.OMS1S10_BELT_MASS)
                    .strEfficiency = asReadData(FILE_DATA.OMS1S10_EFFICIENCY)
                    .strTeethNum1 = asReadData(FILE_DATA.OMS1S10_TEETH_NUM_1)
                    .strTeethNum2 = asReadData(FILE_DATA.OMS1S10_TEETH_NUM_2)
                    .strInertia = asReadData(FILE_DATA.OMS1S10_LOAD_MOMENT)
                    .strReducationRatio = asReadData(FILE_DATA.OMS1S10_REDUCTION)
                End With
                objCalcData.AddTransMechInfo(recTrans)
            End If

            'その他慣性項目（5件 × 3項目 + 合計）
            objCalcData.InitOtherInertiaInfo()
            If IsEmpty(asReadData(FILE_DATA.OMS1S11_DENTUATU_1)) = False Then
                recOt = New REC_OTHER_INERTIA(OTHER_INERTIA_NUM)
                ' Entries 0 to OTHER_INERTIA_NUM inclusive, three fields each, so entry 2 starts
                ' at OMS1S11_DENTUATU_1 + 6; whether the block is present depends only on entry
                ' 0's first field.
                For i = 0 To OTHER_INERTIA_NUM
                    intIdx = FILE_DATA.OMS1S11_DENTUATU_1 + i * 3
                    recOt.recOtherInertia(i).intDentatuKbn = CInt(asReadData(intIdx))
                    recOt.recOtherInertia(i).intInertiaType = CInt(asReadData(intIdx + 1))
                    recOt.recOtherInertia(i).strInertiaRslt = asReadData(intIdx + 2)
                Next i
                recOt.strInertiaTotalRslt = asReadData(FILE_DATA.OMS1S11_CALC_RSLT)
                objCalcData.AddOtherInertiaInfo(recOt)
            End If

            ' The shape lists below hold five entries; an entry written as blanks stays unset, and a
            ' list with no set entry stays Nothing.
            '円柱情報（11項目）
            objCalcData.InitCylinderInfo()
            blnSet = False
            For i = 0 To INERTIA_NUM
                ' Each cylinder takes 11 fields (ten plus eccentricity), so entry 2 begins at
                ' OMS1S03_CYL_ROTATION_1 + 22; only the entry's first field decides whether it is
                ' present.
                intIdx = FILE_DATA.OMS1S03_CYL_ROTATION_1 + i * 11
                If IsEmpty(asReadData(intIdx)) = False Then
                    recCy(i) = ReadCylinder(asReadData, intIdx, True)
                    blnSet = True
                End If
            Next i
            ' The whole array, including unset slots, is passed in one call.
            If blnSet Then objCalcData.AddCylinderInfo(0, recCy)

            '中空円柱情報（12項目）
            objCalcData.InitHollowCylinderInfo()
            blnSet = False
            For i = 0 To INERTIA_NUM
                ' Hollow cylinders and rectangular blocks take 12 fields each (eleven plus
                ' eccentricity), so their strides are 12.
                intIdx = FILE_DATA.OMS1S03_HOL_ROTATION_1 + i * 12
                If IsEmpty(asReadData(intIdx)) = False Then
                    recHC(i) = ReadHollowCylinder(asReadData, intIdx, True)
                    blnSet = True
                End If
            Next i
            If blnSet Then objCalcData.AddHollowCylinderInfo(0, recHC)

            '角柱情報（12項目）
            objCalcData.InitRectanglInfo()
            blnSet = False
            For i = 0 To INERTIA_NUM
                intIdx = FILE_DATA.OMS1S03_REC_ROTATION_1 + i * 12
                If IsEmpty(asReadData(intIdx)) = False Then
                    recRe(i) = ReadRectangl(asReadData, intIdx, True)
                    blnSet = True
                End If
            Next i
            If blnSet Then objCalcData.AddRectanglInfo(0, recRe)

            '直動情報（4項目）
            objCalcData.InitLinearInfo()
            blnSet = False
            For i = 0 To INERTIA_NUM
                ' Linear entries are four fields each and are read inline rather than through a
                ' helper.
                intIdx = FILE_DATA.OMS1S03_LIN_TANI_IDOU_1 + i * 4
                If IsEmpty(asReadData(intIdx)) = False Then
                    recLi(i) = New REC_LINEAR(True)
                    With recLi(i)
                        .strUnitMove = asReadData(intIdx)
                        .strMass = asReadData(intIdx + 1)
                        .strNum = asReadData(intIdx + 2)
                        .strInertia = asReadData(intIdx + 3)
                    End With
                    blnSet = True
                End If
            Next i
            If blnSet Then objCalcData.AddLinearInfo(0, recLi)

            'ワーク情報（frmOMS1S13）
            objCalcData.WorkInertiaTab = CInt(asReadData(FILE_DATA.OMS1S13_LAST_TAB))

            objCalcData.WorkInitCylinderInfo()
            If IsEmpty(asReadData(FILE_DATA.OMS1S13_CYL_ROTATION)) = False Then
                ' Work shapes carry no eccentricity field, hence False, and each has at most one
                ' entry, at slot 0.
                recWC(0) = ReadCylinder(asReadData, FILE_DATA.OMS1S13_CYL_ROTATION, False)
                objCalcData.WorkAddCylinderInfo(0, recWC)
            End If

            objCalcData.WorkInitHollowCylinderInfo()
            If IsEmpty(asReadData(FILE_DATA.OMS1S13_HOL_ROTATION)) = False Then
                recWHC(0) = ReadHollowCylinder(asReadData, FILE_DATA.OMS1S13_HOL_ROTATION, False)
                objCalcData.WorkAddHollowCylinderInfo(0, recWHC)
            End If

            objCalcData.WorkInitRectanglInfo()
            If IsEmpty(asReadData(FILE_DATA.OMS1S13_REC_ROTATION)) = False Then
                recWRe(0) = ReadRectangl(asReadData, FILE_DATA.OMS1S13_REC_ROTATION, False)
                objCalcData.WorkAddRectanglInfo(0, recWRe)
            End If

            objCalcData.WorkInitDirectInputInfo()
            If IsEmpty(asReadData(FILE_DATA.OMS1S13_DIR_MOMENT_INPUT)) = False Then
                recWDi(0) = New REC_DIRECT_INPUT(True)
                With recWDi(0)
                    .strInpInertia = asReadData(FILE_DATA.OMS1S13_DIR_MOMENT_INPUT)
                    .strMass = asReadData(FILE_DATA.OMS1S13_DIR_SITURYO)
                    .strInertia = asReadData(FILE_DATA.OMS1S13_DIR_MOMENT_RSLT)
                End With
                objCalcData.WorkAddDirectInputInfo(0, recWDi)
            End If

            '負荷トルク情報（frmOMS1S12）
            objCalcData.InitLoadTorqueInfo()
            ' Load torque is restored only when its method field is set.
            If IsEmpty(asReadData(FILE_DATA.OMS1S12_METHOD)) = False Then
                With recLt
                    .intCalcMethod = CInt(asReadData(FILE_DATA.OMS1S12_METHOD))
                    .strMass = asReadData(FILE_DATA.OMS1S12_SITURYO)
                    .strTurningRadius = asReadData(FILE_DATA.OMS1S12_HANKEI)
                    .strCoefficientOfFriction = asReadData(FILE_DATA.OMS1S12_MASATU)
                    .strDispLoadTorque = asReadData(FILE_DATA.OMS1S12_DISP_TORK)
                    .strLoadTorque = asReadData(FILE_DATA.OMS1S12_CALC_SITURYO)
                End With
                objCalcData.AddLoadTorqueInfo(recLt)
            End If

            '選定結果（frmOMS1S02）
            With G_OMS1S02_Param
                .strMotorName = asReadData(FILE_DATA.OMS1S02_MOTORNAME)
                .strOrgName = asReadData(FILE_DATA.OMS1S02_ORGNAME)
                .strSelRstl = asReadData(FILE_DATA.OMS1S02_RSLT)
                .strSeriseName = asReadData(FILE_DATA.OMS1S02_SERISE_NAME)
                .strVoltName = asReadData(FILE_DATA.OMS1S02_VOLT_NAME)
                .strDrvTypeName = asReadData(FILE_DATA.OMS1S02_DRVTYPE_NAME)
                .strGiyaName = asReadData(FILE_DATA.OMS1S02_GIYA_NAME)
                .strElectBrakeName = asReadData(FILE_DATA.OMS1S02_EB_NAME)
                ' This block has no blank check: every numeric selection field must convert for
                ' the read to succeed, while string fields are taken as they are.
                .decLoadSafety = CDec(asReadData(FILE_DATA.OMS1S02_LOAD_SAFETY))
                .decSafety = CDec(asReadData(FILE_DATA.OMS1S02_SAFETY))
                .decMaxSafety = CDec(asReadData(FILE_DATA.OMS1S02_MAX_SAFETY))
                .decEffectSafety = CDec(asReadData(FILE_DATA.OMS1S02_EFFECT_SAFETY))
                .decAllowMoment = CDec(asReadData(FILE_DATA.OMS1S02_ALLOW_MOMENT))
                .decRotorInertia = CDec(asReadData(FILE_DATA.OMS1S02_ROTOR_INERTIA))
                .decAccelRate = CDec(asReadData(FILE_DATA.OMS1S02_ACCEL_RATE))
                .strMountAngle = asReadData(FILE_DATA.OMS1S02_MOUNT_ANGLE)
                .decMaxSpeed = CDec(asReadData(FILE_DATA.OMS1S02_MAX_SPEED))
                .intCable = CInt(asReadData(FILE_DATA.OMS1S02_CABLE_UMU))
                .decCableLen = CDec(asReadData(FILE_DATA.OMS1S02_CABLE_LEN))
                ' Flags were written as "1" or "0".
                .blnStSafety = asReadData(FILE_DATA.OMS1S02_ST_SAFETY_RSLT).Equals("1")
                .blnStInertia = asReadData(FILE_DATA.OMS1S02_ST_INERTIA_RSLT).Equals("1")
                .blnStAcceleration = asReadData(FILE_DATA.OMS1S02_ST_ACCELERATION_RSLT).Equals("1")
                .blnSvInertia = asReadData(FILE_DATA.OMS1S02_SV_INERTIA_RSLT).Equals("1")
                .blnSvLoadSafety = asReadData(FILE_DATA.OMS1S02_SV_LOADSAFETY_RSLT).Equals("1")
                .blnSvEffectLoadSafety = asReadData(FILE_DATA.OMS1S02_SV_EFFECTLOADSAFETY_RSLT).Equals("1")
                .blnSvMaxLoadSafety = asReadData(FILE_DATA.OMS1S02_SV_MAXLOAD_SAFETY).Equals("1")
                .blnMaxSpeed = asReadData(FILE_DATA.OMS1S02_MAX_SPEED_FLG).Equals("1")
                ' Six combo values, indexes 0 to 5, go into the array InitParam created.
                For i = 0 To 5
                    .intCombo(i) = asReadData(FILE_DATA.OMS1S02_CMBO_1 + i)
                Next i
                .strSafe = asReadData(FILE_DATA.OMS1S02_INP_SAFE)
                ' The input safety rate is parsed as Decimal, then narrowed to Single for
                ' G_SafeRate, replacing InitParam's default of 2.
                G_SafeRate = CSng(CDec(.strSafe))
            End With

            '計算結果
            G_dblKaju = CDbl(asReadData(FILE_DATA.CALC_KAJU))
            G_sngKaju = CDec(asReadData(FILE_DATA.DISP_KAJU))
            G_dblLoadValue = CDbl(asReadData(FILE_DATA.CALC_LOAD_VAL))
            G_LoadValue = CDec(asReadData(FILE_DATA.DISP_LOAD_VAL))
            G_dblInertiaValue = CDbl(asReadData(FILE_DATA.CALC__INERTIA_VAL))
            G_InertiaValue = CDec(asReadData(FILE_DATA.DISP_INERTIA_VAL))
            G_dblUnit = CDbl(asReadData(FILE_DATA.CALC_UNIT))
            G_Unit = CSng(asReadData(FILE_DATA.DISP_UNIT))
            G_dblRpm = CDbl(asReadData(FILE_DATA.CALC_RPM))
            G_Rpm = CSng(asReadData(FILE_DATA.DISP_RPM))
            G_decAccelTorque = CDec(asReadData(FILE_DATA.DECACCEL_TORQUE))
            G_decSyoyouTorque = CDec(asReadData(FILE_DATA.DECSYOYOU_TORQUE))
            G_decRotor = CDec(asReadData(FILE_DATA.DECROTOR))
            G_AccelRate = CDec(asReadData(FILE_DATA.ACCEL_RATE))
            G_KikouInertia = CDec(asReadData(FILE_DATA.KIKOU_INERTIA))
            G_PulsNum = CDec(asReadData(FILE_DATA.PULS_NUM))
            G_PulsVelocity = CDec(asReadData(FILE_DATA.PULS_VELOCITY))
            G_MaxTeikakuTorque = CDec(asReadData(FILE_DATA.MAX_TEIKAKU_TORQUE))
            G_MaxSyunjiTorque = CDec(asReadData(FILE_DATA.MAX_SYUNJI_TORQUE))
            G_AmtMov = CDec(asReadData(FILE_DATA.AMTMOV))
            G_decPieceWorkInertia = CDec(asReadData(FILE_DATA.CALC_WORK_INERTIA))
            G_decPieceWorkInertiaDisp = CDec(asReadData(FILE_DATA.DISP_WORK_INERTIA))
            G_decWorkMass = CDec(asReadData(FILE_DATA.CALC_WORK_MASS))
            G_decWorkMassDisp = CDec(asReadData(FILE_DATA.DISP_WORK_MASS))
            G_WorkInertia = CDec(asReadData(FILE_DATA.TABLE_WORK_INERTIA))
            G_WorkInertia_Print = CDec(asReadData(FILE_DATA.TABLE_WORK_INERTIA_PRINT))

            DataRead = True

        Catch ex As Exception
            ' A field that does not convert makes the file unreadable as a whole.
            Library.MsgBox("ERR3080", ProgramNm) ' データの読込に失敗しました。
            Call Library.OutErrorLog(System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
            DataRead = False
        End Try
    End Function

    ''' <summary>
    ''' 円柱の項目読込：軸、計算方法、偏心有無、直径、長さ、材質、密度、質量、[偏心量]、本数、慣性モーメント
    ''' </summary>
    ''' <param name="blnHensin">偏心量を含むか（frmOMS1S13のワークは含まない）</param>
    Private Function ReadCylinder(ByVal asReadData() As String, ByVal intIdx As Integer, ByVal blnHensin As Boolean) As REC_CYLINDER
        ' Reads ten fields from intIdx, or eleven when blnHensin is True: the eccentricity sits at
        ' +8 and the index shift moves count and inertia from +8/+9 to +9/+10.
        Dim rec As New REC_CYLINDER(True)
        With rec
            .intAxis = CInt(asReadData(intIdx))
            .intMethod = CInt(asReadData(intIdx + 1))
            .intEccentricity = CInt(asReadData(intIdx + 2))
            .strD = asReadData(intIdx + 3)
            .strL = asReadData(intIdx + 4)
            .intMaterial = CInt(asReadData(intIdx + 5))
            .strDensity = asReadData(intIdx + 6)
            .strMass = asReadData(intIdx + 7)
            If blnHensin Then
                .strEccentricity = asReadData(intIdx + 8)
                ' Shifting the local index keeps the trailing offsets the same in both layouts;
                ' intIdx is ByVal, so the caller's index is unaffected.
                intIdx += 1
            End If
            .strNum = asReadData(intIdx + 8)
            .strInertia = asReadData(intIdx + 9)
        End With
        Return rec
    End Function

    ''' <summary>
    ''' 中空円柱の項目読込：軸、計算方法、偏心有無、内径、外径、長さ、材質、密度、質量、[偏心量]、本数、慣性モーメント
    ''' </summary>
    Private Function ReadHollowCylinder(ByVal asReadData() As String, ByVal intIdx As Integer, ByVal blnHensin As Boolean) As REC_HOLLOW_CYLINDER
        ' Same layout as ReadCylinder with one more size field, so the eccentricity is at +9 and
        ' count and inertia move from +9/+10 to +10/+11.
        Dim rec As New REC_HOLLOW_CYLINDER(True)
        With rec
            .intAxis = CInt(asReadData(intIdx))
            .intMethod = CInt(asReadData(intIdx + 1))
            .intEccentricity = CInt(asReadData(intIdx + 2))
            .strD1 = asReadData(intIdx + 3)
            .strD2 = asReadData(intIdx + 4)
            .strL = asReadData(intIdx + 5)
            .intMaterial = CInt(asReadData(intIdx + 6))
            .strDensity = asReadData(intIdx + 7)
            .strMass = asReadData(intIdx + 8)
            If blnHensin Then
                .strEccentricity = asReadData(intIdx + 9)
                intIdx += 1
            End If
            .strNum = asReadData(intIdx + 9)
            .strInertia = asReadData(intIdx + 10)
        End With
        Return rec
    End Function

    ''' <summary>
    ''' 角柱の項目読込：軸、計算方法、偏心有無、A、B、C、材質、密度、質量、[偏心量]、本数、慣性モーメント
    ''' </summary>
    Private Function ReadRectangl(ByVal asReadData() As String, ByVal intIdx As Integer, ByVal blnHensin As Boolean) As REC_RECTANGL
        ' Offsets are identical to ReadHollowCylinder, with the three block sizes in place of the
        ' two diameters and the length.
        Dim rec As New REC_RECTANGL(True)
        With rec
            .intAxis = CInt(asReadData(intIdx))
            .intMethod = CInt(asReadData(intIdx + 1))
            .intEccentricity = CInt(asReadData(intIdx + 2))
            .strA = asReadData(intIdx + 3)
            .strB = asReadData(intIdx + 4)
            .strC = asReadData(intIdx + 5)
            .intMaterial = CInt(asReadData(intIdx + 6))
            .strDensity = asReadData(intIdx + 7)
            .strMass = asReadData(intIdx + 8)
            If blnHensin Then
                .strEccentricity = asReadData(intIdx + 9)
                intIdx += 1
            End If
            .strNum = asReadData(intIdx + 9)
            .strInertia = asReadData(intIdx + 10)
        End With
        Return rec
    End Function

    Private Function IsEmpty(ByVal value As Object) As Boolean
        ' Whitespace-only counts as empty; value must not be Nothing, which holds for every
        ' element String.Split returns.
        If String.IsNullOrEmpty(value.ToString().Trim()) Then
            Return True
        End If

        Return False
    End Function

    Private Sub btnEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnd.Click
        Me.Close()
    End Sub

    Private Delegate Sub ActivateDelegate()
    Public Sub ShowInertia()

        Try

            ' _ClosedFlg is True when no inertia form is open. If one is open it is brought
            ' forward through Invoke, because the form belongs to its own thread and may only be
            ' touched there; if its handle does not exist yet because the thread has just started,
            ' the call does nothing.
            If _ClosedFlg = False Then
                If _frmOMS1S14 IsNot Nothing AndAlso _frmOMS1S14.IsHandleCreated Then
                    _frmOMS1S14.Invoke(New ActivateDelegate(AddressOf ActivateForm))
                End If
            Else
                _frmOMS1S14 = Nothing
                ' A new thread creates and shows the form modally, giving it its own message loop,
                ' so the menu stays usable at the same time.
                threadOMS1S14 = New Thread(New ThreadStart(AddressOf ShowLoadForm))
                threadOMS1S14.Start()
                ' Set after Start; the form's FormClosed handler sets it back to True from the
                ' form's own thread.
                _ClosedFlg = False
            End If

        Catch ex As Exception
            '例外はスロー
            Call Library.OutErrorLog(System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
            Throw ex

        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Runs on the new thread: assigning the shared WithEvents field attaches the FormClosed
    ''' handler before ShowDialog, which then blocks this thread until the form closes.
    ''' </summary>
    Private Shared Sub ShowLoadForm()
        _frmOMS1S14 = New frmOMS1S14
        _frmOMS1S14.ShowDialog()
    End Sub

    Private Shared Sub ActivateForm()
        _frmOMS1S14.Activate()
    End Sub

    ''' <summary>
    ''' Shared, so at most one inertia form is tracked across all instances of this menu.
    ''' </summary>
    Private Shared _ClosedFlg As Boolean = True
    Private Shared WithEvents _frmOMS1S14 As frmOMS1S14
    Private threadOMS1S14 As Thread
    Private Shared Sub _frmOMS1S14_FormClosed(ByVal sender As Object, _
                               ByVal e As System.Windows.Forms.FormClosedEventArgs) _
                               Handles _frmOMS1S14.FormClosed

        _ClosedFlg = True

    End Sub

#End Region

End Class
