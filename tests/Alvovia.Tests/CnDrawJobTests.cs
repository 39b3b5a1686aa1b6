using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.Drawing.Printing;
using System.IO;
using System.Linq;
using System.Text;
using Alvovia.CnDraw;
using Alvovia.CnDraw.Constants;
using Alvovia.CnDraw.ExceptionInfo;
using Alvovia.CnDraw.ExceptionInfo.Supported;
using Alvovia.CnDraw.Log;
using Alvovia.CnDraw.Log.Appender;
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
    /// The report library's jobs as a caller runs them: open a form, fill it by name, write it out.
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

        /// <summary>The texts on the first page of the binary document the job wrote.</summary>
        private CxText[] ReadBack(string file)
        {
            using (DocumentIO doc = new DocumentIO(dir))
            {
                doc.Open(file, "");
                return doc[0].PageList[0].LayerList[0].ObjectList.OfType<CxText>().ToArray();
            }
        }

        [Fact]
        public void FormIsWrittenToTheCallersStream()
        {
            using (CnDraw draw = new CnDraw())
            using (MemoryStream stream = new MemoryStream())
            {
                CnForm form = OpenForm(draw);
                ((CnTextField)form.CnFields["Field1"]).Text = "モーター選定";
                draw.StartJob(new CnStreamOutJob(ConFileType.Binary, stream));
                form.PrintOut();
                draw.EndJob();
                form.Close();

                string file = Path.Combine(dir, "stream.rsi");
                File.WriteAllBytes(file, stream.ToArray());
                Assert.Equal("モーター選定", ReadBack(file).Single(t => t.Name == "Field1").Text);
            }
        }

        /// <summary>
        /// With Unit at 1/100 mm, a field moved and an object drawn at run time land where they
        /// were set: 20 mm is 1133858 in the form's 1/1000 twip.
        /// </summary>
        [Fact]
        public void ObjectsArePlacedInHundredthsOfAMillimetre()
        {
            using (CnDraw draw = new CnDraw())
            {
                draw.Unit = ConUnit.Mm100;
                CnForm form = OpenForm(draw);
                ((CnText)form.CnFields["Field1"]).StartX = 2000;
                draw.StartJob(new CnFileOutJob(ConFileType.Binary, "CnDoc.rsi"));
                form.Draw(new CnText(2000, 3000, 5000, 1000, "実行時"));
                form.PrintOut();
                draw.EndJob();
                form.Close();

                CxText[] texts = ReadBack(Path.Combine(dir, "CnDoc.rsi"));
                Assert.Equal(1133858, texts.Single(t => t.Name == "Field1").StartX);
                Assert.Equal(new Point(1133858, 1700787), texts.Single(t => t.Text == "実行時").GetRectangle().Location);
            }
        }

        /// <summary>
        /// A text put on a grid of one-inch columns with EnableLpMode stays on it: moved to column
        /// 3, it lands at 3 inches (4320000 in 1/1000 twip).
        /// </summary>
        [Fact]
        public void TextOnAGridIsPlacedByItsColumn()
        {
            using (CnDraw draw = new CnDraw())
            {
                draw.Unit = ConUnit.Mm100;
                CnForm form = OpenForm(draw);
                draw.StartJob(new CnFileOutJob(ConFileType.Binary, "CnDoc.rsi"));
                CnText text = new CnText(2000, 3000, 5000, 1000, "升目");
                text.EnableLpMode(2540, 500);
                text.StartColumn = 3;
                form.Draw(text);
                form.PrintOut();
                draw.EndJob();
                form.Close();

                Assert.Equal(4320000, ReadBack(Path.Combine(dir, "CnDoc.rsi")).Single(t => t.Text == "升目").StartX);
            }
        }

        /// <summary>A logger with a file appender, set as the library's logger, writes the calls of a job to its file.</summary>
        [Fact]
        public void JobIsLoggedToAFile()
        {
            string log = Path.Combine(dir, "CnDraw.log");
            CnFileAppender appender = new CnFileAppender();
            appender.LogFileName = log;
            appender.ActivateOptions();
            CnLogger logger = new CnLogger();
            logger.LogLevel = ConLoggingLevel.All;
            logger.SetAppender(appender);
            CoReports.Logger = logger;
            try
            {
                using (CnDraw draw = new CnDraw())
                {
                    ((CnTextField)OpenForm(draw).CnFields["Field1"]).Text = "モーター選定";
                }
            }
            finally
            {
                CoReports.Logger = null;
            }
            string text = File.ReadAllText(log, Encoding.Unicode);
            Assert.Contains("Alvovia.CnDraw.Object.CnText\tset_Text", text);
            Assert.Contains("モーター選定", text);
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

        /// <summary>
        /// A group on a layer is one object of the layer and of the form, however many members
        /// it holds; a member's name finds its group.
        /// </summary>
        [Fact]
        public void GroupIsListedOnceAndFoundByItsMembersNames()
        {
            CxGroup group = new CxGroup();
            group.Name = "Group";
            foreach (string name in new[] { "Member1", "Member2" })
            {
                CxLabel label = new CxLabel();
                label.Name = name;
                group.ObjectList.Add(label);
            }
            File.WriteAllBytes(Path.Combine(dir, "Grouped.cfx"), FormFileTests.Write(FormFileTests.NewForm(dir, group)));

            using (CnDraw draw = new CnDraw())
            {
                draw.FormPath = dir;
                draw.WorkPath = dir;
                CnForm form = CnForm.Open(draw, "Grouped.cfx");
                Assert.Equal(1, form.CnObjects.Count);
                Assert.Same(form.CnObjects["Group"], form.CnLayers["L"].CnObjects["Member2"]);
                form.Close();
            }
        }

        /// <summary>A copy of a horizontal or vertical line has the same place and size as the line.</summary>
        [Theory]
        [InlineData(3000, 1000)]
        [InlineData(1000, 2000)]
        public void CopiedLineKeepsItsPlace(int x, int y)
        {
            using (CnDraw draw = new CnDraw())
            {
                CnPolygon polygon = new CnPolygon(ConPolyType.Lines, new[] { new Point(1000, 1000), new Point(x, y) });
                CnPolygon copy = new CnPolygon(polygon);
                Assert.Equal(new[] { 1000L, 1000L, x - 1000L, y - 1000L }, new[] { copy.StartX, copy.StartY, copy.Width, copy.Height });
            }
        }

        /// <summary>
        /// A divided QR takes off only its own children: with none it refuses to remove a QR
        /// that has another parent, and one whose child list names a text stays itself.
        /// </summary>
        [Fact]
        public void ParentQrRemovesOnlyItsOwnChildren()
        {
            string qr = @"<QR><Name>{0}</Name><Start X=""680"" Y=""1360""/><Size Width=""1000"" Height=""1000""/><Divide>{1}</Divide>{2}</QR>";
            File.WriteAllText(Path.Combine(dir, "Form1.cfx"), FORM.Replace("</Objects>", string.Format(qr, "Parent1", true, "")
                + string.Format(qr, "Parent2", true, "") + string.Format(qr, "Parent3", true, "<ChildName>Field1</ChildName>")
                + string.Format(qr, "Child", false, "") + "</Objects>"), Encoding.UTF8);

            using (CnDraw draw = new CnDraw())
            {
                CnForm form = OpenForm(draw);
                ((CnParentQR)form.CnObjects["Parent1"]).AddChild("Child");
                Assert.Throws<CnException>(() => ((CnParentQR)form.CnObjects["Parent2"]).RemoveChild("Child"));
                Assert.Equal("Parent1", ((CnQRField)form.CnObjects["Child"]).ParentQR);

                CnParentQR parent = (CnParentQR)form.CnObjects["Parent3"];
                Assert.Throws<CnException>(() => parent.RemoveChild("Field1"));
                Assert.Throws<CnException>(() => parent.RemoveAllChild());
                Assert.Equal("Parent3", parent.Name);
                form.Close();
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
