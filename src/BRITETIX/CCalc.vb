' Provides the arithmetic for drive calculations: reduction ratios, load inertia and load torque,
' conversions between rotation speed and feed amount, and decimal truncation, rounding and integer
' checks. Many methods read shared values (G_Num, G_OMS1S01_Param.dblNum, G_PI, G_G, G_dblUnit)
' instead of taking them as parameters, so callers must fill those before calling. The OMS1M11
' torque and inertia entry points call private helpers and pass their intermediate results back
' through ByRef arguments. The rotation-speed and feed-amount methods come in pairs that undo each
' other, and each has a Self form that takes the unit value from dblNum(1). Every method except
' CalcTruncate and CalcRound logs through Library.OutErrorLog before rethrowing.
Option Strict On

Imports System.Text

  ''' <summary>
  ''' 汎用計算クラス
  ''' </summary>
  ''' <remarks></remarks>
Public Class CCalc

#Region "Function"

#Region "削減比"


  ''' <summary>
  ''' 削減比計算(G_Structure = 0)
  ''' </summary>
  ''' <param name="adec_Num_2"></param>
  ''' <param name="adec_Num_1"></param>
  ''' <returns>削減比</returns>
  ''' <remarks></remarks>
  Public Function CalcReduction_Diameter(ByVal adec_Num_2 As Decimal, _
                                         ByVal adec_Num_1 As Decimal _
                                         ) As Decimal
    Try
      ' This is pure Decimal division, so a zero adec_Num_1 raises DivideByZeroException, which is
      ' logged and rethrown. For example, 60 and 20 give a ratio of 3.
      Return adec_Num_2 / adec_Num_1
    Catch ex As Exception
      Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
      Throw ex
    Finally
    End Try
  End Function

  ''' <summary>
  ''' 削減比計算(G_Structure = 1)
  ''' </summary>
  ''' <param name="adec_Num_11">駆動側歯車:歯数</param>
  ''' <param name="adec_Num_10">モータ側歯車:歯数</param>
  ''' <returns>削減比</returns>
  ''' <remarks></remarks>
  Public Function CalcReduction_Teeth(ByVal adec_Num_11 As Decimal, _
                                      ByVal adec_Num_10 As Decimal _
                                      ) As Decimal
    Try
      ' This is the same Decimal division applied to tooth counts. For example, 40 driven teeth
      ' over 10 motor teeth gives 4, and zero motor teeth throws DivideByZeroException.
      Return adec_Num_11 / adec_Num_10
    Catch ex As Exception
      Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
      Throw ex
    Finally
    End Try
  End Function

#End Region

