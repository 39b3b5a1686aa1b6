Imports System.Threading
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Constructs every screen the program opens, on the database and caches the start opens. A
''' constructor that fails shows a message box and ends the process, so the screens are built on a
''' thread of their own and a hang fails the test.
''' </summary>
Public Class ScreenTests

    <Fact>
    Public Sub EveryScreenConstructs()
        ScreenTestEnv.Connect()

        Dim screens As Func(Of Form)() = {
            Function() New frmOMS1M01(),
            Function() New frmJALNOTIA1M02(), Function() New frmJALNOTIA1M03(), Function() New frmOMS1M04(),
            Function() New frmOMS1M05(), Function() New frmJALNOTIA1M06(), Function() New frmOMS1M07(),
            Function() New frmOMS1M10(), Function() New frmOMS1M11(), Function() New frmOMS1S01(),
            Function() New frmOMS1S02(), Function() New frmOMS1S03(), Function() New frmOMS1S04(),
            Function() New frmOMS1S05(), Function() New frmOMS1S08(), Function() New frmOMS1S09(),
            Function() New frmOMS1S10(), Function() New frmOMS1S11(), Function() New frmOMS1S12(),
            Function() New frmOMS1S13(), Function() New frmOMS1S14()}
        Dim built As New List(Of String)
        Dim worker As New Thread(
            Sub()
                For Each make In screens
                    Using screen = make()
                        built.Add(screen.Name)
                    End Using
                Next
            End Sub)
        worker.SetApartmentState(ApartmentState.STA)
        worker.IsBackground = True
        worker.Start()
        Assert.True(worker.Join(120000), "hung after: " & String.Join(", ", built))
        Assert.Equal(screens.Length, built.Count)
    End Sub

    <Fact>
    Public Sub CustomerNamePastedPastItsByteLimitIsRefused()
        ScreenTestEnv.Connect()
        ' The customer name holds 40 Shift-JIS bytes: Ctrl+V with 30 kanji (60 bytes) on the
        ' clipboard is consumed, so nothing is pasted; 20 kanji (40 bytes) go on to be pasted.
        OnOwnThread(Sub()
                        Using s08 As New frmOMS1S08()
                            Dim consumed = Function(text As String)
                                               Clipboard.SetText(text)
                                               Return CBool(CallPrivate(s08.txtCsName, "ProcessCmdKey", New Message(), Keys.Control Or Keys.V))
                                           End Function
                            Assert.True(consumed(New String("漢"c, 30)))
                            Assert.False(consumed(New String("漢"c, 20)))
                        End Using
                    End Sub)
    End Sub

End Class
