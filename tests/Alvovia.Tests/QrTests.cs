/*
 * Checks the QR builder by reading modules back out of the MaskCell grid that
 * QROut.GetDrawMaskCell produces. Helpers read both format copies and check them with BCH. They
 * undo the mask and walk the version 1 placement order to recover codewords. Another test reads
 * the version information blocks of a version 7 symbol. CheckData is tested on its own: it must
 * pick the smallest version for each level and mode, and report DataMax when nothing fits.
 */
using System;
using System.Linq;
using System.Text;
using Alvovia.CxCommon.Fed.Object;
using Alvovia.CxCommon.Qrcode;
using Xunit;

namespace Alvovia.Tests
{
    public class QrTests
    {
        // "01234567" 1-M is the worked example of ISO/IEC 18004 (Annex I): these are its data and
        // error correction codewords. The divided symbol starts with the structured append header
        // 0011, position 1 (second of three), total 2, parity 0x5A, then alphanumeric mode 0010.
        [Theory]
        [InlineData("01234567", 0, 0, "10 20 0C 56 61 80 EC 11 EC 11 EC 11 EC 11 EC 11 A5 24 D4 C1 ED 36 C7 87 2C 55")]
        [InlineData("AB", 2, 3, "31 25 A2")]
        public void Version1MSymbolCarriesTheStandardsFormatAndCodewords(string text, int seq, int count, string expected)
        {
            QRStruct qr = Struct(Encoding.ASCII.GetBytes(text), EmEccLevel.LevelM, 0);
            // Structured append is switched on only for a nonzero sequence. The header stores
            // position and total minus one: seq 2 and count 3 become 0001 and 0010 in 31 25 A2
            // (0011 0001 0010 0101 1010 0010).
            qr.divide = seq > 0;
            qr.divideSeq = seq;
            qr.divideCount = count;
            // Parity is set in both cases, but the first expected string begins with numeric mode
            // 0001 and has no header, so parity shows only in a divided symbol.
            qr.parity = 0x5A;
            MaskCell cell = new QROut().GetDrawMaskCell(qr);

            Assert.Equal(21, cell.Row);
            int format = ReadFormat(cell, false);
            // Both format copies must agree before either is decoded.
            Assert.Equal(format, ReadFormat(cell, true));
            // XOR with the fixed format mask leaves the 15-bit word: 5 data bits (2 for the level,
            // 3 for the mask) above 10 BCH bits.
            int info = format ^ 0x5412;
            // Recomputing the BCH bits from the top five bits and masking again must give back the
            // value read, so any misplaced or flipped format module fails here.
            Assert.Equal(format, Bch(info >> 10, 10, 0x537) ^ 0x5412);
            Assert.Equal(0, info >> 13);    // level M is 00

            // Bits 10 to 12 of the unmasked word give the mask pattern, which ReadCodewords needs
            // to undo the masking.
            string codewords = string.Join(" ", ReadCodewords(cell, (info >> 10) & 7).Select(b => b.ToString("X2")));
            // StartsWith lets the divided case list only its first three codewords, while the
            // undivided case lists all 26.
            Assert.StartsWith(expected, codewords);
        }

        // Capacities of ISO/IEC 18004 Table 7; 0 means the data fits no version (DataMax).
        [Theory]
        [InlineData(EmEccLevel.LevelM, "a", 14, 1)]
        [InlineData(EmEccLevel.LevelM, "a", 15, 2)]
        [InlineData(EmEccLevel.LevelH, "7", 17, 1)]
        [InlineData(EmEccLevel.LevelH, "7", 18, 2)]
        [InlineData(EmEccLevel.LevelQ, "A", 16, 1)]
        [InlineData(EmEccLevel.LevelQ, "A", 17, 2)]
        [InlineData(EmEccLevel.LevelL, "亜", 10, 1)]
        [InlineData(EmEccLevel.LevelL, "亜", 11, 2)]
        [InlineData(EmEccLevel.LevelL, "a", 2953, 40)]
        [InlineData(EmEccLevel.LevelL, "a", 2954, 0)]
        public void SmallestVersionThatHoldsTheDataIsChosen(EmEccLevel level, string unit, int count, int version)
        {
            // The counts match the capacities for numeric ("7"), alphanumeric ("A"), byte ("a")
            // and two-byte kanji ("亜" in code page 932). 2953 bytes is the largest count that
            // version 40 holds at level L.
            byte[] data = Encoding.GetEncoding(932).GetBytes(string.Concat(Enumerable.Repeat(unit, count)));
            QRStruct qr = Struct(data, level, 0);
            int ret = new QROut().CheckData(ref qr);

            // Success is 0. When nothing fits, the DataMax code is returned and the version is not
            // checked.
            Assert.Equal(version == 0 ? (int)EmQrError.DataMax : 0, ret);
            if (version > 0)
            {
                Assert.Equal(version, qr.version);
                // Size follows from the version: version 2 gives 2 * 4 + 17 = 25 modules per side.
                Assert.Equal(version * 4 + 17, qr.size);
            }
        }

        [Fact]
        public void Version7SymbolCarriesTheVersionInformation()
        {
            // HELLO would fit version 1. Forcing version 7 makes the symbol carry version
            // information blocks, which lower versions lack.
            MaskCell cell = new QROut().GetDrawMaskCell(Struct(Encoding.ASCII.GetBytes("HELLO"), EmEccLevel.LevelL, 7));
            int size = cell.Row;
            int bottomLeft = 0, topRight = 0;
            for (int i = 17; i >= 0; i--)
            {
                // Bit i sits in a 6 by 3 block beside a finder, at offset size-11+i%3 across and
                // i/3 along the edge. Bit 17 is at (size-9, 5) and bit 0 at (size-11, 0); swapping
                // the coordinates reads the mirrored copy.
                int a = size - 11 + i % 3, b = i / 3;
                bottomLeft = (bottomLeft << 1) | (cell.GetModuleCell(b, a) != 0 ? 1 : 0);
                topRight = (topRight << 1) | (cell.GetModuleCell(a, b) != 0 ? 1 : 0);
            }
            Assert.Equal(45, size);
            // The top 6 bits of 0x07C94 are the version, 7, and the low 12 bits are its BCH check
            // bits; 45 is 7 * 4 + 17.
            Assert.Equal(0x07C94, bottomLeft);
            Assert.Equal(0x07C94, topRight);
        }