#Region "負荷イナーシャ"

  ''' <summary>
  ''' 展開部品イナーシャ計算式の計算結果
  ''' </summary>
  ''' <param name="adec_Num_6">質量</param>
  ''' <param name="adec_Num_0">直径</param>
  ''' <param name="adec_Num_7">長さ</param>
  ''' <param name="adec_Num_1">幅</param>
  ''' <param name="adec_Num_12">削減比</param>
  ''' <param name="adec_Num_8">カバー  質量</param>
  ''' <returns>展開部品イナーシャ値</returns>
  Public Function CalcLoadInertia_Mass(ByVal adec_Num_6 As Decimal, _
                                       ByVal adec_Num_0 As Decimal, _
                                       ByVal adec_Num_7 As Decimal, _
                                       ByVal adec_Num_1 As Decimal, _
                                       ByVal adec_Num_12 As Decimal, _
                                       ByVal adec_Num_8 As Decimal _
                                       ) As Decimal

    Try
      ' num is Double because the VB ^ operator always yields Double, which turns the whole sum
      ' into Double arithmetic. The result is converted back with CDec only at the end.
      Dim num As Double
      '2015/10/27_展開部品イナーシャ計算の参考図面修正
      num = 0.125 * adec_Num_6 * (adec_Num_0 ^ 2) + _
        0.125 * adec_Num_7 * (adec_Num_1 ^ 2) / (adec_Num_12 ^ 2) + _
        0.25 * adec_Num_8 * (adec_Num_0 ^ 2)

      ' The scale factor 10^-6 × 10^4 comes to 10^-2. Example: Num_6=2, Num_0=100, Num_7=1,
      ' Num_1=50, Num_12=5 and Num_8=0 give 2500 + 12.5 + 0 = 2512.5, which returns 25.125. A zero
      ' adec_Num_12 makes the Double infinite or NaN, and CDec then throws OverflowException.
      Return CDec(num * 10 ^ -6 * 10 ^ 4)
    Catch ex As Exception
      Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
      Throw ex
    Finally
    End Try

  End Function

  ''' <summary>
  ''' 円盤イナーシャの計算結果 for OMS1S01(G_Structure = 4)
  ''' </summary>
  ''' <param name="adec_Num_0">底部直径</param>
  ''' <param name="adec_Num_2">密度</param>
  ''' <param name="adec_Num_4">高さ</param>
  ''' <returns>負荷イナーシャ値</returns>
  ''' <remarks></remarks>
  Public Function CalcLoadInertia_DensityMass(ByVal adec_Num_0 As Decimal, _
                                              ByVal adec_Num_2 As Decimal, _
                                              ByVal adec_Num_4 As Decimal _
                                              ) As Decimal
    '[円盤イナーシャ]の計算式を計算する。
    Try
      '密度・質量[Kg/m3]x[m]
      Dim num As Double
      ' The bottom diameter is squared and multiplied by G_PI, density and height. For example,
      ' diameter 10, density 2 and height 3 give 150 × G_PI before scaling.
      num = 0.25 * G_PI * adec_Num_0 ^ 2 * adec_Num_2 * adec_Num_4
      ' Only 10^-6 is applied here, unlike the 10^-2 net factor used by the other inertia
      ' formulas.
      Return CDec(num * 10 ^ -6)
    Catch ex As Exception
      Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
      Throw ex
    Finally
    End Try
  End Function

  ''' <summary>
  ''' 中空円筒イナーシャの計算結果
  ''' </summary>
  ''' <param name="adecMass1"></param>
  ''' <param name="adecMass2"></param>
  ''' <param name="adec_Num_0"></param>
  ''' <param name="adec_Num_1"></param>
  ''' <param name="adec_Num_8"></param>
  ''' <param name="adec_Num_12"></param>
  ''' <returns></returns>
  Public Function CalcLoadInertia_Density(ByVal adecMass1 As Decimal, _
                                          ByVal adecMass2 As Decimal, _
                                          ByVal adec_Num_0 As Decimal, _
                                          ByVal adec_Num_1 As Decimal, _
                                          ByVal adec_Num_8 As Decimal, _
                                          ByVal adec_Num_12 As Decimal _
                                          ) As Decimal


    ' This uses the same three-term formula and the same net 10^-2 scale as CalcLoadInertia_Mass,
    ' with adecMass1 and adecMass2 in place of adec_Num_6 and adec_Num_7. A zero adec_Num_12
    ' likewise ends in an OverflowException from CDec.
    Try


      '2015/10/27_展開部品イナーシャ計算の参考図面修正
      Return CDec((0.125 * adecMass1 * (adec_Num_0 ^ 2) + _
      0.125 * adecMass2 * (adec_Num_1 ^ 2) / (adec_Num_12 ^ 2) + _
      0.25 * adec_Num_8 * (adec_Num_0 ^ 2)) * 10 ^ -6 * 10 ^ 4)


    Catch ex As Exception
      Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
      Throw ex
    Finally
    End Try

  End Function

  ''' <summary>
  ''' 負荷トルクの計算結果 for OMS1S01
  ''' </summary>
  ''' <param name="adec_Num_1">送り物重量</param>
  ''' <param name="adec_Num_2">摩擦係数</param>
  ''' <param name="adec_Num_3">作業半径</param>
  ''' <returns>負荷トルク値</returns>
  ''' <remarks></remarks>
  Public Function CalcLoadTorque(ByVal adec_Num_1 As Decimal, _
                                 ByVal adec_Num_2 As Decimal, _
                                 ByVal adec_Num_3 As Decimal _
                                 ) As Decimal
    Try
      ' The product is divided by 1000. For example, adec_Num_3=100, adec_Num_1=5 and
      ' adec_Num_2=0.1 give 0.05 × G_G.
      Return CDec(adec_Num_3 * adec_Num_1 * G_G * adec_Num_2 / 1000)
    Catch ex As Exception
      Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
      Throw ex
    End Try
  End Function

#End Region

#End Region

#Region "OMS1M10"

#Region "負荷トルク"

  ''' <summary>
  ''' 負荷トルク計算式の計算結果
  ''' </summary>
  ''' <param name="adec_Num_e">傾斜角</param>
  ''' <returns>負荷トルク値</returns>
  ''' <remarks></remarks>
  Public Function CalcOMS1M10LoadTorque(ByVal adec_Num_e As Decimal, _
                                         ByVal adec_Num_12 As Decimal, _
                                         ByVal adec_Num_9 As Decimal, _
                                         ByVal ablnDentatu As Boolean _
                                         ) As Decimal
    Try
      Dim decLoadTorque As Decimal
      ' The base torque comes from the shared G_Num(4) rather than from a parameter. For example,
      ' G_Num(4)=10 and adec_Num_e=200 give 2 × G_G.
      decLoadTorque = CDec(G_Num(4) * G_G * adec_Num_e / 1000)

      ' In the belt case the torque is divided by the product of the two ratios. For example,
      ' adec_Num_12=2 and adec_Num_9=1.5 divide it by 3. Both values are Decimal, so a zero in
      ' either one throws DivideByZeroException.
      If ablnDentatu Then
        'ベルト駆動時
        Return decLoadTorque / (adec_Num_12 * adec_Num_9)
      Else
        ' In the direct case adec_Num_12 and adec_Num_9 are ignored.
        Return decLoadTorque
      End If
    Catch ex As Exception
      Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
      Throw ex
    End Try
  End Function

#End Region

