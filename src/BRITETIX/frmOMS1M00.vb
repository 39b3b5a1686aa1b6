' Startup form that loads settings, opens the database, fills shared globals with master data and
' labels, registers the .omd2 file type for the current user, and then closes itself. The
' constructor runs InitializeComponent and then InitializeApplication. The Shown handler writes
' the registry entries and only then starts Timer1, whose first tick closes the form. A failure in
' the constructor or in Shown closes the database connection, shows the message, logs it and ends
' the application with End.
Imports Alvovia.CnView

Imports Microsoft.Win32
Imports System.Configuration

Public Class frmOMS1M00

#Region "定数宣言"
    ''' <summary>
    ''' レジストレーション登録データ名
    ''' </summary>
    ''' <remarks></remarks>
    Const REG_CREATE_DATA_NAME As String = "omd2_auto_file"
    ''' <summary>
    ''' レジストレーションのキーパス
    ''' </summary>
    ''' <remarks></remarks>
    Const REG_REGIST_KEY As String = "Software\Classes\.omd2"
    ''' <summary>
    ''' レジストレーションの認識アプリケーションコマンド名のキーパス
    ''' </summary>
    ''' <remarks></remarks>
    Const REG_REGIST_CMDLINE_KEY As String = "Software\Classes\omd2_auto_file\shell\open\command"

#End Region

#Region "変数宣言"
    ''' <summary>
    ''' 実行フラグ：タイマーによる終了処理の二重実行防止に使用
    ''' </summary>
    ''' <remarks></remarks>
    Private _execFlg As Boolean = False
#End Region

#Region "初期動作"
    ''' <summary>
    ''' Builds the form and runs the full application initialisation, so a failure here stops the
    ''' program before the form is ever shown.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        Dim excMsg As Exception

        Try
            'この呼び出しは、Windows フォーム デザイナで必要です。
            InitializeComponent()

            'InitializeComponent() 呼び出しの後で初期化を追加します。
            InitializeApplication()

            ' On success, Return leaves the constructor without reaching the error path below.
            Return
        Catch ex As Exception
            excMsg = ex

            ' The connection is closed before End, because End terminates the process at once and
            ' no later cleanup would run.
            Call CloseDBConnection()

            MessageBox.Show(excMsg.Message, "OMS", MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)

            Call OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, excMsg)

            End

        Finally


        End Try


    End Sub
#End Region

#Region "イベント"

    ''' <summary>
    ''' Registers the file association once the form is visible, then starts the timer that closes
    ''' the form.
    ''' </summary>
    Private Sub frmOMS1M00_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        Dim excMsg As Exception

        Try
            '他の動作が解消されたときにタイマーを有効にする
            RegistRegistry()

            ' The timer is enabled only if RegistRegistry succeeded; when it throws, the catch
            ' below ends the application instead.
            Timer1.Enabled = True
        Catch ex As Exception
            excMsg = ex

            Call CloseDBConnection()

            MessageBox.Show(excMsg.Message, "OMS", MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)

            Call OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, excMsg)

            End

        Finally


        End Try

    End Sub

    ''' <summary>
    ''' The timer can tick again before Close completes, so _execFlg lets only the first tick call
    ''' Close.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        If _execFlg = True Then
            Return
        End If
        _execFlg = True

        Me.Close()

    End Sub

#End Region

