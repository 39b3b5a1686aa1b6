' Displays the motor selection result as a three-page report in one of two viewer controls and
' handles the form's buttons and menu items. The constructor sets the font and icon, and then
' InitInstance collects the form's buttons, sorts them and attaches one shared click handler, so
' every action is chosen by a button's position in the sorted array. When the caller set
' ShowOnReadCSV, the report document is opened on the first activation. Saving writes all global
' selection data as one comma-separated record to a working file, copies it to the chosen path,
' regenerates the report and swaps the visible viewer so paging continues on the new document.
Imports System.IO
Imports Alvovia.CnView
Imports System.Text
Imports System.Reflection


''' <summary>
''' 画面名：モーター選定－選定結果
''' </summary>
''' <remarks></remarks>
Public Class frmOMS1S05
    Inherits BaseForm

    ''' <summary>
    ''' Zero-based index of the page shown, from 0 to 2; the viewer's Page property is one higher,
    ''' so _page 1 shows viewer page 2. Back and Next keep it in that range and disable the page
    ''' button at whichever end is reached.
    ''' </summary>
    Private _page As Integer
    ''' <summary>
    ''' Which viewer holds the current document: 1 for cnView1, 2 for cnView2. It starts at 1
    ''' because Initialize opens the document only in cnView1. Each save flips it once the other
    ''' viewer has reloaded, and paging always targets the viewer it names.
    ''' </summary>
    Private _UsedcnView As Integer = 1
    ''' <summary>
    ''' Set in Me_Load only when ShowOnReadCSV is True, and consumed by the first Activated or Shown
    ''' event that follows.
    ''' </summary>
    Private _InitializeOnActivated As Boolean = False

    ''' <summary>
    ''' Every Button on the form, sorted with CTabindexCompare. btnClick and MenuSub_Click pick
    ''' actions by index in this order, so adding a button or changing the sort order shifts which
    ''' case each button runs.
    ''' </summary>
    Private m_btnCtrl() As Button                   '// ボタンコントロール
    ''' <summary>
    ''' Display records parallel to m_btnCtrl: entry i supplies the caption of button i and stores
    ''' that button's name and index.
    ''' </summary>
    Private m_recBtnCtrl() As CDefCom.REC_BTN = Nothing '// ボタン情報
    ''' <summary>
    ''' Caption for the save dialog's file filter, taken from the label entry numbered 500 in
    ''' SetLabel; it stays empty if no such entry exists.
    ''' </summary>
    Private m_strFldFil As String = String.Empty    '// ダイアログタイトル

    ''' <summary>
    ''' Any failure during construction closes the database connection, shows and logs the error,
    ''' and then End terminates the whole application, so a half-built form is never returned to the
    ''' caller.
    ''' </summary>
    Public Sub New()

        '// 07/29 ADD START
        Dim cCom As CComLib = Nothing
        '// 07/29 ADD END

        Try
            InitializeComponent()

            '// 07/29 ADD START
            '// --------------------------------------------------
            '// フォントの変更
            '// --------------------------------------------------
            If (SharedValues.Language_Mode = SharedValues.LANGUAGE.Chinese_Hantai OrElse SharedValues.Language_Mode = SharedValues.LANGUAGE.Chinese_Kantai) Then
                ' Only the two Chinese language modes change the font, and the face is chosen by
                ' OS version: one for Windows XP and another for every other version.
                cCom = New CComLib
                If SharedValues.OSVersion = SharedValues.OS.WindowsXP Then
                    'WinXPの場合
                    cCom.SetFontName(Me, "SimHei")
                Else
                    'Windows7以降の場合
                    cCom.SetFontName(Me, "SimSun-ExtB")
                End If

            End If
            '// 07/29 ADD END

            m_clsDispInfo = CDisplayInfo.GetInstance                            '// [20150115]追加
            ' The icon is optional; when the file is missing the form keeps its default icon
            ' instead of failing.
            If System.IO.File.Exists(Path.Combine(SharedValues.ImageFilePath, "OM.ico")) Then
                Me.Icon = New System.Drawing.Icon(Path.Combine(SharedValues.ImageFilePath, "OM.ico"))
            End If

            ' Must follow the assignment of m_clsDispInfo above, because SetBtnImage and SetLabel
            ' read their display records through it.
            InitInstance()

        Catch ex As Exception
            ' The connection is closed before the message box, so it is not held open while the
            ' user reads the error; End then exits without running any further form code.
            Call CloseDBConnection()
            Call MessageBox.Show(ex.Message, "OMS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Call OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)    '// 07/23 ADD
            End     '// [20150115]追加
        End Try
    End Sub


    ''' <summary>
    ''' Builds the menu, the sorted button array with its captions and the save dialog's caption,
    ''' then decides whether the home page button is usable. Errors are rethrown to the constructor,
    ''' which treats them as fatal.
    ''' </summary>
    Private Sub InitInstance()

        Dim strUrlBtnDisp As String = String.Empty
        Try
            Call SetMenu(Me.Name)

            '// ボタン情報設定処理
            Call SetBtnCtrl()

            '// ラベル情報設定処理
            Call SetLabel()

            '// [20150115]例外処理追加

            '// 05/23 MOD START
            strUrlBtnDisp = GetM_SYSTEM("URLBtnDisp")
            ' A setting of "1" or an empty value enables the home page button; any other value,
            ' for example "0", disables it. An empty setting therefore counts as enabled.
            Select Case strUrlBtnDisp
                Case "1"
                    btnHomePage.Enabled = True
                Case String.Empty
                    btnHomePage.Enabled = True
                Case Else
                    btnHomePage.Enabled = False
            End Select
            '// 05/23 MOD END

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' ボタン配列設定処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetBtnCtrl()

        Dim al As ArrayList = Nothing
        Dim cCom As CComLib = Nothing

        Dim comp As IComparer = Nothing


        Try
            cCom = New CComLib()
            ' Collects the form's Button controls; the array is then sized to exactly that count,
            ' one slot per button.
            al = cCom.GetCtrl(Me, CComLib.ENUM_CTRL_TYPE.CTRL_BTN)
            ReDim m_btnCtrl(al.Count - 1)
            Dim i As Integer = 0
            For i = 0 To m_btnCtrl.Length - 1
                m_btnCtrl(i) = New Button()
                m_btnCtrl(i) = CType(al(i), Button)
            Next
            ' Sorting must happen before handlers are attached and captions applied, because
            ' btnClick, SetBtnImage and MenuSub_Click all address buttons by their position in the
            ' sorted array.
            comp = New CTabindexCompare(0)
            '配列の並び替え
            System.Array.Sort(m_btnCtrl, comp)

            For i = 0 To m_btnCtrl.Length - 1
                ' All buttons share btnClick, which tells them apart with Array.IndexOf on this
                ' same array.
                AddHandler m_btnCtrl(i).Click, AddressOf btnClick
            Next
            ' ボタン画像設定
            Call SetBtnImage()
        Catch ex As Exception
            Throw ex
        Finally
            If al IsNot Nothing Then
                al = Nothing
            End If
            If comp IsNot Nothing Then
                comp = Nothing
            End If
            If cCom IsNot Nothing Then
                cCom = Nothing
            End If
        End Try

    End Sub

    ''' <summary>
    ''' ボタン画像の設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetBtnImage()
        Dim strDispName As String = String.Empty
        Dim al As ArrayList = Nothing
        Dim i As Integer

        Try
            ' Display records are matched to buttons by position: record i captions sorted button
            ' i, so the record order must follow the same order as the sort.
            al = m_clsDispInfo.GetBtn(Me.Name)
            For i = 0 To al.Count - 1
                If i = 0 Then
                    ' The array is recreated on the first record and grown by one with Preserve
                    ' for each later record, so after the loop it has exactly al.Count entries and
                    ' any records from an earlier call are gone.
                    ReDim m_recBtnCtrl(i)
                Else
                    ReDim Preserve m_recBtnCtrl(i)
                End If

                m_recBtnCtrl(i).strNum = CType(al(i), CDefCom.REC_BTN).strNum
                ' No image is assigned: the name is empty and intImageIdx is -1, so each button
                ' gets only its caption.
                m_recBtnCtrl(i).strImageName = String.Empty
                m_recBtnCtrl(i).strDispName = CType(al(i), CDefCom.REC_BTN).strDispName
                ' The name and index stored here come from the sorted array, so they describe the
                ' button that actually shows this caption.
                m_recBtnCtrl(i).strBtnName = m_btnCtrl(i).Name
                m_recBtnCtrl(i).intBtnIdx = i
                m_recBtnCtrl(i).intImageIdx = -1
            Next
            For i = 0 To m_recBtnCtrl.Length - 1
                m_btnCtrl(i).Text = m_recBtnCtrl(i).strDispName
            Next
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    Private Sub SetLabel()
        Dim strDispName As String = String.Empty
        Dim al As ArrayList = Nothing
        Dim i As Integer
        Try
            ' Only the entry numbered "500" is used, as the save dialog's filter caption; other
            ' label entries are ignored, and if "500" appears more than once the last one wins.
            al = m_clsDispInfo.GetLbl(Me.Name, "ラベル")
            For i = 0 To al.Count - 1
                strDispName = CType(al(i), CDefCom.REC_LBL).strDispName
                Select Case CType(al(i), CDefCom.REC_LBL).strNum
                    Case "500"
                        m_strFldFil = strDispName
                End Select
            Next
        Catch ex As Exception
            Throw ex
        Finally
            If al IsNot Nothing Then
                al = Nothing
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Opens the report work file in cnView1 only, which matches the initial _UsedcnView value of
    ''' 1; Me_Activated calls it when ShowOnReadCSV was set.
    ''' </summary>
    Public Sub Initialize()
        cnView1.OpenDocument(Path.Combine(SharedValues.PrintWorkPath, "CnDoc.rsi"))

    End Sub

    Private Sub Me_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        '// 終了確認
        ApEndConfirmDelData = True
        ' Paging restarts on the first page, which is why Back is disabled right below while Next
        ' keeps its state.
        _page = 0
        btnBeforePage.Enabled = False
        cnView1.Focus()
        ' ShowOnReadCSV is read once here and cleared unconditionally, so only this showing of the
        ' form loads the document on activation. The wait cursor stays until Me_Activated has
        ' opened it.
        If SharedValues.ShowOnReadCSV = True Then
            _InitializeOnActivated = True
            Cursor = Cursors.WaitCursor
            ' DoEvents lets the form repaint with the wait cursor before loading continues.
            Application.DoEvents()
        End If

        SharedValues.ShowOnReadCSV = False
    End Sub
    Private Sub Me_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated, Me.Shown
        ' This flag is set in Me_Load only when ShowOnReadCSV was True. Activated fires on every
        ' activation (and not at all without a window manager, hence Shown), so the flag is cleared
        ' after the first one and the document is opened only once. Loading here lets the form
        ' appear before the report is read.
        If _InitializeOnActivated = True Then
            ' The wait cursor is set again, and DoEvents lets it appear before Initialize blocks
            ' the UI thread; the default cursor is restored afterwards.
            Cursor = Cursors.WaitCursor
            Application.DoEvents()
            Initialize()
            Cursor = Cursors.Default
            Application.DoEvents()
        End If
        _InitializeOnActivated = False

    End Sub

    '-----------------------------------------------------------------------
    ' 処理概要 : 一時ファイル書き込み処理(BRITETIX)
    '     引数 : (I)asFileName - ファイル名
    '   戻り値 : 
    '-----------------------------------------------------------------------
    Private Function DataWrite(ByVal asFileName As String) As Boolean

        ' 2015.04.09 MOD START
        Dim intEncoding As Integer
        ' Builds the whole record in memory before opening the file, so a failure while gathering
        ' data leaves an existing file untouched. Returns True only after a successful write. A
        ' write failure is logged, shown and returned as False; any other failure is logged and
        ' rethrown to the caller.
        Dim sb As StringBuilder = Nothing
        ' 2015.04.09 MOD END

        Dim al As ArrayList = Nothing
        Dim alCy As ArrayList = Nothing       '// 円柱
        Dim alHC As ArrayList = Nothing       '// 中空円柱
        Dim alRe As ArrayList = Nothing       '// 角柱
        Dim alLi As ArrayList = Nothing       '// 直動
        Dim alWC As ArrayList = Nothing       '// ワーク円柱
        Dim alWHC As ArrayList = Nothing      '// ワーク中空円柱
        Dim alWRe As ArrayList = Nothing      '// ワーク角柱
        Dim alWDi As ArrayList = Nothing      '// ワーク直動
        Dim alLt As ArrayList = Nothing       '// 負荷トルク
        Dim alOt As ArrayList = Nothing       '//20150121 その他慣性
        Dim blnRet As Boolean = False
        Dim i As Integer
        Dim recOt As CDefCom.REC_OTHER_INERTIA

        '//=================================================
        '// [20160620] 計算基本データモジュール変更対応
        Dim clcData As CCalcData = Nothing
        '//=================================================

        Try
            blnRet = False
            '//=================================================
            '// [20160620] 計算基本データモジュール変更対応
            clcData = CCalcData.GetInstance()
            ' All lists come from the shared CCalcData instance and any of them may be Nothing.
            ' When one is Nothing, its block below writes as many empty fields as it would
            ' otherwise fill, so every later column keeps its position in the record.
            al = clcData.TransMechInfo
            alOt = clcData.OtherInertiaInfo             '//20150121
            alCy = clcData.CylinderInfo
            alHC = clcData.HollowCylinderInfo
            alRe = clcData.RectanglInfo
            alLi = clcData.LinearInfo
            alWC = clcData.WorkCylinderInfo
            alWHC = clcData.WorkHollowCylinderInfo
            alWRe = clcData.WorkRectanglInfo
            alWDi = clcData.WorkDirectInputInfo
            alLt = clcData.LoadTorqueInfo
            '//=================================================

            ' 2015.04.09 ADD START
            Select Case SharedValues.Language_Mode
                Case SharedValues.LANGUAGE.Japanese
                    ' Windows code page identifiers: 932 for Japanese (Shift_JIS), 950 for
                    ' Traditional Chinese (Big5), 936 for Simplified Chinese (GBK), 65001 for
                    ' UTF-8 in English mode and 949 for Korean. A language mode outside these five
                    ' leaves intEncoding at 0 when it reaches GetEncoding.
                    intEncoding = 932
                Case SharedValues.LANGUAGE.Chinese_Hantai
                    intEncoding = 950
                Case SharedValues.LANGUAGE.Chinese_Kantai
                    intEncoding = 936
                Case SharedValues.LANGUAGE.English
                    intEncoding = 65001
                Case SharedValues.LANGUAGE.Korean
                    intEncoding = 949
            End Select
            ' 2015.04.09 ADD END

            sb = New StringBuilder
            With sb

                ' The first line is a fixed marker. Everything after it is one comma-separated
                ' line with no final line break, and values are appended as they are, without
                ' quoting or escaping.
                .Append("MORTORDATA-1").Append(System.Environment.NewLine)
                ' Customer name, note, structure, the nine options and the motor rack option come
                ' first, in this fixed order.
                .Append(G_CustomerName).Append(",")
                .Append(G_Note).Append(",")
                .Append(G_Structure.ToString).Append(",")
                .Append(G_Option(0).ToString).Append(",")
                .Append(G_Option(1).ToString).Append(",")
                .Append(G_Option(2).ToString).Append(",")
                .Append(G_Option(3).ToString).Append(",")
                .Append(G_Option(4).ToString).Append(",")
                .Append(G_Option(5).ToString).Append(",")
                .Append(G_Option(6).ToString).Append(",")
                .Append(G_Option(7).ToString).Append(",")
                .Append(G_Option(8).ToString).Append(",")
                .Append(G_Option_MotorRack.ToString).Append(",")

                ' The "R" round-trip format writes each double with enough digits to parse back to
                ' exactly the same value, where the default format can round to 15 significant
                ' digits; for example, 1/3 keeps all of its digits.
                .Append(G_Num(0).ToString("R")).Append(",")
                .Append(G_Num(1).ToString("R")).Append(",")
                .Append(G_Num(2).ToString("R")).Append(",")
                .Append(G_Num(3).ToString("R")).Append(",")
                .Append(G_Num(4).ToString("R")).Append(",")
                .Append(G_Num(5).ToString("R")).Append(",")
                .Append(G_Num(6).ToString("R")).Append(",")
                .Append(G_Num(7).ToString("R")).Append(",")
                .Append(G_Num(8).ToString("R")).Append(",")
                .Append(G_Num(9).ToString("R")).Append(",")
                .Append(G_Num(10).ToString("R")).Append(",")
                .Append(G_Num(11).ToString("R")).Append(",")
                .Append(G_Num(12).ToString("R")).Append(",")
                .Append(G_Num(13).ToString("R")).Append(",")
                .Append(G_Num(14).ToString("R")).Append(",")
                .Append(G_Num(15).ToString("R")).Append(",")
                .Append(G_Num(16).ToString("R")).Append(",")
                .Append(G_Num(17).ToString("R")).Append(",")
                .Append(G_Num(18).ToString("R")).Append(",")
                .Append(G_Num(19).ToString("R")).Append(",")
                .Append(G_Num(20).ToString("R")).Append(",")

                ' The nine values of G_OMS1S01_Param.dblNum follow, in the same round-trip format.
                .Append(G_OMS1S01_Param.dblNum(0).ToString("R")).Append(",")
                .Append(G_OMS1S01_Param.dblNum(1).ToString("R")).Append(",")
                .Append(G_OMS1S01_Param.dblNum(2).ToString("R")).Append(",")
                .Append(G_OMS1S01_Param.dblNum(3).ToString("R")).Append(",")
                .Append(G_OMS1S01_Param.dblNum(4).ToString("R")).Append(",")
                .Append(G_OMS1S01_Param.dblNum(5).ToString("R")).Append(",")
                .Append(G_OMS1S01_Param.dblNum(6).ToString("R")).Append(",")
                .Append(G_OMS1S01_Param.dblNum(7).ToString("R")).Append(",")
                .Append(G_OMS1S01_Param.dblNum(8).ToString("R")).Append(",")

                '//共同研究対応0006 ADD START
                If al Is Nothing Then
                    .Append(String.Empty).Append(",")
                    .Append(String.Empty).Append(",")
                    .Append(String.Empty).Append(",")
                    .Append(String.Empty).Append(",")
                    .Append(String.Empty).Append(",")
                    .Append(String.Empty).Append(",")
                    .Append(String.Empty).Append(",")
                    .Append(String.Empty).Append(",")
                    .Append(String.Empty).Append(",")
                    .Append(String.Empty).Append(",")
                    .Append(String.Empty).Append(",")
                    .Append(String.Empty).Append(",")
                    .Append(String.Empty).Append(",")
                    .Append(String.Empty).Append(",")
                    .Append(String.Empty).Append(",")
                    .Append(String.Empty).Append(",")
                    .Append(String.Empty).Append(",")
                    .Append(String.Empty).Append(",")
                Else
                    '//共同研究対応0006 ADD END
                    .Append(CType(al(0), CDefCom.REC_TRANSMISSION_MECHANISM).intMethod1.ToString).Append(",")
                    .Append(CType(al(0), CDefCom.REC_TRANSMISSION_MECHANISM).intMethod2.ToString).Append(",")
                    .Append(CType(al(0), CDefCom.REC_TRANSMISSION_MECHANISM).strPulleyDiameter1).Append(",")
                    .Append(CType(al(0), CDefCom.REC_TRANSMISSION_MECHANISM).strPulleyDiameter2).Append(",")
                    .Append(CType(al(0), CDefCom.REC_TRANSMISSION_MECHANISM).strPulleyThickness1).Append(",")
                    .Append(CType(al(0), CDefCom.REC_TRANSMISSION_MECHANISM).strPulleyThickness2).Append(",")
                    .Append(CType(al(0), CDefCom.REC_TRANSMISSION_MECHANISM).intMaterialDensityIdx1.ToString).Append(",")
                    .Append(CType(al(0), CDefCom.REC_TRANSMISSION_MECHANISM).strMaterialDensity1).Append(",")
                    .Append(CType(al(0), CDefCom.REC_TRANSMISSION_MECHANISM).intMaterialDensityIdx2.ToString).Append(",")
                    .Append(CType(al(0), CDefCom.REC_TRANSMISSION_MECHANISM).strMaterialDensity2).Append(",")
                    .Append(CType(al(0), CDefCom.REC_TRANSMISSION_MECHANISM).strPulleyMass1).Append(",")
                    .Append(CType(al(0), CDefCom.REC_TRANSMISSION_MECHANISM).strPulleyMass2).Append(",")
                    .Append(CType(al(0), CDefCom.REC_TRANSMISSION_MECHANISM).strBeltMass).Append(",")
                    .Append(CType(al(0), CDefCom.REC_TRANSMISSION_MECHANISM).strEfficiency).Append(",")
                    .Append(CType(al(0), CDefCom.REC_TRANSMISSION_MECHANISM).strTeethNum1).Append(",")
                    .Append(CType(al(0), CDefCom.REC_TRANSMISSION_MECHANISM).strTeethNum2).Append(",")
                    .Append(CType(al(0), CDefCom.REC_TRANSMISSION_MECHANISM).strInertia).Append(",")
                    .Append(CType(al(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio).Append(",")
                End If

                '//20150121
                '//=================================================================
                '// [20160620] その他慣性項目の追加
                If alOt Is Nothing Then
                    ' The loop bound is inclusive, so a missing list writes OTHER_INERTIA_NUM + 1
                    ' empty triples plus the empty total field. With a list, the number of triples
                    ' follows recOtherInertia.Length of its first entry.
                    For i = 0 To OTHER_INERTIA_NUM
                        .Append(String.Empty).Append(",")
                        .Append(String.Empty).Append(",")
                        .Append(String.Empty).Append(",")
                    Next
                    .Append(String.Empty).Append(",")
                Else
                    recOt = CType(alOt(0), CDefCom.REC_OTHER_INERTIA)
                    For i = 0 To recOt.recOtherInertia.Length - 1
                        .Append(recOt.recOtherInertia(i).intDentatuKbn.ToString).Append(",")
                        .Append(recOt.recOtherInertia(i).intInertiaType.ToString).Append(",")
                        .Append(recOt.recOtherInertia(i).strInertiaRslt).Append(",")
                    Next
                    .Append(recOt.strInertiaTotalRslt).Append(",")
                End If
                '//=================================================================

                If alCy Is Nothing Then
                    For i = 0 To INERTIA_NUM
                        .Append(String.Empty).Append(",")
                        .Append(String.Empty).Append(",")
                        .Append(String.Empty).Append(",")
                        .Append(String.Empty).Append(",")
                        .Append(String.Empty).Append(",")
                        .Append(String.Empty).Append(",")
                        .Append(String.Empty).Append(",")
                        .Append(String.Empty).Append(",")
                        .Append(String.Empty).Append(",")
                        .Append(String.Empty).Append(",")
                        .Append(String.Empty).Append(",")
                    Next
                Else
                    For i = 0 To alCy.Count - 1
                        If CType(alCy(i), CDefCom.REC_CYLINDER).blnSet = False Then
                            .Append(String.Empty).Append(",")
                            .Append(String.Empty).Append(",")
                            .Append(String.Empty).Append(",")
                            .Append(String.Empty).Append(",")
                            .Append(String.Empty).Append(",")
                            .Append(String.Empty).Append(",")
                            .Append(String.Empty).Append(",")
                            .Append(String.Empty).Append(",")
                            .Append(String.Empty).Append(",")
                            .Append(String.Empty).Append(",")
                            .Append(String.Empty).Append(",")
                        Else
                            .Append(CType(alCy(i), CDefCom.REC_CYLINDER).intAxis.ToString).Append(",")
                            .Append(CType(alCy(i), CDefCom.REC_CYLINDER).intMethod.ToString).Append(",")
                            .Append(CType(alCy(i), CDefCom.REC_CYLINDER).intEccentricity.ToString).Append(",")
                            .Append(CType(alCy(i), CDefCom.REC_CYLINDER).strD).Append(",")
                            .Append(CType(alCy(i), CDefCom.REC_CYLINDER).strL).Append(",")
                            .Append(CType(alCy(i), CDefCom.REC_CYLINDER).intMaterial.ToString).Append(",")
                            .Append(CType(alCy(i), CDefCom.REC_CYLINDER).strDensity).Append(",")
                            .Append(CType(alCy(i), CDefCom.REC_CYLINDER).strMass).Append(",")
                            .Append(CType(alCy(i), CDefCom.REC_CYLINDER).strEccentricity).Append(",")
                            .Append(CType(alCy(i), CDefCom.REC_CYLINDER).strNum).Append(",")
                            .Append(CType(alCy(i), CDefCom.REC_CYLINDER).strInertia).Append(",")
                        End If
                    Next i
                End If

                ' Hollow cylinder block: 12 fields per entry, the cylinder layout with D1 and D2
                ' in place of D. Blank handling is the same as for the cylinder block.
                If alHC Is Nothing Then
                    For i = 0 To INERTIA_NUM
                        .Append(String.Empty).Append(",")
                        .Append(String.Empty).Append(",")
                        .Append(String.Empty).Append(",")
                        .Append(String.Empty).Append(",")
                        .Append(String.Empty).Append(",")
                        .Append(String.Empty).Append(",")
                        .Append(String.Empty).Append(",")
                        .Append(String.Empty).Append(",")
                        .Append(String.Empty).Append(",")
                        .Append(String.Empty).Append(",")
                        .Append(String.Empty).Append(",")
                        .Append(String.Empty).Append(",")
                    Next
                Else
                    For i = 0 To alHC.Count - 1
                        If CType(alHC(i), CDefCom.REC_HOLLOW_CYLINDER).blnSet = False Then
                            .Append(String.Empty).Append(",")
                            .Append(String.Empty).Append(",")
                            .Append(String.Empty).Append(",")
                            .Append(String.Empty).Append(",")
                            .Append(String.Empty).Append(",")
                            .Append(String.Empty).Append(",")
                            .Append(String.Empty).Append(",")
                            .Append(String.Empty).Append(",")
                            .Append(String.Empty).Append(",")
                            .Append(String.Empty).Append(",")
                            .Append(String.Empty).Append(",")
                            .Append(String.Empty).Append(",")
                        Else
                            .Append(CType(alHC(i), CDefCom.REC_HOLLOW_CYLINDER).intAxis.ToString).Append(",")
                            .Append(CType(alHC(i), CDefCom.REC_HOLLOW_CYLINDER).intMethod.ToString).Append(",")
                            .Append(CType(alHC(i), CDefCom.REC_HOLLOW_CYLINDER).intEccentricity.ToString).Append(",")
                            .Append(CType(alHC(i), CDefCom.REC_HOLLOW_CYLINDER).strD1).Append(",")
                            .Append(CType(alHC(i), CDefCom.REC_HOLLOW_CYLINDER).strD2).Append(",")
                            .Append(CType(alHC(i), CDefCom.REC_HOLLOW_CYLINDER).strL).Append(",")
                            .Append(CType(alHC(i), CDefCom.REC_HOLLOW_CYLINDER).intMaterial.ToString).Append(",")
                            .Append(CType(alHC(i), CDefCom.REC_HOLLOW_CYLINDER).strDensity).Append(",")
                            .Append(CType(alHC(i), CDefCom.REC_HOLLOW_CYLINDER).strMass).Append(",")
                            .Append(CType(alHC(i), CDefCom.REC_HOLLOW_CYLINDER).strEccentricity).Append(",")
                            .Append(CType(alHC(i), CDefCom.REC_HOLLOW_CYLINDER).strNum).Append(",")
                            .Append(CType(alHC(i), CDefCom.REC_HOLLOW_CYLINDER).strInertia).Append(",")
                        End If
                    Next i
                End If

                ' Rectangular block: 12 fields per entry, with strA, strB and strC in place of the
                ' diameters. Blank handling is the same as for the cylinder block.
                If alRe Is Nothing Then
                    For i = 0 To INERTIA_NUM
                        .Append(String.Empty).Append(",")
                        .Append(String.Empty).Append(",")
                        .Append(String.Empty).Append(",")
                        .Append(String.Empty).Append(",")
                        .Append(String.Empty).Append(",")
                        .Append(String.Empty).Append(",")
                        .Append(String.Empty).Append(",")
                        .Append(String.Empty).Append(",")
                        .Append(String.Empty).Append(",")
                        .Append(String.Empty).Append(",")
                        .Append(String.Empty).Append(",")
                        .Append(String.Empty).Append(",")
                    Next
                Else
                    For i = 0 To alRe.Count - 1
                        If CType(alRe(i), CDefCom.REC_RECTANGL).blnSet = False Then
                            .Append(String.Empty).Append(",")
                            .Append(String.Empty).Append(",")
                            .Append(String.Empty).Append(",")
                            .Append(String.Empty).Append(",")
                            .Append(String.Empty).Append(",")
                            .Append(String.Empty).Append(",")
                            .Append(String.Empty).Append(",")
                            .Append(String.Empty).Append(",")
                            .Append(String.Empty).Append(",")
                            .Append(String.Empty).Append(",")
                            .Append(String.Empty).Append(",")
                            .Append(String.Empty).Append(",")
                        Else
                            .Append(CType(alRe(i), CDefCom.REC_RECTANGL).intAxis.ToString).Append(",")
                            .Append(CType(alRe(i), CDefCom.REC_RECTANGL).intMethod.ToString).Append(",")
                            .Append(CType(alRe(i), CDefCom.REC_RECTANGL).intEccentricity.ToString).Append(",")
                            .Append(CType(alRe(i), CDefCom.REC_RECTANGL).strA).Append(",")
                            .Append(CType(alRe(i), CDefCom.REC_RECTANGL).strB).Append(",")
                            .Append(CType(alRe(i), CDefCom.REC_RECTANGL).strC).Append(",")
                            .Append(CType(alRe(i), CDefCom.REC_RECTANGL).intMaterial.ToString).Append(",")
                            .Append(CType(alRe(i), CDefCom.REC_RECTANGL).strDensity).Append(",")
                            .Append(CType(alRe(i), CDefCom.REC_RECTANGL).strMass).Append(",")
                            .Append(CType(alRe(i), CDefCom.REC_RECTANGL).strEccentricity).Append(",")
                            .Append(CType(alRe(i), CDefCom.REC_RECTANGL).strNum).Append(",")
                            .Append(CType(alRe(i), CDefCom.REC_RECTANGL).strInertia).Append(",")
                        End If
                    Next i
                End If

                ' Linear block: 4 fields per entry (strUnitMove, strMass, strNum, strInertia). A
                ' missing list writes INERTIA_NUM + 1 blank entries.
                If alLi Is Nothing Then
                    For i = 0 To INERTIA_NUM
                        .Append(String.Empty).Append(",")
                        .Append(String.Empty).Append(",")
                        .Append(String.Empty).Append(",")
                        .Append(String.Empty).Append(",")
                    Next
                Else
                    For i = 0 To alLi.Count - 1
                        If CType(alLi(i), CDefCom.REC_LINEAR).blnSet = False Then
                            .Append(String.Empty).Append(",")
                            .Append(String.Empty).Append(",")
                            .Append(String.Empty).Append(",")
                            .Append(String.Empty).Append(",")

                        Else
                            .Append(CType(alLi(i), CDefCom.REC_LINEAR).strUnitMove).Append(",")
                            .Append(CType(alLi(i), CDefCom.REC_LINEAR).strMass).Append(",")
                            .Append(CType(alLi(i), CDefCom.REC_LINEAR).strNum).Append(",")
                            .Append(CType(alLi(i), CDefCom.REC_LINEAR).strInertia).Append(",")
                        End If

                    Next i
                End If

                ' The selected work inertia tab is written as a single field between the mechanism
                ' blocks and the work blocks.
                .Append(clcData.WorkInertiaTab.ToString).Append(",")

                '//20150121追加 [2]→[5]
                If alWC Is Nothing OrElse G_Option(5) = 0 Then
                    .Append(String.Empty).Append(",")
                    .Append(String.Empty).Append(",")
                    .Append(String.Empty).Append(",")
                    .Append(String.Empty).Append(",")
                    .Append(String.Empty).Append(",")
                    .Append(String.Empty).Append(",")
                    .Append(String.Empty).Append(",")
                    .Append(String.Empty).Append(",")
                    .Append(String.Empty).Append(",")
                    .Append(String.Empty).Append(",")
                Else
                    .Append(CType(alWC(0), CDefCom.REC_CYLINDER).intAxis.ToString).Append(",")
                    .Append(CType(alWC(0), CDefCom.REC_CYLINDER).intMethod.ToString).Append(",")
                    .Append(CType(alWC(0), CDefCom.REC_CYLINDER).intEccentricity.ToString).Append(",")
                    .Append(CType(alWC(0), CDefCom.REC_CYLINDER).strD).Append(",")
                    .Append(CType(alWC(0), CDefCom.REC_CYLINDER).strL).Append(",")
                    .Append(CType(alWC(0), CDefCom.REC_CYLINDER).intMaterial.ToString).Append(",")
                    .Append(CType(alWC(0), CDefCom.REC_CYLINDER).strDensity).Append(",")
                    .Append(CType(alWC(0), CDefCom.REC_CYLINDER).strMass).Append(",")
                    .Append(CType(alWC(0), CDefCom.REC_CYLINDER).strNum).Append(",")
                    .Append(CType(alWC(0), CDefCom.REC_CYLINDER).strInertia).Append(",")
                End If

                '//20150121追加 [2]→[5]
                If alWHC Is Nothing OrElse G_Option(5) = 0 Then
                    .Append(String.Empty).Append(",")
                    .Append(String.Empty).Append(",")
                    .Append(String.Empty).Append(",")
                    .Append(String.Empty).Append(",")
                    .Append(String.Empty).Append(",")
                    .Append(String.Empty).Append(",")
                    .Append(String.Empty).Append(",")
                    .Append(String.Empty).Append(",")
                    .Append(String.Empty).Append(",")
                    .Append(String.Empty).Append(",")
                    .Append(String.Empty).Append(",")
                Else
                    .Append(CType(alWHC(0), CDefCom.REC_HOLLOW_CYLINDER).intAxis.ToString).Append(",")
                    .Append(CType(alWHC(0), CDefCom.REC_HOLLOW_CYLINDER).intMethod.ToString).Append(",")
                    .Append(CType(alWHC(0), CDefCom.REC_HOLLOW_CYLINDER).intEccentricity.ToString).Append(",")
                    .Append(CType(alWHC(0), CDefCom.REC_HOLLOW_CYLINDER).strD1).Append(",")
                    .Append(CType(alWHC(0), CDefCom.REC_HOLLOW_CYLINDER).strD2).Append(",")
                    .Append(CType(alWHC(0), CDefCom.REC_HOLLOW_CYLINDER).strL).Append(",")
                    .Append(CType(alWHC(0), CDefCom.REC_HOLLOW_CYLINDER).intMaterial.ToString).Append(",")
                    .Append(CType(alWHC(0), CDefCom.REC_HOLLOW_CYLINDER).strDensity).Append(",")
                    .Append(CType(alWHC(0), CDefCom.REC_HOLLOW_CYLINDER).strMass).Append(",")
                    .Append(CType(alWHC(0), CDefCom.REC_HOLLOW_CYLINDER).strNum).Append(",")
                    .Append(CType(alWHC(0), CDefCom.REC_HOLLOW_CYLINDER).strInertia).Append(",")
                End If

                '//20150121追加 [2]→[5]
                If alWRe Is Nothing OrElse G_Option(5) = 0 Then
                    .Append(String.Empty).Append(",")
                    .Append(String.Empty).Append(",")
                    .Append(String.Empty).Append(",")
                    .Append(String.Empty).Append(",")
                    .Append(String.Empty).Append(",")
                    .Append(String.Empty).Append(",")
                    .Append(String.Empty).Append(",")
                    .Append(String.Empty).Append(",")
                    .Append(String.Empty).Append(",")
                    .Append(String.Empty).Append(",")
                    .Append(String.Empty).Append(",")
                Else
                    .Append(CType(alWRe(0), CDefCom.REC_RECTANGL).intAxis.ToString).Append(",")
                    .Append(CType(alWRe(0), CDefCom.REC_RECTANGL).intMethod.ToString).Append(",")
                    .Append(CType(alWRe(0), CDefCom.REC_RECTANGL).intEccentricity.ToString).Append(",")
                    .Append(CType(alWRe(0), CDefCom.REC_RECTANGL).strA).Append(",")
                    .Append(CType(alWRe(0), CDefCom.REC_RECTANGL).strB).Append(",")
                    .Append(CType(alWRe(0), CDefCom.REC_RECTANGL).strC).Append(",")
                    .Append(CType(alWRe(0), CDefCom.REC_RECTANGL).intMaterial.ToString).Append(",")
                    .Append(CType(alWRe(0), CDefCom.REC_RECTANGL).strDensity).Append(",")
                    .Append(CType(alWRe(0), CDefCom.REC_RECTANGL).strMass).Append(",")
                    .Append(CType(alWRe(0), CDefCom.REC_RECTANGL).strNum).Append(",")
                    .Append(CType(alWRe(0), CDefCom.REC_RECTANGL).strInertia).Append(",")
                End If

                '//20150121追加 [2]→[5]
                If alWDi Is Nothing OrElse G_Option(5) = 0 Then
                    .Append(String.Empty).Append(",")
                    .Append(String.Empty).Append(",")
                    .Append(String.Empty).Append(",")
                Else
                    .Append(CType(alWDi(0), CDefCom.REC_DIRECT_INPUT).strInpInertia).Append(",")
                    .Append(CType(alWDi(0), CDefCom.REC_DIRECT_INPUT).strMass).Append(",")
                    .Append(CType(alWDi(0), CDefCom.REC_DIRECT_INPUT).strInertia).Append(",")
                End If

                ' Load torque block: 6 fields from the first entry, or 6 blanks.
                If alLt Is Nothing Then
                    .Append(String.Empty).Append(",")
                    .Append(String.Empty).Append(",")
                    .Append(String.Empty).Append(",")
                    .Append(String.Empty).Append(",")
                    .Append(String.Empty).Append(",")
                    .Append(String.Empty).Append(",")
                Else
                    .Append(CType(alLt(0), CDefCom.REC_LOADTORQUE).intCalcMethod.ToString).Append(",")
                    .Append(CType(alLt(0), CDefCom.REC_LOADTORQUE).strMass).Append(",")
                    .Append(CType(alLt(0), CDefCom.REC_LOADTORQUE).strTurningRadius).Append(",")
                    .Append(CType(alLt(0), CDefCom.REC_LOADTORQUE).strCoefficientOfFriction).Append(",")
                    .Append(CType(alLt(0), CDefCom.REC_LOADTORQUE).strDispLoadTorque).Append(",")
                    .Append(CType(alLt(0), CDefCom.REC_LOADTORQUE).strLoadTorque).Append(",")
                End If

                ' Selected motor data from G_OMS1S02_Param. Decimal and integer values use plain
                ' ToString here, unlike the round-trip doubles above.
                .Append(G_OMS1S02_Param.strMotorName).Append(",")
                .Append(G_OMS1S02_Param.strOrgName).Append(",")
                .Append(G_OMS1S02_Param.strSelRstl).Append(",")
                .Append(G_OMS1S02_Param.strSeriseName).Append(",")
                .Append(G_OMS1S02_Param.strVoltName).Append(",")
                .Append(G_OMS1S02_Param.strDrvTypeName).Append(",")
                .Append(G_OMS1S02_Param.strGiyaName).Append(",")
                .Append(G_OMS1S02_Param.strElectBrakeName).Append(",")
                .Append(G_OMS1S02_Param.decLoadSafety.ToString).Append(",")
                .Append(G_OMS1S02_Param.decSafety.ToString).Append(",")
                .Append(G_OMS1S02_Param.decMaxSafety.ToString).Append(",")
                .Append(G_OMS1S02_Param.decEffectSafety.ToString).Append(",")
                .Append(G_OMS1S02_Param.decAllowMoment.ToString).Append(",")
                .Append(G_OMS1S02_Param.decRotorInertia.ToString).Append(",")
                .Append(G_OMS1S02_Param.decAccelRate.ToString).Append(",")
                .Append(G_OMS1S02_Param.strMountAngle.ToString).Append(",")
                .Append(G_OMS1S02_Param.decMaxSpeed.ToString).Append(",")
                .Append(G_OMS1S02_Param.intCable.ToString).Append(",")
                .Append(G_OMS1S02_Param.decCableLen.ToString).Append(",")
                ' Each of the eight flags is written as "1" for True and "0" for False rather than
                ' as Boolean text.
                If G_OMS1S02_Param.blnStSafety = True Then
                    .Append("1").Append(",")
                Else
                    .Append("0").Append(",")
                End If

                If G_OMS1S02_Param.blnStInertia = True Then
                    .Append("1").Append(",")
                Else
                    .Append("0").Append(",")
                End If

                If G_OMS1S02_Param.blnStAcceleration = True Then
                    .Append("1").Append(",")
                Else
                    .Append("0").Append(",")
                End If

                If G_OMS1S02_Param.blnSvInertia = True Then
                    .Append("1").Append(",")
                Else
                    .Append("0").Append(",")
                End If

                If G_OMS1S02_Param.blnSvLoadSafety = True Then
                    .Append("1").Append(",")
                Else
                    .Append("0").Append(",")
                End If

                If G_OMS1S02_Param.blnSvEffectLoadSafety = True Then
                    .Append("1").Append(",")
                Else
                    .Append("0").Append(",")
                End If

                If G_OMS1S02_Param.blnSvMaxLoadSafety = True Then
                    .Append("1").Append(",")
                Else
                    .Append("0").Append(",")
                End If

                If G_OMS1S02_Param.blnMaxSpeed = True Then
                    .Append("1").Append(",")
                Else
                    .Append("0").Append(",")
                End If

                '6
                .Append(G_OMS1S02_Param.intCombo(0)).Append(",")
                .Append(G_OMS1S02_Param.intCombo(1)).Append(",")
                .Append(G_OMS1S02_Param.intCombo(2)).Append(",")
                .Append(G_OMS1S02_Param.intCombo(3)).Append(",")
                .Append(G_OMS1S02_Param.intCombo(4)).Append(",")
                .Append(G_OMS1S02_Param.intCombo(5)).Append(",")

                .Append(G_OMS1S02_Param.strSafe).Append(",")
                .Append(G_dblKaju.ToString).Append(",")
                .Append(G_sngKaju.ToString).Append(",")
                .Append(G_dblLoadValue.ToString).Append(",")
                .Append(G_LoadValue.ToString).Append(",")
                .Append(G_dblInertiaValue.ToString).Append(",")
                .Append(G_InertiaValue.ToString).Append(",")
                .Append(G_dblUnit.ToString).Append(",")
                .Append(G_Unit.ToString).Append(",")
                .Append(G_dblRpm.ToString).Append(",")
                .Append(G_Rpm.ToString).Append(",")
                .Append(G_decAccelTorque.ToString).Append(",")
                .Append(G_decSyoyouTorque.ToString).Append(",")
                .Append(G_decRotor.ToString).Append(",")
                .Append(G_AccelRate.ToString).Append(",")
                .Append(G_KikouInertia.ToString).Append(",")
                .Append(G_PulsNum.ToString).Append(",")
                .Append(G_PulsVelocity.ToString).Append(",")
                .Append(G_MaxTeikakuTorque.ToString).Append(",")
                .Append(G_MaxSyunjiTorque.ToString).Append(",")
                .Append(G_AmtMov.ToString).Append(",")
                ' 6　2015.04.17 "," => ""
                .Append(G_decPieceWorkInertia.ToString).Append(",")
                .Append(G_decPieceWorkInertiaDisp.ToString).Append(",")
                .Append(G_decWorkMass.ToString).Append(",")
                .Append(G_decWorkMassDisp.ToString).Append(",")
                .Append(G_WorkInertia.ToString).Append(",")
                ' The last field has no trailing comma, so the record ends exactly at the final
                ' value.
                .Append(G_WorkInertia_Print.ToString)

            End With

            Try
                ' The append argument is False, so an existing file is overwritten rather than
                ' extended.
                Using sw As New IO.StreamWriter(asFileName, False, System.Text.Encoding.GetEncoding(intEncoding))
                    sw.Write(sb.ToString)
                End Using

            Catch ex As Exception
                OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)    '// 07/23 ADD
                MessageBox.Show(ex.Message, ProgramNm, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                ' blnRet is still False here, so the caller sees a failed write; the error has
                ' already been logged and shown, and the caller only needs to stop.
                Return blnRet
            End Try

            blnRet = True

        Catch ex As Exception
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)    '// 07/23 ADD
            ' Failures outside the write itself, such as a cast or index error while building the
            ' record, are logged here and rethrown; btnClick's handler then shows them.
            Throw ex
        End Try
        Return blnRet

    End Function

    ''' <summary>
    ''' Single handler for every button; the action depends on where the sender sits in the sorted
    ''' m_btnCtrl array. Any exception from an action is shown and logged, and the form stays open.
    ''' </summary>
    Private Sub btnClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Dim i As Integer
            ' IndexOf compares references, so only controls collected in SetBtnCtrl match; any
            ' other sender gives -1 and runs no case.
            i = Array.IndexOf(m_btnCtrl, sender)
            Select Case i
                Case 0 '＜＜Back
                    ' Back from the last page (_page 2) shows viewer page 2 and re-enables Next;
                    ' from the middle page it shows page 1 and disables Back. On the first page
                    ' the click changes nothing.
                    If _page = 2 Then
                        If _UsedcnView = 1 Then
                            cnView1.Page = 2
                        Else
                            cnView2.Page = 2
                        End If
                        _page = 1
                        btnNextPage.Enabled = True
                    ElseIf _page = 1 Then
                        If _UsedcnView = 1 Then
                            cnView1.Page = 1
                        Else
                            cnView2.Page = 1
                        End If
                        _page = 0
                        btnBeforePage.Enabled = False
                    End If

                Case 1 'Next>>
                    ' Next mirrors Back: _page 0 moves to viewer page 2 and enables Back, and
                    ' _page 1 moves to page 3 and disables Next. On the last page the click does
                    ' nothing.
                    If _page = 0 Then
                        If _UsedcnView = 1 Then
                            cnView1.Page = 2
                        Else
                            cnView2.Page = 2
                        End If
                        _page = 1
                        btnBeforePage.Enabled = True
                    ElseIf _page = 1 Then
                        If _UsedcnView = 1 Then
                            cnView1.Page = 3
                        Else
                            cnView2.Page = 3
                        End If
                        _page = 2
                        btnNextPage.Enabled = False
                    End If

                Case 2 'Print

                    ' The print form is modal. It is disposed explicitly because a form shown with
                    ' ShowDialog is not disposed when it closes, and the refresh repaints this
                    ' form once the dialog is gone.
                    Dim frmOMS1S09 As New frmOMS1S09
                    frmOMS1S09.ShowDialog()
                    frmOMS1S09.Dispose()
                    Me.Refresh()

                Case 3 'Save
                    Dim frmOMS1S08 As New frmOMS1S08
                    '//項目の空白チェックを行う = False
                    G_OMS1S08_Param.flag = False
                    ' flag is cleared before the dialog opens and read after it closes, so only a
                    ' True set during this dialog leads on to the file dialog; a value left over
                    ' from an earlier save cannot.
                    frmOMS1S08.ShowDialog()
                    frmOMS1S08.Dispose()
                    '//20180129
                    If G_OMS1S08_Param.flag Then
                        With SaveFileDialog1
                            '2015.04.09 EnchantスクエアモータOMD2=>OMD2
                            .Filter = m_strFldFil + " (*.OMD2)|*.OMD2"
                            ' The dialog proposes the last saved name, and its filter caption
                            ' comes from SetLabel.
                            .FileName = G_SaveFileName
                            If .ShowDialog() = DialogResult.OK Then
                                ' The record goes first to the working file strSaveFile and is
                                ' copied to the chosen path only after a successful write; on
                                ' failure the chosen file is left untouched.
                                If DataWrite(strSaveFile) = False Then
                                    Exit Sub
                                End If
                                ' File.Copy without overwrite fails when the target exists, so the
                                ' old file is deleted first. If deletion fails, the message is
                                ' shown and the save stops before copying.
                                If File.Exists(.FileName) = True Then
                                    Try
                                        File.Delete(.FileName)
                                    Catch ex As Exception
                                        MessageBox.Show(ex.Message, ProgramNm, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                                        Exit Sub
                                    End Try
                                End If
                                File.Copy(strSaveFile, .FileName)
                                ' After the copy, the save flag is cleared and the chosen path
                                ' becomes the name offered by the next save.
                                G_blnSaveFLG = False
                                G_SaveFileName = .FileName

                                '// [20150424]帳票作成時に初期化
                                btnBeforePage.Enabled = False
                                ' Both page buttons stay disabled while the report is rebuilt, and
                                ' DoEvents processes pending input in that state, so paging cannot
                                ' reach a viewer in the middle of reloading.
                                btnNextPage.Enabled = False
                                Me.Cursor = Cursors.WaitCursor
                                System.Windows.Forms.Application.DoEvents()
                                Dim rep As New Report
                                ' The report is created before either viewer reopens CnDoc.rsi,
                                ' and the message box that follows appears while the old document
                                ' is still on screen.
                                rep.Create(Report.OutJob.CnFileOutJob)
                                Library.MsgBox("ERR1003", ProgramNm)
                                ' The idle viewer closes its document, reopens the work file and
                                ' jumps to the page the visible viewer shows, for example page 3
                                ' when _page is 2. Only then are the visibilities swapped and
                                ' _UsedcnView flipped, so the user stays on the same page and
                                ' never sees an empty viewer.
                                If _UsedcnView = 1 Then
                                    Dim iPage As Integer = cnView1.Page
                                    cnView2.CloseDocument()
                                    cnView2.OpenDocument(Path.Combine(SharedValues.PrintWorkPath, "CnDoc.rsi"))
                                    cnView2.Page = iPage
                                    cnView2.Visible = True
                                    cnView1.Visible = False
                                    _UsedcnView = 2
                                Else
                                    Dim iPage As Integer = cnView2.Page
                                    cnView1.CloseDocument()
                                    cnView1.OpenDocument(Path.Combine(SharedValues.PrintWorkPath, "CnDoc.rsi"))
                                    cnView1.Page = iPage
                                    cnView1.Visible = True
                                    cnView2.Visible = False
                                    _UsedcnView = 1
                                End If
                                ' Page buttons are restored from _page: on the first page only
                                ' Next, on the middle page both, on the last page only Back.
                                If _page = 0 Then
                                    btnNextPage.Enabled = True
                                ElseIf _page = 1 Then
                                    btnBeforePage.Enabled = True
                                    btnNextPage.Enabled = True
                                Else
                                    btnBeforePage.Enabled = True
                                End If
                                Me.Cursor = Cursors.Default
                            End If
                            .Dispose()
                        End With
                    End If
                    Me.Refresh()

                Case 4 'To access our website
                    ' The URL is the base G_strURL plus the selected motor name, with each +
                    ' turned into %2B so that a plus in the name is not read as a space in a query
                    ' string.
                    Dim strUrl As String = String.Empty
                    Dim psi As System.Diagnostics.ProcessStartInfo = Nothing
                    Dim p As System.Diagnostics.Process = Nothing

                    '// URL生成
                    strUrl = G_strURL + G_OMS1S02_Param.strMotorName
                    '// +を%2Bに置き換える
                    strUrl = strUrl.Replace("+", "%2B")

                    '// パラメータはG_strURLParameterの情報をそのまま
                    If String.IsNullOrEmpty(G_strURLParameter.Trim) Then
                        '// パラメータなし
                    Else
                        ' The extra parameter text is appended trimmed, and only when it is not
                        ' blank. It is added after the + replacement, so any + it contains is kept
                        ' as it is.
                        strUrl += G_strURLParameter.Trim
                    End If

                    '// URL オープン
                    psi = New System.Diagnostics.ProcessStartInfo
                    p = New System.Diagnostics.Process
                    ' Using a URL as FileName relies on shell execution, the .NET Framework
                    ' default for ProcessStartInfo, which opens the URL in the default browser
                    ' (elsewhere the system's opener).
                    With psi
                        .FileName = strUrl
                        .CreateNoWindow = False
                        .WindowStyle = System.Diagnostics.ProcessWindowStyle.Normal
                    End With
                    ' UseSystemOpener receives the start info after FileName and window style are
                    ' set and before Start, so whatever it sets on psi is what Start uses.
                    UseSystemOpener(psi)
                    p.StartInfo = psi
                    p.Start()
                    Exit Sub

                Case 5 'Menu
                    ' Only Menu asks for confirmation and does nothing on No. End (case 6) closes
                    ' at once and, unlike Menu, leaves BackMenu unchanged.
                    If Library.MsgBox("ERR2003", ProgramNm) = DialogResult.No Then Exit Sub
                    SharedValues.BackMenu = True
                    '自動保存機能　追加 20111124 =======================================>
                    ApplicationEnd = False
                    '<========================================================
                    Me.Close()
                Case 6  'End
                    '自動保存機能　追加 20111124 =======================================>
                    ApplicationEnd = False
                    '<========================================================
                    Me.Close()

                ' Closes without touching ApplicationEnd or BackMenu.
                Case 7 '(canceled on IMC ＋ Choose MAP method) ('Back　Button discauses crash) 20111012
                    Me.Close()

            End Select

        Catch ex As Exception
            ' Errors from any action, including those DataWrite rethrows, end here: they are shown
            ' and logged, and the form stays open.
            MessageBox.Show(ex.Message, "OMS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Call OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try

    End Sub

    ''' <summary>
    ''' メニュークリック時の処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub MenuSub_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' TypeName returns "Nothing" for a Tag of Nothing, so an untagged item is ignored entirely
        ' and does not reach the base handler either.
        If TypeName(CType(sender, ToolStripMenuItem).Tag) <> "Nothing" Then
            Select Case CType(sender, ToolStripMenuItem).Tag.ToString()
                ' PerformClick raises the button's Click event, so Tag "102" runs whatever
                ' btnSave's handler does and "103" runs the button at index 2 of the sorted array,
                ' which btnClick treats as Print. Every other tag goes to the base form's handler.
                Case "102" ' 保存
                    btnSave.PerformClick()
                    Exit Sub
                Case "103" ' 印刷
                    m_btnCtrl(2).PerformClick()
                    Exit Sub
                Case Else
                    MyBase.MenuSub_Click(sender, e)
            End Select
        End If

    End Sub

End Class
