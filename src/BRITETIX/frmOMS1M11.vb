#Region "コメント"
'--------------------------------------------------------------------------------
'　　フォーム名　：機器製作内容設定（OMS1M11）
' 　　処理　　　：機器製作内容設定画面
'--------------------------------------------------------------------------------
#End Region

''' <summary>
''' Runs an input screen where numbered boxes, a material combo box and two radio-button pairs
''' (transmission mechanism absent or present, density or mass) feed computed load-torque and
''' inertia displays. The constructor re-parents labels and sets the font and icon, then
''' InitInstance fills the menu, image, button and label texts from the shared display-info
''' singleton. After each edit, SetStructureData copies the boxes into the shared G_Num array, and
''' DispWheelTokusei calls GetLoadValue and GetInertiaValue, which compute through CCalc using the
''' first transmission record held by the CCalcData singleton. While SharedValues.ShowOnReadCSV is
''' set, the handlers only adjust the UI, and Load fills the boxes from G_Num and G_Option instead.
''' The confirm button reruns both getters in error-check mode, colors the failing boxes, and on
''' success hides this form while frmOMS1S01 runs modally.
''' </summary>
Public Class frmOMS1M11
    Inherits BaseForm

    ''' <summary>
    ''' Inclusive upper bound for every loop over textNum. With 11 the loops visit indexes 0 to 11,
    ''' and textNum returns a box only for 2 to 11, so 0 and 1 are skipped. G_Num(12) lies outside
    ''' the loops and is handled separately.
    ''' </summary>
    Private Const LC_TblCNT As Integer = 11         '数値入力項目数

#Region "変数定義"

    Private m_dblUnit As Decimal
    ''' <summary>
    ''' Buttons found on the form, sorted by TabIndex in SetBtnCtrl. Index i pairs with entry i of
    ''' m_recBtnCtrl, so the sort must finish before SetBtnImage runs.
    ''' </summary>
    Private m_btnCtrl() As Button = Nothing
    ''' <summary>
    ''' One record per button entry from the display info, built in SetBtnImage. Each record holds
    ''' the display name, the name of the matching button in m_btnCtrl and its index.
    ''' </summary>
    Private m_recBtnCtrl() As CDefCom.REC_BTN = Nothing

#End Region

#Region "イベントソース"

    '''=========================================================================
    ''' <summary>
    ''' フォームロード
    ''' </summary>
    ''' <remarks></remarks>
    ''' <history>
    ''' </history>
    '''=========================================================================
    Public Sub New()

        MyBase.New()

        Dim clsComLib As CComLib = Nothing

        ' Any failure during construction is fatal: the Catch block closes the database
        ' connection, shows and logs the error, then End stops the whole process.
        Try
            ' この呼び出しは、Windows フォーム デザイナで必要です。
            InitializeComponent()

            ' InitializeComponent() 呼び出しの後で、初期化を追加します。
            Call PictureBox1.Controls.Add(Label8)
            ' The labels become children of PictureBox1 so that they draw over its image rather
            ' than behind it. Because child coordinates are relative to the new parent, their
            ' locations are shifted next.
            Call PictureBox1.Controls.Add(Label1)
            Call PictureBox1.Controls.Add(Label9)
            Call PictureBox1.Controls.Add(Label6)

            ' Converts form coordinates into picture-box coordinates by subtracting the box
            ' origin. For example, a label at (120, 80) over a box at (100, 50) ends up at (20,
            ' 30), so it stays at the same spot on screen. This must run after Controls.Add and
            ' only once.
            Label8.Location = New System.Drawing.Point(Label8.Location.X - PictureBox1.Location.X, Label8.Location.Y - PictureBox1.Location.Y)
            Label1.Location = New System.Drawing.Point(Label1.Location.X - PictureBox1.Location.X, Label1.Location.Y - PictureBox1.Location.Y)
            Label9.Location = New System.Drawing.Point(Label9.Location.X - PictureBox1.Location.X, Label9.Location.Y - PictureBox1.Location.Y)
            Label6.Location = New System.Drawing.Point(Label6.Location.X - PictureBox1.Location.X, Label6.Location.Y - PictureBox1.Location.Y)

            ' Only the two Chinese language modes switch the form font. All other modes keep the
            ' designer font.
            If SharedValues.Language_Mode = SharedValues.LANGUAGE.Chinese_Hantai OrElse _
               SharedValues.Language_Mode = SharedValues.LANGUAGE.Chinese_Kantai Then
                clsComLib = New CComLib()
                ' Windows XP gets SimHei and every other OS gets SimSun-ExtB. CComLib.SetFontName
                ' applies the name to this form.
                If SharedValues.OSVersion = SharedValues.OS.WindowsXP Then
                    clsComLib.SetFontName(Me, "SimHei")
                Else
                    clsComLib.SetFontName(Me, "SimSun-ExtB")
                End If
            End If

            'データ保存クラスのインスタンス化
            m_clsDispInfo = CDisplayInfo.GetInstance()

            ' アイコン設定
            If IO.File.Exists(IO.Path.Combine(SharedValues.ImageFilePath, "OM.ico")) Then
                ' The icon is optional. If OM.ico is not in SharedValues.ImageFilePath, the
                ' default form icon stays.
                Me.Icon = New Icon(IO.Path.Combine(SharedValues.ImageFilePath, "OM.ico"))
            End If

            'フォームクラスの初期化処理
            Call InitInstance()

        Catch ex As Exception
            Call CloseDBConnection()
            Call System.Windows.Forms.MessageBox.Show(ex.Message, "OMS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Call OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            End
        Finally

        End Try

    End Sub
#End Region

#Region "低レベルプロシージャ"

    '''=========================================================================
    ''' <summary>フォームクラスの初期化処理</summary>
    ''' <remarks></remarks>
    ''' <history>
    ''' </history>
    '''=========================================================================
    Private Sub InitInstance()

        ' Order matters: SetBtnCtrl fills and sorts m_btnCtrl, and SetBtnImage, called from it,
        ' indexes that array. Errors are rethrown so that the constructor's fatal handler deals
        ' with them.
        Try
            '権限に応じたメニュー項目設定処理
            Call SetMenu("frmOMS1M11")

            '-------------------------------------------
            '画像ファイルの表示
            '-------------------------------------------
            SetImage()

            '--------------------------------------------------------------------------
            'フォームタイトル等の設定
            '--------------------------------------------------------------------------
            SetBtnCtrl()

            '--------------------------------------------------------------------------
            'ラベル表示設定
            '--------------------------------------------------------------------------
            SetLabel()

        Catch ex As Exception
            Throw ex
        Finally
        End Try

    End Sub

    '''=========================================================================
    ''' <summary>画像ファイルの表示時処理</summary>
    ''' <remarks></remarks>
    ''' <history>
    ''' </history>
    '''=========================================================================
    Private Sub SetImage()

        Dim arrImage As ArrayList = Nothing

        Try

            ' Only the first image record for this form is used, so GetImage must return at least
            ' one entry. A blank name or a missing file leaves PictureBox1 without an image.
            arrImage = m_clsDispInfo.GetImage("frmOMS1M11")
            If Not (CType(arrImage(0), CDefCom.REC_IMG).strImageName.Trim.Equals(String.Empty)) Then
                If IO.File.Exists(CType(arrImage(0), CDefCom.REC_IMG).strImageName) Then
                    Me.PictureBox1.Image = Image.FromFile(CType(arrImage(0), CDefCom.REC_IMG).strImageName)
                End If
            End If

        Catch ex As Exception
            Throw ex
        Finally
        End Try

    End Sub

    '''=========================================================================
    ''' <summary>ボタンコントロール設定処理</summary>
    ''' <remarks></remarks>
    ''' <history>
    ''' </history>
    '''=========================================================================
    Private Sub SetBtnCtrl()

        Dim arrBtn As ArrayList = Nothing
        Dim intLoop As Integer
        Dim clsComLib As CComLib = Nothing
        Dim objCompare As IComparer = Nothing

        Try

            clsComLib = New CComLib()
            ' Collects the form's buttons through CComLib. The array is sized to match, so a form
            ' with no buttons gives an empty array.
            arrBtn = clsComLib.GetCtrl(Me, CComLib.ENUM_CTRL_TYPE.CTRL_BTN)
            ReDim m_btnCtrl(arrBtn.Count - 1)
            For intLoop = 0 To CInt(m_btnCtrl.Length - 1)
                m_btnCtrl(intLoop) = New System.Windows.Forms.Button()
                m_btnCtrl(intLoop) = CType(arrBtn(intLoop), System.Windows.Forms.Button)
            Next
            ' ボタンのタブインデックスでソートしたコントロールを取得
            objCompare = New CTabindexCompare(0)
            ' Sorting by TabIndex gives the buttons a stable order, so that the i-th display
            ' record from GetBtn lands on the i-th button in tab order.
            Array.Sort(m_btnCtrl, objCompare)

            'ボタン画像関連設定処理
            SetBtnImage()

        Catch ex As Exception
            Throw ex
        Finally
            ' Only releases local references. m_btnCtrl keeps the sorted buttons.
            If arrBtn IsNot Nothing Then
                arrBtn = Nothing
            End If
            If objCompare IsNot Nothing Then
                objCompare = Nothing
            End If
            If clsComLib IsNot Nothing Then
                clsComLib = Nothing
            End If
        End Try

    End Sub

    '''=========================================================================
    ''' <summary>ボタン画像関連設定処理</summary>
    ''' <remarks></remarks>
    ''' <history>
    ''' </history>
    '''=========================================================================
    Private Sub SetBtnImage()

        Dim intCnt As Integer
        Dim arrBtn As ArrayList = Nothing

        Dim strImagePath As String = String.Empty

        Try

            ' ボタン名称、ボタン画像名称の初期化
            ' 画像パスの取得
            arrBtn = m_clsDispInfo.GetBtn("frmOMS1M11")

            ' Grows m_recBtnCtrl one slot per display record. The first pass uses ReDim without
            ' Preserve, which discards anything from an earlier call, and later passes use
            ' Preserve. GetBtn must not return more records than there are buttons, because entry
            ' i reads m_btnCtrl(i).
            For intCnt = 0 To arrBtn.Count - 1
                If (intCnt = 0) Then
                    ReDim m_recBtnCtrl(intCnt)
                Else
                    ReDim Preserve m_recBtnCtrl(intCnt)
                End If

                m_recBtnCtrl(intCnt).strNum = CType(arrBtn.Item(intCnt), CDefCom.REC_BTN).strNum
                m_recBtnCtrl(intCnt).strImageName = String.Empty
                m_recBtnCtrl(intCnt).strDispName = CType(arrBtn.Item(intCnt), CDefCom.REC_BTN).strDispName
                ' Ties the record to the button at the same tab-order position, so a change in
                ' TabIndex values changes which caption each button gets.
                m_recBtnCtrl(intCnt).strBtnName = m_btnCtrl(intCnt).Name
                m_recBtnCtrl(intCnt).intBtnIdx = intCnt
                ' No image is assigned: the image name stays empty and the index stays -1.
                m_recBtnCtrl(intCnt).intImageIdx = -1
            Next

            ' 表示名設定
            For intCnt = 0 To m_recBtnCtrl.Length - 1
                ' Applies each record's display name as the caption of the button at the same
                ' index.
                m_btnCtrl(intCnt).Text = m_recBtnCtrl(intCnt).strDispName
            Next

        Catch ex As Exception
            Throw ex
        Finally
        End Try

    End Sub

    '''=========================================================================
    ''' <summary>ラベル表示時処理</summary>
    ''' <remarks></remarks>
    ''' <history>
    ''' </history>
    '''=========================================================================
    Private Sub SetLabel()

        Dim arrLbl As ArrayList = Nothing
        Dim strDispName As String = String.Empty
        Dim intCnt As Integer
        Dim g_udtLbl As CDefCom.REC_LBL

        Try
            ' Texts come in three categories (labels, group boxes, radio buttons), each looked up
            ' separately. Within a category, a record's strNum picks the control, and numbers with
            ' no matching Case are ignored.
            arrLbl = m_clsDispInfo.GetLbl("frmOMS1M11", "ラベル")
            For intCnt = 0 To arrLbl.Count - 1
                '表示名の設定
                g_udtLbl = CType(arrLbl(intCnt), CDefCom.REC_LBL)
                strDispName = g_udtLbl.strDispName
                g_udtLbl = CType(arrLbl(intCnt), CDefCom.REC_LBL)
                ' Numbers 528 to 533 never match here, because those belong to the group-box and
                ' radio-button lookups below.
                Select Case g_udtLbl.strNum
                    Case "500"
                        Me.Label9.Text = strDispName
                    Case "501"
                        Me.Label6.Text = strDispName
                    Case "502"
                        Me.lblName00.Text = strDispName
                    Case "503"
                        Me.lblName02.Text = strDispName
                    Case "504"
                        Me.lblTani02.Text = strDispName
                    Case "505"
                        Me.lblName04.Text = strDispName
                    Case "506"
                        Me.lblTani04.Text = strDispName
                    Case "507"
                        Me.lblName14.Text = strDispName
                    Case "508"
                        Me.lblName05.Text = strDispName
                    Case "509"
                        Me.lblTani05.Text = strDispName
                    Case "510"
                        Me.lblName03.Text = strDispName
                    Case "511"
                        Me.lblTani03.Text = strDispName
                    Case "512"
                        Me.lblName06.Text = strDispName
                    Case "513"
                        Me.lblName07.Text = strDispName
                    Case "514"
                        Me.lblName08.Text = strDispName
                    Case "515"
                        Me.lblTani08.Text = strDispName
                    Case "516"
                        Me.lblName11.Text = strDispName
                    Case "517"
                        Me.lblTani11.Text = strDispName
                    Case "518"
                        Me.lblName10.Text = strDispName
                    Case "519"
                        Me.lblName09.Text = strDispName
                    Case "520"
                        Me.lblTani09.Text = strDispName
                    Case "521"
                        Me.lblName13.Text = strDispName
                    Case "522"
                        Me.lblTani13.Text = strDispName
                    Case "523"
                        Me.lblName17.Text = strDispName
                    Case "524"
                        Me.lblName15.Text = strDispName
                    Case "525"
                        Me.Label30.Text = strDispName
                    Case "526"
                        Me.lblName16.Text = strDispName
                    Case "527"
                        Me.Label31.Text = strDispName
                    Case "534"
                        Me.lblCalcComment.Text = strDispName
                    Case "535"
                        Me.Label8.Text = strDispName
                    Case "536"
                        Me.Label1.Text = strDispName
                    Case "537"
                        Me.lblLoadMessage.Text = strDispName
                End Select
            Next

            arrLbl = Nothing
            ' Same pattern for the group boxes. Only 528 and 529 are mapped.
            arrLbl = m_clsDispInfo.GetLbl("frmOMS1M11", "グループボックス")
            For intCnt = 0 To arrLbl.Count - 1
                '表示名の設定
                g_udtLbl = CType(arrLbl(intCnt), CDefCom.REC_LBL)
                strDispName = g_udtLbl.strDispName
                g_udtLbl = CType(arrLbl(intCnt), CDefCom.REC_LBL)
                Select Case g_udtLbl.strNum
                    Case "528"
                        Me.GroupBox4.Text = strDispName
                    Case "529"
                        Me.GroupBox1.Text = strDispName
                End Select
            Next

            arrLbl = Nothing
            ' Same pattern for the radio buttons: 530 and 531 are the density/mass pair, and 532
            ' and 533 are the transmission absent/present pair.
            arrLbl = m_clsDispInfo.GetLbl("frmOMS1M11", "ラジオボタン")
            For intCnt = 0 To arrLbl.Count - 1
                '表示名の設定
                g_udtLbl = CType(arrLbl(intCnt), CDefCom.REC_LBL)
                strDispName = g_udtLbl.strDispName
                g_udtLbl = CType(arrLbl(intCnt), CDefCom.REC_LBL)
                Select Case g_udtLbl.strNum
                    Case "530"
                        Me.rdoWheel0.Text = strDispName
                    Case "531"
                        Me.rdoWheel1.Text = strDispName
                    Case "532"
                        Me.radDentatsu0.Text = strDispName
                    Case "533"
                        Me.radDentatsu1.Text = strDispName
                End Select
            Next

        Catch ex As Exception
            Throw ex
        Finally
        End Try

    End Sub

#End Region

#Region "イベントソース"

    '''=========================================================================
    ''' <summary>
    ''' フォームがロードされる時に発生するイベント
    ''' </summary>
    ''' <remarks></remarks>
    ''' <history>
    ''' </history>
    '''=========================================================================
    Private Sub Me_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Opening

        ' Passes the shared DEFINE.G_Structure to the base-class SetDefaultValue whenever the
        ' Opening event fires.
        Call Me.SetDefaultValue(DEFINE.G_Structure)

    End Sub

    '''=========================================================================
    ''' <summary>
    ''' フォームロード
    ''' </summary>
    ''' <remarks></remarks>
    ''' <history>
    ''' </history>
    '''=========================================================================
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load

        Dim errctrl As ctlNumberBox = Nothing
        Dim clsCalcData As CCalcData = Nothing
        Dim objFrm As Form = Nothing
        Dim intIndex As Integer
        Dim LC_CUT As Integer
        Dim LC_CTN As Integer

        Try

            ApEndConfirmDelData = True

            ' The Validating handler is attached in code and not by the designer, because textNum
            ' maps indexes to boxes. Indexes with no box (0 and 1) return Nothing and are skipped.
            For intIndex = 0 To LC_TblCNT
                errctrl = textNum(intIndex)
                If Not errctrl Is Nothing Then
                    AddHandler errctrl.Validating, AddressOf textNum_Validating
                End If
            Next

            ' Seeds the density box TextNum05 from the value of the currently selected material.
            textNum(5).Text = cboMaterial.Value

            ' CSV-read path: the screen shows previously loaded values and goes straight to
            ' frmOMS1S01. Otherwise the calculation data is reset for fresh input.
            If SharedValues.ShowOnReadCSV Then


                For intIndex = 0 To LC_TblCNT
                    errctrl = textNum(intIndex)
                    If Not errctrl Is Nothing Then
                        ' 数字をコントロールに表示
                        errctrl.Text = DEFINE.G_Num(intIndex).ToString
                        ' The material lookup runs only when the box accepted the text just set,
                        ' that is, its ErrorDescription is blank.
                        If String.IsNullOrEmpty(Trim(errctrl.ErrorDescription)) Then
                            Select Case intIndex
                                Case 5
                                    'IDXが材質に選択されている場合
                                    'コンボボックスに入力した材質を表示
                                    LC_CUT = -1
                                    ' Linear search for the first material whose sngDivision, as a
                                    ' string, equals the box text exactly. Because this is a
                                    ' string comparison, a box showing "7.80" does not match a
                                    ' value that prints as "7.8", and such a value falls back to
                                    ' the "other" entry.
                                    For LC_CTN = 0 To DEFINE.G_Material.Length - 1
                                        If DEFINE.G_Material(LC_CTN).sngDivision.ToString.Equals(errctrl.Text) Then
                                            LC_CUT = LC_CTN
                                            Exit For
                                        End If
                                    Next
                                    ' With no match, the combo box shows p_strZaisitu_Sonota, the
                                    ' other-material entry. The handlers treat that entry as the
                                    ' one that leaves TextNum05 editable.
                                    If LC_CUT = -1 Then
                                        'コンボボックスに存在する場合、それ以外の場合「その他」となる
                                        Me.cboMaterial.Text = CDefCom.p_strZaisitu_Sonota
                                    Else
                                        Me.cboMaterial.Text = DEFINE.G_Material(LC_CUT).strContents
                                    End If
                            End Select
                        End If
                    End If
                Next

                'オプション設定
                If DEFINE.G_Option(0) = 0 Then
                    ' G_Option(0) of 0 selects the no-transmission radio, and any other value
                    ' selects the present radio. Setting Checked can raise the CheckedChanged
                    ' handlers, which return after their UI changes while ShowOnReadCSV is set.
                    Me.radDentatsu0.Checked = True      '0:無
                    CDefCom.p_bDentatsu = False
                Else
                    Me.radDentatsu1.Checked = True      '1:有
                    CDefCom.p_bDentatsu = True
                End If
                ' G_Option(6) of 0 selects density mode and any other value selects mass mode,
                ' which enables or disables the matching boxes through rdoWork0_CheckedChanged.
                If DEFINE.G_Option(6) = 0 Then
                    Me.rdoWheel0.Checked = True         '0:密度
                Else
                    Me.rdoWheel1.Checked = True         '1:質量
                End If

                'オプション設定後の慣性モーメントと荷重トルク表示
                DispInertiaReduction()                  '減速比表示
                ' Each of these display calls ends by calling DispWheelTokusei, so the load and
                ' inertia labels are recomputed after every step.
                DispOtherInertia()                      'その他慣性モーメント
                DispWheelTokusei()                      '荷重トルク、慣性モーメント表示

                ' 保存フラグをTrueにする
                DEFINE.G_blnSaveFLG = True
                ' Marks the data as saved and opens frmOMS1S01 at once. After it closes, BackMenu
                ' closes this form with ApplicationEnd cleared. ApplicationExiting only hides this
                ' form and returns. Otherwise this form stays on screen.
                objFrm = New frmOMS1S01
                Call objFrm.ShowDialog()
                Call objFrm.Dispose()
                If SharedValues.BackMenu Then
                    Me.Visible = False
                    ApplicationEnd = False
                    Close()
                    Exit Sub
                ElseIf SharedValues.ApplicationExiting Then
                    Me.Visible = False
                    Exit Sub
                End If

            Else
                ' Fresh-input path: every shape and mechanism record in the CCalcData singleton is
                ' reinitialised, so reduction and other-inertia displays start blank.
                clsCalcData = CCalcData.GetInstance()

                clsCalcData.InitTransMechInfo()     '伝達機構情報初期化
                clsCalcData.InitOtherInertiaInfo()  'その他の慣性モーメント情報初期化
                ' G_Num(12) holds the other-inertia total. It lies outside the textNum loop range,
                ' so it has to be cleared by hand here and in DispOtherInertia.
                DEFINE.G_Num(12) = 0                'その他の慣性モーメント値0
                clsCalcData.InitCylinderInfo()      '円筒形情報初期化
                clsCalcData.InitHollowCylinderInfo()  '中空円筒形情報初期化
                clsCalcData.InitRectanglInfo()      '四角形情報初期化
                clsCalcData.InitLinearInfo()        '直線形情報初期化

                ' Focus goes to whichever transmission radio matches G_Option(0).
                If DEFINE.G_Option(0) = 0 Then
                    Me.radDentatsu0.Focus()         '0:無
                Else
                    Me.radDentatsu1.Focus()         '1:有
                End If
                ' ステータスバーメッセージ設定処理
                Call Me.SetStatusMessage("STS0002")
            End If

        Catch ex As Exception
            ' Load failures are fatal, as in the constructor: the connection is closed, the error
            ' is shown and logged, and the process ends.
            Call CloseDBConnection()
            Call System.Windows.Forms.MessageBox.Show(ex.Message, "OMS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Call OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            End
        Finally
        End Try

    End Sub

    '''=========================================================================
    ''' <summary>
    ''' 伝達機構計算ボタン押下
    ''' </summary>
    ''' <remarks></remarks>
    ''' <history>
    ''' </history>
    '''=========================================================================
    Private Sub btnCalcTransmission_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCalcTransmission.Click
        Dim objFrm As Form = Nothing
        Dim objCalc As CCalc = Nothing

        Try
            ' Opens the transmission-mechanism calculator modally. The Finally block disposes it
            ' on every path, including the early Exit Sub when the user cancels.
            objFrm = New frmOMS1S10
            Call objFrm.ShowDialog()
            If CType(objFrm, frmOMS1S10).Cancel Then
                Exit Sub
            End If

            ' Shows the new reduction ratio. DispInertiaReduction also refreshes the load and
            ' inertia labels.
            Call DispInertiaReduction()                      '減速比表示
            objCalc = New CCalc()
            ' When CCalc.ChkImpactDentatu returns True, the other inertia moment is recalculated
            ' with the transmission flag True and redisplayed, so its total reflects the new
            ' mechanism.
            If objCalc.ChkImpactDentatu Then
                '衝撃設定チェック
                Call Common2.ReCalcOtherMoment(True, Me.ProgramNm)
                Call DispOtherInertia()
            End If

        Catch ex As Exception
            Call System.Windows.Forms.MessageBox.Show(ex.Message, "OMS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Call OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        Finally
            If objFrm IsNot Nothing Then
                Call objFrm.Dispose()
            End If
        End Try
    End Sub

    '''=========================================================================
    ''' <summary>減速比表示</summary>
    ''' <remarks></remarks>
    ''' <history>
    ''' </history>
    '''=========================================================================
    Private Sub DispInertiaReduction()

        Dim objCalc As CCalc = Nothing
        Dim clsCalcData As CCalcData = Nothing

        Dim arrTransMech As ArrayList = Nothing

        Try
            objCalc = New CCalc
            clsCalcData = CCalcData.GetInstance()

            ' 減速比配列の取得
            arrTransMech = clsCalcData.TransMechInfo
            ' Reads only the first TransMech record. A missing list, an empty ratio string or a
            ' ratio of 0 all blank the label. Otherwise the ratio is shown through CCalc.CalcRound
            ' with 3 decimals.
            If arrTransMech Is Nothing Then
                Me.lblReducation.Text = String.Empty
            ElseIf String.IsNullOrEmpty(CType(arrTransMech(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio) OrElse CDec(CType(arrTransMech(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio) = 0 Then
                Me.lblReducation.Text = String.Empty
            Else
                Me.lblReducation.Text = objCalc.CalcRound(CDec(CType(arrTransMech(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio), 3).ToString
            End If

            ' Always recomputes the load and inertia displays afterwards, because both depend on
            ' the reduction ratio. Errors are logged and rethrown to the calling handler.
            Call DispWheelTokusei()

        Catch ex As Exception
            Call OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        End Try

    End Sub

    '''=========================================================================
    ''' <summary>
    ''' 慣性モーメント計算ボタン押下
    ''' </summary>
    ''' <remarks></remarks>
    ''' <history>
    ''' </history>
    '''=========================================================================
    Private Sub btnInertia_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnInertia.Click

        Dim objFrm As Form = Nothing

        ' With the transmission radio on, the inertia calculator is refused until the base-class
        ' ChkTransmissionCalc returns True. The user gets ERR_R0083 and focus moves to the
        ' transmission button.
        Try
            '伝達機構有りの場合、OMS_OMS1品番610,611参照
            If Me.radDentatsu1.Checked AndAlso Not Me.ChkTransmissionCalc() Then
                ' メッセージボックス表示(ーーーーー)
                Call MsgBox("ERR_R0083", Me.ProgramNm)
                Me.btnCalcTransmission.Focus()
                Exit Sub
            End If

            ' Opens the other-inertia calculator modally, then refreshes the total it may have
            ' changed.
            objFrm = New frmOMS1S11
            Call objFrm.ShowDialog()
            Call objFrm.Dispose()

            Call DispOtherInertia()

        Catch ex As Exception
            Call System.Windows.Forms.MessageBox.Show(ex.Message, "OMS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Call OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        Finally
        End Try

    End Sub


    '''=========================================================================
    ''' <summary>その他の慣性モーメント表示</summary>
    ''' <remarks></remarks>
    ''' <history>
    ''' </history>
    '''=========================================================================
    Private Sub DispOtherInertia()

        Dim objCalc As CCalc = Nothing
        Dim clsCalcData As CCalcData = Nothing

        Dim arrOtherInertia As ArrayList = Nothing

        Try
            objCalc = New CCalc()
            clsCalcData = CCalcData.GetInstance()

            ' その他の慣性モーメント配列の取得
            arrOtherInertia = clsCalcData.OtherInertiaInfo
            ' G_Num(12) is cleared first and set again only when a nonzero total exists, so a
            ' stale total never survives a blank display.
            DEFINE.G_Num(12) = 0        'その他の慣性モーメント値0
            If arrOtherInertia Is Nothing Then
                Me.lblOtherInertia.Text = String.Empty
            ElseIf String.IsNullOrEmpty(CType(arrOtherInertia(0), CDefCom.REC_OTHER_INERTIA).strInertiaTotalRslt) OrElse CDec(CType(arrOtherInertia(0), CDefCom.REC_OTHER_INERTIA).strInertiaTotalRslt) = 0 Then
                Me.lblOtherInertia.Text = String.Empty
            Else
                Me.lblOtherInertia.Text = objCalc.CalcRound(CDec(CType(arrOtherInertia(0), CDefCom.REC_OTHER_INERTIA).strInertiaTotalRslt), 3).ToString
                ' The label shows the value rounded to 3 decimals, but G_Num(12) keeps the
                ' unrounded value parsed from the string.
                DEFINE.G_Num(12) = CDbl(CType(arrOtherInertia(0), CDefCom.REC_OTHER_INERTIA).strInertiaTotalRslt)
            End If

            ' The other-inertia total feeds the inertia calculation, so the wheel displays are
            ' refreshed.
            Call DispWheelTokusei()

        Catch ex As Exception
            Call OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        End Try

    End Sub


    '''=========================================================================
    ''' <summary>Backボタン押下</summary>
    ''' <remarks></remarks>
    ''' <history>
    ''' </history>
    '''=========================================================================
    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click

        Try
            ' ApplicationEnd is cleared before Close, the same as on the BackMenu path after
            ' frmOMS1S01.
            ApplicationEnd = False
            ' When G_blnSaveFLG is set, the user must confirm leaving with ERR2003. Answering No
            ' keeps the form open.
            If DEFINE.G_blnSaveFLG = True Then
                If MsgBox("ERR2003", ProgramNm) = Windows.Forms.DialogResult.No Then
                    Exit Sub
                End If
            End If

            Me.Close()

        Catch ex As Exception
            Call System.Windows.Forms.MessageBox.Show(ex.Message, "OMS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Call OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        Finally
        End Try

    End Sub

    '''=========================================================================
    ''' <summary>
    ''' 確定ボタン押下
    ''' </summary>
    ''' <remarks></remarks>
    ''' <history>
    ''' </history>
    '''=========================================================================
    Private Sub btnNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNext.Click

        Dim blnResult As Boolean = False

        Dim index As Integer
        Dim CountIdx As Integer = 99
        Dim errIdx As Integer = -1
        Dim arrTransMec As ArrayList = Nothing
        Dim errctrl As ctlNumberBox = Nothing

        Dim objFrm As frmOMS1S01 = Nothing
        Dim clsCalcData As CCalcData = Nothing

        ' Colors are reset first so that marks from an earlier attempt do not linger. The
        ' base-class FindErrorControl(Nothing) then stops the confirm on any box-level input
        ' error.
        Try
            'ロード条件の枠をクリア
            InitLoadColor()
            '慣性モーメント条件の枠をクリア
            InitInertiaColor()

            If Not FindErrorControl(Nothing) Then
                Exit Sub
            End If

            '伝達機構による
            If radDentatsu1.Checked Then

                ' With a transmission mechanism selected, the confirm needs a computed TransMech
                ' record. If there is none, ERR_R0083 is shown and focus moves to the transmission
                ' button.
                clsCalcData = CCalcData.GetInstance()

                ' 減速比配列の取得
                arrTransMec = clsCalcData.TransMechInfo
                '伝達機構有りの場合、OMS_OMS1品番610,611参照
                If arrTransMec Is Nothing Then
                    'メッセージボックス表示(ーーーーー)
                    Call MsgBox("ERR_R0083", Me.ProgramNm)
                    btnCalcTransmission.Focus()
                    Exit Sub
                End If
            End If

            ' GetUnitValue fails only when G_Num(2) is 0. That failure shows ERR3043 but does not
            ' stop the confirm. It also resets every G_NumErr entry to True.
            blnResult = GetUnitValue()                  '据付面積単位面積あたり重量取得
            If blnResult = False Then
                Call MsgBox("ERR3043", Me.ProgramNm)
            End If
            ' In error-check mode GetLoadValue returns False when G_Num(2) or G_Num(7) is 0, or
            ' when the load exceeds 99999.999. Either case blanks the label, shows ERR_R0086 and
            ' marks the load boxes.
            blnResult = GetLoadValue(True)              '負荷トルク取得

            'ロード条件チェック
            If blnResult = False Then
                Me.lblLoad.Text = String.Empty
                Call MsgBox("ERR_R0086", Me.ProgramNm)
                ErrLoadColor()
                Exit Sub
            End If

            ' Inertia is checked only after the load passes. It fails only when the inertia
            ' exceeds 999999999.999.
            If blnResult = True Then
                blnResult = GetInertiaValue(True, False)    '慣性モーメント取得

                'ロード条件チェック
                If blnResult = False Then
                    Me.lblInertia.Text = String.Empty
                    Call MsgBox("ERR_R0086", Me.ProgramNm)
                    ErrInertiaColor()
                    Exit Sub
                End If
            End If

            If blnResult = True Then
                ' Zero results need the user's confirmation: both zero gives ERR2007, inertia zero
                ' gives ERR2006 and load zero gives ERR2005. Answering No clears G_NumErr 2 to 6,
                ' so those boxes are flagged below. Answering Yes goes on to frmOMS1S01.
                If G_InertiaValue = 0 AndAlso G_LoadValue = 0 Then
                    'ワーク/ホイール情報条件なし
                    If MsgBox("ERR2007", Me.ProgramNm) = Windows.Forms.DialogResult.No Then
                        blnResult = False
                        G_NumErr(2) = False                         'G_NumErr(3)に合わせる。

                        'ホイールの欄を判定範囲外にする。
                        G_NumErr(3) = False
                        G_NumErr(4) = False
                        G_NumErr(5) = False
                        G_NumErr(6) = False
                    End If
                ElseIf G_InertiaValue = 0 Then
                    If MsgBox("ERR2006", Me.ProgramNm) = Windows.Forms.DialogResult.No Then
                        'ワーク/ホイール情報駆動力チェック
                        blnResult = False
                        G_NumErr(2) = False                         'G_NumErr(3)に合わせる。
                        'ホイールの欄を判定範囲外にする。
                        G_NumErr(3) = False
                        G_NumErr(4) = False
                        G_NumErr(5) = False
                        G_NumErr(6) = False
                    End If
                ElseIf G_LoadValue = 0 Then
                    If MsgBox("ERR2005", Me.ProgramNm) = Windows.Forms.DialogResult.No Then
                        '必須入力チェック
                        blnResult = False
                        'ホイールの欄を判定範囲外にする。

                        G_NumErr(2) = False                         'G_NumErr(3)に合わせる。
                        G_NumErr(3) = False
                        G_NumErr(4) = False
                        G_NumErr(5) = False
                        G_NumErr(6) = False

                    End If
                End If
            End If


            ' Failure path: each enabled box is normal when its G_NumErr entry is True (read-only
            ' boxes keep their color) and error-colored when it is False. Focus then goes to the
            ' flagged box with the lowest TabIndex.
            If blnResult = False Then

                For index = 0 To LC_TblCNT
                    '基本制御
                    errctrl = textNum(index)
                    If Not errctrl Is Nothing Then
                        If errctrl.Enabled Then
                            If G_NumErr(index) Then
                                '入力必須リバース色
                                If Not errctrl.ReadOnly Then
                                    errctrl.BackColor = CST_COLOR_NORMAL
                                End If
                            Else
                                '入力必須リバース色
                                errctrl.BackColor = CST_COLOR_ERRORFOCUS
                                ' CountIdx starts at 99, so only boxes with TabIndex below 99 can
                                ' win. For example, flagged boxes with TabIndex 5 and 3 give focus
                                ' to the one with 3.
                                If errctrl.TabIndex < CountIdx Then
                                    CountIdx = textNum(index).TabIndex
                                    errIdx = index
                                End If
                            End If
                        End If
                    End If
                Next index
                ' If no box was flagged, errIdx stays -1 and textNum(-1) returns Nothing, so focus
                ' does not move.
                errctrl = textNum(errIdx)
                If Not errctrl Is Nothing Then
                    errctrl.Focus()
                End If

            Else
                ' Success path: editable enabled boxes get the normal color before the form hides.
                For index = 0 To LC_TblCNT
                    errctrl = textNum(index)
                    If Not errctrl Is Nothing Then
                        If errctrl.Enabled Then
                            If Not errctrl.ReadOnly Then
                                errctrl.BackColor = CST_COLOR_NORMAL
                            End If
                        End If
                    End If
                Next index

                ' This form is hidden while frmOMS1S01 runs modally. Afterwards BackMenu closes
                ' it, ApplicationExiting leaves it hidden, and any other result shows it again.
                objFrm = New frmOMS1S01
                Me.Visible = False

                Call objFrm.ShowDialog()
                Call objFrm.Dispose()
                If SharedValues.BackMenu Then
                    ApplicationEnd = False
                    Me.Close()
                    Exit Sub
                ElseIf SharedValues.ApplicationExiting Then
                    Exit Sub
                End If

                Me.Visible = True
            End If

        Catch ex As Exception
            Call System.Windows.Forms.MessageBox.Show(ex.Message, "OMS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Call OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        Finally

        End Try

    End Sub

    '''=========================================================================
    ''' <summary>ツールバーのテキストボックスのイベント結合用関数</summary>
    ''' <param name="index"></param>
    ''' <remarks></remarks>
    ''' <history>
    ''' </history>
    '''=========================================================================
    Protected Overrides Function textNum(ByVal index As Integer) As ctlNumberBox

        Dim wObj As ctlNumberBox

        Try

            wObj = Nothing

            ' Maps indexes 2 to 11 to TextNum02 to TextNum11. Any other index, including 0, 1, 12
            ' and -1, returns Nothing. This overrides the base-class member, so base-class calls
            ' see the same mapping.
            Select Case index
                Case 2
                    wObj = TextNum02
                Case 3
                    wObj = TextNum03
                Case 4
                    wObj = TextNum04
                Case 5
                    wObj = TextNum05
                Case 6
                    wObj = TextNum06
                Case 7
                    wObj = TextNum07
                Case 8
                    wObj = TextNum08
                Case 9
                    wObj = TextNum09
                Case 10
                    wObj = TextNum10
                Case 11
                    wObj = TextNum11
            End Select

        Catch ex As Exception
            Call OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        End Try

        ' Callers must check for Nothing, as every loop in this form does.
        Return wObj

    End Function

    '''=========================================================================
    ''' <summary>
    ''' Validatingイベント
    ''' </summary>
    ''' <remarks></remarks>
    ''' <history>
    ''' </history>
    '''=========================================================================
    Private Sub textNum_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)

        Dim clsCalc As CCalc = Nothing

        ' The whole check is skipped during a CSV read, so values loaded from the file are neither
        ' validated nor recomputed here.
        Try
            'CSVファイル（原反データ）読み込み時はreturn 
            If SharedValues.ShowOnReadCSV Then
                Exit Sub
            End If

            ' Checks run only when the sender's TabIndex is at or below the form's ActiveControl
            ' and the active control is not btnBack. Moving back in tab order or clicking Back
            ' skips the check. For example, leaving TabIndex 4 for 6 validates, but leaving it for
            ' 2 does not.
            If CType(sender, Control).TabIndex <= Me.ActiveControl.TabIndex AndAlso Not Me.ActiveControl.Name.Equals("btnBack") Then
                ' 入力チェック処理
                If Not FindErrorControl(sender) Then
                    ' エラーがある場合
                    If TypeOf sender Is ctlNumberBox Then
                        ' An invalid box is error-colored and p_bValidate is set. e.Cancel keeps
                        ' focus in the box until it is corrected.
                        CType(sender, ctlNumberBox).BackColor = CST_COLOR_ERRORFOCUS
                        p_bValidate = True
                        e.Cancel = True
                        Exit Sub
                    End If
                Else
                    ' TextNum06 must also pass CCalc.IsInteger. On failure its own ErrorCode
                    ' message is shown and focus returns, but the event is not cancelled.
                    If (TypeOf sender Is ctlNumberBox) AndAlso CType(sender, ctlNumberBox).Name = "TextNum06" Then
                        clsCalc = Nothing
                        clsCalc = New CCalc()
                        ' CDec runs only after FindErrorControl accepted the box.
                        If Not clsCalc.IsInteger(CDec(CType(sender, ctlNumberBox).Text.Trim)) Then
                            Call MsgBox(CType(sender, ctlNumberBox).ErrorCode, Me.ProgramNm)
                            CType(sender, ctlNumberBox).BackColor = CST_COLOR_ERRORFOCUS
                            CType(sender, ctlNumberBox).Focus()
                            Exit Sub
                        End If
                    End If
                End If
            End If

            ' Every path that is neither cancelled nor skipped copies all boxes into G_Num and
            ' recomputes, so the displays follow each accepted edit.
            Call SetStructureData()

            ' A False result error-colors the sender without cancelling focus.
            If Not DispWheelTokusei() Then
                If TypeOf sender Is ctlNumberBox Then
                    CType(sender, ctlNumberBox).BackColor = CST_COLOR_ERRORFOCUS
                    p_bValidate = True
                End If
            End If

        Catch ex As Exception
            Call System.Windows.Forms.MessageBox.Show(ex.Message, "OMS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Call OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try

    End Sub

    '''=========================================================================
    ''' <summary>
    ''' 伝達機構なしボタン変更
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    ''' <history>
    ''' </history>
    '''=========================================================================
    Private Sub radDentatsu0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radDentatsu0.CheckedChanged

        Try
            ' The button enable state, the reduction label and CDefCom.p_bDentatsu update even
            ' during a CSV read. Turning the mechanism on redisplays the stored reduction ratio.
            If radDentatsu0.Checked = True Then
                btnCalcTransmission.Enabled = False
                lblReducation.Text = String.Empty
                '伝動機構無し時、計算部分は、「その他慣性モーメント計算」には更に修正必要
                CDefCom.p_bDentatsu = False
            Else
                btnCalcTransmission.Enabled = True
                DispInertiaReduction()      '減速比表示
                CDefCom.p_bDentatsu = True
            End If

            'CSVファイル（原反データ）読み込み時はreturn 
            If SharedValues.ShowOnReadCSV Then
                ' During a CSV read, G_Option and the shared values are left as loaded.
                Exit Sub
            End If

            ' Boxes are copied before G_Option(0) changes and before ReCalcOtherMoment, so the
            ' recalculation sees the current inputs and transmission flag.
            Call SetStructureData()

            If radDentatsu0.Checked = True Then
                DEFINE.G_Option(0) = 0
            Else
                DEFINE.G_Option(0) = 1
            End If

            ' The other-inertia total depends on the transmission flag, so it is recomputed and
            ' then redisplayed, and that redisplay in turn refreshes the wheel displays.
            Call Common2.ReCalcOtherMoment(CDefCom.p_bDentatsu, Me.ProgramNm)

            Call DispOtherInertia()

            Call DispWheelTokusei()

        Catch ex As Exception
            Call System.Windows.Forms.MessageBox.Show(ex.Message, "OMS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Call OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try

    End Sub

    '''=========================================================================
    ''' <summary>
    ''' 質量又は密度を選択する場合のイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    ''' <history>
    ''' </history>
    '''=========================================================================
    Private Sub rdoWork0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoWheel0.CheckedChanged

        Try

            ' Density mode enables TextNum04 and the material combo and disables TextNum03.
            ' TextNum05 is read-only and mirrors the combo value unless the other-material entry
            ' is chosen, in which case it is editable.
            If Me.rdoWheel0.Checked = True Then
                '作業台密度選択時
                Me.TextNum04.Enabled = True
                Me.cboMaterial.Enabled = True
                ' The same read-only rule as in cboMaterial_SelectedValueChanged, applied again
                ' because switching to density mode re-enables these controls.
                If Not Me.cboMaterial.Text.Equals(p_strZaisitu_Sonota) Then
                    TextCtrlReadnly(Me.TextNum05, True)
                    Me.TextNum05.Text = Me.cboMaterial.Value
                Else
                    TextCtrlReadnly(Me.TextNum05, False)
                End If
                Me.TextNum03.Enabled = False
                'CSVファイル（原反データ）読み込み時はreturn 
                If SharedValues.ShowOnReadCSV Then
                    Exit Sub
                End If

                ' Density mode zeroes the mass entry G_Num(3) and takes G_Num(4) and G_Num(5) from
                ' their boxes. Non-numeric text becomes 0.
                G_Num(3) = 0
                If IsNumeric(Me.TextNum04.Text.Trim) Then
                    G_Num(4) = CDec(Me.TextNum04.Text.Trim)
                Else
                    G_Num(4) = 0
                End If
                If IsNumeric(Me.TextNum05.Text.Trim) Then
                    G_Num(5) = CDec(Me.TextNum05.Text.Trim)
                Else
                    G_Num(5) = 0
                End If
            Else
                '作業台質量選択時
                Me.TextNum03.Enabled = True
                ' Mass mode enables only TextNum03 and disables the density-related controls.
                Me.TextNum04.Enabled = False
                Me.cboMaterial.Enabled = False
                Me.TextNum05.Enabled = False
                'CSVファイル（原反データ）読み込み時はreturn 
                If SharedValues.ShowOnReadCSV Then
                    Exit Sub
                End If

                ' Mass mode zeroes the density-side entries G_Num(4) and G_Num(5) and takes
                ' G_Num(3) from TextNum03. Non-numeric text becomes 0.
                G_Num(4) = 0
                G_Num(5) = 0

                If IsNumeric(Me.TextNum03.Text.Trim) Then
                    G_Num(3) = CDec(Me.TextNum03.Text.Trim)
                Else
                    G_Num(3) = 0
                End If
            End If

            'CSVファイル（原反データ）読み込み時はreturn 
            If SharedValues.ShowOnReadCSV Then
                Exit Sub
            End If

            ' Syncs every box into G_Num before the option flag changes and the displays
            ' recompute.
            Call SetStructureData()

            ' G_Option(6) records the mode: 0 for density and 1 for mass. Load reads it back to
            ' restore the radio buttons.
            If Me.rdoWheel0.Checked = True Then
                DEFINE.G_Option(6) = 0
            Else
                DEFINE.G_Option(6) = 1
            End If

            Call DispWheelTokusei()

        Catch ex As Exception
            Call System.Windows.Forms.MessageBox.Show(ex.Message, "OMS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Call OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        Finally
        End Try

    End Sub

    '''=========================================================================
    ''' <summary>
    ''' 材質選択時のイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    ''' <history>
    ''' </history>
    '''=========================================================================
    Private Sub cboMaterial_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboMaterial.SelectedValueChanged

        Try
            ' A listed material locks TextNum05 and copies in the combo value. The other-material
            ' entry unlocks it and keeps whatever the user typed.
            If Not Me.cboMaterial.Text.Equals(p_strZaisitu_Sonota) Then
                TextCtrlReadnly(Me.TextNum05, True)
                'CSVファイル（原反データ）読み込み時はreturn 
                If SharedValues.ShowOnReadCSV Then
                    Exit Sub
                End If
                ' Written only outside a CSV read, so loaded densities are not replaced by the
                ' combo default.
                Me.TextNum05.Text = Me.cboMaterial.Value
            Else
                TextCtrlReadnly(Me.TextNum05, False)
                'CSVファイル（原反データ）読み込み時はreturn 
                If SharedValues.ShowOnReadCSV Then
                    Exit Sub
                End If
            End If

            ' A material change alters the density and therefore the inertia, so the boxes are
            ' synced and the displays recomputed.
            Call SetStructureData()
            Call DispWheelTokusei()

        Catch ex As Exception
            Call System.Windows.Forms.MessageBox.Show(ex.Message, "OMS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Call OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try

    End Sub

    '''=========================================================================
    ''' <summary>
    ''' 「ホイール特性情報設定」の項目の表示と計算
    ''' </summary>
    ''' <remarks></remarks>
    ''' <history>
    ''' </history>
    '''=========================================================================
    Private Function DispWheelTokusei() As Boolean

        Dim blnResult As Boolean = True
        Dim objCalc As CCalc

        Try

            ' Returns False until the end. Colors are reset first so that a successful recompute
            ' clears old error marks, although boxes in CST_COLOR_ERROR keep that color.
            DispWheelTokusei = False
            'ロード条件エリアの初期化
            InitLoadColor()
            '慣性モーメント条件エリアの初期化
            InitInertiaColor()
            'ロード値取得
            If GetLoadValue(False) Then
                'ロード値が0の時
                If G_LoadValue = 0 Then
                    lblLoad.Text = String.Empty
                Else
                    lblLoad.Text = G_LoadValue.ToString
                End If
            Else
                'ロード条件エラー時
                lblLoad.Text = String.Empty
                ' A load that fails or is 0 leaves the label blank. The inertia step still runs
                ' either way.
                blnResult = False
            End If
            '慣性モーメント値取得
            If GetInertiaValue(False, Not blnResult) Then
                '慣性モーメント値が0の時
                If G_InertiaValue = 0 Then
                    ' An inertia of 0 leaves the label blank. Otherwise it shows G_InertiaValue
                    ' through CalcRound with 3 decimals.
                    lblInertia.Text = String.Empty
                Else
                    objCalc = Nothing
                    objCalc = New CCalc()
                    lblInertia.Text = objCalc.CalcRound(G_InertiaValue, 3).ToString
                End If
            Else
                '慣性モーメント条件エラー時
                lblInertia.Text = String.Empty
                blnResult = False
            End If
            ' True only when both getters succeeded. Both are called with abErrChk False, and in
            ' that mode the shown code returns True on every path.
            DispWheelTokusei = blnResult

        Catch ex As Exception
            Call OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        End Try

    End Function

    '''=========================================================================
    ''' <summary>
    ''' ロード値計算
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' <history>
    ''' </history>
    '''=========================================================================
    Private Function GetLoadValue(Optional ByVal abErrChk As Boolean = False) As Boolean

        Dim TenDenKikou As Boolean

        Dim objCalc As CCalc = Nothing
        Dim clsCalcData As CCalcData = Nothing

        Dim errctrl As ctlNumberBox = Nothing
        Dim arrTransMec As ArrayList = Nothing

        Dim fltLoadValue As Decimal
        Dim fltLoadKaju As Decimal
        Dim fltReducation As Decimal
        Dim fltEfficiency As Decimal
        Dim intLoop As Integer

        Try

            ' G_Num(2) and G_Num(7) are required. If either is 0, the function returns early
            ' without computing, so G_LoadValue and G_dblLoadValue keep their previous values.
            GetLoadValue = False
            '"共通"チェック
            '戻り値をTrue（処理続行)とする。
            If G_Num(2) = 0 OrElse G_Num(7) = 0 Then
                ' The missing input fails only in error-check mode. Otherwise the display refresh
                ' just goes on.
                If abErrChk Then
                    '入力必須エラー
                    Return False
                Else
                    '入力必須キャンセル
                    Return True                     ' continue processing.
                End If
            End If

            ' The confirm path resets every error flag to True, so only later steps can mark boxes
            ' as failing.
            If abErrChk Then
                For intLoop = 0 To LC_TblCNT
                    G_NumErr(intLoop) = True                         'G_NumErr(3)に合わせる。
                Next
            End If

            objCalc = New CCalc()
            clsCalcData = CCalcData.GetInstance()

            ' TenDenKikou is True when the transmission radio is on.
            TenDenKikou = False
            If radDentatsu0.Checked() Then
                TenDenKikou = False
            Else
                TenDenKikou = True
            End If

            ' 減速比配列の取得
            arrTransMec = clsCalcData.TransMechInfo
            ' Without a TransMech record, the function returns True early when a mechanism is
            ' selected, keeping the old values. With no mechanism, assigning Nothing to a Decimal
            ' gives 0, so the ratio and efficiency both pass as 0.
            If arrTransMec Is Nothing Then
                '伝達機構あり、減速比と効率が未計算でも進める時
                If TenDenKikou Then
                    '入力必須キャンセル
                    Return True                     ' continue processing.
                Else
                    fltReducation = Nothing
                End If
            ElseIf String.IsNullOrEmpty(CType(arrTransMec(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio) OrElse _
                   CDec(CType(arrTransMec(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio) = 0 OrElse _
                   String.IsNullOrEmpty(CType(arrTransMec(0), CDefCom.REC_TRANSMISSION_MECHANISM).strEfficiency) OrElse _
                   CDec(CType(arrTransMec(0), CDefCom.REC_TRANSMISSION_MECHANISM).strEfficiency) = 0 Then
                ' The same rule applies when the ratio or efficiency is empty or 0: with a
                ' mechanism the function returns early, and without one both are zeroed.
                If TenDenKikou Then
                    '入力必須キャンセル
                    Return True                     ' continue processing.
                Else
                    fltReducation = Nothing
                    fltEfficiency = Nothing
                End If
            Else
                ' Both values come from the first TransMech record and are parsed with CDec.
                fltReducation = CDec(CType(arrTransMec(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio)
                fltEfficiency = CDec(CType(arrTransMec(0), CDefCom.REC_TRANSMISSION_MECHANISM).strEfficiency)
            End If

            ' ロード値取得処理
            fltLoadValue = objCalc.CalcOMS1M11LoadTorque(fltReducation, fltEfficiency, TenDenKikou, fltLoadKaju)
            ' fltLoadKaju is passed to CalcOMS1M11LoadTorque and read afterwards. The derived
            ' values are 0 when it is 0, and CalcRound with 3 decimals otherwise.
            If fltLoadKaju = 0 Then
                G_dblKaju = 0
                G_sngKaju = 0
            Else
                G_dblKaju = objCalc.CalcRound(fltLoadKaju, 3)
                G_sngKaju = objCalc.CalcRound(fltLoadKaju, 3)
            End If
            ' 限度値チェック
            If abErrChk Then
                ' In error-check mode a load above 99999.999 fails before anything is stored. For
                ' example, 100000 returns False and keeps the previous G_LoadValue.
                If fltLoadValue > 99999.999 Then
                    'エラー　限度値オーバーの時
                    Return False
                End If
            End If
            ' G_dblLoadValue keeps the unrounded torque, and G_LoadValue keeps it rounded to 3
            ' decimals for display and the zero checks in btnNext_Click.
            G_dblLoadValue = fltLoadValue
            G_LoadValue = objCalc.CalcRound(fltLoadValue, 3)

            Return True
        Catch ex As Exception
            Call OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex

        End Try

    End Function

    '''=========================================================================
    ''' <summary>
    ''' 慣性モーメント値計算
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' <history>
    ''' </history>
    '''=========================================================================
    Private Function GetInertiaValue(Optional ByVal abErrChk As Boolean = False, Optional ByVal abMsg As Boolean = False) As Boolean

        Dim TenDenKikou As Boolean
        Dim bMotorMass As Boolean
        Dim objCalc As CCalc = Nothing
        Dim clsCalcData As CCalcData = Nothing
        Dim errctrl As ctlNumberBox = Nothing
        Dim arrTransMec As ArrayList = Nothing

        Dim fltReducation As Decimal
        Dim fltInertia As Decimal
        Dim fltLoadInertia As Decimal
        Dim fltKikouInertia As Decimal
        Dim fltWorkInertia As Decimal
        Dim intLoop As Integer

        Try

            ' Inputs are required by mode. Density mode needs G_Num(2) and G_Num(4), and mass mode
            ' needs only G_Num(2). A missing input returns True without computing in both modes,
            ' so the previous inertia values stay.
            GetInertiaValue = False
            '戻り値をTrue（処理続行)とする。
            If Me.rdoWheel0.Checked = True Then
                '作業台密度選択時
                If G_Num(2) = 0 OrElse G_Num(4) = 0 Then
                    If abErrChk Then
                        '入力必須エラー
                        Return True
                    Else
                        '入力必須キャンセル
                        Return True                     ' continue processing.
                    End If
                End If
            Else
                '作業台質量選択時
                If G_Num(2) = 0 Then
                    ' In mass mode G_Num(3) is not checked here. Only G_Num(2) decides whether the
                    ' calculation runs.
                    Return True
                End If
            End If

            ' Resets the error flags as GetLoadValue does, in case the inertia check is reached on
            ' its own.
            If abErrChk Then
                For intLoop = 0 To LC_TblCNT
                    G_NumErr(intLoop) = True                         'G_NumErr(3)に合わせる。
                Next
            End If

            ' bMotorMass is True in mass mode, and TenDenKikou is True when a mechanism is
            ' selected. Both are passed to CalcOMS1M11LoadInertia.
            objCalc = New CCalc()
            clsCalcData = CCalcData.GetInstance()

            ' ＯＮ：(無し)、ＯＦＦ：(有り)
            If radDentatsu0.Checked Then
                TenDenKikou = False
            Else
                TenDenKikou = True
            End If

            ' 密度　ＯＮ：密度、ＯＦＦ：質量
            If rdoWheel0.Checked Then
                bMotorMass = False
            Else
                bMotorMass = True
            End If

            ' 減速比配列の取得
            arrTransMec = clsCalcData.TransMechInfo
            ' With a mechanism selected, a missing TransMech record returns True early. Without
            ' one, the ratio and mechanism inertia are both 0.
            If arrTransMec Is Nothing Then
                '減速比が未計算でも進める時
                If TenDenKikou Then
                    Return True
                Else
                    fltReducation = Nothing
                    fltInertia = Nothing
                End If
            Else
                ' The zero test parses with CSng and the value is taken with CDec. An empty or
                ' zero ratio returns early when a mechanism is selected, and otherwise gives 0.
                If String.IsNullOrEmpty(CType(arrTransMec(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio) OrElse _
                                CSng(CType(arrTransMec(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio) = 0 Then
                    '減速比が未計算でも進める時
                    If TenDenKikou Then
                        Return True
                    Else
                        fltReducation = Nothing
                    End If
                Else
                    fltReducation = CDec(CType(arrTransMec(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio)
                End If

                ' The mechanism's own inertia is optional: an empty or zero string gives 0 and the
                ' calculation still runs.
                If String.IsNullOrEmpty(CType(arrTransMec(0), CDefCom.REC_TRANSMISSION_MECHANISM).strInertia) OrElse _
                                CSng(CType(arrTransMec(0), CDefCom.REC_TRANSMISSION_MECHANISM).strInertia) = 0 Then
                    fltInertia = Nothing
                Else
                    fltInertia = CDec(CType(arrTransMec(0), CDefCom.REC_TRANSMISSION_MECHANISM).strInertia)
                End If
            End If

            ' Besides the total load inertia, the CCalc call is given fltKikouInertia and
            ' fltWorkInertia, which are read after it returns.
            fltLoadInertia = objCalc.CalcOMS1M11LoadInertia(fltReducation, fltInertia, TenDenKikou, bMotorMass, fltKikouInertia, fltWorkInertia)
            ' The mechanism and work inertia parts are stored multiplied by 10000. The total below
            ' is not scaled.
            G_KikouInertia = fltKikouInertia * 10000
            G_WorkInertia = fltWorkInertia * 10000

            ' 限度値チェック
            If abErrChk Then
                ' In error-check mode a total above 999999999.999 fails before the shared values
                ' are written.
                If fltLoadInertia > 999999999.999 Then
                    'エラー　限度値オーバーの時
                    Return False
                End If

            End If
            ' G_dblInertiaValue keeps the full value, and G_InertiaValue keeps it rounded to 3
            ' decimals for display and the zero checks.
            G_dblInertiaValue = fltLoadInertia
            G_InertiaValue = objCalc.CalcRound(fltLoadInertia, 3)
            Return True
        Catch ex As Exception
            Call OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        End Try

    End Function

    '''=========================================================================
    ''' <summary>
    ''' ユニット値計算
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' <history>
    ''' </history>
    '''=========================================================================
    Private Function GetUnitValue() As Boolean

        Dim objCalc As CCalc = Nothing
        Dim intLoop As Integer

        Try
            ' Returns False by default, and the Exit Function below leaves it that way.
            GetUnitValue = False

            ' Resets every error flag to True, even when the function then fails.
            For intLoop = 0 To LC_TblCNT
                G_NumErr(intLoop) = True                         'G_NumErr(3)に合わせる。
            Next

            ' G_Num(2) is required. When it is 0, the unit values stay as they were and the caller
            ' shows ERR3043.
            If G_Num(2) = 0 Then
                Exit Function
            End If

            ' ユニット値取得処理
            objCalc = New CCalc()
            ' The same CCalc result is stored in both G_dblUnit and G_Unit.
            G_dblUnit = objCalc.CalcOMS1M11UnitValue()
            G_Unit = G_dblUnit

            Return True

        Catch ex As Exception
            Call OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex

        End Try

    End Function

    '''=========================================================================
    ''' <summary>
    ''' ロード条件枠初期化処理
    ''' </summary>
    ''' <remarks></remarks>
    ''' <history>
    ''' </history>
    '''=========================================================================
    Private Sub InitLoadColor()

        Try

            ' Resets the load-related boxes (02 and 07 to 11) to the normal color. Boxes in
            ' CST_COLOR_ERROR keep it, while CST_COLOR_ERRORFOCUS marks are cleared. TextNum02 and
            ' TextNum08 also belong to the inertia group.
            If Me.TextNum02.BackColor <> CST_COLOR_ERROR Then
                Me.TextNum02.BackColor = CST_COLOR_NORMAL
            End If
            If Me.TextNum07.BackColor <> CST_COLOR_ERROR Then
                Me.TextNum07.BackColor = CST_COLOR_NORMAL
            End If
            If Me.TextNum08.BackColor <> CST_COLOR_ERROR Then
                Me.TextNum08.BackColor = CST_COLOR_NORMAL
            End If
            If Me.TextNum09.BackColor <> CST_COLOR_ERROR Then
                Me.TextNum09.BackColor = CST_COLOR_NORMAL
            End If
            If Me.TextNum10.BackColor <> CST_COLOR_ERROR Then
                Me.TextNum10.BackColor = CST_COLOR_NORMAL
            End If
            If Me.TextNum11.BackColor <> CST_COLOR_ERROR Then
                Me.TextNum11.BackColor = CST_COLOR_NORMAL
            End If

        Catch ex As Exception
            Call OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        Finally
        End Try

    End Sub

    '''=========================================================================
    ''' <summary>
    ''' 慣性モーメント枠初期化処理
    ''' </summary>
    ''' <remarks></remarks>
    ''' <history>
    ''' </history>
    '''=========================================================================
    Private Sub InitInertiaColor()
        Try

            ' Resets the inertia-related boxes (02 to 06 and 08). Boxes in CST_COLOR_ERROR keep
            ' it.
            If Me.TextNum02.BackColor <> CST_COLOR_ERROR Then
                Me.TextNum02.BackColor = CST_COLOR_NORMAL
            End If
            ' TextNum03 to TextNum05 also keep CST_COLOR_UNENABLE, so a field disabled by the
            ' density/mass mode does not look editable.
            If Me.TextNum03.BackColor <> CST_COLOR_UNENABLE AndAlso Me.TextNum03.BackColor <> CST_COLOR_ERROR Then
                Me.TextNum03.BackColor = CST_COLOR_NORMAL
            End If
            If Me.TextNum04.BackColor <> CST_COLOR_UNENABLE AndAlso Me.TextNum04.BackColor <> CST_COLOR_ERROR Then
                Me.TextNum04.BackColor = CST_COLOR_NORMAL
            End If
            If Me.TextNum05.BackColor <> CST_COLOR_UNENABLE AndAlso Me.TextNum05.BackColor <> CST_COLOR_ERROR Then
                Me.TextNum05.BackColor = CST_COLOR_NORMAL
            End If
            If Me.TextNum06.BackColor <> CST_COLOR_ERROR Then
                Me.TextNum06.BackColor = CST_COLOR_NORMAL
            End If
            If Me.TextNum08.BackColor <> CST_COLOR_ERROR Then
                Me.TextNum08.BackColor = CST_COLOR_NORMAL
            End If

        Catch ex As Exception
            Call OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        Finally
        End Try
    End Sub

    '''=========================================================================
    ''' <summary>
    ''' ロード枠エラー表示処理
    ''' </summary>
    ''' <remarks></remarks>
    ''' <history>
    ''' </history>
    '''=========================================================================
    Private Sub ErrLoadColor()

        Try
            ' Marks every load-related box with the focus-error color, with no exceptions, because
            ' the failing box is not known.
            Me.TextNum02.BackColor = CST_COLOR_ERRORFOCUS
            Me.TextNum07.BackColor = CST_COLOR_ERRORFOCUS
            Me.TextNum08.BackColor = CST_COLOR_ERRORFOCUS
            Me.TextNum09.BackColor = CST_COLOR_ERRORFOCUS
            Me.TextNum10.BackColor = CST_COLOR_ERRORFOCUS
            Me.TextNum11.BackColor = CST_COLOR_ERRORFOCUS

        Catch ex As Exception
            Call OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        Finally
        End Try

    End Sub

    '''=========================================================================
    ''' <summary>
    ''' 慣性モーメント枠エラー表示処理
    ''' </summary>
    ''' <remarks></remarks>
    ''' <history>
    ''' </history>
    '''=========================================================================
    Private Sub ErrInertiaColor()
        Try
            ' Marks the inertia boxes the same way, except that TextNum03 to TextNum05 in
            ' CST_COLOR_UNENABLE keep that color, so disabled fields stay distinct.
            Me.TextNum02.BackColor = CST_COLOR_ERRORFOCUS
            If Me.TextNum03.BackColor <> CST_COLOR_UNENABLE Then
                Me.TextNum03.BackColor = CST_COLOR_ERRORFOCUS
            End If
            If Me.TextNum04.BackColor <> CST_COLOR_UNENABLE Then
                Me.TextNum04.BackColor = CST_COLOR_ERRORFOCUS
            End If
            If Me.TextNum05.BackColor <> CST_COLOR_UNENABLE Then
                Me.TextNum05.BackColor = CST_COLOR_ERRORFOCUS
            End If
            Me.TextNum06.BackColor = CST_COLOR_ERRORFOCUS
            Me.TextNum08.BackColor = CST_COLOR_ERRORFOCUS


        Catch ex As Exception
            Call OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        Finally
        End Try

    End Sub

    '''=========================================================================
    ''' <summary>
    ''' 編集中の内容を構造体に設定
    ''' </summary>
    ''' <remarks></remarks>
    ''' <history>
    ''' </history>
    '''=========================================================================
    Private Sub SetStructureData()

        Dim errctrl As ctlNumberBox = Nothing
        Dim intLoop As Integer

        Try
            ' Index i of G_Num mirrors box i. A box with an error description or non-numeric text
            ' stores 0. For example, "12.5" stores 12.5, while "abc" stores 0. G_Num(0), G_Num(1)
            ' and G_Num(12) have no box and are left alone.
            For intLoop = 0 To LC_TblCNT
                errctrl = textNum(intLoop)
                If Not errctrl Is Nothing Then
                    If String.IsNullOrEmpty(Trim(errctrl.ErrorDescription)) AndAlso IsNumeric(Trim(errctrl.Text)) Then
                        G_Num(intLoop) = CDbl(Trim(errctrl.Text))
                    Else
                        G_Num(intLoop) = 0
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
    ''' Redraws a 1-pixel black line on every paint of PictureBox1. The line is lost if the control
    ''' is repainted without this handler.
    ''' </summary>
    Private Sub PictureBox1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
        Using objPen As New System.Drawing.Pen(Color.Black, 1)
            ' The start point converts Label4's left edge into picture-box coordinates
            ' (Label4.Left − PictureBox1.Left) at the box's bottom edge. The end point is the
            ' fixed position (30, 170).
            e.Graphics.DrawLine(objPen, Me.Label4.Left - PictureBox1.Left, PictureBox1.Height, 30, 170)
        End Using
    End Sub

#End Region

End Class
