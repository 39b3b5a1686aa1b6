' Prints a chosen set of report forms a user-given number of times, or closes to go back. The
' constructor applies a Chinese font when needed and loads the icon, then InitInstance hides the
' menu, collects and wires the buttons, and fills captions from m_clsDispInfo records keyed by
' "frmOMS1S09". The button array's sorted order is shared state: SetBtnImage pairs captions with
' it by position and btnClick uses the position to pick the action. Every close path leaves
' ApplicationEnd False.
Imports System.ComponentModel
''' <summary>
''' 画面			:印刷
''' 処理概要		:各種資料を印刷する。
''' </summary>
''' <remarks></remarks>
Public Class frmOMS1S09
    Inherits BaseForm

    ''' <summary>
    ''' The form's buttons in tab order; a button's position is its role in btnClick (0 prints, 1
    ''' goes back) and matches m_recBtnCtrl by index.
    ''' </summary>
    Dim m_btnCtrl() As Button = Nothing
    ''' <summary>
    ''' One record per button definition from GetBtn, paired with m_btnCtrl by the same index.
    ''' </summary>
    Dim m_recBtnCtrl() As CDefCom.REC_BTN = Nothing

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        MyBase.New()

        Dim com As CComLib = Nothing

        Try
            '
            ' この呼び出しは、Windows フォーム デザイナで必要です。
            '
            InitializeComponent()

            ' Only the two Chinese modes change the font: SimHei on Windows XP, SimSun-ExtB on any
            ' other OS; other languages keep the designer font.
            If (SharedValues.Language_Mode = SharedValues.LANGUAGE.Chinese_Hantai) _
                Or (SharedValues.Language_Mode = SharedValues.LANGUAGE.Chinese_Kantai) Then
                com = New CComLib()
                If SharedValues.OSVersion = SharedValues.OS.WindowsXP Then
                    com.SetFontName(Me, "SimHei")
                Else
                    com.SetFontName(Me, "SimSun-ExtB")
                End If
            End If

            '共通クラスインスタンス生成
            m_clsDispInfo = CDisplayInfo.GetInstance()

            ' The icon is set only when the file exists, so a missing icon is not an error.
            If System.IO.File.Exists(System.IO.Path.Combine(SharedValues.ImageFilePath, "OM.ico")) Then
                Me.Icon = New System.Drawing.Icon(System.IO.Path.Combine(SharedValues.ImageFilePath, "OM.ico"))
            End If

            '初期処理
            Call InitInstance()

        Catch ex As System.Exception
            'データベースの切断
            CloseDBConnection()
            ' Any failure while building the form closes the database connection, shows and logs
            ' the error, and End then stops the whole application.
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

        ' SetBtnCtrl also runs SetBtnImage, which needs the sorted m_btnCtrl, so button setup
        ' comes first; SetLabel touches only group boxes and radio buttons.
        Try
            'メニューストリップを非表示
            MyBase.MenuStrip.Visible = False

            'ボタン名設定
            Call SetBtnCtrl()

            'ラベル設定
            Call SetLabel()

        Catch ex As System.Exception
            ' Rethrown so the constructor's handler reports it and ends the application.
            Throw ex
        Finally

        End Try

    End Sub

    ''' <summary>
    ''' ボタン関連の初期処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetBtnCtrl()

        Dim arCtrlList As ArrayList = Nothing
        Dim com As CComLib = Nothing
        Dim i As Integer
        Dim comparer As System.Collections.IComparer = Nothing

        Try

            '動的コントロール生成
            com = New CComLib
            ' The form's buttons come back as an ArrayList; its count sets the size of m_btnCtrl.
            arCtrlList = com.GetCtrl(Me, CComLib.ENUM_CTRL_TYPE.CTRL_BTN)

            '動的コントロール　フレーム名設定
            ReDim m_btnCtrl(arCtrlList.Count - 1)
            ' Each slot ends up referencing the form's own button taken from the list.
            For i = 0 To m_btnCtrl.Length - 1
                m_btnCtrl(i) = New Button
                m_btnCtrl(i) = arCtrlList(i)
            Next

            '対象のコントロールを順番に並び変える
            comparer = New CTabindexCompare(0)
            ' After sorting, the index of a button follows tab order, so changing tab indices in
            ' the designer changes which button prints and which closes.
            Array.Sort(m_btnCtrl, comparer)

            ' All buttons share one handler, which tells them apart by their index in m_btnCtrl.
            For i = 0 To m_btnCtrl.Length - 1
                ' イベントハンドラを追加する
                AddHandler m_btnCtrl(i).Click, AddressOf btnClick
            Next i

            'ボタンイメージ設定
            Call SetBtnImage()

        Catch ex As System.Exception
            Throw ex
        Finally
            If arCtrlList IsNot Nothing Then
                arCtrlList = Nothing
            End If
            If comparer IsNot Nothing Then
                comparer = Nothing
            End If
            If com IsNot Nothing Then
                com = Nothing
            End If
        End Try

    End Sub

    ''' <summary>
    ''' ボタンイメージ設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetBtnImage()

        Dim strFRAME_NM As String = String.Empty
        Dim arCtrlList As ArrayList = Nothing
        Dim i As Integer

        Try

            ' Definition i is paired with m_btnCtrl(i), so there must be no more definitions than
            ' buttons or the read of m_btnCtrl(i).Name fails.
            arCtrlList = m_clsDispInfo.GetBtn("frmOMS1S09")

            For i = 0 To arCtrlList.Count - 1

                ' The first record resets the array and each later one grows it by one slot,
                ' keeping the earlier records.
                If i = 0 Then
                    ReDim m_recBtnCtrl(i)
                Else
                    ReDim Preserve m_recBtnCtrl(i)
                End If

                m_recBtnCtrl(i).strNum = CType(arCtrlList(i), CDefCom.REC_BTN).strNum
                m_recBtnCtrl(i).strImageName = String.Empty
                m_recBtnCtrl(i).strDispName = CType(arCtrlList(i), CDefCom.REC_BTN).strDispName
                m_recBtnCtrl(i).strBtnName = m_btnCtrl(i).Name
                m_recBtnCtrl(i).intBtnIdx = i
                ' An empty image name and index -1 record that no image is assigned.
                m_recBtnCtrl(i).intImageIdx = -1

            Next

            '各ボタンの名前を変更
            For i = 0 To m_recBtnCtrl.Length - 1
                ' Only buttons that have a definition get a new caption; any extra buttons keep
                ' their designer text.
                m_btnCtrl(i).Text = m_recBtnCtrl(i).strDispName
            Next

        Catch ex As System.Exception
            Throw ex
        Finally

        End Try

    End Sub

    ''' <summary>
    ''' ラベル設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetLabel()

        Dim strFRAME_NM As String = String.Empty
        Dim arCtrlList As ArrayList = Nothing
        Dim i As Integer

        Try

            arCtrlList = Nothing
            ' Each record's strNum picks the control to caption: "500" goes to GroupBox2 and "501"
            ' to GroupBox1; other numbers are ignored.
            arCtrlList = m_clsDispInfo.GetLbl("frmOMS1S09", "グループボックス")

            For i = 0 To arCtrlList.Count - 1
                With CType(arCtrlList(i), CDefCom.REC_LBL)
                    strFRAME_NM = .strDispName
                End With

                With CType(arCtrlList(i), CDefCom.REC_LBL)
                    Select Case .strNum
                        Case "500"  'グループボックス
                            GroupBox2.Text = strFRAME_NM
                        Case "501"  'グループボックス
                            GroupBox1.Text = strFRAME_NM
                    End Select
                End With
            Next


            arCtrlList = Nothing
            ' Radio button captions: "502" is the print-all choice and "503" to "505" are forms 1
            ' to 3.
            arCtrlList = m_clsDispInfo.GetLbl("frmOMS1S09", "ラジオボタン")

            For i = 0 To arCtrlList.Count - 1
                With CType(arCtrlList(i), CDefCom.REC_LBL)
                    strFRAME_NM = .strDispName
                End With

                With CType(arCtrlList(i), CDefCom.REC_LBL)
                    Select Case .strNum
                        Case "502"  'ラジオボタン
                            radPrintAll.Text = strFRAME_NM
                        Case "503"  'ラジオボタン
                            radForm1.Text = strFRAME_NM
                        Case "504"  'ラジオボタン
                            radForm2.Text = strFRAME_NM
                        Case "505"  'ラジオボタン
                            radForm3.Text = strFRAME_NM
                    End Select
                End With
            Next



        Catch ex As System.Exception
            Throw ex
        Finally

        End Try

    End Sub

    ''' <summary>
    ''' ボタンクリック時に発生するイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnClick(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim intFRAME_IDX As Integer
        Dim intLoop As Integer
        Dim intPrtCnt As Integer
        Dim Report As Report

        Try

            ' A sender that is not in the array gives -1, which matches neither case, so nothing
            ' happens.
            intFRAME_IDX = Array.IndexOf(m_btnCtrl, sender)

            Select Case intFRAME_IDX
                Case 0  '印刷
                    Report = New Report

                    ' KeyPress allows only digits and Validating fills blanks with "1", yet a
                    ' value too large for Integer still throws here and is reported by the handler
                    ' below. A count of 0 leaves without printing or closing.
                    intPrtCnt = CInt(txtPrtCnt.Text)
                    If intPrtCnt <= 0 Then
                        Exit Sub
                    End If

                    ' One Report.Create call is made per copy; print-all passes no form number.
                    ' The first error shows its text and stops: with 3 copies and a failure on the
                    ' second, one copy is made and the form stays open.
                    If radPrintAll.Checked Then
                        For intLoop = 1 To intPrtCnt
                            Report.Create(OutJob.CnPrintOutJob)
                            If Report.ErrorDescription <> "" Then
                                Call MsgBox(Report.ErrorDescription, ProgramNm)
                                Exit Sub
                            End If
                        Next
                    ElseIf radForm1.Checked Then
                        For intLoop = 1 To intPrtCnt
                            Report.Create(OutJob.CnPrintOutJob, FormNo.Form1)
                            If Report.ErrorDescription <> "" Then
                                Call MsgBox(Report.ErrorDescription, ProgramNm)
                                Exit Sub
                            End If
                        Next
                    ElseIf radForm2.Checked Then
                        For intLoop = 1 To intPrtCnt
                            Report.Create(OutJob.CnPrintOutJob, FormNo.Form2)
                            If Report.ErrorDescription <> "" Then
                                Call MsgBox(Report.ErrorDescription, ProgramNm)
                                Exit Sub
                            End If
                        Next
                    ElseIf radForm3.Checked Then
                        For intLoop = 1 To intPrtCnt
                            Report.Create(OutJob.CnPrintOutJob, FormNo.Form3)
                            If Report.ErrorDescription <> "" Then
                                Call MsgBox(Report.ErrorDescription, ProgramNm)
                                Exit Sub
                            End If
                        Next
                    End If

                    ' Reached when every copy succeeded, or when no radio button is checked; the
                    ' message key is shown, then the form closes.
                    MsgBox("ERR1002", ProgramNm)

                    ' Closing by either button clears the flag first; OnFormClosing clears it
                    ' again on every close.
                    ApplicationEnd = False
                    Me.Close()

                Case 1  '前の画面に戻る

                    ApplicationEnd = False
                    Me.Close()
            End Select

        Catch ex As System.Exception
            ' Errors here are shown and logged, and the form stays open.
            MessageBox.Show(ex.Message, "OMS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        Finally

        End Try

    End Sub

    ''' <summary>
    ''' 画面のクロース時に発生するイベント
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub OnFormClosing(ByVal e As System.Windows.Forms.FormClosingEventArgs)

        'アプリケーションの終了フラグをFalse
        ApplicationEnd = False

        ' The flag is cleared before the base handler runs, so the base code sees False.
        MyBase.OnFormClosing(e)
        Exit Sub

    End Sub

    ''' <summary>
    ''' [Event]TextBoxは数字のみを入力する
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtPrtCnt_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPrtCnt.KeyPress

        ' Only the digits, backspace and line feed get through; any other key is marked handled
        ' and dropped.
        If ((e.KeyChar < "0"c) Or (e.KeyChar > "9"c)) And Not (e.KeyChar = vbBack) And Not (e.KeyChar = vbLf) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' [Event]枚数に何も入力ない時、「１」を入力する
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtPrtCnt_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtPrtCnt.Validating

        ' A blank or whitespace-only count becomes "1" when focus leaves the box, so one copy is
        ' the default.
        If Me.txtPrtCnt.Text.Trim = "" Then
            Me.txtPrtCnt.Text = "1"
        End If
    End Sub
End Class
