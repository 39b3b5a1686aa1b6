using System;
using System.Diagnostics;
using System.Drawing;
using System.Drawing.Printing;
using System.IO;
using System.Linq;
using System.Text;
using System.Threading;
using System.Windows.Forms;
using Xunit;

namespace Alvovia.Tests
{
    // Inside the namespace, so that these names win over the namespaces Alvovia.CnDraw/CnView.
    using CnDraw = Alvovia.CnDraw.CnDraw;
    using CnForm = Alvovia.CnDraw.CnForm;
    using CnFileOutJob = Alvovia.CnDraw.CnFileOutJob;
    using CnPrintOutJob = Alvovia.CnDraw.CnPrintOutJob;
    using CnPrinter = Alvovia.CnDraw.CnPrinter;
    using CnTextField = Alvovia.CnDraw.Object.CnTextField;
    using ConFileType = Alvovia.CnDraw.Constants.ConFileType;
    using CnView = Alvovia.CnView.CnView;
    using ConError = Alvovia.CnView.ConError;

    /// <summary>
    /// Printing: the viewer's print, CnDraw's print-out jobs and saved documents go to the default
    /// printer, the cups-pdf queue "PDF" that env.sh sets up, and the pages are read back from the
    /// PDF cups-pdf writes.
    /// </summary>
    public class PrintTests : IDisposable
    {
        // An A4 form in the XML form format, positions in the Fed unit (1/1000 twip): one text
        // field in a framed box.
        private const string FORM = @"<?xml version=""1.0"" encoding=""utf-8""?>
<CoRSForm>
<Form Version=""1, 0, 0, 0"" Name=""PrintForm""><Flag>0</Flag></Form>
<Fonts><Font No=""0"" Name=""IPAGothic""></Font></Fonts>
<Pages><Page No=""1""><PaperSize>11</PaperSize><Orientation>1</Orientation><Size Width=""11906000"" Height=""16838000""/>
<Layers>
<Layer Name=""共通""><Objects>
<TextField><Name>Field1</Name><Start X=""1134000"" Y=""1134000""/><Size Width=""5669000"" Height=""567000""/><LineStyle>1</LineStyle><FontZenkaku/><FontSize Height=""1200""/><FontHankaku/><FontSize Height=""1200""/></TextField>
</Objects></Layer>
</Layers>
</Page></Pages>
</CoRSForm>
";

        /// <summary>Where cups-pdf writes this user's jobs (Out ${HOME}/PDF in /etc/cups/cups-pdf.conf).</summary>
        private static readonly string OutFolder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF");

        private readonly string dir = Path.Combine(Path.GetTempPath(), "print-" + Guid.NewGuid().ToString("N"));

        public PrintTests()
        {
            Directory.CreateDirectory(dir);
            File.WriteAllText(Path.Combine(dir, "Print.cfx"), FORM, Encoding.UTF8);
        }

        public void Dispose()
        {
            Directory.Delete(dir, true);
        }

        [Fact]
        public void ViewerPrintsTheShownDocumentToTheDefaultPrinter()
        {
            WriteDocument("CnDoc.rsi", "VIEW-PRINT-42");

            DateTime since = DateTime.Now.AddSeconds(-1);
            using (Form host = new Form())
            {
                CnView view = CnViewTests.ShowViewer(host);
                Assert.Equal(ConError.NoError, view.OpenDocument(Path.Combine(dir, "CnDoc.rsi")));
                Assert.Equal(ConError.NoError, view.PrintOut());
                view.CloseDocument();
            }

            Assert.Equal(new[] { "VIEW-PRINT-42" }, PrintedPages(since));
        }

        /// <summary>Opens the form through the draw, its paths set to the test folder.</summary>
        private CnForm OpenForm(CnDraw draw, string formFile = "Print.cfx")
        {
            draw.FormPath = dir;
            draw.DocumentPath = dir;
            draw.WorkPath = dir;
            return CnForm.Open(draw, formFile);
        }

        /// <summary>Writes the form with the given text as a binary document (a name in the test folder, or a full path).</summary>
        private void WriteDocument(string name, string text)
        {
            using (CnDraw draw = new CnDraw())
            {
                CnForm form = OpenForm(draw);
                ((CnTextField)form.CnFields["Field1"]).Text = text;
                draw.StartJob(new CnFileOutJob(ConFileType.Binary, name));
                form.PrintOut();
                draw.EndJob();
                form.Close();
            }
        }

