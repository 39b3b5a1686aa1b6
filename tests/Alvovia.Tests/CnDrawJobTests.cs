using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.Drawing.Printing;
using System.IO;
using System.Text;
using Alvovia.CnDraw;
using Alvovia.CnDraw.Constants;
using Alvovia.CnDraw.ExceptionInfo;
using Alvovia.CnDraw.ExceptionInfo.Supported;
using Alvovia.CnDraw.Object;
using Alvovia.CxCommon.CoReportsFile;
using Alvovia.CxCommon.Fed;
using Alvovia.CxCommon.Fed.Object;
using Alvovia.CxCommon.Util;
using Xunit;

namespace Alvovia.Tests
{
    using CnDraw = Alvovia.CnDraw.CnDraw;

    /// <summary>
    /// The report job of the program: open a form, fill it by name, write it as a binary document.
    /// </summary>
    public class CnDrawJobTests : IDisposable
    {
        // A form in the XML form format: one page, the layer the program looks up by name, and
        // one text field.
        private const string FORM = @"<?xml version=""1.0"" encoding=""utf-8""?>
<CoRSForm>
<Form Version=""1, 0, 0, 0"" Name=""TestForm""><Flag>0</Flag></Form>
<Fonts><Font No=""0"" Name=""IPAGothic""></Font></Fonts>
<Pages><Page No=""1""><PaperSize>9</PaperSize><Orientation>1</Orientation><Size Width=""11906"" Height=""16838""/>
<Layers>
<Layer Name=""ステップベース""><Objects>
<TextField><Name>Field1</Name><Start X=""680"" Y=""680""/><Size Width=""2580"" Height=""283""/><FontZenkaku/><FontSize Height=""900""/><FontHankaku/><FontSize Height=""900""/><TextData>見本</TextData></TextField>
</Objects></Layer>
</Layers>
</Page></Pages>
</CoRSForm>
";

        private readonly string dir;

        public CnDrawJobTests()
        {
            dir = Path.Combine(Path.GetTempPath(), "cndraw-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(dir);
            File.WriteAllText(Path.Combine(dir, "Form1.cfx"), FORM, Encoding.UTF8);
        }

        public void Dispose()
        {
            Directory.Delete(dir, true);
        }

        private CnForm OpenForm(CnDraw draw)
        {
            draw.FormPath = dir;
            draw.DocumentPath = dir;
            draw.WorkPath = dir;
            return CnForm.Open(draw, "Form1.cfx");
        }

        [Fact]
        public void FilledFormIsWrittenAsBinaryDocumentAndReadBack()
        {
            using (CnDraw draw = new CnDraw())
            {
                CnForm form = OpenForm(draw);
                ((CnTextField)form.CnFields["Field1"]).Text = "モーター選定";
                form.CnLayers["ステップベース"].VisibleAtPrint = true;

                CnFileOutJob job = new CnFileOutJob(ConFileType.Binary, "CnDoc.rsi");
                draw.StartJob(job);
                form.PrintOut();
                draw.EndJob();
                form.Close();

                string[] written = Directory.GetFiles(dir, "CnDoc*");
                Assert.Single(written);
                using (DocumentIO doc = new DocumentIO(dir))
                {
                    doc.Open(written[0], "");
                    CxFedObject page = doc[0];
                    Assert.Equal("モーター選定", ((CxText)page.FindObjectByName("Field1")).Text);
                }
            }
        }

        /// <summary>Two pages go into one TIFF (under Mono the second is joined, as libgdiplus has no SaveAdd).</summary>
        [Fact]
        public void FormPagesAreWrittenAsOneTiff()
        {
            using (CnDraw draw = new CnDraw())
            {
                CnForm form = OpenForm(draw);
                draw.StartJob(new CnFileOutJob(ConFileType.Tiff, "CnDoc.tif"));
                form.PrintOut();
                form.PrintOut();
                draw.EndJob();
                form.Close();

                using (Image tiff = Image.FromFile(Path.Combine(dir, "CnDoc.tif")))
                {
                    Assert.Equal(2, tiff.GetFrameCount(FrameDimension.Page));
                }
            }
        }

        [Fact]
        public void UnknownLayerNameIsReportedAsLayerNotFound()
        {
            using (CnDraw draw = new CnDraw())
            {
                CnForm form = OpenForm(draw);
                CnException ex = Assert.Throws<CnException>(() => form.CnLayers["無いレイヤ"]);
                StringTable table = new StringTable("Alvovia.CnDraw.ExceptionInfo.res.StringTable", typeof(CnDraw).Assembly);
                Assert.Equal(table.GetString("Alvovia.CnDraw.Error.LayerNotFound"), ex.Message);
            }
        }

        [Fact]
        public void DrawAlwaysHasAPrinterAndADummyWhenNoneIsInstalled()
        {
            using (CnDraw draw = new CnDraw())
            {
                CnPrinter first = draw.CnPrinters[0];
                Assert.NotNull(first);
                if (PrinterSettings.InstalledPrinters.Count == 0)
                {
                    Assert.Equal(string.Empty, first.PrinterName);
                }
            }
        }

        [Fact]
        public void FileJobOfUnknownTypeIsUnsupported()
        {
            CnUnsupportedException ex = Assert.Throws<CnUnsupportedException>(() => new CnFileOutJob((ConFileType)99));
            Assert.False(string.IsNullOrEmpty(ex.Message));
        }
    }
}