#Region "内部処理"
    ''' <summary>
    ''' 初期処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitializeApplication()


        ' Resolves paths and settings, checks that the required folders and database file exist,
        ' connects, and copies master tables, constants and display texts into shared globals; any
        ' missing item throws to the constructor's handler.
        Dim intLoopCnt As Integer
        Dim intCount As Integer
        Dim rptAll As Report
        Dim rsWk As DataRow
        Dim dtWork As DataTable
        Dim cAppSrt As System.Configuration.AppSettingsReader
        Dim strArgments() As String
        Dim msg As String = String.Empty
        Dim strWork As String
        Dim strPath As String

        cAppSrt = New System.Configuration.AppSettingsReader()
        strArgments = Nothing

        Dim strLang As String

        '開いた時のファイルがある場合
        Dim colWork As ArrayList = Nothing

        strArgments = Environment.GetCommandLineArgs()
        ' A length of 2 means exactly one argument after the executable path, which is how the
        ' registered open command passes a file. The path is kept in p_strKickFile, and the
        ' current directory becomes the executable's folder: for "C:\App\OMCS.exe", LastIndexOf
        ' gives 7, so Substring(0, 6) yields "C:\App".
        If strArgments.Length = 2 Then
            System.IO.Directory.SetCurrentDirectory(strArgments(0).Substring(0, strArgments(0).LastIndexOf("OMCS.exe") - 1))
            CDefCom.p_strKickFile = strArgments(1)
        End If

        ApplicationPath = Application.StartupPath & IO.Path.DirectorySeparatorChar
        ' If a "data" folder sits beside the executable, data and image paths are taken from the
        ' startup folder itself.
        If IO.Directory.Exists(ApplicationPath & "data") Then
            DataFilePath = IO.Path.Combine(System.Windows.Forms.Application.StartupPath, "data") & IO.Path.DirectorySeparatorChar
            ImageFilePath = IO.Path.Combine(System.Windows.Forms.Application.StartupPath, "image") & IO.Path.DirectorySeparatorChar
            '開発環境下でのdataディレクトリ判定
        ElseIf (Application.StartupPath.LastIndexOf("\") <> -1) Then
            '開発環境以外(product)
            strPath = ApplicationPath.Substring(0, Application.StartupPath.LastIndexOf("\"))
            ' Otherwise the parent of the startup folder is used: StartupPath "C:\App\bin" gives
            ' ApplicationPath "C:\App\bin\", the last backslash is at 6, strPath is "C:\App", and
            ' DataFilePath becomes "C:\App\data\".
            DataFilePath = strPath & "\data\"
            ImageFilePath = strPath & "\image\"
        Else
            ' A startup path without any backslash has no parent folder to fall back on.
            Throw New Exception("Directory dose not exist")
        End If

        ' The error log folder is ERRORLOG_PATH under My Documents and is created if missing, so
        ' later logging has a place to write.
        ErrorLogPath = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), cAppSrt.GetValue("ERRORLOG_PATH", GetType(String)).ToString.Trim)
        If IO.Directory.Exists(ErrorLogPath) = False Then
            IO.Directory.CreateDirectory(ErrorLogPath)
        End If

        MDBFileName = cAppSrt.GetValue("DB_NAME", GetType(String)).ToString.Trim
        ' DB_PASS is stored encrypted in the settings and is decrypted before use.
        MDBPassword = DecryptString(CStr(cAppSrt.GetValue("DB_PASS", GetType(String))))
        ManualPdfFileName = cAppSrt.GetValue("MANUAL_PDF_FILE", GetType(String)).ToString.Trim

        ' Both the database file name and the decrypted password must be non-empty;
        ' MANUAL_PDF_FILE is not checked.
        If MDBFileName = "" Or MDBPassword = "" Then
            Throw New Exception("AppSettings dose not found")
        End If

        If IO.Directory.Exists(DataFilePath) = False Then
            Throw New Exception("DataFileDirectory dose not exist")
        End If

        If IO.Directory.Exists(ImageFilePath) = False Then
            Throw New Exception("ImageFileDirectory dose not exist")
        End If

        ' The checks run in order (settings, data folder, image folder, database file), so the
        ' first missing item is the one reported, and the connection is attempted only after all
        ' of them pass.
        If IO.File.Exists(DataFilePath & MDBFileName) = False Then
            Throw New Exception("Data File dose not exist")
        End If

        Call ConnectDataBase()

        Call GetM_MESSAGE_Cash()
        Call GetM_SYSTEM_Cash()
        SystemTitle = GetM_SYSTEM("OMS1M00caption")
        G_strPgName = SystemTitle

        SpoolDocName = SystemTitle '印刷Spool名設定

        strLang = String.Empty

        strLang = GetLanguage("Language", "000")

        ' A language code outside the five listed leaves Language_Mode at its existing value.
        Select Case strLang
            Case "ja"
                Language_Mode = LANGUAGE.Japanese

            Case "en"
                Language_Mode = LANGUAGE.English

            Case "zh-Hant"
                Language_Mode = LANGUAGE.Chinese_Hantai

            Case "zh-Hans"
                Language_Mode = LANGUAGE.Chinese_Kantai

            Case "ko"
                Language_Mode = LANGUAGE.Korean

            Case Else

        End Select

        '日付フォーマットの初期化
        If Language_Mode = LANGUAGE.English Then
            ' Only English switches both date formats to month-first; every other language keeps
            ' the current formats.
            DateFormatStyle1 = "MM/dd/yyyy"
            DateFormatStyle2 = "MM/dd/yyyy"
        End If

        ' The save file and the print work folder share the error log folder under My Documents.
        strSaveFile = IO.Path.Combine(IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), cAppSrt.GetValue("ERRORLOG_PATH", GetType(String)).ToString.Trim), "SaveData.TXT")
        PrintWorkPath = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), cAppSrt.GetValue("ERRORLOG_PATH", GetType(String)).ToString.Trim)

        'M_BRAND
        dtWork = GetM_BRAND()
        If (dtWork Is Nothing) Then
            ReDim G_Brand(0)
        Else
            ' ReDim with Rows.Count sets the upper bound, not the length, so 3 rows give indices 0
            ' to 3 with 0 to 2 filled and the last element left at its default. When there is no
            ' table, a single default element is allocated.
            ReDim G_Brand(dtWork.Rows.Count)

            For intCount = 0 To dtWork.Rows.Count - 1
                rsWk = dtWork.Rows(intCount)
                With G_Brand(intCount)
                    .strKBN = DataConverter.GetDbNull(rsWk("ブランド"))
                    .strNaiyou = DataConverter.GetDbNull(rsWk("ブランド名"))
                End With
                rsWk = Nothing
            Next intCount
        End If

        'M_COMBO
        dtWork = GetM_COMBO("材質")
        If (dtWork Is Nothing) Then
            ReDim G_Material(0)
        Else
            ' The material, preload and thread-efficiency lists use the same fill pattern as the
            ' brands, taking 内容 into sngDivision and 項目値 into strContents.
            ReDim G_Material(dtWork.Rows.Count)

            For intCount = 0 To dtWork.Rows.Count - 1
                rsWk = dtWork.Rows(intCount)
                With G_Material(intCount)
                    .sngDivision = DataConverter.GetDbNull(rsWk("内容"))
                    .strContents = DataConverter.GetDbNull(rsWk("項目値"))
                End With
                rsWk = Nothing
            Next intCount
        End If
        dtWork = GetM_COMBO("予圧荷重")
        If (dtWork Is Nothing) Then
            ReDim G_F0(0)
        Else
            ReDim G_F0(dtWork.Rows.Count)

            For intCount = 0 To dtWork.Rows.Count - 1
                rsWk = dtWork.Rows(intCount)
                With G_F0(intCount)
                    .sngDivision = DataConverter.GetDbNull(rsWk("内容"))
                    .strContents = DataConverter.GetDbNull(rsWk("項目値"))
                End With
                rsWk = Nothing
            Next intCount
        End If
        dtWork = GetM_COMBO("ねじ部効率")
        If (dtWork Is Nothing) Then
            ReDim G_Efficiency(0)
        Else
            ReDim G_Efficiency(dtWork.Rows.Count)

            For intCount = 0 To dtWork.Rows.Count - 1
                rsWk = dtWork.Rows(intCount)
                With G_Efficiency(intCount)
                    .sngDivision = DataConverter.GetDbNull(rsWk("内容"))
                    .strContents = DataConverter.GetDbNull(rsWk("項目値"))
                End With
                rsWk = Nothing
            Next intCount
        End If
        'M_CONST
        rsWk = GetM_CONST("PI")
        ' Each constant falls back to 0 when its row is missing, so later calculations get zero
        ' rather than an exception here.
        If (rsWk Is Nothing) = False Then
            G_PI = rsWk("定数")
        Else
            G_PI = 0
        End If
        rsWk = GetM_CONST("g")
        If (rsWk Is Nothing) = False Then
            G_G = rsWk("定数")
        Else
            G_G = 0
        End If
        rsWk = GetM_CONST("Sd")
        If (rsWk Is Nothing) = False Then
            G_DefaultSafe = rsWk("定数")
        Else
            G_DefaultSafe = 0
        End If
        rsWk = GetM_CONST("Sm")
        If (rsWk Is Nothing) = False Then
            G_MinimumSafe = rsWk("定数")
        Else
            G_MinimumSafe = 0
        End If
        rsWk = GetM_CONST("Sc")
        If (rsWk Is Nothing) = False Then
            G_Kizami = rsWk("定数")
        Else
            G_Kizami = 0
        End If

        'A_VERSION
        rsWk = GetA_VERSION()
        If (rsWk Is Nothing) = False Then
            ' The same version value is copied into both version globals.
            G_strDataVersion = rsWk("バージョン")
            G_strDataVersion2 = rsWk("バージョン")
        Else
            G_strDataVersion = ""
            G_strDataVersion2 = ""
        End If

        G_strCampany = GetM_SYSTEM("会社名")
        G_strURL = GetM_SYSTEM("http")
        G_AlvoviaViewer = GetM_SYSTEM("ALVOVIA_EXE")
        G_AlvoviaOcx = GetM_SYSTEM("ALVOVIA_OCX")
        G_sttHomePage = GetM_SYSTEM("homepage")
        G_strURLParameter = GetM_SYSTEM("URLParameter")

        'G_MotorListTitle
        colWork = CDisplayInfo.GetInstance.GetLstHead("frmOMS1S02", "リストヘッダ")
        ' The array grows by one element per header. The first pass uses ReDim without Preserve,
        ' discarding any earlier contents; an empty list leaves the array untouched.
        For intLoopCnt = 0 To colWork.Count - 1

            If intLoopCnt = 0 Then
                ReDim G_MotorListTitle(intLoopCnt)
            Else
                ReDim Preserve G_MotorListTitle(intLoopCnt)
            End If

            G_MotorListTitle(intLoopCnt) = CType(colWork(intLoopCnt), CDefCom.REC_LBL).strDispName

        Next

        Dim ImagePath As String
        ImagePath = String.Empty
        '初期表示画像
        ImagePath = CDisplayInfo.GetInstance.GetMainImage(Me.Name, "000")

        ' The picture box loads the main image from the path returned for this form and code
        ' "000".
        PictureBox1.ImageLocation = ImagePath

        '各種ラベル類取得
        colWork = CDisplayInfo.GetInstance.GetLstHead("frmCom", "ラベル")
        ' Label records with codes "000" to "007" are trimmed and stored in the matching shared
        ' CDefCom strings; any other code is ignored.
        For intLoopCnt = 0 To colWork.Count - 1

            msg = CType(colWork(intLoopCnt), CDefCom.REC_LBL).strDispName
            strWork = CType(colWork(intLoopCnt), CDefCom.REC_LBL).strNum

            If strWork = "000" Then
                CDefCom.p_strZaisitu_Sonota = msg.Trim          '材質 その他
            ElseIf strWork = "001" Then
                CDefCom.p_strNejiKouritu_Sonota = msg.Trim      'ねじ部効率 その他
            ElseIf strWork = "002" Then
                CDefCom.p_strMotorGiyaNasi = msg.Trim           'モーターギヤなし
            ElseIf strWork = "003" Then
                CDefCom.p_strReportGiya = msg.Trim              '計算書ギヤ有り
            ElseIf strWork = "004" Then
                CDefCom.p_strReportNoEntry = msg.Trim           '計算書未入力
            ElseIf strWork = "005" Then
                CDefCom.p_strReportNoGiya = msg.Trim            '計算書ギヤ無し
            ElseIf strWork = "006" Then
                CDefCom.p_strReportDenjiBake = msg.Trim         '計算書電磁ブレーキ有り
            ElseIf strWork = "007" Then
                CDefCom.p_strAll = msg.Trim                     '全て
            End If
        Next

        '終了メッセージタイトル設定
        CDisplayInfo.GetInstance.EndMsgTtl = CDisplayInfo.GetInstance.GetTtl("frmComTtl", "000")


        '帳票を一旦クリアする
        rptAll = New Report()
        rptAll.CreateOnLoad()

    End Sub

    ''' <summary>
    ''' レジストレーションに登録する
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub RegistRegistry()

        ' blnWork is True only while ctlRegObj is open and not yet closed, so the catch block
        ' closes it only in that window.
        Dim blnWork As Boolean = False
        Dim excMsg As Exception
        Dim ctlCmdObj As RegistryKey = Nothing
        Dim ctlRegObj As RegistryKey = Nothing
        Dim regObj As RegistryKey = Nothing
        Dim strCmd As String = String.Empty

        Try
            '既に割り当てられている場合、それを避ける
            '最後に取得したが、ここで取得しないと値の復元に失敗する。
            ctlCmdObj = Registry.CurrentUser.OpenSubKey(REG_REGIST_CMDLINE_KEY, True)

            regObj = Registry.CurrentUser
            ' CreateSubKey opens the key or creates it. The key's default value becomes the
            ' file-type name, which links the .omd2 extension to the command key written next.
            ctlRegObj = regObj.CreateSubKey(REG_REGIST_KEY)
            blnWork = True
            ctlRegObj.SetValue(String.Empty, REG_CREATE_DATA_NAME)
            ctlRegObj.Close()
            blnWork = False

            ctlRegObj = regObj.CreateSubKey(REG_REGIST_CMDLINE_KEY)
            blnWork = True

            ' Both the executable path and %1 are quoted so paths with spaces arrive as single
            ' arguments, e.g. "C:\App\OMCS.exe" "C:\Docs\a b.omd2". This produces the two-element
            ' argument array checked at startup.
            strCmd = Chr(34) & Application.ExecutablePath & Chr(34) & " " & Chr(34) & "%1" & Chr(34)

            ctlRegObj.SetValue(String.Empty, strCmd)
            ctlRegObj.Close()
            blnWork = False
        Catch ex As Exception
            excMsg = ex
            If blnWork = True Then
                ctlRegObj.Close()
            End If
            Call OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, excMsg)
            ' The error is logged here and rethrown, so the Shown handler also logs it, shows it
            ' and ends the application.
            Throw excMsg
        Finally
            ' The command key opened at the start is closed on every path, whether or not the
            ' writes succeeded.
            If ctlCmdObj IsNot Nothing Then
                ctlCmdObj.Close()
            End If

        End Try

    End Sub

#End Region


End Class
