' Presents an editable customer name and note, then hands the edited values back through shared
' globals when the user confirms. The constructor applies a Chinese font when needed, loads the
' form icon and calls InitInstance. InitInstance runs SetBtnCtrl, which collects and sorts the
' buttons and then captions them through SetBtnImage, and then runs SetLabel. Me_Load copies the
' globals into the text boxes. btnClick identifies a button only by its position in the sorted
' array: index 0 writes the values back and sets the flag, and index 1 closes without writing.
Imports System.IO
Public Class frmOMS1S08

    '--------------------------------------------------------------------------------
    '   変数定義
    '--------------------------------------------------------------------------------

    'ファンクションボタン、イメージコントロール用変数
    Private m_btnCtrl() As Button = Nothing
    Private m_recBtnCtrl() As CDefCom.REC_BTN = Nothing

#Region "フォームロード時関連処理"
    '********************************************************************************
    '*  [機能概要]  イニシャライズ
    '*  [戻り値]    True:正常終了、False:異常終了
    '*  [機能詳細]  
    '*  [備  考]  
    '********************************************************************************
    Public Sub New()

        MyBase.New()

        Dim cls As CComLib = Nothing

        Try

            ' この呼び出しは、Windows フォーム デザイナーで必要です。
            InitializeComponent()

            ' Only the two Chinese language modes change the font, and the face chosen depends on
            ' whether the OS is Windows XP.
            If SharedValues.Language_Mode = SharedValues.LANGUAGE.Chinese_Hantai OrElse _
               SharedValues.Language_Mode = SharedValues.LANGUAGE.Chinese_Kantai Then

                cls = New CComLib
                If SharedValues.OSVersion = SharedValues.OS.WindowsXP Then
                    cls.SetFontName(Me, "SimHei")
                Else
                    cls.SetFontName(Me, "SimSun-ExtB")

                End If
            End If

            m_clsDispInfo = CDisplayInfo.GetInstance()

            Dim iconPath As String
            iconPath = Path.Combine(SharedValues.ImageFilePath, "OM.ico")
            ' A missing icon file leaves the default icon and raises no error.
            If (File.Exists(iconPath)) Then
                Me.Icon = New System.Drawing.Icon(iconPath)
            End If

            '初期処理
            InitInstance()

        Catch ex As Exception
            ' Helper methods rethrow, so a failure anywhere in initialization ends up here; the DB
            ' connection is closed, the error is shown and logged, and End then terminates the
            ' whole application, not just this form.
            Library.CloseDBConnection()
            MessageBox.Show(ex.Message, "OMS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            End
        Finally
        End Try
    End Sub
    '********************************************************************************
    '*  [機能概要]  初期処理
    '*  [戻り値]    True:正常終了、False:異常終了
    '*  [機能詳細]  
    '*  [備  考]  
    '********************************************************************************
    Private Sub InitInstance()

        Try

            ' SetBtnCtrl must run before SetLabel's sibling SetBtnImage uses m_btnCtrl, which is
            ' why SetBtnImage is called from inside SetBtnCtrl after sorting.
            MyBase.MenuStrip.Visible = False        'メニューストリップ非表示
            'Control初期化
            Call SetBtnCtrl()                       'ボタンオブジェクト、イメージ変数設定
            Call SetLabel()                         'ラベル設定

            Exit Sub
        Catch ex As Exception
            Throw ex
        Finally
        End Try

    End Sub

    '********************************************************************************
    '  [機能概要]  ボタンオブジェクトをコントロール用配列へセット
    '  [戻り値]    
    '  [機能詳細]  
    '  [備  考]  
    '********************************************************************************
    Private Sub SetBtnCtrl()

        Dim lst As ArrayList = Nothing
        Dim cls As CComLib = Nothing
        Dim ctlVID As IComparer = Nothing

        Try
            Dim i As Integer
            cls = New CComLib()
            ' The array is sized to exactly the number of buttons returned for this form.
            lst = cls.GetCtrl(Me, CComLib.ENUM_CTRL_TYPE.CTRL_BTN)

            ReDim m_btnCtrl(lst.Count - 1)
            For i = 0 To m_btnCtrl.Length - 1
                m_btnCtrl(i) = New Button
                m_btnCtrl(i) = CType(lst(i), Button)
            Next

            ctlVID = New CTabindexCompare(0)
            ' The sort fixes each button's index, and both the caption pairing in SetBtnImage and
            ' the Select Case in btnClick depend on that order.
            Array.Sort(m_btnCtrl, ctlVID)

            For i = 0 To m_btnCtrl.Length - 1
                ' Every collected button shares one handler, which tells them apart by array
                ' position.
                AddHandler m_btnCtrl(i).Click, AddressOf btnClick
            Next

            Call SetBtnImage()

            Exit Sub
        Catch ex As Exception
            Throw ex
        Finally

            If lst IsNot Nothing Then
                lst = Nothing
            End If

            If ctlVID IsNot Nothing Then
                ctlVID = Nothing
            End If

            If cls IsNot Nothing Then
                cls = Nothing
            End If

        End Try

    End Sub

    '********************************************************************************
    '  [機能概要]  ボタンイメージ読込み 
    '  [戻り値]    True:正常終了、False:異常終了
    '  [機能詳細]  
    '  [備  考]    フォーム上のコントロールへのイメージ設定
    '********************************************************************************
    Private Sub SetBtnImage()

        Dim rec As CDefCom.REC_BTN
        Dim iCnt As Integer
        Dim strImageName As String = String.Empty
        Dim lst As ArrayList = Nothing

        Try

            ' Record i is paired with the button at sorted position i, so the record list must not
            ' be longer than m_btnCtrl, and its order must match the sorted button order.
            lst = m_clsDispInfo.GetBtn("frmOMS1S08")
            For iCnt = 0 To lst.Count - 1
                If iCnt = 0 Then
                    ' The array grows by one slot per record, so after the loop its length equals
                    ' the record count.
                    ReDim m_recBtnCtrl(iCnt)
                Else
                    ReDim Preserve m_recBtnCtrl(iCnt)
                End If

                rec = CType(lst(iCnt), CDefCom.REC_BTN)
                m_recBtnCtrl(iCnt).strNum = rec.strNum
                ' Image name and image index are set to empty and -1 here rather than copied from
                ' the record.
                m_recBtnCtrl(iCnt).strImageName = String.Empty
                m_recBtnCtrl(iCnt).strDispName = rec.strDispName
                m_recBtnCtrl(iCnt).strBtnName = m_btnCtrl(iCnt).Name
                m_recBtnCtrl(iCnt).intBtnIdx = iCnt
                m_recBtnCtrl(iCnt).intImageIdx = -1
            Next

            For iCnt = 0 To m_recBtnCtrl.Length - 1
                ' Captions come from the records' display names; with 2 records and 2 buttons,
                ' button 0 gets record 0's name.
                m_btnCtrl(iCnt).Text = m_recBtnCtrl(iCnt).strDispName
            Next

            Exit Sub
        Catch ex As Exception
            Throw ex
        Finally
        End Try

    End Sub

    '********************************************************************************
    '  [機能概要]  ラベル設定 
    '  [戻り値]    
    '  [機能詳細]  フォーム上のコントロールへの値設定
    '  [備  考]    
    '********************************************************************************
    Private Sub SetLabel()

        Dim rec As CDefCom.REC_LBL
        Dim iCnt As Integer
        Dim strDispName As String = String.Empty
        Dim lst As ArrayList = Nothing
        Dim strNum As String

        Try

            lst = m_clsDispInfo.GetLbl("frmOMS1S08", "ラベル")
            For iCnt = 0 To lst.Count - 1
                rec = CType(lst(iCnt), CDefCom.REC_LBL)
                strDispName = rec.strDispName
                rec = CType(lst(iCnt), CDefCom.REC_LBL)
                strNum = rec.strNum

                ' Record numbers 500, 501 and 502 select the label; any other number is ignored,
                ' and if a number repeats, the later record's text wins.
                Select Case strNum
                    Case "500"
                        'ラベル設定
                        lblName06.Text = strDispName
                    Case "501"
                        'ラベル設定
                        lblName07.Text = strDispName
                    Case "502" ' 長さ指定補足を表示
                        Label1.Text = strDispName


                End Select
            Next

            Exit Sub
        Catch ex As Exception
            Throw ex
        Finally
        End Try

    End Sub

    '********************************************************************************
    '*　[機能]        フォームロード
    '********************************************************************************
    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Load runs after the constructor, so the boxes show the global values as they stand when
        ' the form opens.
        Me.txtCsName.Text = G_CustomerName          '前画面より、お客様名
        Me.txtNote.Text = G_Note                    'Note
    End Sub
#End Region

#Region "ファンクションボタンクリック処理"

    '*********************************************************************
    '*　[機能]        ボタンクリック
    '*********************************************************************
    Private Sub btnClick(ByVal sender As Object, ByVal e As System.EventArgs)

        Try

            '押されたボタンを調査する
            Select Case Array.IndexOf(m_btnCtrl, sender)

                Case 0
                    'ＯＫボタン
                    G_OMS1S08_Param.flag = CStr(True)   'データ取得フラグ設定
                    G_CustomerName = Me.txtCsName.Text  'お客様名設定
                    G_Note = Me.txtNote.Text            'Note設定

                    ApplicationEnd = False

                    Me.Close()                          '画面クローズ

                ' Cancel leaves G_CustomerName, G_Note and the flag untouched, so the caller keeps
                ' its earlier values.
                Case 1
                    'キャンセル

                    ApplicationEnd = False

                    '子画面を閉じる
                    Me.Close()

            End Select

        Catch ex As Exception
            ' Click errors are shown and logged but, unlike constructor errors, do not end the
            ' application.
            MessageBox.Show(ex.Message, "OMS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        Finally
        End Try

    End Sub

    '*******************************************************
    '*　[機能]        終了
    '*******************************************************
    Protected Overrides Sub OnFormClosing(ByVal e As System.Windows.Forms.FormClosingEventArgs)
        ' Clearing ApplicationEnd here covers every way of closing, including the window's close
        ' box, and not only the two buttons.
        ApplicationEnd = False
        MyBase.OnFormClosing(e)
    End Sub
#End Region

End Class
