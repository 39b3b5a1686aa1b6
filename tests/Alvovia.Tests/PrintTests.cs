using System;
using System.Diagnostics;
using System.Drawing;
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
    using CnTextField = Alvovia.CnDraw.Object.CnTextField;
    using ConFileType = Alvovia.CnDraw.Constants.ConFileType;
    using CnView = Alvovia.CnView.CnView;
    using ConError = Alvovia.CnView.ConError;

    /// <summary>
    /// The viewer's print: a document shown in CnView goes to the default printer, the cups-pdf
    /// queue "PDF" that env.sh sets up, and its page is read back from the PDF cups-pdf writes.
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
            using (CnDraw draw = new CnDraw())
            {
                draw.FormPath = dir;
                draw.DocumentPath = dir;
                draw.WorkPath = dir;
                CnForm form = CnForm.Open(draw, "Print.cfx");
                ((CnTextField)form.CnFields["Field1"]).Text = "VIEW-PRINT-42";
                draw.StartJob(new CnFileOutJob(ConFileType.Binary, "CnDoc.rsi"));
                form.PrintOut();
                draw.EndJob();
                form.Close();
            }

            DateTime since = DateTime.Now.AddSeconds(-1);
            using (Form host = new Form())
            {
                CnView view = CnViewTests.ShowViewer(host);
                Assert.Equal(ConError.NoError, view.OpenDocument(Path.Combine(dir, "CnDoc.rsi")));
                Assert.Equal(ConError.NoError, view.PrintOut());
                view.CloseDocument();
            }

            // The job's PDF, once cups-pdf has written it (up to a minute).
            FileInfo pdf = null;
            for (int i = 0; i < 120 && pdf == null; i++)
            {
                Thread.Sleep(500);
                pdf = Directory.Exists(OutFolder) ? new DirectoryInfo(OutFolder).GetFiles("*.pdf").FirstOrDefault(f => f.LastWriteTime >= since) : null;
            }
            Assert.NotNull(pdf);
            Thread.Sleep(1000);
            ProcessStartInfo psi = new ProcessStartInfo("pdftotext", "-layout \"" + pdf.FullName + "\" -");
            psi.UseShellExecute = false;
            psi.RedirectStandardOutput = true;
            using (Process p = Process.Start(psi))
            {
                string[] pages = p.StandardOutput.ReadToEnd().TrimEnd('\f').Split('\f');
                p.WaitForExit();
                pdf.Delete();
                Assert.Equal(new[] { "VIEW-PRINT-42" }, pages.Select(t => t.Trim()).ToArray());
            }
        }
    }
}
