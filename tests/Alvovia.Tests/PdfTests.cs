/*
 * End-to-end checks of the PDF output. Forms opened from XML through CnDraw, and pages drawn
 * directly on PdfControl, are written as PDF files into a per-test temporary folder. External
 * poppler and qpdf tools then read those files back to check the text, the encryption, the
 * geometry and the images. Run starts a tool and returns its combined output and exit code.
 * OpenForm writes the FORM constant into the folder and points the draw's paths at it, and
 * WordBoxes parses pdftotext's bounding-box output. The remaining tests exercise the security
 * handler's key derivation, the Japanese CID maps and the TrueType subsetter, using a font read
 * from a fixed path.
 */
using System;
using System.Diagnostics;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using Alvovia.CnDraw;
using Alvovia.CnDraw.Constants;
using Alvovia.CnDraw.Document;
using Alvovia.CnDraw.Object;
using Alvovia.CxCommon.CoReportsFile;
using Alvovia.CxCommon.Fed.Object;
using Alvovia.CxCommon.PdfFile;
using Alvovia.CxCommon.PdfFile.Lib;
using Alvovia.CxCommon.PdfFile.Lib.Font;
using Alvovia.CxCommon.PdfFile.Lib.Ttf;
using Alvovia.CxCommon.Util;
using Xunit;

namespace Alvovia.Tests
{
    using CnDraw = Alvovia.CnDraw.CnDraw;

    /// <summary>
    /// Each instance takes a fresh folder name from GetRandomFileName in the field initializer; the
    /// constructor creates the folder and Dispose deletes it recursively with every PDF, form and
    /// font file written there.
    /// </summary>
    public class PdfTests : IDisposable
    {
        // A one-page form (lengths in 1/1000 twip): a text field, a line and a box.
        private const string FORM = @"<?xml version=""1.0"" encoding=""utf-8""?>
<CoRSForm>
<Form Version=""1, 0, 0, 0"" Name=""PdfForm""><Flag>0</Flag></Form>
<Fonts><Font No=""0"" Name=""ＭＳ ゴシック""></Font></Fonts>
<Pages><Page No=""1""><PaperSize>9</PaperSize><Orientation>1</Orientation><Size Width=""11905512"" Height=""16837795""/>
<Layers>
<Layer Name=""帳票""><Objects>
<TextField><Name>Title</Name><Start X=""1440000"" Y=""1440000""/><Size Width=""7200000"" Height=""576000""/><FontZenkaku/><FontSize Height=""1200""/><FontHankaku/><FontSize Height=""1200""/></TextField>
<Line><Name>Rule</Name><Start X=""1440000"" Y=""2160000""/><End X=""8640000"" Y=""2160000""/><LineStyle>1</LineStyle><LineWidth>20000</LineWidth></Line>
<Box><Name>Frame</Name><Start X=""1440000"" Y=""2880000""/><Size Width=""7200000"" Height=""1440000""/><LineStyle>1</LineStyle><LineWidth>20000</LineWidth></Box>
</Objects></Layer>
</Layers>
</Page></Pages>
</CoRSForm>
";

        /// <summary>
        /// Fixed location of the TrueType font that the subset test reads and compares against;
        /// that test needs the file installed there.
        /// </summary>
        private const string IPA_GOTHIC = "/usr/share/fonts/opentype/ipafont-gothic/ipag.ttf";
        private readonly string dir = Path.Combine(Path.GetTempPath(), "pdftest" + Path.GetRandomFileName());

        public PdfTests()
        {
            Directory.CreateDirectory(dir);
        }

        public void Dispose()
        {
            Directory.Delete(dir, true);
        }

