/*
 * Scores a masked QR module grid, reusing the packed bit layout of Cell. MakeMaskPattern fills
 * this grid with a mask table ANDed into another grid's bytes, and XORCell combines it byte by
 * byte with another grid. CheckBlock and CheckPattern compute penalty scores from the resulting
 * bits. These methods read the size from QRParam and rely on it matching the size the grid was
 * created with.
 */
using System;
using System.Runtime.InteropServices;

using Alvovia.CxCommon.Fed.Object;

namespace Alvovia.CxCommon.Qrcode
{
    internal class MaskCell : Cell
    {
        /// <summary>
        /// ランダム配置の誘導パターンをペナルティ 7 の判定基準から除外する。
        /// </summary>
        private const int DETAIL_PATTERN = 3;
        /// <summary>
        /// ランダム配置の黒、白モジュールの判定に
        /// このパターンを用いる。
        /// </summary>
        private const int CELL_PROHIBITION = 7;

        /// <summary>
        /// ペナルティ係数、禁則パターン3
        /// </summary>
        private const int BM_RATIO = 10;

        /// <summary>
        /// ペナルティ係数、禁則パターン1,2
        /// </summary>
        private const int BM_PROHIBITION = 40;

        /// <summary>
        /// ペナルティ係数、禁則パターン3
        /// </summary>
        private const int BM_LONG1 = 3;

        /// <summary>
        /// ペナルティ係数、禁則パターン
        /// </summary>
        private const int BM_BLOCK = 3;

        /// <summary>
        /// ブロック内に連続して同色がN以上ある場合の
        /// ペナルティ係数、作成されたQRのモジュール配置
        /// をペナルティ 1 の判定基準から除外する。
        /// </summary>
        private const int BND_LOW_LENGTH1 = 5;

        /// <summary>
        /// ブロックを判定するための係数で、
        /// ペナルティ1、２の計算に用いる。
        /// </summary>
        private const int BND_LOW_BLOCK = 2;

        private const int DEF_LENGTH5 = 12;

        private const int DEF_LENGTH7 = 12;

        private const int DEF_LENGTH8 = 6;

        private const int DEF_BLOCK_WBOX = 0;

        private const int DEF_BLOCK_BBOX = 12;

        private const int DEF_PROHIBITION = 18;

        private const int BLACKCELL = 1;

        private const int WHITECELL = 0;

        /// <summary>
        /// This is the largest grid size that the run buffers in CheckPattern are sized for.
        /// </summary>
        private const int MODULE_MAX = 177;

        /// <summary>
        /// マスクパターン0
        /// </summary>
        private byte[] MaskPattern0 = {0x55, 0xaa};

        /// <summary>
        /// マスクパターン1
        /// </summary>
        private byte MaskPattern1 = 0xFF;

        /// <summary>
        /// マスクパターン2
        /// </summary>
        private byte[] MaskPattern2 = {0x49, 0x92, 0x24};

        /// <summary>
        /// マスクパターン3
        /// </summary>
        private byte[,] MaskPattern3 = new byte[3,3]{{0x49,0x92,0x24},{0x24,0x49,0x92},{0x92,0x24,0x49}};

        /// <summary>
        /// マスクパターン4
        /// </summary>
        private byte[,] MaskPattern4 = new byte[4,3]{{0xc7,0x71,0x1c},{0xc7,0x71,0x1c},{0x38,0x8e,0xe3},{0x38,0x8e,0xe3}};

        /// <summary>
        /// マスクパターン5
        /// </summary>
        private byte[,] MaskPattern5 = new byte[6,3]{{0xff,0xff,0xff},{0x41,0x10,0x04},{0x49,0x92,0x24},{0x55,0x55,0x55},{0x49,0x92,0x24},{0x41,0x10,0x04}};

        /// <summary>
        /// マスクパターン6
        /// </summary>
        private byte[,] MaskPattern6 = new byte[6,3]{{0xff,0xff,0xff},{0xc7,0x71,0x1c},{0xdb,0xb6,0x6d},{0x55,0x55,0x55},{0x6d,0xdb,0xb6},{0x71,0x1c,0xc7}};

        /// <summary>
        /// マスクパターン7
        /// </summary>
        private byte[,] MaskPattern7 = new byte[6,3]{{0x55,0x55,0x55},{0x38,0x8e,0xE3},{0x71,0x1c,0xC7},{0xAA,0xAA,0xAA},{0xC7,0x71,0x1C},{0x8E,0xE3,0x38}};

        [StructLayout(LayoutKind.Sequential)]
        private struct LHWord
        {
            public byte low;

            public byte high;
        }

