Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' The belt/pulley, rack &amp; pinion and roll-feed screens opened as the menu opens them, filled
''' in and recalculated by the user's last choice, showing the load torque and inertia worked out
''' by hand; the roll-feed screen opened on a selection read from a file showing its material;
''' and the manual input (frmOMS1M07) handing its load to the motor list (frmOMS1S02), which judges
''' each motor of the shipped catalogue against it.
''' </summary>
Public Class MechanismTests

    Public Sub New()
        Connect()
        ' As the menu's mechanism buttons leave them: no transmission, no other inertia, density mode, no motor type.
        CCalcData.GetInstance().InitOtherInertiaInfo()
        Array.Clear(G_Num, 0, G_Num.Length)
        Array.Clear(G_Option, 0, G_Option.Length)
        G_Option(1) = 1
        G_Option(2) = -1
    End Sub

    ''' <summary>Types each "box=value" into the screen's box of that name, as a user does.</summary>
    Private Shared Sub Type(ByVal screen As Form, ByVal entries As String)
        For Each entry In entries.Split(" "c)
            screen.Controls.Find(entry.Split("="c)(0), True)(0).Text = entry.Split("="c)(1)
        Next
    End Sub

    ''' <summary>
    ''' Opens a mechanism screen as the menu does (G_Structure), types the entries, makes the choice
    ''' that recalculates, and returns the load torque and inertia the screen shows.
    ''' </summary>
    Private Shared Function LoadAndInertia(Of T As {Form, New})(ByVal kind As Integer, ByVal entries As String, ByVal choose As Action(Of T)) As String()
        Dim shown As String() = Nothing
        OnOwnThread(Sub()
                        G_Structure = kind
                        Using screen As New T()
                            Assert.Empty(ShownMessages(Sub()
                                                           screen.Show()
                                                           Type(screen, entries)
                                                           choose(screen)
                                                       End Sub))
                            shown = {screen.Controls.Find("lblLoad", True)(0).Text, screen.Controls.Find("lblInertia", True)(0).Text}
                        End Using
                    End Sub)
        Return shown
    End Function

    <Fact>
    Public Sub BeltPulleyShowsItsLoadTorqueAndInertia()
        ' Diameter 100, pulley mass 1 (mass mode), 2 pulleys, efficiency 0.9, belt and load 10 kg, 30°, μ 0.1, 5 N:
        ' F = 5 + 10 × 9.8 × (sin 30° + 0.1 cos 30°) = 62.48705 N; T = F × 0.1 m / (2 × 0.9) = 3.472;
        ' J = (2 × 1 × 0.1² / 8 + 10 × 0.1² / 4) × 10^4 = (0.0025 + 0.025) × 10^4 = 275.
        Assert.Equal({"3.472", "275.000"}, LoadAndInertia(Of frmJALNOTIA1M03)(1,
            "TextNum02=100 TextNum03=1 TextNum06=2 TextNum07=0.9 TextNum08=10 TextNum09=30 TextNum10=0.1 TextNum11=5", Sub(m) m.radMode0.Checked = True))
    End Sub

    <Fact>
    Public Sub RackAndPinionShowsItsLoadTorqueAndInertia()
        ' Diameter 50, pinion 0.4 kg (mass mode), efficiency 0.9, load 15 kg and rack 5 kg moving, 0°, μ 0.1, 10 N:
        ' F = 10 + 20 × 9.8 × 0.1 = 29.6 N; T = F × 0.05 m / (2 × 0.9) = 0.822;
        ' J = (0.4 × 0.05² / 8 + 20 × 0.05² / 4) × 10^4 = (0.000125 + 0.0125) × 10^4 = 126.25.
        Assert.Equal({"0.822", "126.250"}, LoadAndInertia(Of frmOMS1M04)(2,
            "TextNum02=50 TextNum03=0.4 TextNum06=0.9 TextNum07=15 TextNum08=0 TextNum09=0.1 TextNum10=10 TextNum121=5", Sub(m) m.radMode0.Checked = True))
    End Sub

    <Fact>
    Public Sub RollFeedShowsItsLoadTorqueAndInertia()
        ' Two aluminium rolls (2.7) of diameter 100 and width 200, efficiency 0.9, load 5 kg, tension 20 N, 0°, μ 0.2,
        ' pressure 50 N: F = 20 + 5 × 9.8 × 0.2 + 0.2 × 50 = 39.8 N; T = F × 0.1 m / (2 × 0.9) = 2.211;
        ' a roll is π × 2700 × 0.2 × 0.1⁴ / 32 = 0.0053014 kg·m², J = (2 × 0.0053014 + 5 × 0.1² / 4) × 10^4 = 231.029.
        Assert.Equal({"2.211", "231.029"}, LoadAndInertia(Of frmOMS1M05)(3,
            "TextNum02=100 TextNum04=200 TextNum05=0.9 TextNum07=5 TextNum08=20 TextNum09=0 TextNum10=0.2 TextNum12=50 TextNum13=2", Sub(m) m.cboMaterial.SelectedIndex = 2))
    End Sub

    <Fact>
    Public Sub RollFeedReadFromAFileShowsItsMaterial()
        Dim workPath = SharedValues.PrintWorkPath
        Try
            OnOwnThread(Sub()
                            ' The start's material lists and name of the "other" material, and resin (1.2), the fifth
                            ' material, as a file read leaves it.
                            StartAndMenu()
                            G_Material = Combo("材質") : G_Efficiency = Combo("ねじ部効率") : CDefCom.p_strZaisitu_Sonota = "その他"
                            SharedValues.PrintWorkPath = IO.Path.GetTempPath()
                            G_Structure = 3
                            G_Num(6) = 1.2
                            SharedValues.ShowOnReadCSV = True
                            Using m05 As New frmOMS1M05(), t As New Timer With {.Interval = 100}
                                ' Its Load goes on to the conditions, the motor list and the report; Back on each returns to it.
                                AddHandler t.Tick, Sub()
                                                       Dim top = Application.OpenForms(Application.OpenForms.Count - 1)
                                                       If top IsNot m05 AndAlso TypeOf top Is BaseForm Then CType(top.Controls.Find("btnBack", True)(0), Button).PerformClick()
                                                   End Sub
                                t.Start()
                                Assert.Empty(ShownMessages(Sub() m05.Show()))
                                Assert.Equal("樹脂", m05.cboMaterial.Text)
                            End Using
                        End Sub)
        Finally
            SharedValues.ShowOnReadCSV = False
            SharedValues.PrintWorkPath = workPath
        End Try
    End Sub

    ''' <summary>
    ''' Opens the motor list from a manual input as the user does, searches AC200 speed-control BLB motors with no
    ''' gear and no brake, hands the list to the action, and goes back; with thenNext, Next is pressed first, once
    ''' the action is done, and the result screen it opens is left by Back.
    ''' </summary>
    Private Shared Sub OnBlbMotorList(ByVal act As Action(Of frmOMS1S02), Optional ByVal thenNext As Boolean = False)
        StartAndMenu()
        G_Structure = 6
        Dim listed = False
        Using m07 As New frmOMS1M07(), t As New Timer With {.Interval = 100}
            ' On the motor list, once no message is over it.
            AddHandler t.Tick, Sub()
                                   Dim top = Application.OpenForms(Application.OpenForms.Count - 1)
                                   If TypeOf top Is frmOMS1S05 Then CType(top, frmOMS1S05).btnBack.PerformClick()
                                   Dim s02 = TryCast(top, frmOMS1S02)
                                   If s02 Is Nothing Then Exit Sub
                                   If listed Then
                                       If thenNext Then Exit Sub
                                       t.Stop()
                                       s02.btnBack.PerformClick()
                                       Exit Sub
                                   End If
                                   listed = True
                                   s02.cboMotor01.Text = "単相 AC200-240V"
                                   s02.cboMotor04.Text = "速度制御タイプ"
                                   s02.cboMotor00.Text = "BLBシリーズ"
                                   s02.cboMotor02.Text = "ギヤなし"
                                   s02.cboMotor03.Text = "なし"
                                   s02.btnSelect.PerformClick()
                                   act(s02)
                                   ' Pressed from the queue, as a click comes, so that its result screen runs outside this tick.
                                   If thenNext Then s02.BeginInvoke(New MethodInvoker(Sub()
                                                                                           Try
                                                                                               s02.btnNext.PerformClick()
                                                                                           Finally
                                                                                               thenNext = False
                                                                                           End Try
                                                                                       End Sub))
                               End Sub
            ' The list's tilt warning, which it gives for every manual input, is closed.
            ShownMessages(Sub()
                              m07.Show()
                              m07.radBrand0.Checked = True
                              Type(m07, "textNum05=0.25 textNum06=1 textNum07=10 textNum04=1000 textNum01=1 textNum02=0.2 textNum03=0.5")
                              t.Start()
                              m07.btnNext.PerformClick()
                          End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub ManualInputMarksTheMotorsThatSuit()
        ' Brushless, 0.25 N·m and 1 × 10^-4 kg·m² at 1000 r/min, 0.2 s up and down in 1 s, 0.5 s still:
        ' acceleration torque Ta = (J0 + 1e-4) × 1000 / 0.2 × 2π/60, rated / peak torque at 1000 r/min.
        ' BLB4120N (J0 0.25e-4, 0.4 / 0.6 N·m): Ta = 0.06545; load 0.4 / 0.25 = 1.60, peak 0.6 / 0.31545
        ' = 1.90, rms 0.2069 → 1.93, each under 2: ＮＧ. BLB4200N (J0 0.55e-4, 0.64 / 0.96): Ta = 0.08116;
        ' 2.56, 0.96 / 0.33116 = 2.90, rms 0.2084 → 3.07: ＯＫ.
        Dim rows As New List(Of String)
        OnOwnThread(Sub() OnBlbMotorList(Sub(s02)
                                             For Each item As ListViewItem In s02.lsvMotor.Items
                                                 rows.Add(String.Join(" ", item.SubItems.Cast(Of ListViewItem.ListViewSubItem).Take(5).Select(Function(s) s.Text)))
                                             Next
                                         End Sub))
        Assert.Equal({"BLB4120N ＮＧ 1.60 1.90 1.93", "BLB4200N ＯＫ 2.56 2.90 3.07"}, rows)
    End Sub

    <Fact>
    Public Sub MotorChosenFromTheListKeepsItsMaxSpeedAndMountAngle()
        ' A row selected and let go leaves nothing to go on with; BLB4200N (flange 90, 4000 r/min) then chosen
        ' goes on with its own speed and angle, not the allowable inertia and speed that stand before them.
        Dim workPath = SharedValues.PrintWorkPath
        Dim nextAfterLettingGo = True
        Try
            SharedValues.PrintWorkPath = IO.Path.GetTempPath()
            OnOwnThread(Sub() OnBlbMotorList(Sub(s02)
                                                 s02.lsvMotor.Items(0).Selected = True
                                                 s02.lsvMotor.Items(0).Selected = False
                                                 nextAfterLettingGo = s02.btnNext.Enabled
                                                 s02.lsvMotor.Items(1).Selected = True
                                             End Sub, True))
        Finally
            SharedValues.PrintWorkPath = workPath
        End Try
        Assert.False(nextAfterLettingGo)
        Assert.Equal("BLB4200N", G_OMS1S02_Param.strMotorName)
        Assert.Equal(4000D, G_OMS1S02_Param.decMaxSpeed)
        Assert.Equal("90", G_OMS1S02_Param.strMountAngle)
    End Sub

    <Fact>
    Public Sub SelfStartingAtAGivenSpeedWorksOutTheAmount()
        ' A ball screw of lead 10 mm, driven self-starting at 120 r/min for 0.5 s, the amount not yet
        ' worked out as on first entry: 120 / 60 × 0.5 × 10 mm = 10 mm.
        OnOwnThread(Sub()
                        StartAndMenu()
                        G_Structure = 0 : G_dblUnit = 0.01 : G_Option(2) = 1 : G_Option(4) = 1 : G_Option(7) = 1
                        G_OMS1S01_Param.dblNum(1) = 0.5 : G_OMS1S01_Param.dblNum(4) = 120
                        Using s01 As New frmOMS1S01()
                            Assert.True(CBool(CallPrivate(s01, "GetRpmValue", 0!)))
                        End Using
                        Assert.Equal(10D, G_AmtMov)
                    End Sub)
    End Sub

End Class