#Region "負荷イナーシャ"

  ''' <summary>
  ''' 展開部品イナーシャ計算式の計算結果
  ''' </summary>
  ''' <param name="adec_Num_A"></param>
  ''' <param name="adec_Num_B"></param>
  ''' <param name="adec_Num_e">傾斜角</param>
  ''' <param name="adec_Num_12">削減比</param>
  ''' <param name="adec_Num_13">その他のGDBモータAⅡ、bⅡ</param>
  ''' <param name="ablnDentatu">負荷部品位置</param>
  ''' <param name="adecJa">負荷イナーシャ値(計算式:Ja)</param>
  ''' <returns>展開部品イナーシャ値(計算式:Ja*(10^4))</returns>
  ''' <remarks></remarks>
  Public Function CalcOMS1M10LoadInertia(ByVal adec_Num_A As Decimal, _
                                         ByVal adec_Num_B As Decimal, _
                                         ByVal adec_Num_e As Decimal, _
                                         ByVal adec_Num_12 As Decimal, _
                                         ByVal adec_Num_13 As Decimal, _
                                         ByVal ablnDentatu As Boolean, _
                                         ByRef adecJa As Decimal _
                                         ) As Decimal
    Try
      ' num = G_Num(4)/12 × (A² + B² + 12e²) / 10^6, computed in Double and stored as Decimal. For
      ' example, G_Num(4)=12, A=100, B=100 and e=0 give 20000 / 10^6 = 0.02.
      Dim num As Decimal

      '負荷イナーシャ計算式(Ja)の計算
      num = CDec(G_Num(4) / 12 * (adec_Num_A ^ 2 + adec_Num_B ^ 2 + 12 * adec_Num_e ^ 2) / (10 ^ 6))
      ' adecJa receives num × 10^4 (200 in the example) before the branch, so the caller gets it
      ' on both paths and keeps it even if the Return line later throws.
      adecJa = num * 10000

      If ablnDentatu Then
        ' The belt path divides by the square of the reduction ratio and then adds G_Num(10) and
        ' adec_Num_13. With num=0.02 and adec_Num_12=2 the first term is 0.02 / 4 × 10^4 = 50. A
        ' zero ratio makes the Double infinite, and CDec throws OverflowException.
        Return CDec(((num / (adec_Num_12 ^ 2)) * 10 ^ 4) + G_Num(10) + adec_Num_13)

      Else
        ' The direct path ignores adec_Num_12 and adec_Num_13 and adds only G_Num(10). It returns
        ' the same value as adecJa plus G_Num(10).
        Return CDec((num * 10000) + G_Num(10))

      End If
    Catch ex As Exception
      Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
      Throw ex
    End Try
  End Function

#End Region

#End Region

#Region "OMS1M11"

#Region "負荷トルク"

  ''' <summary>
  ''' 負荷トルク計算式の計算結果
  ''' </summary>
  ''' <param name="adec_Num_12">(共通)削減比</param>
  ''' <param name="adec_Num_9">プーリーの削減比</param>
  ''' <param name="adblKaju">軸に掛かる荷重(N)</param>
  ''' <returns>負荷トルク値</returns>
  ''' <remarks></remarks>
  Public Function CalcOMS1M11LoadTorque(ByVal adec_Num_12 As Decimal, _
                                         ByVal adec_Num_9 As Decimal, _
                                         ByVal ablnDentatu As Boolean, _
                                         ByRef adblKaju As Decimal _
                                         ) As Decimal
    Try
      Dim decRadian As Decimal
      ' The arm angle G_Num(9) is scaled by G_PI / 180, so an input of 90 reaches
      ' CalcOMS1M11AxialLoad as G_PI / 2.
      Dim decKaju As Decimal

      'アームの回転角(rad)計算
      decRadian = CDec(G_Num(9) * G_PI / 180)

      '軸に掛かる荷重(N)計算
      decKaju = CalcOMS1M11AxialLoad(decRadian)
      ' The computed axial load is copied to the ByRef argument so the caller can use it alongside
      ' the torque.
      adblKaju = decKaju

      ' The torque is load × (G_Num(2)/1000) / (2 × G_Num(7)), and the belt case also divides by
      ' adec_Num_12 × adec_Num_9. For example, a load of 100, G_Num(2)=50 and G_Num(7)=0.5 give 5,
      ' and adec_Num_12=2 with adec_Num_9=1 gives 2.5. A zero divisor ends in an exception that is
      ' logged and rethrown.
      If ablnDentatu Then
        'ベルト駆動時
        Return CDec((decKaju * (G_Num(2) / 1000)) / (2 * G_Num(7) * adec_Num_12 * adec_Num_9))
      Else
        ' The direct-drive torque leaves out both reduction ratios.
        Return CDec((decKaju * (G_Num(2) / 1000)) / (2 * G_Num(7)))
      End If
    Catch ex As Exception
      Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
      Throw ex
    End Try
  End Function

  ''' <summary>
  ''' 軸に掛かる荷重(N)
  ''' </summary>
  ''' <param name="adecRadian">アームの回転角(rad)</param>
  ''' <returns>軸に掛かる荷重 (N)</returns>
  ''' <remarks></remarks>
  Private Function CalcOMS1M11AxialLoad(ByVal adecRadian As Decimal) As Decimal
    Try
      ' Load = G_Num(11) + G_Num(8) × G_G × (sin θ + G_Num(10) × cos θ). At θ = 0 only the
      ' G_Num(10) part of the bracket remains. At 90° the bracket is 1 and G_Num(10) drops out.
      ' The Decimal angle is widened to Double for Math.Sin and Math.Cos.
      '軸に掛かる荷重(N)計算
      Return CDec(G_Num(11) + G_Num(8) * G_G * (Math.Sin(adecRadian) + G_Num(10) * Math.Cos(adecRadian)))
    Catch ex As Exception
      Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
      Throw ex
    End Try
  End Function

#End Region

