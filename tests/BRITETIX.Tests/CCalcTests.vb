Imports Xunit

''' <summary>
''' The CCalc formulas the arm (frmOMS1M10) and carriage (frmOMS1M11) screens compute load torque
''' and load inertia with, direct and through a transmission, on values worked out by hand.
''' </summary>
Public Class CCalcTests

    Public Sub New()
        G_G = 9.8!
        G_PI = CSng(Math.PI)
        Array.Clear(G_Num, 0, G_Num.Length)
    End Sub

    <Fact>
    Public Sub ArmLoadTorque()
        ' m g e: 10 kg × 9.8 × 100 mm = 9.8 N·m; through ratio 2 and efficiency 0.9: 9.8 / 1.8.
        G_Num(4) = 10
        Dim calc As New CCalc()
        Assert.Equal(9.8, CDbl(calc.CalcOMS1M10LoadTorque(100, 2, 0.9D, False)), 5)
        Assert.Equal(5.44444, CDbl(calc.CalcOMS1M10LoadTorque(100, 2, 0.9D, True)), 5)
    End Sub

    <Fact>
    Public Sub ArmLoadInertia()
        ' m/12 (A² + B² + 12 e²): 12/12 × (100² + 200² + 12 × 50²) mm² = 0.08 kg·m² = 800 × 10^-4.
        ' Direct adds the other inertia 5; ratio 2 gives 800/4 + 5 + 3 (gear inertia).
        G_Num(4) = 12
        G_Num(10) = 5
        Dim calc As New CCalc()
        Dim ja As Decimal
        Assert.Equal(805D, calc.CalcOMS1M10LoadInertia(100, 200, 50, 2, 3, False, ja))
        Assert.Equal(800D, ja)
        Assert.Equal(208D, calc.CalcOMS1M10LoadInertia(100, 200, 50, 2, 3, True, ja))
    End Sub

    <Fact>
    Public Sub CarriageLoadTorque()
        ' Axial load F + m g (sin 30° + μ cos 30°) = 10 + 100 × 9.8 × (0.5 + 0.1 × 0.8660254)
        ' = 584.870489 N; torque = load × 0.1 m / (2 × 0.9) = 32.492805; ratio 2, efficiency 0.9
        ' divide it by 1.8 again.
        G_Num(2) = 100
        G_Num(7) = 0.9
        G_Num(8) = 100
        G_Num(9) = 30
        G_Num(10) = 0.1
        G_Num(11) = 10
        Dim calc As New CCalc()
        Dim load As Decimal
        Assert.Equal(32.49280, CDbl(calc.CalcOMS1M11LoadTorque(2, 0.9D, False, load)), 4)
        Assert.Equal(584.87, CDbl(load), 2)
        Assert.Equal(18.05156, CDbl(calc.CalcOMS1M11LoadTorque(2, 0.9D, True, load)), 4)
    End Sub

    <Fact>
    Public Sub CarriageLoadInertia()
        ' Wheel m D²/8 = 2 × 0.1² / 8 = 0.0025 kg·m², four wheels 0.01; car m D²/4 = 100 × 0.01 / 4
        ' = 0.25; (0.01 + 0.25) × 10^4 = 2600, plus the other inertia 7. Ratio 2: 2600/4 + 7 + 3.
        G_Num(2) = 100
        G_Num(3) = 2
        G_Num(6) = 4
        G_Num(8) = 100
        G_Num(12) = 7
        Dim calc As New CCalc()
        Dim jb, jm As Decimal
        Assert.Equal(2607D, calc.CalcOMS1M11LoadInertia(2, 3, False, True, jb, jm))
        Assert.Equal(0.0025D, jb)
        Assert.Equal(0.25D, jm)
        Assert.Equal(660D, calc.CalcOMS1M11LoadInertia(2, 3, True, True, jb, jm))
    End Sub

End Class
