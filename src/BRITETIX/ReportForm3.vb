' Fills in the printed calculation-formula report. SetData first shows the formula and input-item
' layers that match the step or servo choice and the mechanism in G_Structure. For Chinese
' language modes it then switches fonts, and it writes rounded values from global calculation
' results into named text fields. DispVisible, SetFontNameBase and SetDataBase run first; then
' either the step trio (DispVisibleStep, SetFontNameStep, SetDataStep) or the servo trio runs,
' depending on whether G_Option(2) equals STEPPING. All input comes from globals such as G_Option,
' G_Structure and the G_ result values, and every field or layer is looked up by its template name
' through ConvLayer, ConvTextField, ConvLabelField and ConvPictureField. The visibility and data
' methods test the same options (such as G_Option(0) and G_Option(5)), so the field that is made
' visible is the one that gets text.
Option Explicit On

Imports Alvovia.CnDraw
Imports Alvovia.CnDraw.Object

''' <summary>
''' 計算書：計算式格納
''' </summary>
''' <remarks></remarks>
Public Class ReportForm3
    Inherits ReportFormBase

    ''' <summary>
    ''' 帳票に値を設定
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub SetData()
        ' DispVisible runs before anything else so the layer for the chosen type is already
        ' printable when the later methods adjust single fields inside it. SetDataBase fills the
        ' header fields that both types share. If a called method fails, it logs under its own
        ' name and rethrows, and the catch here logs the same exception again under SetData's name
        ' before passing it on.
        Try
            '帳票の表示制御
            DispVisible()

            'フォントの設定
            SetFontNameBase()
            'データのセット
            SetDataBase()

            ' Any G_Option(2) value other than STEPPING takes the servo branch. That includes SABO
            ' and the other value that DispVisibleSv shows with the BL motor label.
            If G_Option(2) = STEPPING Then
                ' In each branch, visibility is set before fonts and text. SetDataStep writes into
                ' the plain or hyphen variant of Jm, Jg and TR under the same option tests that
                ' DispVisibleStep used to pick which variant shows.
                DispVisibleStep()
                SetFontNameStep()

                SetDataStep()
            Else
                ' The servo trio mirrors the step trio on the SVI2- fields, with extra rows for
                ' Trms, KM and the S1 to S3 safety factors.
                DispVisibleSv()
                SetFontNameSv()

                SetDataSv()
            End If
        Catch ex As Exception
            '例外をスロー
            Library.OutErrorLog(Reflection.MethodBase.GetCurrentMethod().Name, ex)
            ' Rethrowing hands the exception to the caller after the log entry is written. Nothing
            ' is rolled back, so fields already changed keep their new values.
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' ステップ/サーボタイプに応じて、帳票の表示を制御
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DispVisible()
        ' Both input-item layers are hidden first. That way exactly one of them, the one matching
        ' G_Option(2), ends up printed, whatever state the template or an earlier call left them
        ' in.
        Try

            '結果－計算結果－Kの原因－入力項目をNon表示
            ConvLayer("計算式ステップ入力項目").VisibleAtPrint = False
            ' The formula layers are not reset here. Each mechanism case below switches only its
            ' own step and servo pair.
            ConvLayer("計算式サーボ入力項目").VisibleAtPrint = False


            ' For each mechanism, the servo formula layer is hidden, the step one is made
            ' printable, and MoveTop is called on it. Formula layers of other mechanisms are left
            ' as the template set them. If G_Structure matches no case, no formula layer changes
            ' and only the step input-item layer is switched on. Example: STEPPING with GC_Belt
            ' hides 計算式サーボベルト and prints 計算式ステップベルト.
            If G_Option(2) = STEPPING Then
                '結果－計算結果－計算式についてステップ/サーボで表示制御
                Select Case G_Structure
                    Case GC_Screw
                        ConvLayer("計算式サーボねじ").VisibleAtPrint = False
                        ConvLayer("計算式ステップねじ").VisibleAtPrint = True
                        ConvLayer("計算式ステップねじ").MoveTop()
                    Case GC_Belt
                        ConvLayer("計算式サーボベルト").VisibleAtPrint = False
                        ConvLayer("計算式ステップベルト").VisibleAtPrint = True
                        ConvLayer("計算式ステップベルト").MoveTop()
                    Case GC_Rack
                        ConvLayer("計算式サーボラック＆ピニオン").VisibleAtPrint = False
                        ConvLayer("計算式ステップラック＆ピニオン").VisibleAtPrint = True
                        ConvLayer("計算式ステップラック＆ピニオン").MoveTop()
                    Case GC_Roll
                        ConvLayer("計算式サーボロールフィード").VisibleAtPrint = False
                        ConvLayer("計算式ステップロールフィード").VisibleAtPrint = True
                        ConvLayer("計算式ステップロールフィード").MoveTop()
                    Case GC_Index
                        ConvLayer("計算式サーボインデックス").VisibleAtPrint = False
                        ConvLayer("計算式ステップインデックス").VisibleAtPrint = True
                        ConvLayer("計算式ステップインデックス").MoveTop()
                    Case GC_Manual
                        ConvLayer("計算式サーボマニュアル").VisibleAtPrint = False
                        ConvLayer("計算式ステップマニュアル").VisibleAtPrint = True
                        ConvLayer("計算式ステップマニュアル").MoveTop()
                    Case GC_Arm
                        ConvLayer("計算式サーボアーム").VisibleAtPrint = False
                        ConvLayer("計算式ステップアーム").VisibleAtPrint = True
                        ConvLayer("計算式ステップアーム").MoveTop()
                    Case GC_Car
                        ConvLayer("計算式サーボ台車").VisibleAtPrint = False
                        ConvLayer("計算式ステップ台車").VisibleAtPrint = True
                        ConvLayer("計算式ステップ台車").MoveTop()
                End Select

                '結果－計算結果－Kの原因－入力項目（ステップ）を表示
                ConvLayer("計算式ステップ入力項目").VisibleAtPrint = True
                ' MoveTop runs on the input-item layer after the formula layer's MoveTop, so of
                ' the two layers the input items are the one raised last.
                ConvLayer("計算式ステップ入力項目").MoveTop()

            Else
                '計算式についてステップ/サーボで表示制御
                Select Case G_Structure
                    Case GC_Screw
                        ConvLayer("計算式ステップねじ").VisibleAtPrint = False
                        ConvLayer("計算式サーボねじ").VisibleAtPrint = True
                        ConvLayer("計算式サーボねじ").MoveTop()
                    Case GC_Belt
                        ConvLayer("計算式ステップベルト").VisibleAtPrint = False
                        ConvLayer("計算式サーボベルト").VisibleAtPrint = True
                        ConvLayer("計算式サーボベルト").MoveTop()
                    Case GC_Rack
                        ConvLayer("計算式ステップラック＆ピニオン").VisibleAtPrint = False
                        ConvLayer("計算式サーボラック＆ピニオン").VisibleAtPrint = True
                        ConvLayer("計算式サーボラック＆ピニオン").MoveTop()
                    Case GC_Roll
                        ConvLayer("計算式ステップロールフィード").VisibleAtPrint = False
                        ConvLayer("計算式サーボロールフィード").VisibleAtPrint = True
                        ConvLayer("計算式サーボロールフィード").MoveTop()
                    Case GC_Index
                        ConvLayer("計算式ステップインデックス").VisibleAtPrint = False
                        ConvLayer("計算式サーボインデックス").VisibleAtPrint = True
                        ConvLayer("計算式サーボインデックス").MoveTop()
                    Case GC_Manual
                        ConvLayer("計算式ステップマニュアル").VisibleAtPrint = False
                        ConvLayer("計算式サーボマニュアル").VisibleAtPrint = True
                        ConvLayer("計算式サーボマニュアル").MoveTop()
                    Case GC_Arm
                        ConvLayer("計算式ステップアーム").VisibleAtPrint = False
                        ConvLayer("計算式サーボアーム").VisibleAtPrint = True
                        ConvLayer("計算式サーボアーム").MoveTop()
                    Case GC_Car
                        ConvLayer("計算式ステップ台車").VisibleAtPrint = False
                        ConvLayer("計算式サーボ台車").VisibleAtPrint = True
                        ConvLayer("計算式サーボ台車").MoveTop()
                End Select

                '結果－計算結果－Kの原因－入力項目（サーボ）を表示
                ConvLayer("計算式サーボ入力項目").VisibleAtPrint = True
                ' As in the step branch, this runs after the mechanism case, so the servo
                ' input-item layer is the last one raised.
                ConvLayer("計算式サーボ入力項目").MoveTop()

            End If

        Catch ex As Exception
            '例外をスロー
            Library.OutErrorLog(Reflection.MethodBase.GetCurrentMethod().Name, ex)
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' ステップタイプに応じて、帳票の表示を制御
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DispVisibleStep()
        ' The two Select Case blocks on G_Structure run one after the other, and the second can
        ' overwrite what the first set. Trace for GC_Manual: the first block falls to Case Else
        ' and shows STI2-Jm, Unit-Jp2, STI2-F, Unit-Fp and Unit-Tp. The second block then hides
        ' STI2-Jm, Unit-Jp2 and Unit-Tp and keeps Unit-Fp shown.
        Try

            '計算項目表示制御
            Select Case G_Structure
                Case GC_Index
                    ' When G_Option(5) is 0, the hyphen field is shown in place of the Jm value.
                    ' SetDataStep tests the same option and writes "－" into STI2-JmHYPHEN in that
                    ' case, so the visible field is always the one that was written.
                    If G_Option(5) = 0 Then
                        ConvTextField("STI2-Jm").Visible = False
                        ConvTextField("STI2-JmHYPHEN").Visible = True
                    Else
                        ConvTextField("STI2-Jm").Visible = True
                        ConvTextField("STI2-JmHYPHEN").Visible = False
                    End If
                    ' The Jm unit picture stays shown for GC_Index whichever of the value or
                    ' hyphen fields is visible.
                    ConvPictureField("Unit-Jp2").Visible = True

                    'F（kgf）
                    ConvTextField("STI2-F").Visible = False
                    ConvLabelField("Unit-Fp").Visible = False

                    '回転系負荷トルク（Tp）の単位
                    ConvLabelField("Unit-Tp").Visible = False
                ' GC_Arm hides the Jm value and its unit picture together, where GC_Index only
                ' swaps the value for the hyphen. Both hide the F line and the Tp unit.
                Case GC_Arm
                    ConvTextField("STI2-Jm").Visible = False

                    ConvPictureField("Unit-Jp2").Visible = False

                    'F（kgf）
                    ConvTextField("STI2-F").Visible = False
                    ConvLabelField("Unit-Fp").Visible = False

                    '回転系負荷トルク（Tp）の単位
                    ConvLabelField("Unit-Tp").Visible = False
                ' All mechanisms other than GC_Index and GC_Arm show Jm, F and their units here.
                ' For GC_Manual the block below then changes some of these.
                Case Else
                    ConvTextField("STI2-Jm").Visible = True

                    ConvPictureField("Unit-Jp2").Visible = True

                    'F（kgf）
                    ConvTextField("STI2-F").Visible = True
                    ConvLabelField("Unit-Fp").Visible = True

                    '回転系負荷トルク（Tp）の単位
                    ConvLabelField("Unit-Tp").Visible = True
            End Select

            Select Case G_Structure
                ' GC_Manual hides every rotating-system row (TL, Jm, Jg with its hyphen, JL)
                ' together with its unit. It sets Unit-Fp shown explicitly, so the F row stays
                ' visible; SetDataStep fills STI2-F from G_LoadValue for this mechanism.
                Case GC_Manual
                    'T：回転系負荷トルク（N・m）
                    ConvTextField("STI2-TL").Visible = False
                    ConvLabelField("Unit-Tp").Visible = False

                    'Jm：作業台及び治具&ワークの慣性モーメント（kgfcms2）
                    ConvTextField("STI2-Jm").Visible = False
                    ConvPictureField("Unit-Jp2").Visible = False

                    'Jg：減速機の慣性モーメント（kgfcms2）
                    ConvTextField("STI2-Jg").Visible = False
                    ConvPictureField("Unit-Jp4").Visible = False
                    ConvTextField("STI2-JgHYPHEN").Visible = False

                    '回転系慣性
                    ConvTextField("STI2-JL").Visible = False
                    ConvPictureField("Unit-Jp3").Visible = False

                    'T（N・m）
                    ConvLabelField("Unit-Fp").Visible = True

                ' This Case Else also covers GC_Index and GC_Arm. It shows Unit-Tp again, so for
                ' those two mechanisms the Unit-Tp hidden in the first block ends up visible.
                Case Else
                    'T：回転系負荷トルク（N・m）
                    ConvTextField("STI2-TL").Visible = True
                    ConvLabelField("Unit-Tp").Visible = True

                    'Jg：減速機の慣性モーメント（kgfcms2）
                    If G_Option(0) = 0 Then
                        ' When G_Option(0) is 0, the Jg hyphen is shown, and SetDataStep fills it
                        ' with "－". Otherwise STI2-Jg is shown and filled from the first
                        ' transmission-mechanism entry. Unit-Jp4 is shown in both cases.
                        ConvTextField("STI2-Jg").Visible = False
                        ConvTextField("STI2-JgHYPHEN").Visible = True
                    Else
                        ConvTextField("STI2-Jg").Visible = True
                        ConvTextField("STI2-JgHYPHEN").Visible = False

                    End If
                    ConvPictureField("Unit-Jp4").Visible = True

                    '回転系慣性
                    ConvTextField("STI2-JL").Visible = True
                    ConvPictureField("Unit-Jp3").Visible = True
            End Select

            'TR（ms）
            If G_Option(7) = 0 Then
                'アルファ
                ConvTextField("STI2-TR").Visible = True
                ' When G_Option(7) is 0, the TR value is shown, and SetDataStep writes G_AccelRate
                ' into it. Any other value shows STI2-TRHYPHEN instead, which receives "－".
                ConvTextField("STI2-TRHYPHEN").Visible = False
            Else
                'BL、RKH
                ConvTextField("STI2-TR").Visible = False
                ConvTextField("STI2-TRHYPHEN").Visible = True
            End If

            'Tr（ms）
            If T_Motor.Rows(0)("アルファフラグ") = True Then
                'αモーターの場合
                'Tr（ms）：アルファ加減速時間
                ConvLabelField("Cmmt-Tr").Visible = True
                ' The flag is read from the first row of T_Motor, so that table must hold at least
                ' one row before this runs. When the flag is True, the Cmmt-Tr label takes the
                ' place of the Unit-Tr label.
                ConvLabelField("Unit-Tr").Visible = False
            Else
                'βモーターの場合
                ConvLabelField("Cmmt-Tr").Visible = False
                ConvLabelField("Unit-Tr").Visible = True
            End If

        Catch ex As Exception
            '例外をスロー
            Library.OutErrorLog(Reflection.MethodBase.GetCurrentMethod().Name, ex)
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' サーボタイプに応じて、帳票の表示を制御
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DispVisibleSv()
        ' SetData calls this method only when G_Option(2) is not STEPPING. Here SABO shows
        ' lblSvMotor, and any other value shows lblBlMotor.
        Try

            '結果－計算結果－Kの原因－入力項目についてモーター種類（ACサーボかBLサーボかRKHか）で表示制御
            If G_Option(2) = SABO Then
                ConvLabelField("lblSvMotor").Visible = True
                ConvLabelField("lblBlMotor").Visible = False
            Else
                ConvLabelField("lblSvMotor").Visible = False
                ConvLabelField("lblBlMotor").Visible = True
            End If

            '計算項目表示制御
            Select Case G_Structure
                ' Same G_Option(5) pairing as in the step version, with SetDataSv writing "－" into
                ' SVI2-JmHYPHEN when the option is 0. GC_Index also hides SVI2-TL and Unit-Ts in
                ' this block.
                Case GC_Index
                    If G_Option(5) = 0 Then
                        ConvTextField("SVI2-Jm").Visible = False
                        ConvTextField("SVI2-JmHYPHEN").Visible = True
                    Else
                        ConvTextField("SVI2-Jm").Visible = True
                        ConvTextField("SVI2-JmHYPHEN").Visible = False
                    End If
                    ' The servo Jm unit picture stays shown for GC_Index whichever of the value or
                    ' hyphen fields is visible.
                    ConvPictureField("Unit-Js2").Visible = True

                    'F（kgf）
                    ConvTextField("SVI2-F").Visible = False
                    ConvLabelField("Unit-Fs").Visible = False

                    'T（N・m）
                    ConvTextField("SVI2-TL").Visible = False
                    ConvLabelField("Unit-Ts").Visible = False
                Case GC_Arm
                    ' GC_Arm hides Jm, F and TL rows along with their units. The TL row is shown
                    ' again by the second block below.
                    ConvTextField("SVI2-Jm").Visible = False
                    ConvPictureField("Unit-Js2").Visible = False

                    'F（kgf）
                    ConvTextField("SVI2-F").Visible = False
                    ConvLabelField("Unit-Fs").Visible = False

                    'T（N・m）
                    ConvTextField("SVI2-TL").Visible = False
                    ConvLabelField("Unit-Ts").Visible = False
                ' Other mechanisms show all three rows here. For GC_Manual, TL and Jm are hidden
                ' again below.
                Case Else
                    ConvTextField("SVI2-Jm").Visible = True
                    ConvPictureField("Unit-Js2").Visible = True

                    'F（kgf）
                    ConvTextField("SVI2-F").Visible = True
                    ConvLabelField("Unit-Fs").Visible = True

                    'T（N・m）
                    ConvTextField("SVI2-TL").Visible = True
                    ConvLabelField("Unit-Ts").Visible = True
            End Select

            ' For GC_Index and GC_Arm, this block's Case Else shows SVI2-TL and Unit-Ts again, so
            ' both end up visible. For GC_Manual, TL, Jm, JL and Jg with its hyphen are hidden.
            ' Unlike the step version, Unit-Fs is not set here, so it keeps the True set by the
            ' first block's Case Else.
            Select Case G_Structure
                Case GC_Manual
                    'T：回転系負荷トルク（N・m）
                    ConvTextField("SVI2-TL").Visible = False
                    ConvLabelField("Unit-Ts").Visible = False

                    'Jm：補正された作業台及び治具&ワークの慣性モーメント（kgfcms2）
                    ConvTextField("SVI2-Jm").Visible = False
                    ConvPictureField("Unit-Js2").Visible = False

                    '回転系慣性モーメント（Jp3）
                    ConvTextField("SVI2-JL").Visible = False
                    ConvPictureField("Unit-Js3").Visible = False

                    'Jg：補正された減速機の慣性モーメント（kgfcms2）
                    ConvTextField("SVI2-Jg").Visible = False
                    ConvPictureField("Unit-Jp5").Visible = False
                    ConvTextField("SVI2-JgHYPHEN").Visible = False

                ' This Case Else does not set SVI2-Jm or Unit-Js2, so their visibility is whatever
                ' the first block decided for the mechanism.
                Case Else
                    'T：回転系負荷トルク（N・m）
                    ConvTextField("SVI2-TL").Visible = True
                    ConvLabelField("Unit-Ts").Visible = True

                    '回転系慣性モーメント（Jp3）
                    ConvTextField("SVI2-JL").Visible = True
                    ConvPictureField("Unit-Js3").Visible = True

                    'Jg：減速機の慣性モーメント（kgfcms2）
                    If G_Option(0) = 0 Then
                        ' Same G_Option(0) pairing as in DispVisibleStep: 0 shows SVI2-JgHYPHEN,
                        ' which SetDataSv fills with "－". Unit-Jp5 is shown in either case.
                        ConvTextField("SVI2-Jg").Visible = False
                        ConvTextField("SVI2-JgHYPHEN").Visible = True
                    Else
                        ConvTextField("SVI2-Jg").Visible = True
                        ConvTextField("SVI2-JgHYPHEN").Visible = False
                    End If
                    ConvPictureField("Unit-Jp5").Visible = True
            End Select

        Catch ex As Exception
            '例外をスロー
            Library.OutErrorLog(Reflection.MethodBase.GetCurrentMethod().Name, ex)
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' フォントの設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetFontNameBase()
        ' FontName is set on every path that reaches the assignments below, because any language
        ' other than the two Chinese modes leaves through Exit Sub first.
        Dim FontName As String = String.Empty

        Try

            ' Chinese_Hantai on WindowsXP gets "SimHei", Chinese_Kantai on WindowsXP gets "宋体",
            ' and either Chinese mode on any other OS gets "SimSun-ExtB". SetFontNameStep and
            ' SetFontNameSv repeat this same selection, so a change to the mapping has to be made
            ' in all three.
            If SharedValues.Language_Mode = SharedValues.LANGUAGE.Chinese_Hantai OrElse _
            SharedValues.Language_Mode = SharedValues.LANGUAGE.Chinese_Kantai Then
                '中国
                If SharedValues.OSVersion = SharedValues.OS.WindowsXP Then
                    '台湾版Office 2010

                    If SharedValues.Language_Mode = SharedValues.LANGUAGE.Chinese_Hantai Then
                        FontName = "SimHei"
                    Else
                        FontName = "宋体"
                    End If
                Else
                    FontName = "SimSun-ExtB"
                End If
            Else
                ' For every other language, the method returns at once and the labels keep their
                ' template fonts. Exit Sub inside the Try does not reach the Catch.
                Exit Sub
            End If

            '所属：設計技術部１課
            ConvLabelField("Label45").ZenFontName = FontName
            ' ZenFontName and HanFontName are both set to the same name. Setting only one of them
            ' would leave the other at the template's font.
            ConvLabelField("Label45").HanFontName = FontName

            '設置場所
            ConvLabelField("Label59").ZenFontName = FontName
            ConvLabelField("Label59").HanFontName = FontName

            'ファイル名
            ConvLabelField("Label63").ZenFontName = FontName
            ConvLabelField("Label63").HanFontName = FontName
            ' The BAS2- fields are reached here through ConvLabelField, while SetDataBase reaches
            ' the same names through ConvTextField cast to CnText.
            ConvLabelField("BAS2-File").ZenFontName = FontName
            ConvLabelField("BAS2-File").HanFontName = FontName

            '日付
            ConvLabelField("Label64").ZenFontName = FontName
            ConvLabelField("Label64").HanFontName = FontName
            ConvLabelField("BAS2-Date").ZenFontName = FontName
            ConvLabelField("BAS2-Date").HanFontName = FontName

            '名前
            ConvLabelField("Label65").ZenFontName = FontName
            ConvLabelField("Label65").HanFontName = FontName
            ConvLabelField("BAS2-Name").ZenFontName = FontName
            ConvLabelField("BAS2-Name").HanFontName = FontName

            '備考
            ConvLabelField("Label66").ZenFontName = FontName
            ConvLabelField("Label66").HanFontName = FontName
            ConvLabelField("BAS2-Remark").ZenFontName = FontName
            ConvLabelField("BAS2-Remark").HanFontName = FontName

            '保存名
            ConvLabelField("Label62").ZenFontName = FontName
            ConvLabelField("Label62").HanFontName = FontName

            '版数
            ConvLabelField("Label50").ZenFontName = FontName
            ConvLabelField("Label50").HanFontName = FontName

            '作成
            ConvLabelField("Label51").ZenFontName = FontName
            ConvLabelField("Label51").HanFontName = FontName
            ConvLabelField("BAS2-Today").ZenFontName = FontName
            ConvLabelField("BAS2-Today").HanFontName = FontName

            'データVer.
            ConvLabelField("Label52").ZenFontName = FontName
            ConvLabelField("Label52").HanFontName = FontName
            ConvLabelField("BAS2-Version").ZenFontName = FontName
            ConvLabelField("BAS2-Version").HanFontName = FontName

        Catch ex As Exception
            '例外をスロー
            Library.OutErrorLog(Reflection.MethodBase.GetCurrentMethod().Name, ex)
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' フォントの設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetFontNameStep()
        Dim FontName As String = String.Empty

        Try

            ' Only the step-side labels and STI2- fields are covered here. SetData has already run
            ' SetFontNameBase for the header labels.
            If SharedValues.Language_Mode = SharedValues.LANGUAGE.Chinese_Hantai OrElse _
            SharedValues.Language_Mode = SharedValues.LANGUAGE.Chinese_Kantai Then
                '中国
                If SharedValues.OSVersion = SharedValues.OS.WindowsXP Then
                    '台湾版Office 2010

                    If SharedValues.Language_Mode = SharedValues.LANGUAGE.Chinese_Hantai Then
                        FontName = "SimHei"
                    Else
                        FontName = "宋体"
                    End If
                Else
                    FontName = "SimSun-ExtB"
                End If
            Else
                ' A non-Chinese language leaves every step label and field at its template font.
                Exit Sub
            End If
            'lblSTMotor
            ConvLabelField("lblSTMotor").ZenFontName = FontName
            ConvLabelField("lblSTMotor").HanFontName = FontName
            'Label01
            ConvLabelField("Label01").ZenFontName = FontName
            ConvLabelField("Label01").HanFontName = FontName
            'Label02
            ConvLabelField("Label02").ZenFontName = FontName
            ConvLabelField("Label02").HanFontName = FontName

            'Sf1：モータロ－タイナ－シャ比
            DirectCast(ConvTextField("STI2-Sf1"), CnText).ZenFontName = FontName
            ' ConvTextField's result is cast to CnText to reach the font properties. A field of
            ' another type under the same name would make DirectCast throw InvalidCastException,
            ' which the Catch logs and rethrows.
            DirectCast(ConvTextField("STI2-Sf1"), CnText).HanFontName = FontName

            'JB：モータロータの慣性モーメント（kgfcms2）
            DirectCast(ConvTextField("STI2-JB"), CnText).ZenFontName = FontName
            DirectCast(ConvTextField("STI2-JB"), CnText).HanFontName = FontName

            'Jm：作業台及び治具&ワークの慣性モーメント（kgfcms2）
            DirectCast(ConvTextField("STI2-Jm"), CnText).ZenFontName = FontName
            DirectCast(ConvTextField("STI2-Jm"), CnText).HanFontName = FontName

            'Jg：減速機の慣性モーメント（kgfcms2）
            DirectCast(ConvTextField("STI2-Jg"), CnText).ZenFontName = FontName
            DirectCast(ConvTextField("STI2-Jg"), CnText).HanFontName = FontName

            '回転系慣性
            DirectCast(ConvTextField("STI2-JL"), CnText).ZenFontName = FontName
            DirectCast(ConvTextField("STI2-JL"), CnText).HanFontName = FontName

            'F：負荷カ（kgf）
            DirectCast(ConvTextField("STI2-F"), CnText).ZenFontName = FontName
            DirectCast(ConvTextField("STI2-F"), CnText).HanFontName = FontName
            'kgf
            ConvLabelField("Unit-Fp").ZenFontName = FontName
            ConvLabelField("Unit-Fp").HanFontName = FontName

            'T:回転系負荷トルク（N・m）
            DirectCast(ConvTextField("STI2-TL"), CnText).ZenFontName = FontName
            DirectCast(ConvTextField("STI2-TL"), CnText).HanFontName = FontName
            'N·m
            ConvLabelField("Unit-Tp").ZenFontName = FontName
            ConvLabelField("Unit-Tp").HanFontName = FontName

            'A：必要分解能（pulse/unit)
            'A =
            ConvLabelField("Label104").ZenFontName = FontName
            ConvLabelField("Label104").HanFontName = FontName
            'A：必要分解能（pulse/unit)値
            DirectCast(ConvTextField("STI2-A"), CnText).ZenFontName = FontName
            DirectCast(ConvTextField("STI2-A"), CnText).HanFontName = FontName
            'pulse/
            ConvLabelField("Unit-Tp1").ZenFontName = FontName
            ConvLabelField("Unit-Tp1").HanFontName = FontName

            'f：パルス速度（PPS)
            DirectCast(ConvTextField("STI2-f"), CnText).ZenFontName = FontName
            DirectCast(ConvTextField("STI2-f"), CnText).HanFontName = FontName
            'PPS =
            ConvLabelField("Label101").ZenFontName = FontName
            ConvLabelField("Label101").HanFontName = FontName
            'PPS
            ConvLabelField("Label105").ZenFontName = FontName
            ConvLabelField("Label105").HanFontName = FontName

            'Ta：加減速時発生トルク（N・m)
            DirectCast(ConvTextField("STI2-Ta"), CnText).ZenFontName = FontName
            DirectCast(ConvTextField("STI2-Ta"), CnText).HanFontName = FontName

            'T=
            ConvLabelField("Label102").ZenFontName = FontName
            ConvLabelField("Label102").HanFontName = FontName

            'T：常用トルク（N・m）
            DirectCast(ConvTextField("STI2-T"), CnText).ZenFontName = FontName
            DirectCast(ConvTextField("STI2-T"), CnText).HanFontName = FontName

            '<
            ConvLabelField("Label103").ZenFontName = FontName
            ConvLabelField("Label103").HanFontName = FontName

            'Sf：安全率
            DirectCast(ConvTextField("STI2-Sf"), CnText).ZenFontName = FontName
            DirectCast(ConvTextField("STI2-Sf"), CnText).HanFontName = FontName
            'IR：ロ-タの慣性モーメント（kgf・cms2）
            DirectCast(ConvTextField("STI2-IR"), CnText).ZenFontName = FontName
            DirectCast(ConvTextField("STI2-IR"), CnText).HanFontName = FontName
            'TR：パルス加減速時間(ms)
            DirectCast(ConvTextField("STI2-TR"), CnText).ZenFontName = FontName
            DirectCast(ConvTextField("STI2-TR"), CnText).HanFontName = FontName

            'Tr：アルファの加減速時間（ms）
            ConvLabelField("Cmmt-Tr").ZenFontName = FontName
            ConvLabelField("Cmmt-Tr").HanFontName = FontName
            'KT：定格トルク(N・m)
            DirectCast(ConvTextField("STI2-KT"), CnText).ZenFontName = FontName
            DirectCast(ConvTextField("STI2-KT"), CnText).HanFontName = FontName

            ConvLabelField("Label124").ZenFontName = FontName
            ConvLabelField("Label124").HanFontName = FontName

        Catch ex As Exception
            '例外をスロー
            Library.OutErrorLog(Reflection.MethodBase.GetCurrentMethod().Name, ex)
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' フォントの設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetFontNameSv()
        Dim FontName As String = String.Empty

        Try

            ' Same language and OS selection as SetFontNameBase.
            If SharedValues.Language_Mode = SharedValues.LANGUAGE.Chinese_Hantai OrElse _
            SharedValues.Language_Mode = SharedValues.LANGUAGE.Chinese_Kantai Then
                '中国
                If SharedValues.OSVersion = SharedValues.OS.WindowsXP Then
                    '台湾版Office 2010

                    If SharedValues.Language_Mode = SharedValues.LANGUAGE.Chinese_Hantai Then
                        FontName = "SimHei"
                    Else
                        FontName = "宋体"
                    End If
                Else
                    FontName = "SimSun-ExtB"
                End If
            Else
                Exit Sub
            End If


            'モーター種類(BLサーボ)
            ConvLabelField("lblBlMotor").ZenFontName = FontName
            ' lblBlMotor and lblSvMotor both receive the font even though DispVisibleSv shows only
            ' one of them. Whichever one ends up visible therefore already has the font.
            ConvLabelField("lblBlMotor").HanFontName = FontName
            'モーター種類(ACサーボ)
            ConvLabelField("lblSvMotor").ZenFontName = FontName
            ConvLabelField("lblSvMotor").HanFontName = FontName

            'JP：モータの慣性モーメント（kgfcms2）
            'JP =
            ConvLabelField("Label121").ZenFontName = FontName
            ConvLabelField("Label121").HanFontName = FontName
            ' Label121 and Label122 belong to the JP row and get the same font as its value field
            ' SVI2-JP.
            ConvLabelField("Label122").ZenFontName = FontName
            ConvLabelField("Label122").HanFontName = FontName
            'JP：モータの慣性モーメント（kgfcms2）値
            DirectCast(ConvTextField("SVI2-JP"), CnText).ZenFontName = FontName
            DirectCast(ConvTextField("SVI2-JP"), CnText).HanFontName = FontName

            'Jm：作業台及び治具&ワークの慣性モーメント（kgfcms2）
            DirectCast(ConvTextField("SVI2-Jm"), CnText).ZenFontName = FontName
            DirectCast(ConvTextField("SVI2-Jm"), CnText).HanFontName = FontName

            'Jg：減速機の慣性モーメント（kgfcms2）
            DirectCast(ConvTextField("SVI2-Jg"), CnText).ZenFontName = FontName
            DirectCast(ConvTextField("SVI2-Jg"), CnText).HanFontName = FontName

            '回転系慣性JL
            DirectCast(ConvTextField("SVI2-JL"), CnText).ZenFontName = FontName
            DirectCast(ConvTextField("SVI2-JL"), CnText).HanFontName = FontName

            'F：負荷カ（kgf）
            DirectCast(ConvTextField("SVI2-F"), CnText).ZenFontName = FontName
            DirectCast(ConvTextField("SVI2-F"), CnText).HanFontName = FontName
            'kgf
            ConvLabelField("Unit-Fs").ZenFontName = FontName
            ConvLabelField("Unit-Fs").HanFontName = FontName

            'T:回転系負荷トルク（N・m）
            DirectCast(ConvTextField("SVI2-TL"), CnText).ZenFontName = FontName
            DirectCast(ConvTextField("SVI2-TL"), CnText).HanFontName = FontName
            'N·m
            ConvLabelField("Unit-Ts").ZenFontName = FontName
            ConvLabelField("Unit-Ts").HanFontName = FontName

            'Ta：加減速時発生トルク（N・m)
            DirectCast(ConvTextField("SVI2-Ta"), CnText).ZenFontName = FontName
            DirectCast(ConvTextField("SVI2-Ta"), CnText).HanFontName = FontName
            'T
            ConvLabelField("Label118").ZenFontName = FontName
            ConvLabelField("Label118").HanFontName = FontName

            'T：常用トルク（N・m）
            DirectCast(ConvTextField("SVI2-T"), CnText).ZenFontName = FontName
            DirectCast(ConvTextField("SVI2-T"), CnText).HanFontName = FontName

            'Trms：実効トルク（N・m)
            'Trms =
            ConvLabelField("Label119").ZenFontName = FontName
            ConvLabelField("Label119").HanFontName = FontName
            'Trms：実効トルク（N・m)値
            DirectCast(ConvTextField("SVI2-Trms"), CnText).ZenFontName = FontName
            DirectCast(ConvTextField("SVI2-Trms"), CnText).HanFontName = FontName
            '≦
            ConvLabelField("Label120").ZenFontName = FontName
            ConvLabelField("Label120").HanFontName = FontName

            'KT：定格トルク(N・m)
            DirectCast(ConvTextField("SVI2-KT"), CnText).ZenFontName = FontName
            DirectCast(ConvTextField("SVI2-KT"), CnText).HanFontName = FontName

            'S1 安全率（ｵﾘｴﾝﾀ)
            DirectCast(ConvTextField("SVI2-S1"), CnText).ZenFontName = FontName
            DirectCast(ConvTextField("SVI2-S1"), CnText).HanFontName = FontName

            'S2 安全率(機械的)
            ConvLabelField("Label113").ZenFontName = FontName
            ConvLabelField("Label113").HanFontName = FontName
            ' The S2 row, like the S3 row, pairs a label with its value field, and both get the
            ' font.
            DirectCast(ConvTextField("SVI2-S2"), CnText).ZenFontName = FontName
            DirectCast(ConvTextField("SVI2-S2"), CnText).HanFontName = FontName

            'KM：最大トルク(N・m)
            DirectCast(ConvTextField("SVI2-KM"), CnText).ZenFontName = FontName
            DirectCast(ConvTextField("SVI2-KM"), CnText).HanFontName = FontName

            'S3：安全率
            ConvLabelField("Label123").ZenFontName = FontName
            ConvLabelField("Label123").HanFontName = FontName
            DirectCast(ConvTextField("SVI2-S3"), CnText).ZenFontName = FontName
            DirectCast(ConvTextField("SVI2-S3"), CnText).HanFontName = FontName

            'IR：ロータの慣性モーメント（kgfcms2）
            DirectCast(ConvTextField("SVI2-IR"), CnText).ZenFontName = FontName
            DirectCast(ConvTextField("SVI2-IR"), CnText).HanFontName = FontName

            'Sf：安全率
            DirectCast(ConvTextField("SVI2-Sf"), CnText).ZenFontName = FontName
            DirectCast(ConvTextField("SVI2-Sf"), CnText).HanFontName = FontName

        Catch ex As Exception
            '例外をスロー
            Library.OutErrorLog(Reflection.MethodBase.GetCurrentMethod().Name, ex)
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' 帳票に値を設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetDataBase()
        ' The file-name test trims first, so a name made only of spaces counts as empty. In that
        ' case file, date, name and remark all get CDefCom.p_strReportNoEntry. G_SaveFileName must
        ' not be Nothing, because Trim is called on it before the test.
        Try
            'ファイル名
            If Not String.IsNullOrEmpty(G_SaveFileName.Trim) Then
                ' Keeps the part after the last \ or /. For "C:\data\a.txt" the last backslash
                ' is at index 7 and the length is 13, so Substring(8, 5) gives "a.txt". With no
                ' separator LastIndexOfAny returns -1, and the whole trimmed name is kept.
                DirectCast(ConvTextField("BAS2-File"), CnText).Text = _
                G_SaveFileName.Trim.Substring(G_SaveFileName.Trim.LastIndexOfAny("\/".ToCharArray()) + 1, G_SaveFileName.Trim.Length - G_SaveFileName.Trim.LastIndexOfAny("\/".ToCharArray()) - 1)

                ' The date is the file's last-write time from FileDateTime, formatted with
                ' SharedValues.DateFormatStyle2. When no file exists at the trimmed path, the date
                ' field is left empty, but name and remark are still filled from G_CustomerName
                ' and G_Note.
                If IO.File.Exists(G_SaveFileName.Trim) Then
                    DirectCast(ConvTextField("BAS2-Date"), CnText).Text = Format(FileDateTime(G_SaveFileName), SharedValues.DateFormatStyle2)
                Else
                    ' An empty date differs from the not-entered text used when there is no file
                    ' name at all.
                    DirectCast(ConvTextField("BAS2-Date"), CnText).Text = String.Empty
                End If

                '名前
                DirectCast(ConvTextField("BAS2-Name"), CnText).Text = G_CustomerName

                '備考
                DirectCast(ConvTextField("BAS2-Remark"), CnText).Text = G_Note
            Else
                'ファイル名
                DirectCast(ConvTextField("BAS2-File"), CnText).Text = CDefCom.p_strReportNoEntry

                '日付
                DirectCast(ConvTextField("BAS2-Date"), CnText).Text = CDefCom.p_strReportNoEntry

                '名前
                DirectCast(ConvTextField("BAS2-Name"), CnText).Text = CDefCom.p_strReportNoEntry

                '備考
                DirectCast(ConvTextField("BAS2-Remark"), CnText).Text = CDefCom.p_strReportNoEntry
            End If

            '作成
            If OutJob = ReportFormBase.OutJobConstants.CnPrintOutJob Then
                ' Only a print job appends " -" and G_PrintCount to the current time. For example,
                ' with G_PrintCount = 3 the field ends in " -3". Any other output job shows the
                ' time alone in DateFormatStyle1.
                DirectCast(ConvTextField("BAS2-Today"), CnText).Text = _
                Format(Now, SharedValues.DateFormatStyle1) & " -" & G_PrintCount.ToString()
            Else
                DirectCast(ConvTextField("BAS2-Today"), CnText).Text = _
                Format(Now, SharedValues.DateFormatStyle1)
            End If

            'データVer.
            DirectCast(ConvTextField("BAS2-Version"), CnText).Text = G_strDataVersion2

        Catch ex As Exception
            '例外をスロー
            Library.OutErrorLog(Reflection.MethodBase.GetCurrentMethod().Name, ex)
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' 帳票に値を設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetDataStep()
        ' objCalc is a new CCalc for each call and is used only for CalcRound.
        Dim objCalc As CCalc = Nothing             '四捨五入クラス
        Dim Calc_Instance As CCalcData = Nothing 'データ格納クラス
        ' alTemp is filled only when G_Option(0) is nonzero.
        Dim alTemp As ArrayList = Nothing        '単位質量

        ' Every value goes through CalcRound before ToString. Most fields use 3 digits; A and Sf1
        ' use 1, the pulse speed f uses 0, and Sf, IR and TR use 2. G_Option(7) picks the source
        ' of KT (G_MaxTeikakuTorque at 0, G_MaxSyunjiTorque otherwise). It also decides whether TR
        ' gets G_AccelRate or its hyphen gets "－", matching DispVisibleStep.
        Try
            objCalc = New CCalc
            ' Calc_Instance is used only to read TransMechInfo for the Jg row.
            Calc_Instance = CCalcData.GetInstance()

            ' For GC_Manual, F and JB take G_LoadValue and G_InertiaValue. These are the same
            ' values written into STI2-TL and STI2-JL further down, which DispVisibleStep hides
            ' for this mechanism. Other mechanisms fill JB from G_KikouInertia and F from
            ' G_sngKaju.
            Select Case G_Structure
                Case GC_Manual
                    ''F：負荷カ（kgf）
                    ''JB：モータロータの慣性モーメント（kgfcms2）
                    DirectCast(ConvTextField("STI2-F"), CnText).Text = _
                        objCalc.CalcRound(G_LoadValue, 3).ToString()
                    DirectCast(ConvTextField("STI2-JB"), CnText).Text = _
                        objCalc.CalcRound(G_InertiaValue, 3).ToString()
                Case Else
                    DirectCast(ConvTextField("STI2-JB"), CnText).Text = _
                        objCalc.CalcRound(G_KikouInertia, 3).ToString()
                    DirectCast(ConvTextField("STI2-F"), CnText).Text = _
                        objCalc.CalcRound(G_sngKaju, 3).ToString()
            End Select

            Select Case G_Structure
                Case GC_Index
                    ' When G_Option(5) is 0, only the hyphen field gets text. STI2-Jm keeps its
                    ' template text, and DispVisibleStep hides it in that case.
                    If G_Option(5) = 0 Then
                        DirectCast(ConvTextField("STI2-JmHYPHEN"), CnText).Text = "－"
                    Else
                        DirectCast(ConvTextField("STI2-Jm"), CnText).Text = _
                            objCalc.CalcRound(G_WorkInertia, 3).ToString()
                    End If
                ' Every mechanism except GC_Index always writes G_WorkInertia into STI2-Jm. For
                ' GC_Manual and GC_Arm, that field is hidden by DispVisibleStep.
                Case Else
                    ''Jm：作業台及び治具&ワークの慣性モーメント（kgfcms2）
                    DirectCast(ConvTextField("STI2-Jm"), CnText).Text = _
                        objCalc.CalcRound(G_WorkInertia, 3).ToString()
            End Select

            ''Jg：機構名称の単位質量
            If G_Option(0) = 0 Then
                ' The dash here pairs with DispVisibleStep showing STI2-JgHYPHEN under the same
                ' test.
                DirectCast(ConvTextField("STI2-JgHYPHEN"), CnText).Text = "－"
            Else

                ' If TransMechInfo is Nothing, STI2-Jg is left with its template text. Only
                ' element 0 is read, with no count check, so a non-Nothing list must hold at least
                ' one REC_TRANSMISSION_MECHANISM.
                alTemp = Calc_Instance.TransMechInfo

                If alTemp IsNot Nothing Then
                    ' OrElse stops before the Decimal conversion when strInertia is empty, so ""
                    ' prints "0". A string such as "0.0" converts to 0 and also prints "0". Any
                    ' other numeric string goes through CalcRound with 3 digits. A non-numeric
                    ' string makes CType throw InvalidCastException, which the Catch logs and
                    ' rethrows.
                    If String.IsNullOrEmpty(DirectCast(alTemp(0), CDefCom.REC_TRANSMISSION_MECHANISM).strInertia) OrElse CType(DirectCast(alTemp(0), CDefCom.REC_TRANSMISSION_MECHANISM).strInertia, Decimal) = 0 Then
                        DirectCast(ConvTextField("STI2-Jg"), CnText).Text = "0"
                    Else
                        DirectCast(ConvTextField("STI2-Jg"), CnText).Text = _
                            objCalc.CalcRound(CType(DirectCast(alTemp(0), CDefCom.REC_TRANSMISSION_MECHANISM).strInertia, Decimal), 3).ToString()
                    End If
                End If

            End If

            'JL：回転系慣性
            DirectCast(ConvTextField("STI2-JL"), CnText).Text = _
                objCalc.CalcRound(G_InertiaValue, 3).ToString()


            'T：回転系負荷
            DirectCast(ConvTextField("STI2-TL"), CnText).Text = _
                objCalc.CalcRound(G_LoadValue, 3).ToString()

            'A：必要分解能（NC)
            DirectCast(ConvTextField("STI2-A"), CnText).Text = _
                objCalc.CalcRound(G_PulsNum, 1).ToString()

            'f：パルス速度（PPS)
            DirectCast(ConvTextField("STI2-f"), CnText).Text = _
                objCalc.CalcRound(G_PulsVelocity, 0).ToString()

            'Ta：加減速時発生トルク（N・m)
            DirectCast(ConvTextField("STI2-Ta"), CnText).Text = _
                objCalc.CalcRound(G_decAccelTorque, 3).ToString()

            'T：常用トルク（N・m）
            DirectCast(ConvTextField("STI2-T"), CnText).Text = _
                objCalc.CalcRound(G_decSyoyouTorque, 3).ToString()

            'Sf1：モータロータイナーシャ比
            DirectCast(ConvTextField("STI2-Sf1"), CnText).Text = _
                objCalc.CalcRound(G_SafeRate, 1).ToString()
            'Sf：安全率
            DirectCast(ConvTextField("STI2-Sf"), CnText).Text = _
                objCalc.CalcRound(G_OMS1S02_Param.decSafety, 2).ToString()

            'KT：定格トルク（N・m）
            If G_Option(7) = 0 Then
                'アルファ
                DirectCast(ConvTextField("STI2-KT"), CnText).Text = _
                objCalc.CalcRound(G_MaxTeikakuTorque, 3).ToString()
            Else
                'BL
                DirectCast(ConvTextField("STI2-KT"), CnText).Text = _
                objCalc.CalcRound(G_MaxSyunjiTorque, 3).ToString()
            End If

            'Jr：モータロータの慣性モーメント（kgfcms2）
            DirectCast(ConvTextField("STI2-IR"), CnText).Text = _
                objCalc.CalcRound(G_decRotor, 2).ToString()

            'Tr：加速時間（ms）
            If G_Option(7) = 0 Then
                'アルファ
                DirectCast(ConvTextField("STI2-TR"), CnText).Text = _
                objCalc.CalcRound(G_AccelRate, 2).ToString()
            Else
                'BL
                DirectCast(ConvTextField("STI2-TRHYPHEN"), CnText).Text = "－"
            End If

        Catch ex As Exception
            '例外をスロー
            Library.OutErrorLog(Reflection.MethodBase.GetCurrentMethod().Name, ex)
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' 帳票に値を設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetDataSv()
        Dim objCalc As CCalc = Nothing             '四捨五入クラス
        Dim Calc_Instance As CCalcData = Nothing 'データ格納クラス
        Dim alTemp As ArrayList = Nothing        '単位質量

        ' SVI2-Sf gets G_SafeRate with 1 digit, the same value SetDataStep puts in STI2-Sf1. Every
        ' other servo value uses 3 digits. KT comes from G_MaxTeikakuTorque and KM from
        ' G_MaxSyunjiTorque with no option test. S2 and S3 come from decEffectSafety and
        ' decMaxSafety, and SVI2-IR gets G_InertiaValue, the same value as SVI2-JL.
        Try
            objCalc = New CCalc
            Calc_Instance = CCalcData.GetInstance()

            ' Same source split as the step version, with JP in place of JB. For GC_Manual, F and
            ' JP repeat the values that go into SVI2-TL and SVI2-JL.
            Select Case G_Structure
                Case GC_Manual
                    ''F：負荷カ（kgf）
                    ''JP：モータの慣性モーメント（kgfcms2）
                    DirectCast(ConvTextField("SVI2-F"), CnText).Text = _
                        objCalc.CalcRound(G_LoadValue, 3).ToString()
                    DirectCast(ConvTextField("SVI2-JP"), CnText).Text = _
                        objCalc.CalcRound(G_InertiaValue, 3).ToString()
                Case Else
                    DirectCast(ConvTextField("SVI2-JP"), CnText).Text = _
                        objCalc.CalcRound(G_KikouInertia, 3).ToString()
                    DirectCast(ConvTextField("SVI2-F"), CnText).Text = _
                        objCalc.CalcRound(G_sngKaju, 3).ToString()
            End Select

            Select Case G_Structure
                Case GC_Index
                    ' When G_Option(5) is 0, only SVI2-JmHYPHEN gets text, matching the hyphen
                    ' field that DispVisibleSv shows.
                    If G_Option(5) = 0 Then
                        DirectCast(ConvTextField("SVI2-JmHYPHEN"), CnText).Text = "－"
                    Else
                        DirectCast(ConvTextField("SVI2-Jm"), CnText).Text = _
                            objCalc.CalcRound(G_WorkInertia, 3).ToString()
                    End If
                Case Else
                    ''Jm：作業台及び治具&ワークの慣性モーメント（kgfcms2）
                    DirectCast(ConvTextField("SVI2-Jm"), CnText).Text = _
                        objCalc.CalcRound(G_WorkInertia, 3).ToString()
            End Select

            ''Jg：機構名称の単位質量
            If G_Option(0) = 0 Then
                DirectCast(ConvTextField("SVI2-JgHYPHEN"), CnText).Text = "－"
            Else
                ' Same rules as the step version: a Nothing list leaves SVI2-Jg unwritten, and
                ' element 0 must exist.
                alTemp = Calc_Instance.TransMechInfo
                If alTemp IsNot Nothing Then
                    ' An empty strInertia or one that converts to 0 prints "0". A non-numeric
                    ' string throws on the Decimal conversion.
                    If String.IsNullOrEmpty(DirectCast(alTemp(0), CDefCom.REC_TRANSMISSION_MECHANISM).strInertia) OrElse CType(DirectCast(alTemp(0), CDefCom.REC_TRANSMISSION_MECHANISM).strInertia, Decimal) = 0 Then
                        DirectCast(ConvTextField("SVI2-Jg"), CnText).Text = "0"
                    Else
                        DirectCast(ConvTextField("SVI2-Jg"), CnText).Text = _
               objCalc.CalcRound(CType(DirectCast(alTemp(0), CDefCom.REC_TRANSMISSION_MECHANISM).strInertia, Decimal), 3).ToString()
                    End If
                End If

            End If

            'JL：回転系慣性
            DirectCast(ConvTextField("SVI2-JL"), CnText).Text = _
                objCalc.CalcRound(G_InertiaValue, 3).ToString()

            'Sf：安全率
            DirectCast(ConvTextField("SVI2-Sf"), CnText).Text = _
                objCalc.CalcRound(G_SafeRate, 1).ToString()

            'T：回転系負荷
            DirectCast(ConvTextField("SVI2-TL"), CnText).Text = _
       objCalc.CalcRound(G_LoadValue, 3).ToString()

            'Ta：加減速時発生トルク（N・m)
            DirectCast(ConvTextField("SVI2-Ta"), CnText).Text = _
                objCalc.CalcRound(G_decAccelTorque, 3).ToString()

            'T：常用トルク（N・m）
            DirectCast(ConvTextField("SVI2-T"), CnText).Text = _
                objCalc.CalcRound(G_decSyoyouTorque, 3).ToString()

            'Trms：実効トルク（N・m）
            DirectCast(ConvTextField("SVI2-Trms"), CnText).Text = _
                objCalc.CalcRound(G_decTrms, 3).ToString()

            'KT：定格トルク（N・m）
            DirectCast(ConvTextField("SVI2-KT"), CnText).Text = _
                objCalc.CalcRound(G_MaxTeikakuTorque, 3).ToString()

            ''S1：安全率（ｵﾘｴﾝﾀ)
            If G_OMS1S02_Param.blnSvLoadSafety Then
                ' With blnSvLoadSafety True and decLoadSafety 0, SVI2-S1Com is shown in place of
                ' the number. With True and 1.5, the number is shown and receives CalcRound(1.5,
                ' 3). The same field is cast to CnObject for Visible and to CnText for Text.
                If G_OMS1S02_Param.decLoadSafety = 0 Then
                    DirectCast(ConvTextField("SVI2-S1Com"), CnObject).Visible = True
                    DirectCast(ConvTextField("SVI2-S1"), CnObject).Visible = False
                Else
                    DirectCast(ConvTextField("SVI2-S1Com"), CnObject).Visible = False
                    DirectCast(ConvTextField("SVI2-S1"), CnObject).Visible = True
                    DirectCast(ConvTextField("SVI2-S1"), CnText).Text = _
                    objCalc.CalcRound(G_OMS1S02_Param.decLoadSafety, 3).ToString()
                End If

            Else
                ' When the flag is False, the number is shown and written whatever its value, so a
                ' decLoadSafety of 0 prints "0". SVI2-S1Com stays hidden.
                DirectCast(ConvTextField("SVI2-S1Com"), CnObject).Visible = False
                DirectCast(ConvTextField("SVI2-S1"), CnObject).Visible = True
                DirectCast(ConvTextField("SVI2-S1"), CnText).Text = _
                objCalc.CalcRound(G_OMS1S02_Param.decLoadSafety, 3).ToString()
            End If


            'KM：最大トルク（N・m）
            DirectCast(ConvTextField("SVI2-KM"), CnText).Text = _
                objCalc.CalcRound(G_MaxSyunjiTorque, 3).ToString()

            ''S2：安全率（ｵﾘｴﾝﾀ)
            DirectCast(ConvTextField("SVI2-S2"), CnText).Text = _
              objCalc.CalcRound(G_OMS1S02_Param.decEffectSafety, 3).ToString()

            'S3：安全率
            DirectCast(ConvTextField("SVI2-S3"), CnText).Text = _
                objCalc.CalcRound(G_OMS1S02_Param.decMaxSafety, 3).ToString()

            'IR：モータロータの慣性モーメント（kgfcms2）
            DirectCast(ConvTextField("SVI2-IR"), CnText).Text = _
                objCalc.CalcRound(G_InertiaValue, 3).ToString()

        Catch ex As Exception
            '例外をスロー
            Library.OutErrorLog(Reflection.MethodBase.GetCurrentMethod().Name, ex)
            Throw ex
        End Try
    End Sub

End Class