#Region "負荷イナーシャ"

  ''' <summary>
  ''' 負荷イナーシャの計算結果
  ''' </summary>
  ''' <param name="adec_Num_12">共通：削減比</param>
  ''' <param name="adec_Num_13">その他のGDBモータAⅡ、bⅡ</param>
  ''' <param name="ablnDentatu">1:ベルト駆動 0:直結</param>
  ''' <param name="ablnMass">プーリーの計算式指定(True:GA or False:DA)</param>
  ''' <param name="adecJB">戻り値:プーリーイナーシャ</param>
  ''' <param name="adecJm">戻り値:カーイナーシャ</param>
  ''' <returns>負荷イナーシャ値</returns>
  ''' <remarks></remarks>
  Public Function CalcOMS1M11LoadInertia(ByVal adec_Num_12 As Decimal, _
                                         ByVal adec_Num_13 As Decimal, _
                                         ByVal ablnDentatu As Boolean, _
                                         ByVal ablnMass As Boolean, _
                                         ByRef adecJB As Decimal, _
                                         ByRef adecJm As Decimal _
                                         ) As Decimal
    ' Both ByRef outputs are filled first, from the shared G_Num values only. They are filled
    ' before the branch, so the caller receives them whichever path is taken.
    Try

      'プーリーイナーシャ(JB)計算式の計算
      adecJB = CalcOMS1M11PullyInertia(ablnMass)

      'カーイナーシャ(Jm)計算式の計算
      adecJm = CalcOMS1M11CarInertia()

      If ablnDentatu Then
        ' In the belt case the combined inertia (JB × G_Num(6) + Jm) is divided by the squared
        ' ratio, scaled by 10^4, and G_Num(12) and adec_Num_13 are added. For example, JB=0.001,
        ' G_Num(6)=2, Jm=0.0005 and a ratio of 5 give 0.0025 / 25 × 10^4 = 1, plus the two
        ' addends.
        Return CDec((((adecJB * G_Num(6)) + adecJm) / adec_Num_12 ^ 2) * 10 ^ 4 + G_Num(12) + adec_Num_13)
      Else
        ' The direct case skips the ratio and adec_Num_13. With the same values it gives 0.0025 ×
        ' 10^4 = 25 plus G_Num(12).
        Return CDec(((adecJB * G_Num(6)) + adecJm) * 10 ^ 4 + G_Num(12))
      End If
    Catch ex As Exception
      Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
      Throw ex
    End Try
  End Function

  ''' <summary>
  ''' プーリーイナーシャ(JB)計算式の計算(GA or DA)
  ''' </summary>
  ''' <param name="ablnMass">プーリーの計算式指定</param>
  ''' <returns>プーリーイナーシャ</returns>
  ''' <remarks></remarks>
  Private Function CalcOMS1M11PullyInertia(ByVal ablnMass As Boolean) As Decimal
    Try
      Dim num As Double
      ' True selects the mass-based formula G_Num(3) × (G_Num(2)/1000)² / 8. For example,
      ' G_Num(3)=2 and G_Num(2)=100 give 0.0025. False selects the formula built from G_PI,
      ' G_Num(5), G_Num(4) and the fourth power of G_Num(2)/1000.
      If ablnMass Then
        'プーリー計算式（ＧＡ）
        num = G_Num(3) * (G_Num(2) / 1000) ^ 2 / 8
      Else
        'プーリー計算式（ＤＡ）
        num = G_PI * (G_Num(5) * 1000) * (G_Num(4) / 1000) * ((G_Num(2) / 1000) ^ 4) / 32
      End If

      ' The Double result is converted to Decimal. The 1000 scaling of G_Num(2) is the same one
      ' used by the car inertia and the unit value.
      Return CDec(num)
    Catch ex As Exception
      Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
      Throw ex
    End Try
  End Function

  ''' <summary>
  ''' カーイナーシャ(Jm)計算式の計算
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Private Function CalcOMS1M11CarInertia() As Decimal
    Try
      ' This reads the same G_Num(8) that CalcOMS1M11AxialLoad multiplies by G_G. For example,
      ' G_Num(8)=4 and G_Num(2)=100 give 4 × 0.01 / 4 = 0.01.
      Return CDec(G_Num(8) * (G_Num(2) / 1000) ^ 2 / 4)
    Catch ex As Exception
      Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
      Throw ex
    End Try
  End Function

#End Region

#Region "単位量の計算"

  ''' <summary>
  ''' 単位量
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function CalcOMS1M11UnitValue() As Decimal
    Try
      ' The result is G_Num(2)/1000 times G_PI. For example, G_Num(2)=100 gives 0.1 × G_PI.
      Return CDec((G_Num(2) / 1000) * G_PI)
    Catch ex As Exception
      Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
      Throw ex
    End Try
  End Function

#End Region

#End Region

#Region "OMS1M07"

#Region " 2013/4/24 Start"

#Region "移動速度に係る計算"
  ''' <summary>
  ''' 移動速度(m/min)
  ''' </summary>
  ''' <param name="adecPrice">単位量</param>
  ''' <returns>移動速度(m/min)</returns>
  ''' <remarks></remarks>
  Public Function CalcOMS1M07MoveSpeed(ByVal adecPrice As Decimal) As Decimal
    Try
      ' There is no zero check on adecPrice here, unlike CalcOMS1M07MoveSpeedSelf, so a zero unit
      ' value ends in an exception that is logged and rethrown.
      Return CDec(G_OMS1S01_Param.dblNum(0) / adecPrice)
    Catch ex As Exception
      Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
      Throw ex
    End Try
  End Function

  ''' <summary>
  ''' (走行部の)移動速度(m/min)
  ''' </summary>
  ''' <param name="decRotationSpeed">回転速度</param>
  ''' <param name="adecPrice">単位量</param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function CalcOMS1M07MoveSpeedRunning(ByVal decRotationSpeed As Decimal, _
                                              ByVal adecPrice As Decimal) As Decimal
    Try
      ' The result is rpm × dblNum(7) / 60 × unit value. For example, 120 rpm, dblNum(7)=0.5 and a
      ' unit value of 0.3 give 1 × 0.3 = 0.3.
      Return CDec(decRotationSpeed * G_OMS1S01_Param.dblNum(7) / 60 * adecPrice)
    Catch ex As Exception
      Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
      Throw ex
    End Try
  End Function

  ''' <summary>
  ''' (自身の)移動速度(m/min)
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function CalcOMS1M07MoveSpeedSelf() As Decimal
    Try
      ' A zero dblNum(1) returns 0 instead of dividing by it.
      If G_OMS1S01_Param.dblNum(1) = 0 Then Return CDec(0)

      ' This is the same division as CalcOMS1M07MoveSpeed, with dblNum(1) as the unit value.
      Return CDec(G_OMS1S01_Param.dblNum(0) / G_OMS1S01_Param.dblNum(1))
    Catch ex As Exception
      Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
      Throw ex
    End Try
  End Function

  ''' <summary>
  ''' (走行部の)移動速度(m/min)
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function CalcOMS1M07MoveSpeedRunningSelf(ByVal decRotationSpeed As Decimal) As Decimal
    Try
      ' This matches CalcOMS1M07MoveSpeedRunning, with dblNum(1) as the unit value. A zero there
      ' simply yields 0.
      Return CDec(decRotationSpeed * G_OMS1S01_Param.dblNum(7) / 60 * G_OMS1S01_Param.dblNum(1))
    Catch ex As Exception
      Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
      Throw ex
    End Try
  End Function
