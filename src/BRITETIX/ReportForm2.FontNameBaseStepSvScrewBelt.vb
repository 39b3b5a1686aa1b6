' Changes the font names of the named label and text items in ReportForm2's report layout, but
' only when the program runs in one of the two Chinese language modes; in every other mode nothing
' is changed. Five private methods each cover one block of the report. Each makes the same
' three-way font choice from SharedValues.Language_Mode and SharedValues.OSVersion, then assigns
' that one name to both ZenFontName and HanFontName of every item it touches. Items are found by
' string name through ConvLabelField and ConvTextField. Entries of G_Option, read at call time,
' decide which optional items are touched. Any exception is logged under the method's name and
' then raised again.
Imports System.Reflection
Imports Alvovia.CnDraw.Object

Partial Public Class ReportForm2
    Inherits ReportFormBase

#Region " プロパティ定義 "

#End Region

#Region " 公開関数 "

    ''' <summary>
    ''' Print Basic Condition
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetFontNameBase()
        ' Stays empty only on the path that leaves through Exit Sub. Every path that reaches the
        ' assignments below first sets it to one of three font names.
        Dim ZenName As String = String.Empty

        Try
            ' The choice works like this. Chinese_Hantai on WindowsXP gives "SimHei", and
            ' Chinese_Kantai on WindowsXP gives "宋体". Either Chinese mode on any other OSVersion
            ' value gives "SimSun-ExtB". Any other Language_Mode value leaves at Exit Sub below.
            If SharedValues.Language_Mode = SharedValues.LANGUAGE.Chinese_Hantai OrElse SharedValues.Language_Mode = SharedValues.LANGUAGE.Chinese_Kantai Then
                '台湾語対応( OS 別にフォントを変える)
                If SharedValues.OSVersion = SharedValues.OS.WindowsXP Then
                    If SharedValues.Language_Mode = SharedValues.LANGUAGE.Chinese_Hantai Then
                        ZenName = "SimHei"
                    Else
                        ZenName = "宋体"
                    End If
                Else
                    ' Only WindowsXP is tested, so every other OSVersion value, known or not, ends
                    ' up here.
                    ZenName = "SimSun-ExtB"
                End If
            Else
                ' Leaving here keeps whatever font names the items already carry. Since no
                ' exception occurs, the Catch does not run and nothing is logged.
                Exit Sub
            End If

            ' Each item gets the same name in both properties. If only one were set, the other
            ' would keep its earlier font. Assignments run strictly in order, so if one lookup
            ' fails partway, the items above it already carry the new font and those below keep
            ' the old one.
            ConvLabelField("Label7").ZenFontName = ZenName
            ConvLabelField("Label7").HanFontName = ZenName
            ConvLabelField("Label9").ZenFontName = ZenName
            ConvLabelField("Label9").HanFontName = ZenName
            ConvLabelField("Label67").ZenFontName = ZenName
            ConvLabelField("Label67").HanFontName = ZenName
            ' Item names must match the report layout exactly, because every lookup is by string.
            ' A renamed layout item has to be renamed here too.
            ConvLabelField("BAS1-File").ZenFontName = ZenName
            ConvLabelField("BAS1-File").HanFontName = ZenName
            ConvLabelField("Label68").ZenFontName = ZenName
            ConvLabelField("Label68").HanFontName = ZenName
            ConvLabelField("BAS1-Date").ZenFontName = ZenName
            ConvLabelField("BAS1-Date").HanFontName = ZenName
            ConvLabelField("Label69").ZenFontName = ZenName
            ConvLabelField("Label69").HanFontName = ZenName
            ConvLabelField("BAS1-Name").ZenFontName = ZenName
            ConvLabelField("BAS1-Name").HanFontName = ZenName
            ConvLabelField("Label70").ZenFontName = ZenName
            ConvLabelField("Label70").HanFontName = ZenName
            ConvLabelField("BAS1-Remark").ZenFontName = ZenName
            ConvLabelField("BAS1-Remark").HanFontName = ZenName
            ConvLabelField("Label16").ZenFontName = ZenName
            ConvLabelField("Label16").HanFontName = ZenName
            ConvLabelField("Label60").ZenFontName = ZenName
            ConvLabelField("Label60").HanFontName = ZenName
            ConvLabelField("Label20").ZenFontName = ZenName
            ConvLabelField("Label20").HanFontName = ZenName
            ConvLabelField("Label21").ZenFontName = ZenName
            ConvLabelField("Label21").HanFontName = ZenName
            ConvLabelField("BAS1-Today").ZenFontName = ZenName
            ConvLabelField("BAS1-Today").HanFontName = ZenName
            ConvLabelField("Label22").ZenFontName = ZenName
            ConvLabelField("Label22").HanFontName = ZenName
            ConvLabelField("BAS1-Version").ZenFontName = ZenName
            ConvLabelField("BAS1-Version").HanFontName = ZenName

        Catch ex As Exception
            ' The method name is read by reflection at run time, so the log entry names this
            ' method even if it is renamed later.
            OutErrorLog(MethodBase.GetCurrentMethod.Name, ex)
            ' After logging, the exception goes on to the caller, which must handle it or let it
            ' propagate further.
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Print Initial Condition of checking a Step
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetFontNameStep()
        ' As in SetFontNameBase, this is left empty only on the Exit Sub path.
        Dim ZenName As String = String.Empty

        Try
            ' The font rule here is a copy of the one in the other four methods. Any change to the
            ' rule must be made in all five, or different blocks of the same report will use
            ' different fonts.
            If SharedValues.Language_Mode = SharedValues.LANGUAGE.Chinese_Hantai OrElse SharedValues.Language_Mode = SharedValues.LANGUAGE.Chinese_Kantai Then
                '台湾語対応( OS 別にフォントを変える)
                If SharedValues.OSVersion = SharedValues.OS.WindowsXP Then
                    If SharedValues.Language_Mode = SharedValues.LANGUAGE.Chinese_Hantai Then
                        ZenName = "SimHei"
                    Else
                        ZenName = "宋体"
                    End If
                Else
                    ZenName = "SimSun-ExtB"
                End If
            Else
                ' Outside the two Chinese modes, none of the Step items below are touched.
                Exit Sub
            End If

            ' Labels and their matching value items are set in pairs, each pair right after the
            ' other, following the row order of this block.
            ConvLabelField("Label26").ZenFontName = ZenName
            ConvLabelField("Label26").HanFontName = ZenName
            ConvLabelField("Label27").ZenFontName = ZenName
            ConvLabelField("Label27").HanFontName = ZenName
            ' ConvTextField's result is cast with DirectCast to CnText to reach the font
            ' properties. If the item is not a CnText, an InvalidCastException is raised, which
            ' the Catch logs and rethrows.
            DirectCast(ConvTextField("STB1-Lambda"), Alvovia.CnDraw.Object.CnText).ZenFontName = ZenName
            DirectCast(ConvTextField("STB1-Lambda"), Alvovia.CnDraw.Object.CnText).HanFontName = ZenName
            ConvLabelField("Label134").ZenFontName = ZenName
            ConvLabelField("Label134").HanFontName = ZenName
            ConvLabelField("Label146").ZenFontName = ZenName
            ConvLabelField("Label146").HanFontName = ZenName
            ConvLabelField("Label151").ZenFontName = ZenName
            ConvLabelField("Label151").HanFontName = ZenName
            DirectCast(ConvTextField("STB1-NM"), Alvovia.CnDraw.Object.CnText).ZenFontName = ZenName
            DirectCast(ConvTextField("STB1-NM"), Alvovia.CnDraw.Object.CnText).HanFontName = ZenName
            ConvLabelField("Label133").ZenFontName = ZenName
            ConvLabelField("Label133").HanFontName = ZenName
            ' G_Option(7) picks between two item sets. When it is 0, the t1, t2, t3 and t0 rows
            ' and their labels are restyled. For any other value, only Label156, Label157,
            ' Label158 and STB1-t0-2 are. Items of the set not chosen keep their previous font.
            If G_Option(7) = 0 Then
                ConvLabelField("Label147").ZenFontName = ZenName
                ConvLabelField("Label147").HanFontName = ZenName
                ConvLabelField("Label152").ZenFontName = ZenName
                ConvLabelField("Label152").HanFontName = ZenName
                DirectCast(ConvTextField("STB1-t1"), Alvovia.CnDraw.Object.CnText).ZenFontName = ZenName
                DirectCast(ConvTextField("STB1-t1"), Alvovia.CnDraw.Object.CnText).HanFontName = ZenName
                ConvLabelField("Label135").ZenFontName = ZenName
                ConvLabelField("Label135").HanFontName = ZenName
                ConvLabelField("Label148").ZenFontName = ZenName
                ConvLabelField("Label148").HanFontName = ZenName
                ConvLabelField("Label153").ZenFontName = ZenName
                ConvLabelField("Label153").HanFontName = ZenName
                DirectCast(ConvTextField("STB1-t2"), Alvovia.CnDraw.Object.CnText).ZenFontName = ZenName
                DirectCast(ConvTextField("STB1-t2"), Alvovia.CnDraw.Object.CnText).HanFontName = ZenName
                ConvLabelField("Label136").ZenFontName = ZenName
                ConvLabelField("Label136").HanFontName = ZenName
                ConvLabelField("Label149").ZenFontName = ZenName
                ConvLabelField("Label149").HanFontName = ZenName
                ConvLabelField("Label154").ZenFontName = ZenName
                ConvLabelField("Label154").HanFontName = ZenName
                DirectCast(ConvTextField("STB1-t3"), Alvovia.CnDraw.Object.CnText).ZenFontName = ZenName
                DirectCast(ConvTextField("STB1-t3"), Alvovia.CnDraw.Object.CnText).HanFontName = ZenName
                ConvLabelField("Label137").ZenFontName = ZenName
                ConvLabelField("Label137").HanFontName = ZenName
                ConvLabelField("Label150").ZenFontName = ZenName
                ConvLabelField("Label150").HanFontName = ZenName
                ConvLabelField("Label155").ZenFontName = ZenName
                ConvLabelField("Label155").HanFontName = ZenName
                DirectCast(ConvTextField("STB1-t0"), Alvovia.CnDraw.Object.CnText).ZenFontName = ZenName
                DirectCast(ConvTextField("STB1-t0"), Alvovia.CnDraw.Object.CnText).HanFontName = ZenName
                ConvLabelField("Label138").ZenFontName = ZenName
                ConvLabelField("Label138").HanFontName = ZenName
            Else
                ConvLabelField("Label156").ZenFontName = ZenName
                ConvLabelField("Label156").HanFontName = ZenName
                ConvLabelField("Label157").ZenFontName = ZenName
                ConvLabelField("Label157").HanFontName = ZenName
                ' STB1-t0-2 is fetched through ConvLabelField, unlike the other STB1 items, so it
                ' needs no CnText cast.
                ConvLabelField("STB1-t0-2").ZenFontName = ZenName
                ConvLabelField("STB1-t0-2").HanFontName = ZenName
                ConvLabelField("Label158").ZenFontName = ZenName
                ConvLabelField("Label158").HanFontName = ZenName
            End If
        Catch ex As Exception
            ' The logged name is "SetFontNameStep", which separates these failures from those of
            ' the other four methods.
            OutErrorLog(MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Print Result of checking a Shear
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetFontNameSv()
        ' Holds the chosen font name for the Sv block, and is left empty only when the method
        ' exits early.
        Dim ZenName As String = String.Empty

        Try
            ' The same three-way choice as the other methods. For example, Chinese_Kantai on a
            ' non-XP system yields "SimSun-ExtB".
            If SharedValues.Language_Mode = SharedValues.LANGUAGE.Chinese_Hantai OrElse SharedValues.Language_Mode = SharedValues.LANGUAGE.Chinese_Kantai Then
                '台湾語対応( OS 別にフォントを変える)
                If SharedValues.OSVersion = SharedValues.OS.WindowsXP Then
                    If SharedValues.Language_Mode = SharedValues.LANGUAGE.Chinese_Hantai Then
                        ZenName = "SimHei"
                    Else
                        ZenName = "宋体"
                    End If
                Else
                    ZenName = "SimSun-ExtB"
                End If
            Else
                ' No Sv item is touched in non-Chinese modes.
                Exit Sub
            End If

            ' This method has no G_Option test. Whenever a Chinese mode is active, every listed Sv
            ' item is restyled.
            ConvLabelField("Label159").ZenFontName = ZenName
            ConvLabelField("Label159").HanFontName = ZenName
            ConvLabelField("Label166").ZenFontName = ZenName
            ConvLabelField("Label166").HanFontName = ZenName
            ' SVB1 value items go through ConvTextField and a CnText cast, while the labels
            ' between them go through ConvLabelField. Keep that pairing when adding rows.
            DirectCast(ConvTextField("SVB1-Lambda"), Alvovia.CnDraw.Object.CnText).ZenFontName = ZenName
            DirectCast(ConvTextField("SVB1-Lambda"), Alvovia.CnDraw.Object.CnText).HanFontName = ZenName
            ConvLabelField("Label140").ZenFontName = ZenName
            ConvLabelField("Label140").HanFontName = ZenName
            ConvLabelField("Label160").ZenFontName = ZenName
            ConvLabelField("Label160").HanFontName = ZenName
            ConvLabelField("Label167").ZenFontName = ZenName
            ConvLabelField("Label167").HanFontName = ZenName
            DirectCast(ConvTextField("SVB1-NM"), Alvovia.CnDraw.Object.CnText).ZenFontName = ZenName
            DirectCast(ConvTextField("SVB1-NM"), Alvovia.CnDraw.Object.CnText).HanFontName = ZenName
            ConvLabelField("Label139").ZenFontName = ZenName
            ConvLabelField("Label139").HanFontName = ZenName
            ConvLabelField("Label161").ZenFontName = ZenName
            ConvLabelField("Label161").HanFontName = ZenName
            ConvLabelField("Label168").ZenFontName = ZenName
            ConvLabelField("Label168").HanFontName = ZenName
            DirectCast(ConvTextField("SVB1-t1"), Alvovia.CnDraw.Object.CnText).ZenFontName = ZenName
            DirectCast(ConvTextField("SVB1-t1"), Alvovia.CnDraw.Object.CnText).HanFontName = ZenName
            ConvLabelField("Label141").ZenFontName = ZenName
            ConvLabelField("Label141").HanFontName = ZenName
            ConvLabelField("Label162").ZenFontName = ZenName
            ConvLabelField("Label162").HanFontName = ZenName
            ConvLabelField("Label169").ZenFontName = ZenName
            ConvLabelField("Label169").HanFontName = ZenName
            DirectCast(ConvTextField("SVB1-t2"), Alvovia.CnDraw.Object.CnText).ZenFontName = ZenName
            DirectCast(ConvTextField("SVB1-t2"), Alvovia.CnDraw.Object.CnText).HanFontName = ZenName
            ConvLabelField("Label142").ZenFontName = ZenName
            ConvLabelField("Label142").HanFontName = ZenName
            ConvLabelField("Label163").ZenFontName = ZenName
            ConvLabelField("Label163").HanFontName = ZenName
            ConvLabelField("Label170").ZenFontName = ZenName
            ConvLabelField("Label170").HanFontName = ZenName
            DirectCast(ConvTextField("SVB1-t3"), Alvovia.CnDraw.Object.CnText).ZenFontName = ZenName
            DirectCast(ConvTextField("SVB1-t3"), Alvovia.CnDraw.Object.CnText).HanFontName = ZenName
            ConvLabelField("Label143").ZenFontName = ZenName
            ConvLabelField("Label143").HanFontName = ZenName
            ConvLabelField("Label164").ZenFontName = ZenName
            ConvLabelField("Label164").HanFontName = ZenName
            ConvLabelField("Label171").ZenFontName = ZenName
            ConvLabelField("Label171").HanFontName = ZenName
            DirectCast(ConvTextField("SVB1-t4"), Alvovia.CnDraw.Object.CnText).ZenFontName = ZenName
            DirectCast(ConvTextField("SVB1-t4"), Alvovia.CnDraw.Object.CnText).HanFontName = ZenName
            ConvLabelField("Label144").ZenFontName = ZenName
            ConvLabelField("Label144").HanFontName = ZenName
            ConvLabelField("Label165").ZenFontName = ZenName
            ConvLabelField("Label165").HanFontName = ZenName
            ConvLabelField("Label172").ZenFontName = ZenName
            ConvLabelField("Label172").HanFontName = ZenName
            ' SVB1-tf follows the same pattern as the t1 to t4 rows above it. It is cast to CnText
            ' and set in both properties.
            DirectCast(ConvTextField("SVB1-tf"), Alvovia.CnDraw.Object.CnText).ZenFontName = ZenName
            DirectCast(ConvTextField("SVB1-tf"), Alvovia.CnDraw.Object.CnText).HanFontName = ZenName
            ConvLabelField("Label145").ZenFontName = ZenName
            ConvLabelField("Label145").HanFontName = ZenName
        Catch ex As Exception
            ' The exception is logged under "SetFontNameSv" before being raised again.
            OutErrorLog(MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Print Result of checking a Screw
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetFontNameScrew()
        ' The single font name applied to every restyled Screw item. It is left empty only on the
        ' early exit.
        Dim ZenName As String = String.Empty

        Try
            ' Same font rule as the other methods. Chinese_Hantai on WindowsXP, for instance,
            ' gives "SimHei" for every item below.
            If SharedValues.Language_Mode = SharedValues.LANGUAGE.Chinese_Hantai OrElse SharedValues.Language_Mode = SharedValues.LANGUAGE.Chinese_Kantai Then
                '台湾語対応( OS 別にフォントを変える)
                If SharedValues.OSVersion = SharedValues.OS.WindowsXP Then
                    If SharedValues.Language_Mode = SharedValues.LANGUAGE.Chinese_Hantai Then
                        ZenName = "SimHei"
                    Else
                        ZenName = "宋体"
                    End If
                Else
                    ZenName = "SimSun-ExtB"
                End If
            Else
                ' Outside the Chinese modes, the Screw block keeps its existing fonts.
                Exit Sub
            End If

            ' The items that follow do not depend on any option and are always restyled once a
            ' Chinese mode is active.
            ConvLabelField("Label10").ZenFontName = ZenName
            ConvLabelField("Label10").HanFontName = ZenName
            ConvLabelField("Label11").ZenFontName = ZenName
            ConvLabelField("Label11").HanFontName = ZenName
            ' Casting to CnText gives access to ZenFontName and HanFontName on the item returned
            ' by ConvTextField. A failed cast goes to the Catch below.
            DirectCast(ConvTextField("SCW1-m"), Alvovia.CnDraw.Object.CnText).ZenFontName = ZenName
            DirectCast(ConvTextField("SCW1-m"), Alvovia.CnDraw.Object.CnText).HanFontName = ZenName
            ConvLabelField("Label88").ZenFontName = ZenName
            ConvLabelField("Label88").HanFontName = ZenName
            ConvLabelField("Label173").ZenFontName = ZenName
            ConvLabelField("Label173").HanFontName = ZenName
            DirectCast(ConvTextField("SCW1-D"), Alvovia.CnDraw.Object.CnText).ZenFontName = ZenName
            DirectCast(ConvTextField("SCW1-D"), Alvovia.CnDraw.Object.CnText).HanFontName = ZenName
            ConvLabelField("Label89").ZenFontName = ZenName
            ConvLabelField("Label89").HanFontName = ZenName
            ConvLabelField("Label174").ZenFontName = ZenName
            ConvLabelField("Label174").HanFontName = ZenName
            DirectCast(ConvTextField("SCW1-L"), Alvovia.CnDraw.Object.CnText).ZenFontName = ZenName
            DirectCast(ConvTextField("SCW1-L"), Alvovia.CnDraw.Object.CnText).HanFontName = ZenName
            ConvLabelField("Label90").ZenFontName = ZenName
            ConvLabelField("Label90").HanFontName = ZenName
            ConvLabelField("Label175").ZenFontName = ZenName
            ConvLabelField("Label175").HanFontName = ZenName
            DirectCast(ConvTextField("SCW1-P"), Alvovia.CnDraw.Object.CnText).ZenFontName = ZenName
            DirectCast(ConvTextField("SCW1-P"), Alvovia.CnDraw.Object.CnText).HanFontName = ZenName
            ConvLabelField("Label91").ZenFontName = ZenName
            ConvLabelField("Label91").HanFontName = ZenName
            ConvLabelField("Label176").ZenFontName = ZenName
            ConvLabelField("Label176").HanFontName = ZenName
            ' Both SCW1-P above and SCW1-p here are assigned. The names differ only in letter
            ' case, so keep the case exact when editing them.
            DirectCast(ConvTextField("SCW1-p"), Alvovia.CnDraw.Object.CnText).ZenFontName = ZenName
            DirectCast(ConvTextField("SCW1-p"), Alvovia.CnDraw.Object.CnText).HanFontName = ZenName
            ConvLabelField("Label177").ZenFontName = ZenName
            ConvLabelField("Label177").HanFontName = ZenName
            DirectCast(ConvTextField("SCW1-n"), Alvovia.CnDraw.Object.CnText).ZenFontName = ZenName
            DirectCast(ConvTextField("SCW1-n"), Alvovia.CnDraw.Object.CnText).HanFontName = ZenName
            ConvLabelField("Label178").ZenFontName = ZenName
            ConvLabelField("Label178").HanFontName = ZenName
            ' G_Option(3) decides which of four items are restyled. A value of 0 restyles Ole339
            ' and SCW1-F0Text, 1 restyles SCW1-F0 and Ole308, and 2 restyles SCW1-F0Text alone.
            ' Any other value restyles none of the four.
            Select Case G_Option(3)
                Case 0
                    ' Ole339 and Ole308 are fetched through ConvLabelField like the labels, so no
                    ' cast is needed.
                    ConvLabelField("Ole339").ZenFontName = ZenName
                    ConvLabelField("Ole339").HanFontName = ZenName
                    DirectCast(ConvTextField("SCW1-F0Text"), Alvovia.CnDraw.Object.CnText).ZenFontName = ZenName
                    DirectCast(ConvTextField("SCW1-F0Text"), Alvovia.CnDraw.Object.CnText).HanFontName = ZenName
                Case 1
                    DirectCast(ConvTextField("SCW1-F0"), Alvovia.CnDraw.Object.CnText).ZenFontName = ZenName
                    DirectCast(ConvTextField("SCW1-F0"), Alvovia.CnDraw.Object.CnText).HanFontName = ZenName
                    ConvLabelField("Ole308").ZenFontName = ZenName
                    ConvLabelField("Ole308").HanFontName = ZenName
                Case 2
                    DirectCast(ConvTextField("SCW1-F0Text"), Alvovia.CnDraw.Object.CnText).ZenFontName = ZenName
                    DirectCast(ConvTextField("SCW1-F0Text"), Alvovia.CnDraw.Object.CnText).HanFontName = ZenName
            End Select
            ' From here on, items are restyled whatever G_Option(3) holds.
            ConvLabelField("Label179").ZenFontName = ZenName
            ConvLabelField("Label179").HanFontName = ZenName
            DirectCast(ConvTextField("SCW1-u0"), Alvovia.CnDraw.Object.CnText).ZenFontName = ZenName
            DirectCast(ConvTextField("SCW1-u0"), Alvovia.CnDraw.Object.CnText).HanFontName = ZenName
            ConvLabelField("Label180").ZenFontName = ZenName
            ConvLabelField("Label180").HanFontName = ZenName
            DirectCast(ConvTextField("SCW1-u"), Alvovia.CnDraw.Object.CnText).ZenFontName = ZenName
            DirectCast(ConvTextField("SCW1-u"), Alvovia.CnDraw.Object.CnText).HanFontName = ZenName
            ConvLabelField("Label181").ZenFontName = ZenName
            ConvLabelField("Label181").HanFontName = ZenName
            DirectCast(ConvTextField("SCW1-a"), Alvovia.CnDraw.Object.CnText).ZenFontName = ZenName
            DirectCast(ConvTextField("SCW1-a"), Alvovia.CnDraw.Object.CnText).HanFontName = ZenName
            ConvLabelField("Label94").ZenFontName = ZenName
            ConvLabelField("Label94").HanFontName = ZenName
            ConvLabelField("Label182").ZenFontName = ZenName
            ConvLabelField("Label182").HanFontName = ZenName
            DirectCast(ConvTextField("SCW1-FA"), Alvovia.CnDraw.Object.CnText).ZenFontName = ZenName
            DirectCast(ConvTextField("SCW1-FA"), Alvovia.CnDraw.Object.CnText).HanFontName = ZenName
            ConvLabelField("Label95").ZenFontName = ZenName
            ConvLabelField("Label95").HanFontName = ZenName
            ConvLabelField("Label183").ZenFontName = ZenName
            ConvLabelField("Label183").HanFontName = ZenName
            DirectCast(ConvTextField("SCW1-Je"), Alvovia.CnDraw.Object.CnText).ZenFontName = ZenName
            DirectCast(ConvTextField("SCW1-Je"), Alvovia.CnDraw.Object.CnText).HanFontName = ZenName
            ConvLabelField("Label198").ZenFontName = ZenName
            ConvLabelField("Label198").HanFontName = ZenName
            ConvLabelField("Label199").ZenFontName = ZenName
            ConvLabelField("Label199").HanFontName = ZenName
            ' When G_Option(0) is 1, the value item after each label pair is restyled too. For any
            ' other value, only the labels change. For example, with G_Option(0) = 0, SCW1-Dg1
            ' through SCW1-Jg keep their earlier font while labels such as Label198 and Label208
            ' still switch.
            If G_Option(0) = 1 Then
                DirectCast(ConvTextField("SCW1-Dg1"), Alvovia.CnDraw.Object.CnText).ZenFontName = ZenName
                DirectCast(ConvTextField("SCW1-Dg1"), Alvovia.CnDraw.Object.CnText).HanFontName = ZenName
            End If
            ConvLabelField("Label201").ZenFontName = ZenName
            ConvLabelField("Label201").HanFontName = ZenName
            ConvLabelField("Label200").ZenFontName = ZenName
            ConvLabelField("Label200").HanFontName = ZenName
            If G_Option(0) = 1 Then
                DirectCast(ConvTextField("SCW1-Dg2"), Alvovia.CnDraw.Object.CnText).ZenFontName = ZenName
                DirectCast(ConvTextField("SCW1-Dg2"), Alvovia.CnDraw.Object.CnText).HanFontName = ZenName
            End If
            ConvLabelField("Label204").ZenFontName = ZenName
            ConvLabelField("Label204").HanFontName = ZenName
            ConvLabelField("Label202").ZenFontName = ZenName
            ConvLabelField("Label202").HanFontName = ZenName
            If G_Option(0) = 1 Then
                DirectCast(ConvTextField("SCW1-mg1"), Alvovia.CnDraw.Object.CnText).ZenFontName = ZenName
                DirectCast(ConvTextField("SCW1-mg1"), Alvovia.CnDraw.Object.CnText).HanFontName = ZenName
            End If
            ConvLabelField("Label205").ZenFontName = ZenName
            ConvLabelField("Label205").HanFontName = ZenName
            ConvLabelField("Label203").ZenFontName = ZenName
            ConvLabelField("Label203").HanFontName = ZenName
            If G_Option(0) = 1 Then
                DirectCast(ConvTextField("SCW1-mg2"), Alvovia.CnDraw.Object.CnText).ZenFontName = ZenName
                DirectCast(ConvTextField("SCW1-mg2"), Alvovia.CnDraw.Object.CnText).HanFontName = ZenName
            End If
            ConvLabelField("Label207").ZenFontName = ZenName
            ConvLabelField("Label207").HanFontName = ZenName
            ConvLabelField("Label206").ZenFontName = ZenName
            ConvLabelField("Label206").HanFontName = ZenName
            If G_Option(0) = 1 Then
                DirectCast(ConvTextField("SCW1-mgb"), Alvovia.CnDraw.Object.CnText).ZenFontName = ZenName
                DirectCast(ConvTextField("SCW1-mgb"), Alvovia.CnDraw.Object.CnText).HanFontName = ZenName
            End If
            ConvLabelField("Label184").ZenFontName = ZenName
            ConvLabelField("Label184").HanFontName = ZenName
            ' The G_Option(0) test is repeated for each item rather than grouped. This lets the
            ' labels placed between the optional items be set regardless of the option.
            If G_Option(0) = 1 Then
                DirectCast(ConvTextField("SCW1-i"), Alvovia.CnDraw.Object.CnText).ZenFontName = ZenName
                DirectCast(ConvTextField("SCW1-i"), Alvovia.CnDraw.Object.CnText).HanFontName = ZenName
            End If
            ConvLabelField("Label185").ZenFontName = ZenName
            ConvLabelField("Label185").HanFontName = ZenName
            If G_Option(0) = 1 Then
                DirectCast(ConvTextField("SCW1-ng"), Alvovia.CnDraw.Object.CnText).ZenFontName = ZenName
                DirectCast(ConvTextField("SCW1-ng"), Alvovia.CnDraw.Object.CnText).HanFontName = ZenName
            End If
            ConvLabelField("Label208").ZenFontName = ZenName
            ConvLabelField("Label208").HanFontName = ZenName
            If G_Option(0) = 1 Then
                DirectCast(ConvTextField("SCW1-Jg"), Alvovia.CnDraw.Object.CnText).ZenFontName = ZenName
                DirectCast(ConvTextField("SCW1-Jg"), Alvovia.CnDraw.Object.CnText).HanFontName = ZenName
            End If
        Catch ex As Exception
            ' The log entry is written under "SetFontNameScrew", and then the exception is raised
            ' again.
            OutErrorLog(MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Print Results of checking a Belt
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetFontNameBelt()
        ' The font name used for the Belt block, filled by the same rule as the other four
        ' methods.
        Dim ZenName As String = String.Empty

        Try
            ' Chinese_Kantai on WindowsXP gives "宋体" here. On any other OS, both Chinese modes
            ' give "SimSun-ExtB".
            If SharedValues.Language_Mode = SharedValues.LANGUAGE.Chinese_Hantai OrElse SharedValues.Language_Mode = SharedValues.LANGUAGE.Chinese_Kantai Then
                '台湾語対応( OS 別にフォントを変える)
                If SharedValues.OSVersion = SharedValues.OS.WindowsXP Then
                    If SharedValues.Language_Mode = SharedValues.LANGUAGE.Chinese_Hantai Then
                        ZenName = "SimHei"
                    Else
                        ZenName = "宋体"
                    End If
                Else
                    ZenName = "SimSun-ExtB"
                End If
            Else
                ' In non-Chinese modes no Belt item is changed.
                Exit Sub
            End If

            ' The opening labels and BLT1-m, BLT1-D and their labels are restyled unconditionally
            ' whenever a Chinese mode is active.
            ConvLabelField("Label30").ZenFontName = ZenName
            ConvLabelField("Label30").HanFontName = ZenName
            ConvLabelField("Label31").ZenFontName = ZenName
            ConvLabelField("Label31").HanFontName = ZenName
            ' The value item is cast to CnText so that its two font properties can be set. A
            ' non-CnText item raises an exception that the Catch handles.
            DirectCast(ConvTextField("BLT1-m"), Alvovia.CnDraw.Object.CnText).ZenFontName = ZenName
            DirectCast(ConvTextField("BLT1-m"), Alvovia.CnDraw.Object.CnText).HanFontName = ZenName
            ConvLabelField("Label97").ZenFontName = ZenName
            ConvLabelField("Label97").HanFontName = ZenName
            ConvLabelField("Label186").ZenFontName = ZenName
            ConvLabelField("Label186").HanFontName = ZenName
            DirectCast(ConvTextField("BLT1-D"), Alvovia.CnDraw.Object.CnText).ZenFontName = ZenName
            DirectCast(ConvTextField("BLT1-D"), Alvovia.CnDraw.Object.CnText).HanFontName = ZenName
            ConvLabelField("Label98").ZenFontName = ZenName
            ConvLabelField("Label98").HanFontName = ZenName
            ConvLabelField("Label189").ZenFontName = ZenName
            ConvLabelField("Label189").HanFontName = ZenName
            ConvLabelField("Label100").ZenFontName = ZenName
            ConvLabelField("Label100").HanFontName = ZenName
            ConvLabelField("Label187").ZenFontName = ZenName
            ConvLabelField("Label187").HanFontName = ZenName
            ConvLabelField("Label99").ZenFontName = ZenName
            ConvLabelField("Label99").HanFontName = ZenName
            ConvLabelField("Label188").ZenFontName = ZenName
            ConvLabelField("Label188").HanFontName = ZenName
            ' With G_Option(1) = 0, only BLT1-mp is restyled. Any other value restyles BLT1-w and
            ' BLT1-p instead. The labels before and after this branch are set either way.
            If G_Option(1) = 0 Then
                DirectCast(ConvTextField("BLT1-mp"), Alvovia.CnDraw.Object.CnText).ZenFontName = ZenName
                DirectCast(ConvTextField("BLT1-mp"), Alvovia.CnDraw.Object.CnText).HanFontName = ZenName
            Else
                DirectCast(ConvTextField("BLT1-w"), Alvovia.CnDraw.Object.CnText).ZenFontName = ZenName
                DirectCast(ConvTextField("BLT1-w"), Alvovia.CnDraw.Object.CnText).HanFontName = ZenName
                DirectCast(ConvTextField("BLT1-p"), Alvovia.CnDraw.Object.CnText).ZenFontName = ZenName
                DirectCast(ConvTextField("BLT1-p"), Alvovia.CnDraw.Object.CnText).HanFontName = ZenName
            End If
            ' From here on, items are restyled whatever G_Option(1) holds.
            ConvLabelField("Label190").ZenFontName = ZenName
            ConvLabelField("Label190").HanFontName = ZenName
            DirectCast(ConvTextField("BLT1-N"), Alvovia.CnDraw.Object.CnText).ZenFontName = ZenName
            DirectCast(ConvTextField("BLT1-N"), Alvovia.CnDraw.Object.CnText).HanFontName = ZenName
            ConvLabelField("Label191").ZenFontName = ZenName
            ConvLabelField("Label191").HanFontName = ZenName
            DirectCast(ConvTextField("BLT1-n"), Alvovia.CnDraw.Object.CnText).ZenFontName = ZenName
            DirectCast(ConvTextField("BLT1-n"), Alvovia.CnDraw.Object.CnText).HanFontName = ZenName
            ConvLabelField("Label192").ZenFontName = ZenName
            ConvLabelField("Label192").HanFontName = ZenName
            DirectCast(ConvTextField("BLT1-u"), Alvovia.CnDraw.Object.CnText).ZenFontName = ZenName
            DirectCast(ConvTextField("BLT1-u"), Alvovia.CnDraw.Object.CnText).HanFontName = ZenName
            ConvLabelField("Label193").ZenFontName = ZenName
            ConvLabelField("Label193").HanFontName = ZenName
            DirectCast(ConvTextField("BLT1-a"), Alvovia.CnDraw.Object.CnText).ZenFontName = ZenName
            DirectCast(ConvTextField("BLT1-a"), Alvovia.CnDraw.Object.CnText).HanFontName = ZenName
            ConvLabelField("Label102").ZenFontName = ZenName
            ConvLabelField("Label102").HanFontName = ZenName
            ConvLabelField("Label194").ZenFontName = ZenName
            ConvLabelField("Label194").HanFontName = ZenName
            DirectCast(ConvTextField("BLT1-FA"), Alvovia.CnDraw.Object.CnText).ZenFontName = ZenName
            DirectCast(ConvTextField("BLT1-FA"), Alvovia.CnDraw.Object.CnText).HanFontName = ZenName
            ConvLabelField("Label103").ZenFontName = ZenName
            ConvLabelField("Label103").HanFontName = ZenName
            ConvLabelField("Label195").ZenFontName = ZenName
            ConvLabelField("Label195").HanFontName = ZenName
            DirectCast(ConvTextField("BLT1-Je"), Alvovia.CnDraw.Object.CnText).ZenFontName = ZenName
            DirectCast(ConvTextField("BLT1-Je"), Alvovia.CnDraw.Object.CnText).HanFontName = ZenName
            ConvLabelField("Label212").ZenFontName = ZenName
            ConvLabelField("Label212").HanFontName = ZenName
            ConvLabelField("Label218").ZenFontName = ZenName
            ConvLabelField("Label218").HanFontName = ZenName
            ' The same G_Option(0) = 1 rule as in SetFontNameScrew applies. The BLT1 value items
            ' from Dg1 through Jg are restyled only then, while labels Label210 to Label222 are
            ' always set.
            If G_Option(0) = 1 Then
                DirectCast(ConvTextField("BLT1-Dg1"), Alvovia.CnDraw.Object.CnText).ZenFontName = ZenName
                DirectCast(ConvTextField("BLT1-Dg1"), Alvovia.CnDraw.Object.CnText).HanFontName = ZenName
            End If
            ConvLabelField("Label213").ZenFontName = ZenName
            ConvLabelField("Label213").HanFontName = ZenName
            ConvLabelField("Label219").ZenFontName = ZenName
            ConvLabelField("Label219").HanFontName = ZenName
            If G_Option(0) = 1 Then
                DirectCast(ConvTextField("BLT1-Dg2"), Alvovia.CnDraw.Object.CnText).ZenFontName = ZenName
                DirectCast(ConvTextField("BLT1-Dg2"), Alvovia.CnDraw.Object.CnText).HanFontName = ZenName
            End If
            ConvLabelField("Label214").ZenFontName = ZenName
            ConvLabelField("Label214").HanFontName = ZenName
            ConvLabelField("Label220").ZenFontName = ZenName
            ConvLabelField("Label220").HanFontName = ZenName
            If G_Option(0) = 1 Then
                DirectCast(ConvTextField("BLT1-mg1"), Alvovia.CnDraw.Object.CnText).ZenFontName = ZenName
                DirectCast(ConvTextField("BLT1-mg1"), Alvovia.CnDraw.Object.CnText).HanFontName = ZenName
            End If
            ConvLabelField("Label215").ZenFontName = ZenName
            ConvLabelField("Label215").HanFontName = ZenName
            ConvLabelField("Label221").ZenFontName = ZenName
            ConvLabelField("Label221").HanFontName = ZenName
            If G_Option(0) = 1 Then
                DirectCast(ConvTextField("BLT1-mg2"), Alvovia.CnDraw.Object.CnText).ZenFontName = ZenName
                DirectCast(ConvTextField("BLT1-mg2"), Alvovia.CnDraw.Object.CnText).HanFontName = ZenName
            End If
            ConvLabelField("Label216").ZenFontName = ZenName
            ConvLabelField("Label216").HanFontName = ZenName
            ConvLabelField("Label222").ZenFontName = ZenName
            ConvLabelField("Label222").HanFontName = ZenName
            If G_Option(0) = 1 Then
                DirectCast(ConvTextField("BLT1-mgb"), Alvovia.CnDraw.Object.CnText).ZenFontName = ZenName
                DirectCast(ConvTextField("BLT1-mgb"), Alvovia.CnDraw.Object.CnText).HanFontName = ZenName
            End If
            ConvLabelField("Label210").ZenFontName = ZenName
            ConvLabelField("Label210").HanFontName = ZenName
            If G_Option(0) = 1 Then
                DirectCast(ConvTextField("BLT1-i"), Alvovia.CnDraw.Object.CnText).ZenFontName = ZenName
                DirectCast(ConvTextField("BLT1-i"), Alvovia.CnDraw.Object.CnText).HanFontName = ZenName
            End If
            ConvLabelField("Label211").ZenFontName = ZenName
            ConvLabelField("Label211").HanFontName = ZenName
            If G_Option(0) = 1 Then
                DirectCast(ConvTextField("BLT1-ng"), Alvovia.CnDraw.Object.CnText).ZenFontName = ZenName
                DirectCast(ConvTextField("BLT1-ng"), Alvovia.CnDraw.Object.CnText).HanFontName = ZenName
            End If
            ConvLabelField("Label217").ZenFontName = ZenName
            ConvLabelField("Label217").HanFontName = ZenName
            If G_Option(0) = 1 Then
                DirectCast(ConvTextField("BLT1-Jg"), Alvovia.CnDraw.Object.CnText).ZenFontName = ZenName
                DirectCast(ConvTextField("BLT1-Jg"), Alvovia.CnDraw.Object.CnText).HanFontName = ZenName
            End If
        Catch ex As Exception
            ' The exception is logged under "SetFontNameBelt" and then raised again, so the caller
            ' sees the failure. Items restyled before the failing line keep their new font.
            OutErrorLog(MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        End Try
    End Sub

#End Region

End Class