        /// <summary>
        /// Overlays two bytes on one short; on a little-endian machine, low is the low byte of
        /// word.
        /// </summary>
        [StructLayout(LayoutKind.Explicit)]
        private struct WordData
        {
            [FieldOffset(0)]
            public LHWord lhword;

            [FieldOffset(0)]
            public short word;
        }

        /// <summary>
        /// 　マスクパターン番号
        /// マスクパターンリファレンス　810
        /// </summary>
        private EmQRMask mask = EmQRMask.Mask1;

        /// <summary>
        /// コンストラクタ
        /// </summary>
        public MaskCell(int size, EmQRMask pattern)
        {
            Init();
            if ((pattern < EmQRMask.MaskAuto) || (pattern > EmQRMask.Mask7))
            {
                pattern = EmQRMask.MaskAuto;
            }
            mask = pattern;
            CreateCell(size);
        }

        /// <summary>
        /// Counts 2x2 squares of one color. For each pair of adjacent rows, the AND of the two
        /// rows' bytes marks modules dark in both rows, and the OR marks those light in both. Each
        /// adjacent bit pair is then tested for both bits set in the AND or both clear in the OR.
        /// Two bytes are joined into a 16-bit word so that mask 0x180 catches the pair straddling a
        /// byte boundary. The raw count is returned without weighting.
        /// </summary>
        public int CheckBlock(QRParam param)
        {
            int score;
            int size = param.size;
            WordData data = new WordData();
            WordData p = new WordData();
            byte[] bitm = {0x03,0x06,0x0c,0x18,0x30,0x60,0xc0};

            // Each row has size - 1 pairs to check: col full bytes of 8 pairs plus lit leftover
            // pairs. For size 21, col is 2 and lit is 4, giving 16 + 4 = 20.
            int col = (size - 1) >> 3;
            int lit = (size - 1) & 0x07; // &0x07 = %8

            score = 0;

            // ビット単位での比較
            for (int i = 0; i < (size - 1); i++)
            {
                // ブロック2x2検査で パターン 4 ペナルティ× 3
                for (int j = 0; j < col; j++)
                {
                    data.lhword.high = (byte)(GetValue(i, j + 1) & GetValue(i + 1, j + 1));
                    p.lhword.high = (byte)(GetValue(i, j + 1) | GetValue(i + 1, j + 1));
                    data.lhword.low = (byte)(GetValue(i, j) & GetValue(i + 1, j));
                    p.lhword.low = (byte)(GetValue(i, j) | GetValue(i + 1, j));
                    data.word = (short)((data.lhword.high << 8) + data.lhword.low);
                    p.word = (short)((p.lhword.high << 8) + p.lhword.low);

                    // The Int32 conversion and 0xffff mask treat the OR word as unsigned 16 bits.
                    // ORing with the complement of the pair mask equals that complement only when
                    // both bits of the pair are 0.
                    if (((data.word & 0x03) == 0x03) || (((System.Convert.ToInt32(p.word) & 0xffff) | 0xfffc) == 0xfffc)) score++;
                    if (((data.word & 0x06) == 0x06) || (((System.Convert.ToInt32(p.word) & 0xffff) | 0xfff9) == 0xfff9)) score++;
                    if (((data.word & 0x0c) == 0x0c) || (((System.Convert.ToInt32(p.word) & 0xffff) | 0xfff3) == 0xfff3)) score++;
                    if (((data.word & 0x18) == 0x18) || (((System.Convert.ToInt32(p.word) & 0xffff) | 0xffe7) == 0xffe7)) score++;
                    if (((data.word & 0x30) == 0x30) || (((System.Convert.ToInt32(p.word) & 0xffff) | 0xffcf) == 0xffcf)) score++;
                    if (((data.word & 0x60) == 0x60) || (((System.Convert.ToInt32(p.word) & 0xffff) | 0xff9f) == 0xff9f)) score++;
                    if (((data.word & 0xc0) == 0xc0) || (((System.Convert.ToInt32(p.word) & 0xffff) | 0xff3f) == 0xff3f)) score++;
                    if (((data.word & 0x180) == 0x180) || (((System.Convert.ToInt32(p.word) & 0xffff) | 0xfe7f) == 0xfe7f)) score++;
                }

                // size - 1が 8 で割り切れない時のビット単位での検査
                for (int j = 0; j < lit; j++)
                {
                    // Uses the high byte left from the last word, which is the byte just past the
                    // full ones, so the leftover pairs lie inside it.
                    if (((data.lhword.high & bitm[j]) == bitm[j]) || ((p.lhword.high | ~bitm[j]) == ~bitm[j])) score++;
                }
            }

            return score;
        }