#End Region

#Region "回転速度に係る計算"
  ''' <summary>
  ''' 回転速度(rpm)
  ''' </summary>
  ''' <param name="adecMoveSpeed">移動速度(m/min)</param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function CalcOMS1M07RotationSpeedAcceleration(ByVal adecMoveSpeed As Decimal) As Decimal
    Try
      ' A zero dblNum(7) returns 0 instead of dividing by it.
      If G_OMS1S01_Param.dblNum(7) = 0 Then Return CDec(0)

      ' With a unit value of 1 this undoes CalcOMS1M07MoveSpeedRunning. For example, a speed of 30
      ' with dblNum(7)=0.5 gives 60 × 60 = 3600.
      Return CDec((adecMoveSpeed / G_OMS1S01_Param.dblNum(7)) * 60)
    Catch ex As Exception
      Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
      Throw ex
    End Try
  End Function

  ''' <summary>
  ''' (自身の)回転速度(rpm)
  ''' </summary>
  ''' <param name="adecMoveSpeed">移動速度(m/min)</param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function CalcOMS1M07RotationSpeedSelf(ByVal adecMoveSpeed As Decimal) As Decimal
    Try
      ' This is the same formula as CalcOMS1M07RotationSpeedAcceleration but without its zero
      ' guard, so a zero dblNum(7) ends in an exception that is logged and rethrown.
      Return CDec(adecMoveSpeed / G_OMS1S01_Param.dblNum(7) * 60)
    Catch ex As Exception
      Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
      Throw ex
    End Try
  End Function
#End Region

#End Region

#End Region

#Region "OMS1S01"

#Region "回転速度(rpm)"

  ''' <summary>
  ''' 回転速度(rpm)
  ''' </summary>
  ''' <param name="adblPrice">単位量</param>
  ''' <param name="adecNum_12">削減比</param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function CalcOMS1S01MoveRotatDentatuIdx(ByVal adblPrice As Double, _
                                         ByVal adecNum_12 As Decimal _
                                         ) As Decimal
    Try
      ' The rotation speed is dblNum(0) taken per 360, divided by the unit value, converted to per
      ' minute and multiplied by the ratio. For example, dblNum(0)=720, a unit value of 2 and a
      ' ratio of 3 give 2 / 2 × 60 × 3 = 180. CalcOMS1S01OpeMoveDentatuIdx reverses this.
      Return CDec((G_OMS1S01_Param.dblNum(0) / 360) / adblPrice * 60 * adecNum_12)
    Catch ex As Exception
      Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
      Throw ex
    End Try
  End Function

  ''' <summary>
  ''' 回転速度(rpm) (Dentatsu & m/min)
  ''' </summary>
  ''' <param name="adblPrice">単位量</param>
  ''' <param name="adecNum_12">削減比</param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function CalcOMS1S01MoveRotatDentatu(ByVal adblPrice As Double, _
                                         ByVal adecNum_12 As Decimal _
                                         ) As Decimal
    Try
      ' This is the same as the Idx form, except that dblNum(0) is divided by 1000 × G_dblUnit
      ' instead of 360. With G_dblUnit=1, dblNum(0)=6000, a unit value of 2 and a ratio of 1, it
      ' gives 3 × 60 = 180.
      Return CDec((G_OMS1S01_Param.dblNum(0) / 1000 / G_dblUnit) / adblPrice * 60 * adecNum_12)
    Catch ex As Exception
      Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
      Throw ex
    End Try
  End Function

  ''' <summary>
  ''' 回転速度(rpm)
  ''' </summary>
  ''' <param name="adblPrice">単位量</param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function CalcOMS1S01MoveRotatIdx(ByVal adblPrice As Double) As Decimal
    Try
      ' This is the Idx rotation speed without a reduction ratio. For example, 720 with a unit
      ' value of 2 gives 60.
      Return CDec((G_OMS1S01_Param.dblNum(0) / 360) / adblPrice * 60)
    Catch ex As Exception
      Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
      Throw ex
    End Try
  End Function

  ''' <summary>
  ''' 回転速度(rpm)
  ''' </summary>
  ''' <param name="adblPrice">単位量</param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function CalcOMS1S01MoveRotat(ByVal adblPrice As Double) As Decimal
    Try
      ' This is the 1000 × G_dblUnit rotation speed without a reduction ratio. It is reversed by
      ' CalcOMS1S01OpeMove.
      Return CDec((G_OMS1S01_Param.dblNum(0) / 1000 / G_dblUnit) / adblPrice * 60)
    Catch ex As Exception
      Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
      Throw ex
    End Try
  End Function