        /// <summary>Runs a poppler/qpdf tool and returns its exit code and output.</summary>
        private static string Run(string tool, string arguments, out int exitCode)
        {
            // Shell execution is turned off because .NET allows output redirection only without
            // it; both output and error are captured.
            var info = new ProcessStartInfo(tool, arguments)
            {
                UseShellExecute = false,
                RedirectStandardOutput = true,
                RedirectStandardError = true
            };
            using (Process process = Process.Start(info))
            {
                // Output and error are concatenated, so assertions find messages such as the
                // password errors whichever stream the tool uses.
                string output = process.StandardOutput.ReadToEnd() + process.StandardError.ReadToEnd();
                process.WaitForExit();
                // ExitCode is read only after WaitForExit, since it is available only once the
                // process has ended.
                exitCode = process.ExitCode;
                return output;
            }
        }

        /// <summary>Opens the form through the draw, its paths set to the test folder.</summary>
        private CnForm OpenForm(CnDraw draw)
        {
            // All three paths point at the test folder, so Open finds the form by its bare name
            // and the jobs' relative output names land where the tests' GetFiles calls look.
            File.WriteAllText(Path.Combine(dir, "Form1.cfx"), FORM, Encoding.UTF8);
            draw.FormPath = dir;
            draw.DocumentPath = dir;
            draw.WorkPath = dir;
            return CnForm.Open(draw, "Form1.cfx");
        }

        /// <summary>The box of each word on the first page of a PDF (in points from the top left), as pdftotext -bbox reads it.</summary>
        private static ILookup<string, RectangleF> WordBoxes(string file)
        {
            int exit;
            // pdftotext -bbox -l 1 writes one word element per word of page 1 with its box, and
            // "-" sends it to standard output; the regex captures the four coordinates and the
            // word.
            return Regex.Matches(Run("pdftotext", "-bbox -l 1 " + file + " -", out exit),
                    @"<word xMin=""([\d.]+)"" yMin=""([\d.]+)"" xMax=""([\d.]+)"" yMax=""([\d.]+)"">([^<]*)</word>")
                .Cast<Match>()
                .ToLookup(m => m.Groups[5].Value, m =>
                {
                    // Groups 1 to 4 are xMin, yMin, xMax, yMax, parsed with the invariant culture
                    // so the decimal point reads the same under any locale; FromLTRB gives Height
                    // = yMax − yMin. A word that occurs twice gets two boxes, so callers use
                    // Single.
                    float[] v = Enumerable.Range(1, 4).Select(i => float.Parse(m.Groups[i].Value, CultureInfo.InvariantCulture)).ToArray();
                    return RectangleF.FromLTRB(v[0], v[1], v[2], v[3]);
                });
        }

        [Fact]
        public void FilledFormIsWrittenAsPasswordProtectedPdfWithReadableJapaneseText()
        {
            using (CnDraw draw = new CnDraw())
            {
                CnForm form = OpenForm(draw);
                ((CnTextField)form.CnFields["Title"]).Text = "モーター選定結果";

                // The job's Document is cast to CnPdfDocument so the passwords are set before
                // StartJob.
                CnFileOutJob job = new CnFileOutJob(ConFileType.Pdf, "Report.pdf");
                CnPdfDocument pdf = (CnPdfDocument)job.Document;
                pdf.SecurityPassword = "owner";
                pdf.OpenPassword = "user";
                draw.StartJob(job);
                form.PrintOut();
                draw.EndJob();
                form.Close();
            }

            // The pattern allows characters after "Report"; Single requires exactly one matching
            // PDF in the folder.
            string file = Directory.GetFiles(dir, "Report*.pdf").Single();
            int exit;
            // Without a password, pdfinfo reports an incorrect password and exits non-zero, which
            // shows an open password is needed.
            Assert.Contains("Incorrect password", Run("pdfinfo", file, out exit));
            Assert.NotEqual(0, exit);
            // The user password opens the file, and pdfinfo still reports it as encrypted.
            Assert.Matches(@"Encrypted:\s+yes", Run("pdfinfo", "-upw user " + file, out exit));
            // Extracting the Japanese title through the user password shows its glyphs map back to
            // Unicode.
            Assert.Contains("モーター選定結果", Run("pdftotext", "-upw user " + file + " -", out exit));
            // The line and the box are stroked paths in the page's content.
            string qdf = Path.Combine(dir, "qdf.pdf");
            // qpdf decrypts the file and writes it in QDF form with object streams disabled, so
            // the page content streams are uncompressed text the regexes can search.
            Run("qpdf", "--password=user --decrypt --qdf --object-streams=disable " + file + " " + qdf, out exit);
            Assert.Equal(0, exit);
            // ISO-8859-1 maps each byte to one character, so binary parts of the file are read
            // without decoding errors.
            string content = File.ReadAllText(qdf, Encoding.GetEncoding("iso-8859-1"));
            // The line's X values 1440000 and 8640000 (1/1000 twip) are 1440 and 8640 twip, i.e.
            // 72 and 432 pt; the backreference requires the same Y at both ends, then a stroke
            // (S).
            Assert.Matches(@"\n72 ([\d.]+) m 432 \1 l S", content);
            // Box: X 1440000 → 72 pt, width 7200000 → 360 pt, height 1440000 → 72 pt, drawn with
            // re and stroked. Its Y is left open because PDF measures Y from the bottom of the
            // page.
            Assert.Matches(@"\n72 [\d.]+ 360 72 re\s+S", content);
        }