        /// <summary>
        /// Builds a model 2 request with automatic mask. Version 0 lets CheckData pick the version,
        /// and dataLength must equal the array length.
        /// </summary>
        private static QRStruct Struct(byte[] data, EmEccLevel level, int version)
        {
            QRStruct qr = new QRStruct();
            qr.model = EmQRModel.Model2;
            qr.correctLevel = level;
            qr.mask = EmQRMask.MaskAuto;
            qr.version = version;
            qr.data = data;
            qr.dataLength = data.Length;
            return qr;
        }

        /// <summary>
        /// Appends the GF(2) remainder of data times x^bits divided by poly. Bit bits-1 is tested
        /// before the shift, and poly must have bit `bits` set, as 0x537 does, to clear the bit
        /// pushed out. This keeps rem below 2^bits.
        /// </summary>
        private static int Bch(int data, int bits, int poly)
        {
            int rem = data;
            for (int i = 0; i < bits; i++)
            {
                rem = (rem << 1) ^ ((rem >> (bits - 1)) * poly);
            }
            return (data << bits) | rem;
        }

        /// <summary>
        /// Any nonzero cell counts as a dark module.
        /// </summary>
        private static bool Dark(MaskCell cell, int x, int y)
        {
            return cell.GetModuleCell(x, y) != 0;
        }

        // Format bit i (0 = least significant) of the copy around the upper-left finder, or of
        // the copy split between the other two finders.
        private static int ReadFormat(MaskCell cell, bool second)
        {
            // Bits are read from 14 down and shifted in, so bit i of the result is the module
            // listed for i.
            int size = cell.Row, bits = 0;
            for (int i = 14; i >= 0; i--)
            {
                int x, y;
                if (second)
                {
                    // Second copy: bits 0 to 7 run leftward along y = 8 from the right edge. Bits
                    // 8 to 14 run down x = 8 from size-7 to the last row, which steps past size-8.
                    x = i < 8 ? size - 1 - i : 8;
                    y = i < 8 ? 8 : size - 15 + i;
                }
                else
                {
                    // First copy: bits 0 to 5 are (8, 0) to (8, 5). Bits 6 and 7 skip the timing
                    // line to y = 7 and 8, bit 8 skips to (7, 8), and bits 9 to 14 run from x = 5
                    // down to 0.
                    x = i < 8 ? 8 : (i == 8 ? 7 : 14 - i);
                    y = i < 6 ? i : (i < 8 ? i + 1 : 8);
                }
                bits = (bits << 1) | (Dark(cell, x, y) ? 1 : 0);
            }
            return bits;
        }

        private static bool MaskBit(int mask, int x, int y)
        {
            // The eight mask conditions: a true result marks a module that masking inverted, and
            // mask 7 takes the default branch.
            switch (mask)
            {
                case 0: return (x + y) % 2 == 0;
                case 1: return y % 2 == 0;
                case 2: return x % 3 == 0;
                case 3: return (x + y) % 3 == 0;
                case 4: return (x / 3 + y / 2) % 2 == 0;
                case 5: return x * y % 2 + x * y % 3 == 0;
                case 6: return (x * y % 2 + x * y % 3) % 2 == 0;
                default: return ((x + y) % 2 + x * y % 3) % 2 == 0;
            }
        }

        // The 26 codewords of a version 1 symbol, unmasked, in the standard's placement order:
        // two-column strips from the right, alternately upward and downward, skipping column 6.
        private static byte[] ReadCodewords(MaskCell cell, int mask)
        {
            // Version 1 has 208 data modules outside its function patterns, exactly 26 bytes, so
            // bit never runs past the array.
            byte[] result = new byte[26];
            int bit = 0;
            for (int right = 20; right >= 1; right -= 2)
            {
                // Column 6 is the timing pattern, so the strips shift left to the pairs (5,4),
                // (3,2) and (1,0). After that, right drops to -1 and the loop ends.
                if (right == 6) right = 5;
                for (int vert = 0; vert < 21; vert++)
                {
                    for (int j = 0; j < 2; j++)
                    {
                        int x = right - j;
                        // Strips alternate direction: right = 20 gives (21 & 2) == 0 and reads
                        // upward from y = 20, and right = 18 reads downward. After the shift,
                        // right = 5 reads downward, following the upward strip at 8.
                        int y = ((right + 1) & 2) == 0 ? 20 - vert : vert;
                        // Skips the three finders with their separators and format areas, and the
                        // timing lines. Version 1 has no alignment pattern, so nothing else needs
                        // excluding.
                        bool function = (x < 9 && y < 9) || (x > 12 && y < 9) || (x < 9 && y > 12) || x == 6 || y == 6;
                        if (function) continue;
                        // XOR with the mask condition restores the unmasked bit, and bits fill
                        // each byte from its most significant end.
                        if (Dark(cell, x, y) ^ MaskBit(mask, x, y))
                        {
                            result[bit >> 3] |= (byte)(0x80 >> (bit & 7));
                        }
                        bit++;
                    }
                }
            }
            return result;
        }
    }
}
