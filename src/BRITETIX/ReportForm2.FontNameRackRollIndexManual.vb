Option Strict Off
Option Explicit On

Imports System.Reflection
Imports Alvovia.CnDraw
Imports Alvovia.CnDraw.[Object]

Partial Public Class ReportForm2
    Inherits BRITETIX.ReportFormBase

    ''' <summary>
    ''' 帳票のフォントをシステムの言語に合わせて変更する(ラック)
    ''' </summary>
    Private Sub SetFontNameRack()
        ' fontName starts empty, but every path that reaches the assignments below first sets it
        ' to one of three font names. So an empty name is never applied to a field.
        Dim fontName As String = String.Empty

        ' Every language mode other than the two Chinese ones leaves through Exit Sub, not only
        ' Japanese. Those fields then keep the fonts they already had and nothing below runs.
        Try
            ' 繁体・簡体中国語表示時
            If SharedValues.Language_Mode = SharedValues.LANGUAGE.Chinese_Hantai OrElse
                SharedValues.Language_Mode = SharedValues.LANGUAGE.Chinese_Kantai Then
                ' WindowsXPの場合
                If SharedValues.OSVersion = SharedValues.OS.WindowsXP Then
                    ' On Windows XP the two Chinese modes get different fonts: SimHei for
                    ' Chinese_Hantai and 宋体 for Chinese_Kantai. On any other OS both modes share
                    ' SimSun-ExtB.
                    If SharedValues.Language_Mode = SharedValues.LANGUAGE.Chinese_Hantai Then
                        ' The inner test reads Language_Mode again, even though the outer
                        ' condition already limited it to the two Chinese modes. Example:
                        ' Language_Mode = Chinese_Hantai with OSVersion = WindowsXP passes the
                        ' outer test, then the XP test, then this one, so fontName becomes
                        ' "SimHei".
                        fontName = "SimHei"
                    Else
                        ' The outer condition admits only Chinese_Hantai and Chinese_Kantai, so
                        ' this Else is reached only for Chinese_Kantai on Windows XP. Any other
                        ' language mode has already left through Exit Sub.
                        fontName = "宋体"
                    End If
                Else
                    ' WindowsXP以外の場合
                    fontName = "SimSun-ExtB"
                End If
            Else
                ' 日本語の場合は修正の必要なし
                Exit Sub
            End If

            ' ZenFontName and HanFontName are always set as a pair to the same font. Setting only
            ' one would leave the other with the font the field already had.
            ConvLabelField("Label33").ZenFontName = fontName
            ' ConvLabelField is called anew with the same name for each of the two properties, and
            ' the result is not kept in a variable. A name changed on one line of a pair has to be
            ' changed on the other as well.
            ConvLabelField("Label33").HanFontName = fontName
            ConvLabelField("Label224").ZenFontName = fontName
            ConvLabelField("Label224").HanFontName = fontName
            ConvLabelField("Label225").ZenFontName = fontName
            ' Label33, Label224 and Label225 are all reached through ConvLabelField with no cast.
            ' The earliest point where a cast can throw in this method is RCK1-m.
            ConvLabelField("Label225").HanFontName = fontName
            ' DirectCast throws InvalidCastException if the field returned is not a CnText. That
            ' exception goes to the Catch below, and every field after the failing line keeps its
            ' old font.
            DirectCast(ConvTextField("RCK1-m"), CnText).ZenFontName = fontName
            ' DirectCast does no conversion, so the object ConvTextField returns must already be a
            ' CnText or a type derived from it. Text fields are cast this way here, while
            ' ConvLabelField results have their font properties set directly.
            DirectCast(ConvTextField("RCK1-m"), CnText).HanFontName = fontName
            ' If the cast above throws, Label33, Label224 and Label225 have already taken the new
            ' font, while this label and every later field keep the old one. A partial failure
            ' therefore leaves the rack section in mixed fonts.
            ConvLabelField("Label105").ZenFontName = fontName
            ConvLabelField("Label105").HanFontName = fontName
            ConvLabelField("Label226").ZenFontName = fontName
            ConvLabelField("Label226").HanFontName = fontName
            ' RCK1-D is cast separately on each of its two lines, so its type is checked twice.
            ' For a field that is not a CnText, the first of the two lines throws and the second
            ' is never reached.
            DirectCast(ConvTextField("RCK1-D"), CnText).ZenFontName = fontName
            DirectCast(ConvTextField("RCK1-D"), CnText).HanFontName = fontName
            ConvLabelField("Label106").ZenFontName = fontName
            ConvLabelField("Label106").HanFontName = fontName
            ' Label227, Label107, Label228, Label229 and Label108 form an unbroken run of labels
            ' with no casts between them. The order of pairs like these feeds no later step; it
            ' only decides which fields are already updated if a later line throws.
            ConvLabelField("Label227").ZenFontName = fontName
            ConvLabelField("Label227").HanFontName = fontName
            ConvLabelField("Label107").ZenFontName = fontName
            ConvLabelField("Label107").HanFontName = fontName
            ConvLabelField("Label228").ZenFontName = fontName
            ConvLabelField("Label228").HanFontName = fontName
            ConvLabelField("Label229").ZenFontName = fontName
            ConvLabelField("Label229").HanFontName = fontName
            ConvLabelField("Label108").ZenFontName = fontName
            ConvLabelField("Label108").HanFontName = fontName
            ' Which rack value fields get the font depends on G_Option(1). When it is 0 only
            ' RCK1-mp is set; otherwise RCK1-w and RCK1-p are set instead. Keep this split in step
            ' with the option checks that decide which fields the report includes.
            If DEFINE.G_Option(1) = 0 Then
                ' Only the value 0 takes this branch. Example: G_Option(1) = 0 sets RCK1-mp and
                ' leaves RCK1-w and RCK1-p untouched, while G_Option(1) = 1, 2 or -1 all go to the
                ' Else and set RCK1-w and RCK1-p.
                DirectCast(ConvTextField("RCK1-mp"), CnText).ZenFontName = fontName
                DirectCast(ConvTextField("RCK1-mp"), CnText).HanFontName = fontName
            Else
                ' RCK1-mp is not written in this branch, so under a Chinese mode it keeps whatever
                ' font it already had.
                DirectCast(ConvTextField("RCK1-w"), CnText).ZenFontName = fontName
                DirectCast(ConvTextField("RCK1-w"), CnText).HanFontName = fontName
                DirectCast(ConvTextField("RCK1-p"), CnText).ZenFontName = fontName
                DirectCast(ConvTextField("RCK1-p"), CnText).HanFontName = fontName
            End If
            ' From Label230 on, the rack fields are set whichever G_Option(1) branch ran.
            ConvLabelField("Label230").ZenFontName = fontName
            ' Label230 is written whichever branch ran, so it needs no guard. Moving it inside
            ' either branch would leave it in its old font for the other option value.
            ConvLabelField("Label230").HanFontName = fontName
            ' RCK1-n and the text fields after it are cast with no option check. Under any
            ' G_Option values they must be CnText objects for the method to reach its end.
            DirectCast(ConvTextField("RCK1-n"), CnText).ZenFontName = fontName
            DirectCast(ConvTextField("RCK1-n"), CnText).HanFontName = fontName
            ConvLabelField("Label231").ZenFontName = fontName
            ConvLabelField("Label231").HanFontName = fontName
            DirectCast(ConvTextField("RCK1-u"), CnText).ZenFontName = fontName
            DirectCast(ConvTextField("RCK1-u"), CnText).HanFontName = fontName
            ConvLabelField("Label232").ZenFontName = fontName
            ConvLabelField("Label232").HanFontName = fontName
            DirectCast(ConvTextField("RCK1-a"), CnText).ZenFontName = fontName
            DirectCast(ConvTextField("RCK1-a"), CnText).HanFontName = fontName
            ConvLabelField("Label110").ZenFontName = fontName
            ConvLabelField("Label110").HanFontName = fontName
            ConvLabelField("Label233").ZenFontName = fontName
            ConvLabelField("Label233").HanFontName = fontName
            DirectCast(ConvTextField("RCK1-FA"), CnText).ZenFontName = fontName
            DirectCast(ConvTextField("RCK1-FA"), CnText).HanFontName = fontName
            ConvLabelField("Label111").ZenFontName = fontName
            ConvLabelField("Label111").HanFontName = fontName
            ConvLabelField("Label234").ZenFontName = fontName
            ConvLabelField("Label234").HanFontName = fontName
            DirectCast(ConvTextField("RCK1-Je"), CnText).ZenFontName = fontName
            DirectCast(ConvTextField("RCK1-Je"), CnText).HanFontName = fontName
            ConvLabelField("Label235").ZenFontName = fontName
            ConvLabelField("Label235").HanFontName = fontName
            ' Label247 comes just before the option-guarded block and, like Label235 before it, is
            ' written in every case.
            ConvLabelField("Label247").ZenFontName = fontName
            ConvLabelField("Label247").HanFontName = fontName
            ' RCK1-Dg1, Dg2, mg1, mg2, mgb, i, ng and Jg get the font only when G_Option(0) is 1.
            ' The labels around them are set in every case.
            If DEFINE.G_Option(0) = 1 Then
                ' The test is equality with 1, not "not zero". Example: G_Option(0) = 1 sets
                ' RCK1-Dg1, while G_Option(0) = 0 or 2 skips it. This differs from the G_Option(1)
                ' check above, where only 0 is singled out.
                DirectCast(ConvTextField("RCK1-Dg1"), CnText).ZenFontName = fontName
                DirectCast(ConvTextField("RCK1-Dg1"), CnText).HanFontName = fontName
            End If
            ' Label236 and Label248 sit between two guarded fields but are written whatever
            ' G_Option(0) holds. With G_Option(0) = 0 these labels change font while RCK1-Dg1 and
            ' RCK1-Dg2 do not.
            ConvLabelField("Label236").ZenFontName = fontName
            ConvLabelField("Label236").HanFontName = fontName
            ConvLabelField("Label248").ZenFontName = fontName
            ConvLabelField("Label248").HanFontName = fontName
            ' Each of the eight guarded blocks reads G_Option(0) again. Nothing in this method
            ' changes it, so all eight checks give the same answer within one call.
            If DEFINE.G_Option(0) = 1 Then
                DirectCast(ConvTextField("RCK1-Dg2"), CnText).ZenFontName = fontName
                DirectCast(ConvTextField("RCK1-Dg2"), CnText).HanFontName = fontName
            End If
            ConvLabelField("Label237").ZenFontName = fontName
            ConvLabelField("Label237").HanFontName = fontName
            ConvLabelField("Label243").ZenFontName = fontName
            ConvLabelField("Label243").HanFontName = fontName
            If DEFINE.G_Option(0) = 1 Then
                DirectCast(ConvTextField("RCK1-mg1"), CnText).ZenFontName = fontName
                DirectCast(ConvTextField("RCK1-mg1"), CnText).HanFontName = fontName
            End If
            ConvLabelField("Label238").ZenFontName = fontName
            ConvLabelField("Label238").HanFontName = fontName
            ConvLabelField("Label244").ZenFontName = fontName
            ConvLabelField("Label244").HanFontName = fontName
            If DEFINE.G_Option(0) = 1 Then
                DirectCast(ConvTextField("RCK1-mg2"), CnText).ZenFontName = fontName
                DirectCast(ConvTextField("RCK1-mg2"), CnText).HanFontName = fontName
            End If
            ConvLabelField("Label239").ZenFontName = fontName
            ConvLabelField("Label239").HanFontName = fontName
            ConvLabelField("Label245").ZenFontName = fontName
            ConvLabelField("Label245").HanFontName = fontName
            If DEFINE.G_Option(0) = 1 Then
                DirectCast(ConvTextField("RCK1-mgb"), CnText).ZenFontName = fontName
                DirectCast(ConvTextField("RCK1-mgb"), CnText).HanFontName = fontName
            End If
            ConvLabelField("Label240").ZenFontName = fontName
            ConvLabelField("Label240").HanFontName = fontName
            ' From RCK1-mgb on, a single label lies between consecutive guarded fields instead of
            ' two.
            If DEFINE.G_Option(0) = 1 Then
                DirectCast(ConvTextField("RCK1-i"), CnText).ZenFontName = fontName
                DirectCast(ConvTextField("RCK1-i"), CnText).HanFontName = fontName
            End If
            ConvLabelField("Label241").ZenFontName = fontName
            ConvLabelField("Label241").HanFontName = fontName
            If DEFINE.G_Option(0) = 1 Then
                DirectCast(ConvTextField("RCK1-ng"), CnText).ZenFontName = fontName
                DirectCast(ConvTextField("RCK1-ng"), CnText).HanFontName = fontName
            End If
            ConvLabelField("Label242").ZenFontName = fontName
            ConvLabelField("Label242").HanFontName = fontName
            If DEFINE.G_Option(0) = 1 Then
                ' RCK1-Jg is the last write in the rack section. When G_Option(0) is not 1, the
                ' last write is Label242, and the Try still ends without an exception.
                DirectCast(ConvTextField("RCK1-Jg"), CnText).ZenFontName = fontName
                DirectCast(ConvTextField("RCK1-Jg"), CnText).HanFontName = fontName
            End If

        Catch ex As Exception
            ' MethodBase.GetCurrentMethod.Name() gives this method's name, so the log entry shows
            ' which section was being set when the failure happened.
            OutErrorLog(MethodBase.GetCurrentMethod.Name(), ex)
            ' Throw ex resets the stack trace so that callers see it starting in this method. The
            ' exception object is handed to OutErrorLog before that reset, so keep the log call
            ' ahead of the rethrow.
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' 帳票のフォントをシステムの言語に合わせて変更する(ローラー)
    ''' </summary>
    Private Sub SetFontNameRoll()
        ' This is the same language and OS selection as in SetFontNameRack. A change to the font
        ' choice has to be repeated in all four section methods.
        Dim fontName As String = String.Empty

        ' The Try opens before the font is chosen, so the Exit Sub for other language modes leaves
        ' from inside it. There is no Finally, so nothing else runs on that path and OutErrorLog
        ' is not called.
        Try
            ' 繁体・簡体中国語表示時
            If SharedValues.Language_Mode = SharedValues.LANGUAGE.Chinese_Hantai OrElse
                SharedValues.Language_Mode = SharedValues.LANGUAGE.Chinese_Kantai Then
                ' WindowsXPの場合
                If SharedValues.OSVersion = SharedValues.OS.WindowsXP Then
                    ' Each section method computes fontName as a local of its own, and none reads
                    ' the value another method chose. Calling the four methods in any order
                    ' therefore gives the same fonts.
                    If SharedValues.Language_Mode = SharedValues.LANGUAGE.Chinese_Hantai Then
                        fontName = "SimHei"
                    Else
                        fontName = "宋体"
                    End If
                Else
                    ' WindowsXP以外の場合
                    fontName = "SimSun-ExtB"
                End If
            Else
                ' 日本語の場合は修正の必要なし
                Exit Sub
            End If

            ' ローラー
            ConvLabelField("Label36").ZenFontName = fontName
            ' The roller section has the same shape as the rack section: label and RLL1 text-field
            ' pairs, then a G_Option(1) split, then eight fields guarded by G_Option(0). The names
            ' use RLL1 where the rack uses RCK1, but the suffixes are not all the same.
            ConvLabelField("Label36").HanFontName = fontName
            ConvLabelField("Label83").ZenFontName = fontName
            ConvLabelField("Label83").HanFontName = fontName
            DirectCast(ConvTextField("RLL1-m"), CnText).ZenFontName = fontName
            DirectCast(ConvTextField("RLL1-m"), CnText).HanFontName = fontName
            ConvLabelField("Label113").ZenFontName = fontName
            ConvLabelField("Label113").HanFontName = fontName
            ConvLabelField("Label249").ZenFontName = fontName
            ConvLabelField("Label249").HanFontName = fontName
            ' RLL1-D is the second of the two roller text fields written before the option split,
            ' as RCK1-D is in the rack section.
            DirectCast(ConvTextField("RLL1-D"), CnText).ZenFontName = fontName
            DirectCast(ConvTextField("RLL1-D"), CnText).HanFontName = fontName
            ConvLabelField("Label114").ZenFontName = fontName
            ConvLabelField("Label114").HanFontName = fontName
            ConvLabelField("Label250").ZenFontName = fontName
            ConvLabelField("Label250").HanFontName = fontName
            ConvLabelField("Label115").ZenFontName = fontName
            ConvLabelField("Label115").HanFontName = fontName
            ConvLabelField("Label251").ZenFontName = fontName
            ConvLabelField("Label251").HanFontName = fontName
            ConvLabelField("Label252").ZenFontName = fontName
            ConvLabelField("Label252").HanFontName = fontName
            ConvLabelField("Label116").ZenFontName = fontName
            ConvLabelField("Label116").HanFontName = fontName
            ' Same split as the rack section: G_Option(1) = 0 sets RLL1-mr, any other value sets
            ' RLL1-w and RLL1-p instead.
            If DEFINE.G_Option(1) = 0 Then
                ' In this section the G_Option(1) = 0 field is RLL1-mr, where the rack uses
                ' RCK1-mp. Lines copied from the rack need this suffix changed, not only the
                ' prefix.
                DirectCast(ConvTextField("RLL1-mr"), CnText).ZenFontName = fontName
                DirectCast(ConvTextField("RLL1-mr"), CnText).HanFontName = fontName
            Else
                ' RLL1-w and RLL1-p use the same suffixes as the rack's Else branch, so only the 0
                ' branch differs between the two sections.
                DirectCast(ConvTextField("RLL1-w"), CnText).ZenFontName = fontName
                DirectCast(ConvTextField("RLL1-w"), CnText).HanFontName = fontName
                DirectCast(ConvTextField("RLL1-p"), CnText).ZenFontName = fontName
                DirectCast(ConvTextField("RLL1-p"), CnText).HanFontName = fontName
            End If
            ' From Label253 on, the roller fields are set whichever G_Option(1) branch ran.
            ConvLabelField("Label253").ZenFontName = fontName
            ConvLabelField("Label253").HanFontName = fontName
            ' "RLL1-P" differs from "RLL1-p", set in the option branch above, only in letter case.
            ' Keep the exact case of each name when editing these lines.
            DirectCast(ConvTextField("RLL1-P"), CnText).ZenFontName = fontName
            DirectCast(ConvTextField("RLL1-P"), CnText).HanFontName = fontName
            ConvLabelField("Label121").ZenFontName = fontName
            ConvLabelField("Label121").HanFontName = fontName
            ConvLabelField("Label254").ZenFontName = fontName
            ConvLabelField("Label254").HanFontName = fontName
            ' RLL1-N here and RLL1-n two pairs below are another pair of names that differ only in
            ' letter case. Both are written one after the other with no option check, so keep each
            ' spelling exact.
            DirectCast(ConvTextField("RLL1-N"), CnText).ZenFontName = fontName
            DirectCast(ConvTextField("RLL1-N"), CnText).HanFontName = fontName
            ConvLabelField("Label255").ZenFontName = fontName
            ConvLabelField("Label255").HanFontName = fontName
            DirectCast(ConvTextField("RLL1-n"), CnText).ZenFontName = fontName
            DirectCast(ConvTextField("RLL1-n"), CnText).HanFontName = fontName
            ConvLabelField("Label256").ZenFontName = fontName
            ConvLabelField("Label256").HanFontName = fontName
            DirectCast(ConvTextField("RLL1-u"), CnText).ZenFontName = fontName
            DirectCast(ConvTextField("RLL1-u"), CnText).HanFontName = fontName
            ConvLabelField("Label257").ZenFontName = fontName
            ConvLabelField("Label257").HanFontName = fontName
            DirectCast(ConvTextField("RLL1-a"), CnText).ZenFontName = fontName
            DirectCast(ConvTextField("RLL1-a"), CnText).HanFontName = fontName
            ConvLabelField("Label118").ZenFontName = fontName
            ConvLabelField("Label118").HanFontName = fontName
            ConvLabelField("Label258").ZenFontName = fontName
            ConvLabelField("Label258").HanFontName = fontName
            DirectCast(ConvTextField("RLL1-FA"), CnText).ZenFontName = fontName
            DirectCast(ConvTextField("RLL1-FA"), CnText).HanFontName = fontName
            ConvLabelField("Label119").ZenFontName = fontName
            ConvLabelField("Label119").HanFontName = fontName
            ConvLabelField("Label259").ZenFontName = fontName
            ConvLabelField("Label259").HanFontName = fontName
            DirectCast(ConvTextField("RLL1-Je"), CnText).ZenFontName = fontName
            DirectCast(ConvTextField("RLL1-Je"), CnText).HanFontName = fontName
            ConvLabelField("Label260").ZenFontName = fontName
            ConvLabelField("Label260").HanFontName = fontName
            ConvLabelField("Label272").ZenFontName = fontName
            ' Label272 is the last unconditional label before the first guarded field, in the same
            ' place as Label247 in the rack section.
            ConvLabelField("Label272").HanFontName = fontName
            ' As in the rack section, RLL1-Dg1, Dg2, mg1, mg2, mgb, i, ng and Jg get the font only
            ' when G_Option(0) is 1, while their labels are always set.
            If DEFINE.G_Option(0) = 1 Then
                ' Example: with G_Option(0) = 0 and G_Option(1) = 0, the roller section writes
                ' RLL1-mr but none of the eight guarded fields. Every label between them still
                ' gets the new font.
                DirectCast(ConvTextField("RLL1-Dg1"), CnText).ZenFontName = fontName
                DirectCast(ConvTextField("RLL1-Dg1"), CnText).HanFontName = fontName
            End If
            ConvLabelField("Label261").ZenFontName = fontName
            ConvLabelField("Label261").HanFontName = fontName
            ConvLabelField("Label273").ZenFontName = fontName
            ConvLabelField("Label273").HanFontName = fontName
            If DEFINE.G_Option(0) = 1 Then
                DirectCast(ConvTextField("RLL1-Dg2"), CnText).ZenFontName = fontName
                DirectCast(ConvTextField("RLL1-Dg2"), CnText).HanFontName = fontName
            End If
            ConvLabelField("Label262").ZenFontName = fontName
            ConvLabelField("Label262").HanFontName = fontName
            ConvLabelField("Label268").ZenFontName = fontName
            ConvLabelField("Label268").HanFontName = fontName
            If DEFINE.G_Option(0) = 1 Then
                DirectCast(ConvTextField("RLL1-mg1"), CnText).ZenFontName = fontName
                DirectCast(ConvTextField("RLL1-mg1"), CnText).HanFontName = fontName
            End If
            ConvLabelField("Label263").ZenFontName = fontName
            ConvLabelField("Label263").HanFontName = fontName
            ConvLabelField("Label269").ZenFontName = fontName
            ConvLabelField("Label269").HanFontName = fontName
            If DEFINE.G_Option(0) = 1 Then
                DirectCast(ConvTextField("RLL1-mg2"), CnText).ZenFontName = fontName
                DirectCast(ConvTextField("RLL1-mg2"), CnText).HanFontName = fontName
            End If
            ConvLabelField("Label264").ZenFontName = fontName
            ConvLabelField("Label264").HanFontName = fontName
            ConvLabelField("Label270").ZenFontName = fontName
            ConvLabelField("Label270").HanFontName = fontName
            If DEFINE.G_Option(0) = 1 Then
                DirectCast(ConvTextField("RLL1-mgb"), CnText).ZenFontName = fontName
                DirectCast(ConvTextField("RLL1-mgb"), CnText).HanFontName = fontName
            End If
            ConvLabelField("Label265").ZenFontName = fontName
            ConvLabelField("Label265").HanFontName = fontName
            If DEFINE.G_Option(0) = 1 Then
                DirectCast(ConvTextField("RLL1-i"), CnText).ZenFontName = fontName
                DirectCast(ConvTextField("RLL1-i"), CnText).HanFontName = fontName
            End If
            ConvLabelField("Label266").ZenFontName = fontName
            ConvLabelField("Label266").HanFontName = fontName
            If DEFINE.G_Option(0) = 1 Then
                DirectCast(ConvTextField("RLL1-ng"), CnText).ZenFontName = fontName
                DirectCast(ConvTextField("RLL1-ng"), CnText).HanFontName = fontName
            End If
            ConvLabelField("Label267").ZenFontName = fontName
            ConvLabelField("Label267").HanFontName = fontName
            If DEFINE.G_Option(0) = 1 Then
                ' RLL1-Jg ends the roller writes. Unlike the index section, no label follows the
                ' last guarded field here.
                DirectCast(ConvTextField("RLL1-Jg"), CnText).ZenFontName = fontName
                DirectCast(ConvTextField("RLL1-Jg"), CnText).HanFontName = fontName
            End If

        Catch ex As Exception
            ' A failure in this method is logged under the name SetFontNameRoll. That keeps it
            ' apart from the same cast failing in the rack or index method.
            OutErrorLog(MethodBase.GetCurrentMethod.Name(), ex)
            ' The exception leaves the method after logging. A caller that runs the section
            ' methods one after another stops at the first failing one unless it catches the
            ' exception itself.
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' 帳票のフォントをシステムの言語に合わせて変更する(インデックス)
    ''' </summary>
    Private Sub SetFontNameIndex()
        ' This is the same language and OS selection as in the other section methods, so keep the
        ' four copies in step.
        Dim fontName As String = String.Empty

        ' The font choice and the field writes share this Try. Any exception raised while choosing
        ' the font is logged and rethrown in the same way as one raised by a field write.
        Try
            ' 繁体・簡体中国語表示時
            If SharedValues.Language_Mode = SharedValues.LANGUAGE.Chinese_Hantai OrElse
                SharedValues.Language_Mode = SharedValues.LANGUAGE.Chinese_Kantai Then
                ' WindowsXPの場合
                If SharedValues.OSVersion = SharedValues.OS.WindowsXP Then
                    If SharedValues.Language_Mode = SharedValues.LANGUAGE.Chinese_Hantai Then
                        fontName = "SimHei"
                    Else
                        fontName = "宋体"
                    End If
                Else
                    ' WindowsXP以外の場合
                    fontName = "SimSun-ExtB"
                End If
            Else
                ' 日本語の場合は修正の必要なし
                Exit Sub
            End If

            ' インデックス
            ConvLabelField("Label41").ZenFontName = fontName
            ' The index section has one text field, IDX1-D, before the option split. The rack and
            ' roller sections each have two there, the m and D fields.
            ConvLabelField("Label41").HanFontName = fontName
            ConvLabelField("Label274").ZenFontName = fontName
            ConvLabelField("Label274").HanFontName = fontName
            DirectCast(ConvTextField("IDX1-D"), CnText).ZenFontName = fontName
            DirectCast(ConvTextField("IDX1-D"), CnText).HanFontName = fontName
            ConvLabelField("Label123").ZenFontName = fontName
            ConvLabelField("Label123").HanFontName = fontName
            ConvLabelField("Label289").ZenFontName = fontName
            ConvLabelField("Label289").HanFontName = fontName
            ConvLabelField("Label124").ZenFontName = fontName
            ConvLabelField("Label124").HanFontName = fontName
            ConvLabelField("Label290").ZenFontName = fontName
            ConvLabelField("Label290").HanFontName = fontName
            ConvLabelField("Label291").ZenFontName = fontName
            ConvLabelField("Label291").HanFontName = fontName
            ConvLabelField("Label122").ZenFontName = fontName
            ConvLabelField("Label122").HanFontName = fontName
            ' In the index section G_Option(1) = 0 selects IDX1-mT, and any other value selects
            ' IDX1-LT and IDX1-p. IDX1-m below is set in both cases.
            If DEFINE.G_Option(1) = 0 Then
                ' The index section's choices differ from the other two sections: the G_Option(1)
                ' = 0 field ends in mT, and the Else branch pairs LT with p rather than w with p.
                DirectCast(ConvTextField("IDX1-mT"), CnText).ZenFontName = fontName
                DirectCast(ConvTextField("IDX1-mT"), CnText).HanFontName = fontName
            Else
                DirectCast(ConvTextField("IDX1-LT"), CnText).ZenFontName = fontName
                DirectCast(ConvTextField("IDX1-LT"), CnText).HanFontName = fontName
                DirectCast(ConvTextField("IDX1-p"), CnText).ZenFontName = fontName
                DirectCast(ConvTextField("IDX1-p"), CnText).HanFontName = fontName
            End If
            ' From Label292 on, the index fields are set whichever G_Option(1) branch ran.
            ConvLabelField("Label292").ZenFontName = fontName
            ConvLabelField("Label292").HanFontName = fontName
            ' IDX1-m is written after the split here but before it in the rack and roller
            ' sections. That order matters only for which fields keep their old font if an earlier
            ' cast throws.
            DirectCast(ConvTextField("IDX1-m"), CnText).ZenFontName = fontName
            DirectCast(ConvTextField("IDX1-m"), CnText).HanFontName = fontName
            ConvLabelField("Label125").ZenFontName = fontName
            ConvLabelField("Label125").HanFontName = fontName
            ConvLabelField("Label293").ZenFontName = fontName
            ConvLabelField("Label293").HanFontName = fontName
            ' IDX1-N comes first, and IDX1-l, with a lower-case L, follows two pairs later. Keep
            ' both spellings exact.
            DirectCast(ConvTextField("IDX1-N"), CnText).ZenFontName = fontName
            DirectCast(ConvTextField("IDX1-N"), CnText).HanFontName = fontName
            ConvLabelField("Label294").ZenFontName = fontName
            ConvLabelField("Label294").HanFontName = fontName
            DirectCast(ConvTextField("IDX1-l"), CnText).ZenFontName = fontName
            DirectCast(ConvTextField("IDX1-l"), CnText).HanFontName = fontName
            ConvLabelField("Label128").ZenFontName = fontName
            ConvLabelField("Label128").HanFontName = fontName
            ConvLabelField("Label295").ZenFontName = fontName
            ConvLabelField("Label295").HanFontName = fontName
            ' IDX1-Jm and IDX1-Te have no RCK1 or RLL1 counterpart in this code. The index lines
            ' cannot be produced by renaming the rack lines alone.
            DirectCast(ConvTextField("IDX1-Jm"), CnText).ZenFontName = fontName
            DirectCast(ConvTextField("IDX1-Jm"), CnText).HanFontName = fontName
            ConvLabelField("Label296").ZenFontName = fontName
            ConvLabelField("Label296").HanFontName = fontName
            DirectCast(ConvTextField("IDX1-Te"), CnText).ZenFontName = fontName
            DirectCast(ConvTextField("IDX1-Te"), CnText).HanFontName = fontName
            ConvLabelField("Label131").ZenFontName = fontName
            ConvLabelField("Label131").HanFontName = fontName
            ConvLabelField("Label297").ZenFontName = fontName
            ConvLabelField("Label297").HanFontName = fontName
            DirectCast(ConvTextField("IDX1-Je"), CnText).ZenFontName = fontName
            DirectCast(ConvTextField("IDX1-Je"), CnText).HanFontName = fontName
            ConvLabelField("Label275").ZenFontName = fontName
            ConvLabelField("Label275").HanFontName = fontName
            ConvLabelField("Label286").ZenFontName = fontName
            ' Label286 is the last unconditional label before the guarded block, in the same place
            ' as Label247 and Label272 in the other sections.
            ConvLabelField("Label286").HanFontName = fontName
            ' IDX1-Dg1, Dg2, mg1, mg2, mgb, i, ng and Jg follow the same G_Option(0) = 1 rule as
            ' the rack and roller fields.
            If DEFINE.G_Option(0) = 1 Then
                DirectCast(ConvTextField("IDX1-Dg1"), CnText).ZenFontName = fontName
                DirectCast(ConvTextField("IDX1-Dg1"), CnText).HanFontName = fontName
            End If
            ConvLabelField("Label276").ZenFontName = fontName
            ConvLabelField("Label276").HanFontName = fontName
            ConvLabelField("Label287").ZenFontName = fontName
            ConvLabelField("Label287").HanFontName = fontName
            If DEFINE.G_Option(0) = 1 Then
                DirectCast(ConvTextField("IDX1-Dg2"), CnText).ZenFontName = fontName
                DirectCast(ConvTextField("IDX1-Dg2"), CnText).HanFontName = fontName
            End If
            ConvLabelField("Label277").ZenFontName = fontName
            ConvLabelField("Label277").HanFontName = fontName
            ConvLabelField("Label283").ZenFontName = fontName
            ConvLabelField("Label283").HanFontName = fontName
            If DEFINE.G_Option(0) = 1 Then
                DirectCast(ConvTextField("IDX1-mg1"), CnText).ZenFontName = fontName
                DirectCast(ConvTextField("IDX1-mg1"), CnText).HanFontName = fontName
            End If
            ConvLabelField("Label278").ZenFontName = fontName
            ConvLabelField("Label278").HanFontName = fontName
            ConvLabelField("Label284").ZenFontName = fontName
            ConvLabelField("Label284").HanFontName = fontName
            If DEFINE.G_Option(0) = 1 Then
                DirectCast(ConvTextField("IDX1-mg2"), CnText).ZenFontName = fontName
                DirectCast(ConvTextField("IDX1-mg2"), CnText).HanFontName = fontName
            End If
            ConvLabelField("Label279").ZenFontName = fontName
            ConvLabelField("Label279").HanFontName = fontName
            ConvLabelField("Label285").ZenFontName = fontName
            ConvLabelField("Label285").HanFontName = fontName
            If DEFINE.G_Option(0) = 1 Then
                DirectCast(ConvTextField("IDX1-mgb"), CnText).ZenFontName = fontName
                DirectCast(ConvTextField("IDX1-mgb"), CnText).HanFontName = fontName
            End If
            ConvLabelField("Label280").ZenFontName = fontName
            ConvLabelField("Label280").HanFontName = fontName
            If DEFINE.G_Option(0) = 1 Then
                DirectCast(ConvTextField("IDX1-i"), CnText).ZenFontName = fontName
                DirectCast(ConvTextField("IDX1-i"), CnText).HanFontName = fontName
            End If
            ConvLabelField("Label281").ZenFontName = fontName
            ConvLabelField("Label281").HanFontName = fontName
            If DEFINE.G_Option(0) = 1 Then
                DirectCast(ConvTextField("IDX1-ng"), CnText).ZenFontName = fontName
                DirectCast(ConvTextField("IDX1-ng"), CnText).HanFontName = fontName
            End If
            ConvLabelField("Label282").ZenFontName = fontName
            ConvLabelField("Label282").HanFontName = fontName
            If DEFINE.G_Option(0) = 1 Then
                DirectCast(ConvTextField("IDX1-Jg"), CnText).ZenFontName = fontName
                DirectCast(ConvTextField("IDX1-Jg"), CnText).HanFontName = fontName
            End If
            ' Label43 is set after the option-guarded fields and does not depend on either option.
            ConvLabelField("Label43").ZenFontName = fontName
            ' As the last write in the Try, Label43 is set only if every earlier cast succeeded.
            ' With G_Option(0) = 1, that includes all eight guarded IDX1 casts.
            ConvLabelField("Label43").HanFontName = fontName

        Catch ex As Exception
            ' A failure here is logged under the name SetFontNameIndex.
            OutErrorLog(MethodBase.GetCurrentMethod.Name(), ex)
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' 帳票のフォントをシステムの言語に合わせて変更する(加熱炉入抽比)
    ''' </summary>
    Private Sub SetFontNameManual()
        ' This section touches only Label81 and Label84, with no text fields and no option checks.
        ' The font selection above it still has to match the other three methods.
        Dim fontName As String = String.Empty

        ' No DirectCast appears in this method. The Catch is reached only by exceptions raised
        ' while choosing the font, inside ConvLabelField, or in the font property setters.
        Try
            ' 繁体・簡体中国語表示時
            If SharedValues.Language_Mode = SharedValues.LANGUAGE.Chinese_Hantai OrElse
                SharedValues.Language_Mode = SharedValues.LANGUAGE.Chinese_Kantai Then
                ' WindowsXPの場合
                If SharedValues.OSVersion = SharedValues.OS.WindowsXP Then
                    If SharedValues.Language_Mode = SharedValues.LANGUAGE.Chinese_Hantai Then
                        fontName = "SimHei"
                    Else
                        fontName = "宋体"
                    End If
                Else
                    ' WindowsXP以外の場合
                    fontName = "SimSun-ExtB"
                End If
            Else
                ' 日本語の場合は修正の必要なし
                Exit Sub
            End If

            ' 加熱炉入抽比
            ConvLabelField("Label81").ZenFontName = fontName
            ' Label81 and Label84 take the font whatever G_Option(0) and G_Option(1) hold, since
            ' this method reads neither option.
            ConvLabelField("Label81").HanFontName = fontName
            ConvLabelField("Label84").ZenFontName = fontName
            ConvLabelField("Label84").HanFontName = fontName

        Catch ex As Exception
            ' A failure here is logged under the name SetFontNameManual.
            OutErrorLog(MethodBase.GetCurrentMethod.Name(), ex)
            ' As in the other three methods, the caught exception is rethrown after logging, so a
            ' failed write never lets this method return normally.
            Throw ex
        End Try
    End Sub
End Class