        /// <summary>The stream job's PDF writes a filled field's text at the size the form sets (12 pt).</summary>
        [Fact]
        public void FilledFieldIsWrittenAtItsSetSize()
        {
            string file = Path.Combine(dir, "stream.pdf");
            using (CnDraw draw = new CnDraw())
            using (MemoryStream stream = new MemoryStream())
            {
                CnForm form = OpenForm(draw);
                ((CnTextField)form.CnFields["Title"]).Text = "モーター選定";
                // The stream job writes into the MemoryStream; the bytes are copied to a file
                // afterwards because the tools read files.
                draw.StartJob(new CnStreamOutJob(ConFileType.Pdf, stream));
                form.PrintOut();
                draw.EndJob();
                form.Close();
                File.WriteAllBytes(file, stream.ToArray());
            }

            // The form's FontSize Height of 1200 is the 12 pt the summary names; with precision 1,
            // Assert.Equal compares both values rounded to one decimal.
            Assert.Equal(12f, WordBoxes(file)["モーター選定"].Single().Height, 1);
        }

        /// <summary>
        /// Lengths set in draw.Unit (1/100 mm) reach the output: a text's left margin of 50 mm
        /// moves its text 50 mm (141.73 pt) in the PDF, and a box's round size of 5 mm is written
        /// to the document as 283465 (1/1000 twip).
        /// </summary>
        [Fact]
        public void LengthsSetInTheDrawUnitReachTheOutput()
        {
            using (CnDraw draw = new CnDraw())
            {
                // The unit is set before any length is given below, so the numbers passed to
                // CnText, MarginLeft and CnBox are in 1/100 mm.
                draw.Unit = ConUnit.Mm100;
                CnForm form = OpenForm(draw);
                // Two jobs are started together: the same page goes to a PDF and to a binary
                // document, and each is checked afterwards.
                draw.StartJob(new CnFileOutJob(ConFileType.Pdf, "Lengths.pdf"), new CnFileOutJob(ConFileType.Binary, "Lengths.rsi"));
                form.Draw(new CnText(2000, 20000, 10000, 1500, "余白なし"));
                // Both texts have the same first, third and fourth arguments and differ only in
                // the second and in the margin, so any difference in X in the PDF comes from the
                // margin.
                CnText margin = new CnText(2000, 23000, 10000, 1500, "余白あり");
                // 5000 in 1/100 mm is 50 mm.
                margin.MarginLeft = 5000;
                form.Draw(margin);
                // The last argument, 500, is 5 mm in 1/100 mm, the round size the document check
                // expects.
                form.Draw(new CnBox(2000, 10000, 8000, 3000, 500));
                form.PrintOut();
                draw.EndJob();
                form.Close();
            }

            ILookup<string, RectangleF> words = WordBoxes(Directory.GetFiles(dir, "Lengths*.pdf").Single());
            // 50 mm = 50 / 25.4 × 72 ≈ 141.73 pt, compared against the gap between the two words'
            // left edges.
            Assert.Equal(141.73f, words["余白あり"].Single().X - words["余白なし"].Single().X, 1);
            using (DocumentIO doc = new DocumentIO(dir))
            {
                // 5 mm = 5 / 25.4 × 1440 ≈ 283.4646 twip, i.e. 283464.6 in 1/1000 twip, which
                // rounds to 283465. Contains lets other round boxes on the layer pass.
                doc.Open(Directory.GetFiles(dir, "Lengths*.rsi").Single(), "");
                Assert.Contains(283465L, doc[0].PageList[0].LayerList[0].ObjectList.OfType<CxRoundBox>().Select(b => b.RoundSize));
            }
        }