        /// <summary>
        /// Adds three penalties: long same-colored runs along rows and columns, dark-light runs in
        /// a 1:1:3:1:1 ratio beside a wide light run, and how far the share of dark modules strays
        /// from half.
        /// </summary>
        public int CheckPattern(QRParam param)
        {
            int size = param.size;
            int[] lenHist = new int[MODULE_MAX + 1];
            int len, color, lineCount;
            int p, point, sqCOUNT;

            p = 0;
            point = 0;
            sqCOUNT = 0;

            len = (size - 5) / 3;
            for (int i = 0; i <= len; i++)
            {
                lenHist[i] = 0;
            }

            // bClr maps the current color to the masked value expected for it. It shares its array
            // with code, and the column scan overwrites bClr[1] and p2, so the row scan must run
            // first.
            byte[] code = new byte[2];
            code[1] = 1;
            byte[] bClr = code;
            byte p2 = 1;
            int XORv, bitCount;
            int pos = 0;
            // Holds the run lengths of one line. A line of size modules has at most size runs,
            // plus a leading zero entry and a trailing sentinel, so size must not exceed
            // MODULE_MAX.
            char[] stbuf = new char[MODULE_MAX + 2];

            // ------------------------------------------
            // 行単位、横の行密度、連数検査
            // ------------------------------------------
            for (int a = 0; a < size; a++)
            {
                // ブロックの幅を初期化
                pos = 0;
                lineCount = 0;
                bitCount = 0;
                color = 0;
                byte b = GetValue(a, pos++);
                stbuf[0] = '\0';
                // Even entries hold light runs and odd entries dark runs, so a line that starts
                // dark gets a zero-length light run at index 0.
                if ((b & p2) > 0)
                {
                    bitCount++;
                    color = 1;
                }
                // Visits bits 0 to size - 1 of the row, shifting b right and loading the next byte
                // after every 8 bits. The first pass compares bit 0 with its own color, so the
                // first run starts at 1.
                for (int i = 1; i <= size; i++)
                {
                    XORv = (b & p2) ^ bClr[color];
                    if (XORv == 0)
                    {
                        lineCount++;
                    }
                    else
                    {
                        // p sums the dark runs that end at a color change. The row's final run is
                        // stored below but not added, and the column scan never adds to p.
                        if (color > 0)
                        {
                            p += lineCount;
                        }
                        stbuf[bitCount++] = (char)lineCount;
                        lineCount = 1;
                        color ^= 1;
                    }
                    b >>= 1;
                    if ((i & 0x07) == 0)
                    {
                        b = GetValue(a, pos++);
                    }
                }
                stbuf[bitCount] = (char)lineCount;
                for (int i = 0; i <= bitCount; i++)
                {
                    if (stbuf[i] >= 5)
                    {
                        // A run of 5 costs 3, and each extra module adds 1, so a run of 8 adds 6.
                        point += 3 + (stbuf[i] - 5);
                        lenHist[(stbuf[i] - 5) / 3]++;
                    }
                }
                if (color > 0)
                {
                    bitCount++;
                }
                // Setting both ends to 0x7f makes the line edges count as long light runs for the
                // 1:1:3:1:1 test. When the line ends dark, bitCount is first moved past the last
                // dark run so the sentinel sits after it.
                stbuf[0] = (char)0x7f;
                stbuf[bitCount] = (char)0x7f;
                for (int i = 1; i <= bitCount - 5; i += 2)
                {
                    // A dark run at i followed by runs in the ratio 1:1:3:1:1, such as 2, 2, 6, 2,
                    // 2, counts when the light run before or after it is at least four times the
                    // unit, here 8 or more.
                    if (stbuf[i + 1] == stbuf[i] && stbuf[i + 2] == stbuf[i] * 3 && stbuf[i + 3] == stbuf[i] && stbuf[i + 4] == stbuf[i])
                    {
                        if (stbuf[i - 1] >= stbuf[i] * 4 || stbuf[i + 5] >= stbuf[i] * 4)
                        {
                            sqCOUNT++;
                        }
                    }
                }
            }

            // ------------------------------------------
            // 列単位、縦の行密度、連数検査
            // ------------------------------------------
            for (int Idx = 0; Idx < size; Idx++)
            {
                lineCount = 0;
                int col = Idx / 8;
                bitCount = 0;
                color = 0;
                stbuf[0] = '\0';
                p2 = bitPos[Idx & 0x07];
                bClr[1] = p2;
                if ((GetValue(0, col) & p2) > 0)
                {
                    bitCount++;
                    color = 1;
                }
                for (int a = 0; a < size; a++)
                {
                    if ((GetValue(a, col) & p2) == bClr[color])
                    {
                        lineCount++;
                    }
                    else
                    {
                        stbuf[bitCount++] = (char)lineCount;
                        lineCount = 1;
                        color ^= 1;
                    }
                }
                stbuf[bitCount] = (char)lineCount;
                for (int i = 0; i <= bitCount; i++)
                {
                    if (stbuf[i] >= 5)
                    {
                        point += 3 + (stbuf[i] - 5);
                        lenHist[(stbuf[i] - 5) / 3]++;
                    }
                }
                if (color > 0)
                {
                    bitCount++;
                }
                stbuf[0] = (char)0x7f;
                stbuf[bitCount] = (char)0x7f;
                for (int i = 1; i <= bitCount - 5; i += 2)
                {
                    if (stbuf[i + 1] == stbuf[i] && stbuf[i + 2] == stbuf[i] * 3 && stbuf[i + 3] == stbuf[i] && stbuf[i + 4] == stbuf[i])
                    {
                        if (stbuf[i - 1] >= stbuf[i] * 4 || stbuf[i + 5] >= stbuf[i] * 4)
                        {
                            sqCOUNT++;
                        }
                    }
                }
            }

            // ------------------------------------------
            // ブロック単位検査
            // ------------------------------------------
            point += BM_PROHIBITION * sqCOUNT;

            // ------------------------------------------
            // デューティ比(密度)　検査
            // ------------------------------------------
            int v2 = p / ((size * size) / 100);
            // v2 is the dark share as a percentage, penalized 10 per full 5-point step away from
            // 50. For size 21 the divisor is 441 / 100 = 4, and p = 220 gives 55, a step of 1 and
            // 10 points.
            int v3 = (v2 - 50) / 5;
            point += BM_RATIO * Math.Abs(v3);
            return point;
        }

