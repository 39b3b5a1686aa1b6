''' <summary>
''' Recomputes motor-side values for the calculation screens. ConvertTorqueData reads the T_トルク
''' table through SharedValues.Connection and linearly interpolates a rated or instantaneous torque
''' for a part number at a given speed, returning 0 on any failure. ReCalcOtherMoment takes the
''' first record of CCalcData's other-inertia list and sums its numeric inertia entries, dividing
''' outer entries by the square of the first transmission's reduction ratio, then stores the rounded
''' total back into CCalcData. ReCalcWorkOtherMoment derives the displayed per-piece work inertia
''' from the DEFINE globals. Both recalculations log errors and rethrow them.
''' </summary>
Module Common2
    ''' <summary>
    ''' Finds the T_トルク rows for strHinban that bracket sngRpm and interpolates between them: first
    ''' the highest speed at or below sngRpm, then the lowest at or above. intType 1 reads 定格データ and
    ''' any other value reads 瞬時データ. The two queries run in that order on the shared connection, and
    ''' each reader is closed before the next one opens.
    ''' </summary>
    Function ConvertTorqueData(ByVal strHinban As String, ByVal sngRpm As Single, ByVal intType As Integer) As Single

        ' Declared outside the Try so the Catch block can close a reader that is still open when
        ' an error interrupts either query.
        Dim myReader As System.Data.OleDb.OleDbDataReader = Nothing
        Try

            Dim myCmd As System.Data.OleDb.OleDbCommand
            Dim sSQL As String
            Dim sngMin As Single
            Dim sngRpmam As Double
            Dim sngMax As Single
            Dim sngRpmpm As Double
            Dim sngRtn As Single

            '計算結果で最も回転数が高くシンクロ速度を超えない最大のレコードを抽出
            sSQL = "SELECT TOP 1 * FROM T_トルク "
            sSQL = sSQL & "WHERE 品番 = ? "
            ' The speed is written into the SQL text in its default string form rather than passed
            ' as a parameter, so only 品番 binds to the positional ? placeholder.
            sSQL = sSQL & "AND 回転数 <= " & sngRpm & " "
            sSQL = sSQL & "ORDER BY 回転数 DESC"

            myCmd = New System.Data.OleDb.OleDbCommand(sSQL, SharedValues.Connection)
            ' OleDb binds ? placeholders by position, so the name here is only a label. A Nothing
            ' part number is sent as an empty string.
            myCmd.Parameters.AddWithValue("@品番", If(strHinban, String.Empty))
            myReader = myCmd.ExecuteReader()

            ' TOP 1 means the loop reads at most one row. With no row, sngMin and sngRpmam stay 0,
            ' so the interpolation then starts from speed 0 and torque 0.
            If myReader.HasRows = True Then
                While myReader.Read
                    sngMin = CSng(myReader("回転数"))
                    If intType = 1 Then
                        sngRpmam = CDbl(myReader("定格データ"))
                    Else
                        sngRpmam = CDbl(myReader("瞬時データ"))
                    End If
                End While
                ' An exact speed match returns that row's torque at once and skips both the second
                ' query and the interpolation.
                If sngMin = sngRpm Then
                    sngRtn = CSng(sngRpmam)
                    myReader.Close()
                    Return sngRtn
                End If
            End If
            myReader.Close()

            '計算結果で最も回転数が低くシンクロ速度以上の最大のレコードを抽出
            sSQL = "SELECT TOP 1 * FROM T_トルク "
            sSQL = sSQL & "WHERE 品番 = ? "
            sSQL = sSQL & "AND 回転数 >= " & sngRpm & " "
            sSQL = sSQL & "ORDER BY 回転数 ASC"

            myCmd = New System.Data.OleDb.OleDbCommand(sSQL, SharedValues.Connection)
            myCmd.Parameters.AddWithValue("@品番", If(strHinban, String.Empty))
            myReader = myCmd.ExecuteReader()

            ' With no row at or above the speed, sngMax and sngRpmpm stay 0.
            If myReader.HasRows = True Then
                While myReader.Read
                    sngMax = CType(myReader("回転数"), Single)
                    If intType = 1 Then
                        sngRpmpm = CType(myReader("定格データ"), Double)
                    Else
                        sngRpmpm = CType(myReader("瞬時データ"), Double)
                    End If
                End While
            End If
            myReader.Close()

            ' Equal torques at both ends return that torque directly, whatever the two speeds are.
            If sngRpmpm - sngRpmam = 0 Then                                          '差分なしの場合は上限のトルク
                sngRtn = CSng(sngRpmam)
            Else
                ' sngMax - (sngMax - sngMin) equals sngMin, so this is sngRpmam - (sngRpmam -
                ' sngRpmpm) * (sngRpm - sngMin) / (sngMax - sngMin). Example: rows 1000 rpm→2.0
                ' and 2000 rpm→1.0 at 1500 rpm give 2.0 - 1.0 * 0.5 = 1.5.
                sngRtn = CSng(sngRpmam - (sngRpmam - sngRpmpm) * ((sngRpm - (sngMax - (sngMax - sngMin))) / (sngMax - sngMin)))
            End If

            ' Single arithmetic does not throw on division by zero. An infinite result is detected
            ' by its string form and turned into an exception, which the Catch maps to 0.
            If CStr(sngRtn) = "+∞" Then
                Throw New Exception("オーバーフロー")
            End If

            Return sngRtn

        Catch ex As Exception
            ' Any failure, including a database error or a column value that cannot be converted,
            ' closes the reader if it is open and yields 0.
            If myReader IsNot Nothing AndAlso Not myReader.IsClosed Then
                myReader.Close()
            End If
            '途中、エラーの場合は 0.0 を返える。
            Return 0.0!
        End Try
    End Function
    ''' <summary>
    ''' 小径ギア用モーメント再計算
    ''' </summary>
    ''' <param name="abGetDentatu">伝達情報を取得するかどうか</param>
    ''' <param name="strPgName">表示用プログラム名</param>
    Sub ReCalcOtherMoment(ByVal abGetDentatu As Boolean, ByVal strPgName As String)

        ' Holds the first transmission record's reduction ratio. It is 0 when the ratio is empty
        ' or zero, or when abGetDentatu is False.
        Dim sngTotalInertia As Decimal = 0                      '慣性計算の戻り値 
        Dim sngTotal As Decimal = 0                             '慣性計算の戻り値 
        Dim alInfo As ArrayList = Nothing                       '読み込んだ情報
        Dim alTransMechInfo As ArrayList = Nothing              '伝達機構の情報
        Dim recOther_InertiaTmp As CDefCom.REC_OTHER_INERTIA    '慣性計算の戻り値
        Dim intCnt As Integer                                   '数値項目件数 

        Try
            Dim cacale As CCalc = Nothing
            Dim cacalData As CCalcData = Nothing
            cacalData = CCalcData.GetInstance()

            '伝達機構の情報を取得
            If abGetDentatu = True Then
                alTransMechInfo = cacalData.TransMechInfo
                ' Without transmission info the method returns before it touches the other-inertia
                ' list. Only element 0 supplies the ratio, and an empty or zero ratio leaves 0,
                ' which later disables the outer-entry branch.
                If alTransMechInfo Is Nothing Then
                    Exit Sub
                End If

                '前回ギア減速比のチェック
                If String.IsNullOrEmpty(CType(alTransMechInfo(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio) = True OrElse _
                    CType(CType(alTransMechInfo(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio, Single) = 0 Then
                    sngTotalInertia = 0
                Else
                    sngTotalInertia = CType(CType(alTransMechInfo(0), CDefCom.REC_TRANSMISSION_MECHANISM).strReducationRatio, Decimal)
                End If
            End If

            '読み込み情報を取得
            alInfo = cacalData.OtherInertiaInfo
            If alInfo Is Nothing Then
                Exit Sub
            End If

            recOther_InertiaTmp = New CDefCom.REC_OTHER_INERTIA
            ' Only the first record of the other-inertia list is recalculated.
            recOther_InertiaTmp = CType(alInfo(0), CDefCom.REC_OTHER_INERTIA)

            '数値項目件数分ループ
            intCnt = 0
            ' Indexes 0 through OTHER_INERTIA_NUM inclusive are visited, so recOtherInertia must
            ' hold at least OTHER_INERTIA_NUM + 1 entries. Non-numeric results are skipped.
            ' Entries with intDentatuKbn 0 are added as they are, and so is every entry when
            ' abGetDentatu is False. Other entries are divided by the ratio squared, or dropped
            ' when the ratio is 0. Example: 8.0 with ratio 2 adds 8.0 / 4 = 2.0.
            Do
                If IsNumeric(recOther_InertiaTmp.recOtherInertia(intCnt).strInertiaRslt) Then
                    If recOther_InertiaTmp.recOtherInertia(intCnt).intDentatuKbn = 0 OrElse _
                       abGetDentatu = False Then
                        '内側の科目の時の処理
                        ' 慣性計算を行う
                        sngTotal += CType(recOther_InertiaTmp.recOtherInertia(intCnt).strInertiaRslt, Decimal)

                    Else
                        '外側の科目の時の処理
                        '前回ギア減速比が設定されていない場合は計算しない
                        If sngTotalInertia <> 0 Then
                            ' 慣性計算を行う
                            sngTotal += CType(recOther_InertiaTmp.recOtherInertia(intCnt).strInertiaRslt, Decimal) / (sngTotalInertia ^ 2)
                        End If
                    End If
                End If
                intCnt += 1

            Loop While intCnt <= OTHER_INERTIA_NUM

            '且つ、総合計に計算結果のセット
            If sngTotal = 0 Then
                ' A zero sum clears the total text rather than showing 0.
                recOther_InertiaTmp.strInertiaTotalRslt = String.Empty
            Else
                '＞999999999.999の時はエラー
                If CType(sngTotal, Double) > 999999999.999 Then
                    ' A sum over the limit shows message ERR_R0086 with strPgName and also leaves
                    ' the total empty.
                    Call Library.MsgBox("ERR_R0086", strPgName)
                    recOther_InertiaTmp.strInertiaTotalRslt = String.Empty
                Else
                    cacale = New CCalc()
                    ' The total is stored as text, rounded by CCalc.CalcRound with 3 as its second
                    ' argument.
                    recOther_InertiaTmp.strInertiaTotalRslt = cacale.CalcRound(sngTotal, 3).ToString()
                End If
            End If

            '小径ギア情報の書き換えを行う
            cacalData.InitOtherInertiaInfo()
            ' InitOtherInertiaInfo runs before AddOtherInertiaInfo. Only recOther_InertiaTmp is
            ' added back, so other records read into alInfo are not re-added here.
            cacalData.AddOtherInertiaInfo(recOther_InertiaTmp)
        Catch ex As Exception
            Call Library.OutErrorLog(Reflection.MethodBase.GetCurrentMethod.Name, ex)
            ' Errors are logged under this method's name and then rethrown to the caller.
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' ワーク慣性モーメント再計算
    ''' </summary>
    ''' <param name="abGetDentatu">伝達情報を取得するかどうか</param>
    ''' <param name="strPgName">表示用プログラム名</param>
    Sub ReCalcWorkOtherMoment(ByVal abGetDentatu As Boolean, ByVal strPgName As String)

        ' Refers the per-piece work inertia that frmOMS1S13 stored (G_decPieceWorkInertia, 10^-4
        ' kg·m²) to the motor side again for display. When abGetDentatu is True it is divided by
        ' the square of the first transmission's reduction ratio, as frmOMS1S13 does; an empty
        ' or zero ratio gives 0.
        Dim decRatio As Decimal = 1                             '減速比
        Dim decInertia As Decimal = 0                           '表示用慣性モーメント
        Dim alTransMechInfo As ArrayList = Nothing              '伝達機構の情報

        Try
            '伝達機構の情報を取得
            If abGetDentatu = True Then
                ' Missing transmission info returns early and leaves G_decPieceWorkInertiaDisp at
                ' its previous value.
                alTransMechInfo = CCalcData.GetInstance().TransMechInfo
                If alTransMechInfo Is Nothing Then
                    Exit Sub
                End If

                ' Only the first transmission record's ratio is used.
                With CType(alTransMechInfo(0), CDefCom.REC_TRANSMISSION_MECHANISM)
                    If String.IsNullOrEmpty(.strReducationRatio) OrElse CType(.strReducationRatio, Decimal) = 0 Then
                        decRatio = 0
                    Else
                        decRatio = CType(.strReducationRatio, Decimal)
                    End If
                End With
            End If

            ' decRatio keeps its initial 1 when abGetDentatu is False, so in that case the piece
            ' inertia is only rounded. A zero ratio skips the division and leaves decInertia at 0.
            If decRatio <> 0 Then
                ' The ^ operator yields a Double, so the quotient is computed in Double and
                ' converted back with CDec before rounding. Example: 12 with ratio 2 gives 12 / 4
                ' = 3.
                decInertia = New CCalc().CalcRound(CDec(G_decPieceWorkInertia / decRatio ^ 2), 3)
            End If

            '＞999999999.999の時はエラー
            If decInertia > 999999999.999 Then
                ' Over the limit, message ERR_R0086 is shown with strPgName and 0 is stored
                ' instead.
                Call Library.MsgBox("ERR_R0086", strPgName)
                decInertia = 0
            End If

            G_decPieceWorkInertiaDisp = decInertia
        Catch ex As Exception
            Call Library.OutErrorLog(Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Throw ex
        End Try
    End Sub
End Module
