' Fills one printed motor-selection report page from global selection results just before
' printing. SetData is the entry point. It first picks which of two base layers prints, stepping
' or servo, from G_Option(2). It then applies fonts, caption texts and values for the shared
' header and footer, and repeats those three steps only for the chosen layer's fields. Captions
' come from the display-info label list keyed by numeric codes, and values come from
' G_OMS1S02_Param, the first row of T_Motor and other globals. Every method logs a failure under
' its own name and rethrows, so one failing field stops the whole fill.
Imports Alvovia.CnDraw.Object
Imports Alvovia.CnView

''' <summary>
''' OutJob is a member of this instance supplied through ReportFormBase. Fields and layers are
''' looked up by their layout names through ConvLayer, ConvLabelField and ConvTextField, so renaming
''' anything in the layout needs the same string changed in every method here that uses it.
''' </summary>
Public Class ReportForm1
    Inherits ReportFormBase

#Region "データをセットする"
    ''' <summary>
    ''' データをセットする
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub SetData()
        ' The helpers write straight into the layout objects and return nothing. If one throws
        ' midway, the fields written before it keep their new values and the rest keep whatever
        ' they held, and the exception goes on to the caller.
        Try
            '印刷対象が出る
            DispVisible()

            'ラベルのセットフォント
            SetFontNameBase()
            'ラベルのセットする
            SetLabelBase()
            'データをセットする
            SetDataBase()
            ' This repeats the test in DispVisible, so the layer made printable and the fields
            ' filled always belong to the same family. STEPPING fills the STB1 fields, and any
            ' other G_Option(2) value (SABO, BRUSHLESS or anything else) fills the SVB1 fields.
            If G_Option(2) = STEPPING Then
                'ラベルのセットフォント
                SetFontNameStep()
                'ラベルのセットする
                SetLabelStep()
                'データをセットする
                SetDataStep()
            Else
                'ラベルのセットフォント
                SetFontNameSv()
                'ラベルのセットする
                SetLabelSv()
                'データをセットする
                SetDataSv()
            End If
        Catch ex As Exception
            ' Logs under the name SetData and rethrows so the print caller sees the failure. Every
            ' helper below already logged the same exception under its own name, so one error
            ' coming up from a helper produces two log entries.
            Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        End Try
    End Sub
#End Region

#Region "印刷対象が出る"
    ''' <summary>
    ''' 印刷対象が出る
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DispVisible()
        Try
            ' Exactly one of the two base layers gets VisibleAtPrint set to True on each call, and
            ' the other is set to False. Running SetData again with a different G_Option(2)
            ' therefore switches layers cleanly instead of printing both.
            If G_Option(2) = STEPPING Then
                ConvLayer("ステップベース").VisibleAtPrint = True
                ConvLayer("サーボベース").VisibleAtPrint = False
                ' The layer that will print is also raised with MoveTop, after its print flag has
                ' been set.
                ConvLayer("ステップベース").MoveTop()

                ' G_Option(7) = 0 keeps the numeric acceleration fields and hides the hyphen ones,
                ' and any other value hides the numeric pair instead. SetDataStep tests the same
                ' option, so it writes its numbers or its dashes into whichever pair stays
                ' visible.
                If G_Option(7) = 0 Then
                    ConvTextField("STB1-AccelerationHYPHEN").Visible = False
                    ConvTextField("STB1-AccelerationBaseHYPHEN").Visible = False
                Else
                    ConvTextField("STB1-Acceleration").Visible = False
                    ConvTextField("STB1-AccelerationBase").Visible = False
                End If

                ' Labels 105–108 are hidden on the stepping page. SetLabelBase skips codes 512–516
                ' for STEPPING, so these captions are neither shown nor filled there.
                ConvLabelField("Label105").Visible = False
                ConvLabelField("Label106").Visible = False
                ConvLabelField("Label107").Visible = False
                ConvLabelField("Label108").Visible = False
            Else
                ' Servo branch: the mirror image of the stepping branch, covering every
                ' G_Option(2) value other than STEPPING.
                ConvLayer("サーボベース").VisibleAtPrint = True
                ConvLayer("ステップベース").VisibleAtPrint = False
                ConvLayer("サーボベース").MoveTop()

                ' These are set visible again explicitly because the stepping branch hides them.
                ' Without this, a form that had run the stepping branch before would keep them
                ' hidden on a later servo print.
                ConvLabelField("Label105").Visible = True
                ConvLabelField("Label106").Visible = True
                ConvLabelField("Label107").Visible = True
                ConvLabelField("Label108").Visible = True

                ' Only one motor-type caption is visible: SABO shows lblSBMotor, and every other
                ' non-STEPPING value shows lblBLMotor. SetLabelSv fills lblSBMotor only for SABO
                ' and lblBLMotor only for BRUSHLESS, so a value that is neither shows lblBLMotor
                ' with its layout text.
                If G_Option(2) = SABO Then
                    ConvLabelField("lblSBMotor").Visible = True
                    ConvLabelField("lblBLMotor").Visible = False
                Else
                    ConvLabelField("lblBLMotor").Visible = True
                    ConvLabelField("lblSBMotor").Visible = False
                End If
            End If

        Catch ex As Exception
            Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        End Try
    End Sub
#End Region

#Region "印刷前にStringのフォントセットをする"
    ''' <summary>
    ''' 印刷前にStringのフォントセットをする
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetFontNameBase()
        ' Chooses one font name and writes it to both ZenFontName and HanFontName of each listed
        ' header and footer field. SetFontNameStep and SetFontNameSv repeat the same selection
        ' word for word; only their field lists differ, so a change to the font rule has to be
        ' made in all three.
        Const CS_FONT_SIMHEI As String = "SimHei"
        Const CS_FONT_SONGTI As String = "宋体"
        Const CS_FONT_SIMSUN_EXTB As String = "SimSun-ExtB"
        Dim strFontName As String = String.Empty    'フォント名を示すための文字列
        Try
            ' Any language other than the two Chinese modes returns at once. The layout's own
            ' fonts then stay in place, and strFontName is never applied while it is still empty.
            If Language_Mode = LANGUAGE.Chinese_Hantai OrElse
               Language_Mode = LANGUAGE.Chinese_Kantai Then

                ' On WindowsXP the two Chinese modes get different fonts: Chinese_Hantai gets
                ' SimHei and Chinese_Kantai gets 宋体. On any other OSVersion both modes share
                ' SimSun-ExtB.
                If OSVersion = OS.WindowsXP Then
                    '中文繁体
                    If Language_Mode = LANGUAGE.Chinese_Hantai Then
                        strFontName = CS_FONT_SIMHEI
                        '中文簡体
                    Else
                        strFontName = CS_FONT_SONGTI
                    End If
                    'WindowsXP以降
                Else
                    strFontName = CS_FONT_SIMSUN_EXTB   'フォントは一つ
                End If
            Else
                Exit Sub
            End If
            ' The names must match the layout exactly. This list also covers Label105–Label108,
            ' which receive the font even when DispVisible has hidden them, so the font is already
            ' correct if a later fill shows them.
            ConvLabelField("Label7").ZenFontName = strFontName
            ConvLabelField("Label7").HanFontName = strFontName
            ConvLabelField("Label8").ZenFontName = strFontName
            ConvLabelField("Label8").HanFontName = strFontName
            ConvLabelField("Label67").ZenFontName = strFontName
            ConvLabelField("Label67").HanFontName = strFontName
            ConvLabelField("BAS1-File").ZenFontName = strFontName
            ConvLabelField("BAS1-File").HanFontName = strFontName
            ConvLabelField("Label68").ZenFontName = strFontName
            ConvLabelField("Label68").HanFontName = strFontName
            ConvLabelField("BAS1-Date").ZenFontName = strFontName
            ConvLabelField("BAS1-Date").HanFontName = strFontName
            ConvLabelField("Label69").ZenFontName = strFontName
            ConvLabelField("Label69").HanFontName = strFontName
            ConvLabelField("BAS1-Name").ZenFontName = strFontName
            ConvLabelField("BAS1-Name").HanFontName = strFontName
            ConvLabelField("Label70").ZenFontName = strFontName
            ConvLabelField("Label70").HanFontName = strFontName
            ConvLabelField("BAS1-Remark").ZenFontName = strFontName
            ConvLabelField("BAS1-Remark").HanFontName = strFontName
            ConvLabelField("Label85").ZenFontName = strFontName
            ConvLabelField("Label85").HanFontName = strFontName
            ConvLabelField("Label100").ZenFontName = strFontName
            ConvLabelField("Label100").HanFontName = strFontName
            ConvLabelField("Label101").ZenFontName = strFontName
            ConvLabelField("Label101").HanFontName = strFontName
            ConvLabelField("Label102").ZenFontName = strFontName
            ConvLabelField("Label102").HanFontName = strFontName
            ConvLabelField("Label103").ZenFontName = strFontName
            ConvLabelField("Label103").HanFontName = strFontName
            ConvLabelField("Label104").ZenFontName = strFontName
            ConvLabelField("Label104").HanFontName = strFontName
            ConvLabelField("Label105").ZenFontName = strFontName
            ConvLabelField("Label105").HanFontName = strFontName
            ConvLabelField("Label106").ZenFontName = strFontName
            ConvLabelField("Label106").HanFontName = strFontName
            ConvLabelField("Label107").ZenFontName = strFontName
            ConvLabelField("Label107").HanFontName = strFontName
            ConvLabelField("Label108").ZenFontName = strFontName
            ConvLabelField("Label108").HanFontName = strFontName
            ConvLabelField("Label109").ZenFontName = strFontName
            ConvLabelField("Label109").HanFontName = strFontName
            ConvLabelField("Label110").ZenFontName = strFontName
            ConvLabelField("Label110").HanFontName = strFontName
            ConvLabelField("Label111").ZenFontName = strFontName
            ConvLabelField("Label111").HanFontName = strFontName
            ConvLabelField("Label112").ZenFontName = strFontName
            ConvLabelField("Label112").HanFontName = strFontName
            ConvLabelField("Label113").ZenFontName = strFontName
            ConvLabelField("Label113").HanFontName = strFontName
            ConvLabelField("Label114").ZenFontName = strFontName
            ConvLabelField("Label114").HanFontName = strFontName

            ' Footer fields. Label60, Label21 and Label22 get their captions from codes 523–525 in
            ' SetLabelBase. BAS1-Today and BAS1-Version get their values from SetDataBase. Label20
            ' only receives a font here; no label code sets its text.
            ConvLabelField("Label60").ZenFontName = strFontName
            ConvLabelField("Label60").HanFontName = strFontName
            ConvLabelField("Label20").ZenFontName = strFontName
            ConvLabelField("Label20").HanFontName = strFontName
            ConvLabelField("Label21").ZenFontName = strFontName
            ConvLabelField("Label21").HanFontName = strFontName
            ConvLabelField("BAS1-Today").ZenFontName = strFontName
            ConvLabelField("BAS1-Today").HanFontName = strFontName
            ConvLabelField("Label22").ZenFontName = strFontName
            ConvLabelField("Label22").HanFontName = strFontName
            ConvLabelField("BAS1-Version").ZenFontName = strFontName
            ConvLabelField("BAS1-Version").HanFontName = strFontName

        Catch ex As Exception
            Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Same font choice as SetFontNameBase, applied to the stepping layer's captions and values. It
    ''' runs only when G_Option(2) is STEPPING.
    ''' </summary>
    Private Sub SetFontNameStep()
        Const CS_FONT_SIMHEI As String = "SimHei"
        Const CS_FONT_SONGTI As String = "宋体"
        Const CS_FONT_SIMSUN_EXTB As String = "SimSun-ExtB"
        Dim strFontName As String = String.Empty    'フォント名を示すための文字列
        Try
            If Language_Mode = LANGUAGE.Chinese_Hantai OrElse
               Language_Mode = LANGUAGE.Chinese_Kantai Then

                If OSVersion = OS.WindowsXP Then
                    '中文繁体
                    If Language_Mode = LANGUAGE.Chinese_Hantai Then
                        strFontName = CS_FONT_SIMHEI
                        '中文簡体
                    Else
                        strFontName = CS_FONT_SONGTI
                    End If
                    'WindowsXP以降
                Else
                    strFontName = CS_FONT_SIMSUN_EXTB   'フォントは一つ
                End If
            Else
                Exit Sub
            End If

            ' The list pairs each caption label with the value fields it heads, such as Label87
            ' with STB1-Motor, so a field added to the stepping layer needs an entry here as well
            ' as in SetLabelStep or SetDataStep.
            ConvLabelField("Label24").ZenFontName = strFontName
            ConvLabelField("Label24").HanFontName = strFontName
            ConvLabelField("Label87").ZenFontName = strFontName
            ConvLabelField("Label87").HanFontName = strFontName
            ConvLabelField("STB1-Motor").ZenFontName = strFontName
            ConvLabelField("STB1-Motor").HanFontName = strFontName
            ConvLabelField("Label115").ZenFontName = strFontName
            ConvLabelField("Label115").HanFontName = strFontName
            ConvLabelField("Label116").ZenFontName = strFontName
            ConvLabelField("Label116").HanFontName = strFontName
            ConvLabelField("STB1-Result").ZenFontName = strFontName
            ConvLabelField("STB1-Result").HanFontName = strFontName
            ConvLabelField("Label23").ZenFontName = strFontName
            ConvLabelField("Label23").HanFontName = strFontName
            ConvLabelField("Label117").ZenFontName = strFontName
            ConvLabelField("Label117").HanFontName = strFontName
            ConvLabelField("STB1-Series").ZenFontName = strFontName
            ConvLabelField("STB1-Series").HanFontName = strFontName
            ConvLabelField("Label118").ZenFontName = strFontName
            ConvLabelField("Label118").HanFontName = strFontName
            ConvLabelField("STB1-Volt").ZenFontName = strFontName
            ConvLabelField("STB1-Volt").HanFontName = strFontName
            ConvLabelField("Label119").ZenFontName = strFontName
            ConvLabelField("Label119").HanFontName = strFontName
            ConvLabelField("STB1-Driver").ZenFontName = strFontName
            ConvLabelField("STB1-Driver").HanFontName = strFontName
            ConvLabelField("Label120").ZenFontName = strFontName
            ConvLabelField("Label120").HanFontName = strFontName
            ConvLabelField("STB1-Gear").ZenFontName = strFontName
            ConvLabelField("STB1-Gear").HanFontName = strFontName
            ConvLabelField("Label121").ZenFontName = strFontName
            ConvLabelField("Label121").HanFontName = strFontName
            ConvLabelField("STB1-Brake").ZenFontName = strFontName
            ConvLabelField("STB1-Brake").HanFontName = strFontName
            ConvLabelField("Label122").ZenFontName = strFontName
            ConvLabelField("Label122").HanFontName = strFontName
            ConvLabelField("STB1-Cable").ZenFontName = strFontName
            ConvLabelField("STB1-Cable").HanFontName = strFontName
            ConvLabelField("Label161").ZenFontName = strFontName
            ConvLabelField("Label161").HanFontName = strFontName
            ConvLabelField("STB1-Momento").ZenFontName = strFontName
            ConvLabelField("STB1-Momento").HanFontName = strFontName
            ConvLabelField("Label123").ZenFontName = strFontName
            ConvLabelField("Label123").HanFontName = strFontName
            ConvLabelField("Label124").ZenFontName = strFontName
            ConvLabelField("Label124").HanFontName = strFontName
            ConvLabelField("Label125").ZenFontName = strFontName
            ConvLabelField("Label125").HanFontName = strFontName
            ConvLabelField("Label126").ZenFontName = strFontName
            ConvLabelField("Label126").HanFontName = strFontName
            ConvLabelField("STB1-Safety").ZenFontName = strFontName
            ConvLabelField("STB1-Safety").HanFontName = strFontName
            ConvLabelField("Label129").ZenFontName = strFontName
            ConvLabelField("Label129").HanFontName = strFontName
            ConvLabelField("STB1-SafetyBase").ZenFontName = strFontName
            ConvLabelField("STB1-SafetyBase").HanFontName = strFontName
            ConvLabelField("STB1-SafetyRslt").ZenFontName = strFontName
            ConvLabelField("STB1-SafetyRslt").HanFontName = strFontName
            ConvLabelField("Label127").ZenFontName = strFontName
            ConvLabelField("Label127").HanFontName = strFontName
            ConvLabelField("STB1-Inertia").ZenFontName = strFontName
            ConvLabelField("STB1-Inertia").HanFontName = strFontName
            ConvLabelField("Label130").ZenFontName = strFontName
            ConvLabelField("Label130").HanFontName = strFontName
            ConvLabelField("STB1-InertiaBase").ZenFontName = strFontName
            ConvLabelField("STB1-InertiaBase").HanFontName = strFontName
            ConvLabelField("STB1-InertiaRslt").ZenFontName = strFontName
            ConvLabelField("STB1-InertiaRslt").HanFontName = strFontName
            ConvLabelField("Label128").ZenFontName = strFontName
            ConvLabelField("Label128").HanFontName = strFontName
            ConvLabelField("STB1-Acceleration").ZenFontName = strFontName
            ConvLabelField("STB1-Acceleration").HanFontName = strFontName
            ' Both the numeric and the hyphen acceleration fields get the font, because which pair
            ' prints is decided later by G_Option(7) in DispVisible.
            ConvLabelField("STB1-AccelerationHYPHEN").ZenFontName = strFontName
            ConvLabelField("STB1-AccelerationHYPHEN").HanFontName = strFontName
            ConvLabelField("STB1-AccelerationBaseHYPHEN").ZenFontName = strFontName
            ConvLabelField("STB1-AccelerationBaseHYPHEN").HanFontName = strFontName
            ConvLabelField("Label131").ZenFontName = strFontName
            ConvLabelField("Label131").HanFontName = strFontName
            ConvLabelField("STB1-AccelerationBase").ZenFontName = strFontName
            ConvLabelField("STB1-AccelerationBase").HanFontName = strFontName
            ConvLabelField("Ole305").ZenFontName = strFontName
            ConvLabelField("Ole305").HanFontName = strFontName
            ConvLabelField("STB1-RateRslt").ZenFontName = strFontName
            ConvLabelField("STB1-RateRslt").HanFontName = strFontName
            ConvLabelField("Label157").ZenFontName = strFontName
            ConvLabelField("Label157").HanFontName = strFontName
            ConvLabelField("STB1-RotationSpeed").ZenFontName = strFontName
            ConvLabelField("STB1-RotationSpeed").HanFontName = strFontName
            ConvLabelField("Label158").ZenFontName = strFontName
            ConvLabelField("Label158").HanFontName = strFontName
            ConvLabelField("STB1-RotationSpeedBase").ZenFontName = strFontName
            ConvLabelField("STB1-RotationSpeedBase").HanFontName = strFontName
            ConvLabelField("Ole306").ZenFontName = strFontName
            ConvLabelField("Ole306").HanFontName = strFontName
            ConvLabelField("STB1-RotationSpeedRslt").ZenFontName = strFontName
            ConvLabelField("STB1-RotationSpeedRslt").HanFontName = strFontName
            ConvLabelField("Label135").ZenFontName = strFontName
            ConvLabelField("Label135").HanFontName = strFontName

        Catch ex As Exception
            Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Same font choice again, for the servo layer's fields. It runs for every G_Option(2) value
    ''' other than STEPPING.
    ''' </summary>
    Private Sub SetFontNameSv()
        Const CS_FONT_SIMHEI As String = "SimHei"
        Const CS_FONT_SONGTI As String = "宋体"
        Const CS_FONT_SIMSUN_EXTB As String = "SimSun-ExtB"
        Dim strFontName As String = String.Empty    'フォント名を示すための文字列
        Try
            If Language_Mode = LANGUAGE.Chinese_Hantai OrElse
               Language_Mode = LANGUAGE.Chinese_Kantai Then

                If OSVersion = OS.WindowsXP Then
                    '中文繁体
                    If Language_Mode = LANGUAGE.Chinese_Hantai Then
                        strFontName = CS_FONT_SIMHEI
                        '中文簡体
                    Else
                        strFontName = CS_FONT_SONGTI
                    End If
                    'WindowsXP以降
                Else
                    strFontName = CS_FONT_SIMSUN_EXTB   'フォントは一つ
                End If
            Else
                Exit Sub
            End If

            ConvLabelField("Label92").ZenFontName = strFontName
            ConvLabelField("Label92").HanFontName = strFontName
            ConvLabelField("Label94").ZenFontName = strFontName
            ConvLabelField("Label94").HanFontName = strFontName
            ConvLabelField("SVB1-Motor").ZenFontName = strFontName
            ConvLabelField("SVB1-Motor").HanFontName = strFontName
            ConvLabelField("Label136").ZenFontName = strFontName
            ConvLabelField("Label136").HanFontName = strFontName
            ConvLabelField("Label137").ZenFontName = strFontName
            ConvLabelField("Label137").HanFontName = strFontName
            ConvLabelField("SVB1-Result").ZenFontName = strFontName
            ConvLabelField("SVB1-Result").HanFontName = strFontName
            ' Both motor-type captions get the font, although DispVisible shows only one of them.
            ConvLabelField("lblBLMotor").ZenFontName = strFontName
            ConvLabelField("lblBLMotor").HanFontName = strFontName
            ConvLabelField("lblSBMotor").ZenFontName = strFontName
            ConvLabelField("lblSBMotor").HanFontName = strFontName
            ConvLabelField("Label138").ZenFontName = strFontName
            ConvLabelField("Label138").HanFontName = strFontName
            ConvLabelField("SVB1-Series").ZenFontName = strFontName
            ConvLabelField("SVB1-Series").HanFontName = strFontName
            ConvLabelField("Label139").ZenFontName = strFontName
            ConvLabelField("Label139").HanFontName = strFontName
            ConvLabelField("SVB1-Volt").ZenFontName = strFontName
            ConvLabelField("SVB1-Volt").HanFontName = strFontName
            ConvLabelField("Label140").ZenFontName = strFontName
            ConvLabelField("Label140").HanFontName = strFontName
            ConvLabelField("SVB1-Driver").ZenFontName = strFontName
            ConvLabelField("SVB1-Driver").HanFontName = strFontName
            ConvLabelField("Label141").ZenFontName = strFontName
            ConvLabelField("Label141").HanFontName = strFontName
            ConvLabelField("SVB1-Gear").ZenFontName = strFontName
            ConvLabelField("SVB1-Gear").HanFontName = strFontName
            ConvLabelField("Label142").ZenFontName = strFontName
            ConvLabelField("Label142").HanFontName = strFontName
            ConvLabelField("SVB1-Brake").ZenFontName = strFontName
            ConvLabelField("SVB1-Brake").HanFontName = strFontName
            ConvLabelField("Label143").ZenFontName = strFontName
            ConvLabelField("Label143").HanFontName = strFontName
            ConvLabelField("SVB1-Cable").ZenFontName = strFontName
            ConvLabelField("SVB1-Cable").HanFontName = strFontName
            ConvLabelField("Label144").ZenFontName = strFontName
            ConvLabelField("Label144").HanFontName = strFontName


            ConvLabelField("Label145").ZenFontName = strFontName
            ConvLabelField("Label145").HanFontName = strFontName
            ConvLabelField("Label146").ZenFontName = strFontName
            ConvLabelField("Label146").HanFontName = strFontName
            ConvLabelField("Label147").ZenFontName = strFontName
            ConvLabelField("Label147").HanFontName = strFontName
            ' Both SVB1-SafetyCalc and SVB1-SafetyCalcCom are listed because SetDataSv decides at
            ' fill time which of the two is visible.
            ConvLabelField("SVB1-InertiaCalc").ZenFontName = strFontName
            ConvLabelField("SVB1-InertiaCalc").HanFontName = strFontName
            ConvLabelField("Label153").ZenFontName = strFontName
            ConvLabelField("Label153").HanFontName = strFontName
            ConvLabelField("SVB1-InertiaDecision").ZenFontName = strFontName
            ConvLabelField("SVB1-InertiaDecision").HanFontName = strFontName
            ConvLabelField("SVB1-InertiaRslt").ZenFontName = strFontName
            ConvLabelField("SVB1-InertiaRslt").HanFontName = strFontName
            ConvLabelField("Label148").ZenFontName = strFontName
            ConvLabelField("Label148").HanFontName = strFontName
            ConvLabelField("SVB1-SafetyCalc").ZenFontName = strFontName
            ConvLabelField("SVB1-SafetyCalc").HanFontName = strFontName
            ConvLabelField("SVB1-SafetyCalcCom").ZenFontName = strFontName
            ConvLabelField("SVB1-SafetyCalcCom").HanFontName = strFontName
            ConvLabelField("Label154").ZenFontName = strFontName
            ConvLabelField("Label154").HanFontName = strFontName
            ConvLabelField("SVB1-SafetyDecision").ZenFontName = strFontName
            ConvLabelField("SVB1-SafetyDecision").HanFontName = strFontName
            ConvLabelField("SVB1-SafetyRslt").ZenFontName = strFontName
            ConvLabelField("SVB1-SafetyRslt").HanFontName = strFontName
            ConvLabelField("Label149").ZenFontName = strFontName
            ConvLabelField("Label149").HanFontName = strFontName
            ConvLabelField("SVB1-EffSafetyCalc").ZenFontName = strFontName
            ConvLabelField("SVB1-EffSafetyCalc").HanFontName = strFontName
            ConvLabelField("Label155").ZenFontName = strFontName
            ConvLabelField("Label155").HanFontName = strFontName
            ConvLabelField("SVB1-EffSafetyDecision").ZenFontName = strFontName
            ConvLabelField("SVB1-EffSafetyDecision").HanFontName = strFontName
            ConvLabelField("SVB1-EffSafetyRslt").ZenFontName = strFontName
            ConvLabelField("SVB1-EffSafetyRslt").HanFontName = strFontName
            ConvLabelField("Label150").ZenFontName = strFontName
            ConvLabelField("Label150").HanFontName = strFontName
            ConvLabelField("SVB1-MaxSafetyCalc").ZenFontName = strFontName
            ConvLabelField("SVB1-MaxSafetyCalc").HanFontName = strFontName
            ConvLabelField("Label156").ZenFontName = strFontName
            ConvLabelField("Label156").HanFontName = strFontName
            ConvLabelField("SVB1-MaxSafetyDecision").ZenFontName = strFontName
            ConvLabelField("SVB1-MaxSafetyDecision").HanFontName = strFontName
            ConvLabelField("SVB1-MaxSafetyRslt").ZenFontName = strFontName
            ConvLabelField("SVB1-MaxSafetyRslt").HanFontName = strFontName
            ConvLabelField("Label159").ZenFontName = strFontName
            ConvLabelField("Label159").HanFontName = strFontName
            ConvLabelField("SVB1-RotationSpeed").ZenFontName = strFontName
            ConvLabelField("SVB1-RotationSpeed").HanFontName = strFontName
            ConvLabelField("Label160").ZenFontName = strFontName
            ConvLabelField("Label160").HanFontName = strFontName
            ConvLabelField("SVB1-RotationSpeedBase").ZenFontName = strFontName
            ConvLabelField("SVB1-RotationSpeedBase").HanFontName = strFontName
            ConvLabelField("Ole307").ZenFontName = strFontName
            ConvLabelField("Ole307").HanFontName = strFontName
            ConvLabelField("SVB1-RotationSpeedRslt").ZenFontName = strFontName
            ConvLabelField("SVB1-RotationSpeedRslt").HanFontName = strFontName
            ConvLabelField("Label152").ZenFontName = strFontName
            ConvLabelField("Label152").HanFontName = strFontName

        Catch ex As Exception
            Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        End Try
    End Sub
#End Region

#Region "印刷前にLabelをセットする"
    ''' <summary>
    ''' 印刷前にLabelをセットする
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetLabelBase()
        Dim strLabelName As String = String.Empty   'ラベル名
        Dim alLabel As ArrayList = Nothing          'ラベルデータ
        Try
            'ラベルデータを取得する
            alLabel = m_clsDispInfo.GetLbl("prtPage1", "ラベル")

            'ラベルをセットする
            For i As Integer = 0 To alLabel.Count - 1
                ' GetLbl must return a list; Nothing fails at Count and is logged and rethrown. An
                ' empty list leaves every caption with its layout text. Each item must be a
                ' REC_LBL, or DirectCast throws.
                strLabelName = DirectCast(alLabel.Item(i), REC_LBL).strDispName
                ' The code in strNum picks the target field, and strDispName is the text written
                ' there. Codes not listed are ignored, so the same page list feeds this method,
                ' SetLabelStep and SetLabelSv, each taking only its own codes; the three code sets
                ' do not overlap. If a code appears twice, the text of the later item remains.
                Select Case DirectCast(alLabel.Item(i), REC_LBL).strNum
                    Case "500"  'ファイル
                        ConvLabelField("Label7").Text = strLabelName
                    Case "501"  '日付
                        ConvLabelField("Label67").Text = strLabelName
                    Case "502"  'ファイル
                        ConvLabelField("Label68").Text = strLabelName
                    Case "503"  '日付
                        ConvLabelField("Label69").Text = strLabelName
                    Case "504"  '名前
                        ConvLabelField("Label70").Text = strLabelName
                    Case "505"  'ファイル
                        ConvLabelField("Label8").Text = strLabelName
                    Case "506"  '日付
                        ConvLabelField("Label85").Text = strLabelName
                    Case "507"  '名前
                        ConvLabelField("Label100").Text = strLabelName
                    Case "508"  '備考
                        ConvLabelField("Label101").Text = strLabelName
                    Case "509"  '機種
                        ConvLabelField("Label102").Text = strLabelName
                    Case "510"  '電圧
                        ConvLabelField("Label103").Text = strLabelName
                    Case "511"  '台数　①
                        ConvLabelField("Label104").Text = strLabelName
                    Case "512"  '台数　②
                        ' Codes 512 and 513 both write Label105: BRUSHLESS takes 512 and SABO
                        ' takes 513. For STEPPING neither writes, which matches DispVisible hiding
                        ' the label. Any other value leaves Label105 with its layout text.
                        If G_Option(2) = BRUSHLESS Then
                            ConvLabelField("Label105").Text = strLabelName
                        End If
                    Case "513"  '台数　➂
                        If G_Option(2) = SABO Then
                            ConvLabelField("Label105").Text = strLabelName
                        End If
                    Case "514"  'ドライバ機種
                        ' Codes 514–516 fill Label106–Label108 only off the stepping page, where
                        ' DispVisible shows them.
                        If G_Option(2) <> STEPPING Then
                            ConvLabelField("Label106").Text = strLabelName
                        End If
                    Case "515"  'ギヤー
                        If G_Option(2) <> STEPPING Then
                            ConvLabelField("Label107").Text = strLabelName
                        End If
                    Case "516"  '回生抵抗
                        If G_Option(2) <> STEPPING Then
                            ConvLabelField("Label108").Text = strLabelName
                        End If
                    Case "517"  'ブレーキ
                        ' Codes 517–522 and 523–525 are written for every G_Option(2) value,
                        ' because their labels sit on the shared part of the page.
                        ConvLabelField("Label109").Text = strLabelName
                    Case "518"  'ケーブル
                        ConvLabelField("Label110").Text = strLabelName
                    Case "519"  'カプラ
                        ConvLabelField("Label111").Text = strLabelName
                    Case "520"  'リード線式
                        ConvLabelField("Label112").Text = strLabelName
                    Case "521"  'コネクタ
                        ConvLabelField("Label113").Text = strLabelName
                    Case "522"  'その他
                        ConvLabelField("Label114").Text = strLabelName
                    Case "523"  '備考
                        ConvLabelField("Label60").Text = strLabelName
                    Case "524"  '作成者
                        ConvLabelField("Label21").Text = strLabelName
                    Case "525"  '作成日
                        ConvLabelField("Label22").Text = strLabelName
                End Select
            Next i

        Catch ex As Exception
            Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex

        End Try
    End Sub

    ''' <summary>
    ''' Reads the same label list as SetLabelBase and applies only the stepping codes 526–547,
    ''' 574–576 and 580 to the captions of the stepping layer.
    ''' </summary>
    Private Sub SetLabelStep()
        Dim strLabelName As String = String.Empty   'ラベル名
        Dim alLabel As ArrayList = Nothing          'ラベルデータ
        Try
            'ラベルデータを取得する
            alLabel = m_clsDispInfo.GetLbl("prtPage1", "ラベル")

            'ラベルをセットする
            For i As Integer = 0 To alLabel.Count - 1
                strLabelName = DirectCast(alLabel.Item(i), REC_LBL).strDispName
                ' The cases are listed out of numeric order. Select Case matches on the code
                ' value, so reordering them changes nothing as long as each code appears once.
                Select Case DirectCast(alLabel.Item(i), REC_LBL).strNum
                    Case "526"  'モータの選定結果
                        ConvLabelField("Label24").Text = strLabelName
                    Case "527"  '機種
                        ConvLabelField("Label87").Text = strLabelName
                    Case "528"  '系列
                        ConvLabelField("Label115").Text = strLabelName
                    Case "529"  '電圧
                        ConvLabelField("Label116").Text = strLabelName
                    Case "530"  '項目
                        ConvLabelField("Label23").Text = strLabelName
                    Case "531"  'モータの機種
                        ConvLabelField("Label117").Text = strLabelName
                    Case "532"  '系列
                        ConvLabelField("Label118").Text = strLabelName
                    Case "533"  '電圧
                        ConvLabelField("Label119").Text = strLabelName
                    Case "534"  'ドライバ機種
                        ConvLabelField("Label120").Text = strLabelName
                    Case "535"  'ギヤー
                        ConvLabelField("Label121").Text = strLabelName
                    Case "536"  '回生抵抗
                        ConvLabelField("Label122").Text = strLabelName
                    Case "537"  'フレキシブルケーブル
                        ConvLabelField("Label123").Text = strLabelName
                    Case "538"  'Cn23ケーブル
                        ConvLabelField("Label124").Text = strLabelName
                    Case "539"  'Cn30ケーブル
                        ConvLabelField("Label125").Text = strLabelName
                    Case "540"  'その他
                        ConvLabelField("Label126").Text = strLabelName
                    Case "541"  '安全
                        ConvLabelField("Label129").Text = strLabelName
                    Case "542"  '慣性モーメント
                        ConvLabelField("Label127").Text = strLabelName
                    Case "543"  '許容イナーシャモーメント
                        ConvLabelField("Label130").Text = strLabelName
                    Case "544"  '加速ラート
                        ConvLabelField("Label128").Text = strLabelName
                    Case "545"  '許容加速ラート
                        ConvLabelField("Label131").Text = strLabelName
                    Case "546"  '最大回転速度
                        ConvLabelField("Ole305").Text = strLabelName
                    Case "574"  '回転数
                        ConvLabelField("Label157").Text = strLabelName
                    Case "575"  '案件
                        ConvLabelField("Label158").Text = strLabelName
                    Case "576"  '計算値
                        ConvLabelField("Ole306").Text = strLabelName

                    ' Code 547 heads the result column and 580 captions the cable length row that
                    ' SetDataStep fills from the cable rule.
                    Case "547"  '判定結果
                        ConvLabelField("Label135").Text = strLabelName
                    Case "580"  'ケーブル長
                        ConvLabelField("Label161").Text = strLabelName
                    Case "581"  'モータート
                End Select
            Next i

        Catch ex As Exception
            Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex

        End Try
    End Sub

    ''' <summary>
    ''' Applies the servo codes 548–563, 565, 567–573 and 577–579 to the captions of the servo
    ''' layer. It runs only when G_Option(2) is not STEPPING.
    ''' </summary>
    Private Sub SetLabelSv()
        Dim strLabelName As String = String.Empty   'ラベル名
        Dim alLabel As ArrayList = Nothing          'ラベルデータ
        Try
            'ラベルデータを取得する
            alLabel = m_clsDispInfo.GetLbl("prtPage1", "ラベル")

            'ラベルをセットする
            For i As Integer = 0 To alLabel.Count - 1
                strLabelName = DirectCast(alLabel.Item(i), REC_LBL).strDispName
                Select Case DirectCast(alLabel.Item(i), REC_LBL).strNum
                    Case "548"  'モータの選定結果
                        ConvLabelField("Label92").Text = strLabelName
                    Case "549"  '項目
                        ConvLabelField("Label94").Text = strLabelName
                    Case "550"  'モータの機種
                        ConvLabelField("Label136").Text = strLabelName
                    Case "551"  '系列
                        ConvLabelField("Label137").Text = strLabelName
                    Case "552"  '➂
                        ' Codes 552 and 553 are the two motor-type captions. Only the one
                        ' DispVisible shows is written: SABO takes 552 into lblSBMotor, and
                        ' BRUSHLESS takes 553 into lblBLMotor.
                        If G_Option(2) = SABO Then
                            ConvLabelField("lblSBMotor").Text = strLabelName
                        End If
                    Case "553"
                        If G_Option(2) = BRUSHLESS Then
                            ConvLabelField("lblBLMotor").Text = strLabelName
                        End If
                    Case "554"  '電圧
                        ConvLabelField("Label138").Text = strLabelName
                    Case "555"  'ドライバ機種
                        ConvLabelField("Label139").Text = strLabelName
                    Case "556"  'ギヤー
                        ConvLabelField("Label140").Text = strLabelName
                    Case "557"  '回生抵抗
                        ConvLabelField("Label141").Text = strLabelName
                    Case "558"  'ブレーキ
                        ConvLabelField("Label142").Text = strLabelName
                    Case "559"  'フレキシブルケーブル
                        ConvLabelField("Label143").Text = strLabelName

                    Case "560"  'Cn23ケーブル
                        ConvLabelField("Label144").Text = strLabelName
                    Case "561"  'Cn30ケーブル
                        ConvLabelField("Label145").Text = strLabelName
                    Case "562"  'その他
                        ConvLabelField("Label146").Text = strLabelName
                    Case "563"  '慣性モーメント比
                        ConvLabelField("Label147").Text = strLabelName
                    Case "565"  '判定値
                        ConvLabelField("Label153").Text = strLabelName
                    Case "566"  '判定値
                    Case "567"  '判定結果
                        ConvLabelField("Label148").Text = strLabelName
                    Case "568"  '負荷
                        ConvLabelField("Label154").Text = strLabelName
                    Case "569"  '実行負荷

                        ' Code 569 heads the effective-load row (Label149), and 570 and 571 head
                        ' its limit and result columns.
                        ConvLabelField("Label149").Text = strLabelName
                    Case "570"  '判定値
                        ConvLabelField("Label155").Text = strLabelName
                    Case "571"  '判定結果
                        ConvLabelField("Label150").Text = strLabelName
                    Case "572"  '最大負荷イナーシャ比
                        ConvLabelField("Label156").Text = strLabelName

                    Case "577"  '回転数
                        ConvLabelField("Label159").Text = strLabelName

                    Case "578"  '判定値
                        ConvLabelField("Label160").Text = strLabelName
                    Case "579"  '判定結果
                        ConvLabelField("Ole307").Text = strLabelName
                    ' Code 573 comes after 579 here, but matching is by value, so it still fills
                    ' Label152 wherever it appears in the list.
                    Case "573"  '判定結果
                        ConvLabelField("Label152").Text = strLabelName
                End Select
            Next i

        Catch ex As Exception
            Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex

        End Try
    End Sub

#End Region

#Region "データをセットする"
    ''' <summary>
    ''' データをセットする
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetDataBase()
        Try
            ' Precondition: G_SaveFileName must not be Nothing, because Trim is called on it. A
            ' blank or empty name fills all four header fields with p_strReportNoEntry. Otherwise
            ' only the part after the last \ or / is printed. For example, "C:\data\a.oms" has
            ' its last "\" at index 7, so Substring(8, 13 - 7 - 1) gives "a.oms". A name with no
            ' separator gives LastIndexOfAny = -1, so Substring(0, length) keeps the whole name.
            If Not String.IsNullOrEmpty(G_SaveFileName.Trim) Then
                'データ保存のファイル名
                ConvTextField("BAS1-File").Text = G_SaveFileName.Trim().Substring(G_SaveFileName.Trim().LastIndexOfAny("\/".ToCharArray()) + 1, _
                                                                                              G_SaveFileName.Trim().Length - G_SaveFileName.Trim().LastIndexOfAny("\/".ToCharArray()) - 1)

                'データ保存の日付
                If System.IO.File.Exists(G_SaveFileName.Trim) Then
                    ' The date is the file's last-write time from FileDateTime, formatted with
                    ' DateFormatStyle2. When no file exists at the trimmed path, the field is left
                    ' blank instead of showing p_strReportNoEntry, while the name, customer and
                    ' remark are still printed.
                    ConvTextField("BAS1-Date").Text = Format(FileDateTime(G_SaveFileName), SharedValues.DateFormatStyle2)
                Else
                    ConvTextField("BAS1-Date").Text = String.Empty
                End If
                'お客様名
                ConvTextField("BAS1-Name").Text = G_CustomerName
                '備考
                ConvTextField("BAS1-Remark").Text = G_Note
            Else
                'データ保存のファイル名
                ConvTextField("BAS1-File").Text = p_strReportNoEntry
                'データ保存の日付
                ConvTextField("BAS1-Date").Text = p_strReportNoEntry
                'お客様名
                ConvTextField("BAS1-Name").Text = p_strReportNoEntry
                '備考
                ConvTextField("BAS1-Remark").Text = p_strReportNoEntry
            End If
            '作成者
            If Me.OutJob = OutJobConstants.CnPrintOutJob Then
                ' For an actual print job the date line gets G_PrintCount appended. With a count
                ' of 3 it reads the DateFormatStyle1 date followed by " -3". Any other OutJob
                ' value shows the date alone. Now is read at fill time, so this is the date of
                ' printing.
                ConvTextField("BAS1-Today").Text = Format(Now, SharedValues.DateFormatStyle1) & " -" & G_PrintCount.ToString()
            Else
                ConvTextField("BAS1-Today").Text = Format(Now, SharedValues.DateFormatStyle1)
            End If

            'バージョン
            ConvTextField("BAS1-Version").Text = G_strDataVersion2

        Catch ex As Exception
            Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Copies the stepping selection results from G_OMS1S02_Param into the STB1 fields and reads
    ''' limits from the first row of T_Motor, which must hold at least one row. The rotor-inertia
    ''' column is multiplied by 10^7, passed to CalcRound with 3 and formatted with "#########.###".
    ''' That format drops trailing zeros and the leading zero, so a rounded 0.5 prints ".5". Every
    ''' OK/NG is printed in full-width characters from a flag computed elsewhere; this method
    ''' compares no values itself.
    ''' </summary>
    Private Sub SetDataStep()
        Dim clsCalc As CCalc = Nothing
        Try
            ' The CCalc instance is used only for its CalcRound calls below.
            clsCalc = New CCalc()
            'モータ機種
            ConvTextField("STB1-Motor").Text = G_OMS1S02_Param.strMotorName
            'モータの選定結果
            ConvTextField("STB1-Result").Text = G_OMS1S02_Param.strSelRstl
            'モータの系列
            ConvTextField("STB1-Series").Text = G_OMS1S02_Param.strSeriseName
            'モータの電圧
            ConvTextField("STB1-Volt").Text = G_OMS1S02_Param.strVoltName
            'Ｌセンスドライバ機種
            ConvTextField("STB1-Driver").Text = G_OMS1S02_Param.strDrvTypeName
            'ギヤー有無
            ConvTextField("STB1-Gear").Text = G_OMS1S02_Param.strGiyaName
            '回生抵抗の選定結果
            ConvTextField("STB1-Brake").Text = G_OMS1S02_Param.strElectBrakeName
            'ケーブル長
            If G_OMS1S02_Param.intCable = 1 Then
                ' intCable = 1 prints the stored decCableLen. Any other value takes the text from
                ' the model name instead.
                ConvTextField("STB1-Cable").Text = G_OMS1S02_Param.decCableLen.ToString()
            Else
                ' Right takes the last two characters of the trimmed original model name. A name
                ' ending in "-1", such as "AB-1", prints "1", and a name ending in anything else
                ' prints a full-width dash. A name shorter than two characters is compared whole,
                ' so it never matches. strOrgName must not be Nothing, because Trim is called on
                ' it.
                If Right(G_OMS1S02_Param.strOrgName.Trim, 2).Equals("-1") Then  'モータ型式の後ろ2桁
                    ConvTextField("STB1-Cable").Text = "1"
                Else
                    ConvTextField("STB1-Cable").Text = "－"
                End If
            End If
            'ローターイナーシャ
            ConvTextField("STB1-Momento").Text = clsCalc.CalcRound(T_Motor.Rows(0)("ローターイナーシャ") * 10 ^ 7, 3).ToString("#########.###")
            '安全率
            ConvTextField("STB1-Safety").Text = G_OMS1S02_Param.decSafety.ToString()
            '基準値：
            ConvTextField("STB1-SafetyBase").Text = G_SafeRate.ToString()
            '結果：
            If G_OMS1S02_Param.blnStSafety Then
                ' The verdict is blnStSafety as stored. decSafety and G_SafeRate are printed
                ' beside it but not compared here.
                ConvLabelField("STB1-SafetyRslt").Text = "ＯＫ"
            Else
                ConvLabelField("STB1-SafetyRslt").Text = "ＮＧ"
            End If
            'モータイナーシャ
            ConvTextField("STB1-Inertia").Text = G_OMS1S02_Param.decRotorInertia.ToString()
            '基準値：
            ConvTextField("STB1-InertiaBase").Text = clsCalc.CalcRound(T_Motor.Rows(0)("許容イナーシャ比"), 2).ToString()
            '結果：
            If G_OMS1S02_Param.blnStInertia Then
                ' The inertia limit is the 許容イナーシャ比 column passed to CalcRound with 2, and the
                ' verdict is blnStInertia.
                ConvLabelField("STB1-InertiaRslt").Text = "ＯＫ"
            Else
                ConvLabelField("STB1-InertiaRslt").Text = "ＮＧ"
            End If

            '加減速レート
            If G_Option(7) = 0 Then '○
                ' With G_Option(7) = 0, the numeric rate and its OK/NG go into the fields
                ' DispVisible left visible.
                ConvTextField("STB1-Acceleration").Text = G_OMS1S02_Param.decAccelRate.ToString()
                '加減速レート
                If G_OMS1S02_Param.blnStAcceleration Then
                    ConvLabelField("STB1-RateRslt").Text = "ＯＫ"
                Else
                    ConvLabelField("STB1-RateRslt").Text = "ＮＧ"
                End If
            Else '　テーブルが選定済み
                ' Otherwise both hyphen fields and the result get a full-width dash, and
                ' blnStAcceleration is not read.
                ConvTextField("STB1-AccelerationHYPHEN").Text = "－"
                ConvTextField("STB1-AccelerationBaseHYPHEN").Text = "－"
                ConvLabelField("STB1-RateRslt").Text = "－"
            End If

            ' The permitted rate is written on both paths, although DispVisible hides
            ' STB1-AccelerationBase when G_Option(7) is not 0.
            ConvTextField("STB1-AccelerationBase").Text = clsCalc.CalcRound(T_Motor.Rows(0)("許容加減速レート"), 2).ToString()

            ' Rotation-speed row: G_Rpm is printed beside the 最高回転速度 column passed to CalcRound
            ' with 2, and the verdict is blnMaxSpeed.
            ConvTextField("STB1-RotationSpeed").Text = G_Rpm.ToString()
            ConvTextField("STB1-RotationSpeedBase").Text = clsCalc.CalcRound(T_Motor.Rows(0)("最高回転速度"), 2).ToString()
            If G_OMS1S02_Param.blnMaxSpeed Then
                ConvLabelField("STB1-RotationSpeedRslt").Text = "ＯＫ"
            Else
                ConvLabelField("STB1-RotationSpeedRslt").Text = "ＮＧ"
            End If

        Catch ex As Exception
            Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Servo counterpart of SetDataStep. The motor and cable fields follow the same rules but write
    ''' SVB1 names. The method then fills inertia, three load checks and rotation speed, each as a
    ''' value, a limit and a flag-driven OK/NG. It too needs a first row in T_Motor.
    ''' </summary>
    Private Sub SetDataSv()
        Dim clsCalc As CCalc = Nothing
        Try
            clsCalc = New CCalc()
            'モータ機種
            ConvTextField("SVB1-Motor").Text = G_OMS1S02_Param.strMotorName
            'モータの選定結果
            ConvTextField("SVB1-Result").Text = G_OMS1S02_Param.strSelRstl
            'モータの系列
            ConvTextField("SVB1-Series").Text = G_OMS1S02_Param.strSeriseName
            'モータの電圧
            ConvTextField("SVB1-Volt").Text = G_OMS1S02_Param.strVoltName
            'Ｌセンスドライバ機種
            ConvTextField("SVB1-Driver").Text = G_OMS1S02_Param.strDrvTypeName
            'ギヤー有無
            ConvTextField("SVB1-Gear").Text = G_OMS1S02_Param.strGiyaName
            '回生抵抗の選定結果
            ConvTextField("SVB1-Brake").Text = G_OMS1S02_Param.strElectBrakeName
            'ケーブル長
            If G_OMS1S02_Param.intCable = 1 Then
                ' Same cable rule as SetDataStep: a stored length for intCable = 1, otherwise "1"
                ' or a full-width dash depending on whether the model name ends in "-1".
                ConvTextField("SVB1-Cable").Text = G_OMS1S02_Param.decCableLen.ToString()
            Else
                If Right(G_OMS1S02_Param.strOrgName.Trim, 2).Equals("-1") Then  'モータ型式の後ろ2桁
                    ConvTextField("SVB1-Cable").Text = "1"
                Else
                    ConvTextField("SVB1-Cable").Text = "－"
                End If
            End If
            '計算値
            If G_Structure = GC_Manual Then
                ' Both branches print G_dblInertiaValue passed to CalcRound with 3, so the value
                ' of G_Structure does not change this text.
                ConvTextField("SVB1-InertiaCalc").Text = clsCalc.CalcRound(G_dblInertiaValue, 3).ToString()    'ボールねじの場合
            Else
                ConvTextField("SVB1-InertiaCalc").Text = clsCalc.CalcRound(G_dblInertiaValue, 3).ToString()
            End If

            '判定値
            ConvTextField("SVB1-InertiaDecision").Text = clsCalc.CalcRound(T_Motor.Rows(0)("許容イナーシャ") * 10000, 2).ToString()
            'モータイナーシャ
            '結果：
            If G_OMS1S02_Param.blnSvInertia Then
                ' The limit printed above is the 許容イナーシャ column times 10000, so 0.0015 becomes 15
                ' before CalcRound with 2. The verdict comes from blnSvInertia.
                ConvLabelField("SVB1-InertiaRslt").Text = "ＯＫ"
            Else
                ConvLabelField("SVB1-InertiaRslt").Text = "ＮＧ"
            End If

            '負荷設備
            If G_OMS1S02_Param.blnSvLoadSafety Then
                ' When the load check passes and decLoadSafety is 0, the numeric field is hidden
                ' and SVB1-SafetyCalcCom is shown. This method never sets the Text of
                ' SVB1-SafetyCalcCom, so it prints whatever the layout gives it.
                If G_OMS1S02_Param.decLoadSafety = 0 Then
                    ConvTextField("SVB1-SafetyCalcCom").Visible = True
                    ConvTextField("SVB1-SafetyCalc").Visible = False
                Else
                    ' Each branch sets both Visible flags, so a previous fill cannot leave the
                    ' wrong field showing.
                    ConvTextField("SVB1-SafetyCalcCom").Visible = False
                    ConvTextField("SVB1-SafetyCalc").Visible = True
                    ConvTextField("SVB1-SafetyCalc").Text = G_OMS1S02_Param.decLoadSafety.ToString()
                End If
            Else
                ' A failed check always prints the number, even when it is 0.
                ConvTextField("SVB1-SafetyCalcCom").Visible = False
                ConvTextField("SVB1-SafetyCalc").Visible = True
                ConvTextField("SVB1-SafetyCalc").Text = G_OMS1S02_Param.decLoadSafety.ToString()
            End If

            '判定値
            ConvTextField("SVB1-SafetyDecision").Text = G_SafeRate.ToString()
            '判定結果
            If G_OMS1S02_Param.blnSvLoadSafety Then
                ' This uses the same flag that chose the field above, so a passing check with a
                ' zero value shows the layout text together with ＯＫ.
                ConvLabelField("SVB1-SafetyRslt").Text = "ＯＫ"
            Else
                ConvLabelField("SVB1-SafetyRslt").Text = "ＮＧ"
            End If

            '実行負荷
            ConvTextField("SVB1-EffSafetyCalc").Text = G_OMS1S02_Param.decEffectSafety.ToString()

            '判定値
            ConvTextField("SVB1-EffSafetyDecision").Text = G_SafeRate.ToString()
            '判定結果
            If G_OMS1S02_Param.blnSvEffectLoadSafety Then
                ' The effective-load and maximum-load rows both print G_SafeRate as their limit,
                ' like the load row; only their values and flags differ.
                ConvLabelField("SVB1-EffSafetyRslt").Text = "ＯＫ"
            Else
                ConvLabelField("SVB1-EffSafetyRslt").Text = "ＮＧ"
            End If

            '最大負荷
            ConvTextField("SVB1-MaxSafetyCalc").Text = G_OMS1S02_Param.decMaxSafety.ToString()

            '判定値
            ConvTextField("SVB1-MaxSafetyDecision").Text = G_SafeRate.ToString()
            '判定結果
            If G_OMS1S02_Param.blnSvMaxLoadSafety Then
                ConvLabelField("SVB1-MaxSafetyRslt").Text = "ＯＫ"
            Else
                ConvLabelField("SVB1-MaxSafetyRslt").Text = "ＮＧ"
            End If

            ' Same rotation-speed row as the stepping layer, written to the SVB1 fields with the
            ' same T_Motor column and flag.
            ConvTextField("SVB1-RotationSpeed").Text = G_Rpm.ToString()
            ConvTextField("SVB1-RotationSpeedBase").Text = clsCalc.CalcRound(T_Motor.Rows(0)("最高回転速度"), 2).ToString()
            If G_OMS1S02_Param.blnMaxSpeed Then
                ConvLabelField("SVB1-RotationSpeedRslt").Text = "ＯＫ"
            Else
                ConvLabelField("SVB1-RotationSpeedRslt").Text = "ＮＧ"
            End If

        Catch ex As Exception
            Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        End Try
    End Sub
#End Region

End Class
