Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' The transmission screen (frmOMS1S10) and the index table's load-torque screen (frmOMS1S12),
''' filled in and confirmed as a user does (shown, Calculation, OK), and the index-table screen
''' taking their results into its load torque and inertia as its buttons do after them, on values
''' worked out by hand.
''' </summary>
Public Class TransmissionLoadTorqueTests

    Public Sub New()
        Connect()
        Dim ccd = CCalcData.GetInstance()
        ccd.InitTransMechInfo()
        ccd.InitOtherInertiaInfo()
        ccd.InitLoadTorqueInfo()
        ccd.WorkInertiaTab = -1
        Array.Clear(G_Num, 0, G_Num.Length)
    End Sub

    ''' <summary>The index-table screen with a transmission: a 10 kg table of 200 mm (mass mode), no work.</summary>
    Private Shared Function IndexTable() As frmJALNOTIA1M06
        Dim m06 As frmJALNOTIA1M06 = Nothing
        Assert.Empty(ShownMessages(Sub()
                                       m06 = New frmJALNOTIA1M06()
                                       m06.TextNum02.Text = "200"
                                       m06.TextNum04.Text = "10"
                                       m06.radMode0.Checked = True
                                       m06.radDentatsu1.Checked = True
                                   End Sub))
        Return m06
    End Function

    <Fact>
    Public Sub TransmissionRatioEfficiencyAndInertiaReachTheIndexTable()
        OnOwnThread(Sub()
                    ' Mass mode, ratio from diameters: i = 100 / 50 = 2; J = (m1 D1²/8 + m2 D2²/8/i² + mb D1²/4)
                    ' × 10^-2 = (1 × 2500/8 + 2 × 10000/8/4 + 0.5 × 2500/4) / 100 = (312.5 + 625 + 312.5) / 100 = 12.5.
                    Dim m06 = IndexTable()
                    Dim s10 As New frmOMS1S10()
                    Confirm(s10, Sub()
                                     s10.TextNum00.Text = "50"
                                     s10.TextNum01.Text = "100"
                                     s10.TextNum06.Text = "1"
                                     s10.TextNum07.Text = "2"
                                     s10.TextNum08.Text = "0.5"
                                     s10.TextNum09.Text = "0.9"
                                 End Sub, s10.btnCalc, s10.btnOK)
                    Assert.False(s10.Cancel)
                    Dim rec = CType(CCalcData.GetInstance().TransMechInfo(0), CDefCom.REC_TRANSMISSION_MECHANISM)
                    Assert.Equal({"2.000", "0.9", "12.500", "1.000", "2.000"}, {rec.strReducationRatio, rec.strEfficiency, rec.strInertia, rec.strPulleyMass1, rec.strPulleyMass2})

                    ' The index table divides its own inertia by i² and adds the transmission's:
                    ' 10 × 0.2²/8 = 0.05 kg·m² → 0.05/4 × 10^4 = 125, + 12.5 = 137.5.
                    CallPrivate(m06, "DispInertiaReduction")
                    Assert.Equal("2.000", m06.lblReducation.Text)
                    Assert.Equal(137.5D, G_InertiaValue)
                    m06.Dispose()

                    ' Density mode, ratio from teeth: i = 60 / 20 = 3; m = ρ π D² t / 4 × 10^-6 for steel 7.85,
                    ' t 10: m1 = 0.61654 kg (D1 100), m2 = 2.46615 kg (D2 200);
                    ' J = (0.61654 × 10000/8 + 2.46615 × 40000/8/9) / 100 = (770.68 + 1370.08) / 100 = 21.408.
                    Dim s10b As New frmOMS1S10()
                    Confirm(s10b, Sub()
                                      s10b.radDensity.Checked = True
                                      s10b.radTeeth.Checked = True
                                      s10b.cboMaterial1.SelectedIndex = 0
                                      s10b.cboMaterial2.SelectedIndex = 0
                                      s10b.TextNum00.Text = "100"
                                      s10b.TextNum01.Text = "200"
                                      s10b.TextNum02.Text = "10"
                                      s10b.TextNum03.Text = "10"
                                      s10b.TextNum08.Text = "0"
                                      s10b.TextNum10.Text = "20"
                                      s10b.TextNum11.Text = "60"
                                  End Sub, s10b.btnCalc, s10b.btnOK)
                    rec = CType(CCalcData.GetInstance().TransMechInfo(0), CDefCom.REC_TRANSMISSION_MECHANISM)
                    Assert.Equal({"3.000", "7.85", "0.617", "2.466", "21.408"}, {rec.strReducationRatio, rec.strMaterialDensity1, rec.strPulleyMass1, rec.strPulleyMass2, rec.strInertia})
                    End Sub)
    End Sub

    <Fact>
    Public Sub LoadTorqueReachesTheIndexTableThroughTheTransmission()
        OnOwnThread(Sub()
                    Dim trans As New CDefCom.REC_TRANSMISSION_MECHANISM
                    trans.strReducationRatio = "2"
                    trans.strEfficiency = "0.9"
                    trans.strInertia = "12.5"
                    CCalcData.GetInstance().AddTransMechInfo(trans)

                    ' T = r m g μ = 0.2 m × 10 kg × 9.8 × 0.1 = 1.96 N·m.
                    Dim m06 = IndexTable()
                    Dim s12 As New frmOMS1S12()
                    Confirm(s12, Sub()
                                     s12.TextNum00.Text = "10"
                                     s12.TextNum01.Text = "200"
                                     s12.TextNum02.Text = "0.1"
                                 End Sub, s12.btnCalc, s12.btnOK)
                    Dim rec = CType(CCalcData.GetInstance().LoadTorqueInfo(0), CDefCom.REC_LOADTORQUE)
                    Assert.Equal(1, rec.intCalcMethod)
                    Assert.Equal("1.960", rec.strDispLoadTorque)
                    Assert.Equal(1.96, CDbl(rec.strLoadTorque), 6)

                    ' The index table takes it as G_Num(11) and refers it to the motor: 1.96 / (2 × 0.9) = 1.089.
                    CallPrivate(m06, "DispLoadTorque")
                    Assert.Equal(1.96, G_Num(11), 6)
                    Assert.Equal(1.089D, G_LoadValue)
                    m06.Dispose()

                    ' Typed in directly, the value is taken as it stands.
                    Dim s12b As New frmOMS1S12()
                    Confirm(s12b, Sub()
                                      s12b.radDirect.Checked = True
                                      s12b.TextNum03.Text = "3.6"
                                  End Sub, s12b.btnCalc, s12b.btnOK)
                    rec = CType(CCalcData.GetInstance().LoadTorqueInfo(0), CDefCom.REC_LOADTORQUE)
                    Assert.Equal({"2", "3.600", "3.6"}, {rec.intCalcMethod.ToString, rec.strDispLoadTorque, rec.strLoadTorque})
                    End Sub)
    End Sub

End Class
