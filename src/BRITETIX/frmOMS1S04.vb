' Builds an information screen that shows the program name, company, home page link, program and
' data versions and a mail address. Its texts come from the display-information singleton and the
' system table. The constructor picks a Chinese font when needed, then InitInstance runs
' SetBtnCtrl (which ends in SetBtnImage) before SetLabel and the remaining labels. SetBtnImage
' needs m_btnCtrl already collected and sorted. Helper errors are rethrown to the constructor,
' which logs them and ends the application, while buttons share one click handler that acts by
' position.
Option Strict On
Public Class frmOMS1S04

    '表示情報管理クラス
    Protected m_clsDispInfo As CDisplayInfo = Nothing

    'Button関連
    'ボタン
    Private m_btnCtrl() As Button = Nothing                 'ボタンコントロール

    'ボタン制御情報
    'ボタン
    Private m_recBtnCtrl() As CDefCom.REC_BTN = Nothing

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

        ' The font helper is created only for the two Chinese language modes, and the font name
        ' depends on whether the OS is XP.
        Dim clsComLib As CComLib = Nothing

        Try
            ' この呼び出しは、Windows フォーム デザイナで必要です。
            InitializeComponent()

            '中国語の場合
            If SharedValues.Language_Mode = SharedValues.LANGUAGE.Chinese_Hantai _
                OrElse SharedValues.Language_Mode = SharedValues.LANGUAGE.Chinese_Kantai Then

                clsComLib = New CComLib

                'フォント設定
                If SharedValues.OSVersion = SharedValues.OS.WindowsXP Then
                    'XP
                    clsComLib.SetFontName(Me, "SimHei")
                Else
                    'Win7
                    clsComLib.SetFontName(Me, "SimSun-ExtB")
                End If

            End If

            '表示関連のインスタンス生成
            '2013/05/29
            m_clsDispInfo = CDisplayInfo.GetInstance

            ' The icon is loaded only when OM.ico exists in the image folder; otherwise the form
            ' keeps the icon it already has.
            If System.IO.File.Exists(System.IO.Path.Combine(SharedValues.ImageFilePath, "OM.ico")) Then
                Me.Icon = New System.Drawing.Icon(System.IO.Path.Combine(SharedValues.ImageFilePath, "OM.ico"))
            End If

            'インスタンス生成
            InitInstance()

        Catch Ex As Exception
            'DBの開放
            Library.CloseDBConnection()
            ' Any failure during construction, including errors rethrown by InitInstance and its
            ' helpers, closes the database connection and is shown and logged. The End that
            ' follows then stops the whole application, so a half-built form is never returned.
            MessageBox.Show(Ex.Message, "OMS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            'エラーログ出力 2021/09/21
            Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod().Name, Ex)
            End
        Finally


        End Try

    End Sub

    ''' <summary>
    ''' インスタンス生成処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitInstance()

        ' SetBtnCtrl and SetLabel both read m_clsDispInfo, so this must run after the constructor
        ' has assigned it.
        Try
            'ボタンコントロール制御
            SetBtnCtrl()

            'ラベルセット
            SetLabel()

            Me.lblPgName.Text = DEFINE.G_strPgName            'ページ名
            Me.lblCampany.Text = DEFINE.G_strCampany            '会社名

            'ラベルセット
            Me.lblURL.Text = " " & DEFINE.G_sttHomePage         'URL
            Me.lblVersion.Text = "Ver" & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Build  'ソフトウエアバージョン

            'データバージョン
            Me.lblDataVersion.Text = "Ver" & DEFINE.G_strDataVersion

            'メール
            Me.lblMailAddress.Text = Library.GetM_SYSTEM("MailAddress")

            ' The window caption comes from the system table entry keyed OMS1S04caption.
            Me.Text = Library.GetM_SYSTEM("OMS1S04caption")

        Catch ex As Exception

            ' Errors are passed up to the constructor's handler, which reports them and ends the
            ' program.
            Throw ex
            '呼び出し元でエラー処理

        Finally
        End Try

    End Sub

