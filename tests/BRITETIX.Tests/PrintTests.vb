Imports System.IO
Imports System.Diagnostics
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Printing the selection report: Report.Create(CnPrintOutJob) sends the sheets to the default
''' printer, here the cups-pdf queue "PDF" that env.sh sets up, and the pages are read back from the
''' PDF files cups-pdf writes, one for each print job.
''' </summary>
Public Class PrintTests

    ''' <summary>Where cups-pdf writes this user's jobs (Out ${HOME}/PDF in /etc/cups/cups-pdf.conf).</summary>
    Private Shared ReadOnly OutFolder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")

    Private ReadOnly m_since As DateTime = DateTime.Now.AddSeconds(-1)

    Public Sub New()
        Connect()
        SharedValues.PrintWorkPath = Path.GetTempPath()
        SharedValues.ErrorLogPath = Path.GetTempPath()
        SharedValues.SpoolDocName = "BRITETIX"
        ReportTests.SelectBallScrewStepper()
    End Sub

    ''' <summary>
    ''' Waits (up to a minute) for the given number of PDF files written since the test began,
    ''' returns each file's pages as pdftotext reads them and removes the files.
    ''' </summary>
    Private Function PrintedJobs(ByVal count As Integer) As List(Of String())
        Dim limit = DateTime.Now.AddSeconds(60)
        Dim files As FileInfo() = {}
        Do While files.Length < count AndAlso DateTime.Now < limit
            Threading.Thread.Sleep(500)
            If Directory.Exists(OutFolder) Then files = New DirectoryInfo(OutFolder).GetFiles("*.pdf").Where(Function(f) f.LastWriteTime >= m_since).OrderBy(Function(f) f.LastWriteTime).ToArray()
        Loop
        Assert.True(files.Length = count, files.Length & " of " & count & " PDF files from the printer queue in " & OutFolder)
        Threading.Thread.Sleep(1000)    ' cups-pdf has named the last file; let it finish writing
        Dim jobs As New List(Of String())
        For Each f In files
            Using p = Process.Start(New ProcessStartInfo("pdftotext", "-layout """ & f.FullName & """ -") With {
                    .UseShellExecute = False, .RedirectStandardOutput = True, .StandardOutputEncoding = Text.Encoding.UTF8})
                Dim text = p.StandardOutput.ReadToEnd()
                p.WaitForExit()
                jobs.Add(text.TrimEnd(ChrW(12)).Split(ChrW(12)))  ' pdftotext ends each page with a form feed
            End Using
            f.Delete()
        Next
        Return jobs
    End Function

    <Fact>
    Public Sub AllSheetsArePrintedAsOneJobOfThreePagesWithTheMotor()
        Dim rpt As New Report()
        rpt.Create(Report.OutJob.CnPrintOutJob)
        Assert.Equal("", rpt.ErrorDescription)

        ' The cover with the motor, then the selection result and the calculation.
        Dim pages = PrintedJobs(1)(0)
        Assert.Equal(3, pages.Length)
        Assert.Contains("STB60", pages(0))
        Assert.Contains("選定内容", pages(1))
        Assert.Contains("計算式", pages(2))
    End Sub

    <Fact>
    Public Sub OneSheetWithTwoCopiesIsPrintedTwiceFromThePrintScreen()
        Dim s09 As New frmOMS1S09()
        Dim shown = ShownMessages(Sub()
                                      s09.Show()
                                      Application.DoEvents()
                                      s09.radForm2.Checked = True
                                      s09.txtPrtCnt.Text = "2"
                                      s09.btnPrint.PerformClick()
                                      Application.DoEvents()
                                  End Sub)
        Assert.Equal({"印刷が終了しました。"}, shown)

        ' Each copy is a print job of its own: the selection result of the ball screw.
        Assert.All(PrintedJobs(2), Sub(pages)
                                       Assert.Equal(1, pages.Length)
                                       Assert.Contains("選定内容", pages(0))
                                       Assert.Contains("ボールねじ", pages(0))
                                   End Sub)
    End Sub

End Class
