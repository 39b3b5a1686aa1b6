' Builds the form's startup state: the constructor lays out the designer controls, applies a
' Chinese font when one of the two Chinese language modes is active, fetches the shared
' CDisplayInfo instance, loads the icon, and then runs InitInstance. InitInstance hides the menu,
' fixes the tab header size, and calls SetImage, SetBtnCtrl (which ends in SetBtnImage) and
' SetLabel, each of which reads records keyed by the form name "frmOMS1S03" and a record number
' from m_clsDispInfo. It then attaches text-change and validation handlers to every ctlNumberBox.
' Each helper logs and rethrows, so any setup failure reaches the constructor, which closes the
' database connection, shows the message and ends the application.
Option Explicit On

Imports System.IO                       'ファイル操作関連のクラスを提供する名前空間
Imports System.Drawing.Printing
Imports Microsoft.VisualBasic
Imports System.Drawing.Drawing2D

Partial Public Class frmOMS1S03
    Inherits BaseForm

#Region "定数"
    Private m_strFldFil As String = String.Empty
    ''' <summary>
    ''' Backs the read-only Cancel property and starts as False; nothing in this file changes it.
    ''' </summary>
    Private m_bCancel As Boolean = False
    ''' <summary>
    ''' Starts as True and is set True again at the top of the constructor, marking that
    ''' initialization is under way.
    ''' </summary>
    Private m_bInit As Boolean = True
#End Region

#Region "変数"

    ''' <summary>
    ''' Set once in the constructor before InitInstance runs; SetImage, SetLabel and SetBtnImage all
    ''' read from it, so it must not be Nothing when they are called.
    ''' </summary>
    Private m_clsDispInfo As CDisplayInfo               '表示情報（条件・場所）クラス

#End Region

#Region "プロパティ"
    ''' <summary>
    ''' Write-only, so callers can store a value in m_intBtnKbn but cannot read it back through this
    ''' property.
    ''' </summary>
    Public WriteOnly Property BtnKbn() As Integer
        Set(ByVal Value As Integer)
            m_intBtnKbn = Value
        End Set
    End Property

    ''' <summary>
    ''' Write-only in the same way, storing into m_intTabKbn.
    ''' </summary>
    Public WriteOnly Property TabKbn() As Integer
        Set(ByVal Value As Integer)
            m_intTabKbn = Value
        End Set
    End Property

    ''' <summary>
    ''' Exposes m_bCancel to the caller, for example after the form has closed.
    ''' </summary>
    Public ReadOnly Property Cancel() As Boolean
        Get
            Return m_bCancel
        End Get
    End Property
#End Region

#Region "コンストラクタ"
    ''' <summary>
    ''' The order of steps matters: InitializeComponent must create the controls before the font is
    ''' changed, and m_clsDispInfo must be assigned before InitInstance, because every setup helper
    ''' reads from it.
    ''' </summary>
    Public Sub New()
        Dim ComLib As CComLib = Nothing

        Try
            '初期処理中の印刷プレビュー完了通知を無視する
            m_bInit = True

            'フォームを初期化する
            Call InitializeComponent()

            '表示言語設定：中国簡体字
            '11/06/21 追加
            If (SharedValues.Language_Mode = SharedValues.LANGUAGE.Chinese_Hantai _
            OrElse SharedValues.Language_Mode = SharedValues.LANGUAGE.Chinese_Kantai) Then
                ' The font is replaced only for the traditional and simplified Chinese modes;
                ' every other language keeps the designer fonts.
                ComLib = New CComLib            'クラス初期化
                ' The OS check picks the face: SimHei on Windows XP, SimSun-ExtB on any other OS
                ' value.
                If SharedValues.OSVersion = SharedValues.OS.WindowsXP Then
                    ComLib.SetFontName(Me, "SimHei")
                Else
                    ComLib.SetFontName(Me, "SimSun-ExtB")
                End If

            End If

            ' GetInstance returns the shared display-information object instead of building a new
            ' one, so captions and images come from the same source as the program's other
            ' screens.
            m_clsDispInfo = CDisplayInfo.GetInstance

            'アイコン画像の設定
            If System.IO.File.Exists(IO.Path.Combine(SharedValues.ImageFilePath, "OM.ico")) Then
                Me.Icon = New System.Drawing.Icon(IO.Path.Combine(SharedValues.ImageFilePath, "OM.ico"))
            End If

            ApplicationEnd = False

            Call InitInstance()
        Catch Exp As Exception
            'エラー内容の表示
            CloseDBConnection()
            ' Reached for failures in this constructor and for anything rethrown by InitInstance
            ' or its helpers; after logging, End stops the whole process, so a half-initialized
            ' form is never returned to the caller.
            MessageBox.Show(Exp.Message, "OMS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Call OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, Exp)
            End
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' 初期設定処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitInstance()
        Dim ComLib As CComLib = Nothing
        Dim arrCtrlList As ArrayList = Nothing
        Dim intIdx As Integer

        Try
            '各種ボタンを非表示にする
            Me.MenuStrip.Visible = False

            'タブコントロールの設定
            TabControl1.SizeMode = TabSizeMode.Fixed
            ' A fixed 140 by 20 pixel header gives the four tabs equal width whatever captions
            ' SetLabel later assigns to them.
            TabControl1.ItemSize = New Size(140, 20)

            '画像の設定
            Call SetImage()

            'ボタンに機能を設定する
            Call SetBtnCtrl()

            'ラベルの設定
            Call SetLabel()

            'NumberTextBoxのチェック
            ComLib = New CComLib
            ' GetAllCtrl is given the whole form, so the handlers below are attached to number
            ' boxes wherever they sit, including those on tab pages and inside group boxes.
            arrCtrlList = ComLib.GetAllCtrl(Me)
            For intIdx = 0 To arrCtrlList.Count - 1
                ' The exact type comparison means only controls whose runtime type is ctlNumberBox
                ' itself are wired; a class derived from ctlNumberBox would not match.
                If CType(arrCtrlList(intIdx), Control).GetType() Is GetType(ctlNumberBox) Then 'ctlNumberBox
                    AddHandler CType(arrCtrlList(intIdx), ctlNumberBox).TextChanged, AddressOf textNum_TextChanged
                    AddHandler CType(arrCtrlList(intIdx), ctlNumberBox).Validating, AddressOf textNum_Validating
                End If
            Next

        Catch Exp As Exception
            Call OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, Exp)
            ' Rethrown so that the constructor's handler runs its shutdown path.
            Throw Exp
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' ボタンの機能設定処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetBtnCtrl()
        Dim ComLib As CComLib = Nothing
        Dim arrCtrlList As ArrayList = Nothing
        Dim intIdx As Integer
        Dim objCompare As IComparer = Nothing

        Try
            'ボタンにイベントをセットする
            ComLib = New CComLib
            ' Collects the form's buttons; ReDim on the next line sizes m_btnCtrl to the same
            ' count, and a count of zero gives an empty array, so both loops that follow do
            ' nothing.
            arrCtrlList = ComLib.GetCtrl(Me, CComLib.ENUM_CTRL_TYPE.CTRL_BTN)
            ReDim m_btnCtrl(arrCtrlList.Count - 1)
            For intIdx = 0 To m_btnCtrl.Length - 1
                m_btnCtrl(intIdx) = New Button
                m_btnCtrl(intIdx) = CType(arrCtrlList(intIdx), Button)
            Next

            'タブオーダーをソートキーにソートする
            objCompare = New CTabindexCompare(0)
            ' After sorting, position i in m_btnCtrl is the button that SetBtnImage pairs with the
            ' i-th button record, so tab order decides which caption each button receives.
            Array.Sort(m_btnCtrl, objCompare)

            'ボタンにイベントをセットする
            For intIdx = 0 To m_btnCtrl.Length - 1
                ' Every button shares the single btnClick handler, so that handler receives clicks
                ' from all of them.
                AddHandler m_btnCtrl(intIdx).Click, AddressOf btnClick
            Next

            '各ボタン画像設定
            Call SetBtnImage()

        Catch Exp As Exception
            Call OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, Exp)
            Throw Exp
        Finally
            ' The Finally block releases the local references whether or not setup succeeded.
            If arrCtrlList IsNot Nothing Then
                arrCtrlList = Nothing
            End If
            If objCompare IsNot Nothing Then
                objCompare = Nothing
            End If
            If ComLib IsNot Nothing Then
                ComLib = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Builds one m_recBtnCtrl entry per button record, pairing record i with sorted button i, and
    ''' then copies each record's display name onto its button; it depends on SetBtnCtrl having
    ''' already filled and sorted m_btnCtrl.
    ''' </summary>
    Private Sub SetBtnImage()
        Dim strBtnText As String = String.Empty
        Dim arrBtn As ArrayList = Nothing
        Dim intIdx As Integer

        Try
            ' The records come back in the order the display information supplies them, and that
            ' order is matched index by index against the sorted buttons.
            arrBtn = m_clsDispInfo.GetBtn("frmOMS1S03")
            For intIdx = 0 To arrBtn.Count - 1
                ' The array grows by one element per record: ReDim at index 0 discards any earlier
                ' contents, and ReDim Preserve keeps the earlier entries, so three records give
                ' lengths 1, 2 and 3.
                If intIdx = 0 Then
                    ReDim m_recBtnCtrl(intIdx)
                Else
                    ReDim Preserve m_recBtnCtrl(intIdx)
                End If
                With m_recBtnCtrl(intIdx)
                    .strNum = CType(arrBtn(intIdx), CDefCom.REC_BTN).strNum
                    .strImageName = String.Empty
                    .strDispName = CType(arrBtn(intIdx), CDefCom.REC_BTN).strDispName
                    ' If there are more button records than buttons, this index goes past the end
                    ' of m_btnCtrl; the resulting exception is logged and rethrown.
                    .strBtnName = m_btnCtrl(intIdx).Name
                    .intBtnIdx = intIdx
                    ' No image is assigned here: the image name is left empty and -1 marks the
                    ' absence of an image index.
                    .intImageIdx = -1
                End With
            Next

            ' Captions are applied in a second pass, after the whole record array is built, using
            ' the same index for record and button.
            For intIdx = 0 To m_recBtnCtrl.Length - 1
                m_btnCtrl(intIdx).Text = m_recBtnCtrl(intIdx).strDispName
            Next

        Catch ex As Exception
            Call OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        Finally

        End Try
    End Sub

#End Region

#Region "ラベル設定処理"

    ''' <summary>
    ''' 画面の画像を設定します
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetImage()
        Dim arrImage As ArrayList = Nothing

        Try
            'ファイル名を取得する。
            arrImage = m_clsDispInfo.GetImage("frmOMS1S03")

            ' The designer images are disposed before the new ones are assigned, which releases
            ' their resources instead of simply dropping the references.
            PictureBox1.Image.Dispose()
            PictureBox1.Image = Nothing
            PictureBox2.Image.Dispose()
            PictureBox2.Image = Nothing
            PictureBox3.Image.Dispose()
            PictureBox3.Image = Nothing
            PictureBox4.Image.Dispose()
            PictureBox4.Image = Nothing

            For intIdx As Integer = 0 To arrImage.Count - 1
                ' Records with a blank image name are skipped, and so are names whose file does
                ' not exist, which leaves the matching PictureBox empty.
                If CType(arrImage(intIdx), CDefCom.REC_IMG).strImageName.Trim.Equals(String.Empty) = False Then
                    If File.Exists(CType(arrImage(intIdx), CDefCom.REC_IMG).strImageName) Then
                        ' Record numbers "001" to "004" map to PictureBox1 to PictureBox4; any
                        ' other number is ignored.
                        Select Case CType(arrImage(intIdx), CDefCom.REC_IMG).strNum
                            Case "001"
                                ' The picture is loaded through LoadImageCopy rather than assigned
                                ' from the file path directly.
                                PictureBox1.Image = LoadImageCopy(CType(arrImage(intIdx), CDefCom.REC_IMG).strImageName)
                            Case "002"
                                PictureBox2.Image = LoadImageCopy(CType(arrImage(intIdx), CDefCom.REC_IMG).strImageName)
                            Case "003"
                                PictureBox3.Image = LoadImageCopy(CType(arrImage(intIdx), CDefCom.REC_IMG).strImageName)
                            Case "004"
                                PictureBox4.Image = LoadImageCopy(CType(arrImage(intIdx), CDefCom.REC_IMG).strImageName)
                        End Select
                    End If
                End If
            Next

        Catch ex As Exception
            Call OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        Finally

        End Try
    End Sub


    ''' <summary>
    ''' ラベルに文字列を設定します
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetLabel()
        ' Reads three categories of caption records (labels, group boxes, radio buttons) and
        ' routes each record to one control according to its strNum.
        Dim arrLbl As ArrayList = Nothing
        Dim strLblText As String = String.Empty
        Dim intIdx As Integer

        Try
            'ラベル
            arrLbl = m_clsDispInfo.GetLbl("frmOMS1S03", "ラベル")

            ' Numbers with no matching Case are ignored, and if the same number appears twice, the
            ' later record's text wins.
            For intIdx = 0 To arrLbl.Count - 1
                strLblText = CType(arrLbl(intIdx), CDefCom.REC_LBL).strDispName
                Select Case CType(arrLbl(intIdx), CDefCom.REC_LBL).strNum
                    Case "500"
                        Label51.Text = strLblText
                    Case "501"
                        Label2.Text = strLblText
                    Case "502"
                        Label52.Text = strLblText
                    Case "503"
                        Label3.Text = strLblText
                    Case "504"
                        Label56.Text = strLblText
                    Case "505"
                        Label54.Text = strLblText
                    Case "506"
                        Label14.Text = strLblText
                    Case "507"
                        Label53.Text = strLblText
                    Case "508"
                        Label4.Text = strLblText
                    Case "509"
                        lblHensin0.Text = strLblText
                    Case "510"
                        Label5.Text = strLblText
                    Case "514"
                        Label1.Text = strLblText
                    Case "521"
                        Label25.Text = strLblText
                    Case "522"
                        Label24.Text = strLblText
                    Case "523"
                        Label22.Text = strLblText
                    Case "524"
                        Label16.Text = strLblText
                    Case "525"
                        Label21.Text = strLblText
                    Case "526"
                        Label15.Text = strLblText
                    Case "527"
                        Label20.Text = strLblText
                    Case "528"
                        Label19.Text = strLblText
                    Case "529"
                        Label18.Text = strLblText
                    Case "530"
                        Label17.Text = strLblText
                    Case "531"
                        Label13.Text = strLblText
                    Case "532"
                        lblHensin1.Text = strLblText
                    Case "533"
                        Label9.Text = strLblText
                    Case "537"
                        Label23.Text = strLblText
                    Case "544"
                        Label27.Text = strLblText
                    Case "545"
                        Label26.Text = strLblText
                    Case "546"
                        Label39.Text = strLblText
                    Case "547"
                        Label33.Text = strLblText
                    Case "548"
                        Label38.Text = strLblText
                    Case "549"
                        Label32.Text = strLblText
                    Case "550"
                        Label37.Text = strLblText
                    Case "551"
                        Label36.Text = strLblText
                    Case "552"
                        Label35.Text = strLblText
                    Case "553"
                        Label34.Text = strLblText
                    Case "554"
                        Label31.Text = strLblText
                    Case "555"
                        lblHensin2.Text = strLblText
                    Case "556"
                        Label28.Text = strLblText

                    Case "560"
                        Label40.Text = strLblText
                    Case "567"
                        Label42.Text = strLblText
                    Case "568"
                        Label41.Text = strLblText
                    Case "569"
                        Label44.Text = strLblText
                    Case "570"
                        Label43.Text = strLblText
                    Case "572"
                        lblTitle00.Text = strLblText
                    Case "573"
                        lblTitle02.Text = strLblText
                    Case "574"
                        ' Numbers 574 to 577 address the tab pages by position, so the tab control
                        ' needs at least four pages or the index is out of range.
                        TabControl1.TabPages(0).Text = strLblText
                    Case "575"
                        TabControl1.TabPages(1).Text = strLblText
                    Case "576"
                        TabControl1.TabPages(2).Text = strLblText
                    Case "577"
                        TabControl1.TabPages(3).Text = strLblText
                    Case "578"
                        Label7.Text = strLblText
                    Case "579"
                        Label6.Text = strLblText
                    Case "580"
                        Label8.Text = strLblText
                    Case "581"
                        Label10.Text = strLblText
                End Select
            Next

            'グループボックス
            arrLbl = Nothing
            ' The same record number space continues here, but only numbers in the group box
            ' category are looked up, so a label number appearing in this category would simply be
            ' ignored.
            arrLbl = m_clsDispInfo.GetLbl("frmOMS1S03", "グループボックス")

            For intIdx = 0 To arrLbl.Count - 1
                strLblText = CType(arrLbl(intIdx), CDefCom.REC_LBL).strDispName
                Select Case CType(arrLbl(intIdx), CDefCom.REC_LBL).strNum
                    Case "511"
                        grpHensin0.Text = strLblText
                    Case "512"
                        grpRpm.Text = strLblText
                    Case "513"
                        GroupBox2.Text = strLblText
                    Case "534"
                        grpHensin1.Text = strLblText
                    Case "535"
                        GroupBox5.Text = strLblText
                    Case "536"
                        GroupBox3.Text = strLblText
                    Case "557"
                        grpHensin2.Text = strLblText
                    Case "558"
                        GroupBox8.Text = strLblText
                    Case "559"
                        GroupBox6.Text = strLblText
                    Case "571"
                        grpBrand.Text = strLblText
                End Select
            Next

            'ラジオボタン
            arrLbl = Nothing
            ' Radio button captions come in three sets of six (515 to 520, 538 to 543, 561 to
            ' 566), one set for each of the three tabs' Hensin, XY and Mode choices.
            arrLbl = m_clsDispInfo.GetLbl("frmOMS1S03", "ラジオボタン")

            For intIdx = 0 To arrLbl.Count - 1
                strLblText = CType(arrLbl(intIdx), CDefCom.REC_LBL).strDispName
                Select Case CType(arrLbl(intIdx), CDefCom.REC_LBL).strNum
                    Case "515"
                        radHensin00.Text = strLblText
                    Case "516"
                        radHensin01.Text = strLblText
                    Case "517"
                        radXY00.Text = strLblText
                    Case "518"
                        radXY01.Text = strLblText
                    Case "519"
                        radMode01.Text = strLblText
                    Case "520"
                        radMode00.Text = strLblText
                    Case "538"
                        radHensin10.Text = strLblText
                    Case "539"
                        radHensin11.Text = strLblText
                    Case "540"
                        radXY10.Text = strLblText
                    Case "541"
                        radXY11.Text = strLblText
                    Case "542"
                        radMode11.Text = strLblText
                    Case "543"
                        radMode10.Text = strLblText

                    Case "561"
                        radHensin20.Text = strLblText
                    Case "562"
                        radHensin21.Text = strLblText
                    Case "563"
                        radXY20.Text = strLblText
                    Case "564"
                        radXY21.Text = strLblText
                    Case "565"
                        radMode21.Text = strLblText
                    Case "566"
                        radMode20.Text = strLblText
                End Select
            Next

        Catch ex As Exception
            ' Rethrown so that the failure reaches InitInstance and then the constructor's
            ' shutdown path.
            Call OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        Finally

        End Try
    End Sub

#End Region

End Class
