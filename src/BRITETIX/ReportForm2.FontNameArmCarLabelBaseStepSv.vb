' Sets fonts and caption text on the page-two layout of the report form. SetFontNameArm and
' SetFontNameCar each pick one font name from the language mode and OS version. They write it into
' both ZenFontName and HanFontName of a fixed set of labels and "ARM1-"/"CAR1-" text fields, and
' change nothing unless a Chinese mode is active. SetLabelBase, SetLabelStep and SetLabelSv each
' fetch the same "prtPage2" label list and copy display names into labels chosen by strNum: codes
' 500–509, 510–530 and 531–551 respectively. G_Option flags decide which text fields get the font
' and which step captions get filled, and every routine logs any exception under its own name and
' rethrows it.
Option Strict Off
Option Explicit On

Imports Alvovia.CnView


Partial Public Class ReportForm2
    Inherits ReportFormBase

    '''-----------------------------------------------------------------------------
    ''' <summary>
    ''' 腕に巻くアレルギー名称用フォントの設定
    ''' </summary>
    '''-----------------------------------------------------------------------------
    Private Sub SetFontNameArm()
        ' strFontName is only read after one of the three branches below assigns it, because the
        ' non-Chinese path leaves through Exit Sub before any field is touched.
        Dim strFontName As String = String.Empty

        ' Any exception raised while looking up a field or casting it to CnText goes to the Catch,
        ' which logs it and rethrows, so no field after the failing one is updated.
        Try

            '言語切替がコンパイル定数で呪縛されないので条件式を追加
            If SharedValues.Language_Mode = SharedValues.LANGUAGE.Chinese_Hantai _
            OrElse SharedValues.Language_Mode = SharedValues.LANGUAGE.Chinese_Kantai Then

                ' The font choice has two levels. On the WindowsXP OS value the font depends on
                ' which Chinese mode is active, and on any other OS value both Chinese modes share
                ' one font. Example: Chinese_Hantai on XP yields "SimHei", Chinese_Kantai on XP
                ' yields the literal "宋体", and either mode on a non-XP system yields
                ' "SimSun-ExtB".
                If SharedValues.OSVersion = SharedValues.OS.WindowsXP Then
                    If SharedValues.Language_Mode = SharedValues.LANGUAGE.Chinese_Hantai Then
                        strFontName = "SimHei"
                    Else
                        strFontName = "宋体"
                    End If
                Else
                    strFontName = "SimSun-ExtB"
                End If
            Else

                ' For every other language mode the routine returns here, and the fields keep
                ' whatever fonts the layout already defines.
                Exit Sub

            End If

            ' Every field gets the same name in both ZenFontName and HanFontName, so the two font
            ' properties of one field never disagree after this runs. Labels come from
            ' ConvLabelField and are set directly.
            ConvLabelField("Label298").ZenFontName = strFontName
            ConvLabelField("Label298").HanFontName = strFontName
            ConvLabelField("Label299").ZenFontName = strFontName
            ConvLabelField("Label299").HanFontName = strFontName
            ' Text fields come from ConvTextField and are converted with CType to CnText to reach
            ' the font properties. If a field is not a CnText the cast throws and the Catch
            ' handles it.
            CType(ConvTextField("ARM1-A"), Alvovia.CnDraw.Object.CnText).ZenFontName = strFontName
            CType(ConvTextField("ARM1-A"), Alvovia.CnDraw.Object.CnText).HanFontName = strFontName
            ConvLabelField("Label300").ZenFontName = strFontName
            ConvLabelField("Label300").HanFontName = strFontName
            ConvLabelField("Label308").ZenFontName = strFontName
            ConvLabelField("Label308").HanFontName = strFontName
            CType(ConvTextField("ARM1-B"), Alvovia.CnDraw.Object.CnText).ZenFontName = strFontName
            CType(ConvTextField("ARM1-B"), Alvovia.CnDraw.Object.CnText).HanFontName = strFontName
            ConvLabelField("Label301").ZenFontName = strFontName
            ConvLabelField("Label301").HanFontName = strFontName
            ConvLabelField("Label309").ZenFontName = strFontName
            ConvLabelField("Label309").HanFontName = strFontName
            CType(ConvTextField("ARM1-C"), Alvovia.CnDraw.Object.CnText).ZenFontName = strFontName
            CType(ConvTextField("ARM1-C"), Alvovia.CnDraw.Object.CnText).HanFontName = strFontName
            ConvLabelField("Label302").ZenFontName = strFontName
            ConvLabelField("Label302").HanFontName = strFontName
            ConvLabelField("Label310").ZenFontName = strFontName
            ConvLabelField("Label310").HanFontName = strFontName
            CType(ConvTextField("ARM1-e"), Alvovia.CnDraw.Object.CnText).ZenFontName = strFontName
            CType(ConvTextField("ARM1-e"), Alvovia.CnDraw.Object.CnText).HanFontName = strFontName
            ConvLabelField("Label332").ZenFontName = strFontName
            ConvLabelField("Label332").HanFontName = strFontName
            ConvLabelField("Label311").ZenFontName = strFontName
            ConvLabelField("Label311").HanFontName = strFontName
            ConvLabelField("Label312").ZenFontName = strFontName
            ConvLabelField("Label312").HanFontName = strFontName
            ConvLabelField("Label333").ZenFontName = strFontName
            ConvLabelField("Label333").HanFontName = strFontName
            ' G_Option(1) chooses between two alternative fields. A value of 0 sets the font on
            ' "ARM1-mp", and any other value sets it on "ARM1-p" instead, so only one of the pair
            ' changes font per run.
            If G_Option(1) = 0 Then
                CType(ConvTextField("ARM1-mp"), Alvovia.CnDraw.Object.CnText).ZenFontName = strFontName
                CType(ConvTextField("ARM1-mp"), Alvovia.CnDraw.Object.CnText).HanFontName = strFontName
            Else
                CType(ConvTextField("ARM1-p"), Alvovia.CnDraw.Object.CnText).ZenFontName = strFontName
                CType(ConvTextField("ARM1-p"), Alvovia.CnDraw.Object.CnText).HanFontName = strFontName
            End If
            ConvLabelField("Label317").ZenFontName = strFontName
            ConvLabelField("Label317").HanFontName = strFontName
            CType(ConvTextField("ARM1-Je"), Alvovia.CnDraw.Object.CnText).ZenFontName = strFontName
            CType(ConvTextField("ARM1-Je"), Alvovia.CnDraw.Object.CnText).HanFontName = strFontName
            ConvLabelField("Label320").ZenFontName = strFontName
            ConvLabelField("Label320").HanFontName = strFontName
            ConvLabelField("Label326").ZenFontName = strFontName
            ConvLabelField("Label326").HanFontName = strFontName
            ' This and the other ARM1 text fields guarded below by G_Option(0) = 1 get the font
            ' only when that option is exactly 1. Their neighbouring labels are set regardless, so
            ' with the option at 0 the captions change font while these value fields do not.
            If G_Option(0) = 1 Then
                CType(ConvTextField("ARM1-Dg1"), Alvovia.CnDraw.Object.CnText).ZenFontName = strFontName
                CType(ConvTextField("ARM1-Dg1"), Alvovia.CnDraw.Object.CnText).HanFontName = strFontName
            End If
            ConvLabelField("Label321").ZenFontName = strFontName
            ConvLabelField("Label321").HanFontName = strFontName
            ConvLabelField("Label327").ZenFontName = strFontName
            ConvLabelField("Label327").HanFontName = strFontName
            If G_Option(0) = 1 Then
                CType(ConvTextField("ARM1-Dg2"), Alvovia.CnDraw.Object.CnText).ZenFontName = strFontName
                CType(ConvTextField("ARM1-Dg2"), Alvovia.CnDraw.Object.CnText).HanFontName = strFontName
            End If
            ConvLabelField("Label322").ZenFontName = strFontName
            ConvLabelField("Label322").HanFontName = strFontName
            ConvLabelField("Label328").ZenFontName = strFontName
            ConvLabelField("Label328").HanFontName = strFontName
            If G_Option(0) = 1 Then
                CType(ConvTextField("ARM1-mg1"), Alvovia.CnDraw.Object.CnText).ZenFontName = strFontName
                CType(ConvTextField("ARM1-mg1"), Alvovia.CnDraw.Object.CnText).HanFontName = strFontName
            End If
            ConvLabelField("Label323").ZenFontName = strFontName
            ConvLabelField("Label323").HanFontName = strFontName
            ConvLabelField("Label329").ZenFontName = strFontName
            ConvLabelField("Label329").HanFontName = strFontName
            If G_Option(0) = 1 Then
                CType(ConvTextField("ARM1-mg2"), Alvovia.CnDraw.Object.CnText).ZenFontName = strFontName
                CType(ConvTextField("ARM1-mg2"), Alvovia.CnDraw.Object.CnText).HanFontName = strFontName
            End If
            ConvLabelField("Label324").ZenFontName = strFontName
            ConvLabelField("Label324").HanFontName = strFontName
            ConvLabelField("Label330").ZenFontName = strFontName
            ConvLabelField("Label330").HanFontName = strFontName
            If G_Option(0) = 1 Then
                CType(ConvTextField("ARM1-mgb"), Alvovia.CnDraw.Object.CnText).ZenFontName = strFontName
                CType(ConvTextField("ARM1-mgb"), Alvovia.CnDraw.Object.CnText).HanFontName = strFontName
            End If
            ConvLabelField("Label318").ZenFontName = strFontName
            ConvLabelField("Label318").HanFontName = strFontName
            ' The same G_Option(0) = 1 guard also covers "ARM1-i", "ARM1-ng" and "ARM1-Jg"; their
            ' labels Label318, Label319 and Label325 are set unconditionally.
            If G_Option(0) = 1 Then
                CType(ConvTextField("ARM1-i"), Alvovia.CnDraw.Object.CnText).ZenFontName = strFontName
                CType(ConvTextField("ARM1-i"), Alvovia.CnDraw.Object.CnText).HanFontName = strFontName
            End If
            ConvLabelField("Label319").ZenFontName = strFontName
            ConvLabelField("Label319").HanFontName = strFontName
            If G_Option(0) = 1 Then
                CType(ConvTextField("ARM1-ng"), Alvovia.CnDraw.Object.CnText).ZenFontName = strFontName
                CType(ConvTextField("ARM1-ng"), Alvovia.CnDraw.Object.CnText).HanFontName = strFontName
            End If
            ConvLabelField("Label325").ZenFontName = strFontName
            ConvLabelField("Label325").HanFontName = strFontName
            If G_Option(0) = 1 Then
                CType(ConvTextField("ARM1-Jg"), Alvovia.CnDraw.Object.CnText).ZenFontName = strFontName
                CType(ConvTextField("ARM1-Jg"), Alvovia.CnDraw.Object.CnText).HanFontName = strFontName
            End If

        Catch ex As Exception
            ' The log entry is named with the running method's name, obtained through reflection,
            ' so it reads SetFontNameArm without a hard-coded string. Rethrowing lets the caller's
            ' own error handling run as well.
            OutErrorLog(System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
            Throw ex
        End Try

    End Sub

    '''-----------------------------------------------------------------------------
    ''' <summary>
    ''' 車にひくアレルギー名称用フォントの設定
    ''' </summary>
    '''-----------------------------------------------------------------------------
    Private Sub SetFontNameCar()
        ' As in SetFontNameArm, this starts empty and is only read after a branch assigns it.
        Dim strFontName As String = String.Empty

        Try

            '言語切替がコンパイル定数で呪縛されないので条件式を追加
            If SharedValues.Language_Mode = SharedValues.LANGUAGE.Chinese_Hantai _
            OrElse SharedValues.Language_Mode = SharedValues.LANGUAGE.Chinese_Kantai Then

                ' This selection repeats SetFontNameArm exactly, so the arm and car sections get
                ' the same font only while both copies are kept identical. Example: Chinese_Kantai
                ' on a non-XP system gives "SimSun-ExtB" here as well.
                If SharedValues.OSVersion = SharedValues.OS.WindowsXP Then
                    If SharedValues.Language_Mode = SharedValues.LANGUAGE.Chinese_Hantai Then
                        strFontName = "SimHei"
                    Else
                        strFontName = "宋体"
                    End If
                Else
                    strFontName = "SimSun-ExtB"
                End If
            Else

                ' For non-Chinese modes none of the car fields below are touched.
                Exit Sub


            End If

            ' These are the car-section labels and "CAR1-" text fields, handled with the same
            ' label/CType pattern as the arm routine.
            ConvLabelField("Label334").ZenFontName = strFontName
            ConvLabelField("Label334").HanFontName = strFontName
            ConvLabelField("Label335").ZenFontName = strFontName
            ConvLabelField("Label335").HanFontName = strFontName
            CType(ConvTextField("CAR1-m"), Alvovia.CnDraw.Object.CnText).ZenFontName = strFontName
            CType(ConvTextField("CAR1-m"), Alvovia.CnDraw.Object.CnText).HanFontName = strFontName
            ConvLabelField("Label336").ZenFontName = strFontName
            ConvLabelField("Label336").HanFontName = strFontName
            ConvLabelField("Label344").ZenFontName = strFontName
            ConvLabelField("Label344").HanFontName = strFontName
            CType(ConvTextField("CAR1-FA"), Alvovia.CnDraw.Object.CnText).ZenFontName = strFontName
            CType(ConvTextField("CAR1-FA"), Alvovia.CnDraw.Object.CnText).HanFontName = strFontName
            ConvLabelField("Label337").ZenFontName = strFontName
            ConvLabelField("Label337").HanFontName = strFontName
            ConvLabelField("Label350").ZenFontName = strFontName
            ConvLabelField("Label350").HanFontName = strFontName
            CType(ConvTextField("CAR1-u"), Alvovia.CnDraw.Object.CnText).ZenFontName = strFontName
            CType(ConvTextField("CAR1-u"), Alvovia.CnDraw.Object.CnText).HanFontName = strFontName
            ConvLabelField("Label351").ZenFontName = strFontName
            ConvLabelField("Label351").HanFontName = strFontName
            CType(ConvTextField("CAR1-a"), Alvovia.CnDraw.Object.CnText).ZenFontName = strFontName
            CType(ConvTextField("CAR1-a"), Alvovia.CnDraw.Object.CnText).HanFontName = strFontName
            ConvLabelField("Label341").ZenFontName = strFontName
            ConvLabelField("Label341").HanFontName = strFontName
            ConvLabelField("Label369").ZenFontName = strFontName
            ConvLabelField("Label369").HanFontName = strFontName
            ' "CAR1-Dg3" is set without any G_Option check, unlike "CAR1-Dg1" and "CAR1-Dg2"
            ' further down, which depend on G_Option(0).
            CType(ConvTextField("CAR1-Dg3"), Alvovia.CnDraw.Object.CnText).ZenFontName = strFontName
            CType(ConvTextField("CAR1-Dg3"), Alvovia.CnDraw.Object.CnText).HanFontName = strFontName
            ConvLabelField("Label368").ZenFontName = strFontName
            ConvLabelField("Label368").HanFontName = strFontName
            ConvLabelField("Label345").ZenFontName = strFontName
            ConvLabelField("Label345").HanFontName = strFontName
            ConvLabelField("Label338").ZenFontName = strFontName
            ConvLabelField("Label338").HanFontName = strFontName
            ConvLabelField("Label346").ZenFontName = strFontName
            ConvLabelField("Label346").HanFontName = strFontName
            ConvLabelField("Label347").ZenFontName = strFontName
            ConvLabelField("Label347").HanFontName = strFontName
            ConvLabelField("Label339").ZenFontName = strFontName
            ConvLabelField("Label339").HanFontName = strFontName
            ' When G_Option(1) is 0 only "CAR1-mp" is set. Any other value sets two fields,
            ' "CAR1-w" and "CAR1-p", where the arm routine sets just one.
            If G_Option(1) = 0 Then
                CType(ConvTextField("CAR1-mp"), Alvovia.CnDraw.Object.CnText).ZenFontName = strFontName
                CType(ConvTextField("CAR1-mp"), Alvovia.CnDraw.Object.CnText).HanFontName = strFontName
            Else
                CType(ConvTextField("CAR1-w"), Alvovia.CnDraw.Object.CnText).ZenFontName = strFontName
                CType(ConvTextField("CAR1-w"), Alvovia.CnDraw.Object.CnText).HanFontName = strFontName
                CType(ConvTextField("CAR1-p"), Alvovia.CnDraw.Object.CnText).ZenFontName = strFontName
                CType(ConvTextField("CAR1-p"), Alvovia.CnDraw.Object.CnText).HanFontName = strFontName
            End If
            ConvLabelField("Label348").ZenFontName = strFontName
            ConvLabelField("Label348").HanFontName = strFontName
            ' "CAR1-N" and "CAR1-n" differ only by letter case and are written as two separate
            ' lookups.
            CType(ConvTextField("CAR1-N"), Alvovia.CnDraw.Object.CnText).ZenFontName = strFontName
            CType(ConvTextField("CAR1-N"), Alvovia.CnDraw.Object.CnText).HanFontName = strFontName
            ConvLabelField("Label349").ZenFontName = strFontName
            ConvLabelField("Label349").HanFontName = strFontName
            CType(ConvTextField("CAR1-n"), Alvovia.CnDraw.Object.CnText).ZenFontName = strFontName
            CType(ConvTextField("CAR1-n"), Alvovia.CnDraw.Object.CnText).HanFontName = strFontName
            ConvLabelField("Label353").ZenFontName = strFontName
            ConvLabelField("Label353").HanFontName = strFontName
            CType(ConvTextField("CAR1-Je"), Alvovia.CnDraw.Object.CnText).ZenFontName = strFontName
            CType(ConvTextField("CAR1-Je"), Alvovia.CnDraw.Object.CnText).HanFontName = strFontName
            ConvLabelField("Label356").ZenFontName = strFontName
            ConvLabelField("Label356").HanFontName = strFontName
            ConvLabelField("Label362").ZenFontName = strFontName
            ConvLabelField("Label362").HanFontName = strFontName
            ' From here on each "CAR1-" text field follows the arm routine's rule: its font is set
            ' only when G_Option(0) is exactly 1, while its paired labels are always set.
            If G_Option(0) = 1 Then
                CType(ConvTextField("CAR1-Dg1"), Alvovia.CnDraw.Object.CnText).ZenFontName = strFontName
                CType(ConvTextField("CAR1-Dg1"), Alvovia.CnDraw.Object.CnText).HanFontName = strFontName
            End If
            ConvLabelField("Label357").ZenFontName = strFontName
            ConvLabelField("Label357").HanFontName = strFontName
            ConvLabelField("Label363").ZenFontName = strFontName
            ConvLabelField("Label363").HanFontName = strFontName
            If G_Option(0) = 1 Then
                CType(ConvTextField("CAR1-Dg2"), Alvovia.CnDraw.Object.CnText).ZenFontName = strFontName
                CType(ConvTextField("CAR1-Dg2"), Alvovia.CnDraw.Object.CnText).HanFontName = strFontName
            End If
            ConvLabelField("Label358").ZenFontName = strFontName
            ConvLabelField("Label358").HanFontName = strFontName
            ConvLabelField("Label364").ZenFontName = strFontName
            ConvLabelField("Label364").HanFontName = strFontName
            If G_Option(0) = 1 Then
                CType(ConvTextField("CAR1-mg1"), Alvovia.CnDraw.Object.CnText).ZenFontName = strFontName
                CType(ConvTextField("CAR1-mg1"), Alvovia.CnDraw.Object.CnText).HanFontName = strFontName
            End If
            ConvLabelField("Label359").ZenFontName = strFontName
            ConvLabelField("Label359").HanFontName = strFontName
            ConvLabelField("Label365").ZenFontName = strFontName
            ConvLabelField("Label365").HanFontName = strFontName
            If G_Option(0) = 1 Then
                CType(ConvTextField("CAR1-mg2"), Alvovia.CnDraw.Object.CnText).ZenFontName = strFontName
                CType(ConvTextField("CAR1-mg2"), Alvovia.CnDraw.Object.CnText).HanFontName = strFontName
            End If
            ConvLabelField("Label360").ZenFontName = strFontName
            ConvLabelField("Label360").HanFontName = strFontName
            ConvLabelField("Label366").ZenFontName = strFontName
            ConvLabelField("Label366").HanFontName = strFontName
            If G_Option(0) = 1 Then
                CType(ConvTextField("CAR1-mgb"), Alvovia.CnDraw.Object.CnText).ZenFontName = strFontName
                CType(ConvTextField("CAR1-mgb"), Alvovia.CnDraw.Object.CnText).HanFontName = strFontName
            End If
            ConvLabelField("Label354").ZenFontName = strFontName
            ConvLabelField("Label354").HanFontName = strFontName
            If G_Option(0) = 1 Then
                CType(ConvTextField("CAR1-i"), Alvovia.CnDraw.Object.CnText).ZenFontName = strFontName
                CType(ConvTextField("CAR1-i"), Alvovia.CnDraw.Object.CnText).HanFontName = strFontName
            End If
            ConvLabelField("Label355").ZenFontName = strFontName
            ConvLabelField("Label355").HanFontName = strFontName
            If G_Option(0) = 1 Then
                CType(ConvTextField("CAR1-ng"), Alvovia.CnDraw.Object.CnText).ZenFontName = strFontName
                CType(ConvTextField("CAR1-ng"), Alvovia.CnDraw.Object.CnText).HanFontName = strFontName
            End If
            ConvLabelField("Label361").ZenFontName = strFontName
            ConvLabelField("Label361").HanFontName = strFontName
            If G_Option(0) = 1 Then
                CType(ConvTextField("CAR1-Jg"), Alvovia.CnDraw.Object.CnText).ZenFontName = strFontName
                CType(ConvTextField("CAR1-Jg"), Alvovia.CnDraw.Object.CnText).HanFontName = strFontName
            End If

        Catch ex As Exception
            ' The error is logged under SetFontNameCar's name via reflection, then rethrown to the
            ' caller.
            OutErrorLog(System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
            Throw ex
        End Try

    End Sub
    '------------------------------------
    'ラベル部：基本フォーム
    '-----------------------------------
    Private Sub SetLabelBase()
        Dim intloop As Integer
        Dim strClmText As String = String.Empty
        ' alist stays Nothing until GetLbl returns.
        Dim alist As ArrayList = Nothing

        Try
            ' GetLbl returns the label records for page "prtPage2" and group "ラベル". Each entry's
            ' strNum code picks the target label, and its strDispName becomes that label's text.
            alist = m_clsDispInfo.GetLbl("prtPage2", "ラベル")

            ' An empty list makes the loop run zero times (0 To -1), leaving every label
            ' unchanged. A Nothing result would throw on alist.Count and be handled by the Catch.
            For intloop = 0 To alist.Count - 1

                ' DirectCast needs each element to be exactly CDefCom.REC_LBL; any other element
                ' type throws InvalidCastException into the Catch.
                strClmText = DirectCast(alist(intloop), CDefCom.REC_LBL).strDispName
                ' Only codes "500" to "509" are handled here. Other codes in the shared list are
                ' skipped, to be picked up by SetLabelStep or SetLabelSv. Example: a record with
                ' strNum "506" sets Label16's text, while "510" falls through untouched. Matching
                ' is by exact string, so "0506" would not match, and a code listed twice leaves
                ' the later record's text.
                Select Case DirectCast(alist(intloop), CDefCom.REC_LBL).strNum
                    Case "500"
                        ConvLabelField("Label7").Text = strClmText
                    Case "501"
                        ConvLabelField("Label9").Text = strClmText
                    Case "502"
                        ConvLabelField("Label67").Text = strClmText
                    Case "503"
                        ConvLabelField("Label68").Text = strClmText
                    Case "504"
                        ConvLabelField("Label69").Text = strClmText
                    Case "505"
                        ConvLabelField("Label70").Text = strClmText
                    Case "506"
                        ConvLabelField("Label16").Text = strClmText
                    Case "507"
                        ConvLabelField("Label60").Text = strClmText
                    Case "508"
                        ConvLabelField("Label21").Text = strClmText
                    Case "509"
                        ConvLabelField("Label22").Text = strClmText
                End Select
            Next
        Catch ex As Exception
            ' The error is logged under SetLabelBase's name, then rethrown.
            OutErrorLog(System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
            Throw ex
        End Try
    End Sub
    '------------------------------------
    'ラベル部：Step area
    '-----------------------------------
    Private Sub SetLabelStep()
        Dim intloop As Integer
        Dim strClmText As String = String.Empty
        Dim alist As ArrayList = Nothing

        Try
            ' The same list is fetched again here, so this routine does not depend on SetLabelBase
            ' having run first.
            alist = m_clsDispInfo.GetLbl("prtPage2", "ラベル")

            For intloop = 0 To alist.Count - 1

                strClmText = DirectCast(alist(intloop), CDefCom.REC_LBL).strDispName
                ' This routine covers codes "510" to "530". The first six are always applied, and
                ' the rest depend on G_Option(7) as shown below.
                Select Case DirectCast(alist(intloop), CDefCom.REC_LBL).strNum
                    Case "510"
                        ConvLabelField("Label26").Text = strClmText
                    Case "511"
                        ConvLabelField("Label27").Text = strClmText
                    Case "512"
                        ConvLabelField("Label134").Text = strClmText
                    Case "513"
                        ConvLabelField("Label146").Text = strClmText
                    Case "514"
                        ConvLabelField("Label151").Text = strClmText
                    Case "515"
                        ConvLabelField("Label133").Text = strClmText
                    Case "516"
                        '印字オプション
                        If G_Option(7) = 0 Then
                            ConvLabelField("Label147").Text = strClmText
                        End If
                    Case "517"
                        '印字オプション
                        If G_Option(7) = 0 Then
                            ConvLabelField("Label152").Text = strClmText
                        End If
                    Case "518"
                        '印字オプション
                        If G_Option(7) = 0 Then
                            ConvLabelField("Label135").Text = strClmText
                        End If
                    Case "519"
                        '印字オプション
                        If G_Option(7) = 0 Then
                            ConvLabelField("Label148").Text = strClmText
                        End If
                    Case "520"
                        '印字オプション
                        If G_Option(7) = 0 Then
                            ConvLabelField("Label153").Text = strClmText
                        End If
                    Case "521"
                        '印字オプション
                        If G_Option(7) = 0 Then
                            ConvLabelField("Label136").Text = strClmText
                        End If
                    Case "522"
                        '印字オプション
                        If G_Option(7) = 0 Then
                            ConvLabelField("Label149").Text = strClmText
                        End If
                    Case "523"
                        '印字オプション
                        If G_Option(7) = 0 Then
                            ConvLabelField("Label154").Text = strClmText
                        End If
                    Case "524"
                        '印字オプション
                        If G_Option(7) = 0 Then
                            ConvLabelField("Label137").Text = strClmText
                        End If
                    Case "525"
                        '印字オプション
                        If G_Option(7) = 0 Then
                            ConvLabelField("Label150").Text = strClmText
                        End If
                    Case "526"
                        '印字オプション
                        If G_Option(7) = 0 Then
                            ConvLabelField("Label155").Text = strClmText
                        End If
                    Case "527"
                        '印字オプション
                        If G_Option(7) = 0 Then
                            ConvLabelField("Label138").Text = strClmText
                        End If
                    ' Here the condition flips to G_Option(7) = 1 for the last three codes, which
                    ' target Label156, Label157 and Label158.
                    Case "528"
                        '印字オプション
                        If G_Option(7) = 1 Then
                            ConvLabelField("Label156").Text = strClmText
                        End If
                    Case "529"
                        '印字オプション
                        If G_Option(7) = 1 Then
                            ConvLabelField("Label157").Text = strClmText
                        End If
                    Case "530"
                        '印字オプション
                        If G_Option(7) = 1 Then
                            ConvLabelField("Label158").Text = strClmText
                        End If
                End Select
            Next
        Catch ex As Exception
            ' The error is logged under SetLabelStep's name, then rethrown.
            OutErrorLog(System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
            Throw ex
        End Try
    End Sub
    '------------------------------------
    'ラベル部：Sv area
    '-----------------------------------
    Private Sub SetLabelSv()
        Dim intLoop As Integer
        Dim strClmText As String = String.Empty
        Dim alist As ArrayList = Nothing

        Try
            ' Like the other label routines, this fetches its own copy of the "prtPage2" list and
            ' runs independently of them.
            alist = m_clsDispInfo.GetLbl("prtPage2", "ラベル")

            For intLoop = 0 To alist.Count - 1

                strClmText = DirectCast(alist(intLoop), CDefCom.REC_LBL).strDispName
                ' Codes "531" to "551" are all applied without any option check. The target label
                ' numbers do not follow code order: for example "533" goes to Label140 but "536"
                ' to Label139. Each entry must therefore be edited individually rather than by
                ' offset.
                Select Case DirectCast(alist(intLoop), CDefCom.REC_LBL).strNum
                    Case "531"
                        ConvLabelField("Label159").Text = strClmText
                    Case "532"
                        ConvLabelField("Label166").Text = strClmText
                    Case "533"
                        ConvLabelField("Label140").Text = strClmText
                    Case "534"
                        ConvLabelField("Label160").Text = strClmText
                    Case "535"
                        ConvLabelField("Label167").Text = strClmText
                    Case "536"
                        ConvLabelField("Label139").Text = strClmText
                    Case "537"
                        ConvLabelField("Label161").Text = strClmText
                    Case "538"
                        ConvLabelField("Label168").Text = strClmText
                    Case "539"
                        ConvLabelField("Label141").Text = strClmText
                    Case "540"
                        ConvLabelField("Label162").Text = strClmText
                    Case "541"
                        ConvLabelField("Label169").Text = strClmText
                    Case "542"
                        ConvLabelField("Label142").Text = strClmText
                    Case "543"
                        ConvLabelField("Label163").Text = strClmText
                    Case "544"
                        ConvLabelField("Label170").Text = strClmText
                    Case "545"
                        ConvLabelField("Label143").Text = strClmText
                    Case "546"
                        ConvLabelField("Label164").Text = strClmText
                    Case "547"
                        ConvLabelField("Label171").Text = strClmText
                    Case "548"
                        ConvLabelField("Label144").Text = strClmText
                    Case "549"
                        ConvLabelField("Label165").Text = strClmText
                    Case "550"
                        ConvLabelField("Label172").Text = strClmText
                    Case "551"
                        ConvLabelField("Label145").Text = strClmText
                End Select
            Next
        Catch ex As Exception
            ' The error is logged under SetLabelSv's name, then rethrown to the caller.
            OutErrorLog(System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
            Throw ex
        End Try
    End Sub
End Class
