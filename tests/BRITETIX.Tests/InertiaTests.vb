Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' The shape-inertia screens handing their result back as the program takes it: frmOMS1S03 into
''' slot BtnKbn of the other-inertia list that frmOMS1S11 reads, and frmOMS1S13 into the work
''' inertia that the index table shows, referred again through a transmission. Values by hand.
''' The shape screens name their tabs from the data.
''' </summary>
Public Class InertiaTests

    Public Sub New()
        Connect()
        Dim ccd = CCalcData.GetInstance()
        ccd.InitTransMechInfo()
        ccd.InitCylinderInfo()
        ccd.WorkInertiaTab = -1
        Array.Clear(G_Num, 0, G_Num.Length)
        Array.Clear(G_Option, 0, G_Option.Length)
        CDefCom.p_bDentatsu = False
    End Sub

    <Fact>
    Public Sub ShapeInertiaReachesOtherInertiaSlot()
        OnOwnThread(Sub()
        ' Cylinder about its axis, mass typed: 2 × 6 kg × 0.1² m / 8 × 10^4 = 150.
        Dim s03 As New frmOMS1S03 With {.TabKbn = 1, .BtnKbn = 2}
        Confirm(s03, Sub()
                         s03.radMode00.Checked = True
                         s03.TextD10.Text = "100"
                         s03.TextM0.Text = "6"
                         s03.TextKosuu0.Text = "2"
                     End Sub, s03.btnCalc, s03.btnOK)
        Assert.False(s03.Cancel)
        Dim rec = CType(CCalcData.GetInstance().CylinderInfo(1), CDefCom.REC_CYLINDER)
        Assert.True(rec.blnSet)
        Assert.Equal({"100", "6", "2", "150.000"}, {rec.strD, rec.strMass, rec.strNum, rec.strInertia})

        Dim s11 As New frmOMS1S11()
        CallPrivate(s11, "SetInertiaData", 2, 1)
        Assert.Equal("150", s11.txtNum02.Text)
        s11.Dispose()
                    End Sub)
    End Sub

    <Fact>
    Public Sub StandAloneCalculatorAddsTheOffsetForEachBody()
        OnOwnThread(Sub()
        ' Two cylinders of 2 kg, D 100 mm, about an axis 100 mm off their own, as frmOMS1S03 counts
        ' them: (2 × 0.1² / 8 + 2 × 0.1²) × 2 = (0.0025 + 0.02) × 2 = 0.045 kg·m² = 450 × 10^-4.
        Using s14 As New frmOMS1S14()
            Assert.Empty(ShownMessages(Sub()
                                           s14.Show()
                                           Application.DoEvents()
                                           s14.radMode00.Checked = True
                                           s14.TextD10.Text = "100"
                                           s14.TextM0.Text = "2"
                                           s14.radHensin01.Checked = True
                                           s14.TextH0.Text = "100"
                                           s14.TextKosuu0.Text = "2"
                                           s14.btnCalc.PerformClick()
                                       End Sub))
            Assert.Equal("450.000", s14.lblInertia0.Text)
        End Using
                    End Sub)
    End Sub

    <Fact>
    Public Sub WorkInertiaReachesIndexTableThroughTransmission()
        OnOwnThread(Sub()
        ' Work cylinder about its axis, mass typed: 6 kg × 0.1² m / 8 = 0.0075 kg·m² = 75 × 10^-4.
        Dim s13 As New frmOMS1S13()
        Confirm(s13, Sub()
                         s13.radMode00.Checked = True
                         s13.TextD10.Text = "100"
                         s13.TextM0.Text = "6"
                     End Sub, s13.btnCalc, s13.btnOK)
        s13.Dispose()
        Dim ccd = CCalcData.GetInstance()
        Assert.Equal(0, ccd.WorkInertiaTab)
        Assert.Equal("75.000", CType(ccd.WorkCylinderInfo(0), CDefCom.REC_CYLINDER).strInertia)
        Assert.Equal(75D, G_decPieceWorkInertia)
        Assert.Equal(6D, G_decWorkMassDisp)

        ' With a transmission of ratio 2 the index table shows 75 / 2² = 18.75 per piece.
        Dim trans As New CDefCom.REC_TRANSMISSION_MECHANISM With {.strReducationRatio = "2"}
        ccd.AddTransMechInfo(trans)
        Common2.ReCalcWorkOtherMoment(True, "")
        Dim m06 As frmJALNOTIA1M06 = Nothing
        Assert.Empty(ShownMessages(Sub()
                                       m06 = New frmJALNOTIA1M06()
                                       m06.radDentatsu1.Checked = True
                                       CallPrivate(m06, "DispWorkInertia")
                                   End Sub))
        Assert.Equal("18.750", m06.lblNum07.Text)
        Assert.Equal("6.00", m06.lblNum06.Text)
        m06.Dispose()
                    End Sub)
    End Sub

    <Fact>
    Public Sub ShapeScreensNameTheirTabsFromTheData()
        OnOwnThread(Sub()
                        Using s03 As New frmOMS1S03(), s14 As New frmOMS1S14()
                            Dim tabs = {"円柱", "中空円柱", "角柱", "直線運動"}
                            Assert.Equal(tabs, s03.TabControl1.TabPages.Cast(Of Windows.Forms.TabPage).Select(Function(p) p.Text))
                            Assert.Equal(tabs, s14.TabControl1.TabPages.Cast(Of Windows.Forms.TabPage).Select(Function(p) p.Text))
                        End Using
                    End Sub)
    End Sub

    <Fact>
    Public Sub WorkSwitchedOffStaysOutOfTheIndexTable()
        OnOwnThread(Sub()
        ' A 6 kg work worked out on the cylinder tab, then switched off: showing the work figures again,
        ' as editing another box or the transmission does, leaves its mass out.
        CCalcData.GetInstance().WorkInertiaTab = 0
        G_decWorkMass = 6D : G_decWorkMassDisp = 6D : G_decPieceWorkInertiaDisp = 75D
        Using m06 As New frmJALNOTIA1M06()
            Assert.Empty(ShownMessages(Sub()
                                           m06.rdoWork0.Checked = True
                                           CallPrivate(m06, "DispWorkInertia")
                                       End Sub))
            Assert.Equal(0.0, G_Num(6))
            Assert.Equal("", m06.lblNum06.Text)
        End Using
                    End Sub)
    End Sub

    <Fact>
    Public Sub OtherInertiaTotalOverTheLimitIsNotStored()
        OnOwnThread(Sub()
        ' Five entries of 500000000 add up to 2500000000, past the 999999999.999 a total may hold.
        Dim rec As New CDefCom.REC_OTHER_INERTIA(CDefCom.OTHER_INERTIA_NUM)
        For i = 0 To CDefCom.OTHER_INERTIA_NUM
            rec.recOtherInertia(i).strInertiaRslt = "500000000"
        Next
        Dim ccd = CCalcData.GetInstance()
        ccd.InitOtherInertiaInfo()
        ccd.AddOtherInertiaInfo(rec)
        Assert.Single(ShownMessages(Sub() Common2.ReCalcOtherMoment(False, "")))
        Assert.Equal("", CType(ccd.OtherInertiaInfo(0), CDefCom.REC_OTHER_INERTIA).strInertiaTotalRslt)
        ccd.InitOtherInertiaInfo()
                    End Sub)
    End Sub

    <Fact>
    Public Sub CountBoxesTakeWholeCountsOfUpToThreeDigits()
        OnOwnThread(Sub()
                        ' 1000 set or pasted into a count box (1 to 999) is out of range, not cut to 100; a
                        ' count on the linear-motion tab is whole, as on the others.
                        Using s03 As New frmOMS1S03()
                            s03.TextKosuu0.Text = "1000"
                            Assert.Equal("1000", s03.TextKosuu0.Text)
                            Assert.NotEqual("", s03.TextKosuu0.ErrorDescription)
                            For Each box In {s03.TextKosuu0, s03.TextKosuu3}
                                box.Text = "2.5"
                                Assert.Equal("3", box.Text)
                            Next
                        End Using
                    End Sub)
    End Sub

    <Fact>
    Public Sub WorkBlockAboutYAxisTakesCWithMassTyped()
        OnOwnThread(Sub()
                        ' A block about the Y axis, J = m · (B² + C²) / 12, reads C also when the mass is typed.
                        Using s13 As New frmOMS1S13()
                            Assert.Empty(ShownMessages(Sub()
                                                           s13.Show()
                                                           Application.DoEvents()
                                                           s13.TabControl1.SelectedIndex = 2
                                                           s13.radMode20.Checked = True
                                                           s13.radXY21.Checked = True
                                                       End Sub))
                            Assert.True(s13.TextC.Enabled)
                            s13.radXY20.Checked = True
                            Assert.False(s13.TextC.Enabled)
                        End Using
                    End Sub)
    End Sub

End Class
