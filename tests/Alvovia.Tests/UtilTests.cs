/*
 * Covers several library utilities in turn: unit conversion through the internal unit, pixel
 * scaling and spline interpolation. It also covers finding or fetching files into a WorkFile
 * folder and splitting CSV. Localized error and resource strings, bundled font metrics and
 * cursors, and picture formatting with a rounding carry are checked last.
 */
using System;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Threading;
using System.Windows.Forms;
using Alvovia.CxCommon.Fed.Object;
using Alvovia.CxCommon.PdfFile.Lib.Font;
using Alvovia.CxCommon.Util;
using Xunit;

namespace Alvovia.Tests
{
    public class UtilTests
    {
        [Fact]
        public void UnitsConvertThroughTheInternalTwips()
        {
            var conv = new UnitConv();
            // 254 tenths of a millimetre is one inch, which is 1440000 internal units.
            Assert.Equal(1440000L, conv.GetUnitToTwips(254L, EmUnit.Mm10));
            // 2100 tenths of a millimetre is 210 mm, or 8.2677 inch, so 826.77 hundredths round to
            // 827.
            Assert.Equal(827L, conv.GetUnitToUnit(EmUnit.Inch100, 2100L, EmUnit.Mm10));   // to, value, from
            // With the last argument true, a value converted to internal units and back comes out
            // unchanged.
            Assert.Equal(2100L, conv.GetTwipsToUnit(conv.GetUnitToTwips(2100L, EmUnit.Mm10), EmUnit.Mm10, true));
            // A half rounds up here, not to the even neighbour.
            Assert.Equal(3L, UnitConv.dRound(2.5));

            var calc = new Calc(600, 300, 50);
            // 1440000 becomes 300 pixels across but 150 down, so the two axes scale differently;
            // the numbers fit 600 and 300 per inch at 50 percent.
            Assert.Equal(new Rectangle(300, 150, 150, 75), calc.TwipsToPixel(new Rectangle(1440000, 1440000, 720000, 720000)));
            Assert.Equal(1440000L, calc.PixelToTwipsX(300L));
        }

        [Fact]
        public void SplinePassesThroughItsControlPoints()
        {
            Point[] points = { new Point(0, 0), new Point(1000, 2000), new Point(3000, 500), new Point(4000, 4000) };
            var spline = new Spline(ref points, points.Length);
            Point pt = Point.Empty;
            for (int i = 0; i < points.Length; i++)
            {
                // The four points are spread evenly over the parameter, at 0, 1/3, 2/3 and 1.
                spline.GetPt(i / 3.0, ref pt);
                Assert.Equal(points[i], pt);
            }
            spline.GetPt(0.5, ref pt);
            Assert.NotEqual(new Point(2000, 1250), pt);   // curved, not the straight midpoint
        }