        /// <summary>Two forms overlapped into a PDF, the later one with an opaque layer, give one page with the later form's text.</summary>
        [Fact]
        public void OverlappedFormWithAnOpaqueLayerIsWrittenToPdf()
        {
            // The copy differs from FORM only by a TransparentAtPrint of False inserted right
            // after the layer's opening tag.
            File.WriteAllText(Path.Combine(dir, "Opaque.cfx"), FORM.Replace("<Layer Name=\"帳票\">", "<Layer Name=\"帳票\"><TransparentAtPrint>False</TransparentAtPrint>"), Encoding.UTF8);
            using (CnDraw draw = new CnDraw())
            {
                // OpenForm writes Form1.cfx and sets the paths; the second form then opens
                // Opaque.cfx by its bare name through those same paths.
                CnForm upper = OpenForm(draw), lower = CnForm.Open(draw, "Opaque.cfx");
                ((CnTextField)upper.CnFields["Title"]).Text = "上段帳票";
                ((CnTextField)lower.CnFields["Title"]).Text = "下段帳票";
                draw.StartJob(new CnFileOutJob(ConFileType.Pdf, "Overlap.pdf"));
                upper.OverlappedPrintOut(false);
                lower.OverlappedPrintOut(true);
                draw.EndJob();
                upper.Close();
                lower.Close();
            }

            int exit;
            // Only the later form's text is asserted; whether the earlier text also appears is not
            // checked.
            Assert.Contains("下段帳票", Run("pdftotext", Directory.GetFiles(dir, "Overlap*.pdf").Single() + " -", out exit));
        }

