' Prepares this report page for printing by choosing which drawing layers and fields appear, then
' passing each part of the page to its own setters. SetData first runs DispVisible, which picks
' the stepping or servo base layer from G_Option(2) and at most one mechanism layer from
' G_Structure. It then runs the base setters, then either the stepping or the servo setters, then
' the setters for the chosen mechanism. The stepping group and each mechanism group begin with a
' DispVisible method of their own. All choices read settings on DEFINE at call time: G_Option
' entries, G_Option_MotorRack and G_Structure. Every method logs a failure under its own name
' through OutErrorLog and re-throws it, so one failing field access stops the whole SetData run.
Option Explicit On

Imports Alvovia.CnView
Imports Alvovia.CnDraw
Imports BRITETIX.Report

Partial Public Class ReportForm2
    Inherits ReportFormBase

    ''' <summary>
    ''' 帳票にデータを設定する
    ''' </summary>
    Public Overrides Sub SetData()

        ' Every step below runs inside this Try. An exception from any step is logged under
        ' SetData's name and re-thrown, so the setters after it are skipped and the page is left
        ' only partly filled.
        Try

            ' This runs before any setter, so the base and mechanism layers are switched first. It
            ' tests the same G_Option(2) and G_Structure values as the branches below, so the
            ' layer it shows matches the setters that run, as long as those values do not change
            ' in between.
            DispVisible()   '計算方法による制御

            'ベース図
            SetFontNameBase()   'フォント設定
            ' The three base setters run for every motor and mechanism choice. They keep the order
            ' font, label, data, which every group below repeats.
            SetLabelBase()      'ラベル設定
            SetDataBase()       'データ設定

            'ステップ base サーボbase

            If DEFINE.G_Option(2) = STEPPING Then
                ' Only the stepping branch has a visibility method of its own; it switches the
                ' stepping fields on G_Option(7). The servo branch below calls no visibility
                ' method.
                DispVisibleStep()   '特殊モータによる制御

                SetFontNameStep()   'フォント設定
                SetLabelStep()      'ラベル設定
                SetDataStep()       'データ設定
            Else
                ' Any G_Option(2) value other than STEPPING takes this servo path. DispVisible
                ' likewise shows the servo base layer for every value that is not STEPPING, so the
                ' two stay paired.
                SetFontNameSv()     'フォント設定
                SetLabelSv()        'ラベル設定
                SetDataSv()         'データ設定
            End If


            '機構図
            Select Case DEFINE.G_Structure
                ' Each case runs the same four calls for one mechanism: its visibility method,
                ' then its font, label and data setters. A G_Structure value that matches no case
                ' runs no mechanism code at all, and DispVisible then leaves every mechanism layer
                ' hidden.
                Case GC_Screw    'ねじ機構
                    DispVisibleScrew()  '機構による制御

                    SetFontNameScrew()   'フォント設定
                    SetLabelScrew()      'ラベル設定
                    SetDataScrew()       'データ設定

                Case GC_Belt     'ベルト機構
                    DispVisibleBelt()   '機構による制御

                    SetFontNameBelt()   'フォント設定
                    SetLabelBelt()      'ラベル設定
                    SetDataBelt()       'データ設定

                Case GC_Rack     'ラック＆ピニオン機構
                    DispVisibleRack()   '機構による制御

                    SetFontNameRack()   'フォント設定
                    SetLabelRack()      'ラベル設定
                    SetDataRack()       'データ設定

                Case GC_Roll     'ロールフィード機構
                    DispVisibleRoll()   '機構による制御

                    SetFontNameRoll()   'フォント設定
                    SetLabelRoll()      'ラベル設定
                    SetDataRoll()       'データ設定

                Case GC_Index    'インデックス機構
                    DispVisibleIndex()   '機構による制御

                    SetFontNameIndex()   'フォント設定
                    SetLabelIndex()      'ラベル設定
                    SetDataIndex()       'データ設定

                ' The manual case still calls DispVisibleManual, but that method's body switches
                ' no fields; the manual drawing is shown only through its layer in DispVisible.
                Case GC_Manual   'マニュアル計算

                    DispVisibleManual()   '機構による制御

                    SetFontNameManual()   'フォント設定
                    SetLabelManual()      'ラベル設定
                    SetDataManual()       'データ設定

                Case GC_Arm 'アーム機構

                    DispVisibleArm()   '機構による制御

                    SetFontNameArm()   'フォント設定
                    SetLabelArm()      'ラベル設定
                    SetDataArm()       'データ設定


                ' The car is the last case. A new mechanism needs a case here, a matching case in
                ' DispVisible and a line in DispVisible's hide-all block, because SetData and
                ' DispVisible each test G_Structure on their own.
                Case GC_Car '台車機構

                    DispVisibleCar()   '機構による制御

                    SetFontNameCar()   'フォント設定
                    SetLabelCar()      'ラベル設定
                    SetDataCar()       'データ設定

            End Select


        Catch ex As Exception
            ' The method name comes from reflection at run time, so this entry names SetData. A
            ' failure inside a helper has already been logged under the helper's name, so it is
            ' logged a second time here as it passes through.
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
            ' Re-throwing after logging means the caller of SetData still sees the failure.
            Throw ex
        End Try


    End Sub

    ''' <summary>
    ''' 計算方法による制御
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DispVisible()

        ' Layers are switched through their VisibleAtPrint property, while the field-level methods
        ' further down set Visible on individual fields.
        Try

            'ベース図
            If DEFINE.G_Option(2) = STEPPING Then
                '        ステップ選択時
                Me.ConvLayer("ステップベース").VisibleAtPrint = True  'ステップベース
                ' Both base layers are set in each branch, so exactly one of the pair ends with
                ' VisibleAtPrint true. For example, G_Option(2) equal to STEPPING gives stepping
                ' true and servo false; any other value gives the reverse.
                Me.ConvLayer("サーボベース").VisibleAtPrint = False      'サーボベース
                Me.ConvLayer("ステップベース").MoveTop()              'ステップベースを前面
            Else
                '       サーボ選択時
                Me.ConvLayer("サーボベース").VisibleAtPrint = True       'サーボベース
                Me.ConvLayer("ステップベース").VisibleAtPrint = False 'ステップベース
                ' MoveTop runs after the visibility change in both branches, and only on the layer
                ' that was just turned on.
                Me.ConvLayer("サーボベース").MoveTop()                    'サーボベースを前面
            End If

            '機構図
            Me.ConvLayer("ねじ機構図").VisibleAtPrint = False            'ねじ機構図
            ' This hide-all block runs from the screw layer through the car layer and covers all
            ' eight mechanism layers. It comes before the Select Case, so each case only has to
            ' turn its own layer on, and a G_Structure value that matches no case leaves all eight
            ' hidden.
            Me.ConvLayer("ベルト機構図").VisibleAtPrint = False            'ベルト機構図
            Me.ConvLayer("ラック＆ピニオン機構図").VisibleAtPrint = False            'ラック＆ピニオン機構図
            Me.ConvLayer("ロールフィード機構図").VisibleAtPrint = False            'ロールフィード機構図
            Me.ConvLayer("インデックス機構図").VisibleAtPrint = False            'インデックス機構図
            Me.ConvLayer("マニュアル計算図").VisibleAtPrint = False            'マニュアル計算図
            Me.ConvLayer("アーム機構図").VisibleAtPrint = False            'アーム機構図
            Me.ConvLayer("台車機構図").VisibleAtPrint = False            '台車機構図
            ' For example, G_Structure equal to GC_Rack turns only the rack-and-pinion layer back
            ' on and moves it to the top; the other seven stay hidden from the block above.
            Select Case DEFINE.G_Structure
                Case GC_Screw    'ねじ機構
                    Me.ConvLayer("ねじ機構図").VisibleAtPrint = True  'ねじ機構図
                    Me.ConvLayer("ねじ機構図").MoveTop() 'レイヤーを前面に移動

                Case GC_Belt     'ベルト機構
                    Me.ConvLayer("ベルト機構図").VisibleAtPrint = True  'ベルト機構図
                    Me.ConvLayer("ベルト機構図").MoveTop() 'レイヤーを前面に移動

                Case GC_Rack     'ラック＆ピニオン機構
                    Me.ConvLayer("ラック＆ピニオン機構図").VisibleAtPrint = True  'ラック＆ピニオン機構図
                    Me.ConvLayer("ラック＆ピニオン機構図").MoveTop() 'レイヤーを前面に移動

                Case GC_Roll     'ロールフィード機構
                    Me.ConvLayer("ロールフィード機構図").VisibleAtPrint = True  'ロールフィード機構図 
                    Me.ConvLayer("ロールフィード機構図").MoveTop() 'レイヤーを前面に移動

                Case GC_Index    'インデックス機構
                    Me.ConvLayer("インデックス機構図").VisibleAtPrint = True  'インデックス機構図
                    Me.ConvLayer("インデックス機構図").MoveTop() 'レイヤーを前面に移動

                Case GC_Arm    'アーム機構
                    Me.ConvLayer("アーム機構図").VisibleAtPrint = True  'アーム機構図
                    Me.ConvLayer("アーム機構図").MoveTop() 'レイヤーを前面に移動


                Case GC_Car    '台車機構
                    Me.ConvLayer("台車機構図").VisibleAtPrint = True  '台車機構図
                    Me.ConvLayer("台車機構図").MoveTop() 'レイヤーを前面に移動

                ' Here the manual case comes last, while SetData tests it before the arm and car
                ' cases. Select Case matches by value, so this order does not change which layer
                ' is chosen as long as the constants differ.
                Case GC_Manual   'マニュアル計算

                    Me.ConvLayer("マニュアル計算図").VisibleAtPrint = True  'マニュアル計算図
                    Me.ConvLayer("マニュアル計算図").MoveTop() 'レイヤーを前面に移動

            End Select


        Catch ex As Exception
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
            Throw ex
        End Try


    End Sub

    ''' <summary>
    ''' 特殊モータによる表示制御 Stepping
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DispVisibleStep()

        ' G_Option(7) splits the stepping fields into two sets. Zero shows Picture76 and four rows
        ' (t1, t2, t3, t0), each a label, a picture, a label, an STB1 text field and a label. Zero
        ' also hides Label156, Picture79, Label157, STB1-t0-2 and Label158. Any non-zero value
        ' does the exact opposite.
        Try


            ' Only zero selects the first set. Every field set in this branch is set to the
            ' opposite value in the Else branch, so each field ends in a known state whatever its
            ' designed visibility.
            If DEFINE.G_Option(7) = 0 Then
                Me.ConvPictureField("Picture76").Visible = True
                Me.ConvPictureField("Picture78").Visible = False

                ' Label and text fields are cast to CnObject to reach Visible, while picture
                ' fields expose Visible directly. If a field is not a CnObject, CType throws, and
                ' the Catch below logs and re-throws that error.
                CType(Me.ConvLabelField("Label147"), CnObject).Visible = True
                Me.ConvPictureField("Picture45").Visible = True
                CType(Me.ConvLabelField("Label152"), CnObject).Visible = True
                CType(Me.ConvTextField("STB1-t1"), CnObject).Visible = True
                CType(Me.ConvLabelField("Label135"), CnObject).Visible = True

                CType(Me.ConvLabelField("Label148"), CnObject).Visible = True
                Me.ConvPictureField("Picture46").Visible = True
                CType(Me.ConvLabelField("Label153"), CnObject).Visible = True
                CType(Me.ConvTextField("STB1-t2"), CnObject).Visible = True
                CType(Me.ConvLabelField("Label136"), CnObject).Visible = True


                CType(Me.ConvLabelField("Label149"), CnObject).Visible = True
                Me.ConvPictureField("Picture47").Visible = True
                CType(Me.ConvLabelField("Label154"), CnObject).Visible = True
                CType(Me.ConvTextField("STB1-t3"), CnObject).Visible = True
                CType(Me.ConvLabelField("Label137"), CnObject).Visible = True


                CType(Me.ConvLabelField("Label150"), CnObject).Visible = True
                Me.ConvPictureField("Picture48").Visible = True
                CType(Me.ConvLabelField("Label155"), CnObject).Visible = True
                CType(Me.ConvTextField("STB1-t0"), CnObject).Visible = True
                CType(Me.ConvLabelField("Label138"), CnObject).Visible = True
                ' Label156 sits at the end of the t0 row here but belongs to the other set. It is
                ' hidden when G_Option(7) is zero.
                CType(Me.ConvLabelField("Label156"), CnObject).Visible = False

                Me.ConvPictureField("Picture79").Visible = False
                CType(Me.ConvLabelField("Label157"), CnObject).Visible = False

                ' STB1-t0-2 is the only STB1 text field in the non-zero set. With zero it is
                ' hidden together with its label.
                CType(Me.ConvTextField("STB1-t0-2"), CnObject).Visible = False
                CType(Me.ConvLabelField("Label158"), CnObject).Visible = False

            Else
                ' Every non-zero value, for example 1 or 5, lands here: Picture78 replaces
                ' Picture76, and the four rows t1, t2, t3 and t0 are all hidden.
                Me.ConvPictureField("Picture78").Visible = True
                Me.ConvPictureField("Picture76").Visible = False

                CType(Me.ConvLabelField("Label147"), CnObject).Visible = False
                Me.ConvPictureField("Picture45").Visible = False
                CType(Me.ConvLabelField("Label152"), CnObject).Visible = False
                CType(Me.ConvTextField("STB1-t1"), CnObject).Visible = False
                CType(Me.ConvLabelField("Label135"), CnObject).Visible = False

                CType(Me.ConvLabelField("Label148"), CnObject).Visible = False
                Me.ConvPictureField("Picture46").Visible = False
                CType(Me.ConvLabelField("Label153"), CnObject).Visible = False
                CType(Me.ConvTextField("STB1-t2"), CnObject).Visible = False
                CType(Me.ConvLabelField("Label136"), CnObject).Visible = False

                CType(Me.ConvLabelField("Label149"), CnObject).Visible = False
                Me.ConvPictureField("Picture47").Visible = False
                CType(Me.ConvLabelField("Label154"), CnObject).Visible = False
                CType(Me.ConvTextField("STB1-t3"), CnObject).Visible = False
                CType(Me.ConvLabelField("Label137"), CnObject).Visible = False

                CType(Me.ConvLabelField("Label150"), CnObject).Visible = False
                Me.ConvPictureField("Picture48").Visible = False
                CType(Me.ConvLabelField("Label155"), CnObject).Visible = False
                CType(Me.ConvTextField("STB1-t0"), CnObject).Visible = False
                CType(Me.ConvLabelField("Label138"), CnObject).Visible = False
                ' Label156, Picture79, Label157, STB1-t0-2 and Label158 turn on only in this
                ' branch.
                CType(Me.ConvLabelField("Label156"), CnObject).Visible = True


                Me.ConvPictureField("Picture79").Visible = True
                CType(Me.ConvLabelField("Label157"), CnObject).Visible = True

                CType(Me.ConvTextField("STB1-t0-2"), CnObject).Visible = True
                CType(Me.ConvLabelField("Label158"), CnObject).Visible = True

            End If

        Catch ex As Exception
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' パラメータによる制御　ねじ機構
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DispVisibleScrew()

        ' G_Option(3) is the preload choice. Case 0 shows the preload text SCW1-F0Text with the
        ' note Ole339, whose text SetLabelScrew writes for case 0 alone; case 1 shows the value
        ' SCW1-F0 with its unit Ole308; case 2 shows SCW1-F0Text alone. The gear fields are then
        ' switched separately by G_Option(0).
        Try

            'パラメータ選択
            Select Case DEFINE.G_Option(3)
                ' A G_Option(3) value outside 0 to 2 changes none of these four fields, so they
                ' print as the form was designed.
                Case 0
                    CType(Me.ConvLabelField("Ole339"), CnObject).Visible = True 'ボールねじ呼び径
                    CType(Me.ConvTextField("SCW1-F0Text"), CnObject).Visible = True 'Screw Nominal dia. 
                    CType(Me.ConvTextField("SCW1-F0"), CnObject).Visible = False 'Screw Nominal dia. 
                    CType(Me.ConvLabelField("Ole308"), CnObject).Visible = False 'Screw Nominal dia. 
                Case 1
                    CType(Me.ConvLabelField("Ole339"), CnObject).Visible = False 'ボールねじ呼び径
                    CType(Me.ConvTextField("SCW1-F0Text"), CnObject).Visible = False
                    CType(Me.ConvTextField("SCW1-F0"), CnObject).Visible = True 'Screw Nominal dia. 

                    CType(Me.ConvLabelField("Ole308"), CnObject).Visible = True 'Screw Nominal dia. 
                Case 2
                    CType(Me.ConvLabelField("Ole339"), CnObject).Visible = False 'ボールねじ呼び径
                    CType(Me.ConvTextField("SCW1-F0Text"), CnObject).Visible = True 'Screw Nominal dia. 
                    CType(Me.ConvTextField("SCW1-F0"), CnObject).Visible = False 'Screw Nominal dia. 
                    CType(Me.ConvLabelField("Ole308"), CnObject).Visible = False 'Screw Nominal dia. 

            End Select

            ' Only the value 1 shows the eight gear fields; 0 and every other value hide them. The
            ' belt, rack, roll, index, arm and car methods switch the same eight suffixes (Dg1,
            ' Dg2, mg1, mg2, mgb, i, ng, Jg) by the same G_Option(0) rule.
            If DEFINE.G_Option(0) = 1 Then
                CType(Me.ConvTextField("SCW1-Dg1"), CnObject).Visible = True '直径1
                CType(Me.ConvTextField("SCW1-Dg2"), CnObject).Visible = True '直径2
                CType(Me.ConvTextField("SCW1-mg1"), CnObject).Visible = True '質量1
                CType(Me.ConvTextField("SCW1-mg2"), CnObject).Visible = True '質量2
                CType(Me.ConvTextField("SCW1-mgb"), CnObject).Visible = True '質量3
                CType(Me.ConvTextField("SCW1-i"), CnObject).Visible = True 'ギヤ比
                CType(Me.ConvTextField("SCW1-ng"), CnObject).Visible = True '効率
                CType(Me.ConvTextField("SCW1-Jg"), CnObject).Visible = True 'ギヤイナーシャ
            Else
                ' The gear fields are hidden explicitly instead of being left as designed, so each
                ' of the eight has a defined state for any G_Option(0) value.
                CType(Me.ConvTextField("SCW1-Dg1"), CnObject).Visible = False '直径1
                CType(Me.ConvTextField("SCW1-Dg2"), CnObject).Visible = False '直径2
                CType(Me.ConvTextField("SCW1-mg1"), CnObject).Visible = False '質量1
                CType(Me.ConvTextField("SCW1-mg2"), CnObject).Visible = False '質量2
                CType(Me.ConvTextField("SCW1-mgb"), CnObject).Visible = False '質量3
                CType(Me.ConvTextField("SCW1-i"), CnObject).Visible = False 'ギヤ比
                CType(Me.ConvTextField("SCW1-ng"), CnObject).Visible = False '効率
                CType(Me.ConvTextField("SCW1-Jg"), CnObject).Visible = False 'ギヤイナーシャ
            End If

        Catch ex As Exception
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' パラメータによる制御　ベルト機構
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DispVisibleBelt()

        ' G_Option(1) chooses between two field sets. Zero hides BLT1-w and BLT1-p and shows
        ' BLT1-mp; any other value reverses all three. For example, G_Option(1) = 1 prints BLT1-w
        ' and BLT1-p and drops BLT1-mp.
        Try

            '' 表示/非表示
            If DEFINE.G_Option(1) = 0 Then
                ' スプロケット or プーリ　（0:スプロケット　1:プーリ）
                CType(Me.ConvTextField("BLT1-w"), CnObject).Visible = False '幅W
                CType(Me.ConvTextField("BLT1-p"), CnObject).Visible = False '中心間寸法L2
                CType(Me.ConvTextField("BLT1-mp"), CnObject).Visible = True '摩擦係数μ2
            Else
                CType(Me.ConvTextField("BLT1-w"), CnObject).Visible = True '幅W
                CType(Me.ConvTextField("BLT1-p"), CnObject).Visible = True '中心間寸法L2
                CType(Me.ConvTextField("BLT1-mp"), CnObject).Visible = False '摩擦係数μ2

            End If

            ' As in the screw method, only the value 1 shows the belt gear fields, and every other
            ' value hides all eight.
            If DEFINE.G_Option(0) = 1 Then
                CType(Me.ConvTextField("BLT1-Dg1"), CnObject).Visible = True '直径1
                CType(Me.ConvTextField("BLT1-Dg2"), CnObject).Visible = True '直径2
                CType(Me.ConvTextField("BLT1-mg1"), CnObject).Visible = True '質量1
                CType(Me.ConvTextField("BLT1-mg2"), CnObject).Visible = True '質量2
                CType(Me.ConvTextField("BLT1-mgb"), CnObject).Visible = True '質量3
                CType(Me.ConvTextField("BLT1-i"), CnObject).Visible = True 'ギヤ比
                CType(Me.ConvTextField("BLT1-ng"), CnObject).Visible = True '効率
                CType(Me.ConvTextField("BLT1-Jg"), CnObject).Visible = True 'ギヤイナーシャ
            Else
                CType(Me.ConvTextField("BLT1-Dg1"), CnObject).Visible = False '直径1
                CType(Me.ConvTextField("BLT1-Dg2"), CnObject).Visible = False '直径2
                CType(Me.ConvTextField("BLT1-mg1"), CnObject).Visible = False '質量1
                CType(Me.ConvTextField("BLT1-mg2"), CnObject).Visible = False '質量2
                CType(Me.ConvTextField("BLT1-mgb"), CnObject).Visible = False '質量3
                CType(Me.ConvTextField("BLT1-i"), CnObject).Visible = False 'ギヤ比
                CType(Me.ConvTextField("BLT1-ng"), CnObject).Visible = False '効率
                CType(Me.ConvTextField("BLT1-Jg"), CnObject).Visible = False 'ギヤイナーシャ
            End If


        Catch ex As Exception
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' パラメータによる制御　ラック＆ピニオン機構
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DispVisibleRack()

        ' Three independent switches apply here, and none depends on another. G_Option_MotorRack
        ' picks one of two labels, G_Option(1) picks RCK1-w and RCK1-p or RCK1-mp, and G_Option(0)
        ' shows or hides the gear fields.
        Try

            '選択 モータ
            If DEFINE.G_Option_MotorRack = 0 Then
                ' Exactly one of the two labels prints: zero gives Label224, and any other value
                ' gives Label225.
                CType(Me.ConvLabelField("Label224"), CnObject).Visible = True
                CType(Me.ConvLabelField("Label225"), CnObject).Visible = False
            Else
                CType(Me.ConvLabelField("Label224"), CnObject).Visible = False
                CType(Me.ConvLabelField("Label225"), CnObject).Visible = True
            End If

            ' 表示/非表示
            If DEFINE.G_Option(1) = 0 Then
                ' ラック or テーブル　（0:ラック　1:テーブル）
                CType(Me.ConvTextField("RCK1-w"), CnObject).Visible = False
                ' With G_Option(1) at zero, RCK1-mp prints in place of RCK1-w and RCK1-p; any
                ' other value reverses this. The rule is the same as in the belt method.
                CType(Me.ConvTextField("RCK1-p"), CnObject).Visible = False '中心間寸法L2
                CType(Me.ConvTextField("RCK1-mp"), CnObject).Visible = True '摩擦係数μ2
            Else
                CType(Me.ConvTextField("RCK1-w"), CnObject).Visible = True
                CType(Me.ConvTextField("RCK1-p"), CnObject).Visible = True '中心間寸法L2
                CType(Me.ConvTextField("RCK1-mp"), CnObject).Visible = False '摩擦係数μ2
            End If

            ' Only 1 shows the rack gear fields; 0 or any other value hides all eight.
            If DEFINE.G_Option(0) = 1 Then

                CType(Me.ConvTextField("RCK1-Dg1"), CnObject).Visible = True '直径1
                CType(Me.ConvTextField("RCK1-Dg2"), CnObject).Visible = True '直径2
                CType(Me.ConvTextField("RCK1-mg1"), CnObject).Visible = True '質量1
                CType(Me.ConvTextField("RCK1-mg2"), CnObject).Visible = True '質量2
                CType(Me.ConvTextField("RCK1-mgb"), CnObject).Visible = True '質量3
                CType(Me.ConvTextField("RCK1-i"), CnObject).Visible = True 'ギヤ比
                CType(Me.ConvTextField("RCK1-ng"), CnObject).Visible = True '効率
                CType(Me.ConvTextField("RCK1-Jg"), CnObject).Visible = True 'ギヤイナーシャ

            Else
                CType(Me.ConvTextField("RCK1-Dg1"), CnObject).Visible = False '直径1
                CType(Me.ConvTextField("RCK1-Dg2"), CnObject).Visible = False '直径2
                CType(Me.ConvTextField("RCK1-mg1"), CnObject).Visible = False '質量1
                CType(Me.ConvTextField("RCK1-mg2"), CnObject).Visible = False '質量2
                CType(Me.ConvTextField("RCK1-mgb"), CnObject).Visible = False '質量3
                CType(Me.ConvTextField("RCK1-i"), CnObject).Visible = False 'ギヤ比
                CType(Me.ConvTextField("RCK1-ng"), CnObject).Visible = False '効率
                CType(Me.ConvTextField("RCK1-Jg"), CnObject).Visible = False 'ギヤイナーシャ

            End If


        Catch ex As Exception
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' パラメータによる制御　ロールフィード機構
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DispVisibleRoll()

        ' This follows the belt method's two-switch pattern, except that the single field shown
        ' for a G_Option(1) of zero is RLL1-mr.
        Try

            ' 表示/非表示
            If DEFINE.G_Option(1) = 0 Then
                ' スプロケット or プーリ　（0:スプロケット　1:プーリ）
                CType(Me.ConvTextField("RLL1-w"), CnObject).Visible = False '幅W
                ' With zero, RLL1-w and RLL1-p are hidden and RLL1-mr prints. A non-zero value
                ' reverses all three.
                CType(Me.ConvTextField("RLL1-p"), CnObject).Visible = False '中心間寸法L2
                CType(Me.ConvTextField("RLL1-mr"), CnObject).Visible = True '摩擦係数μ2
            Else
                CType(Me.ConvTextField("RLL1-w"), CnObject).Visible = True '幅W
                CType(Me.ConvTextField("RLL1-p"), CnObject).Visible = True '中心間寸法L2
                CType(Me.ConvTextField("RLL1-mr"), CnObject).Visible = False '摩擦係数μ2
            End If

            ' Only 1 shows the roll gear fields; every other value hides them.
            If DEFINE.G_Option(0) = 1 Then
                CType(Me.ConvTextField("RLL1-Dg1"), CnObject).Visible = True '直径1
                CType(Me.ConvTextField("RLL1-Dg2"), CnObject).Visible = True '直径2
                CType(Me.ConvTextField("RLL1-mg1"), CnObject).Visible = True '質量1
                CType(Me.ConvTextField("RLL1-mg2"), CnObject).Visible = True '質量2
                CType(Me.ConvTextField("RLL1-mgb"), CnObject).Visible = True '質量3
                CType(Me.ConvTextField("RLL1-i"), CnObject).Visible = True 'ギヤ比
                CType(Me.ConvTextField("RLL1-ng"), CnObject).Visible = True '効率
                CType(Me.ConvTextField("RLL1-Jg"), CnObject).Visible = True 'ギヤイナーシャ
            Else
                CType(Me.ConvTextField("RLL1-Dg1"), CnObject).Visible = False '直径1
                CType(Me.ConvTextField("RLL1-Dg2"), CnObject).Visible = False '直径2
                CType(Me.ConvTextField("RLL1-mg1"), CnObject).Visible = False '質量1
                CType(Me.ConvTextField("RLL1-mg2"), CnObject).Visible = False '質量2
                CType(Me.ConvTextField("RLL1-mgb"), CnObject).Visible = False '質量3
                CType(Me.ConvTextField("RLL1-i"), CnObject).Visible = False 'ギヤ比
                CType(Me.ConvTextField("RLL1-ng"), CnObject).Visible = False '効率
                CType(Me.ConvTextField("RLL1-Jg"), CnObject).Visible = False 'ギヤイナーシャ
            End If


        Catch ex As Exception
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' パラメータによる制御　インデックス機構
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DispVisibleIndex()

        ' G_Option(1) at zero hides IDX1-LT and IDX1-p and shows IDX1-mT; other values reverse the
        ' three. G_Option(0) then switches the index gear fields on their own.
        Try
            ' 表示/非表示
            If DEFINE.G_Option(1) = 0 Then
                ' スプロケット or プーリ　（0:スプロケット　1:プーリ）
                CType(Me.ConvTextField("IDX1-LT"), CnObject).Visible = False '幅W
                CType(Me.ConvTextField("IDX1-p"), CnObject).Visible = False '中心間寸法L2
                CType(Me.ConvTextField("IDX1-mT"), CnObject).Visible = True '摩擦係数μ2
            Else
                CType(Me.ConvTextField("IDX1-LT"), CnObject).Visible = True '幅W
                CType(Me.ConvTextField("IDX1-p"), CnObject).Visible = True '中心間寸法L2
                CType(Me.ConvTextField("IDX1-mT"), CnObject).Visible = False '摩擦係数μ2
            End If

            ' Only 1 shows the eight index gear fields; 0 and any other value hide them.
            If DEFINE.G_Option(0) = 1 Then
                CType(Me.ConvTextField("IDX1-Dg1"), CnObject).Visible = True '直径1
                CType(Me.ConvTextField("IDX1-Dg2"), CnObject).Visible = True '直径2
                CType(Me.ConvTextField("IDX1-mg1"), CnObject).Visible = True '質量1
                CType(Me.ConvTextField("IDX1-mg2"), CnObject).Visible = True '質量2
                CType(Me.ConvTextField("IDX1-mgb"), CnObject).Visible = True '質量3
                CType(Me.ConvTextField("IDX1-i"), CnObject).Visible = True 'ギヤ比
                CType(Me.ConvTextField("IDX1-ng"), CnObject).Visible = True '効率
                CType(Me.ConvTextField("IDX1-Jg"), CnObject).Visible = True 'ギヤイナーシャ
            Else
                CType(Me.ConvTextField("IDX1-Dg1"), CnObject).Visible = False '直径1
                CType(Me.ConvTextField("IDX1-Dg2"), CnObject).Visible = False '直径2
                CType(Me.ConvTextField("IDX1-mg1"), CnObject).Visible = False '質量1
                CType(Me.ConvTextField("IDX1-mg2"), CnObject).Visible = False '質量2
                CType(Me.ConvTextField("IDX1-mgb"), CnObject).Visible = False '質量3
                CType(Me.ConvTextField("IDX1-i"), CnObject).Visible = False 'ギヤ比
                CType(Me.ConvTextField("IDX1-ng"), CnObject).Visible = False '効率
                CType(Me.ConvTextField("IDX1-Jg"), CnObject).Visible = False 'ギヤイナーシャ
            End If


        Catch ex As Exception
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
            Throw ex
        End Try
    End Sub


    ''' <summary>
    ''' パラメータによる制御　マニュアル計算
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DispVisibleManual()

        ' This method leaves every field's visibility unchanged. The only step that affects the
        ' manual drawing is DispVisible turning on its layer, so a failure here can only come from
        ' the logging path.
        Try

        Catch ex As Exception
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' パラメータによる制御　アーム機構
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DispVisibleArm()

        ' G_Option(1) swaps just two fields here, ARM1-p and ARM1-mp, with no third field
        ' switched. Zero prints ARM1-mp, and any other value prints ARM1-p.
        Try


            ' 表示/非表示
            If DEFINE.G_Option(1) = 0 Then
                ' スプロケット or プーリ　（0:スプロケット　1:プーリ）
                CType(Me.ConvTextField("ARM1-p"), CnObject).Visible = False '所要カ減速機P
                CType(Me.ConvTextField("ARM1-mp"), CnObject).Visible = True '摩擦係数μ2
            Else
                CType(Me.ConvTextField("ARM1-p"), CnObject).Visible = True '所要カ減速機P
                CType(Me.ConvTextField("ARM1-mp"), CnObject).Visible = False '摩擦係数μ2
            End If

            ' Only 1 shows the eight arm gear fields; every other value hides them.
            If DEFINE.G_Option(0) = 1 Then
                CType(Me.ConvTextField("ARM1-Dg1"), CnObject).Visible = True '直径1
                CType(Me.ConvTextField("ARM1-Dg2"), CnObject).Visible = True '直径2
                CType(Me.ConvTextField("ARM1-mg1"), CnObject).Visible = True '質量1
                CType(Me.ConvTextField("ARM1-mg2"), CnObject).Visible = True '質量2
                CType(Me.ConvTextField("ARM1-mgb"), CnObject).Visible = True '質量3
                CType(Me.ConvTextField("ARM1-i"), CnObject).Visible = True 'ギヤ比
                CType(Me.ConvTextField("ARM1-ng"), CnObject).Visible = True '効率
                CType(Me.ConvTextField("ARM1-Jg"), CnObject).Visible = True 'ギヤイナーシャ

            Else
                CType(Me.ConvTextField("ARM1-Dg1"), CnObject).Visible = False '直径1
                CType(Me.ConvTextField("ARM1-Dg2"), CnObject).Visible = False '直径2
                CType(Me.ConvTextField("ARM1-mg1"), CnObject).Visible = False '質量1
                CType(Me.ConvTextField("ARM1-mg2"), CnObject).Visible = False '質量2
                CType(Me.ConvTextField("ARM1-mgb"), CnObject).Visible = False '質量3
                CType(Me.ConvTextField("ARM1-i"), CnObject).Visible = False 'ギヤ比
                CType(Me.ConvTextField("ARM1-ng"), CnObject).Visible = False '効率
                CType(Me.ConvTextField("ARM1-Jg"), CnObject).Visible = False 'ギヤイナーシャ
            End If


        Catch ex As Exception
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
            Throw ex
        End Try
    End Sub


    ''' <summary>
    ''' パラメータによる制御　台車機構
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DispVisibleCar()

        ' Unlike the other mechanisms, the car switches its p and mp pair on G_Option(6), not
        ' G_Option(1), and with the opposite polarity: zero prints CAR1-p and hides CAR1-mp. For
        ' example, G_Option(6) = 2 hides CAR1-p and shows CAR1-mp.
        Try


            If DEFINE.G_Option(6) = 0 Then
                CType(Me.ConvTextField("CAR1-p"), CnObject).Visible = True '所要カ減速機P
                CType(Me.ConvTextField("CAR1-mp"), CnObject).Visible = False '摩擦係数μ2
            Else
                CType(Me.ConvTextField("CAR1-p"), CnObject).Visible = False '所要カ減速機P
                CType(Me.ConvTextField("CAR1-mp"), CnObject).Visible = True '摩擦係数μ2
            End If

            ' The gear fields follow the same G_Option(0) = 1 rule as in every other mechanism
            ' method here.
            If DEFINE.G_Option(0) = 1 Then
                CType(Me.ConvTextField("CAR1-Dg1"), CnObject).Visible = True '直径1
                CType(Me.ConvTextField("CAR1-Dg2"), CnObject).Visible = True '直径2
                CType(Me.ConvTextField("CAR1-mg1"), CnObject).Visible = True '質量1
                CType(Me.ConvTextField("CAR1-mg2"), CnObject).Visible = True '質量2
                CType(Me.ConvTextField("CAR1-mgb"), CnObject).Visible = True '質量3
                CType(Me.ConvTextField("CAR1-i"), CnObject).Visible = True 'ギヤ比
                CType(Me.ConvTextField("CAR1-ng"), CnObject).Visible = True '効率
                CType(Me.ConvTextField("CAR1-Jg"), CnObject).Visible = True 'ギヤイナーシャ

            Else
                CType(Me.ConvTextField("CAR1-Dg1"), CnObject).Visible = False '直径1
                CType(Me.ConvTextField("CAR1-Dg2"), CnObject).Visible = False '直径2
                CType(Me.ConvTextField("CAR1-mg1"), CnObject).Visible = False '質量1
                CType(Me.ConvTextField("CAR1-mg2"), CnObject).Visible = False '質量2
                CType(Me.ConvTextField("CAR1-mgb"), CnObject).Visible = False '質量3
                CType(Me.ConvTextField("CAR1-i"), CnObject).Visible = False 'ギヤ比
                CType(Me.ConvTextField("CAR1-ng"), CnObject).Visible = False '効率
                CType(Me.ConvTextField("CAR1-Jg"), CnObject).Visible = False 'ギヤイナーシャ
            End If


        Catch ex As Exception
            ' As in every method here, the failure is logged under this method's name and
            ' re-thrown, so SetData logs it once more on the way out.
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
            Throw ex
        End Try
    End Sub

End Class
