' Fills the fields of a ReportForm2 layout page with captions and values. Four label methods ask
' m_clsDispInfo.GetLbl for the caption records of one section key. Each then sends every record's
' strDispName to a fixed CnText label picked by its strNum code. Three data methods copy values
' held in DEFINE (save file, customer, note, print count, version and the numbers in
' G_OMS1S01_Param) into named text fields, rounding the numbers through CCalc.CalcRound. No method
' here reads what another writes, so they can run in any order, but a lookup that yields no CnText
' makes its assignment throw. Every method logs a failure under its own name and rethrows it, and
' fields set before the failure keep their new text.
Option Strict Off
Option Explicit On

Imports Alvovia.CnDraw
Imports Alvovia.CnDraw.Object
Imports System.Reflection

Partial Public Class ReportForm2
    Inherits ReportFormBase

#Region "ラベル設定"
    '''*****************************************************************************
    ''' <summary>点検個所 ラベル設定</summary>
    '''*****************************************************************************
    Private Sub SetLabelIndex()

        ' strConText holds the caption of the current record and is reassigned on each pass before
        ' use, so the empty starting value is never written to a label.
        Dim strConText As String = String.Empty
        Dim al_Lbl As ArrayList
        al_Lbl = Nothing

        Try

            ' The key "prtPage2Index" selects which set of records comes back. The other label
            ' methods differ from this one only in this key and in their case table.
            al_Lbl = m_clsDispInfo.GetLbl("prtPage2Index", "ラベル")

            ' An empty list makes the range 0 To -1, so the body never runs and no label changes.
            ' A Nothing list makes Count throw, which the Catch logs and rethrows.
            For InxLbl As Integer = 0 To al_Lbl.Count - 1
                strConText = CType(al_Lbl(InxLbl), CDefCom.REC_LBL).strDispName

                ' Codes are compared as text, so "0500" or "500 " matches no case and is skipped.
                ' If two records share a code, the later one in the list wins, since each one just
                ' overwrites the label's Text.
                Select Case CType(al_Lbl(InxLbl), CDefCom.REC_LBL).strNum

                    ' The mapping from code to label name is fixed here, and the label names do
                    ' not follow the codes in order, so adding a code means finding the right
                    ' label in the layout. Example: a record with strNum "501" and strDispName "A"
                    ' sets Label274's Text to "A".
                    Case "500"
                        CType(ConvLabelField("Label41"), Alvovia.CnDraw.Object.CnText).Text = strConText
                    Case "501"
                        CType(ConvLabelField("Label274"), Alvovia.CnDraw.Object.CnText).Text = strConText
                    Case "502"
                        CType(ConvLabelField("Label123"), Alvovia.CnDraw.Object.CnText).Text = strConText
                    Case "503"
                        CType(ConvLabelField("Label289"), Alvovia.CnDraw.Object.CnText).Text = strConText
                    Case "504"
                        CType(ConvLabelField("Label124"), Alvovia.CnDraw.Object.CnText).Text = strConText
                    Case "505"
                        CType(ConvLabelField("Label290"), Alvovia.CnDraw.Object.CnText).Text = strConText

                    ' Codes 506, 515, 519 and 533 are matched but do nothing, so their captions
                    ' never reach the page. A code not listed at all behaves the same way.
                    Case "506"

                    Case "507"
                        CType(ConvLabelField("Label291"), Alvovia.CnDraw.Object.CnText).Text = strConText

                    Case "508"
                        CType(ConvLabelField("Label122"), Alvovia.CnDraw.Object.CnText).Text = strConText
                    Case "509"
                        CType(ConvLabelField("Label292"), Alvovia.CnDraw.Object.CnText).Text = strConText
                    Case "510"
                        CType(ConvLabelField("Label125"), Alvovia.CnDraw.Object.CnText).Text = strConText
                    Case "511"
                        CType(ConvLabelField("Label293"), Alvovia.CnDraw.Object.CnText).Text = strConText
                    Case "512"
                        CType(ConvLabelField("Label294"), Alvovia.CnDraw.Object.CnText).Text = strConText
                    Case "513"
                        CType(ConvLabelField("Label128"), Alvovia.CnDraw.Object.CnText).Text = strConText
                    Case "514"
                        CType(ConvLabelField("Label295"), Alvovia.CnDraw.Object.CnText).Text = strConText

                    Case "515"

                    Case "516"
                        CType(ConvLabelField("Label296"), Alvovia.CnDraw.Object.CnText).Text = strConText
                    Case "517"
                        CType(ConvLabelField("Label131"), Alvovia.CnDraw.Object.CnText).Text = strConText
                    Case "518"
                        CType(ConvLabelField("Label297"), Alvovia.CnDraw.Object.CnText).Text = strConText

                    Case "519"

                    Case "520"
                        CType(ConvLabelField("Label275"), Alvovia.CnDraw.Object.CnText).Text = strConText
                    Case "521"
                        CType(ConvLabelField("Label286"), Alvovia.CnDraw.Object.CnText).Text = strConText
                    Case "522"
                        CType(ConvLabelField("Label276"), Alvovia.CnDraw.Object.CnText).Text = strConText
                    Case "523"
                        CType(ConvLabelField("Label287"), Alvovia.CnDraw.Object.CnText).Text = strConText
                    Case "524"
                        CType(ConvLabelField("Label277"), Alvovia.CnDraw.Object.CnText).Text = strConText
                    Case "525"
                        CType(ConvLabelField("Label283"), Alvovia.CnDraw.Object.CnText).Text = strConText
                    Case "526"
                        CType(ConvLabelField("Label278"), Alvovia.CnDraw.Object.CnText).Text = strConText
                    Case "527"
                        CType(ConvLabelField("Label284"), Alvovia.CnDraw.Object.CnText).Text = strConText
                    Case "528"
                        CType(ConvLabelField("Label279"), Alvovia.CnDraw.Object.CnText).Text = strConText
                    Case "529"
                        CType(ConvLabelField("Label285"), Alvovia.CnDraw.Object.CnText).Text = strConText
                    Case "530"
                        CType(ConvLabelField("Label280"), Alvovia.CnDraw.Object.CnText).Text = strConText
                    Case "531"
                        CType(ConvLabelField("Label281"), Alvovia.CnDraw.Object.CnText).Text = strConText
                    Case "532"
                        CType(ConvLabelField("Label282"), Alvovia.CnDraw.Object.CnText).Text = strConText

                    Case "533"

                    Case "534"
                        CType(ConvLabelField("Label43"), Alvovia.CnDraw.Object.CnText).Text = strConText

                End Select

            Next

        Catch ex As Exception
            ' GetCurrentMethod.Name yields "SetLabelIndex", so the log entry names this method
            ' without a hard-coded string.
            Call OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)

            ' Rethrowing hands the failure to the caller after logging, and labels set earlier in
            ' the loop keep their new text.
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' 点検個所 ラベル設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetLabelManual()

        Dim strConText As String = String.Empty
        Dim al_Lbl As ArrayList
        al_Lbl = Nothing
        Try

            ' This is the same loop as in SetLabelIndex but under the key "prtPage2Manual". Only
            ' codes 500 and 501 are mapped, to Label81 and Label84, and every other code is
            ' ignored.
            al_Lbl = m_clsDispInfo.GetLbl("prtPage2Manual", "ラベル")

            For InxLbl As Integer = 0 To al_Lbl.Count - 1
                strConText = CType(al_Lbl(InxLbl), CDefCom.REC_LBL).strDispName

                Select Case CType(al_Lbl(InxLbl), CDefCom.REC_LBL).strNum

                    Case "500"
                        CType(ConvLabelField("Label81"), Alvovia.CnDraw.Object.CnText).Text = strConText
                    Case "501"
                        CType(ConvLabelField("Label84"), Alvovia.CnDraw.Object.CnText).Text = strConText

                End Select

            Next

        Catch ex As Exception
            Call OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)

            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' 点検項目 ラベル設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetLabelArm()

        Dim strConText As String = String.Empty
        Dim al_Lbl As ArrayList
        al_Lbl = Nothing
        Try

            ' The key "prtPage2Arm" has its own label table. Across all four label methods, no
            ' label name appears in more than one table, so running them in any order never
            ' overwrites another section's caption.
            al_Lbl = m_clsDispInfo.GetLbl("prtPage2Arm", "ラベル")

            For InxLbl As Integer = 0 To al_Lbl.Count - 1
                strConText = CType(al_Lbl(InxLbl), CDefCom.REC_LBL).strDispName

                Select Case CType(al_Lbl(InxLbl), CDefCom.REC_LBL).strNum

                    Case "500"
                        CType(ConvLabelField("Label298"), Alvovia.CnDraw.Object.CnText).Text = strConText
                    Case "501"
                        CType(ConvLabelField("Label299"), Alvovia.CnDraw.Object.CnText).Text = strConText
                    Case "502"
                        CType(ConvLabelField("Label300"), Alvovia.CnDraw.Object.CnText).Text = strConText
                    Case "503"
                        CType(ConvLabelField("Label308"), Alvovia.CnDraw.Object.CnText).Text = strConText
                    Case "504"
                        CType(ConvLabelField("Label301"), Alvovia.CnDraw.Object.CnText).Text = strConText
                    Case "505"
                        CType(ConvLabelField("Label309"), Alvovia.CnDraw.Object.CnText).Text = strConText
                    Case "506"
                        CType(ConvLabelField("Label302"), Alvovia.CnDraw.Object.CnText).Text = strConText
                    Case "507"
                        CType(ConvLabelField("Label310"), Alvovia.CnDraw.Object.CnText).Text = strConText
                    Case "508"
                        CType(ConvLabelField("Label332"), Alvovia.CnDraw.Object.CnText).Text = strConText
                    Case "509"
                        CType(ConvLabelField("Label311"), Alvovia.CnDraw.Object.CnText).Text = strConText

                    ' Codes 510, 514 and 528 are matched but leave the page unchanged. Since 528
                    ' is the last case, codes above it also fall through without effect.
                    Case "510"

                    Case "511"
                        CType(ConvLabelField("Label312"), Alvovia.CnDraw.Object.CnText).Text = strConText
                    Case "512"
                        CType(ConvLabelField("Label333"), Alvovia.CnDraw.Object.CnText).Text = strConText
                    Case "513"
                        CType(ConvLabelField("Label317"), Alvovia.CnDraw.Object.CnText).Text = strConText

                    Case "514"

                    Case "515"
                        CType(ConvLabelField("Label320"), Alvovia.CnDraw.Object.CnText).Text = strConText
                    Case "516"
                        CType(ConvLabelField("Label326"), Alvovia.CnDraw.Object.CnText).Text = strConText
                    Case "517"
                        CType(ConvLabelField("Label321"), Alvovia.CnDraw.Object.CnText).Text = strConText
                    Case "518"
                        CType(ConvLabelField("Label327"), Alvovia.CnDraw.Object.CnText).Text = strConText
                    Case "519"
                        CType(ConvLabelField("Label322"), Alvovia.CnDraw.Object.CnText).Text = strConText
                    Case "520"
                        CType(ConvLabelField("Label328"), Alvovia.CnDraw.Object.CnText).Text = strConText
                    Case "521"
                        CType(ConvLabelField("Label323"), Alvovia.CnDraw.Object.CnText).Text = strConText
                    Case "522"
                        CType(ConvLabelField("Label329"), Alvovia.CnDraw.Object.CnText).Text = strConText
                    Case "523"
                        CType(ConvLabelField("Label324"), Alvovia.CnDraw.Object.CnText).Text = strConText
                    Case "524"
                        CType(ConvLabelField("Label330"), Alvovia.CnDraw.Object.CnText).Text = strConText
                    Case "525"
                        CType(ConvLabelField("Label318"), Alvovia.CnDraw.Object.CnText).Text = strConText
                    Case "526"
                        CType(ConvLabelField("Label319"), Alvovia.CnDraw.Object.CnText).Text = strConText
                    Case "527"
                        CType(ConvLabelField("Label325"), Alvovia.CnDraw.Object.CnText).Text = strConText
                    Case "528"

                End Select

            Next

        Catch ex As Exception
            Call OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)

            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' 点検項目 ラベル設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetLabelCar()

        Dim strConText As String = String.Empty
        Dim al_Lbl As ArrayList
        al_Lbl = Nothing

        Try

            ' The key "prtPage2Car" is used here. Codes 513, 519 and 533 are matched with no
            ' action, and every other code from 500 to 532 sets exactly one label.
            al_Lbl = m_clsDispInfo.GetLbl("prtPage2Car", "ラベル")

            For InxLbl As Integer = 0 To al_Lbl.Count - 1
                strConText = CType(al_Lbl(InxLbl), CDefCom.REC_LBL).strDispName

                Select Case CType(al_Lbl(InxLbl), CDefCom.REC_LBL).strNum

                    Case "500"
                        CType(ConvLabelField("Label334"), Alvovia.CnDraw.Object.CnText).Text = strConText
                    Case "501"
                        CType(ConvLabelField("Label335"), Alvovia.CnDraw.Object.CnText).Text = strConText
                    Case "502"
                        CType(ConvLabelField("Label336"), Alvovia.CnDraw.Object.CnText).Text = strConText
                    Case "503"
                        CType(ConvLabelField("Label344"), Alvovia.CnDraw.Object.CnText).Text = strConText
                    Case "504"
                        CType(ConvLabelField("Label337"), Alvovia.CnDraw.Object.CnText).Text = strConText
                    Case "505"
                        CType(ConvLabelField("Label350"), Alvovia.CnDraw.Object.CnText).Text = strConText
                    Case "506"
                        CType(ConvLabelField("Label351"), Alvovia.CnDraw.Object.CnText).Text = strConText
                    Case "507"
                        CType(ConvLabelField("Label341"), Alvovia.CnDraw.Object.CnText).Text = strConText
                    Case "508"
                        CType(ConvLabelField("Label369"), Alvovia.CnDraw.Object.CnText).Text = strConText
                    Case "509"
                        CType(ConvLabelField("Label368"), Alvovia.CnDraw.Object.CnText).Text = strConText
                    Case "510"
                        CType(ConvLabelField("Label345"), Alvovia.CnDraw.Object.CnText).Text = strConText
                    Case "511"
                        CType(ConvLabelField("Label338"), Alvovia.CnDraw.Object.CnText).Text = strConText
                    Case "512"
                        CType(ConvLabelField("Label346"), Alvovia.CnDraw.Object.CnText).Text = strConText

                    Case "513"

                    Case "514"
                        CType(ConvLabelField("Label347"), Alvovia.CnDraw.Object.CnText).Text = strConText
                    Case "515"
                        CType(ConvLabelField("Label339"), Alvovia.CnDraw.Object.CnText).Text = strConText
                    Case "516"
                        CType(ConvLabelField("Label348"), Alvovia.CnDraw.Object.CnText).Text = strConText
                    Case "517"
                        CType(ConvLabelField("Label349"), Alvovia.CnDraw.Object.CnText).Text = strConText
                    Case "518"
                        CType(ConvLabelField("Label353"), Alvovia.CnDraw.Object.CnText).Text = strConText

                    Case "519"

                    Case "520"
                        CType(ConvLabelField("Label356"), Alvovia.CnDraw.Object.CnText).Text = strConText
                    Case "521"
                        CType(ConvLabelField("Label362"), Alvovia.CnDraw.Object.CnText).Text = strConText
                    Case "522"
                        CType(ConvLabelField("Label357"), Alvovia.CnDraw.Object.CnText).Text = strConText
                    Case "523"
                        CType(ConvLabelField("Label363"), Alvovia.CnDraw.Object.CnText).Text = strConText
                    Case "524"
                        CType(ConvLabelField("Label358"), Alvovia.CnDraw.Object.CnText).Text = strConText
                    Case "525"
                        CType(ConvLabelField("Label364"), Alvovia.CnDraw.Object.CnText).Text = strConText
                    Case "526"
                        CType(ConvLabelField("Label359"), Alvovia.CnDraw.Object.CnText).Text = strConText
                    Case "527"
                        CType(ConvLabelField("Label365"), Alvovia.CnDraw.Object.CnText).Text = strConText
                    Case "528"
                        CType(ConvLabelField("Label360"), Alvovia.CnDraw.Object.CnText).Text = strConText
                    Case "529"
                        CType(ConvLabelField("Label366"), Alvovia.CnDraw.Object.CnText).Text = strConText
                    Case "530"
                        CType(ConvLabelField("Label354"), Alvovia.CnDraw.Object.CnText).Text = strConText
                    Case "531"
                        CType(ConvLabelField("Label355"), Alvovia.CnDraw.Object.CnText).Text = strConText
                    Case "532"
                        CType(ConvLabelField("Label361"), Alvovia.CnDraw.Object.CnText).Text = strConText

                    Case "533"

                End Select

            Next

        Catch ex As Exception
            ' The logged name here is "SetLabelCar". Labels filled before the failure keep their
            ' text.
            Call OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)

            Throw ex
        End Try
    End Sub

#End Region
    '''*****************************************************************************
    ''' <summary>データベース設定</summary>
    '''*****************************************************************************
    Private Sub SetDataBase()

        Try

            ' The name is trimmed first, so a name of only spaces counts as no file, and all four
            ' header fields then get p_strReportNoEntry.
            If String.IsNullOrEmpty(DEFINE.G_SaveFileName.Trim) = False Then
                ' This keeps only the text after the last \ or /. For "C:\a\b.dat" it gives
                ' "b.dat". With no separator, LastIndexOfAny returns -1, so the start is 0 and the
                ' whole trimmed name is kept. A name ending in a separator gives an empty file
                ' field.
                Dim strFilename As String = DEFINE.G_SaveFileName.Trim.Substring(DEFINE.G_SaveFileName.Trim.LastIndexOfAny("\/".ToCharArray()) + 1, _
                                                                                 DEFINE.G_SaveFileName.Trim.Length - DEFINE.G_SaveFileName.Trim.LastIndexOfAny("\/".ToCharArray()) - 1)
                ' Only the part after the last path separator is shown here, while the existence
                ' check below tests the full trimmed path.
                CType(ConvTextField("BAS1-File"), CnText).Text = strFilename
                ' The date field depends on the file still existing on disk. A saved name whose
                ' file has been moved or deleted shows an empty date, not the no-entry marker.
                If System.IO.File.Exists(DEFINE.G_SaveFileName.Trim) Then
                    ' FileDateTime returns the time the file was last written, and
                    ' DateFormatStyle2 formats it.
                    CType(ConvTextField("BAS1-Date"), CnText).Text = Format(FileDateTime(DEFINE.G_SaveFileName), SharedValues.DateFormatStyle2)
                Else
                    CType(ConvTextField("BAS1-Date"), CnText).Text = String.Empty
                End If
                ' The customer name and note are copied as they are, even when empty, once a file
                ' name is present.
                CType(ConvTextField("BAS1-Name"), CnText).Text = DEFINE.G_CustomerName
                CType(ConvTextField("BAS1-Remark"), CnText).Text = DEFINE.G_Note
            Else
                CType(ConvTextField("BAS1-File"), CnText).Text = CDefCom.p_strReportNoEntry
                CType(ConvTextField("BAS1-Date"), CnText).Text = CDefCom.p_strReportNoEntry
                CType(ConvTextField("BAS1-Name"), CnText).Text = CDefCom.p_strReportNoEntry
                CType(ConvTextField("BAS1-Remark"), CnText).Text = CDefCom.p_strReportNoEntry
            End If

            ' Only the print job adds the counter. Example: if the formatted time were "T" and
            ' G_PrintCount were 3, the field would read "T -3", while other output jobs show only
            ' "T".
            If OutJob = ReportFormBase.OutJobConstants.CnPrintOutJob Then
                CType(ConvTextField("BAS1-Today"), CnText).Text = Format(Now, SharedValues.DateFormatStyle1) + " -" + DEFINE.G_PrintCount.ToString
            Else
                CType(ConvTextField("BAS1-Today"), CnText).Text = Format(Now, SharedValues.DateFormatStyle1)

            End If
            ' The version is written after both branches, so it appears even when no file is
            ' named.
            CType(ConvTextField("BAS1-Version"), CnText).Text = DEFINE.G_strDataVersion2


        Catch ex As Exception
            Call OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)

            Throw ex
        End Try
    End Sub

    '''*****************************************************************************
    ''' <summary>パラメータ設定(段取時間)</summary>
    '''*****************************************************************************
    Private Sub SetDataStep()

        Dim clsCalc As CCalc = Nothing
        Try

            ' A new CCalc is made on each call. Only its CalcRound is used, always with 3 as the
            ' second argument.
            clsCalc = New CCalc

            ' CType converts the Double parameter to Decimal before rounding. A value outside
            ' Decimal's range, or one that is not a number, makes the conversion throw, which is
            ' logged and rethrown.
            CType(ConvTextField("STB1-Lambda"), CnText).Text = clsCalc.CalcRound(CType(DEFINE.G_OMS1S01_Param.dblNum(0), Decimal), 3).ToString
            ' NM comes from G_Rpm rather than from the parameter array, and it is rounded the same
            ' way.
            CType(ConvTextField("STB1-NM"), CnText).Text = clsCalc.CalcRound(CType(DEFINE.G_Rpm, Decimal), 3).ToString

            ' G_Option(7) chooses what is filled. A value of 0 fills the split times t1, t2 and t3
            ' and the total t0, while any other value fills only "STB1-t0-2" and leaves the split
            ' fields untouched.
            If DEFINE.G_Option(7) = 0 Then
                CType(ConvTextField("STB1-t1"), CnText).Text = clsCalc.CalcRound(CType(DEFINE.G_OMS1S01_Param.dblNum(2), Decimal), 3).ToString
                ' t2 is what remains of dblNum(1) after dblNum(2) is taken off twice, once for t1
                ' and once for t3, so t1 + t2 + t3 equals t0 before rounding. Example: dblNum(1) =
                ' 10 and dblNum(2) = 2 give t1 = 2, t2 = 6, t3 = 2 and t0 = 10. If dblNum(2) is
                ' more than half of dblNum(1), the result is negative (10 and 6 give -2) and is
                ' shown as is.
                CType(ConvTextField("STB1-t2"), CnText).Text = clsCalc.CalcRound(CType(DEFINE.G_OMS1S01_Param.dblNum(1) - DEFINE.G_OMS1S01_Param.dblNum(2) * 2, Decimal), 3).ToString
                CType(ConvTextField("STB1-t3"), CnText).Text = clsCalc.CalcRound(CType(DEFINE.G_OMS1S01_Param.dblNum(2), Decimal), 3).ToString
                CType(ConvTextField("STB1-t0"), CnText).Text = clsCalc.CalcRound(CType(DEFINE.G_OMS1S01_Param.dblNum(1), Decimal), 3).ToString
            Else
                ' This field reads the same dblNum(1) as t0 above, so the total is the same
                ' whichever option is set.
                CType(ConvTextField("STB1-t0-2"), CnText).Text = clsCalc.CalcRound(CType(DEFINE.G_OMS1S01_Param.dblNum(1), Decimal), 3).ToString
            End If

        Catch ex As Exception
            Call OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)

            Throw ex
        End Try

    End Sub
    '''*****************************************************************************
    ''' <summary>パラメータ設定(せん断力)</summary>
    '''*****************************************************************************
    Private Sub SetDataSv()

        Dim clsCalc As CCalc = Nothing
        Try

            clsCalc = New CCalc

            ' Lambda, NM and t1 to t3 use the same sources and formulas as in SetDataStep. There
            ' is no G_Option(7) branch here, so they are filled every time.
            CType(ConvTextField("SVB1-Lambda"), CnText).Text = clsCalc.CalcRound(CType(DEFINE.G_OMS1S01_Param.dblNum(0), Decimal), 3).ToString
            CType(ConvTextField("SVB1-NM"), CnText).Text = clsCalc.CalcRound(CType(DEFINE.G_Rpm, Decimal), 3).ToString

            CType(ConvTextField("SVB1-t1"), CnText).Text = clsCalc.CalcRound(CType(DEFINE.G_OMS1S01_Param.dblNum(2), Decimal), 3).ToString
            CType(ConvTextField("SVB1-t2"), CnText).Text = clsCalc.CalcRound(CType(DEFINE.G_OMS1S01_Param.dblNum(1) - DEFINE.G_OMS1S01_Param.dblNum(2) * 2, Decimal), 3).ToString
            CType(ConvTextField("SVB1-t3"), CnText).Text = clsCalc.CalcRound(CType(DEFINE.G_OMS1S01_Param.dblNum(2), Decimal), 3).ToString
            ' t4 shows dblNum(3) on its own, rounded like the others.
            CType(ConvTextField("SVB1-t4"), CnText).Text = clsCalc.CalcRound(CType(DEFINE.G_OMS1S01_Param.dblNum(3), Decimal), 3).ToString

            ' tf is dblNum(1) plus dblNum(3), added before rounding, so it equals the unrounded t1
            ' + t2 + t3 + t4. Example: dblNum(1) = 10 and dblNum(3) = 4 give tf = 14. The sum of
            ' the rounded fields shown can differ slightly from tf in the last digit.
            CType(ConvTextField("SVB1-tf"), CnText).Text = clsCalc.CalcRound(CType(DEFINE.G_OMS1S01_Param.dblNum(1) + DEFINE.G_OMS1S01_Param.dblNum(3), Decimal), 3).ToString
        Catch ex As Exception
            Call OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)

            Throw ex
        End Try
    End Sub

End Class
