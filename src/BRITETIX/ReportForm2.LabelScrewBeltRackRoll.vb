' Fills the text of this report form's label fields from the label records that m_clsDispInfo
' holds. There is one private method for each group, keyed "prtPage2Screw", "prtPage2Belt",
' "prtPage2Rack" and "prtPage2Roll". Each method asks GetLbl for its group's "ラベル" records and
' walks the returned ArrayList in order. For each record, its strNum code picks one target field
' by name through ConvLabelField, and the record's strDispName is written into that field's Text.
' A few codes are gated by DEFINE.G_Option(3) or DEFINE.G_Option_MotorRack, read again for every
' record, so the same list can fill different fields depending on those settings. The four methods
' write to separate field names, so the order in which they run among themselves does not change
' the result.
Partial Public Class ReportForm2
    Inherits ReportFormBase


    'ｻｲｽﾞボルト
    Private Sub SetLabelScrew()

        ' Holds the current record; the loop reads only its strNum and strDispName members.
        Dim r_lbl As CDefCom.REC_LBL
        Dim lblList As ArrayList
        Dim i As Integer
        ' Starts empty, but every iteration assigns it from the current record before any field
        ' can be written.
        Dim strText As String = String.Empty

        lblList = Nothing

        Try

            ' If GetLbl returns Nothing, reading Count on the next line raises
            ' NullReferenceException, which the Catch logs and rethrows; an empty list skips the
            ' loop and leaves every field as it was.
            lblList = m_clsDispInfo.GetLbl("prtPage2Screw", "ラベル")

            ' Records are handled in list order, so if two records carry the same strNum the later
            ' one overwrites the field and the last match wins.
            For i = 0 To lblList.Count - 1

                r_lbl = CType(lblList.Item(i), CDefCom.REC_LBL)
                ' The text is taken before the code is examined, so whichever case matches writes
                ' this same record's display name.
                strText = r_lbl.strDispName
                r_lbl = CType(lblList.Item(i), CDefCom.REC_LBL)
                ' strNum is compared as an exact string, so "500" matches but "0500" or " 500"
                ' would not; a code with no Case here leaves the Select with no effect, since
                ' there is no Case Else.
                Select Case r_lbl.strNum

                    Case "500"
                        ' Targets are looked up by name string, so every literal in this table
                        ' must match a field name on the form.
                        ConvLabelField("Label10").Text = strText
                    Case "501"
                        ConvLabelField("Label11").Text = strText
                    Case "502"
                        ConvLabelField("Label88").Text = strText
                    Case "503"
                        ConvLabelField("Label173").Text = strText
                    Case "504"
                        ConvLabelField("Label89").Text = strText
                    Case "505"
                        ConvLabelField("Label174").Text = strText
                    Case "506"
                        ConvLabelField("Label90").Text = strText
                    Case "507"
                        ConvLabelField("Label175").Text = strText
                    Case "508"
                        ConvLabelField("Label91").Text = strText
                    Case "509"
                        ConvLabelField("Label176").Text = strText
                    ' Code 510 is matched but its branch is empty, so a record with this number is
                    ' consumed without touching any field.
                    Case "510"
                    Case "511"
                        ConvLabelField("Label177").Text = strText
                    Case "512"
                        ConvLabelField("Label178").Text = strText
                    Case "513"
                        ' Only option value 1 gives this code a target; for 0, 2 or any other
                        ' value the record is dropped.
                        Select Case DEFINE.G_Option(3) '0;標準 1;超高電圧 2:36kVに変更 20110401
                            Case 0
                            Case 1
                                ConvLabelField("Ole308").Text = strText
                            Case 2
                        End Select
                    ' Codes 514 and 515 share the target SCW1-F0Text and are split by option
                    ' value. With G_Option(3) = 0 the field takes record 514's text, with 2 it
                    ' takes record 515's, and with 1 neither writes it. For example, a list
                    ' holding both codes under option 2 leaves 514 unused and puts 515's display
                    ' name in the field.
                    Case "514"
                        Select Case DEFINE.G_Option(3) '0;標準 1;超高電圧 2:36kVに変更 20110401
                            Case 0
                                ConvLabelField("SCW1-F0Text").Text = strText
                            Case 1
                            Case 2
                        End Select
                    Case "515"
                        Select Case DEFINE.G_Option(3) '0;標準 1;超高電圧 2:36kVに変更 20110401
                            Case 0
                            Case 1
                            Case 2
                                ConvLabelField("SCW1-F0Text").Text = strText
                        End Select
                    Case "516"
                        ConvLabelField("Label179").Text = strText
                    Case "517"
                        ConvLabelField("Label180").Text = strText
                    Case "518"
                        ConvLabelField("Label181").Text = strText
                    Case "519"
                        ConvLabelField("Label94").Text = strText
                    Case "520"
                        ConvLabelField("Label182").Text = strText
                    Case "521"
                        ConvLabelField("Label95").Text = strText
                    Case "522"
                        ConvLabelField("Label183").Text = strText
                    ' Code 523, like 510 above and 537 below, has an empty branch and sets
                    ' nothing.
                    Case "523"
                    Case "524"
                        ConvLabelField("Label198").Text = strText
                    Case "525"
                        ConvLabelField("Label199").Text = strText
                    Case "526"
                        ConvLabelField("Label201").Text = strText
                    Case "527"
                        ConvLabelField("Label200").Text = strText
                    Case "528"
                        ConvLabelField("Label204").Text = strText
                    Case "529"
                        ConvLabelField("Label202").Text = strText
                    Case "530"
                        ConvLabelField("Label205").Text = strText
                    Case "531"
                        ConvLabelField("Label203").Text = strText
                    Case "532"
                        ConvLabelField("Label207").Text = strText
                    Case "533"
                        ConvLabelField("Label206").Text = strText
                    Case "534"
                        ConvLabelField("Label184").Text = strText
                    Case "535"
                        ConvLabelField("Label185").Text = strText
                    Case "536"
                        ConvLabelField("Label208").Text = strText
                    Case "537"
                    Case "538"
                        ' Ole339 is filled only when G_Option(3) is 0; under 1 or 2 this record is
                        ' ignored and the field keeps its earlier text.
                        Select Case DEFINE.G_Option(3) '0;標準 1;超高電圧 2:36kVに変更 20110401
                            Case 0
                                ConvLabelField("Ole339").Text = strText
                            Case 1
                            Case 2
                        End Select
                End Select

            Next i

        Catch ex As Exception
            ' Logs under the current method's name, so the log shows which label group failed,
            ' then rethrows so the caller still sees the failure; fields set before the error keep
            ' their new text.
            Library.OutErrorLog(Reflection.MethodInfo.GetCurrentMethod.Name, ex)
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Same loop as SetLabelScrew, run over the "prtPage2Belt" group with no option gating, so each
    ''' listed code maps to exactly one field unconditionally.
    ''' </summary>
    Private Sub SetLabelBelt()

        Dim r_lbl As CDefCom.REC_LBL
        Dim lblList As ArrayList
        Dim i As Integer
        Dim strText As String = String.Empty

        lblList = Nothing

        Try

            ' Only the group key differs between the four methods; the second argument "ラベル" is
            ' the same in every call.
            lblList = m_clsDispInfo.GetLbl("prtPage2Belt", "ラベル")

            For i = 0 To lblList.Count - 1

                r_lbl = CType(lblList.Item(i), CDefCom.REC_LBL)
                strText = r_lbl.strDispName
                r_lbl = CType(lblList.Item(i), CDefCom.REC_LBL)
                ' Field numbers do not follow code order (500 goes to Label30 while 502 goes to
                ' Label97), so a change to one code must be checked against this table rather than
                ' inferred from its neighbours.
                Select Case r_lbl.strNum

                    Case "500"
                        ConvLabelField("Label30").Text = strText
                    Case "501"
                        ConvLabelField("Label31").Text = strText
                    Case "502"
                        ConvLabelField("Label97").Text = strText
                    Case "503"
                        ConvLabelField("Label186").Text = strText
                    Case "504"
                        ConvLabelField("Label98").Text = strText
                    Case "505"
                        ConvLabelField("Label187").Text = strText
                    Case "506"
                        ConvLabelField("Label99").Text = strText
                    Case "507"
                        ConvLabelField("Label188").Text = strText
                    ' Codes 508, 519 and 533 are matched but their branches are empty, so they
                    ' leave every field unchanged.
                    Case "508"
                    Case "509"
                        ConvLabelField("Label189").Text = strText
                    Case "510"
                        ConvLabelField("Label100").Text = strText
                    Case "511"
                        ConvLabelField("Label190").Text = strText
                    Case "512"
                        ConvLabelField("Label191").Text = strText
                    Case "513"
                        ConvLabelField("Label192").Text = strText
                    Case "514"
                        ConvLabelField("Label193").Text = strText
                    Case "515"
                        ConvLabelField("Label102").Text = strText
                    Case "516"
                        ConvLabelField("Label194").Text = strText
                    Case "517"
                        ConvLabelField("Label103").Text = strText
                    Case "518"
                        ConvLabelField("Label195").Text = strText
                    Case "519"
                    Case "520"
                        ConvLabelField("Label212").Text = strText
                    Case "521"
                        ConvLabelField("Label218").Text = strText
                    Case "522"
                        ConvLabelField("Label213").Text = strText
                    Case "523"
                        ConvLabelField("Label219").Text = strText
                    Case "524"
                        ConvLabelField("Label214").Text = strText
                    Case "525"
                        ConvLabelField("Label220").Text = strText
                    Case "526"
                        ConvLabelField("Label215").Text = strText
                    Case "527"
                        ConvLabelField("Label221").Text = strText
                    Case "528"
                        ConvLabelField("Label216").Text = strText
                    Case "529"
                        ConvLabelField("Label222").Text = strText
                    Case "530"
                        ConvLabelField("Label210").Text = strText
                    Case "531"
                        ConvLabelField("Label211").Text = strText
                    Case "532"
                        ConvLabelField("Label217").Text = strText
                    Case "533"
                End Select

            Next i

        Catch ex As Exception
            ' Same log-and-rethrow handling as SetLabelScrew, tagged with this method's name.
            Library.OutErrorLog(Reflection.MethodInfo.GetCurrentMethod.Name, ex)
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Same pattern over the "prtPage2Rack" group; only codes 501 and 502 depend on
    ''' DEFINE.G_Option_MotorRack.
    ''' </summary>
    Private Sub SetLabelRack()

        Dim r_lbl As CDefCom.REC_LBL
        Dim lblList As ArrayList
        Dim i As Integer
        Dim strText As String = String.Empty

        lblList = Nothing

        Try

            ' Field names in this group are distinct from those written by the screw, belt and
            ' roll methods, so this call affects only its own fields.
            lblList = m_clsDispInfo.GetLbl("prtPage2Rack", "ラベル")

            For i = 0 To lblList.Count - 1

                r_lbl = CType(lblList.Item(i), CDefCom.REC_LBL)
                strText = r_lbl.strDispName
                r_lbl = CType(lblList.Item(i), CDefCom.REC_LBL)
                Select Case r_lbl.strNum

                    Case "500"
                        ConvLabelField("Label33").Text = strText
                    ' Codes 501 and 502 are alternatives: MotorRack 0 sends 501's text to
                    ' Label224, and MotorRack 1 sends 502's text to Label225. With any other value
                    ' both records are dropped, and the field for the inactive setting keeps
                    ' whatever text it had before.
                    Case "501"
                        ' おまけ　KIF隣
                        If DEFINE.G_Option_MotorRack = 0 Then
                            ConvLabelField("Label224").Text = strText
                        End If
                        ' L-10813 ラック手動モーター 20180309
                    Case "502"
                        If DEFINE.G_Option_MotorRack = 1 Then
                            ConvLabelField("Label225").Text = strText
                        End If
                    Case "503"
                        ConvLabelField("Label105").Text = strText
                    Case "504"
                        ConvLabelField("Label226").Text = strText
                    Case "505"
                        ConvLabelField("Label106").Text = strText
                    Case "506"
                        ConvLabelField("Label227").Text = strText
                    Case "507"
                        ConvLabelField("Label107").Text = strText
                    Case "508"
                        ConvLabelField("Label228").Text = strText
                    ' Codes 509, 519 and 533 have empty branches and write nothing.
                    Case "509"
                    Case "510"
                        ConvLabelField("Label229").Text = strText
                    Case "511"
                        ConvLabelField("Label108").Text = strText
                    Case "512"
                        ConvLabelField("Label230").Text = strText
                    Case "513"
                        ConvLabelField("Label231").Text = strText
                    Case "514"
                        ConvLabelField("Label232").Text = strText
                    Case "515"
                        ConvLabelField("Label110").Text = strText
                    Case "516"
                        ConvLabelField("Label233").Text = strText
                    Case "517"
                        ConvLabelField("Label111").Text = strText
                    Case "518"
                        ConvLabelField("Label234").Text = strText
                    Case "519"
                    Case "520"
                        ConvLabelField("Label235").Text = strText
                    Case "521"
                        ConvLabelField("Label247").Text = strText
                    Case "522"
                        ConvLabelField("Label236").Text = strText
                    Case "523"
                        ConvLabelField("Label248").Text = strText
                    Case "524"
                        ConvLabelField("Label237").Text = strText
                    Case "525"
                        ConvLabelField("Label243").Text = strText
                    Case "526"
                        ConvLabelField("Label238").Text = strText
                    Case "527"
                        ConvLabelField("Label244").Text = strText
                    Case "528"
                        ConvLabelField("Label239").Text = strText
                    Case "529"
                        ConvLabelField("Label245").Text = strText
                    Case "530"
                        ConvLabelField("Label240").Text = strText
                    Case "531"
                        ConvLabelField("Label241").Text = strText
                    Case "532"
                        ConvLabelField("Label242").Text = strText
                    Case "533"
                End Select

            Next i

        Catch ex As Exception
            ' Same log-and-rethrow handling as the other groups, tagged with this method's name.
            Library.OutErrorLog(Reflection.MethodInfo.GetCurrentMethod.Name, ex)
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Same pattern over the "prtPage2Roll" group, unconditional like the belt group, with a table
    ''' that runs to code 535.
    ''' </summary>
    Private Sub SetLabelRoll()

        Dim r_lbl As CDefCom.REC_LBL
        Dim lblList As ArrayList
        Dim i As Integer
        Dim strText As String = String.Empty

        lblList = Nothing

        Try

            lblList = m_clsDispInfo.GetLbl("prtPage2Roll", "ラベル")

            For i = 0 To lblList.Count - 1

                r_lbl = CType(lblList.Item(i), CDefCom.REC_LBL)
                strText = r_lbl.strDispName
                r_lbl = CType(lblList.Item(i), CDefCom.REC_LBL)
                ' As in the other groups, any strNum outside the listed cases is ignored.
                Select Case r_lbl.strNum

                    Case "500"
                        ConvLabelField("Label36").Text = strText
                    Case "501"
                        ConvLabelField("Label83").Text = strText
                    Case "502"
                        ConvLabelField("Label113").Text = strText
                    Case "503"
                        ConvLabelField("Label249").Text = strText
                    Case "504"
                        ConvLabelField("Label114").Text = strText
                    Case "505"
                        ConvLabelField("Label250").Text = strText
                    Case "506"
                        ConvLabelField("Label115").Text = strText
                    Case "507"
                        ConvLabelField("Label251").Text = strText
                    ' Codes 508, 521 and 535 are matched with empty branches and set nothing.
                    Case "508"
                    Case "509"
                        ConvLabelField("Label252").Text = strText
                    Case "510"
                        ConvLabelField("Label116").Text = strText
                    Case "511"
                        ConvLabelField("Label253").Text = strText
                    Case "512"
                        ConvLabelField("Label121").Text = strText
                    Case "513"
                        ConvLabelField("Label254").Text = strText
                    Case "514"
                        ConvLabelField("Label255").Text = strText
                    Case "515"
                        ConvLabelField("Label256").Text = strText
                    Case "516"
                        ConvLabelField("Label257").Text = strText
                    Case "517"
                        ConvLabelField("Label118").Text = strText
                    Case "518"
                        ConvLabelField("Label258").Text = strText
                    Case "519"
                        ConvLabelField("Label119").Text = strText
                    Case "520"
                        ConvLabelField("Label259").Text = strText
                    Case "521"
                    Case "522"
                        ConvLabelField("Label260").Text = strText
                    Case "523"
                        ConvLabelField("Label272").Text = strText
                    Case "524"
                        ConvLabelField("Label261").Text = strText
                    Case "525"
                        ConvLabelField("Label273").Text = strText
                    Case "526"
                        ConvLabelField("Label262").Text = strText
                    Case "527"
                        ConvLabelField("Label268").Text = strText
                    Case "528"
                        ConvLabelField("Label263").Text = strText
                    Case "529"
                        ConvLabelField("Label269").Text = strText
                    Case "530"
                        ConvLabelField("Label264").Text = strText
                    Case "531"
                        ConvLabelField("Label270").Text = strText
                    Case "532"
                        ConvLabelField("Label265").Text = strText
                    Case "533"
                        ConvLabelField("Label266").Text = strText
                    Case "534"
                        ConvLabelField("Label267").Text = strText
                    Case "535"
                End Select

            Next i

        Catch ex As Exception
            ' Same log-and-rethrow handling as the other three methods; partial updates made
            ' before the failure remain on the form.
            Library.OutErrorLog(Reflection.MethodInfo.GetCurrentMethod.Name, ex)
            Throw ex
        End Try

    End Sub

End Class