#End Region

#Region "送り量"

  ''' <summary>
  ''' 送り量(Dentatsu)
  ''' </summary>
  ''' <param name="adecRpm">回転速度</param>
  ''' <param name="adblPrice">単位量</param>
  ''' <param name="adecNum_12">削減比</param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function CalcOMS1S01OpeMoveDentatuIdx(ByVal adecRpm As Decimal, _
                                               ByVal adblPrice As Double, _
                                               ByVal adecNum_12 As Decimal _
                                               ) As Decimal
    Try
      ' This reverses CalcOMS1S01MoveRotatDentatuIdx. For example, 180 rpm, a unit value of 2 and
      ' a ratio of 3 give 3 × 2 × 360 / 3 = 720. The Decimal quotient mixed with the Double unit
      ' value makes the arithmetic Double, so a zero ratio ends in an OverflowException from CDec.
      Return CDec((Decimal.Divide(adecRpm, 60) * adblPrice) * 360 / adecNum_12)
    Catch ex As Exception
      Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
      Throw ex
    End Try
  End Function

  ''' <summary>
  ''' 送り量(Dentatsu)
  ''' </summary>
  ''' <param name="adecRpm">回転速度</param>
  ''' <param name="adblPrice">単位量</param>
  ''' <param name="adecNum_12">削減比</param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function CalcOMS1S01OpeMoveDentatu(ByVal adecRpm As Decimal, _
                                            ByVal adblPrice As Double, _
                                            ByVal adecNum_12 As Decimal _
                                            ) As Decimal
    Try
      ' This reverses CalcOMS1S01MoveRotatDentatu, multiplying by G_dblUnit × 1000 where the Idx
      ' form uses 360.
      Return CDec((Decimal.Divide(adecRpm, 60) * adblPrice) * G_dblUnit * 1000 / adecNum_12)
    Catch ex As Exception
      Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
      Throw ex
    End Try
  End Function

  ''' <summary>
  ''' 送り量
  ''' </summary>
  ''' <param name="adecRpm">回転速度</param>
  ''' <param name="adblPrice">単位量</param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function CalcOMS1S01OpeMoveIdx(ByVal adecRpm As Decimal, _
                                        ByVal adblPrice As Double _
                                        ) As Decimal
    Try
      ' This reverses CalcOMS1S01MoveRotatIdx. For example, 60 rpm with a unit value of 2 gives 1
      ' × 2 × 360 = 720.
      Return CDec((Decimal.Divide(adecRpm, 60) * adblPrice) * 360)
    Catch ex As Exception
      Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
      Throw ex
    End Try
  End Function

  ''' <summary>
  ''' 送り量
  ''' </summary>
  ''' <param name="adecRpm">回転速度</param>
  ''' <param name="adblPrice">単位量</param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function CalcOMS1S01OpeMove(ByVal adecRpm As Decimal, _
                                     ByVal adblPrice As Double _
                                     ) As Decimal
    Try
      ' This reverses CalcOMS1S01MoveRotat. With G_dblUnit=1, 180 rpm and a unit value of 2 give 3
      ' × 2 × 1000 = 6000.
      Return CDec((Decimal.Divide(adecRpm, 60) * adblPrice) * G_dblUnit * 1000)
    Catch ex As Exception
      Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
      Throw ex
    End Try
  End Function

#End Region

#Region "回転速度(rpm)"

  ''' <summary>
  ''' 回転速度(rpm) (Dentatsu & m/min)
  ''' </summary>
  ''' <param name="adecNum_12">削減比</param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function CalcOMS1S01MoveRotatDentatuIdxSelf(ByVal adecNum_12 As Decimal) As Decimal
    Try
      ' Same as CalcOMS1S01MoveRotatDentatuIdx with dblNum(1) as the unit value. Like the other
      ' Self rotation variants, a zero dblNum(1) returns 0 instead of dividing.
      If G_OMS1S01_Param.dblNum(1) = 0 Then Return CDec(0)

      Return CDec((G_OMS1S01_Param.dblNum(0) / 360) / G_OMS1S01_Param.dblNum(1) * 60 * adecNum_12)
    Catch ex As Exception
      Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
      Throw ex
    End Try
  End Function

  ''' <summary>
  ''' 回転速度(rpm) (Dentatsu & m/min)
  ''' </summary>
  ''' <param name="adecNum_12">削減比</param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function CalcOMS1S01MoveRotatDentatuSelf(ByVal adecNum_12 As Decimal) As Decimal
    Try
      If G_OMS1S01_Param.dblNum(1) = 0 Then Return CDec(0)

      ' This matches CalcOMS1S01MoveRotatDentatu, with dblNum(1) as the unit value.
      Return CDec((G_OMS1S01_Param.dblNum(0) / 1000 / G_dblUnit) / G_OMS1S01_Param.dblNum(1) * 60 * adecNum_12)
    Catch ex As Exception
      Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
      Throw ex
    End Try
  End Function

  ''' <summary>
  ''' 回転速度(rpm) (Idx)
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function CalcOMS1S01MoveRotatIdxSelf() As Decimal
    Try
      If G_OMS1S01_Param.dblNum(1) = 0 Then Return CDec(0)

      ' This matches CalcOMS1S01MoveRotatIdx, with dblNum(1) as the unit value.
      Return CDec((G_OMS1S01_Param.dblNum(0) / 360) / G_OMS1S01_Param.dblNum(1) * 60)
    Catch ex As Exception
      Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
      Throw ex
    End Try
  End Function

  ''' <summary>
  ''' 回転速度(rpm)
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function CalcOMS1S01MoveRotatSelf() As Decimal
    Try
      If G_OMS1S01_Param.dblNum(1) = 0 Then Return CDec(0)

      ' This matches CalcOMS1S01MoveRotat, with dblNum(1) as the unit value.
      Return CDec((G_OMS1S01_Param.dblNum(0) / 1000 / G_dblUnit) / G_OMS1S01_Param.dblNum(1) * 60)
    Catch ex As Exception
      Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
      Throw ex
    End Try
  End Function