        /// <summary>
        /// -1 runs the same drawing without encryption: when cryptoType is negative, the password
        /// settings and CryptoInit are skipped.
        /// </summary>
        [Theory]
        [InlineData(-1)]
        [InlineData((int)EmPdfCrypto.Bit40)]
        [InlineData((int)EmPdfCrypto.Bit128)]
        [InlineData((int)EmPdfCrypto.Aes128bit)]
        public void EachEncryptionRevisionOpensWithTheUserPasswordOnly(int cryptoType)
        {
            string file = Path.Combine(dir, "layer.pdf");
            var control = new PdfControl();
            control.Unit = EmUnit.None;
            if (cryptoType >= 0)
            {
                control.SecurityPassword = "owner";
                control.OpenPassword = "user";
                control.CryptoType = cryptoType;
                control.Crypto = true;
            }
            // The order kept here is crypto settings first, then Open, then CryptoInit, then
            // pages.
            Assert.Equal(EmPdfError.NoError, control.Open(file, dir));
            if (cryptoType >= 0)
            {
                Assert.Equal(EmPdfError.NoError, control.CryptoInit());
            }
            CPage page = control.NewPage();
            // 11905512 / 1000 / 1440 ≈ 8.268 in ≈ 210.0 mm, and 16837795 gives ≈ 297.0 mm.
            page.SetPaperSize(11905512, 16837795);      // A4 in 1/1000 twip
            PdfStream stream = page.NewStream();
            stream.BeginDraw(false);
            stream.SetFont("ＭＳ ゴシック", 0, 1200, true);
            stream.DrawText(1440000, 1440000, "日本語の帳票ABC");
            stream.SetLineStyle(EmLineStyle.Solid);
            stream.SetLineWidth(20000);
            stream.DrawLine(1440000, 2000000, 8000000, 2000000);
            stream.SetFillPattern(PdfStream.ConvertFillPattern(EmFillPattern.Cross));
            stream.DrawBox(1440000, 2400000, 4000000, 1000000);
            stream.EndDraw();
            // OutputPage emits the drawn page, and Close finishes the file that the tools read
            // next.
            control.OutputPage();
            control.Close();

            int exit;
            // The user password is passed only for the encrypted cases; for -1 the plain file is
            // read.
            string password = cryptoType >= 0 ? "-upw user " : "";
            Assert.Contains("日本語の帳票ABC", Run("pdftotext", password + file + " -", out exit));
            Assert.Equal(0, exit);
            // qpdf --check exits with 0 only when it finds no structural errors in the file.
            Run("qpdf", "--check " + (cryptoType >= 0 ? "--password=user " : "") + file, out exit);
            Assert.Equal(0, exit);
            if (cryptoType >= 0)
            {
                // Without a password the file does not open, while the user password and the owner
                // password each do.
                Assert.Contains("Incorrect password", Run("pdfinfo", file, out exit));
                Assert.Matches(@"Encrypted:\s+yes", Run("pdfinfo", "-upw user " + file, out exit));
                Assert.Matches(@"Encrypted:\s+yes", Run("pdfinfo", "-opw owner " + file, out exit));
            }
        }

        /// <summary>An RC4-encrypted PDF's title decrypts to UTF-16BE after its byte-order mark, as an unencrypted title is written.</summary>
        [Fact]
        public void EncryptedTitleIsBigEndianUnicode()
        {
            string file = Path.Combine(dir, "title.pdf"), qdf = Path.Combine(dir, "qdf.pdf");
            var control = new PdfControl();
            control.Title = "選定";
            control.SecurityPassword = "owner";
            control.OpenPassword = "user";
            // Bit128 is the RC4 case the summary names.
            control.CryptoType = (int)EmPdfCrypto.Bit128;
            control.Crypto = true;
            control.Open(file, dir);
            control.CryptoInit();
            control.NewPage().SetPaperSize(11905512, 16837795);
            control.OutputPage();
            control.Close();

            int exit;
            Run("qpdf", "--password=user --decrypt --qdf " + file + " " + qdf, out exit);
            // 選 is U+9078 and 定 is U+5B9A; after the FEFF byte-order mark they appear big-endian
            // in the decrypted hex-string title.
            Assert.Contains("/Title <feff90785b9a>", File.ReadAllText(qdf, Encoding.GetEncoding("iso-8859-1")));
        }

        /// <summary>Writes an A4 PDF with the image drawn one inch square, one inch from the top left.</summary>
        private void WriteImagePdf(string png, string file)
        {
            var control = new PdfControl();
            control.Unit = EmUnit.None;
            control.Open(file, dir);
            CPage page = control.NewPage();
            page.SetPaperSize(11905512, 16837795);
            PdfStream stream = page.NewStream();
            stream.BeginDraw(false);
            // 1440000 is 1440 twip, one inch, for both the position and the size. Asserting
            // NoError makes an image the writer cannot read fail here rather than in the tools.
            Assert.Equal(EmPdfError.NoError, stream.DrawImage(png, 1440000, 1440000, 1440000, 1440000));
            stream.EndDraw();
            control.OutputPage();
            control.Close();
        }

