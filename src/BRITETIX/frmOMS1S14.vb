' Builds a settings form whose menu bar is hidden and whose buttons, labels, group boxes, radio
' buttons, tab captions and pictures take their text and images from records in the CDisplayInfo
' singleton, looked up under the key "frmOMS1S14". The constructor picks a font for Chinese modes,
' loads the icon and calls InitInstance, which runs SetImage, SetBtnCtrl (which ends in
' SetBtnImage) and SetLabel, then attaches handlers to every ctlNumberBox. Me_Load then fills
' three text boxes from material combos and places the window at the bottom centre of the working
' area. Errors in the constructor or Load close the database, show a message, log and end the
' process; helper methods log and rethrow.
Option Strict On


Partial Public Class frmOMS1S14
    Inherits BRITETIX.BaseForm

    '----= UI表示関連 =----
    Private m_clsDispInfo As CDisplayInfo                       'コントロールの表示位置管理
    Private m_iTabKbn As Int32 = 0


    ''' <summary>
    ''' The order matters: designer controls must exist before the font is changed, and
    ''' m_clsDispInfo must be set before InitInstance, because the helpers it calls all read from
    ''' it.
    ''' </summary>
    Public Sub New()

        Dim clsCom As CComLib = Nothing

        Try
            ' この呼び出しは、Windows フォーム デザイナで必要です。
            InitializeComponent()

            ' Only the two Chinese language modes change the font; every other mode keeps the
            ' designer font.
            If SharedValues.Language_Mode = SharedValues.LANGUAGE.Chinese_Hantai OrElse SharedValues.Language_Mode = SharedValues.LANGUAGE.Chinese_Kantai Then
                clsCom = New CComLib()
                'フォント設定を行う
                If SharedValues.OSVersion = SharedValues.OS.WindowsXP Then
                    ' On Windows XP SimHei is applied; any other OS version gets SimSun-ExtB.
                    clsCom.SetFontName(Me, "SimHei")
                Else
                    clsCom.SetFontName(Me, "SimSun-ExtB")
                End If

            End If


            m_clsDispInfo = CDisplayInfo.GetInstance                        'UI表示情報取得

            'Icon設定'
            If System.IO.File.Exists(System.IO.Path.Combine(SharedValues.ImageFilePath, "OM.ico")) Then
                ' The icon is only replaced when OM.ico exists under the image path; otherwise the
                ' designer icon stays and no error is raised.
                Me.Icon = New System.Drawing.Icon(System.IO.Path.Combine(SharedValues.ImageFilePath, "OM.ico"))
            End If


            ' The end flag is cleared before initialisation, so this form starts in the not-ending
            ' state.
            ApplicationEnd = False                                          'アプリケーション終了フラグ 

            InitInstance()                                                  'フォームの初期化

        Catch ex As Exception
            ' Any failure during construction is fatal: the database connection is closed, the
            ' message is shown and logged, and End then stops the whole application instead of
            ' returning a half-built form.
            Library.CloseDBConnection()
            MessageBox.Show(ex.Message, "OMS", Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Error)

            Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            End

        Finally


        End Try
    End Sub

    'フォームの初期化
    Private Sub InitInstance()
        Dim clsCom As CComLib = Nothing
        Dim al As ArrayList = Nothing
        Dim i As Int32
        Try
            ' The menu strip is hidden, so only the buttons on the form act as commands.
            menuStrip.Visible = False                                       'メニューバー非表示

            ' Fixed sizing with a 140x20 item size gives every tab the same header width, whatever
            ' length the captions loaded later in SetLabel have.
            TabControl1.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
            TabControl1.ItemSize = New System.Drawing.Size(140, 20)

            ' SetImage runs before the buttons and labels; SetBtnCtrl must finish its sort before
            ' SetBtnImage, which it calls itself, pairs records with buttons.
            SetImage()                                                      'イメージ設定
            SetBtnCtrl()                                                    'ボタン初期化
            SetLabel()                                                      'ラベル設定

            clsCom = New CComLib()
            ' GetAllCtrl returns the form's controls as an ArrayList, and the loop below checks
            ' each entry's runtime type.
            al = clsCom.GetAllCtrl(Me)

            'テキストボックスのイベントを設定する
            For i = 0 To al.Count - 1
                ' The check compares exact types, so a control of a class derived from
                ' ctlNumberBox gets no handlers here.
                If CType(al(i), Windows.Forms.Control).GetType() Is GetType(ctlNumberBox) Then
                    ' Each number box gets both a TextChanged and a Validating handler;
                    ' InitInstance runs once from the constructor, so each handler is attached
                    ' once.
                    AddHandler CType(al(i), BRITETIX.ctlNumberBox).TextChanged, AddressOf textNum_TextChanged
                    AddHandler CType(al(i), BRITETIX.ctlNumberBox).Validating, AddressOf textNum_Validating
                End If
            Next
        Catch ex As Exception

            Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex

        Finally

        End Try
    End Sub
    ''' <summary>
    ''' ボタンのイベントを設定する
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetBtnCtrl()
        Dim alControls As ArrayList = Nothing
        Dim clsCom As CComLib = Nothing
        Dim iCtrlIdx As Int32
        Dim clsIcompare As IComparer = Nothing

        Try
            clsCom = New CComLib()
            'ボタンコントロールを取得
            alControls = clsCom.GetCtrl(Me, CComLib.ENUM_CTRL_TYPE.CTRL_BTN)
            ' The array is sized to the number of buttons found; with zero buttons ReDim with an
            ' upper bound of -1 yields an empty array and both loops below do nothing.
            ReDim m_btnCtrl(alControls.Count - 1)
            For iCtrlIdx = 0 To m_btnCtrl.Length - 1
                m_btnCtrl(iCtrlIdx) = New Button()
                m_btnCtrl(iCtrlIdx) = CType(alControls(iCtrlIdx), Button)
            Next

            ' After sorting by tab index, position n in m_btnCtrl is the button with the n-th
            ' lowest tab index, and that position is what SetBtnImage uses to match display
            ' records.
            clsIcompare = New CTabindexCompare(0)
            'タブインデックスでソートする
            Array.Sort(m_btnCtrl, clsIcompare)

            For iCtrlIdx = 0 To m_btnCtrl.Length - 1
                ' Every button shares the single btnClick handler, so the handler has to tell
                ' buttons apart through its sender.
                AddHandler m_btnCtrl(iCtrlIdx).Click, AddressOf btnClick        'イベントの追加
            Next

            ' Called only after the sort, because it pairs record n with button n.
            SetBtnImage()

        Catch ex As Exception
            Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        Finally
            ' The local references are dropped in every case, while m_btnCtrl keeps the sorted
            ' buttons for later use.
            If alControls Is Nothing = False Then alControls = Nothing
            If clsIcompare Is Nothing = False Then clsIcompare = Nothing
            If clsCom Is Nothing = False Then clsCom = Nothing
        End Try

    End Sub
    ''' <summary>
    ''' ボタンの名前の設定を行う
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetBtnImage()
        Dim al As ArrayList
        Dim iCtrlIdx As Int32
        Dim strName As String = System.String.Empty

        'ボタンコントロールの情報を取得する
        '-----------------------------------
        al = Nothing

        Try

            'レジスト情報からUI情報を取得する
            al = m_clsDispInfo.GetBtn("frmOMS1S14")


            ' The number of records from GetBtn must not exceed the number of buttons, because
            ' record n is written into m_btnCtrl(n); for example, four records with three buttons
            ' fail at index 3 and the exception is logged and rethrown.
            For iCtrlIdx = 0 To al.Count - 1

                If iCtrlIdx = 0 Then
                    ' The first record creates a one-element array and each later one grows it by
                    ' one with Preserve; for three records the final array has indexes 0 to 2.
                    ReDim m_recBtnCtrl(iCtrlIdx)
                Else
                    ReDim Preserve m_recBtnCtrl(iCtrlIdx)           '１レコードの領域確保
                End If

                With m_recBtnCtrl(iCtrlIdx)
                    .strNum = CType(al(iCtrlIdx), CDefCom.REC_BTN).strNum
                    .strImageName = System.String.Empty
                    .strDispName = CType(al(iCtrlIdx), CDefCom.REC_BTN).strDispName
                    ' The button name and index come from the sorted button array, not from the
                    ' record, so record order and tab order must agree.
                    .strBtnName = m_btnCtrl(iCtrlIdx).Name
                    .intBtnIdx = iCtrlIdx
                    ' No image is assigned to buttons here: the image name stays empty and the
                    ' image index is -1.
                    .intImageIdx = -1
                End With

            Next

            ' Only buttons that have a record get a caption; any extra buttons keep their designer
            ' text.
            For iCtrlIdx = 0 To m_recBtnCtrl.Length - 1
                m_btnCtrl(iCtrlIdx).Text = m_recBtnCtrl(iCtrlIdx).strDispName
            Next


        Catch ex As Exception
            Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex

        Finally


        End Try

    End Sub
    'イメージの設定
    Private Sub SetImage()

        Dim al As ArrayList = Nothing
        Dim iCtrlIdx As Int32
        Try

            'イメージ(PictureBox)情報を取得する
            '-----------------------------------
            'レジスト情報からＵＩ情報を取得する
            al = m_clsDispInfo.GetImage("frmOMS1S14")

            ' The current images are disposed first, then cleared, so a slot without a matching
            ' record below stays empty rather than keeping the designer picture.
            PictureBox1.Image.Dispose()
            PictureBox1.Image = Nothing
            PictureBox2.Image.Dispose()
            PictureBox2.Image = Nothing
            PictureBox3.Image.Dispose()
            PictureBox3.Image = Nothing
            PictureBox4.Image.Dispose()
            PictureBox4.Image = Nothing

            For iCtrlIdx = 0 To al.Count - 1
                ' Blank names, paths that do not exist and numbers other than 001 to 004 are
                ' skipped without error.
                If CType(al(iCtrlIdx), CDefCom.REC_IMG).strImageName.Trim.Equals(System.String.Empty) = False Then
                    If System.IO.File.Exists(CType(al(iCtrlIdx), CDefCom.REC_IMG).strImageName) = True Then
                        ' The record number is matched as an exact string, so "1" or " 001" would
                        ' not select PictureBox1.
                        Select Case CType(al(iCtrlIdx), CDefCom.REC_IMG).strNum
                            Case "001"
                                '見出し
                                PictureBox1.Image = LoadImageCopy(CType(al(iCtrlIdx), CDefCom.REC_IMG).strImageName)
                            Case "002"
                                '機械情報
                                PictureBox2.Image = LoadImageCopy(CType(al(iCtrlIdx), CDefCom.REC_IMG).strImageName)
                            Case "003"
                                PictureBox3.Image = LoadImageCopy(CType(al(iCtrlIdx), CDefCom.REC_IMG).strImageName)
                            Case "004"
                                'その他
                                PictureBox4.Image = LoadImageCopy(CType(al(iCtrlIdx), CDefCom.REC_IMG).strImageName)
                        End Select
                    End If
                End If
            Next

        Catch ex As Exception
            Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex

        End Try
    End Sub

    'ラベルの設定を行う
    Private Sub SetLabel()

        Dim al As ArrayList = Nothing
        Dim recLbl As CDefCom.REC_LBL
        Dim iCtrlIdx As Int32
        Dim strLblName As String

        strLblName = String.Empty
        al = Nothing
        Try

            'レジスト情報をラベル種類ごとに取得
            '--------------------------------------------------------------------

            'ラベル
            '------------------------------------------------------------------
            al = m_clsDispInfo.GetLbl("frmOMS1S14", "ラベル")
            ' Each category is fetched separately by its category name, and in every category an
            ' unknown number is ignored without error.
            For iCtrlIdx = 0 To al.Count - 1
                recLbl = CType(al(iCtrlIdx), CDefCom.REC_LBL)
                strLblName = recLbl.strDispName
                recLbl = CType(al(iCtrlIdx), CDefCom.REC_LBL)
                ' Numbers are matched as exact strings; several values in the 500 to 581 range
                ' belong to the group box and radio button categories below, not to this one.
                Select Case recLbl.strNum
                    Case "500"
                        Me.Label51.Text = strLblName
                    Case "501"
                        Label2.Text = strLblName
                    Case "502"
                        Me.Label52.Text = strLblName
                    Case "503"
                        Me.Label3.Text = strLblName
                    Case "504"
                        Me.Label56.Text = strLblName
                    Case "505"
                        Me.Label54.Text = strLblName
                    Case "506"
                        Label14.Text = strLblName
                    Case "507"
                        Me.Label53.Text = strLblName
                    Case "508"
                        Me.Label4.Text = strLblName
                    Case "509"
                        lblHensin0.Text = strLblName
                    Case "510"
                        Label5.Text = strLblName
                    Case "514"
                        Label1.Text = strLblName
                    Case "521"
                        Label25.Text = strLblName
                    Case "522"
                        Me.Label24.Text = strLblName
                    Case "523"
                        Label22.Text = strLblName
                    Case "524"
                        Label16.Text = strLblName
                    Case "525"
                        Label21.Text = strLblName
                    Case "526"
                        Label15.Text = strLblName
                    Case "527"
                        Label20.Text = strLblName
                    Case "528"
                        Label19.Text = strLblName
                    Case "529"
                        Label18.Text = strLblName
                    Case "530"
                        Label17.Text = strLblName
                    Case "531"
                        Label13.Text = strLblName
                    Case "532"
                        lblHensin1.Text = strLblName
                    Case "533"
                        Label9.Text = strLblName
                    Case "537"
                        Label23.Text = strLblName
                    Case "544"
                        Label27.Text = strLblName
                    Case "545"
                        Label26.Text = strLblName
                    Case "546"
                        Label39.Text = strLblName
                    Case "547"
                        Label33.Text = strLblName
                    Case "548"
                        Label38.Text = strLblName
                    Case "549"
                        Label32.Text = strLblName
                    Case "550"
                        Label37.Text = strLblName
                    Case "551"
                        Label36.Text = strLblName
                    Case "552"
                        Label35.Text = strLblName
                    Case "553"
                        Label34.Text = strLblName
                    Case "554"
                        Label31.Text = strLblName
                    Case "555"
                        lblHensin2.Text = strLblName
                    Case "556"
                        Label28.Text = strLblName
                    Case "560"
                        Label40.Text = strLblName
                    Case "567"
                        Label42.Text = strLblName
                    Case "568"
                        Label41.Text = strLblName
                    Case "569"
                        Label44.Text = strLblName
                    Case "570"
                        Label43.Text = strLblName
                    Case "572"
                        lblTitle00.Text = strLblName
                    Case "573"
                        lblTitle02.Text = strLblName
                    Case "574"
                        ' Codes 574 to 577 set the captions of tab pages 0 to 3 by position, so
                        ' the tab control must have at least that many pages when these codes are
                        ' present.
                        TabControl1.TabPages(0).Text = strLblName
                    Case "575"
                        TabControl1.TabPages(1).Text = strLblName
                    Case "576"
                        TabControl1.TabPages(2).Text = strLblName
                    Case "577"
                        TabControl1.TabPages(3).Text = strLblName
                    Case "578"
                        Label7.Text = strLblName
                    Case "579"
                        Label6.Text = strLblName
                    Case "580"
                        Label8.Text = strLblName
                    Case "581"
                        Label10.Text = strLblName


                End Select
            Next
            '-------------------------------------------------------------------------

            'グループボックス
            '------------------------------------------------------------------
            al = Nothing
            ' The same record type is reused for group box captions, keyed by its own set of
            ' numbers.
            al = m_clsDispInfo.GetLbl("frmOMS1S14", "グループボックス")
            For iCtrlIdx = 0 To al.Count - 1
                recLbl = CType(al(iCtrlIdx), CDefCom.REC_LBL)
                strLblName = recLbl.strDispName
                recLbl = CType(al(iCtrlIdx), CDefCom.REC_LBL)
                Select Case recLbl.strNum
                    Case "511"
                        grpHensin0.Text = strLblName
                    Case "512"
                        grpRpm.Text = strLblName
                    Case "513"
                        GroupBox2.Text = strLblName
                    Case "534"
                        grpHensin1.Text = strLblName
                    Case "535"
                        GroupBox5.Text = strLblName
                    Case "536"
                        GroupBox3.Text = strLblName
                    Case "557"
                        grpHensin2.Text = strLblName
                    Case "558"
                        GroupBox8.Text = strLblName
                    Case "559"
                        GroupBox6.Text = strLblName
                    Case "571"
                        grpBrand.Text = strLblName

                End Select
            Next
            '-------------------------------------------------------------------------

            'ラジオボタン
            '------------------------------------------------------------------
            al = Nothing
            ' Radio button captions use the third set of numbers; for example, record "517" sets
            ' radXY00.
            al = m_clsDispInfo.GetLbl("frmOMS1S14", "ラジオボタン")
            For iCtrlIdx = 0 To al.Count - 1
                recLbl = CType(al(iCtrlIdx), CDefCom.REC_LBL)
                strLblName = recLbl.strDispName
                recLbl = CType(al(iCtrlIdx), CDefCom.REC_LBL)
                Select Case recLbl.strNum
                    Case "515"
                        radHensin00.Text = strLblName
                    Case "516"
                        radHensin01.Text = strLblName
                    Case "517"
                        radXY00.Text = strLblName
                    Case "518"
                        radXY01.Text = strLblName
                    Case "519"
                        radMode01.Text = strLblName
                    Case "520"
                        radMode00.Text = strLblName
                    Case "538"
                        radHensin10.Text = strLblName
                    Case "539"
                        radHensin11.Text = strLblName
                    Case "540"
                        radXY10.Text = strLblName
                    Case "541"
                        radXY11.Text = strLblName
                    Case "542"
                        radMode11.Text = strLblName
                    Case "543"
                        radMode10.Text = strLblName
                    Case "561"
                        radHensin20.Text = strLblName
                    Case "562"
                        radHensin21.Text = strLblName
                    Case "563"
                        radXY20.Text = strLblName
                    Case "564"
                        radXY21.Text = strLblName
                    Case "565"
                        radMode21.Text = strLblName
                    Case "566"
                        radMode20.Text = strLblName


                End Select
            Next
            '-------------------------------------------------------------------------

        Catch ex As Exception

            ' Helper errors are logged under this method's name and then passed up, so they end in
            ' the constructor's handler and stop the application.
            Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex

        Finally

        End Try

    End Sub


    Private Sub Me_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim BottomY, CenterX As Integer
        Dim Height, Width As Integer

        Try

            '▲▲▲　初期表示処理　▲▲▲

            'Sample_SelectNoの初期値設定

            TextP(0).Text = cboMaterial(0).Value
            TextP(1).Text = cboMaterial(1).Value
            TextP(2).Text = cboMaterial(2).Value

            'SecretNoの画面項目初期値(表示用)を設定

            optXY0(0).Checked = True

            '▲▲▲　ここまで　▲▲▲
            '画面をスタート位置にセットする
            '------------------------------------------------------------------------
            'ワークエリアの位置を取得する
            BottomY = Screen.GetWorkingArea(Me).Height
            ' Only the size of the working area is used, not its position, so the form is placed
            ' as if the area started at 0,0.
            CenterX = Screen.GetWorkingArea(Me).Width
            '画面のサイズを取得する
            Height = Me.Size.Height
            ' For example, a 1920x1040 working area and an 800x600 form give X=(1920-800)/2=560
            ' and Y=1040-600=440; with a width of 1921, CInt rounds 560.5 to the even value 560.
            Width = Me.Size.Width
            '画面のスタート位置をセットする
            Me.SetDesktopLocation(CInt((CenterX - Width) / 2), BottomY - Height)
            '------------------------------------------------------------------------

        Catch ex As Exception
            ' A failure during Load is handled like one in the constructor: the connection is
            ' closed, the message is shown and logged, and the application ends.
            Library.CloseDBConnection()
            MessageBox.Show(ex.Message, "OMS", Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Error)

            Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            End

        End Try
    End Sub
End Class
