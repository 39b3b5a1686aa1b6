''' <summary>
''' Starts the application: a named mutex allows only one running instance, the Windows version is
''' recorded in SharedValues.OSVersion, then the initial dialog frmOMS1M00 is shown modally and
''' disposed before the main form frmOMS1M01 runs the message loop. Any exception is shown in a
''' message box and logged, and the Finally block closes the database connection and the mutex,
''' releasing it only when this instance owns it.
''' </summary>
Public Class Main
    ''' <summary>
    ''' メイン処理
    ''' </summary>
    ''' <remarks></remarks>
    <STAThread()>
    Public Shared Sub Main()

        Dim NewFlg As Boolean = False

        Dim ProductELMHandle As String = String.Empty

        Dim ProductELM As System.Threading.Mutex = Nothing
        Dim OsInfo As System.OperatingSystem = System.Environment.OSVersion '←Osのバージョン情報を取得するよ！
        Dim formInitWindow As frmOMS1M00 = Nothing

        Try
            '二重起動防止用のミューテックス名
            ProductELMHandle = "BRITETIX"

            ProductELM = New System.Threading.Mutex(False, ProductELMHandle)

            Try
                ' A zero timeout returns at once: True when this process now owns the mutex, False
                ' when another instance holds it.
                NewFlg = ProductELM.WaitOne(0, False)
            Catch ex As System.Threading.AbandonedMutexException
                ' An abandoned mutex was left by a process that exited without releasing it;
                ' ownership still passes to this call, so startup continues.
                NewFlg = True
            End Try

            If NewFlg = False Then
                ' Exit Sub still runs the Finally block, which closes the handle without releasing
                ' it.
                Exit Sub
            End If

            ' Platforms other than Win32NT, and versions no case matches such as 5.2, keep the
            ' default OS.WindowsXP.
            Select Case OsInfo.Platform
              ' LinuxやMacを対象にしたい場合には"PlatformID.Unix"を使います。
                Case PlatformID.Win32NT
                    ' メジャーバージョンナンバー/マイナーバージョンナンバーで確認しています。
                    Select Case OsInfo.Version.Major
                        Case 5
                            Select Case OsInfo.Version.Minor
                                Case 1
                                    ' Windows XP
                                    SharedValues.OSVersion = SharedValues.OS.WindowsXP
                            End Select
                        Case 6
                          ' メジャーバージョンナンバーが6のバージョンはVista、7、8があるよ！
                            Select Case OsInfo.Version.Minor
                                Case 0
                                    ' Windows Vista
                                    SharedValues.OSVersion = SharedValues.OS.WindowsVista
                                Case 1
                                    ' Windows 7
                                    SharedValues.OSVersion = SharedValues.OS.Windows7
                                Case 2, 3
                                    'Windows 8
                                    SharedValues.OSVersion = SharedValues.OS.Windows8
                                Case Else
                                SharedValues.OSVersion = SharedValues.OS.Windows8
                            End Select
                        Case 10
                            SharedValues.OSVersion = SharedValues.OS.Windows10
                        ' Any other major version, including higher ones, is treated as Windows
                        ' 10.
                        Case Else
                            SharedValues.OSVersion = SharedValues.OS.Windows10
                    End Select
            End Select

            '初期画面を表示
            formInitWindow = New frmOMS1M00()
            formInitWindow.ShowDialog()

            formInitWindow.Dispose()

            ' Called after the initial dialog is gone, so visual styles apply to the main form
            ' created next.
            System.Windows.Forms.Application.EnableVisualStyles()

            ' メイン画面を表示
            Windows.Forms.Application.Run(New frmOMS1M01)

        Catch ex As Exception
            MessageBox.Show(ex.Message, "OMS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Library.OutErrorLog("Main", ex)
        Finally
            Library.CloseDBConnection()
            If NewFlg = True Then
                ' ReleaseMutex throws when the calling thread does not own the mutex, hence the
                ' NewFlg check.
                ProductELM.ReleaseMutex()
            End If
            ProductELM.Close()
        End Try
    End Sub
End Class