#End Region

#Region "送り量"

  ''' <summary>
  ''' 送り量(Dentatsu)
  ''' </summary>
  ''' <param name="adecRpm">回転速度</param>
  ''' <param name="adecNum_12">削減比</param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function CalcOMS1S01OpeMoveDentatuIdxSelf(ByVal adecRpm As Decimal, _
                                                   ByVal adecNum_12 As Decimal _
                                                   ) As Decimal
    Try
      ' This reverses CalcOMS1S01MoveRotatDentatuIdxSelf. There is no guard on adecNum_12, so a
      ' zero ratio ends in an exception that is logged and rethrown.
      Return CDec(Decimal.Divide(adecRpm, 60) * G_OMS1S01_Param.dblNum(1) * 360 / adecNum_12)
    Catch ex As Exception
      Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
      Throw ex
    End Try
  End Function

  ''' <summary>
  ''' 送り量(Dentatsu)
  ''' </summary>
  ''' <param name="adecRpm">回転速度</param>
  ''' <param name="adecNum_12">削減比</param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function CalcOMS1S01OpeMoveDentatuSelf(ByVal adecRpm As Decimal, _
                                                ByVal adecNum_12 As Decimal _
                                                ) As Decimal
    Try
      ' This reverses CalcOMS1S01MoveRotatDentatuSelf. A zero dblNum(1) just yields 0, but a zero
      ' adecNum_12 still throws.
      Return CDec(Decimal.Divide(adecRpm, 60) * G_OMS1S01_Param.dblNum(1) * G_dblUnit * 1000 / adecNum_12)
    Catch ex As Exception
      Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
      Throw ex
    End Try
  End Function

  ''' <summary>
  ''' 送り量
  ''' </summary>
  ''' <param name="adecRpm">回転速度</param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function CalcOMS1S01OpeMoveIdxSelf(ByVal adecRpm As Decimal) As Decimal
    Try
      ' This reverses CalcOMS1S01MoveRotatIdxSelf. For example, 60 rpm with dblNum(1)=2 gives 720.
      Return CDec(Decimal.Divide(adecRpm, 60) * G_OMS1S01_Param.dblNum(1) * 360)
    Catch ex As Exception
      Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
      Throw ex
    End Try
  End Function

  ''' <summary>
  ''' 送り量
  ''' </summary>
  ''' <param name="adecRpm">回転速度</param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function CalcOMS1S01OpeMoveSelf(ByVal adecRpm As Decimal) As Decimal
    Try
      ' This reverses CalcOMS1S01MoveRotatSelf, using G_dblUnit × 1000 in place of 360.
      Return CDec(Decimal.Divide(adecRpm, 60) * G_OMS1S01_Param.dblNum(1) * G_dblUnit * 1000)
    Catch ex As Exception
      Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
      Throw ex
    End Try
  End Function

#End Region

#End Region

#Region "CalcTruncate"
  ''' <summary>
  ''' 切捨て(小数点intPos位に切捨て)
  ''' </summary>
  ''' <param name="decVal">
  ''' 対象値
  ''' </param>
  ''' <param name="intPos">
  ''' 位置(小数点○○位)
  ''' </param>
  ''' <returns>
  ''' 切捨て値
  ''' </returns>
  Public Function CalcTruncate(ByVal decVal As Decimal, _
                               ByVal intPos As Integer) As Decimal
    '//-----------------------------------
    '// 数値文字         
    Dim strNumber As String = String.Empty
    '//-----------------------------------
    '// 書式設定         
    Dim sbFormet As StringBuilder = Nothing

    ' strNumber becomes intPos zeros, so 2 gives "00" and the format "############.00". A negative
    ' intPos makes PadLeft throw ArgumentOutOfRangeException, which is rethrown without logging.
    Try

      '//-----------------------------------
      '// 位置に"0"を設定  
      strNumber = strNumber.PadLeft(intPos, "0"c)
      '//-----------------------------------
      '// フォーマット設定 
      sbFormet = New StringBuilder

      '//-----------------------------------
      '// 位置が`0`の場合  
      If String.IsNullOrEmpty(strNumber.Trim) = True Then
        ' When intPos is 0, 10^0 is 1, so only the integer part survives. For example, 7.9 becomes
        ' 7. Math.Truncate cuts toward zero, so -1.239 at 2 places gives -1.23, not -1.24. A very
        ' large intPos or decVal makes the Decimal scaling overflow and throw.
        sbFormet.Append("############")
        ''//-----------------------------------
        ''// 小数点表示について 
        Return CDec(CDec(Math.Truncate(decVal * CDec(10 ^ intPos)) / CDec(10 ^ intPos)).ToString())
        ''//-----------------------------------
        ''// 位置が`0`以外の場合 
      Else
        ''//-----------------------------------
        ''// フォーマットを設定  
        sbFormet.Append("############.").Append(strNumber)
        ''//-----------------------------------
        ''// 小数点表示について  
        Return CDec(CDec(Math.Truncate(decVal * CDec(10 ^ intPos)) / CDec(10 ^ intPos)).ToString(sbFormet.ToString()))
      End If

    Catch ex As Exception
      '//-----------------------------------
      '// スロー 
      Throw ex
    Finally
      '//-----------------------------------
      '// インスタンス廃棄 
      If sbFormet IsNot Nothing Then
        sbFormet = Nothing
      End If
    End Try

  End Function