#Region "ボタンコントロール"

    ''' <summary>
    ''' ボタンコントロール制御情報
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetBtnCtrl()

        Dim arCtrl As ArrayList = Nothing
        Dim clsComLib As CComLib = Nothing
        Dim objIComp As System.Collections.IComparer = Nothing

        clsComLib = Nothing

        Try
            clsComLib = New CComLib
            ' Every button on the form is collected through CComLib, and the array is sized to
            ' match, so each found button gets one slot.
            arCtrl = clsComLib.GetCtrl(Me, CComLib.ENUM_CTRL_TYPE.CTRL_BTN)

            '配列数Set
            ReDim m_btnCtrl(arCtrl.Count - 1)

            For j As Integer = 0 To m_btnCtrl.Length - 1
                'コントロール取り出し
                m_btnCtrl(j) = New Button
                'ビューポートからコントロール取り出し
                m_btnCtrl(j) = CType(arCtrl(j), Button)
            Next

            'タブインデックス順にソート
            objIComp = New CTabindexCompare(0)
            ' The buttons are sorted with CTabindexCompare, which the comment above describes as
            ' tab-index order. This sorted position is what SetBtnImage and btnClick use to match
            ' buttons with display entries and actions.
            Array.Sort(m_btnCtrl, objIComp)

            'ボタンコントロールのイベントセット
            For j As Integer = 0 To m_btnCtrl.Length - 1
                ' Every button gets the same handler, which tells the buttons apart by their
                ' sorted index.
                AddHandler m_btnCtrl(j).Click, AddressOf btnClick
            Next

            'ボタン画像設定
            SetBtnImage()

        Catch ex As Exception
            Throw ex
        Finally
            If Not arCtrl Is Nothing Then
                arCtrl = Nothing
            End If

            If Not objIComp Is Nothing Then
                objIComp = Nothing
            End If

            If Not clsComLib Is Nothing Then
                clsComLib = Nothing
            End If

        End Try

    End Sub

    ''' <summary>
    ''' ボタン画像イメージ
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetBtnImage()

        Dim strDispName As String = String.Empty
        Dim arTitle As ArrayList = Nothing

        Dim int_Cnt As Integer

        arTitle = Nothing

        Try
            'ボタン情報取得
            arTitle = m_clsDispInfo.GetBtn("frmOMS1S04")

            'ボタン制御情報設定
            For int_Cnt = 0 To arTitle.Count - 1
                'Button情報設定
                If int_Cnt = 0 Then
                    ' The first entry creates a one-slot array, and each later entry grows it by
                    ' one with Preserve, so after three entries the array holds three records in
                    ' list order.
                    ReDim m_recBtnCtrl(int_Cnt)
                Else
                    ReDim Preserve m_recBtnCtrl(int_Cnt)
                End If


                'ボタンビュー項目No. ⇒ strNum へ変換
                m_recBtnCtrl(int_Cnt).strNum = CType(arTitle(int_Cnt), CDefCom.REC_BTN).strNum


                m_recBtnCtrl(int_Cnt).strImageName = String.Empty
                m_recBtnCtrl(int_Cnt).strDispName = CType(arTitle(int_Cnt), CDefCom.REC_BTN).strDispName
                ' Entry i is paired with the i-th sorted button. The list must not hold more
                ' entries than the form has buttons, or this index fails and the error reaches the
                ' constructor.
                m_recBtnCtrl(int_Cnt).strBtnName = Me.m_btnCtrl(int_Cnt).Name
                m_recBtnCtrl(int_Cnt).intBtnIdx = int_Cnt
                ' The image fields stay empty (-1 and an empty name), and only the display name is
                ' applied to the button below.
                m_recBtnCtrl(int_Cnt).intImageIdx = -1

            Next

            'ボタンコントロール ラベル設定
            For int_Cnt = 0 To m_recBtnCtrl.Length - 1
                ' Button i's caption becomes the display name of entry i.
                m_btnCtrl(int_Cnt).Text = m_recBtnCtrl(int_Cnt).strDispName
            Next


        Catch ex As Exception
            Throw ex
        End Try

    End Sub

