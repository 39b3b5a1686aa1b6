/*
 * Checks barcode encoding by building a BarInfo for a symbology and text, then calling GetBarCount
 * for the bar count and the output text with any check character. Next, GetBarRects fills the
 * rectangles, and Elements turns them back into a pattern string. A second theory checks the
 * negative codes GetBarCount returns for rejected input.
 */
using System;
using System.Drawing;
using System.Text;
using Alvovia.CxCommon.Barcode;
using Alvovia.CxCommon.Fed.Object;
using Xunit;

namespace Alvovia.Tests
{
    public class BarcodeTests
    {
        // Element widths from the first bar to the last, bars and spaces alternating: n/w are narrow
        // and wide elements, digits are module counts, and for the customer barcode 1-4 are long,
        // upper semi-long, lower semi-long and timing bars. The patterns and check characters are
        // those of each symbology's published standard.
        [Theory]
        [InlineData(EmBarcodeType.Code39, "A1", true, "A1B", "nwnnwnwnnnwnnnnwnnwnwnnwnnnnwnnnwnnwnnwnnwnnwnwnn")]
        [InlineData(EmBarcodeType.Code39FullASCII, "a", false, "a", "nwnnwnwnnnnwnnnwnwnnwnnnnwnnwnnwnnwnwnn")]
        [InlineData(EmBarcodeType.Nw7, "A12B", true, "A12:B", "nnwwnwnnnnnnwwnnnnnwnnwnwnnnwnwnnwnwnnw")]
        [InlineData(EmBarcodeType.Jan13, "490123456789", true, "4901234567894", "11131121123222121221141231111111123111141312121331121132111")]
        [InlineData(EmBarcodeType.Jan8, "4901234", true, "49012347", "1111132311232112221111112122141111321312111")]
        [InlineData(EmBarcodeType.UpcA, "03600029145", true, "036000291452", "11132111411111432113211321111111212231122221113212312122111")]
        [InlineData(EmBarcodeType.UpcE, "0425261", true, "04252614", "111231121221321221211142221111111")]
        [InlineData(EmBarcodeType.Itf, "1234567", true, "12345670", "nnnnwnnwnnnnwwwnwnnwnnnwwnnwwwnnnnnnnnnwwwwnwnn")]
        [InlineData(EmBarcodeType.Code128, "Ab1234", true, "Ab1234", "2112141113231214211131411122321311231112242331112")]
        [InlineData(EmBarcodeType.Ean128, "(01)04912345123459", true, "(01)04912345123459", "2112324111312221221213224121213121311131231122321311233321111212232331112")]
        [InlineData(EmBarcodeType.Post, "1060033-3-30-8-403", true, "1060033-3-30-8-403", "1311414432114414431231241431241431214441423141412314431243243234231")]
        public void EncodesKnownValue(EmBarcodeType type, string text, bool checkDigit, string outText, string elements)
        {
            BarInfo info = Info(type, text, checkDigit);
            long count = BarcodeCalc.GetBarCount(ref info, false);
            // Trailing NUL characters are trimmed, because the output buffer can be longer than
            // the text.
            Assert.Equal(outText, new string(info.outText).TrimEnd('\0'));

            // The array must be sized from GetBarCount before GetBarRects fills it.
            info.bars = new Rectangle[count];
            BarcodeCalc.GetBarRects(ref info, false);
            // The customer barcode is read by bar height; patterns containing 'n' are read as
            // narrow/wide, and all others as module counts.
            Assert.Equal(elements, Elements(info.bars, type == EmBarcodeType.Post, elements.Contains("n")));
        }

        /// <summary>
        /// In these cases, -1 comes with a wrong number of digits and -2 with characters or forms
        /// the symbology rejects.
        /// </summary>
        [Theory]
        [InlineData(EmBarcodeType.Jan13, "49012345678", -1)]
        [InlineData(EmBarcodeType.Jan13, "49012345678X", -2)]
        [InlineData(EmBarcodeType.UpcE, "2425261", -2)]
        [InlineData(EmBarcodeType.Code39, "a1", -2)]
        [InlineData(EmBarcodeType.Nw7, "A12", -2)]
        [InlineData(EmBarcodeType.Itf, "1234567890123456789012345678901", -1)]
        [InlineData(EmBarcodeType.Code128, "Ä", -2)]
        [InlineData(EmBarcodeType.Post, "106-0033#", -2)]
        public void InvalidDataGivesItsErrorCode(EmBarcodeType type, string text, long error)
        {
            BarInfo info = Info(type, text, true);
            Assert.Equal(error, BarcodeCalc.GetBarCount(ref info, false));
        }

        private static BarInfo Info(EmBarcodeType type, string text, bool checkDigit)
        {
            BarInfo info = new BarInfo();
            // Sizes are in 1/1000 twip: 10 cm is 3.937 in, which is 5669.29 twip, giving 5669291.
            info.width = 5669291;       // 10 cm
            info.height = 204094;       // 3.6 mm
            info.direction = EmDirection.LeftToRight;
            info.dpiX = 600;
            info.dpiY = 600;
            info.barcodeType = type;
            info.checkDigit = checkDigit;
            info.adjustType = EmBarAdjustType.Defalut;
            info.inText = text.ToCharArray();
            info.inTextLength = text.Length;
            return info;
        }

        private static string Elements(Rectangle[] bars, bool fourState, bool twoWidths)
        {
            StringBuilder result = new StringBuilder();
            // The narrowest bar is the unit width, and the tallest bar is the full height.
            int narrow = bars[0].Width;
            int top = bars[0].Top, height = 0;
            foreach (Rectangle bar in bars)
            {
                narrow = Math.Min(narrow, bar.Width);
                height = Math.Max(height, bar.Height);
            }
            for (int i = 0; i < bars.Length; i++)
            {
                if (fourState)
                {
                    Rectangle b = bars[i];
                    // A full-height bar gives 1, a bar starting at the top gives 2, one ending at
                    // the bottom gives 3, and any other gives 4.
                    result.Append(b.Height == height ? '1' : b.Top == top ? '2' : b.Bottom == top + height ? '3' : '4');
                    continue;
                }
                // Each bar adds its own width and the space before the next bar, so the string
                // alternates bar, space and ends on a bar.
                int[] widths = i + 1 < bars.Length ? new[] { bars[i].Width, bars[i + 1].Left - bars[i].Right } : new[] { bars[i].Width };
                foreach (int w in widths)
                {
                    // With narrow 4, a width of 7 exceeds 6 and gives 'w', while 6 gives 'n'. In
                    // module counts, 12 / 4 gives '3'.
                    result.Append(twoWidths ? (w > narrow * 3 / 2 ? 'w' : 'n') : (char)('0' + w / narrow));
                }
            }
            return result.ToString();
        }
    }
}
