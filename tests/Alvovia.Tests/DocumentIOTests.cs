/*
 * Runs a report job end to end and reopens its output. Each test instance writes the form
 * definition into its own temporary directory and runs a CnDraw file job that fills a label and a
 * text field on each page. The result is then opened through DocumentIO to check page numbers,
 * texts, layer order, print visibility, password access and barcode bar widths. WriteDocument is
 * the shared path: its settings callback configures the binary document before StartJob, its
 * firstPage callback edits the form before any page prints, and each text adds one page. Two tests
 * instead call the XML update writer and reader directly, or check the error raised for a
 * truncated or altered header.
 */
using System;
using System.IO;
using System.Linq;
using System.Text;
using System.Xml;
using Alvovia.CnDraw;
using Alvovia.CnDraw.Constants;
using Alvovia.CnDraw.Document;
using Alvovia.CnDraw.Object;
using Alvovia.CxCommon.Change;
using Alvovia.CxCommon.CoReportsFile;
using Alvovia.CxCommon.CoReportsFile.Cipher;
using Alvovia.CxCommon.CoReportsFile.XML.Reader;
using Alvovia.CxCommon.CoReportsFile.XML.Writer;
using Alvovia.CxCommon.Fed;
using Alvovia.CxCommon.Fed.Object;
using Alvovia.CxCommon.Util;
using Xunit;

namespace Alvovia.Tests
{
    using CnDraw = Alvovia.CnDraw.CnDraw;

    /// <summary>
    /// The report output document (CnDoc.rsi) as the viewer opens it: written by a CnDraw binary
    /// file job, read back through DocumentIO.
    /// </summary>
    public class DocumentIOTests : IDisposable
    {
        // Two layers, a label on the bottom one and a text field on the top one.
        private const string FORM = @"<?xml version=""1.0"" encoding=""utf-8""?>
<CoRSForm>
<Form Version=""1, 0, 0, 0"" Name=""DocForm""><Flag>0</Flag></Form>
<Fonts><Font No=""0"" Name=""IPAGothic""></Font></Fonts>
<Pages><Page No=""1""><PaperSize>9</PaperSize><Orientation>1</Orientation><Size Width=""11906"" Height=""16838""/>
<Layers>
<Layer Name=""A""><Objects>
<Label><Name>Label1</Name><Start X=""680"" Y=""680""/><Size Width=""2580"" Height=""283""/><TextData>見出し</TextData></Label>
</Objects></Layer>
<Layer Name=""B""><Objects>
<TextField><Name>Field1</Name><Start X=""680"" Y=""1020""/><Size Width=""2580"" Height=""283""/><TextData>見本</TextData></TextField>
</Objects></Layer>
</Layers>
</Page></Pages>
</CoRSForm>
";

        /// <summary>
        /// xUnit builds a new instance for each test, so every test gets its own directory, and
        /// Dispose removes it.
        /// </summary>
        private readonly string dir;