#End Region

#Region "ラベルコントロール"

    ''' <summary>
    ''' ラベルコントロール制御情報
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetLabel()

        Dim strDispName As String = String.Empty
        Dim arTitle As ArrayList = Nothing

        Dim int_Cnt As Integer

        arTitle = Nothing

        Try
            'ラベル情報取得
            arTitle = m_clsDispInfo.GetLbl("frmOMS1S04", "ラベル")

            'ラベルコントロール ラベル設定
            For int_Cnt = 0 To arTitle.Count - 1

                'ラベルビュー項目No. ⇒ strNum へ変換
                strDispName = CType(arTitle(int_Cnt), CDefCom.REC_LBL).strDispName
                ' Each label entry is routed by its code string. Codes other than 500 to 505 are
                ' ignored, and if a code appears twice, the later entry's text wins.
                Select Case CType(arTitle(int_Cnt), CDefCom.REC_LBL).strNum

                    Case "500"
                        lblTitleVersion.Text = strDispName

                    Case "501"
                        Label4.Text = strDispName

                    Case "502"
                        Label5.Text = strDispName

                    Case "503"
                        Label6.Text = strDispName

                    Case "504"
                        Label8.Text = strDispName

                    Case "505"
                        lblTitleDataVersion.Text = strDispName

                End Select
            Next

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

#End Region

    ''' <summary>
    ''' リンク文字列をクリック
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub lblURL_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblURL.LinkClicked

        Dim psi As New ProcessStartInfo
        Dim proc As New Process
        Dim iResult As Boolean

        With psi
            ' The homepage string itself is the file name, so the shell opens it with the default
            ' browser (elsewhere the system's opener); the leading space added to lblURL.Text is
            ' for display only.
            .FileName = DEFINE.G_sttHomePage
            .CreateNoWindow = False
            .WindowStyle = System.Diagnostics.ProcessWindowStyle.Normal
        End With
        UseSystemOpener(psi)

        proc.StartInfo = psi
        ' A browser that cannot be started is reported like the other screens' start errors,
        ' rather than reaching the unhandled-error handler, which ends the program.
        Try
            iResult = proc.Start()
        Catch ex As Exception
            ' The form stays open after the error is shown and logged.
            MessageBox.Show(ex.Message, "OMS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try

    End Sub


#Region "イベントメソッド"

    ''' <summary>
    ''' ボタンコントロールのイベント処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnClick(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim intCnt As Integer

        Try
            ' IndexOf returns the sender's position in the sorted array, or -1 if it is not there,
            ' which matches no case.
            intCnt = Array.IndexOf(m_btnCtrl, sender)

            Select Case intCnt
                ' Only the first button in sorted order has an action: it closes the form, which
                ' raises FormClosing.
                Case 0
                    '戻る
                    Me.Close()
            End Select

        Catch ex As Exception
            MessageBox.Show(ex.Message, "OMS", MessageBoxButtons.OK, MessageBoxIcon.Error)

            'エラーログ出力 2021/09/21
            Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod().Name, ex)

        End Try

    End Sub

    ''' <summary>
    ''' 画面を閉じる時の処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmOMS1S04_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        Try
            ' Clears the shared reference to this form held in CDefCom so that it no longer points
            ' at a closing form.
            CDefCom.p_frmOMS1S04 = Nothing

        Catch ex As Exception
            MessageBox.Show(ex.Message, "OMS", MessageBoxButtons.OK, MessageBoxIcon.Error)

            'エラーログ出力 2021/09/21
            Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod().Name, ex)

        End Try

    End Sub

#End Region

End Class