        [Fact]
        public void FilesAreFoundLocallyOrFetchedByUrlIntoTheWorkFolder()
        {
            string dir = Path.Combine(Path.GetTempPath(), "getfile" + Path.GetRandomFileName());
            Directory.CreateDirectory(dir);
            string work = Path.Combine(dir, "work");
            try
            {
                // The CSV holds a quoted comma, a doubled quote and an empty last field.
                File.WriteAllText(Path.Combine(dir, "data.csv"), "a,\"b,1\"\r\n\"c\"\"d\",\r\n");
                var get = new GetFile();
                string found = null;
                Assert.Equal(0, get.FindFile(ref found, dir, "data.csv", false));
                Assert.Equal(Path.Combine(dir, "data.csv"), found);
                // A missing file gives -1 and clears found to an empty string, even though it held
                // a path.
                Assert.Equal(-1, get.FindFile(ref found, dir, "none.csv", true));
                Assert.Equal("", found);
                // An http folder gives -2 from FindFile.
                Assert.Equal(-2, get.FindFile(ref found, "http://example.invalid/forms", "data.csv", false));

                string local = null;
                using (var workFile = new WorkFile(work))
                {
                    // A file URL for the folder makes FindUrlFile return a path inside the work
                    // folder.
                    Assert.Equal(0, get.FindUrlFile(workFile, ref local, new Uri(dir + "/").AbsoluteUri, "data.csv"));
                    Assert.Equal(work, Path.GetDirectoryName(local));
                    string text;
                    Assert.Equal(0, get.GetUrlText(workFile, new Uri(local).AbsoluteUri, out text));
                    // Both lines split into one list. The quoted comma stays in "b,1", the doubled
                    // quote becomes one quote, and the empty field after the last comma is kept.
                    Assert.Equal(new[] { "a", "b,1", "c\"d", "" }, get.SplitCSVString(text));
                    // A bare file name with no folder or URL gives -6.
                    Assert.Equal(-6, get.GetNetFile(workFile, ref local, "data.csv"));
                }
                // Disposing WorkFile leaves the work folder empty.
                Assert.Empty(Directory.GetFiles(work));
            }
            finally
            {
                Directory.Delete(dir, true);
            }
        }

        [Theory]
        [InlineData("ja-JP", "プリンタがインストールされていません。")]
        [InlineData("en-US", "No printer is installed.")]
        public void ErrorsCarryTheStringTableMessageOfTheirLanguage(string culture, string message)
        {
            // The culture belongs to the whole thread, so the finally block restores it even when
            // an assertion fails.
            CultureInfo saved = Thread.CurrentThread.CurrentCulture;
            Thread.CurrentThread.CurrentCulture = new CultureInfo(culture);
            try
            {
                // Assert.Throws requires exactly Exception, not a subclass, with the string table
                // text for the current culture.
                var e = Assert.Throws<Exception>(() => new ThrowError().ThrowKey("Alvovia.CxCommon.Error.NoPrinter"));
                Assert.Equal(message, e.Message);
                Assert.NotNull(new StringTable("Alvovia.CxCommon.res.StringTableView").GetString("Alvovia.CxCommon.View.StatusMsg.Print"));
                Assert.NotNull(new StringTable("Alvovia.CxCommon.Control.res.StringTable_Control").GetString("Alvovia.CxCommon.Control.btnPrint"));
            }
            finally
            {
                Thread.CurrentThread.CurrentCulture = saved;
            }
        }

        [Fact]
        public void BundledFontMetricsAndCursorsLoad()
        {
            var reader = new FontReader();
            // The bold italic style of the Type0 Japanese font reports ordering Japan1 and italic
            // angle -11.
            Assert.True(reader.FindFont(EmFontType.Type0, "ＭＳ ゴシック", "BoldItalic"));
            Assert.Equal("Japan1", reader.Ordering);
            Assert.Equal(-11, reader.ItalicAngle);
            Assert.True(reader.FindFont(EmFontType.TrueType, "Arial", ""));
            Assert.Equal(126, reader.LastChar);

            var assembly = typeof(UnitConv).Assembly;
            foreach (string name in new[] { "Cross", "CrossRound", "MousHand", "MousHandClose" })
            {
                // The cursors are embedded resources of the library assembly, and each must load
                // at 32 by 32.
                using (var cursor = new Cursor(assembly.GetManifestResourceStream("Alvovia.CxCommon.Control.res.Cursor." + name + ".cur")))
                {
                    Assert.Equal(new Size(32, 32), cursor.Size);
                }
            }
        }

        [Fact]
        public void RoundingThatCarriesIntoTheIntegerPartFitsThePicture()
        {
            CxData data = new CxData();
            data.Text = "9.996";
            data.Format = "99.99";
            data.Replace = "*";
            // 9.996 rounds to 10.00. The carry needs a second integer digit, which the picture
            // has, so the Replace character does not appear.
            Assert.Equal("10.00", new TextFormat(data).GetFormat());
        }
    }
}