        /// <summary>
        /// Rebuilds this grid as the source grid's bytes ANDed with the chosen mask table, indexed
        /// by row and byte column; the tables repeat every 3 bytes across. Pattern 1 fills only
        /// even rows and leaves odd rows zero from Clear. A pattern outside 0 to 7 leaves the whole
        /// grid zero. The source must have at least this grid's rows and byte columns.
        /// </summary>
        public void MakeMaskPattern(Cell cell, int iPattern)
        {
            if ((col == 0) || (row == 0)) return;
            if (cell == null) return;

            Clear();

            if (iPattern == 1)
            {
                for (int row = 0; row < this.row; row += 2)
                {
                    for (int col = 0; col < this.col; col++)
                    {
                        SetValue((byte)(MaskPattern1 & cell.GetValue(row, col)), row, col);
                    }
                }
            }
            else
            {
                for (int row = 0; row < this.row; row++)
                {
                    for (int col = 0; col < this.col; col++)
                    {
                        switch (iPattern)
                        {
                            case 0: SetValue((byte)(MaskPattern0[row & 1] & cell.GetValue(row, col)), row, col); break;
                            case 2: SetValue((byte)(MaskPattern2[col % 3] & cell.GetValue(row, col)), row, col); break;
                            case 3: SetValue((byte)(MaskPattern3[row % 3, col % 3] & cell.GetValue(row, col)), row, col); break;
                            case 4: SetValue((byte)(MaskPattern4[row & 3, col % 3] & cell.GetValue(row, col)), row, col); break;
                            case 5: SetValue((byte)(MaskPattern5[row % 6, col % 3] & cell.GetValue(row, col)), row, col); break;
                            case 6: SetValue((byte)(MaskPattern6[row % 6, col % 3] & cell.GetValue(row, col)), row, col); break;
                            case 7: SetValue((byte)(MaskPattern7[row % 6, col % 3] & cell.GetValue(row, col)), row, col); break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// XORs in place every byte of the first size rows and (size + 7) / 8 byte columns with the
        /// matching byte of cell1.
        /// </summary>
        public void XORCell(QRParam param, Cell cell1)
        {
            int size = param.size;
            int col = (size + 7) / 8;
            byte v1;
            byte newData;

            for (int i = 0; i < size; i++)
            {
                for (int j = 0; j < col; j++)
                {
                    v1 = GetValue(i, j);
                    byte v2 = cell1.GetValue(i, j);
                    newData = (byte)(v1 ^ v2);
                    SetValue(newData, i, j);
                }
            }
        }

        public override byte GetModuleCell(int x, int y)
        {
            return (byte)(cell[index[y] + (x >> 3)] & bitPos[x & 0x07]);
        }
    }
}
