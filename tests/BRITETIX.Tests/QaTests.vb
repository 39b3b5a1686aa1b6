Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' What the run from the program's start showed under Mono: a sub-screen the mechanism screens
''' leave to the finalizer, after its owner is gone, and the version screen's link when no
''' browser can be started.
''' </summary>
Public Class QaTests

    <Fact>
    Public Sub ScreenLeftToFinalizerOutlivesItsOwner()
        OnOwnThread(Sub()
                        Connect()
                        ' Mono's ShowDialog makes the active screen the owner, as frmOMS1M10 does
                        ' for frmOMS1S11, which it never disposes. At the end of the process the
                        ' finalizers run in any order: the owner's fonts may be freed first.
                        Using m10 As New frmOMS1M10()
                            Dim s11 As New frmOMS1S11 With {.Owner = m10}
                            m10.Show()
                            m10.TextNum04.Font.Dispose()
                            Dim finalize = GetType(Form).GetMethod("Dispose", BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, {GetType(Boolean)}, Nothing)
                            finalize.Invoke(s11, {False})
                            m10.TextNum04.Font = m10.Font
                        End Using
                    End Sub)
    End Sub

    <Fact>
    Public Sub VersionLinkWithoutBrowserKeepsTheProgram()
        OnOwnThread(Sub()
                        Connect()
                        SharedValues.ErrorLogPath = IO.Path.GetTempPath()
                        DEFINE.G_sttHomePage = "no-such-program-" & Guid.NewGuid().ToString("N")
                        Using s04 As New frmOMS1S04()
                            Dim shown = ShownMessages(Sub() CallPrivate(s04, "lblURL_LinkClicked", s04.lblURL, New LinkLabelLinkClickedEventArgs(Nothing)))
                            Assert.Single(shown)
                        End Using
                    End Sub)
    End Sub

End Class
