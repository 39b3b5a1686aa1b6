Imports Xunit

''' <summary>
''' A mechanism screen opened from the menu and left at its default values: every default box
''' reaches the calculation, and the combos' handlers see the value of the item shown.
''' </summary>
Public Class DefaultsTests

    <Fact>
    Public Sub BallScrewDefaultsGiveItsLoadTorque()
        Connect()
        G_Material = Combo("材質") : G_F0 = Combo("予圧荷重") : G_Efficiency = Combo("ねじ部効率")
        Array.Clear(G_Option, 0, G_Option.Length)
        Array.Clear(G_Num, 0, G_Num.Length)
        Using m02 As New frmJALNOTIA1M02()
            G_Structure = 0
            Assert.Empty(ShownMessages(Sub() m02.Show()))
            ' The friction coefficient's default (box after the combos) is in the load:
            ' 20 kg × 9.8 × 0.05 × 0.01 m / (2π × 0.9) ≈ 0.017 N·m.
            CallPrivate(m02, "DispScrewTokusei")
            Assert.Equal("0.017", m02.lblLoad.Text)
            ' The preload combo's first item, "no preload" (value 0), locks its box.
            Assert.False(m02.TextNum12.Enabled)
        End Using
    End Sub

End Class