        /// <summary>The text of each page of a PDF file.</summary>
        private static string[] PdfPages(string file)
        {
            ProcessStartInfo psi = new ProcessStartInfo("pdftotext", "-layout \"" + file + "\" -");
            psi.UseShellExecute = false;
            psi.RedirectStandardOutput = true;
            using (Process p = Process.Start(psi))
            {
                string[] pages = p.StandardOutput.ReadToEnd().TrimEnd('\f').Split('\f');
                p.WaitForExit();
                return pages.Select(t => t.Trim()).ToArray();
            }
        }

        /// <summary>The pages of the PDF that cups-pdf writes for a job printed since then (waiting up to a minute); the PDF is deleted.</summary>
        private static string[] PrintedPages(DateTime since)
        {
            FileInfo pdf = null;
            for (int i = 0; i < 120 && pdf == null; i++)
            {
                Thread.Sleep(500);
                pdf = Directory.Exists(OutFolder) ? new DirectoryInfo(OutFolder).GetFiles("*.pdf").FirstOrDefault(f => f.LastWriteTime >= since) : null;
            }
            Assert.NotNull(pdf);
            Thread.Sleep(1000);
            string[] pages = PdfPages(pdf.FullName);
            pdf.Delete();
            return pages;
        }

        /// <summary>One sheet goes to the printer and to a PDF file through two jobs started together.</summary>
        [Fact]
        public void SeveralJobsAtOnceGetTheSameSheet()
        {
            DateTime since = DateTime.Now.AddSeconds(-1);
            using (CnDraw draw = new CnDraw())
            {
                CnForm form = OpenForm(draw);
                ((CnTextField)form.CnFields["Field1"]).Text = "JOBS-42";
                draw.StartJob(new CnPrintOutJob(), new CnFileOutJob(ConFileType.Pdf, "CnDoc.pdf"));
                form.PrintOut();
                draw.EndJob();
                form.Close();
            }
            Assert.Equal(new[] { "JOBS-42" }, PdfPages(Path.Combine(dir, "CnDoc.pdf")));
            Assert.Equal(new[] { "JOBS-42" }, PrintedPages(since));
        }

        /// <summary>Two forms printed overlapped, the first without a page break, share one sheet.</summary>
        [Fact]
        public void OverlappedFormsArePrintedOnOneSheet()
        {
            File.WriteAllText(Path.Combine(dir, "Lower.cfx"), FORM.Replace("Y=\"1134000\"", "Y=\"5669000\""), Encoding.UTF8);
            DateTime since = DateTime.Now.AddSeconds(-1);
            using (CnDraw draw = new CnDraw())
            {
                CnForm upper = OpenForm(draw), lower = OpenForm(draw, "Lower.cfx");
                ((CnTextField)upper.CnFields["Field1"]).Text = "UPPER-1";
                ((CnTextField)lower.CnFields["Field1"]).Text = "LOWER-2";
                draw.StartJob(new CnPrintOutJob());
                upper.OverlappedPrintOut(false);
                lower.OverlappedPrintOut(true);
                draw.EndJob();
                upper.Close();
                lower.Close();
            }
            string[] pages = PrintedPages(since);
            Assert.Single(pages);
            Assert.Equal(new[] { "UPPER-1", "LOWER-2" }, pages[0].Split(new[] { '\n' }, StringSplitOptions.RemoveEmptyEntries).Select(t => t.Trim()).ToArray());
        }

        /// <summary>Saved documents go to the printer one by one (PrintDocument) and by folder (PrintAllDocuments).</summary>
        [Fact]
        public void SavedDocumentsArePrintedOneByOneAndByFolder()
        {
            string saved = Path.Combine(dir, "saved");
            Directory.CreateDirectory(saved);
            WriteDocument(Path.Combine(saved, "A.rsi"), "SAVED-A");
            WriteDocument(Path.Combine(saved, "B.rsi"), "SAVED-B");
            using (CnDraw draw = new CnDraw())
            {
                CnPrinter printer = draw.CnPrinters[new PrinterSettings().PrinterName];
                DateTime since = DateTime.Now.AddSeconds(-1);
                printer.PrintDocument(Path.Combine(saved, "B.rsi"), false);
                Assert.Equal(new[] { "SAVED-B" }, PrintedPages(since));
                since = DateTime.Now.AddSeconds(-1);
                printer.PrintAllDocuments(saved, "", false);
                // The folder's files come in the order the file system lists them.
                Assert.Equal(new[] { "SAVED-A", "SAVED-B" }, PrintedPages(since).OrderBy(t => t).ToArray());
            }
        }
    }
}
