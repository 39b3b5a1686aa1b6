' Works out the moment of inertia of a workpiece on four tabs (solid cylinder, hollow cylinder,
' rectangular block, direct entry), optionally divides it by the squared reduction ratio, and
' passes it on through shared calculation state. Start-up loads captions, buttons and number-box
' handlers. Shown then restores the inputs saved in the CCalcData singleton or loads defaults, and
' m_bInit keeps events from blanking the result until Shown ends. Calculate runs GetInertiaValue,
' and OK runs SetInertiaInfo to save every tab and then closes. After start-up, changing the axis,
' mode, material or tab blanks the result; these changes and any number-box edit re-enable
' Calculate and disable OK.
Imports System.ComponentModel

''' <summary>
''' Each tab owns its own inputs, but all four tabs write their result to the one label lblInertia0.
''' That is why any tab switch or axis, mode or material change after start-up blanks it.
''' </summary>
Public Class frmOMS1S13
    Inherits BaseForm

    'Control 格納配列
    Private m_btnCtrl() As Button

    '初期処理中フラグ
    Private m_bInit As Boolean = False

    ''' <summary>
    ''' ボタン情報
    ''' </summary>
    ''' <remarks></remarks>
    Private m_recBtnCtrl() As CDefCom.REC_BTN = Nothing

    '確認画面表示フラグ
    Private m_bMessage As Boolean = False

    'タブ区分
    Private m_iTabKbn As Integer = 0


    '作業イナーシャ値
    Private m_decInertia As Decimal = 0

