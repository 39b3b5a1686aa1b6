' Fills the named text objects of a calculation report with rounded input and result values for
' five mechanism types; a sixth method writes nothing. Each fill method creates a CCalc, reads
' numbered slots of G_Num, rounds them through CalcRound, and writes the text into the CnText
' object that ConvTextField returns for a prefixed field name. G_Option flags choose the optional
' field groups. When G_Option(0) is 1, the drive fields come from the first record of
' TransMechInfo on the object that CCalcData.GetInstance returns. G_Num, G_Option and that list
' must be filled before a fill method runs, and any failure is logged with the method name and
' rethrown.
Option Strict Off
Option Explicit On

Imports System.Drawing
Imports System.Math
Imports Alvovia.CnDraw
Imports Alvovia.CnDraw.Document
Imports Alvovia.CnDraw.Object

Partial Public Class ReportForm2
    Inherits ReportFormBase

#Region "計算書展開"
#Region "ねじ系"
    ''' <summary>
    ''' Writes the screw report fields, all prefixed SCW1-. The slot-to-field map is specific to
    ''' this method: m is slot 6, D 2, L 3, P 4, lower-case p 11, n 5, F0 12, u0 13, u 9, a 8, FA 7
    ''' and Je 10. If the G_Num layout for screws changes, this map must change with it.
    ''' </summary>
    Private Sub SetDataScrew()
        Dim CalcMisc As CCalc = Nothing

        ' Receives the TransMechInfo list. Only its element 0 is ever read, whatever the list's
        ' length.
        Dim Array_2 As ArrayList '送機構配列2点用
        Dim CalcData As CCalcData

        Try
            ' The CCalc is created inside the Try, so a failure while constructing it is logged by
            ' the same handler as a failure while filling a field.
            CalcMisc = New CCalc

            '計算書出力
            CType(ConvTextField("SCW1-m"), CnText).Text = CalcMisc.CalcRound(G_Num(6), 3).ToString
            ' Every value goes through CalcRound with 3 as the digit argument and then ToString,
            ' so each field holds text rather than a number the template could reformat.
            CType(ConvTextField("SCW1-D"), CnText).Text = CalcMisc.CalcRound(G_Num(2), 3).ToString
            CType(ConvTextField("SCW1-L"), CnText).Text = CalcMisc.CalcRound(G_Num(3), 3).ToString
            ' "SCW1-P" here and "SCW1-p" on the next line are passed exactly as written; they are
            ' two field names that differ only by letter case.
            CType(ConvTextField("SCW1-P"), CnText).Text = CalcMisc.CalcRound(G_Num(4), 3).ToString
            CType(ConvTextField("SCW1-p"), CnText).Text = CalcMisc.CalcRound(G_Num(11), 3).ToString
            CType(ConvTextField("SCW1-n"), CnText).Text = CalcMisc.CalcRound(G_Num(5), 3).ToString '使用条件入力

            ' Only case 1 writes anything, filling F0 from slot 12. For 0, 2 or any other value,
            ' F0 is not touched and keeps whatever text the template already holds.
            Select Case G_Option(3)                   '支持方式
                Case 0 :                            '支持方式一端固定
                Case 1 : CType(ConvTextField("SCW1-F0"), CnText).Text = CalcMisc.CalcRound(G_Num(12), 3).ToString         'F0
                Case 2 :                            '支持方式両端固定
            End Select                          '支持方式

            ' These fields sit outside the Select, so they are written for every support setting.
            CType(ConvTextField("SCW1-u0"), CnText).Text = CalcMisc.CalcRound(G_Num(13), 3).ToString '軸系数
            CType(ConvTextField("SCW1-u"), CnText).Text = CalcMisc.CalcRound(G_Num(9), 3).ToString             'u
            CType(ConvTextField("SCW1-a"), CnText).Text = CalcMisc.CalcRound(G_Num(8), 3).ToString             '加速度
            CType(ConvTextField("SCW1-FA"), CnText).Text = CalcMisc.CalcRound(G_Num(7), 3).ToString             'FA
            CType(ConvTextField("SCW1-Je"), CnText).Text = CalcMisc.CalcRound(G_Num(10), 3).ToString                   'Je

            ' The drive fields are written only when G_Option(0) equals exactly 1. For any other
            ' value all eight of them are left as the template has them, neither filled nor
            ' blanked.
            If G_Option(0) = 1 Then                      '駆動機構有りの場合

                Array_2 = Nothing
                CalcData = Nothing
                ' TransMechInfo is read from the object GetInstance returns, not from this form,
                ' so that object must already hold the drive record when the report is built.
                CalcData = CCalcData.GetInstance()
                Array_2 = CalcData.TransMechInfo

                ' A Nothing list sets the eight drive fields to empty strings, so the report shows
                ' blanks rather than leftover template text.
                If Array_2 Is Nothing Then
                    CType(ConvTextField("SCW1-Dg1"), CnText).Text = String.Empty         'Dg1
                    CType(ConvTextField("SCW1-Dg2"), CnText).Text = String.Empty         'Dg2
                    CType(ConvTextField("SCW1-mg1"), CnText).Text = String.Empty         'Mg1
                    CType(ConvTextField("SCW1-mg2"), CnText).Text = String.Empty         'Mg2
                    CType(ConvTextField("SCW1-mgb"), CnText).Text = String.Empty         'mgb
                    CType(ConvTextField("SCW1-i"), CnText).Text = String.Empty           'i
                    CType(ConvTextField("SCW1-ng"), CnText).Text = String.Empty          'ng
                    CType(ConvTextField("SCW1-Jg"), CnText).Text = String.Empty          'Jg
                Else
                    ' Element 0 is cast to REC_TRANSMISSION_MECHANISM and each member is converted
                    ' to Decimal before rounding. An empty list, an element of another type or a
                    ' member that cannot convert raises an exception, which reaches the catch
                    ' block below.
                    CType(ConvTextField("SCW1-Dg1"), CnText).Text = CalcMisc.CalcRound(CType(CType(Array_2(0), CDefCom.REC_TRANSMISSION_MECHANISM).strPulleyDiameter1, Decimal), 3).ToString         'Dg1
                    CType(ConvTextField("SCW1-Dg2"), CnText).Text = CalcMisc.CalcRound(CType(CType(Array_2(0), CDefCom.REC_TRANSMISSION_MECHANISM).strPulleyDiameter2, Decimal), 3).ToString         'Dg2
                    CType(ConvTextField("SCW1-mg1"), CnText).Text = CalcMisc.CalcRound(CType(CType(Array_2(0), CDefCom.REC_TRANSMISSION_MECHANISM).strPulleyMass1, Decimal), 3).ToString         'Mg1
                    CType(ConvTextField("SCW1-mg2"), CnText).Text = CalcMisc.CalcRound(CType(CType(Array_2(0), CDefCom.REC_TRANSMISSION_MECHANISM).strPulleyMass2, Decimal), 3).ToString         'Mg2
                    CType(ConvTextField("SCW1-mgb"), CnText).Text = CalcMisc.CalcRound(CType(CType(Array_2(0), CDefCom.REC_TRANSMISSION_MECHANISM).strBeltMass, Decimal), 3).ToString           'mgb
                    CType(ConvTextField("SCW1-i"), CnText).Text = CalcMisc.CalcRound(CType(CType(Array_2(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio, Decimal), 3).ToString            'i
                    CType(ConvTextField("SCW1-ng"), CnText).Text = CalcMisc.CalcRound(CType(CType(Array_2(0), CDefCom.REC_TRANSMISSION_MECHANISM).strEfficiency, Decimal), 3).ToString           'ng
                    CType(ConvTextField("SCW1-Jg"), CnText).Text = CalcMisc.CalcRound(CType(CType(Array_2(0), CDefCom.REC_TRANSMISSION_MECHANISM).strInertia, Decimal), 3).ToString             'Jg
                End If
            End If                          '駆動機構有りの場合

        Catch ex As Exception
            ' The current method's name is found by reflection, so the log entry names
            ' SetDataScrew without a hard-coded string. The exception is then rethrown so the
            ' caller still sees the failure.
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        End Try

    End Sub
#End Region
#Region "ベルト系"
    ''' <summary>
    ''' Writes the belt report fields, prefixed BLT1-, with its own slot map: m is slot 8, D 2, w 4,
    ''' p 5, mp 3, N 6, n 7, u 10, a 9, FA 11 and Je 12. Unlike the screw, rack, roll and index
    ''' methods, no G_Option value changes which of these eleven fields are written.
    ''' </summary>
    Private Sub SetDataBelt()
        Dim CalcMisc As CCalc = Nothing

        Dim Array_3 As ArrayList '送機構配列3点用
        Dim CalcData As CCalcData

        Try
            ' As in the screw method, the CCalc is built inside the Try so constructor failures
            ' are logged.
            CalcMisc = New CCalc

            '計算書出力
            CType(ConvTextField("BLT1-m"), CnText).Text = CalcMisc.CalcRound(G_Num(8), 3).ToString
            CType(ConvTextField("BLT1-D"), CnText).Text = CalcMisc.CalcRound(G_Num(2), 3).ToString
            CType(ConvTextField("BLT1-w"), CnText).Text = CalcMisc.CalcRound(G_Num(4), 3).ToString
            CType(ConvTextField("BLT1-p"), CnText).Text = CalcMisc.CalcRound(G_Num(5), 3).ToString
            CType(ConvTextField("BLT1-mp"), CnText).Text = CalcMisc.CalcRound(G_Num(3), 3).ToString
            CType(ConvTextField("BLT1-N"), CnText).Text = CalcMisc.CalcRound(G_Num(6), 3).ToString
            CType(ConvTextField("BLT1-n"), CnText).Text = CalcMisc.CalcRound(G_Num(7), 3).ToString                            '使用条件入力
            CType(ConvTextField("BLT1-u"), CnText).Text = CalcMisc.CalcRound(G_Num(10), 3).ToString             '摩擦係数
            CType(ConvTextField("BLT1-a"), CnText).Text = CalcMisc.CalcRound(G_Num(9), 3).ToString             '加速度
            CType(ConvTextField("BLT1-FA"), CnText).Text = CalcMisc.CalcRound(G_Num(11), 3).ToString             'FA
            CType(ConvTextField("BLT1-Je"), CnText).Text = CalcMisc.CalcRound(G_Num(12), 3).ToString             'Je

            ' This is the same drive block as in the screw method, with BLT1- names. It runs only
            ' when G_Option(0) is 1 and blanks the eight fields when TransMechInfo is Nothing.
            If G_Option(0) = 1 Then                      '駆動機構有りの場合

                Array_3 = Nothing
                CalcData = Nothing
                CalcData = CCalcData.GetInstance()
                Array_3 = CalcData.TransMechInfo

                If Array_3 Is Nothing Then
                    CType(ConvTextField("BLT1-Dg1"), CnText).Text = String.Empty         'Dg1
                    CType(ConvTextField("BLT1-Dg2"), CnText).Text = String.Empty         'Dg2
                    CType(ConvTextField("BLT1-mg1"), CnText).Text = String.Empty         'Mg1
                    CType(ConvTextField("BLT1-mg2"), CnText).Text = String.Empty         'Mg2
                    CType(ConvTextField("BLT1-mgb"), CnText).Text = String.Empty         'mgb
                    CType(ConvTextField("BLT1-i"), CnText).Text = String.Empty           'i
                    CType(ConvTextField("BLT1-ng"), CnText).Text = String.Empty          'ng
                    CType(ConvTextField("BLT1-Jg"), CnText).Text = String.Empty          'Jg
                Else
                    ' Only the first record is read; any further records in the list never reach
                    ' the report.
                    CType(ConvTextField("BLT1-Dg1"), CnText).Text = CalcMisc.CalcRound(CType(CType(Array_3(0), CDefCom.REC_TRANSMISSION_MECHANISM).strPulleyDiameter1, Decimal), 3).ToString         'Dg1
                    CType(ConvTextField("BLT1-Dg2"), CnText).Text = CalcMisc.CalcRound(CType(CType(Array_3(0), CDefCom.REC_TRANSMISSION_MECHANISM).strPulleyDiameter2, Decimal), 3).ToString         'Dg2
                    CType(ConvTextField("BLT1-mg1"), CnText).Text = CalcMisc.CalcRound(CType(CType(Array_3(0), CDefCom.REC_TRANSMISSION_MECHANISM).strPulleyMass1, Decimal), 3).ToString         'Mg1
                    CType(ConvTextField("BLT1-mg2"), CnText).Text = CalcMisc.CalcRound(CType(CType(Array_3(0), CDefCom.REC_TRANSMISSION_MECHANISM).strPulleyMass2, Decimal), 3).ToString         'Mg2
                    CType(ConvTextField("BLT1-mgb"), CnText).Text = CalcMisc.CalcRound(CType(CType(Array_3(0), CDefCom.REC_TRANSMISSION_MECHANISM).strBeltMass, Decimal), 3).ToString           'mgb
                    CType(ConvTextField("BLT1-i"), CnText).Text = CalcMisc.CalcRound(CType(CType(Array_3(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio, Decimal), 3).ToString            'i
                    CType(ConvTextField("BLT1-ng"), CnText).Text = CalcMisc.CalcRound(CType(CType(Array_3(0), CDefCom.REC_TRANSMISSION_MECHANISM).strEfficiency, Decimal), 3).ToString           'ng
                    CType(ConvTextField("BLT1-Jg"), CnText).Text = CalcMisc.CalcRound(CType(CType(Array_3(0), CDefCom.REC_TRANSMISSION_MECHANISM).strInertia, Decimal), 3).ToString             'Jg
                End If
            End If                          '駆動機構有りの場合

        Catch ex As Exception
            ' The log entry carries this method's name, and the exception is rethrown unchanged to
            ' the caller.
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        End Try
    End Sub
#End Region
#Region "ラック系"
    ''' <summary>
    ''' Writes the rack report fields, prefixed RCK1-. D is slot 2, n 6, u 9, a 8, FA 10 and Je 11,
    ''' and the optional fields depend on G_Option(1).
    ''' </summary>
    Private Sub SetDataRack()
        Dim CalcMisc As CCalc = Nothing

        Dim Array_3 As ArrayList '送機構配列3点用
        Dim CalcData As CCalcData

        Try
            CalcMisc = New CCalc

            ' Field m shows the sum of slots 12 and 7, converted to Decimal before rounding. For
            ' example, 10.5 plus 2.25 gives 12.75, which CalcRound then receives with digit
            ' argument 3.
            CType(ConvTextField("RCK1-m"), CnText).Text = CalcMisc.CalcRound(CType(G_Num(12) + G_Num(7), Decimal), 3).ToString
            CType(ConvTextField("RCK1-D"), CnText).Text = CalcMisc.CalcRound(G_Num(2), 3).ToString
            ' G_Option(1) = 0 writes only mp from slot 3. Any other value writes w from slot 4 and
            ' p from slot 5 instead. The fields of the branch not taken are left untouched, so a
            ' template may still show their placeholder text.
            If G_Option(1) = 0 Then
                CType(ConvTextField("RCK1-mp"), CnText).Text = CalcMisc.CalcRound(G_Num(3), 3).ToString
            Else
                CType(ConvTextField("RCK1-w"), CnText).Text = CalcMisc.CalcRound(G_Num(4), 3).ToString
                CType(ConvTextField("RCK1-p"), CnText).Text = CalcMisc.CalcRound(G_Num(5), 3).ToString
            End If
            ' These five fields are written in both G_Option(1) cases.
            CType(ConvTextField("RCK1-n"), CnText).Text = CalcMisc.CalcRound(G_Num(6), 3).ToString
            CType(ConvTextField("RCK1-u"), CnText).Text = CalcMisc.CalcRound(G_Num(9), 3).ToString               '摩擦係数
            CType(ConvTextField("RCK1-a"), CnText).Text = CalcMisc.CalcRound(G_Num(8), 3).ToString             '加速度
            CType(ConvTextField("RCK1-FA"), CnText).Text = CalcMisc.CalcRound(G_Num(10), 3).ToString                   'FA
            CType(ConvTextField("RCK1-Je"), CnText).Text = CalcMisc.CalcRound(G_Num(11), 3).ToString                   'Je

            ' This drive block follows the same rule as the others: it runs only when G_Option(0)
            ' is 1 and blanks all eight fields when the list is Nothing.
            If G_Option(0) = 1 Then                      '駆動機構有りの場合

                Array_3 = Nothing
                CalcData = Nothing
                CalcData = CCalcData.GetInstance()
                Array_3 = CalcData.TransMechInfo

                If Array_3 Is Nothing Then
                    CType(ConvTextField("RCK1-Dg1"), CnText).Text = String.Empty         'Dg1
                    CType(ConvTextField("RCK1-Dg2"), CnText).Text = String.Empty         'Dg2
                    CType(ConvTextField("RCK1-mg1"), CnText).Text = String.Empty         'Mg1
                    CType(ConvTextField("RCK1-mg2"), CnText).Text = String.Empty         'Mg2
                    CType(ConvTextField("RCK1-mgb"), CnText).Text = String.Empty         'mgb
                    CType(ConvTextField("RCK1-i"), CnText).Text = String.Empty           'i
                    CType(ConvTextField("RCK1-ng"), CnText).Text = String.Empty          'ng
                    CType(ConvTextField("RCK1-Jg"), CnText).Text = String.Empty          'Jg
                Else
                    ' Values come from element 0 of the list, each converted to Decimal and
                    ' rounded with digit argument 3; a conversion failure goes to the catch block.
                    CType(ConvTextField("RCK1-Dg1"), CnText).Text = CalcMisc.CalcRound(CType(CType(Array_3(0), CDefCom.REC_TRANSMISSION_MECHANISM).strPulleyDiameter1, Decimal), 3).ToString         'Dg1
                    CType(ConvTextField("RCK1-Dg2"), CnText).Text = CalcMisc.CalcRound(CType(CType(Array_3(0), CDefCom.REC_TRANSMISSION_MECHANISM).strPulleyDiameter2, Decimal), 3).ToString         'Dg2
                    CType(ConvTextField("RCK1-mg1"), CnText).Text = CalcMisc.CalcRound(CType(CType(Array_3(0), CDefCom.REC_TRANSMISSION_MECHANISM).strPulleyMass1, Decimal), 3).ToString         'Mg1
                    CType(ConvTextField("RCK1-mg2"), CnText).Text = CalcMisc.CalcRound(CType(CType(Array_3(0), CDefCom.REC_TRANSMISSION_MECHANISM).strPulleyMass2, Decimal), 3).ToString         'Mg2
                    CType(ConvTextField("RCK1-mgb"), CnText).Text = CalcMisc.CalcRound(CType(CType(Array_3(0), CDefCom.REC_TRANSMISSION_MECHANISM).strBeltMass, Decimal), 3).ToString           'mgb
                    CType(ConvTextField("RCK1-i"), CnText).Text = CalcMisc.CalcRound(CType(CType(Array_3(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio, Decimal), 3).ToString            'i
                    CType(ConvTextField("RCK1-ng"), CnText).Text = CalcMisc.CalcRound(CType(CType(Array_3(0), CDefCom.REC_TRANSMISSION_MECHANISM).strEfficiency, Decimal), 3).ToString           'ng
                    CType(ConvTextField("RCK1-Jg"), CnText).Text = CalcMisc.CalcRound(CType(CType(Array_3(0), CDefCom.REC_TRANSMISSION_MECHANISM).strInertia, Decimal), 3).ToString             'Jg
                End If
            End If                          '駆動機構有りの場合

        Catch ex As Exception
            ' The exception is logged under this method's name and rethrown.
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        End Try

    End Sub
#End Region
#Region "ロール系"
    ''' <summary>
    ''' Writes the roll report fields, prefixed RLL1-. m is slot 7, D 2, upper-case P 12, upper-case
    ''' N 13, n 5, u 10, a 9, FA 8 and Je 11.
    ''' </summary>
    Private Sub SetDataRoll()
        Dim CalcMisc As CCalc = Nothing

        Dim Array_3 As ArrayList '送機構配列3点用
        Dim CalcData As CCalcData

        Try
            CalcMisc = New CCalc

            CType(ConvTextField("RLL1-m"), CnText).Text = CalcMisc.CalcRound(G_Num(7), 3).ToString
            CType(ConvTextField("RLL1-D"), CnText).Text = CalcMisc.CalcRound(G_Num(2), 3).ToString
            ' G_Option(1) = 0 writes mr from slot 3. Otherwise it writes w from slot 4 and p from
            ' slot 6; here p is slot 6, whereas in the rack method it is slot 5, so the two maps
            ' must not be merged blindly.
            If G_Option(1) = 0 Then
                CType(ConvTextField("RLL1-mr"), CnText).Text = CalcMisc.CalcRound(G_Num(3), 3).ToString
            Else
                CType(ConvTextField("RLL1-w"), CnText).Text = CalcMisc.CalcRound(G_Num(4), 3).ToString
                CType(ConvTextField("RLL1-p"), CnText).Text = CalcMisc.CalcRound(G_Num(6), 3).ToString
            End If
            ' "RLL1-P" and "RLL1-N" are separate names from "RLL1-p" and "RLL1-n" and take
            ' different slots, 12 and 13 against 6 and 5.
            CType(ConvTextField("RLL1-P"), CnText).Text = CalcMisc.CalcRound(G_Num(12), 3).ToString
            CType(ConvTextField("RLL1-N"), CnText).Text = CalcMisc.CalcRound(G_Num(13), 3).ToString

            CType(ConvTextField("RLL1-n"), CnText).Text = CalcMisc.CalcRound(G_Num(5), 3).ToString
            CType(ConvTextField("RLL1-u"), CnText).Text = CalcMisc.CalcRound(G_Num(10), 3).ToString               '摩擦係数
            CType(ConvTextField("RLL1-a"), CnText).Text = CalcMisc.CalcRound(G_Num(9), 3).ToString             '加速度
            CType(ConvTextField("RLL1-FA"), CnText).Text = CalcMisc.CalcRound(G_Num(8), 3).ToString                   'FA
            CType(ConvTextField("RLL1-Je"), CnText).Text = CalcMisc.CalcRound(G_Num(11), 3).ToString                   'Je

            ' The drive block runs only when G_Option(0) is 1. A Nothing list blanks the eight
            ' fields; otherwise element 0 fills them.
            If G_Option(0) = 1 Then                      '駆動機構有りの場合

                Array_3 = Nothing
                CalcData = Nothing
                CalcData = CCalcData.GetInstance()
                Array_3 = CalcData.TransMechInfo

                If Array_3 Is Nothing Then
                    CType(ConvTextField("RLL1-Dg1"), CnText).Text = String.Empty         'Dg1
                    CType(ConvTextField("RLL1-Dg2"), CnText).Text = String.Empty         'Dg2
                    CType(ConvTextField("RLL1-mg1"), CnText).Text = String.Empty         'Mg1
                    CType(ConvTextField("RLL1-mg2"), CnText).Text = String.Empty         'Mg2
                    CType(ConvTextField("RLL1-mgb"), CnText).Text = String.Empty         'mgb
                    CType(ConvTextField("RLL1-i"), CnText).Text = String.Empty           'i
                    CType(ConvTextField("RLL1-ng"), CnText).Text = String.Empty          'ng
                    CType(ConvTextField("RLL1-Jg"), CnText).Text = String.Empty          'Jg
                Else
                    ' Each member of the first record is converted to Decimal and rounded with
                    ' digit argument 3 before it is written as text.
                    CType(ConvTextField("RLL1-Dg1"), CnText).Text = CalcMisc.CalcRound(CType(CType(Array_3(0), CDefCom.REC_TRANSMISSION_MECHANISM).strPulleyDiameter1, Decimal), 3).ToString         'Dg1
                    CType(ConvTextField("RLL1-Dg2"), CnText).Text = CalcMisc.CalcRound(CType(CType(Array_3(0), CDefCom.REC_TRANSMISSION_MECHANISM).strPulleyDiameter2, Decimal), 3).ToString         'Dg2
                    CType(ConvTextField("RLL1-mg1"), CnText).Text = CalcMisc.CalcRound(CType(CType(Array_3(0), CDefCom.REC_TRANSMISSION_MECHANISM).strPulleyMass1, Decimal), 3).ToString         'Mg1
                    CType(ConvTextField("RLL1-mg2"), CnText).Text = CalcMisc.CalcRound(CType(CType(Array_3(0), CDefCom.REC_TRANSMISSION_MECHANISM).strPulleyMass2, Decimal), 3).ToString         'Mg2
                    CType(ConvTextField("RLL1-mgb"), CnText).Text = CalcMisc.CalcRound(CType(CType(Array_3(0), CDefCom.REC_TRANSMISSION_MECHANISM).strBeltMass, Decimal), 3).ToString           'mgb
                    CType(ConvTextField("RLL1-i"), CnText).Text = CalcMisc.CalcRound(CType(CType(Array_3(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio, Decimal), 3).ToString            'i
                    CType(ConvTextField("RLL1-ng"), CnText).Text = CalcMisc.CalcRound(CType(CType(Array_3(0), CDefCom.REC_TRANSMISSION_MECHANISM).strEfficiency, Decimal), 3).ToString           'ng
                    CType(ConvTextField("RLL1-Jg"), CnText).Text = CalcMisc.CalcRound(CType(CType(Array_3(0), CDefCom.REC_TRANSMISSION_MECHANISM).strInertia, Decimal), 3).ToString             'Jg
                End If
            End If                          '駆動機構有りの場合

        Catch ex As Exception
            ' The failure is logged under this method's name and rethrown to the caller.
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        End Try
    End Sub
#End Region
#Region "インデックス系"
    ''' <summary>
    ''' Writes the index report fields, prefixed IDX1-. Unlike the other methods, two of them come
    ''' from G_WorkInertia_Print and G_LoadValue rather than from G_Num, so those members must also
    ''' be set before this runs.
    ''' </summary>
    Private Sub SetDataIndex()
        Dim CalcMisc As CCalc = Nothing

        Dim Array_3 As ArrayList '送機構配列3点用
        Dim CalcData As CCalcData

        Try
            CalcMisc = New CCalc

            ' The index method writes no m field before the G_Option(1) split; its m comes later
            ' from slot 6.
            CType(ConvTextField("IDX1-D"), CnText).Text = CalcMisc.CalcRound(G_Num(2), 3).ToString
            ' G_Option(1) = 0 writes mT from slot 4. Any other value writes LT from slot 3 and p
            ' from slot 5, and the other branch's fields are left as they are.
            If G_Option(1) = 0 Then
                CType(ConvTextField("IDX1-mT"), CnText).Text = CalcMisc.CalcRound(G_Num(4), 3).ToString
            Else
                CType(ConvTextField("IDX1-LT"), CnText).Text = CalcMisc.CalcRound(G_Num(3), 3).ToString
                CType(ConvTextField("IDX1-p"), CnText).Text = CalcMisc.CalcRound(G_Num(5), 3).ToString
            End If
            ' This is the only field here rounded with digit argument 2 rather than 3, so it may
            ' show one decimal place fewer than the neighbouring values.
            CType(ConvTextField("IDX1-m"), CnText).Text = CalcMisc.CalcRound(G_Num(6), 2).ToString
            CType(ConvTextField("IDX1-N"), CnText).Text = CalcMisc.CalcRound(G_Num(8), 3).ToString
            CType(ConvTextField("IDX1-l"), CnText).Text = CalcMisc.CalcRound(G_Num(9), 3).ToString
            ' Jm is taken from G_WorkInertia_Print and not from a G_Num slot.
            CType(ConvTextField("IDX1-Jm"), CnText).Text = CalcMisc.CalcRound(G_WorkInertia_Print, 3).ToString
            ' Te is taken from G_LoadValue; like Jm, it depends on state outside the G_Num array.
            CType(ConvTextField("IDX1-Te"), CnText).Text = CalcMisc.CalcRound(G_LoadValue, 3).ToString
            CType(ConvTextField("IDX1-Je"), CnText).Text = CalcMisc.CalcRound(G_Num(10), 3).ToString

            ' The drive fields follow the same rule as the other mechanisms: they are filled from
            ' element 0 of TransMechInfo when G_Option(0) is 1, and blanked if that list is
            ' Nothing.
            If G_Option(0) = 1 Then                      '駆動機構有りの場合

                Array_3 = Nothing
                CalcData = Nothing
                CalcData = CCalcData.GetInstance()
                Array_3 = CalcData.TransMechInfo

                If Array_3 Is Nothing Then
                    CType(ConvTextField("IDX1-Dg1"), CnText).Text = String.Empty         'Dg1
                    CType(ConvTextField("IDX1-Dg2"), CnText).Text = String.Empty         'Dg2
                    CType(ConvTextField("IDX1-mg1"), CnText).Text = String.Empty         'Mg1
                    CType(ConvTextField("IDX1-mg2"), CnText).Text = String.Empty         'Mg2
                    CType(ConvTextField("IDX1-mgb"), CnText).Text = String.Empty         'mgb
                    CType(ConvTextField("IDX1-i"), CnText).Text = String.Empty           'i
                    CType(ConvTextField("IDX1-ng"), CnText).Text = String.Empty          'ng
                    CType(ConvTextField("IDX1-Jg"), CnText).Text = String.Empty          'Jg
                Else
                    ' Only element 0 is used, cast to REC_TRANSMISSION_MECHANISM, with each member
                    ' converted to Decimal before rounding.
                    CType(ConvTextField("IDX1-Dg1"), CnText).Text = CalcMisc.CalcRound(CType(CType(Array_3(0), CDefCom.REC_TRANSMISSION_MECHANISM).strPulleyDiameter1, Decimal), 3).ToString         'Dg1
                    CType(ConvTextField("IDX1-Dg2"), CnText).Text = CalcMisc.CalcRound(CType(CType(Array_3(0), CDefCom.REC_TRANSMISSION_MECHANISM).strPulleyDiameter2, Decimal), 3).ToString         'Dg2
                    CType(ConvTextField("IDX1-mg1"), CnText).Text = CalcMisc.CalcRound(CType(CType(Array_3(0), CDefCom.REC_TRANSMISSION_MECHANISM).strPulleyMass1, Decimal), 3).ToString         'Mg1
                    CType(ConvTextField("IDX1-mg2"), CnText).Text = CalcMisc.CalcRound(CType(CType(Array_3(0), CDefCom.REC_TRANSMISSION_MECHANISM).strPulleyMass2, Decimal), 3).ToString         'Mg2
                    CType(ConvTextField("IDX1-mgb"), CnText).Text = CalcMisc.CalcRound(CType(CType(Array_3(0), CDefCom.REC_TRANSMISSION_MECHANISM).strBeltMass, Decimal), 3).ToString           'mgb
                    CType(ConvTextField("IDX1-i"), CnText).Text = CalcMisc.CalcRound(CType(CType(Array_3(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio, Decimal), 3).ToString            'i
                    CType(ConvTextField("IDX1-ng"), CnText).Text = CalcMisc.CalcRound(CType(CType(Array_3(0), CDefCom.REC_TRANSMISSION_MECHANISM).strEfficiency, Decimal), 3).ToString           'ng
                    CType(ConvTextField("IDX1-Jg"), CnText).Text = CalcMisc.CalcRound(CType(CType(Array_3(0), CDefCom.REC_TRANSMISSION_MECHANISM).strInertia, Decimal), 3).ToString             'Jg
                End If
            End If                          '駆動機構有りの場合

        Catch ex As Exception
            ' The exception is logged under this method's name and rethrown, so a failed index
            ' fill stops the caller as in the other methods.
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        End Try

    End Sub
#End Region
#Region "自動倉庫"

    ''' <summary>
    ''' This method keeps the same log-and-rethrow structure as the other fill methods, but it sets
    ''' no report fields and reads no G_Num or G_Option values.
    ''' </summary>
    Private Sub SetDataManual()
        Try
        Catch ex As Exception
            OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        End Try
    End Sub

#End Region
#End Region

End Class