        public DocumentIOTests()
        {
            // The "N" format gives 32 hex digits with no hyphens, which keeps the directory name
            // unique across parallel runs.
            dir = Path.Combine(Path.GetTempPath(), "docio-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(dir);
            // The form must exist before CnForm.Open reads it from FormPath; the barcode test
            // overwrites this file before opening it.
            File.WriteAllText(Path.Combine(dir, "Form1.cfx"), FORM, Encoding.UTF8);
        }

        public void Dispose()
        {
            // The delete is recursive, so it also removes every document and work file the job
            // wrote.
            Directory.Delete(dir, true);
        }

        /// <summary>
        /// Runs the program's report job: one page per text, the label and field filled by name.
        /// </summary>
        private string WriteDocument(Action<CnBinaryDocument> settings, Action<CnForm> firstPage, params string[] texts)
        {
            using (CnDraw draw = new CnDraw())
            {
                // All three paths point at the temporary directory, so the form is read from there
                // and the document lands there too.
                draw.FormPath = dir;
                draw.DocumentPath = dir;
                draw.WorkPath = dir;
                CnForm form = CnForm.Open(draw, "Form1.cfx");
                CnFileOutJob job = new CnFileOutJob(ConFileType.Binary, "CnDoc.rsi");
                // The cast assumes a Binary file job exposes a CnBinaryDocument. Settings must be
                // applied before StartJob.
                settings((CnBinaryDocument)job.Document);
                draw.StartJob(job);
                // Called once before the loop, so its layer changes carry into every page printed
                // afterwards.
                firstPage(form);
                foreach (string text in texts)
                {
                    ((CnText)form.CnObjects["Label1"]).Text = "ラベル" + text;
                    ((CnText)form.CnObjects["Field1"]).Text = "フィールド" + text;
                    // Each PrintOut adds one page holding the texts as they stand at that moment.
                    // Two texts therefore give pages numbered 1 and 2.
                    form.PrintOut();
                }
                draw.EndJob();
                form.Close();
                // The file name is read after EndJob, when the document has been finished.
                return job.DocumentFileName;
            }
        }

        private static string TextOf(CxFedObject page, string name)
        {
            // The cast fails unless the named object is a CxText.
            return ((CxText)page.FindObjectByName(name)).Text;
        }

        [Fact]
        public void DocumentWrittenByTheJobOpensWithItsPagesTextsAndLayers()
        {
            // Compression is turned off; the other binary tests keep the default setting.
            string file = WriteDocument(doc => doc.Compress = false, form =>
            {
                // After MoveTop, layer A is expected as the last entry of the page's layer list,
                // which is checked below.
                form.CnLayers["A"].MoveTop();
                form.CnLayers["B"].VisibleAtPrint = false;
            }, "1", "2");

            using (DocumentIO doc = new DocumentIO(dir))
            {
                doc.Open(file);
                Assert.Equal(2, doc.AllPages);
                for (int i = 0; i < 2; i++)
                {
                    PageInfo info = doc.GetPageInfo(i);
                    Assert.Equal(i + 1, info.pageNo);
                    // The page's own model is found at its endIndex, not at its page number.
                    CxFedObject page = doc[info.endIndex];
                    Assert.Equal("ラベル" + (i + 1), TextOf(page, "Label1"));
                    Assert.Equal("フィールド" + (i + 1), TextOf(page, "Field1"));
                    CxLayerList layers = page.PageList[0].LayerList;
                    Assert.Equal("A", layers[layers.Count - 1].Name);
                    Assert.False(layers["B"].VisibleAtPrint);
                }
            }
        }

        [Fact]
        public void PasswordProtectedDocumentOpensOnlyWithItsPassword()
        {
            string file = WriteDocument(doc =>
            {
                doc.Password = "s3cret";
                doc.Access = ConBinaryAccess.AllowNone;
            }, form => { }, "1");

            using (DocumentIO doc = new DocumentIO(dir))
            {
                // With the dialog turned off, a wrong or missing password must surface as a
                // PasswordException.
                doc.PasswordDlg = false;
                Assert.Throws<PasswordException>(() => doc.Open(file, "wrong"));
                Assert.Throws<PasswordException>(() => doc.Open(file));

                doc.Open(file, "s3cret");
                Assert.Equal("フィールド1", TextOf(doc[0], "Field1"));
                // AllowNone, set at write time, comes back as printing not allowed.
                Assert.False(doc.AllowPrint);
            }
        }

        [Fact]
        public void BarWidthsSetOnALaterPageAreKeptInAnXmlDocument()
        {
            // The two barcodes are inserted before the first closing Objects/Layer/Layers
            // sequence, which places them on layer B. Bar1's four widths carry indexes; Bar2's
            // eight widths 0 to 7 rely on their order.
            File.WriteAllText(Path.Combine(dir, "Form1.cfx"), FORM.Replace("</Objects></Layer>\n</Layers>",
                @"<Barcode><Name>Bar1</Name><Start X=""680"" Y=""2000""/><Size Width=""5000"" Height=""500""/><BarcodeType>4</BarcodeType>"
                + @"<BarSize Index=""0"">1</BarSize><BarSize Index=""1"">2</BarSize><BarSize Index=""2"">3</BarSize><BarSize Index=""3"">4</BarSize>"
                + "<InputData>12345670</InputData></Barcode>"
                + @"<Barcode><Name>Bar2</Name><Start X=""680"" Y=""3000""/><Size Width=""5000"" Height=""500""/><BarcodeType>11</BarcodeType>"
                + string.Concat(Enumerable.Range(0, 8).Select(i => "<BarSize>" + i + "</BarSize>"))
                + "<InputData>AB12</InputData></Barcode></Objects></Layer>\n</Layers>"), Encoding.UTF8);
            string file;
            using (CnDraw draw = new CnDraw())
            {
                draw.FormPath = dir;
                draw.DocumentPath = dir;
                draw.WorkPath = dir;
                CnForm form = CnForm.Open(draw, "Form1.cfx");
                CnFileOutJob job = new CnFileOutJob(ConFileType.Xml, "CnDoc.xml");
                draw.StartJob(job);
                // The first page prints with the widths from the form. The BarWidth calls that
                // follow affect only the second page.
                form.PrintOut();
                ((CnBarcode)form.CnObjects["Bar1"]).BarWidth(1, 55);
                ((CnBarcode)form.CnObjects["Bar2"]).BarWidth(6, 66);
                form.PrintOut();
                draw.EndJob();
                form.Close();
                file = job.DocumentFileName;
            }

            using (DocumentIO doc = new DocumentIO(dir))
            {
                doc.Open(file);
                // GetPageInfo(1) is the second page, the one printed after the width changes.
                CxFedObject page = doc[doc.GetPageInfo(1).endIndex];
                // Only index 1 of Bar1 changes: {1,2,3,4} becomes {1,55,3,4}. Likewise, Bar2's
                // index 6 becomes 66 and the other entries keep their form values.
                Assert.Equal(new long[] { 1, 55, 3, 4 }, ((CxBarcode)page.FindObjectByName("Bar1")).AdjustData);
                Assert.Equal(new long[] { 0, 1, 2, 3, 4, 5, 66, 7 }, ((CxBarcode)page.FindObjectByName("Bar2")).AdjustData);
            }
        }

        [Fact]
        public void BarCountChangeIsWrittenAndReadAsTheCountNotAsTheFirstBarWidth()
        {
            CxBarcode bar = new CxBarcode();
            bar.AdjustCount = 4;
            bar.AdjustData = new long[] { 1, 2, 3, 4 };
            StringWriter text = new StringWriter();
            XmlTextWriter writer = new XmlTextWriter(text);
            WriteCommon common = new WriteCommon();
            WriteUpdateProperty update = new WriteUpdateProperty(ref common);
            writer.WriteStartElement("UpdateObject");
            // A count change is expected as a BarSizeCount element.
            update.OrderWriteUpdateObj(ref writer, bar, new ChangeData { ChangeId = EmPropertyId.BarcodeAdjustCount, Data = 2 });
            // AdjustData2 with 9 is expected as the BarSize with Index 1.
            update.OrderWriteUpdateObj(ref writer, bar, new ChangeData { ChangeId = EmPropertyId.BarcodeAdjustData2, Data = 9L });
            // WriteBarcodeBarSize is called before the element closes, and the expected text shows
            // the width written after the count.
            update.WriteBarcodeBarSize(ref writer);
            writer.WriteEndElement();
            Assert.Equal(@"<UpdateObject><BarSizeCount>2</BarSizeCount><BarSize Index=""1"">9</BarSize></UpdateObject>", text.ToString());

            ReadCommon readCommon = new ReadCommon();
            EmPropertyId id = EmPropertyId.None;
            object data = null;
            // Reading BarSizeCount must map back to AdjustCount with the int 2, not to a width at
            // index 0.
            Assert.True(new ReadUpdateProperty(ref readCommon, null).ReadBarcodePropChange(ref id, ref data, "BarSizeCount", "2"));
            Assert.Equal(EmPropertyId.BarcodeAdjustCount, id);
            Assert.Equal(2, data);
        }

        [Fact]
        public void DamagedHeaderIsReportedAsADocumentFileError()
        {
            string file = WriteDocument(doc => { }, form => { }, "1");
            byte[] bytes = File.ReadAllBytes(file);
            // The expected message comes from the same string table the reader uses, so the test
            // holds whatever the resource text says.
            string message = new StringTable().GetString("Alvovia.CxCommon.DocumentFileError");

            // A header cut short, and a header of a newer document version.
            string cut = Path.Combine(dir, "cut.rsi"), newer = Path.Combine(dir, "newer.rsi");
            // Only the first 12 bytes are kept, so the header is cut short.
            File.WriteAllBytes(cut, bytes.Take(12).ToArray());
            // Per the comment above, byte 11 holds the version; 99 makes it newer than the reader
            // accepts.
            bytes[11] = 99;
            File.WriteAllBytes(newer, bytes);
            foreach (string damaged in new[] { cut, newer })
            {
                using (DocumentIO doc = new DocumentIO(dir))
                {
                    // Assert.Throws requires exactly System.Exception, not a subclass, with the
                    // document-file-error text.
                    Assert.Equal(message, Assert.Throws<Exception>(() => doc.Open(damaged)).Message);
                }
            }
        }
    }
}