        /// <summary>A truecolour PNG that carries a suggested palette (PLTE) stays an RGB image in the PDF.</summary>
        [Fact]
        public void TruecolourPngWithAPaletteStaysRgb()
        {
            string png = Path.Combine(dir, "rgb.png"), file = Path.Combine(dir, "png.pdf");
            using (var bitmap = new Bitmap(4, 4, System.Drawing.Imaging.PixelFormat.Format24bppRgb))
            {
                bitmap.SetPixel(1, 1, Color.Red);
                bitmap.Save(png, System.Drawing.Imaging.ImageFormat.Png);
            }
            byte[] bytes = File.ReadAllBytes(png);
            // A chunk is a 4-byte big-endian length (3), the 4-byte type, the data and a 4-byte
            // CRC: 15 bytes here.
            byte[] plte = { 0, 0, 0, 3, (byte)'P', (byte)'L', (byte)'T', (byte)'E', 255, 0, 0, 0x19, 0xe2, 0x09, 0x37 };   // one red entry and its CRC
            // 33 = 8 signature bytes + IHDR (4 length + 4 type + 13 data + 4 CRC = 25), so PLTE is
            // inserted directly after IHDR, which PNG requires to come first.
            File.WriteAllBytes(png, bytes.Take(33).Concat(plte).Concat(bytes.Skip(33)).ToArray());   // after the 8-byte signature and the 25-byte IHDR
            WriteImagePdf(png, file);

            int exit;
            // pdfimages -list prints page, num, type, width, height, color, comp, bpc; the regex
            // requires a 4 × 4 image with rgb colour, 3 components and 8 bits.
            Assert.Matches(@"\n\s*\d+\s+0\s+image\s+4\s+4\s+rgb\s+3\s+8 ", Run("pdfimages", "-list " + file, out exit));
        }

        /// <summary>
        /// A palette PNG whose tRNS makes index 1 (green) transparent and leaves index 0 (red)
        /// opaque: columns red, green, blue, green.
        /// </summary>
        [Fact]
        public void PalettePngMasksTheIndicesItsTransparencyChunkMarks()
        {
            string png = Path.Combine(dir, "indexed.png"), file = Path.Combine(dir, "indexed.pdf");
            File.WriteAllBytes(png, Convert.FromBase64String("iVBORw0KGgoAAAANSUhEUgAAAAQAAAAECAMAAACeL25MAAAACVBMVEX/AAAA/wAAAP8tSs2KAAAAAnRSTlP/AOW3MEoAAAAPSURBVHjaY2BgZGJkQCUAAKwAER1LV6QAAAAASUVORK5CYII="));
            WriteImagePdf(png, file);

            int exit;
            // At 72 dpi one PDF point is one pixel, so the one-inch image covers pixels 72 to 143,
            // four columns of 18 pixels each.
            Run("pdftoppm", "-r 72 -png -singlefile " + file + " " + Path.Combine(dir, "page"), out exit);
            using (var bitmap = new Bitmap(Path.Combine(dir, "page.png")))
            {
                // x 81 = 72 + 9 is the middle of column 0 (opaque red); x 99 = 72 + 18 + 9 is the
                // middle of column 1, where the masked green shows the white page.
                Assert.Equal(Color.Red.ToArgb(), bitmap.GetPixel(81, 90).ToArgb());     // one inch in, the middle of each 18-pixel column
                Assert.Equal(Color.White.ToArgb(), bitmap.GetPixel(99, 90).ToArgb());
            }
        }

        [Theory]
        [InlineData((int)EmPdfCrypto.Bit40, "638b4c71ee")]
        [InlineData((int)EmPdfCrypto.Bit128, "9db0b9595ad98bfd4fd88ab1f0ef9734")]
        public void SecurityHandlerDerivesTheDocumentKeyOfThePdfSpecification(int type, string key)
        {
            // Expected keys from an independent implementation of the standard security handler
            // (owner "owner", user "user", printing and copying allowed, file ID 00..0f).
            var control = new PdfControl();
            // The control is opened first because CryptoInfo is built on it.
            control.Open(Path.Combine(dir, "key.pdf"), dir);
            var info = new CryptoInfo(control);
            info.SetOwnerPassword("owner");
            info.SetUserPassword("user");
            info.SetCryptoType((EmPdfCrypto)type);
            info.SetAccessAuthority((int)(EmPdfAccess.Printing | EmPdfAccess.TextGraphicsCopy));
            // The file identifier fed to the derivation is the bytes 0 to 15, the input the
            // expected keys were computed for.
            info.SetDigest(Enumerable.Range(0, 16).Select(i => (byte)i).ToArray());
            // Each key byte is formatted as two lowercase hex digits: 40-bit gives 5 bytes (10
            // digits) and 128-bit gives 16 bytes (32 digits).
            Assert.Equal(key, string.Concat(info.CreateCryptoKey().Select(b => b.ToString("x2"))));
            control.Abort();
        }