#Region "新規作成処理"

    ''' <summary>
    ''' コンストラクタ処理
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        Dim clsLib As CComLib = Nothing

        ' m_bInit is True from the first step, so events raised while controls are built and later
        ' restored in Shown do not blank the result; Shown's Finally clears the flag.
        Try
            '処理中フラグを設定する。
            m_bInit = True

            '初期処理
            InitializeComponent()

            '中国語の場合
            If SharedValues.Language_Mode = SharedValues.LANGUAGE.Chinese_Hantai _
                Or SharedValues.Language_Mode = SharedValues.LANGUAGE.Chinese_Kantai Then
                ' Both Chinese modes replace the font across the whole form through CComLib:
                ' Windows XP gets SimHei and every other system gets SimSun-ExtB.
                clsLib = New CComLib()
                If SharedValues.OSVersion = SharedValues.OS.WindowsXP Then
                    clsLib.SetFontName(Me, "SimHei")
                Else
                    clsLib.SetFontName(Me, "SimSun-ExtB")
                End If
            End If

            'インスタンス取得
            m_clsDispInfo = CDisplayInfo.GetInstance()

            'アイコン設定
            If IO.File.Exists(IO.Path.Combine(SharedValues.ImageFilePath, "OM.ico")) = True Then
                ' The icon is replaced only when OM.ico exists in the image folder; otherwise the
                ' form keeps the icon it already has.
                Me.Icon = New System.Drawing.Icon(IO.Path.Combine(SharedValues.ImageFilePath, "OM.ico"))
            End If
            ApplicationEnd = False

            ' InitInstance needs m_clsDispInfo, fetched just above, for every caption and button
            ' text it loads.
            InitInstance()
        Catch ex As Exception
            ' Any start-up failure is fatal: the database connection is closed, the message is
            ' shown and logged, and End stops the whole application instead of leaving a
            ' half-built form.
            Call Library.CloseDBConnection()
            MessageBox.Show(ex.Message, "OMS", _
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
            Call Library.OutErrorLog(System.Reflection.MethodInfo.GetCurrentMethod().Name, ex)
            End
        Finally

        End Try

    End Sub

    ''' <summary>
    ''' 初期処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitInstance()

        Dim clsLib As CComLib = Nothing
        Dim recCtrl As ArrayList = Nothing

        Dim iCnt As Integer

        Try
            ' With TabSizeMode.Fixed every tab header keeps 140 by 20 pixels, whatever the length
            ' of the caption SetLabel later writes into it.
            MenuStrip.Visible = False
            Me.TabControl1.SizeMode = TabSizeMode.Fixed
            Me.TabControl1.ItemSize = New Size(140, 20)

            'イメージ設定
            Call SetImage()

            'ボタン設定
            Call SetBtnCtrl()

            'ラベル設定
            Call SetLabel()


            'テキスト入力制御追加
            clsLib = New CComLib()
            ' Only controls whose exact type is ctlNumberBox get the Validating and TextChanged
            ' handlers, so a subclass of ctlNumberBox would be passed over. FormClosing removes
            ' the same handlers with the same test.
            recCtrl = clsLib.GetAllCtrl(Me)

            For iCnt = 0 To recCtrl.Count - 1
                If CType(recCtrl(iCnt), Control).GetType() Is GetType(ctlNumberBox) Then
                    AddHandler CType(recCtrl(iCnt), ctlNumberBox).Validating, AddressOf textNum_Validating
                    AddHandler CType(recCtrl(iCnt), ctlNumberBox).TextChanged, AddressOf textNum_TextChanged
                End If
            Next

        Catch ex As Exception
            Call Library.OutErrorLog(System.Reflection.MethodInfo.GetCurrentMethod().Name, ex)
            ' Errors are logged and rethrown so that the constructor's handler ends the
            ' application.
            Throw ex
        Finally

        End Try

    End Sub

#End Region

#Region "初期処理"
    ''' <summary>
    ''' ボタンコントロール設定処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetBtnCtrl()

        Dim recCtrlBtn As ArrayList = Nothing
        Dim clsLib As CComLib = Nothing
        Dim btnSort As IComparer = Nothing
        Dim iCnt As Integer

        Try

            ''ボタン情報検索

            clsLib = New CComLib()
            ' The form's buttons are copied into m_btnCtrl and sorted with CTabindexCompare. The
            ' resulting positions are what btnClick reads as 0 for calculate, 1 for OK and 2 for
            ' cancel, so changing that order changes which action each button runs.
            recCtrlBtn = clsLib.GetCtrl(Me, CComLib.ENUM_CTRL_TYPE.CTRL_BTN)

            ' With no buttons, the array is sized to -1, which gives an empty array, and both
            ' loops below do nothing.
            ReDim m_btnCtrl(recCtrlBtn.Count - 1)

            For iCnt = 0 To m_btnCtrl.Length - 1
                m_btnCtrl(iCnt) = New Button
                m_btnCtrl(iCnt) = CType(recCtrlBtn(iCnt), Button)
            Next

            btnSort = New CTabindexCompare(0)
            Array.Sort(m_btnCtrl, btnSort)
            For iCnt = 0 To m_btnCtrl.Length - 1
                ' All buttons share btnClick, which tells them apart by their position in the
                ' sorted array, not by name.
                AddHandler m_btnCtrl(iCnt).Click, AddressOf btnClick
            Next

            ' SetBtnImage must run after the sort, since it pairs display record i with
            ' m_btnCtrl(i).
            SetBtnImage()

        Catch ex As Exception
            Call Library.OutErrorLog(System.Reflection.MethodInfo.GetCurrentMethod().Name, ex)
            Throw (ex)
        Finally
            If recCtrlBtn IsNot Nothing Then
                recCtrlBtn = Nothing
            End If

            If btnSort IsNot Nothing Then
                btnSort = Nothing
            End If

            If clsLib IsNot Nothing Then
                clsLib = Nothing
            End If
        End Try

    End Sub

    ''' <summary>
    ''' ボタンイメージ設定処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetBtnImage()

        Dim recDispBtnInfo As ArrayList
        Dim iCnt As Integer
        Dim strImageFile As String = String.Empty

        recDispBtnInfo = Nothing

        Try

            ' Button records are looked up under the key frmOMS1S03.
            recDispBtnInfo = m_clsDispInfo.GetBtn("frmOMS1S03")

            For iCnt = 0 To recDispBtnInfo.Count - 1
                ' The record array grows one slot per display record. Each slot pairs the record's
                ' number and display text with the button at the same sorted position, so there
                ' must be at least as many buttons as button records.
                If iCnt = 0 Then
                    ReDim m_recBtnCtrl(iCnt)
                Else
                    ReDim Preserve m_recBtnCtrl(iCnt)
                End If

                With m_recBtnCtrl(iCnt)
                    .strNum = CType(recDispBtnInfo(iCnt), CDefCom.REC_BTN).strNum
                    .strImageName = String.Empty
                    .strDispName = CType(recDispBtnInfo(iCnt), CDefCom.REC_BTN).strDispName
                    .strBtnName = m_btnCtrl(iCnt).Name
                    .intBtnIdx = iCnt
                    .intImageIdx = -1
                End With
            Next

            ' Only as many buttons as there are records get a caption; any extra button keeps the
            ' text it already had.
            For iCnt = 0 To m_recBtnCtrl.Length - 1
                m_btnCtrl(iCnt).Text = m_recBtnCtrl(iCnt).strDispName
            Next

        Catch ex As Exception
            Call Library.OutErrorLog(System.Reflection.MethodInfo.GetCurrentMethod().Name, ex)
            Throw (ex)
        Finally

        End Try

    End Sub


    ''' <summary>
    ''' フレーム制御処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetImage()
        Dim recDispImageInfo As ArrayList = Nothing
        Dim iCnt As Integer


        Try
            ' Picture records also come from the frmOMS1S03 key. The three current images are
            ' disposed before anything is loaded, so each box must hold an image on entry. A box
            ' whose record is missing, blank or names an absent file stays empty.
            recDispImageInfo = m_clsDispInfo.GetImage("frmOMS1S03")
            PictureBox1.Image.Dispose()
            PictureBox1.Image = Nothing
            PictureBox2.Image.Dispose()
            PictureBox2.Image = Nothing
            PictureBox3.Image.Dispose()
            PictureBox3.Image = Nothing
            For iCnt = 0 To recDispImageInfo.Count - 1

                ' A record is skipped when its path is blank after trimming or the file does not
                ' exist. The number 001, 002 or 003 picks the picture box, and any other number is
                ' ignored.
                If Not CType(recDispImageInfo(iCnt), CDefCom.REC_IMG).strImageName.Trim.Equals(String.Empty) Then
                    If IO.File.Exists(CType(recDispImageInfo(iCnt), CDefCom.REC_IMG).strImageName) Then
                        Select Case CType(recDispImageInfo(iCnt), CDefCom.REC_IMG).strNum
                            Case "001"
                                PictureBox1.Image = LoadImageCopy(CType(recDispImageInfo(iCnt), CDefCom.REC_IMG).strImageName)
                            Case "002"
                                PictureBox2.Image = LoadImageCopy(CType(recDispImageInfo(iCnt), CDefCom.REC_IMG).strImageName)
                            Case "003"
                                PictureBox3.Image = LoadImageCopy(CType(recDispImageInfo(iCnt), CDefCom.REC_IMG).strImageName)
                        End Select
                    End If
                End If
            Next iCnt
        Catch ex As Exception
            Call Library.OutErrorLog(System.Reflection.MethodInfo.GetCurrentMethod().Name, ex)
            Throw (ex)
        Finally

        End Try
    End Sub


    ''' <summary>
    ''' ラベル設定処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetLabel()

        Dim recDispLblInfo As ArrayList
        Dim iCnt As Integer
        Dim strDispName As String = String.Empty

        recDispLblInfo = Nothing

        Try
            'ラベル
            recDispLblInfo = m_clsDispInfo.GetLbl("frmOMS1S13", "ラベル")

            For iCnt = 0 To recDispLblInfo.Count - 1
                strDispName = CType(recDispLblInfo(iCnt), CDefCom.REC_LBL).strDispName
                Select Case CType(recDispLblInfo(iCnt), CDefCom.REC_LBL).strNum
                    Case "500"
                        Me.Label51.Text = strDispName
                    Case "501"
                        Me.Label2.Text = strDispName
                    Case "502"
                        Me.Label52.Text = strDispName
                    Case "503"
                        Me.Label3.Text = strDispName
                    Case "504"
                        Me.Label56.Text = strDispName
                    Case "505"
                        Me.Label54.Text = strDispName
                    Case "506"
                        Me.Label14.Text = strDispName
                    Case "507"
                        Me.Label53.Text = strDispName
                    Case "508"
                        Me.Label4.Text = strDispName

                    Case "517"
                        Me.Label25.Text = strDispName
                    Case "518"
                        Me.Label24.Text = strDispName
                    Case "519"
                        Me.Label22.Text = strDispName
                    Case "520"
                        Me.Label16.Text = strDispName
                    Case "521"
                        Me.Label21.Text = strDispName
                    Case "522"
                        Me.Label15.Text = strDispName
                    Case "523"
                        Me.Label20.Text = strDispName
                    Case "524"
                        Me.Label19.Text = strDispName
                    Case "525"
                        Me.Label18.Text = strDispName
                    Case "526"
                        Me.Label17.Text = strDispName
                    Case "527"
                        Me.Label13.Text = strDispName

                    Case "536"
                        Me.Label27.Text = strDispName
                    Case "537"
                        Me.Label26.Text = strDispName
                    Case "538"
                        Me.Label39.Text = strDispName
                    Case "539"
                        Me.Label33.Text = strDispName
                    Case "540"
                        Me.Label38.Text = strDispName
                    Case "541"
                        Me.Label32.Text = strDispName
                    Case "542"
                        Me.Label37.Text = strDispName
                    Case "543"
                        Me.Label36.Text = strDispName
                    Case "544"
                        Me.Label35.Text = strDispName
                    Case "545"
                        Me.Label34.Text = strDispName
                    Case "546"
                        Me.Label31.Text = strDispName

                    Case "555"
                        Me.Label42.Text = strDispName
                    Case "556"
                        Me.Label41.Text = strDispName
                    Case "557"
                        Me.Label44.Text = strDispName
                    Case "558"
                        Me.Label43.Text = strDispName


                    Case "560"
                        Me.lblTitle00.Text = strDispName
                    Case "561"
                        Me.lblTitle02.Text = strDispName
                    Case "562"
                        ' Numbers 562 to 565 caption the tab pages by position, in the order
                        ' GetInertiaValue uses them: cylinder, hollow cylinder, rectangle, direct
                        ' input.
                        Me.TabControl1.TabPages(0).Text = strDispName
                    Case "563"
                        Me.TabControl1.TabPages(1).Text = strDispName
                    Case "564"
                        Me.TabControl1.TabPages(2).Text = strDispName
                    Case "565"
                        Me.TabControl1.TabPages(3).Text = strDispName

                    Case "566"
                        Me.lblComment.Text = strDispName
                End Select
            Next

            'グループボックス
            recDispLblInfo = Nothing
            ' recDispLblInfo is reused; the list is fetched afresh for the group-box captions.
            recDispLblInfo = m_clsDispInfo.GetLbl("frmOMS1S13", "グループボックス")

            For iCnt = 0 To recDispLblInfo.Count - 1
                strDispName = CType(recDispLblInfo(iCnt), CDefCom.REC_LBL).strDispName
                Select Case CType(recDispLblInfo(iCnt), CDefCom.REC_LBL).strNum
                    Case "511"
                        Me.grpRpm.Text = strDispName
                    Case "512"
                        Me.GroupBox2.Text = strDispName
                    Case "530"
                        Me.GroupBox5.Text = strDispName
                    Case "531"
                        Me.GroupBox3.Text = strDispName
                    Case "549"
                        Me.GroupBox8.Text = strDispName
                    Case "550"
                        Me.GroupBox6.Text = strDispName
                    Case "559"
                        Me.grpBrand.Text = strDispName
                End Select
            Next

            'ラジオボタン
            recDispLblInfo = Nothing
            ' Each shape tab has an axis pair (radXY) and a mode pair (radMode). In every mode
            ' pair, GetInertiaValue treats the 0 button as typing the mass and the 1 button as
            ' deriving it from density.
            recDispLblInfo = m_clsDispInfo.GetLbl("frmOMS1S13", "ラジオボタン")

            For iCnt = 0 To recDispLblInfo.Count - 1
                strDispName = CType(recDispLblInfo(iCnt), CDefCom.REC_LBL).strDispName
                Select Case CType(recDispLblInfo(iCnt), CDefCom.REC_LBL).strNum
                    Case "513"
                        Me.radXY00.Text = strDispName
                    Case "514"
                        Me.radXY01.Text = strDispName
                    Case "515"
                        Me.radMode01.Text = strDispName
                    Case "516"
                        Me.radMode00.Text = strDispName

                    Case "532"
                        Me.radXY10.Text = strDispName
                    Case "533"
                        Me.radXY11.Text = strDispName
                    Case "534"
                        Me.radMode11.Text = strDispName
                    Case "535"
                        Me.radMode10.Text = strDispName

                    Case "551"
                        Me.radXY20.Text = strDispName
                    Case "552"
                        Me.radXY21.Text = strDispName
                    Case "553"
                        Me.radMode21.Text = strDispName
                    Case "554"
                        Me.radMode20.Text = strDispName
                End Select
            Next
        Catch ex As Exception
            Call Library.OutErrorLog(System.Reflection.MethodInfo.GetCurrentMethod().Name, ex)
            Throw (ex)
        Finally

        End Try

    End Sub

    ''' <summary>
    ''' 画面INITIALIZE処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Me_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Load runs before Shown. Each density box is seeded from its material combo's value, and
        ' the cylinder's first axis is checked, which can raise radXY0_CheckedChanged while
        ' m_bInit is still True. Shown may then overwrite all of this with saved or default
        ' values.
        Try
            '寸法計算　材質
            TextP(0).Text = cboMaterial(0).Value
            TextP(1).Text = cboMaterial(1).Value
            TextP(2).Text = cboMaterial(2).Value

            ' モード選択
            optXY0(0).Checked = True

        Catch ex As Exception
            ' As in the constructor, a failure here closes the connection and ends the
            ' application.
            Call Library.CloseDBConnection()
            MessageBox.Show(ex.Message, "OMS", _
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
            Call Library.OutErrorLog(System.Reflection.MethodInfo.GetCurrentMethod().Name, ex)
            End
        End Try
    End Sub


#End Region


#Region "画像表示"
    ''' <summary>
    ''' 画面SHOWN時処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub frmOMS1S13_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim blnInfo As Boolean = False
        Dim clsLib As CCalcData = Nothing
        Dim recBase As ArrayList = Nothing

        Dim iCnt As Integer

        Try
            ' CtrlTab selects the saved tab first, so the tab index is known before any record
            ' restores the shared result label.
            Call CtrlTab()

            clsLib = CCalcData.GetInstance()

            ' The search stops at the first of the four stored lists whose first record has blnSet
            ' on; a list that is Nothing is passed over.
            For iCnt = 0 To 3
                recBase = clsLib.WorkCylinderInfo
                If recBase Is Nothing Then
                Else
                    If CType(recBase(0), CDefCom.REC_CYLINDER).blnSet Then
                        blnInfo = True

                        Exit For
                    End If
                End If

                recBase = clsLib.WorkHollowCylinderInfo
                If recBase Is Nothing Then
                Else
                    If CType(recBase(0), CDefCom.REC_HOLLOW_CYLINDER).blnSet Then
                        blnInfo = True

                        Exit For
                    End If
                End If

                recBase = clsLib.WorkRectanglInfo
                If recBase Is Nothing Then
                Else
                    If CType(recBase(0), CDefCom.REC_RECTANGL).blnSet Then
                        blnInfo = True

                        Exit For
                    End If
                End If

                recBase = clsLib.WorkDirectInputInfo
                If recBase Is Nothing Then
                Else
                    If CType(recBase(0), CDefCom.REC_DIRECT_INPUT).blnSet Then
                        blnInfo = True

                        Exit For
                    End If
                End If
            Next iCnt

            ' DispInertiaInfo reads the first record of all four lists, so it needs every list
            ' filled; SetInertiaInfo saves all four together. With no flagged record,
            ' InitDispInertiaInfo loads zero defaults instead.
            If blnInfo = True Then
                Call DispInertiaInfo()
            Else
                Call InitDispInertiaInfo()
            End If

            'ボタン制御
            Me.btnCalc.Enabled = True
            Me.btnOK.Enabled = False

        Catch ex As Exception
            ' Errors here are shown and logged, but unlike in the constructor the form stays open.
            ' The Finally clears m_bInit in every case; from then on, axis, mode, material and tab
            ' changes blank the result label.
            MessageBox.Show(ex.Message, "OMS", _
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
            Call Library.OutErrorLog(System.Reflection.MethodInfo.GetCurrentMethod().Name, ex)
        Finally
            '初期処理中フラグを解除する。
            m_bInit = False
        End Try

    End Sub

    ''' <summary>
    ''' 部位判定処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CtrlTab()
        Dim clsLib As CCalcData = Nothing

        Try

            clsLib = CCalcData.GetInstance()

            ' WorkInertiaTab holds the tab saved by SetInertiaInfo, and -1 means none was saved,
            ' so tab 0 is used. Moving to another tab raises TabControl1_SelectedIndexChanged,
            ' which also stores the index, but m_bInit stops it from blanking the result.
            m_iTabKbn = clsLib.WorkInertiaTab

            If m_iTabKbn = -1 Then
                m_iTabKbn = 0
                TabControl1.SelectedIndex = 0
            Else
                TabControl1.SelectedIndex = m_iTabKbn
            End If

        Catch ex As Exception
            Call Library.OutErrorLog(System.Reflection.MethodInfo.GetCurrentMethod().Name, ex)
            Throw ex
        Finally
        End Try

    End Sub

    ''' <summary>
    ''' イナーシャ情報の表示処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DispInertiaInfo()

        Dim clsLib As CCalcData = Nothing
        Dim recBase As ArrayList = Nothing

        Try

            ' m_decInertia takes back the last shared value in G_Num(7), so the form holds an
            ' inertia before any new calculation.
            clsLib = CCalcData.GetInstance()

            'イナーシャ参照キーの設定
            m_decInertia = DEFINE.G_Num(7)

            'Cylinder
            recBase = clsLib.WorkCylinderInfo

            ' Axis code 1 checks the first axis button and method code 1 checks the density button
            ' radMode01, the same codes SetInertiaInfo writes; any other value picks the other
            ' button. Changing these Checked states runs the CheckedChanged handlers and so
            ' FrmSet, which sets input states before the texts are filled.
            With CType(recBase(0), CDefCom.REC_CYLINDER)

                '軸
                If .intAxis = 1 Then
                    radXY00.Checked = True
                Else
                    radXY01.Checked = True
                End If

                '算出方法
                If .intMethod = 1 Then
                    radMode01.Checked = True
                Else
                    radMode00.Checked = True
                End If

                Me.TextD10.Text = .strD
                Me.TextL0.Text = .strL
                ' Selecting the saved material index can raise cboMaterial_SelectedValueChanged,
                ' which may overwrite the density with the material's value. The stored density is
                ' written after it, on the next line, so the saved figure wins.
                Me.cboMaterial0.SelectedIndex = .intMaterial
                Me.TextP0.Text = .strDensity
                Me.TextM0.Text = .strMass
                ' Only the record of the saved tab restores the shared result label: tab 0 here,
                ' tabs 1 and 2 below, and tab 3 through the test m_iTabKbn + 2 = 5.
                If m_iTabKbn + 1 = 1 Then
                    Me.lblInertia0.Text = .strInertia
                End If

            End With

            'Hollow_Cylinder
            recBase = clsLib.WorkHollowCylinderInfo

            With CType(recBase(0), CDefCom.REC_HOLLOW_CYLINDER)

                '軸
                If .intAxis = 1 Then
                    radXY10.Checked = True
                Else
                    radXY11.Checked = True
                End If

                '算出方法
                If .intMethod = 1 Then
                    radMode11.Checked = True
                Else
                    radMode10.Checked = True
                End If

                Me.TextD11.Text = .strD1
                Me.TextD2.Text = .strD2
                Me.TextL1.Text = .strL
                Me.cboMaterial1.SelectedIndex = .intMaterial
                Me.TextP1.Text = .strDensity
                Me.TextM1.Text = .strMass
                If m_iTabKbn + 1 = 2 Then
                    Me.lblInertia0.Text = .strInertia
                End If

            End With

            'RECTANGL  
            recBase = clsLib.WorkRectanglInfo

            With CType(recBase(0), CDefCom.REC_RECTANGL)

                '軸
                If .intAxis = 1 Then
                    radXY20.Checked = True
                Else
                    radXY21.Checked = True
                End If

                '算出方法
                If .intMethod = 1 Then
                    radMode21.Checked = True
                Else
                    radMode20.Checked = True
                End If

                Me.TextA0.Text = .strA
                Me.TextB.Text = .strB
                Me.TextC.Text = .strC
                Me.cboMaterial2.SelectedIndex = .intMaterial
                Me.TextP2.Text = .strDensity
                Me.TextM2.Text = .strMass
                If m_iTabKbn + 1 = 3 Then
                    Me.lblInertia0.Text = .strInertia
                End If

            End With

            'Direct
            recBase = clsLib.WorkDirectInputInfo

            ' The direct-input record has no axis, mode or material; only the typed inertia and
            ' mass are restored.
            With CType(recBase(0), CDefCom.REC_DIRECT_INPUT)

                Me.txtWorkInertia.Text = .strInpInertia
                Me.TextM3.Text = .strMass
                If m_iTabKbn + 2 = 5 Then
                    Me.lblInertia0.Text = .strInertia
                End If

            End With

        Catch ex As Exception
            Call Library.OutErrorLog(System.Reflection.MethodInfo.GetCurrentMethod().Name, ex)
            Throw ex
        End Try
    End Sub


    ''' <summary>
    ''' 初期情報設定処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitDispInertiaInfo()
        ' The defaults are the first axis and density mode on each shape tab, zero dimensions and
        ' masses, and an empty result. The density boxes are not set here; the material combos can
        ' refill them.
        Try
            Me.radXY00.Checked = True
            Me.radMode01.Checked = True
            Me.TextD10.Text = "0"
            Me.TextL0.Text = "0"
            ' Setting the index to -1 first makes the move to 0 a real change.
            ' SelectedValueChanged then fires even if item 0 was already selected, and can copy
            ' that material's value into the density box.
            cboMaterial(0).SelectedIndex = -1
            cboMaterial(0).SelectedIndex = 0
            Me.TextM0.Text = "0"
            Me.lblInertia0.Text = String.Empty

            Me.radXY10.Checked = True
            Me.radMode11.Checked = True
            Me.TextD11.Text = "0"
            Me.TextD2.Text = "0"
            Me.TextL1.Text = "0"
            cboMaterial(1).SelectedIndex = -1
            cboMaterial(1).SelectedIndex = 0
            Me.TextM1.Text = "0"
            Me.lblInertia0.Text = String.Empty

            Me.radXY20.Checked = True
            Me.radMode21.Checked = True
            Me.TextA0.Text = "0"
            Me.TextB.Text = "0"
            Me.TextC.Text = "0"
            cboMaterial(2).SelectedIndex = -1
            cboMaterial(2).SelectedIndex = 0
            Me.TextM2.Text = "0"
            Me.lblInertia0.Text = String.Empty

            Me.txtWorkInertia.Text = "0"
            Me.TextM3.Text = "0"
            Me.lblInertia0.Text = String.Empty

        Catch ex As Exception
            Call Library.OutErrorLog(System.Reflection.MethodInfo.GetCurrentMethod().Name, ex)
            Throw ex
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' These index-to-control helpers give the tab-numbered controls an array-like form. An index
    ''' with no case returns Nothing, the function's default value, so any member access on the
    ''' result would then fail.
    ''' </summary>
    Private Function lblInertia(ByVal index As Integer) As Label
        Select Case index
            Case 0
                lblInertia = lblInertia0
        End Select
    End Function

    ''' <summary>
    ''' Indexes 0, 1 and 2 are the cylinder, hollow-cylinder and rectangle tabs, the same numbers
    ''' FrmSet and GetInertiaValue use.
    ''' </summary>
    Private Function cboMaterial(ByVal index As Integer) As ctlComboBox
        Select Case index
            Case 0
                cboMaterial = cboMaterial0
            Case 1
                cboMaterial = cboMaterial1
            Case 2
                cboMaterial = cboMaterial2
        End Select
    End Function

    ''' <summary>
    ''' In every mode pair, index 0 is the typed-mass button and index 1 the density button.
    ''' </summary>
    Private Function opMode0(ByVal index As Integer) As ctlRadioButton
        Select Case index
            Case 0
                opMode0 = radMode00
            Case 1
                opMode0 = radMode01
        End Select
    End Function

    Private Function opMode1(ByVal index As Integer) As ctlRadioButton
        Select Case index
            Case 0
                opMode1 = radMode10
            Case 1
                opMode1 = radMode11
        End Select
    End Function

    Private Function opMode2(ByVal index As Integer) As ctlRadioButton
        Select Case index
            Case 0
                opMode2 = radMode20
            Case 1
                opMode2 = radMode21
        End Select
    End Function

    ''' <summary>
    ''' In every axis pair, index 0 is the axis whose formula leaves out the length (cylinders) or
    ''' uses A and B (rectangle). Index 1 brings the length, or C, into the formula.
    ''' </summary>
    Private Function optXY0(ByVal index As Integer) As ctlRadioButton
        Select Case index
            Case 0
                optXY0 = radXY00
            Case 1
                optXY0 = radXY01
        End Select
    End Function

    Private Function optXY1(ByVal index As Integer) As ctlRadioButton
        Select Case index
            Case 0
                optXY1 = radXY10
            Case 1
                optXY1 = radXY11
        End Select
    End Function

    Private Function optXY2(ByVal index As Integer) As ctlRadioButton
        Select Case index
            Case 0
                optXY2 = radXY20
            Case 1
                optXY2 = radXY21
        End Select
    End Function

    Private Function TextA(ByVal index As Integer) As ctlNumberBox
        Select Case index
            Case 0
                TextA = TextA0
        End Select
    End Function

    Private Function TextD1(ByVal index As Integer) As ctlNumberBox
        Select Case index
            Case 0
                TextD1 = TextD10
            Case 1
                TextD1 = TextD11
        End Select
    End Function

    Private Function TextL(ByVal index As Integer) As ctlNumberBox
        Select Case index
            Case 0
                TextL = TextL0
            Case 1
                TextL = TextL1
        End Select
    End Function

    ''' <summary>
    ''' TextM covers all four tabs, so SetInertiaInfo can read the current tab's mass with
    ''' TextM(m_iTabKbn).
    ''' </summary>
    Private Function TextM(ByVal index As Integer) As ctlNumberBox
        Select Case index
            Case 0
                TextM = TextM0
            Case 1
                TextM = TextM1
            Case 2
                TextM = TextM2
            Case 3
                TextM = TextM3
        End Select
    End Function

    Private Function TextP(ByVal index As Integer) As ctlNumberBox
        Select Case index
            Case 0
                TextP = TextP0
            Case 1
                TextP = TextP1
            Case 2
                TextP = TextP2
        End Select
    End Function

    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        Try
            ' m_iTabKbn always follows the visible tab; SetInertiaInfo saves it, and
            ' DispInertiaInfo uses it to choose which record restores the result. A switch after
            ' start-up blanks the shared result, because it was computed on the previous tab, and
            ' a new calculation is required.
            m_iTabKbn = TabControl1.SelectedIndex
            If m_bInit = False Then
                Me.lblInertia0.Text = String.Empty
            End If
            'ボタン制御
            Me.btnCalc.Enabled = True
            Me.btnOK.Enabled = False

        Catch ex As Exception
            MessageBox.Show(ex.Message, "OMS", _
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
            Call Library.OutErrorLog(System.Reflection.MethodInfo.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' テキストボックスValidating時処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub textNum_Validating(ByVal sender As Object, ByVal e As CancelEventArgs)
        Try
            ' The check is skipped when the box's tab index is above the newly active control's
            ' (focus moving back to an earlier field) and when the active control is btnBack.
            ' Otherwise FindErrorControl judges the box; on False, the box takes the error-focus
            ' colour, p_bValidate is set and e.Cancel keeps focus in the box.
            If CType(sender, Control).TabIndex > Me.ActiveControl.TabIndex Then
                Exit Sub
            End If
            If Not Me.ActiveControl.Name.Equals("btnBack") Then
                'エラーチェック
                If Not FindErrorControl(sender) Then
                    CType(sender, ctlNumberBox).BackColor = CST_COLOR_ERRORFOCUS
                    p_bValidate = True
                    e.Cancel = True
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "OMS", _
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
            Call Library.OutErrorLog(System.Reflection.MethodInfo.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' テキスト変更時処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub textNum_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Any typed change invalidates the last result: Calculate is re-enabled and OK disabled,
        ' so an edited value cannot be accepted with an old figure. The result label itself is
        ' left as it is.
        Try
            'ボタン制御
            Me.btnCalc.Enabled = True
            Me.btnOK.Enabled = False
        Catch ex As Exception
            MessageBox.Show(ex.Message, "OMS", _
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
            Call Library.OutErrorLog(System.Reflection.MethodInfo.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    Private Sub cboMaterial_SelectedValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboMaterial0.SelectedValueChanged, cboMaterial1.SelectedValueChanged, cboMaterial2.SelectedValueChanged

        Dim iIndex As Integer
        ' The sender decides the tab index; anything other than the first two combos is taken as
        ' tab 2.
        If sender Is Me.cboMaterial0 Then
            iIndex = 0
        ElseIf sender Is Me.cboMaterial1 Then
            iIndex = 1
        Else
            iIndex = 2
        End If
        'materialコンボボックスsender
        If Not cboMaterial(iIndex).Text.Equals(p_strZaisitu_Sonota) Then
            If IsNumeric(cboMaterial(iIndex).Value) Then
                TextP(iIndex).Text = cboMaterial(iIndex).Value
            End If
        End If
        '手動時
        FrmSet(iIndex)
        '計算結果を消す
        If m_bInit = False Then
            Me.lblInertia0.Text = String.Empty
        End If
        'ボタン制御
        Me.btnCalc.Enabled = True
    End Sub

    Private Sub radXY0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radXY00.CheckedChanged, radXY01.CheckedChanged
        ' Each click raises this for both buttons of the pair. If neither mode button is checked,
        ' the density button is checked, which runs radMode0_CheckedChanged and so FrmSet;
        ' otherwise FrmSet is called here directly to fit the inputs to the new axis.
        If opMode0(0).Checked = False And opMode0(1).Checked = False Then
            opMode0(1).Checked = True
        Else
            Call FrmSet(0)
        End If

        '計算結果を消す
        If m_bInit = False Then
            Me.lblInertia0.Text = String.Empty
        End If
    End Sub

    Private Sub radXY1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radXY10.CheckedChanged, radXY11.CheckedChanged
        ' Same pattern as the cylinder's axis handler, for the hollow-cylinder tab.
        If opMode1(0).Checked = False And opMode1(1).Checked = False Then
            opMode1(1).Checked = True
        Else
            Call FrmSet(1)
        End If

        '計算結果を消す
        If m_bInit = False Then
            Me.lblInertia0.Text = String.Empty
        End If
    End Sub

    Private Sub radXY2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radXY20.CheckedChanged, radXY21.CheckedChanged
        ' Same pattern for the rectangle tab, where FrmSet also decides whether C is usable.
        If opMode2(0).Checked = False And opMode2(1).Checked = False Then
            opMode2(1).Checked = True
        Else
            Call FrmSet(2)
        End If

        '計算結果を消す
        If m_bInit = False Then
            Me.lblInertia0.Text = String.Empty
        End If
    End Sub

    Private Sub radMode0_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radMode00.CheckedChanged, radMode01.CheckedChanged

        ' A mode change rebuilds the tab's input states through FrmSet, which also disables OK.
        Call FrmSet(0)

        '計算結果を消す
        If m_bInit = False Then
            Me.lblInertia0.Text = String.Empty
        End If
    End Sub


    Private Sub radMode1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radMode10.CheckedChanged, radMode11.CheckedChanged

        Call FrmSet(1)

        '計算結果を消す
        If m_bInit = False Then
            Me.lblInertia0.Text = String.Empty
        End If
    End Sub

    Private Sub radMode2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radMode20.CheckedChanged, radMode21.CheckedChanged

        Call FrmSet(2)

        '計算結果を消す
        If m_bInit = False Then
            Me.lblInertia0.Text = String.Empty
        End If
    End Sub

    ''' <summary>
    ''' Sets which inputs of one shape tab can be used for its axis and mode, then re-enables
    ''' Calculate and disables OK. Tabs 0 and 1 share one pattern; tab 2 has no L box and handles C
    ''' instead. Any other value changes only the buttons.
    ''' </summary>
    Private Sub FrmSet(ByVal aiSelTab As Integer)
        Try


            '選択タブ
            Select Case aiSelTab
                Case 0
                    ' The cylinder needs L for the second axis, whose formula has L²/3, and in
                    ' density mode, where the volume needs L. Only the first axis with a typed
                    ' mass leaves L disabled.
                    If optXY0(1).Checked = True OrElse opMode0(1).Checked = True Then
                        'Ｌ入力　表示
                        TextL(0).Enabled = True

                    Else
                        'Ｌ入力　非表示
                        TextL(0).Enabled = False

                    End If

                    'mass制御
                    TextCtrlReadnly(TextM(0), Not opMode0(0).Checked)

                    '密度
                    Dim bEnabled0 As Boolean = Not opMode0(0).Checked

                    '材質
                    cboMaterial(0).Enabled = bEnabled0

                    ' bEnabled0 is True in density mode. In mass mode the material combo and
                    ' density box are disabled. In density mode both are enabled, and the density
                    ' box goes to TextCtrlReadnly with True for a listed material, whose value
                    ' supplies it, and with False for the p_strZaisitu_Sonota entry.
                    If bEnabled0 = False Then
                        TextP(0).Enabled = bEnabled0
                    Else
                        TextP(0).Enabled = bEnabled0
                        '材質キーを設定す
                        If Not cboMaterial(0).Text.Equals(p_strZaisitu_Sonota) Then
                            '密度非入力
                            TextCtrlReadnly(TextP(0), True)
                        Else
                            TextP(0).Enabled = True
                            '密度入力
                            TextCtrlReadnly(TextP(0), False)
                        End If
                    End If

                    ' When the mass box is disabled and the density text is blank, the density is
                    ' refilled from the material's value, unless the material is the
                    ' p_strZaisitu_Sonota entry.
                    If TextM(0).Enabled = False Then
                        If String.IsNullOrEmpty(TextP(0).Text.Trim) Then
                            If Not cboMaterial(0).Text.Equals(p_strZaisitu_Sonota) Then
                                TextP(0).Text = cboMaterial(0).Value
                            End If
                        End If
                    End If

                Case 1

                    ' Same rule for the hollow cylinder: L is needed for the second axis or in
                    ' density mode.
                    If optXY1(1).Checked = True OrElse opMode1(1).Checked = True Then
                        'Ｌ入力　表示
                        TextL(1).Enabled = True

                    Else
                        'Ｌ入力　非表示
                        TextL(1).Enabled = False

                    End If

                    '密度
                    'mass制御
                    TextCtrlReadnly(TextM(1), Not opMode1(0).Checked)

                    Dim bEnabled1 As Boolean = Not opMode1(0).Checked

                    '材質
                    cboMaterial(1).Enabled = bEnabled1

                    If bEnabled1 = False Then
                        TextP(1).Enabled = bEnabled1
                    Else
                        TextP(1).Enabled = bEnabled1
                        '材質キーを設定す
                        If Not cboMaterial(1).Text.Equals(p_strZaisitu_Sonota) Then
                            '密度非入力
                            TextCtrlReadnly(TextP(1), True)
                        Else
                            '密度入力
                            TextCtrlReadnly(TextP(1), False)
                        End If
                    End If

                    If TextM(1).Enabled = False Then
                        If String.IsNullOrEmpty(TextP(1).Text.Trim) Then
                            If Not cboMaterial(1).Text.Equals(p_strZaisitu_Sonota) Then
                                TextP(1).Text = cboMaterial(1).Value
                            End If
                        End If
                    End If

                ' The rectangle has no separate length box; its C dimension plays that part, and
                ' C's state is set below.
                Case 2
                    'mass制御
                    TextCtrlReadnly(TextM(2), Not opMode2(0).Checked)

                    '密度
                    Dim bEnabled2 As Boolean = Not opMode2(0).Checked

                    '材質
                    cboMaterial(2).Enabled = bEnabled2

                    If bEnabled2 = False Then
                        TextP(2).Enabled = bEnabled2
                    Else
                        TextP(2).Enabled = bEnabled2
                        '材質キーを設定す
                        If Not cboMaterial(2).Text.Equals(p_strZaisitu_Sonota) Then
                            '密度非入力
                            TextCtrlReadnly(TextP(2), True)
                        Else
                            '密度入力
                            TextCtrlReadnly(TextP(2), False)
                        End If
                    End If

                    ' C is disabled only for X-axis with mass mode. GetInertiaValue reads C both for the
                    ' density-mode mass and for the Y-axis inertia.
                    If opMode2(0).Checked AndAlso optXY2(0).Checked Then
                        TextC.Enabled = False
                    Else
                        TextC.Enabled = True
                    End If

                    If TextM(2).Enabled = False Then
                        If String.IsNullOrEmpty(TextP(2).Text.Trim) Then
                            If Not cboMaterial(2).Text.Equals(p_strZaisitu_Sonota) Then
                                TextP(2).Text = cboMaterial(2).Value
                            End If
                        End If
                    End If

            End Select

            'ボタン制御
            Me.btnCalc.Enabled = True
            ' A completed FrmSet call leaves OK disabled, which is how axis, mode and material
            ' changes force a new calculation.
            Me.btnOK.Enabled = False

        Catch ex As Exception
            Call Library.OutErrorLog(System.Reflection.MethodInfo.GetCurrentMethod().Name, ex)
            Throw ex
        End Try
    End Sub



    ''' <summary>
    ''' ボタンクリック処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnClick(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Try
            ' The position of sender in the sorted m_btnCtrl selects the action; a sender not in
            ' the array gives -1, and nothing happens.
            Select Case Array.IndexOf(m_btnCtrl, sender)
                Case 0  '計算
                    ' FindErrorControl(Nothing) checks the inputs as a whole. If it fails, or
                    ' GetInertiaValue rejects the result, the buttons stay as they are, so OK
                    ' remains disabled.
                    If Not FindErrorControl(Nothing) Then
                        Exit Sub
                    End If

                    If Not GetInertiaValue() Then
                        Exit Sub
                    End If

                    'ボタン制御
                    Me.btnCalc.Enabled = False
                    Me.btnOK.Enabled = True

                    Me.btnOK.Focus()

                Case 1 'OK

                    'イナーシャ情報の設定処理
                    Call SetInertiaInfo()

                    m_bMessage = True

                    Me.Close()

                Case 2 'キャンセル
                    ' Cancel asks for confirmation only when a calculated result would be thrown
                    ' away, and No keeps the form open. m_bMessage then stops FormClosing from
                    ' asking a second time.
                    If Me.btnCalc.Enabled = False Then
                        If Library.MsgBox("ERR_R0082", m_clsDispInfo.EndMsgTtl) = DialogResult.No Then
                            Exit Sub
                        End If
                    End If

                    m_bMessage = True
                    ApplicationEnd = False

                    Me.Close()

            End Select

        Catch ex As Exception
            MessageBox.Show(ex.Message, "OMS", _
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
            Call Library.OutErrorLog(System.Reflection.MethodInfo.GetCurrentMethod().Name, ex)
        Finally

        End Try

    End Sub

    ''' <summary>
    ''' イナーシャ値設定処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Function GetInertiaValue() As Boolean

        ' Computes the current tab's inertia from its inputs. The raw value goes to G_Num(7), a
        ' derived or typed mass to G_decWorkMass, the scaled and ratio-adjusted figure to
        ' m_decInertia, and the rounded text to the result label. Returns False, with the inputs
        ' behind the figure coloured, when a derived mass or the inertia is out of range.
        Dim dWorkAngle As Double

        'clsLib | CCalc インスタンス
        Dim clsLib As CCalc = Nothing
        Dim clsData As CCalcData = Nothing

        Dim recDir As ArrayList = Nothing


        Dim dblDiameter As Double
        Dim dblDiameter1 As Double
        Dim dblDiameter2 As Double
        Dim dblWork As Double
        Dim decReductionRatio As Decimal
        Dim blnRtn As Boolean

        Dim dblWorkMass As Double
        Dim dblWorkInertia As Double
        Dim dblWorkLength As Double
        Dim dblWorkDens As Double

        Dim dblWorkHoriz As Double
        Dim dblWorkVert As Double

        Try

            blnRtn = False

            clsLib = New CCalc

            ' Inputs of the current tab that are not already in the error colour go back to normal
            ' first, so an earlier mass or inertia mark does not linger.
            Call InitTextColor()

            Select Case Me.TabControl1.SelectedIndex
                Case 0

                    ' Dimensions are divided by 1000 and the density multiplied by 1000 before
                    ' use. Val reads the leading number of the text and gives 0 for a blank box.
                    dblDiameter = Val(Me.TextD1(0).Text) / 1000
                    If optXY0(0).Checked Then

                        ' Mass mode takes the typed mass as it is. Density mode computes mass =
                        ' π·ρ·L·D²/4 and writes it back to the mass box rounded to 2 places.
                        ' Example: D 100, L 50 and density 7.85 give 0.1, 0.05 and 7850, so mass =
                        ' π×7850×0.05×0.01/4 ≈ 3.083, and the box shows 3.08.
                        If opMode0(0).Checked Then
                            dblWorkMass = Val(Me.TextM(0).Text)
                            DEFINE.G_decWorkMass = dblWorkMass
                        Else
                            dblWorkDens = Val(Me.TextP(0).Text) * 1000
                            dblWorkLength = Val(Me.TextL(0).Text) / 1000

                            dblWorkMass = DEFINE.G_PI * dblWorkDens * dblWorkLength * dblDiameter ^ 2 / 4
                            DEFINE.G_decWorkMass = dblWorkMass

                            ' A mass above 99999.99 after rounding is refused. The message is
                            ' shown, the inputs that formed the mass are marked, and the mass and
                            ' result are blanked; the jump to NOT_CALC skips setting blnRtn, so
                            ' False is returned.
                            If clsLib.CalcRound(dblWorkMass, 2) > 99999.99 Then
                                '警告メッセージ
                                Call Library.MsgBox("ERR_R0086", ProgramNm)
                                Call ErrMassColor()
                                Me.TextM(0).Text = String.Empty
                                Me.lblInertia(0).Text = String.Empty
                                GoTo NOT_CALC
                            Else
                                Me.TextM(0).Text = clsLib.CalcRound(dblWorkMass, 2).ToString
                            End If
                        End If

                        ' First-axis cylinder inertia is m·D²/8. The unrounded example mass 3.0827
                        ' with D 0.1 gives 0.0038534 in G_Num(7), and ×10000 gives 38.534 in
                        ' m_decInertia. The rounded mass in the box plays no part.
                        dblWorkInertia = dblWorkMass * dblDiameter ^ 2 / 8
                        DEFINE.G_Num(7) = dblWorkInertia
                        m_decInertia = CDec(DEFINE.G_Num(7)) * 10000
                    Else
                        ' For the second axis L is read before the mode test, because the inertia
                        ' formula needs it even when the mass is typed.
                        dblWorkLength = Val(Me.TextL(0).Text) / 1000
                        If opMode0(0).Checked Then
                            dblWorkMass = Val(Me.TextM(0).Text)
                            DEFINE.G_decWorkMass = dblWorkMass
                        Else
                            dblWorkDens = Val(Me.TextP(0).Text) * 1000
                            dblWorkMass = DEFINE.G_PI * dblWorkDens * dblWorkLength * dblDiameter ^ 2 / 4
                            DEFINE.G_decWorkMass = dblWorkMass

                            If clsLib.CalcRound(dblWorkMass, 2) > 99999.99 Then
                                '警告メッセージ 
                                Call Library.MsgBox("ERR_R0086", ProgramNm)
                                Call ErrMassColor()
                                Me.TextM(0).Text = String.Empty
                                Me.lblInertia(0).Text = String.Empty
                                GoTo NOT_CALC
                            Else
                                Me.TextM(0).Text = clsLib.CalcRound(dblWorkMass, 2).ToString
                            End If
                        End If

                        ' Second-axis cylinder inertia is m·(D²/4 + L²/3)/4. For the same
                        ' cylinder: 0.0025 + 0.000833 = 0.003333; times 3.0827 and divided by 4
                        ' this gives 0.0025689, so m_decInertia becomes 25.689.
                        dblWorkInertia = dblWorkMass * (dblDiameter ^ 2 / 4 + dblWorkLength ^ 2 / 3) / 4
                        DEFINE.G_Num(7) = dblWorkInertia
                        m_decInertia = CDec(DEFINE.G_Num(7)) * 10000
                    End If

                Case 1

                    ' D1 and D2 are the two diameters. The mass uses the absolute difference of
                    ' their squares, so either may be the larger.
                    dblDiameter1 = Val(Me.TextD1(1).Text) / 1000
                    dblDiameter2 = Val(Me.TextD2.Text) / 1000

                    If optXY1(0).Checked Then

                        If opMode1(0).Checked Then
                            dblWorkMass = Val(Me.TextM(1).Text)
                            DEFINE.G_decWorkMass = dblWorkMass
                        Else
                            dblWorkDens = Val(Me.TextP(1).Text) * 1000
                            dblWorkLength = Val(Me.TextL(1).Text) / 1000
                            ' Example: D1 100, D2 60, L 50 and density 7.85 give |0.01 − 0.0036| =
                            ' 0.0064 and mass = π×7850×0.05×0.0064/4 ≈ 1.973.
                            dblWorkMass = DEFINE.G_PI * dblWorkDens * dblWorkLength * Math.Abs(dblDiameter1 ^ 2 - dblDiameter2 ^ 2) / 4
                            DEFINE.G_decWorkMass = dblWorkMass

                            If clsLib.CalcRound(dblWorkMass, 2) > 99999.99 Then
                                '警告メッセージ
                                Call Library.MsgBox("ERR_R0086", ProgramNm)
                                Call ErrMassColor()
                                Me.TextM(1).Text = String.Empty
                                Me.lblInertia(0).Text = String.Empty
                                GoTo NOT_CALC
                            Else
                                Me.TextM(1).Text = clsLib.CalcRound(dblWorkMass, 2).ToString
                            End If
                        End If

                        ' First-axis hollow inertia is m·(D1² + D2²)/8. For the example:
                        ' 1.973×0.0136/8 ≈ 0.0033539, so m_decInertia ≈ 33.539.
                        dblWorkInertia = dblWorkMass * (dblDiameter1 ^ 2 + dblDiameter2 ^ 2) / 8
                        DEFINE.G_Num(7) = dblWorkInertia
                        m_decInertia = CDec(DEFINE.G_Num(7)) * 10000
                    Else
                        dblWorkLength = Val(Me.TextL(1).Text) / 1000
                        If opMode1(0).Checked Then
                            dblWorkMass = Val(Me.TextM(1).Text)
                            DEFINE.G_decWorkMass = dblWorkMass
                        Else
                            dblWorkDens = Val(Me.TextP(1).Text) * 1000
                            dblWorkMass = DEFINE.G_PI * dblWorkDens * dblWorkLength _
                                    * Math.Abs(dblDiameter1 ^ 2 - dblDiameter2 ^ 2) / 4
                            DEFINE.G_decWorkMass = dblWorkMass
                            If clsLib.CalcRound(dblWorkMass, 2) > 99999.99 Then
                                '警告メッセージ
                                Call Library.MsgBox("ERR_R0086", ProgramNm)
                                Call ErrMassColor()
                                Me.TextM(1).Text = String.Empty
                                Me.lblInertia(0).Text = String.Empty
                                GoTo NOT_CALC
                            Else
                                Me.TextM(1).Text = clsLib.CalcRound(dblWorkMass, 2).ToString
                            End If
                        End If

                        ' Second-axis hollow inertia is m·((D1² + D2²)/4 + L²/3)/4, the
                        ' solid-cylinder form with both diameters summed.
                        dblWorkInertia = dblWorkMass *
                                ((dblDiameter1 ^ 2 + dblDiameter2 ^ 2) / 4 + dblWorkLength ^ 2 / 3) / 4
                        DEFINE.G_Num(7) = dblWorkInertia
                        m_decInertia = CDec(DEFINE.G_Num(7)) * 10000
                    End If

                Case 2

                    ' B is used on both axes. A is used only on the first axis and C only on the
                    ' second, except in density mode, where all three form the volume A·B·C.
                    dblWorkVert = Val(Me.TextB.Text) / 1000
                    If optXY2(0).Checked Then
                        dblWorkHoriz = Val(Me.TextA(0).Text) / 1000

                        If opMode2(0).Checked Then
                            dblWorkMass = Val(Me.TextM(2).Text)
                            DEFINE.G_decWorkMass = dblWorkMass
                        Else
                            dblWorkDens = Val(Me.TextP(2).Text) * 1000
                            dblWorkLength = Val(Me.TextC.Text) / 1000
                            ' Example: A 100, B 50, C 20 and density 7.85 give mass =
                            ' 7850×0.1×0.05×0.02 = 0.785.
                            dblWorkMass = dblWorkDens * dblWorkHoriz * dblWorkVert * dblWorkLength
                            DEFINE.G_decWorkMass = dblWorkMass

                            If clsLib.CalcRound(dblWorkMass, 2) > 99999.99 Then
                                '警告メッセージ
                                Call Library.MsgBox("ERR_R0086", ProgramNm)
                                Call ErrMassColor()
                                Me.TextM(2).Text = String.Empty
                                Me.lblInertia(0).Text = String.Empty
                                GoTo NOT_CALC
                            Else
                                Me.TextM(2).Text = clsLib.CalcRound(dblWorkMass, 2).ToString
                            End If
                        End If

                        ' First-axis block inertia is m·(A² + B²)/12. For the example:
                        ' 0.785×0.0125/12 ≈ 0.00081771, so m_decInertia ≈ 8.177.
                        dblWorkInertia = dblWorkMass * (dblWorkHoriz ^ 2 + dblWorkVert ^ 2) / 12
                        DEFINE.G_Num(7) = dblWorkInertia
                        m_decInertia = CDec(DEFINE.G_Num(7)) * 10000
                    Else
                        dblWorkLength = Val(Me.TextC.Text) / 1000
                        If opMode2(0).Checked Then
                            dblWorkMass = Val(Me.TextM(2).Text)
                            DEFINE.G_decWorkMass = dblWorkMass
                        Else
                            dblWorkDens = Val(Me.TextP(2).Text) * 1000
                            dblWorkHoriz = Val(Me.TextA(0).Text) / 1000
                            dblWorkMass = dblWorkDens * dblWorkHoriz * dblWorkVert * dblWorkLength
                            DEFINE.G_decWorkMass = dblWorkMass

                            If clsLib.CalcRound(dblWorkMass, 2) > 99999.99 Then
                                '警告メッセージ
                                Call Library.MsgBox("ERR_R0086", ProgramNm)
                                Call ErrMassColor()
                                Me.TextM(2).Text = String.Empty
                                Me.lblInertia(0).Text = String.Empty
                                GoTo NOT_CALC
                            Else
                                Me.TextM(2).Text = clsLib.CalcRound(dblWorkMass, 2).ToString
                            End If
                        End If

                        ' Second-axis block inertia is m·(B² + C²)/12. For the same block:
                        ' 0.785×0.0029/12 ≈ 0.00018971, so about 1.897.
                        dblWorkInertia = dblWorkMass * (dblWorkVert ^ 2 + dblWorkLength ^ 2) / 12
                        DEFINE.G_Num(7) = dblWorkInertia
                        m_decInertia = CDec(DEFINE.G_Num(7)) * 10000
                    End If

                ' The typed inertia is taken as it stands, with no ×10000 and no mass calculation.
                ' CDec throws on text that is not a number, and the exception is logged and
                ' rethrown to btnClick, which shows it.
                Case 3
                    '直接入力
                    DEFINE.G_Num(7) = CDec(txtWorkInertia.Text)
                    m_decInertia = DEFINE.G_Num(7)

            End Select

            ' When G_Option(0) is non-zero, the inertia is divided by the square of the reduction
            ' ratio in the first TransMechInfo record and rounded to 3 places; 38.534 with a ratio
            ' of 10 becomes about 0.385. A missing list, a blank ratio or a ratio of 0 sets
            ' m_decInertia to Nothing, which for a Decimal is 0, so the label shows 0.000.
            If DEFINE.G_Option(0) <> 0 Then
                clsData = CCalcData.GetInstance()
                recDir = clsData.TransMechInfo
                If recDir Is Nothing Then
                    decReductionRatio = 0
                Else
                    If String.IsNullOrEmpty(CType(recDir(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio) _
                            OrElse CType(CType(recDir(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio, Single) = 0 Then
                        decReductionRatio = 0
                    Else
                        decReductionRatio = CType(recDir(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio
                    End If
                End If
                If decReductionRatio = 0 Then
                    m_decInertia = Nothing
                Else
                    m_decInertia = clsLib.CalcRound(CDec(m_decInertia / decReductionRatio ^ 2), 3)
                End If
            End If

            ' Any figure above 999999999.999 is refused, its inputs are marked, and False is
            ' returned. Otherwise the label shows the value rounded to 3 places with at least one
            ' integer digit, for example 0.385 or 38.534.
            If m_decInertia > 999999999.999 Then
                '警告メッセージ '　計算された入力値は大きすぎます
                Call Library.MsgBox("ERR_R0086", ProgramNm)
                Call ErrInertiaColor()
                Me.lblInertia(0).Text = String.Empty
                GoTo NOT_CALC
            Else
                Me.lblInertia(0).Text = CDbl(Math.Round(m_decInertia, 3)).ToString("########0.000")
            End If

            blnRtn = True

' NOT_CALC lies inside the Try, so each jump to it skips blnRtn = True and returns False without
' throwing.
NOT_CALC:

        Catch ex As Exception
            Call Library.OutErrorLog(System.Reflection.MethodInfo.GetCurrentMethod().Name, ex)
            ' Unexpected errors are logged and rethrown; btnClick shows them and leaves the
            ' buttons as they were.
            Throw ex
        End Try

        Return blnRtn

    End Function

    ''' <summary>
    ''' イナーシャ情報の設定処理
    ''' </summary>
    ''' <remarks>
    ''' The reverse of DispInertiaInfo: the inputs of all four tabs go to the work lists of
    ''' CCalcData, the calculated tab to WorkInertiaTab, and the per-piece inertia (10^-4 kg·m²,
    ''' before and after the reduction ratio) and the work mass to the DEFINE work values that
    ''' frmJALNOTIA1M06 shows and Common2.ReCalcWorkOtherMoment refers again.
    ''' </remarks>
    Private Sub SetInertiaInfo()
        Dim clsLib As CCalcData = Nothing
        Dim recCylinder(0) As CDefCom.REC_CYLINDER
        Dim recHollow(0) As CDefCom.REC_HOLLOW_CYLINDER
        Dim recRectangl(0) As CDefCom.REC_RECTANGL
        Dim recDirect(0) As CDefCom.REC_DIRECT_INPUT

        Try
            clsLib = CCalcData.GetInstance()

            ' Axis and method are stored as 1 for the first axis and the density button, and 2
            ' otherwise, which DispInertiaInfo decodes. The inputs of every tab are saved, but
            ' only the current tab's record receives the result text.
            recCylinder(0) = New CDefCom.REC_CYLINDER(True)
            With recCylinder(0)
                .intAxis = If(radXY00.Checked, 1, 2)
                .intMethod = If(radMode01.Checked, 1, 2)
                .strD = Me.TextD10.Text
                .strL = Me.TextL0.Text
                .intMaterial = Me.cboMaterial0.SelectedIndex
                .strDensity = Me.TextP0.Text
                .strMass = Me.TextM0.Text
                If m_iTabKbn = 0 Then .strInertia = Me.lblInertia0.Text
            End With

            recHollow(0) = New CDefCom.REC_HOLLOW_CYLINDER(True)
            With recHollow(0)
                .intAxis = If(radXY10.Checked, 1, 2)
                .intMethod = If(radMode11.Checked, 1, 2)
                .strD1 = Me.TextD11.Text
                .strD2 = Me.TextD2.Text
                .strL = Me.TextL1.Text
                .intMaterial = Me.cboMaterial1.SelectedIndex
                .strDensity = Me.TextP1.Text
                .strMass = Me.TextM1.Text
                If m_iTabKbn = 1 Then .strInertia = Me.lblInertia0.Text
            End With

            recRectangl(0) = New CDefCom.REC_RECTANGL(True)
            With recRectangl(0)
                .intAxis = If(radXY20.Checked, 1, 2)
                .intMethod = If(radMode21.Checked, 1, 2)
                .strA = Me.TextA0.Text
                .strB = Me.TextB.Text
                .strC = Me.TextC.Text
                .intMaterial = Me.cboMaterial2.SelectedIndex
                .strDensity = Me.TextP2.Text
                .strMass = Me.TextM2.Text
                If m_iTabKbn = 2 Then .strInertia = Me.lblInertia0.Text
            End With

            recDirect(0) = New CDefCom.REC_DIRECT_INPUT(True)
            With recDirect(0)
                .strInpInertia = Me.txtWorkInertia.Text
                .strMass = Me.TextM3.Text
                If m_iTabKbn = 3 Then .strInertia = Me.lblInertia0.Text
            End With

            ' Each list is cleared first, so that the Add loads the one-entry array whole.
            clsLib.WorkInitCylinderInfo()
            clsLib.WorkAddCylinderInfo(0, recCylinder)
            clsLib.WorkInitHollowCylinderInfo()
            clsLib.WorkAddHollowCylinderInfo(0, recHollow)
            clsLib.WorkInitRectanglInfo()
            clsLib.WorkAddRectanglInfo(0, recRectangl)
            clsLib.WorkInitDirectInputInfo()
            clsLib.WorkAddDirectInputInfo(0, recDirect)
            ' The current tab is saved so that CtrlTab reopens it and DispInertiaInfo knows which
            ' record holds the result.
            clsLib.WorkInertiaTab = m_iTabKbn

            ' GetInertiaValue left the tab's inertia in G_Num(7), in kg·m² on tabs 0 to 2 and in
            ' 10^-4 kg·m² on the direct-input tab, and the mass in G_decWorkMass on tabs 0 to 2.
            If m_iTabKbn = 3 Then
                DEFINE.G_decPieceWorkInertia = CDec(DEFINE.G_Num(7))
                DEFINE.G_decWorkMass = CDec(Val(Me.TextM3.Text))
            Else
                DEFINE.G_decPieceWorkInertia = CDec(DEFINE.G_Num(7)) * 10000
            End If
            DEFINE.G_decPieceWorkInertiaDisp = m_decInertia
            ' TextM(m_iTabKbn) reads the mass box of the current tab; on the direct tab that is
            ' the typed mass.
            DEFINE.G_decWorkMassDisp = CDec(Val(Me.TextM(m_iTabKbn).Text))

        Catch ex As Exception
            Call Library.OutErrorLog(System.Reflection.MethodInfo.GetCurrentMethod().Name, ex)
            Throw ex
        End Try

    End Sub

    Private Sub InitTextColor()
        Try

            ' Resets the current tab's inputs to the normal colour, but only the boxes the chosen
            ' axis and mode feed into the formula, and never a box already in CST_COLOR_ERROR. A
            ' density box counts only when it is enabled and not read-only.
            Select Case Me.TabControl1.SelectedIndex
                Case 0
                    If Not TextD1(0).BackColor = CST_COLOR_ERROR Then
                        TextD1(0).BackColor = CST_COLOR_NORMAL
                    End If

                    ' Mass mode on the first axis uses only D, so nothing beyond D is reset.
                    If optXY0(0).Checked Then
                        If opMode0(0).Checked Then
                        Else
                            If TextP(0).Enabled = True AndAlso TextP(0).ReadOnly = False Then
                                If Not TextP(0).BackColor = CST_COLOR_ERROR Then
                                    TextP(0).BackColor = CST_COLOR_NORMAL
                                End If
                            End If

                            If Not TextL(0).BackColor = CST_COLOR_ERROR Then
                                TextL(0).BackColor = CST_COLOR_NORMAL
                            End If
                        End If

                    Else
                        If Not TextL(0).BackColor = CST_COLOR_ERROR Then
                            TextL(0).BackColor = CST_COLOR_NORMAL
                        End If

                        If opMode0(0).Checked Then
                        Else
                            If TextP(0).Enabled = True AndAlso TextP(0).ReadOnly = False Then
                                If Not TextP(0).BackColor = CST_COLOR_ERROR Then
                                    TextP(0).BackColor = CST_COLOR_NORMAL
                                End If
                            End If
                        End If
                    End If

                Case 1
                    If Not TextD1(1).BackColor = CST_COLOR_ERROR Then
                        TextD1(1).BackColor = CST_COLOR_NORMAL
                    End If

                    If Not TextD2.BackColor = CST_COLOR_ERROR Then
                        TextD2.BackColor = CST_COLOR_NORMAL
                    End If

                    If optXY1(0).Checked Then
                        If opMode1(0).Checked Then
                        Else
                            If TextP(1).Enabled = True AndAlso TextP(1).ReadOnly = False Then
                                If Not TextP(1).BackColor = CST_COLOR_ERROR Then
                                    TextP(1).BackColor = CST_COLOR_NORMAL
                                End If
                            End If

                            If Not TextL(1).BackColor = CST_COLOR_ERROR Then
                                TextL(1).BackColor = CST_COLOR_NORMAL
                            End If
                        End If
                    Else
                        If Not TextL(1).BackColor = CST_COLOR_ERROR Then
                            TextL(1).BackColor = CST_COLOR_NORMAL
                        End If

                        If opMode1(0).Checked Then
                        Else
                            If TextP(1).Enabled = True AndAlso TextP(1).ReadOnly = False Then
                                If Not TextP(1).BackColor = CST_COLOR_ERROR Then
                                    TextP(1).BackColor = CST_COLOR_NORMAL
                                End If
                            End If
                        End If
                    End If

                Case 2
                    ' B is reset in every case, A or C by axis, and the other one as well in
                    ' density mode, following the inputs GetInertiaValue reads.
                    If Not TextB.BackColor = CST_COLOR_ERROR Then
                        TextB.BackColor = CST_COLOR_NORMAL
                    End If

                    If optXY2(0).Checked Then
                        If Not TextA(0).BackColor = CST_COLOR_ERROR Then
                            TextA(0).BackColor = CST_COLOR_NORMAL
                        End If

                        If opMode2(0).Checked Then
                        Else
                            If TextP(2).Enabled = True AndAlso TextP(2).ReadOnly = False Then
                                If Not TextP(2).BackColor = CST_COLOR_ERROR Then
                                    TextP(2).BackColor = CST_COLOR_NORMAL
                                End If
                            End If
                            If Not TextC.BackColor = CST_COLOR_ERROR Then
                                TextC.BackColor = CST_COLOR_NORMAL
                            End If
                        End If

                    Else
                        If Not TextC.BackColor = CST_COLOR_ERROR Then
                            TextC.BackColor = CST_COLOR_NORMAL
                        End If

                        If opMode2(0).Checked Then
                        Else
                            If TextP(2).Enabled = True AndAlso TextP(2).ReadOnly = False Then
                                If Not TextP(2).BackColor = CST_COLOR_ERROR Then
                                    TextP(2).BackColor = CST_COLOR_NORMAL
                                End If
                            End If
                            If Not TextA(0).BackColor = CST_COLOR_ERROR Then
                                TextA(0).BackColor = CST_COLOR_NORMAL
                            End If
                        End If
                    End If

                Case 3
                    If Not txtWorkInertia.BackColor = CST_COLOR_ERROR Then
                        txtWorkInertia.BackColor = CST_COLOR_NORMAL
                    End If
            End Select

        Catch ex As Exception
            Call Library.OutErrorLog(System.Reflection.MethodInfo.GetCurrentMethod().Name, ex)
            Throw ex
        Finally

        End Try
    End Sub

    Private Sub ErrMassColor()
        Try

            ' Marks the inputs behind a computed mass that was too large. In mass mode nothing is
            ' marked, because the mass was typed, not derived; the direct tab has no case because
            ' it never computes a mass.
            Select Case Me.TabControl1.SelectedIndex
                Case 0

                    If optXY0(0).Checked Then
                        If opMode0(0).Checked Then
                        Else
                            TextD1(0).BackColor = CST_COLOR_ERRORFOCUS
                            If TextP(0).Enabled = True AndAlso TextP(0).ReadOnly = False Then
                                TextP(0).BackColor = CST_COLOR_ERRORFOCUS
                            End If
                            TextL(0).BackColor = CST_COLOR_ERRORFOCUS
                        End If
                    Else
                        If opMode0(0).Checked Then
                        Else
                            TextD1(0).BackColor = CST_COLOR_ERRORFOCUS
                            TextL(0).BackColor = CST_COLOR_ERRORFOCUS

                            If TextP(0).Enabled = True AndAlso TextP(0).ReadOnly = False Then
                                TextP(0).BackColor = CST_COLOR_ERRORFOCUS
                            End If
                        End If

                    End If
                Case 1
                    If optXY1(0).Checked Then
                        If opMode1(0).Checked Then
                        Else
                            TextD1(1).BackColor = CST_COLOR_ERRORFOCUS
                            TextD2.BackColor = CST_COLOR_ERRORFOCUS

                            If TextP(1).Enabled = True AndAlso TextP(1).ReadOnly = False Then
                                TextP(1).BackColor = CST_COLOR_ERRORFOCUS
                            End If
                            TextL(1).BackColor = CST_COLOR_ERRORFOCUS
                        End If
                    Else
                        If opMode1(0).Checked Then
                        Else
                            TextD1(1).BackColor = CST_COLOR_ERRORFOCUS
                            TextD2.BackColor = CST_COLOR_ERRORFOCUS
                            TextL(1).BackColor = CST_COLOR_ERRORFOCUS

                            If TextP(1).Enabled = True AndAlso TextP(1).ReadOnly = False Then
                                TextP(1).BackColor = CST_COLOR_ERRORFOCUS
                            End If
                        End If
                    End If
                Case 2
                    If optXY2(0).Checked Then
                        If opMode2(0).Checked Then
                        Else
                            TextB.BackColor = CST_COLOR_ERRORFOCUS

                            TextA(0).BackColor = CST_COLOR_ERRORFOCUS

                            If TextP(2).Enabled = True AndAlso TextP(2).ReadOnly = False Then
                                TextP(2).BackColor = CST_COLOR_ERRORFOCUS
                            End If

                            TextC.BackColor = CST_COLOR_ERRORFOCUS
                        End If
                    Else
                        If opMode2(0).Checked Then
                        Else
                            TextB.BackColor = CST_COLOR_ERRORFOCUS
                            TextC.BackColor = CST_COLOR_ERRORFOCUS

                            If TextP(2).Enabled = True AndAlso TextP(2).ReadOnly = False Then
                                TextP(2).BackColor = CST_COLOR_ERRORFOCUS
                            End If

                            TextA(0).BackColor = CST_COLOR_ERRORFOCUS
                        End If
                    End If

            End Select

        Catch ex As Exception
            Call Library.OutErrorLog(System.Reflection.MethodInfo.GetCurrentMethod().Name, ex)
            Throw ex
        Finally

        End Try
    End Sub

    Private Sub ErrInertiaColor()
        Try

            ' Marks every input of the current tab that entered the refused inertia: the diameters
            ' or B always, L, A or C by axis, and the density and the remaining dimension in
            ' density mode. On the direct tab it marks the typed inertia itself.
            Select Case Me.TabControl1.SelectedIndex
                Case 0
                    TextD1(0).BackColor = CST_COLOR_ERRORFOCUS

                    If optXY0(0).Checked Then
                        If opMode0(0).Checked Then
                        Else
                            If TextP(0).Enabled = True AndAlso TextP(0).ReadOnly = False Then
                                TextP(0).BackColor = CST_COLOR_ERRORFOCUS
                            End If
                            TextL(0).BackColor = CST_COLOR_ERRORFOCUS
                        End If
                    Else
                        TextL(0).BackColor = CST_COLOR_ERRORFOCUS

                        If opMode0(0).Checked Then
                        Else
                            TextL(0).BackColor = CST_COLOR_ERRORFOCUS

                            If TextP(0).Enabled = True AndAlso TextP(0).ReadOnly = False Then
                                TextP(0).BackColor = CST_COLOR_ERRORFOCUS
                            End If
                        End If
                    End If

                Case 1
                    TextD1(1).BackColor = CST_COLOR_ERRORFOCUS
                    TextD2.BackColor = CST_COLOR_ERRORFOCUS

                    If optXY1(0).Checked Then
                        If opMode1(0).Checked Then
                        Else
                            If TextP(1).Enabled = True AndAlso TextP(1).ReadOnly = False Then
                                TextP(1).BackColor = CST_COLOR_ERRORFOCUS
                            End If
                            TextL(1).BackColor = CST_COLOR_ERRORFOCUS
                        End If
                    Else
                        TextL(1).BackColor = CST_COLOR_ERRORFOCUS
                        If opMode1(0).Checked Then
                        Else
                            If TextP(1).Enabled = True AndAlso TextP(1).ReadOnly = False Then
                                TextP(1).BackColor = CST_COLOR_ERRORFOCUS
                            End If
                        End If
                    End If

                Case 2
                    TextB.BackColor = CST_COLOR_ERRORFOCUS

                    If optXY2(0).Checked Then
                        TextA(0).BackColor = CST_COLOR_ERRORFOCUS

                        If opMode2(0).Checked Then
                        Else
                            If TextP(2).Enabled = True AndAlso TextP(2).ReadOnly = False Then
                                TextP(2).BackColor = CST_COLOR_ERRORFOCUS
                            End If
                            TextC.BackColor = CST_COLOR_ERRORFOCUS
                        End If
                    Else
                        TextC.BackColor = CST_COLOR_ERRORFOCUS
                        If opMode2(0).Checked Then
                        Else
                            If TextP(2).Enabled = True AndAlso TextP(2).ReadOnly = False Then
                                TextP(2).BackColor = CST_COLOR_ERRORFOCUS
                            End If

                            TextA(0).BackColor = CST_COLOR_ERRORFOCUS
                        End If
                    End If

                Case 3
                    txtWorkInertia.BackColor = CST_COLOR_ERRORFOCUS
            End Select

        Catch ex As Exception
            Call Library.OutErrorLog(System.Reflection.MethodInfo.GetCurrentMethod().Name, ex)
            Throw ex
        Finally

        End Try
    End Sub

    Private Sub frmOMS1S13_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Dim clsLib As CComLib = Nothing
        Dim recBase As ArrayList = Nothing
        Dim iCnt As Integer

        Try
            ' A close not started by OK or Cancel, for example from the window's close box, asks
            ' for confirmation when a calculated result has not been accepted, and No cancels the
            ' close. Otherwise the handlers added in InitInstance are removed with the same
            ' exact-type test.
            If m_bMessage = False Then
                If Me.btnCalc.Enabled = False Then
                    If Library.MsgBox("ERR_R0082", m_clsDispInfo.EndMsgTtl) = DialogResult.No Then
                        e.Cancel = True
                        Exit Sub
                    End If
                End If
            End If

            clsLib = New CComLib()
            recBase = clsLib.GetAllCtrl(Me)

            'テキスト入力制御解除
            For iCnt = 0 To recBase.Count - 1
                If CType(recBase(iCnt), Control).GetType() Is GetType(ctlNumberBox) Then
                    RemoveHandler CType(recBase(iCnt), ctlNumberBox).Validating, AddressOf textNum_Validating
                    RemoveHandler CType(recBase(iCnt), ctlNumberBox).TextChanged, AddressOf textNum_TextChanged
                End If
            Next

        Catch ex As Exception
            ' Errors during closing are shown and logged; the close goes ahead unless e.Cancel was
            ' already set.
            MessageBox.Show(ex.Message, "OMS", _
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
            Call Library.OutErrorLog(System.Reflection.MethodInfo.GetCurrentMethod().Name, ex)
        End Try
    End Sub
End Class
