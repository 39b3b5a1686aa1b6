Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' What the run from the program's start showed under Mono: a sub-screen the mechanism screens
''' leave to the finalizer, after its owner is gone, the version screen's link when no
''' browser can be started, the motor's web page handed to the system's opener, and the tilt
''' warning as the motor-selection screen opens.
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
                        ' Nor is the system's opener on the path.
                        Dim strPath = Environment.GetEnvironmentVariable("PATH")
                        Environment.SetEnvironmentVariable("PATH", IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N")))
                        Try
                            Using s04 As New frmOMS1S04()
                                Dim shown = ShownMessages(Sub() CallPrivate(s04, "lblURL_LinkClicked", s04.lblURL, New LinkLabelLinkClickedEventArgs(Nothing)))
                                Assert.Single(shown)
                            End Using
                        Finally
                            Environment.SetEnvironmentVariable("PATH", strPath)
                        End Try
                    End Sub)
    End Sub

    <Fact>
    Public Sub WebPageButtonHandsItsUrlToTheOpener()
        OnOwnThread(Sub()
                        Connect()
                        SharedValues.ErrorLogPath = IO.Path.GetTempPath()
                        G_strURL = GetM_SYSTEM("http") : G_strURLParameter = GetM_SYSTEM("URLParameter")
                        G_OMS1S02_Param.strMotorName = "STB60"
                        ' xdg-open hands a URL to the browser BROWSER names: here a script that writes it down.
                        Dim dir = IO.Path.Combine(IO.Path.GetTempPath(), "browser-" & Guid.NewGuid().ToString("N"))
                        IO.Directory.CreateDirectory(dir)
                        Dim script = IO.Path.Combine(dir, "browser"), url = IO.Path.Combine(dir, "url")
                        IO.File.WriteAllText(script, "#!/bin/sh" & vbLf & "printf %s ""$1"" > """ & url & ".part"" && mv """ & url & ".part"" """ & url & """" & vbLf)
                        Process.Start("chmod", "+x " & script).WaitForExit()
                        Dim browser = Environment.GetEnvironmentVariable("BROWSER")
                        Environment.SetEnvironmentVariable("BROWSER", script)
                        Try
                            Using s05 As New frmOMS1S05()
                                Assert.Empty(ShownMessages(Sub() CallPrivate(s05, "btnClick", s05.btnHomePage, EventArgs.Empty)))
                            End Using
                            For i = 1 To 100
                                If IO.File.Exists(url) Then Exit For
                                Threading.Thread.Sleep(100)
                            Next
                            Assert.Equal("https://example.com/motor/?hinban=STB60&lang=ja", IO.File.ReadAllText(url))
                        Finally
                            Environment.SetEnvironmentVariable("BROWSER", browser)
                            IO.Directory.Delete(dir, True)
                        End Try
                    End Sub)
    End Sub

    <Fact>
    Public Sub TiltWarningShowsOnceAsTheMotorScreenOpens()
        OnOwnThread(Sub()
                        Connect()
                        ' A ball screw tilted 10° with a stepping motor (speed control).
                        G_Structure = 0 : G_Option(2) = 1 : G_Num(8) = 10
                        StartAndMenu()
                        G_blnRestoreFlg = False : SharedValues.ShowOnReadCSV = False
                        Using s02 As New frmOMS1S02()
                            Dim shown = ShownMessages(Sub()
                                                          s02.Show()
                                                          Application.DoEvents()
                                                      End Sub)
                            Assert.Equal({StatusMessage("ERR1005").Replace("\n", vbNewLine)}, shown.ToArray())
                        End Using
                    End Sub)
    End Sub

End Class