        [Fact]
        public void JapaneseCharactersMapToAdobeJapan1Cids()
        {
            var horizontal = new UniJIS_UCS2_H();
            // GetCID maps a UTF-16 code unit to an Adobe-Japan1 CID; the private-use check shows
            // that 0 comes back for an unmapped code point.
            Assert.Equal(3284u, horizontal.GetCID('日'));
            Assert.Equal(843u, horizontal.GetCID('あ'));
            Assert.Equal(34u, horizontal.GetCID('A'));
            Assert.Equal(1u, horizontal.GetCID('\n'));
            Assert.Equal(0u, horizontal.GetCID(0xe000));      // private use: not in the collection
            var vertical = new UniJIS_UCS2_V();
            // The vertical map gives its own CID where a vertical form exists and otherwise
            // returns the horizontal CID.
            Assert.Equal(7899u, vertical.GetCID('（'));        // vertical form
            Assert.Equal(3284u, vertical.GetCID('日'));        // falls back to the horizontal map
        }

        [Fact]
        public void VerticalFontSubsetHoldsTheVerticalGlyphsWithTheirMetrics()
        {
            var control = new PdfControl();
            control.Open(Path.Combine(dir, "subset.pdf"), dir);
            var font = new PdfFont(control, "@IPAGothic", 0, true);
            int[] glyphs = { 0, 429, 3039 };                   // .notdef, '（', '日' in ipag.ttf
            string file = Path.Combine(dir, "subset.ttf");
            // The subset's bytes are saved to a file so that TTFReader can parse them like any
            // other font.
            File.WriteAllBytes(file, new TTFSubset(font, IPA_GOTHIC, glyphs, true).create(IPA_GOTHIC));
            control.Abort();

            var original = new TTFReader(IPA_GOTHIC);
            original.readOffsetTable();
            // Each glyph is replaced by its vertical form where the font has one and is otherwise
            // kept.
            int[] vertical = original.GetVerticalSubstitutions(glyphs);
            Assert.Equal(new[] { 0, 7380, 3039 }, vertical);   // only the bracket has a vertical form
            var subset = new TTFReader(file);
            subset.readOffsetTable();
            // Glyph i of the subset must equal the outline and the advance width of the i-th
            // substituted original glyph, so the subset numbers its glyphs in list order and holds
            // the vertical forms.
            for (int i = 0; i < vertical.Length; i++)
            {
                Assert.Equal(original.getGlyph(vertical[i]), subset.getGlyph(i));
                Assert.Equal(original.GetHorizontalMetrics(vertical[i]).advanceWidth, subset.GetHorizontalMetrics(i).advanceWidth);
            }
            // head.checkSumAdjustment makes the 32-bit sum of the whole font 0xB1B0AFBA.
            byte[] bytes = File.ReadAllBytes(file);
            long sum = 0;
            // The sum reads the file as big-endian 32-bit words, four bytes per step, so the file
            // length must be a multiple of four.
            for (int i = 0; i < bytes.Length; i += 4)
            {
                // Masking with 0xffffffff after each addition keeps the sum wrapping in 32 bits,
                // as the TrueType checksum does.
                sum = (sum + ((long)bytes[i] << 24 | (long)bytes[i + 1] << 16 | (long)bytes[i + 2] << 8 | bytes[i + 3])) & 0xffffffffL;
            }
            Assert.Equal(0xb1b0afbaL, sum);
        }
    }
}
