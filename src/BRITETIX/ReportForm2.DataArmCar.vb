' Fills the arm and carriage report drawings with numbers. Each method looks up named text fields
' through ConvTextField and writes values from the shared G_Num array into them, rounded to 3
' places by CCalc.CalcRound and turned into text. When G_Option(0) is 1, each method also fills
' the transmission-mechanism fields from the first record that the CCalcData singleton holds, or
' blanks them when that instance has no record list. The two methods read the same G_Num array at
' different indices, so a given index means different things depending on which method reads it.
' Any failure is logged with the method name and rethrown.
Option Explicit On

Imports Microsoft.VisualBasic.FileIO
Imports System.Reflection

Imports Alvovia.CnDraw.Object
Imports Alvovia.CnView

Partial Public Class ReportForm2
    Inherits ReportFormBase

#Region "作図設定"

    ''' <summary>
    ''' データ設定 アーム
    ''' </summary>
    Private Sub SetDataArm()

        ' Declared outside the Try but used only inside the transmission-option branch; it
        ' receives the list taken from CCalcData.
        Dim TransMechInfo As ArrayList

        ' Every field write below runs inside this Try, so a missing field, a failed cast or a bad
        ' number stops the remaining writes and goes to the Catch.
        Try
            ' The same calculator instance rounds every value in this method.
            Dim cCalc As New CCalc                          '計算処理クラス

            '***アームタイプ***
            '質量
            '正面図
            DirectCast(ConvTextField("ARM1-A"), CnText).Text = cCalc.CalcRound(G_Num(17), 3).ToString
            '座標
            '正面図
            DirectCast(ConvTextField("ARM1-B"), CnText).Text = cCalc.CalcRound(G_Num(18), 3).ToString
            '側面図
            DirectCast(ConvTextField("ARM1-C"), CnText).Text = cCalc.CalcRound(G_Num(19), 3).ToString
            '宙返り
            DirectCast(ConvTextField("ARM1-e"), CnText).Text = cCalc.CalcRound(G_Num(20), 3).ToString

            ' G_Option(1) decides which center-of-gravity field is filled. A value of 0 writes
            ' G_Num(4) to ARM1-mp, and any other value, such as 2, writes G_Num(5) to ARM1-p. The
            ' field that is not chosen keeps whatever text it already had.
            If G_Option(1) = 0 Then
                'アームの重心位置
                DirectCast(ConvTextField("ARM1-mp"), CnText).Text = cCalc.CalcRound(G_Num(4), 3).ToString
            Else
                '全長に対するアームの重心位置
                DirectCast(ConvTextField("ARM1-p"), CnText).Text = cCalc.CalcRound(G_Num(5), 3).ToString
            End If

            'モータ軸換算イナーシャ（Je)
            DirectCast(ConvTextField("ARM1-Je"), CnText).Text = cCalc.CalcRound(G_Num(10), 3).ToString

            '動力伝達機構オプションあり
            If G_Option(0) = 1 Then
                ' Holds the one transmission record that the Else branch displays.
                Dim recTrans As CDefCom.REC_TRANSMISSION_MECHANISM      '動力伝達機構レコード

                'データ取得・設定
                TransMechInfo = Nothing

                ' The list read below comes from this shared instance, so the drawing shows
                ' whatever transmission data that instance holds at call time.
                Dim CCalcData As CCalcData = CCalcData.GetInstance()

                'データ取得
                TransMechInfo = CCalcData.TransMechInfo

                ' Only Nothing counts as no data here. An empty list goes to the Else branch,
                ' where indexing item 0 throws, and the Catch logs and rethrows that error.
                If TransMechInfo Is Nothing Then    'データがない場合

                    '空欄設定
                    'プーリ径D_g1
                    DirectCast(ConvTextField("ARM1-Dg1"), CnText).Text = String.Empty
                    'プーリ径D_g2
                    DirectCast(ConvTextField("ARM1-Dg2"), CnText).Text = String.Empty
                    'プーリ質量m_g1
                    DirectCast(ConvTextField("ARM1-mg1"), CnText).Text = String.Empty
                    'プーリ質量m_g2
                    DirectCast(ConvTextField("ARM1-mg2"), CnText).Text = String.Empty
                    'ベルト質量m_gb
                    DirectCast(ConvTextField("ARM1-mgb"), CnText).Text = String.Empty
                    '減速機減速比i
                    DirectCast(ConvTextField("ARM1-i"), CnText).Text = String.Empty
                    '伝達系効率η_g
                    DirectCast(ConvTextField("ARM1-ng"), CnText).Text = String.Empty
                    '伝達系イナーシャJ_g
                    DirectCast(ConvTextField("ARM1-Jg"), CnText).Text = String.Empty

                Else

                    ' Only the first record is shown, and any further records in the list are
                    ' ignored. Each string field is converted with CDec before rounding, so text
                    ' that is not numeric throws and the Catch logs and rethrows it.
                    recTrans = TransMechInfo(0)

                    'プーリ径D_g1
                    DirectCast(ConvTextField("ARM1-Dg1"), CnText).Text = cCalc.CalcRound(CDec(recTrans.strPulleyDiameter1), 3).ToString
                    'プーリ径D_g2
                    DirectCast(ConvTextField("ARM1-Dg2"), CnText).Text = cCalc.CalcRound(CDec(recTrans.strPulleyDiameter2), 3).ToString
                    'プーリ質量m_g1
                    DirectCast(ConvTextField("ARM1-mg1"), CnText).Text = cCalc.CalcRound(CDec(recTrans.strPulleyMass1), 3).ToString
                    'プーリ質量m_g2
                    DirectCast(ConvTextField("ARM1-mg2"), CnText).Text = cCalc.CalcRound(CDec(recTrans.strPulleyMass2), 3).ToString
                    'ベルト質量m_gb
                    DirectCast(ConvTextField("ARM1-mgb"), CnText).Text = cCalc.CalcRound(CDec(recTrans.strBeltMass), 3).ToString
                    '減速機減速比i
                    DirectCast(ConvTextField("ARM1-i"), CnText).Text = cCalc.CalcRound(CDec(recTrans.strReducationRatio), 3).ToString
                    '伝達系効率η_g
                    DirectCast(ConvTextField("ARM1-ng"), CnText).Text = cCalc.CalcRound(CDec(recTrans.strEfficiency), 3).ToString
                    '伝達系イナーシャJ_g
                    DirectCast(ConvTextField("ARM1-Jg"), CnText).Text = cCalc.CalcRound(CDec(recTrans.strInertia), 3).ToString

                End If

            End If

        Catch ex As Exception
            ' The log entry is tagged with this method's name, found through reflection.
            Call OutErrorLog(MethodInfo.GetCurrentMethod.Name, ex)

            ' The error is rethrown so the caller still sees the failure after it is logged.
            Throw ex
        End Try


    End Sub

    ''' <summary>
    ''' Carriage counterpart of SetDataArm. It has no G_Option(1) branch, and its G_Num indices map
    ''' to different quantities. For example, G_Num(10) is the arm's motor-shaft inertia but the
    ''' carriage's maximum speed, while the carriage inertia comes from G_Num(12).
    ''' </summary>
    Private Sub SetDataCar()
        Dim TransMechInfo As ArrayList

        Try
            ' Rounds all values in this method to 3 places, the same as in the arm method.
            Dim cCalc As New CCalc                          '計算処理クラス

            'キャリッジタイプ
            '質量	
            DirectCast(ConvTextField("CAR1-m"), CnText).Text = cCalc.CalcRound(G_Num(8), 3).ToString
            '荷重	
            DirectCast(ConvTextField("CAR1-FA"), CnText).Text = cCalc.CalcRound(G_Num(11), 3).ToString
            '最高速度	
            DirectCast(ConvTextField("CAR1-u"), CnText).Text = cCalc.CalcRound(G_Num(10), 3).ToString
            '加速時間	
            DirectCast(ConvTextField("CAR1-a"), CnText).Text = cCalc.CalcRound(G_Num(9), 3).ToString

            'プーリ外径
            DirectCast(ConvTextField("CAR1-Dg3"), CnText).Text = cCalc.CalcRound(G_Num(2), 3).ToString
            'プーリ幅
            DirectCast(ConvTextField("CAR1-w"), CnText).Text = cCalc.CalcRound(G_Num(4), 3).ToString
            'プーリピッチ
            DirectCast(ConvTextField("CAR1-p"), CnText).Text = cCalc.CalcRound(G_Num(5), 3).ToString
            'プーリ質量
            DirectCast(ConvTextField("CAR1-mp"), CnText).Text = cCalc.CalcRound(G_Num(3), 3).ToString
            'プーリ数
            DirectCast(ConvTextField("CAR1-N"), CnText).Text = cCalc.CalcRound(G_Num(6), 3).ToString
            'ベルト数
            DirectCast(ConvTextField("CAR1-n"), CnText).Text = cCalc.CalcRound(G_Num(7), 3).ToString
            'モータ軸換算イナーシャ（Je)
            DirectCast(ConvTextField("CAR1-Je"), CnText).Text = cCalc.CalcRound(G_Num(12), 3).ToString

            ' Same transmission block as the arm method but writing the CAR1 fields. Any
            ' G_Option(0) value other than 1 leaves these fields untouched.
            If G_Option(0) = 1 Then
                Dim recTrans As CDefCom.REC_TRANSMISSION_MECHANISM      '動力伝達機構レコード

                'データ取得・設定
                TransMechInfo = Nothing

                ' Reads the same shared instance as SetDataArm, so both drawings show the same
                ' transmission record.
                Dim CCalcData As CCalcData = CCalcData.GetInstance()

                'データ取得
                TransMechInfo = CCalcData.TransMechInfo

                ' As in the arm method, only Nothing leads to blank fields, and an empty list
                ' throws at the index below.
                If TransMechInfo Is Nothing Then

                    '空欄設定
                    'プーリ径D_g1
                    DirectCast(ConvTextField("CAR1-Dg1"), CnText).Text = String.Empty
                    'プーリ径D_g2
                    DirectCast(ConvTextField("CAR1-Dg2"), CnText).Text = String.Empty
                    'プーリ質量m_g1
                    DirectCast(ConvTextField("CAR1-mg1"), CnText).Text = String.Empty
                    'プーリ質量m_g2
                    DirectCast(ConvTextField("CAR1-mg2"), CnText).Text = String.Empty
                    'ベルト質量m_gb
                    DirectCast(ConvTextField("CAR1-mgb"), CnText).Text = String.Empty
                    '減速機減速比i
                    DirectCast(ConvTextField("CAR1-i"), CnText).Text = String.Empty
                    '伝達系効率η_g
                    DirectCast(ConvTextField("CAR1-ng"), CnText).Text = String.Empty
                    '伝達系イナーシャJ_g
                    DirectCast(ConvTextField("CAR1-Jg"), CnText).Text = String.Empty

                Else

                    ' Takes only item 0 of the list. Each of its string fields must convert with
                    ' CDec, or the method stops here and the error is logged.
                    recTrans = TransMechInfo(0)

                    'プーリ径D_g1
                    DirectCast(ConvTextField("CAR1-Dg1"), CnText).Text = cCalc.CalcRound(CDec(recTrans.strPulleyDiameter1), 3).ToString
                    'プーリ径D_g2
                    DirectCast(ConvTextField("CAR1-Dg2"), CnText).Text = cCalc.CalcRound(CDec(recTrans.strPulleyDiameter2), 3).ToString
                    'プーリ質量m_g1
                    DirectCast(ConvTextField("CAR1-mg1"), CnText).Text = cCalc.CalcRound(CDec(recTrans.strPulleyMass1), 3).ToString
                    'プーリ質量m_g2
                    DirectCast(ConvTextField("CAR1-mg2"), CnText).Text = cCalc.CalcRound(CDec(recTrans.strPulleyMass2), 3).ToString
                    'ベルト質量m_gb
                    DirectCast(ConvTextField("CAR1-mgb"), CnText).Text = cCalc.CalcRound(CDec(recTrans.strBeltMass), 3).ToString
                    '減速機減速比i
                    DirectCast(ConvTextField("CAR1-i"), CnText).Text = cCalc.CalcRound(CDec(recTrans.strReducationRatio), 3).ToString
                    '伝達系効率η_g
                    DirectCast(ConvTextField("CAR1-ng"), CnText).Text = cCalc.CalcRound(CDec(recTrans.strEfficiency), 3).ToString
                    '伝達系イナーシャJ_g
                    DirectCast(ConvTextField("CAR1-Jg"), CnText).Text = cCalc.CalcRound(CDec(recTrans.strInertia), 3).ToString

                End If

            End If

        Catch ex As Exception
            ' The log entry is tagged with this method's name, found through reflection.
            Call OutErrorLog(MethodInfo.GetCurrentMethod.Name, ex)

            ' The error is rethrown to the caller after it is logged, so drawing setup does not
            ' continue silently.
            Throw ex
        End Try

    End Sub

#End Region

End Class