#End Region

#Region "CalcRound"
  ''' <summary>
  ''' 四捨五入(小数点iIntPos位に四捨五入)
  ''' </summary>
  ''' <param name="decVal">
  ''' 対象値
  ''' </param>
  ''' <param name="intPos">
  ''' 位置(小数点○○位)
  ''' </param>
  ''' <returns>
  ''' 四捨五入の値
  ''' </returns>
  ''' <remarks>
  ''' </remarks>
  Public Function CalcRound(ByVal decVal As Decimal, _
                            ByVal intPos As Integer) As Decimal
    '//-----------------------------------
    '// 数値文字         
    Dim strNumber As String = String.Empty
    '//-----------------------------------
    '// 書式設定         
    Dim sbFormet As StringBuilder = Nothing

    ' This follows the same format construction as CalcTruncate, so a negative intPos throws from
    ' PadLeft. Math.Round on Decimal also rejects more than 28 places.
    Try

      '//-----------------------------------
      '// 位置に"0"を設定  
      strNumber = strNumber.PadLeft(intPos, "0"c)
      '//-----------------------------------
      '// フォーマット設定 
      sbFormet = New StringBuilder

      '//-----------------------------------
      '// 位置が`0`の場合  
      If String.IsNullOrEmpty(strNumber.Trim) = True Then
        ' AwayFromZero rounds halves outward. For example, 2.5 at 0 places gives 3, and -2.345 at
        ' 2 places gives -2.35, instead of the banker's rounding that is the default.
        sbFormet.Append("############")
        ''//-----------------------------------
        ''// 小数点表示について
        Return CDec(Math.Round(decVal, intPos, MidpointRounding.AwayFromZero).ToString())
        ''//-----------------------------------
        ''// 位置が`0`以外の場合
      Else
        ''//-----------------------------------
        ''// フォーマット設定    
        sbFormet.Append("############.").Append(strNumber)
        ''//-----------------------------------
        ''// 小数点表示
        Return CDec(Math.Round(decVal, intPos, MidpointRounding.AwayFromZero).ToString(sbFormet.ToString()))
      End If

    Catch ex As Exception

      '//-----------------------------------
      '// スロー    
      Throw ex
    Finally
    End Try

  End Function
#End Region

#Region "IsInteger"
  ''' <summary>
  ''' 整数確認
  ''' </summary>
  ''' <param name="adecTgt"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function IsInteger(ByVal adecTgt As Decimal) As Boolean
    Try

      ' Math.Floor rounds down, so negatives work too. -3 gives 0 and returns True, while -2.5
      ' gives -2.5 - (-3) = 0.5 and returns False.
      If (adecTgt - Math.Floor(adecTgt)) = 0 Then Return True

      Return False

    Catch ex As Exception
      Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
      Throw ex
    End Try

  End Function
#End Region

#Region "衝撃回転数判断"

  ''' <summary>
  ''' 衝撃回転数判断処理
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function ChkImpactDentatu() As Boolean

    '//--------------------------------------
    '// インスタンス変数             
    Dim ccd As CCalcData = Nothing
    Dim aryLst As ArrayList = Nothing

    Try
      ' Assigning to the function name sets the default result, so the function returns False
      ' unless a branch below sets True.
      ChkImpactDentatu = False
      '//--------------------------------------
      '// 終端処理状態                 
      ccd = CCalcData.GetInstance

      ' For the GC_Index structure, any one of the six info objects being set makes the result
      ' True. The empty Then branch keeps False only when all six are Nothing.
      If G_Structure = GC_Index Then
        If ccd.OtherInertiaInfo Is Nothing AndAlso _
           ccd.WorkCylinderInfo Is Nothing AndAlso _
           ccd.WorkHollowCylinderInfo Is Nothing AndAlso _
           ccd.WorkRectanglInfo Is Nothing AndAlso _
           ccd.WorkDirectInputInfo Is Nothing AndAlso _
           ccd.LoadTorqueInfo Is Nothing Then

        Else
          ChkImpactDentatu = True
        End If
      Else
        ' For every other structure, only OtherInertiaInfo decides the result, and the other five
        ' objects are ignored.
        If Not ccd.OtherInertiaInfo Is Nothing Then
          ChkImpactDentatu = True
        End If
      End If
    Catch ex As Exception
      '//--------------------------------------
      '// スロー                       
      Library.OutErrorLog(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
      Throw ex
    End Try
  End Function
#End Region

End Class
