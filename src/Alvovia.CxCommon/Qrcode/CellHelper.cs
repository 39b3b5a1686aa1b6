/*
 * Builds the module grid of a QR symbol and picks its mask. SetPattern first clears the grids
 * through InitCell and lays out finder, timing, alignment and per-version blocks through MakeInst
 * and MakeMark. It then writes codeword bits: for Model1 in fixed 2x4 and 4x2 tiles, and for
 * Model2 by interleaving blocks with InterLeave and walking two-column strips. Two grids are
 * shared: m_Cell receives the drawn modules, and m_IntLevCell records which positions stay open
 * for data, which the WitCell calls close before placement. EstimatePattern must follow
 * SetPattern, since each trial mask runs AddMask, MakeMaskPattern and XORCell over that finished
 * grid.
 */
using System;

using Alvovia.CxCommon.Qrcode;
using Alvovia.CxCommon.Fed.Object;

namespace Alvovia.CxCommon.Qrcode
{
    /// <summary>
    /// Holds the collaborators passed to the constructor plus m_IntLev; every method draws into the
    /// same m_Cell and m_IntLevCell, so call order between them matters.
    /// </summary>
    internal class CellHelper
    {
        private const int CMAX           = 3808;
        private const int CVER_ALP       = 1;
        private const int CVER_VINFO     = 6;

        private const int INT_MIN        = (-2147483647 - 1);
        private const int DETAIL_PATTERN = 3;
        private const int CELL_PROHIBITION = 7;
        private const int BM_RATIO       = 10;
        private const int BM_PROHIBITION = 40;
        private const int BM_LONG1       = 3;
        private const int BM_BLOCK       = 3;
        private const int BND_LOW_LENGTH1 = 5;
        private const int BND_LOW_BLOCK = 2;

        private const int DEF_LENGTH5 = 12;
        private const int DEF_LENGTH7 = 12;
        private const int DEF_LENGTH8 = 6;

        private const int DEF_BLOCK_WBOX = 0;
        private const int DEF_BLOCK_BBOX = 12;

        private const int DEF_PROHIBITION = 18;
        private const int BLACKCELL = 1;
        private const int WHITECELL = 0;

        private Cell m_Cell;
        private IntLevCell m_IntLevCell;
        private MaskCell m_MaskCell;
        private QRParam m_Param;
        private CodeWord m_CodeWord;

        /// <summary>
        /// Filled by InterLeave and read in order by the Model2 placement walk, which stops after
        /// GetTotalCWInfo bytes; its size is fixed at CMAX whatever the version.
        /// </summary>
        private byte[] m_IntLev = new byte[CMAX];

        public CellHelper(QRParam param, Cell cell, IntLevCell intLevCell, MaskCell maskCell, CodeWord codeWord)
        {
            m_Cell = cell;
            m_IntLevCell = intLevCell;
            m_MaskCell = maskCell;
            m_Param = param;
            m_CodeWord = codeWord;
        }

        /// <summary>
        /// QR코드에 CELL패턴을 적용한다.
        /// </summary>
        public void SetPattern()
        {
            // Must run before MakeInst, which only adds marks and reservations on top of the
            // cleared grids; without it a previous symbol's modules would remain.
            InitCell(); //multi우선 초기화

            //기능패턴을 적용한다.
            MakeInst();

            // Model1 places codewords in fixed tiles driven by loop counters; Model2 follows an
            // interleaved byte stream along a walk that skips reserved positions. Any other model
            // value places no data.
            switch (m_Param.model)
            {
                case EmQRModel.Model1:
                    int iCW = 0;
                    int iPtX = m_Param.size - 1;
                    int iPtY = m_Param.size - 1;

                    while (iPtY > 8)
                    {
                        // The first group always takes a codeword; above row 12 every other 4-row
                        // group gets the filler 0xAA instead. For size 25 the groups start at rows
                        // 24, 20, 16, 12: row 20 gives (24-20)/4 = 1, odd, so a codeword; row 16
                        // gives 2, even, so filler; row 12 fails iPtY > 12.
                        if (iPtY != m_Param.size - 1 && iPtY > 12 && (((m_Param.size - 1 - iPtY) / 4) & 1) == 0)
                        {
                            SetVerPattern(0xAA, iPtX, iPtY);
                        }
                        else
                        {
                            SetVerPattern(m_CodeWord.Item(iCW++), iPtX, iPtY);
                        }
                        iPtY -= 4;
                    }
                    // Each vertical tile covers two columns, so the next strip starts two columns
                    // to the left.
                    iPtX -= 2;
                    iPtY = m_Param.size - 1;
                    while (iPtY > 8)
                    {
                        SetVerPattern(m_CodeWord.Item(iCW++), iPtX, iPtY);
                        iPtY -= 4;
                    }
                    iPtX -= 2;
                    iPtY = m_Param.size - 1;
                    while (iPtY > 8)
                    {
                        SetHozPattern(m_CodeWord.Item(iCW++), iPtX, iPtY);
                        iPtY -= 2;
                    }
                    // Horizontal tiles span four columns, so from here the column pointer moves by
                    // four.
                    iPtX -= 4;
                    while (iPtX > 8)
                    {
                        // The same alternating rule, counted by column from the right edge: above
                        // column 12, every other group of four columns gets the filler 0xF0 in the
                        // bottom row.
                        if (iPtX > 12 && (((m_Param.size - 1 - iPtX) / 4) & 1) == 0)
                        {
                            SetHozPattern(0xF0, iPtX, m_Param.size - 1);
                        }
                        else
                        {
                            SetHozPattern(m_CodeWord.Item(iCW++), iPtX, m_Param.size - 1);
                        }
                        // The tile just placed filled rows size-1 and size-2, so the inner walk
                        // starts at size-3 and climbs two rows per tile.
                        iPtY = m_Param.size - 3;
                        while (iPtY > 0)
                        {
                            // Index 6 holds the line MakeMark draws, so the walk steps one further
                            // up and the tile covers rows 5 and 4 instead of 6 and 5.
                            if (iPtY == 6)
                            {
                                iPtY--;
                            }
                            SetHozPattern(m_CodeWord.Item(iCW++), iPtX, iPtY);
                            iPtY -= 2;
                        }
                        iPtX -= 4;
                    }
                    while (iPtX > 0)
                    {
                        // Likewise column 6 is stepped over, so the strip pairs columns 5 and 4.
                        if (iPtX == 6)
                        {
                            iPtX--;
                        }
                        // These strips start at row size-9, the first row above the eight rows
                        // MakeMark reserves at the lower-left corner.
                        iPtY = m_Param.size - 1 - 8;
                        while (iPtY > 8)
                        {
                            SetVerPattern(m_CodeWord.Item(iCW++), iPtX, iPtY);
                            iPtY -= 4;
                        }
                        iPtX -= 2;
                    }
                    break;
                case EmQRModel.Model2:
                    // InterLeave must fill m_IntLev before the walk below reads it.
                    InterLeave();

                    iPtX = m_Param.size - 1;
                    iPtY = m_Param.size - 1;
                    // iUp alternates the step within a strip: -1 moves to the left column, and +1
                    // moves back right and advances one row by iScan (-1 up, +1 down). From the
                    // bottom-right corner of size 21 it tries (20,20), (19,20), (20,19), (19,19)
                    // and so on, skipping positions whose GetModuleCell reads WHITECELL.
                    int iUp = -1;
                    int iScan = -1;

                    QRVersionInfo q = new QRVersionInfo(m_Param);
                    int iLoopData = q.GetTotalCWInfo();
                    byte cData;
                    for (int nData = 0; nData < iLoopData; nData++)
                    {
                        cData = m_IntLev[nData];
                        for (int nBit = 0; nBit < 8; nBit++)
                        {
                            // Bits go most significant first; only 1 bits call BlockCell, and 0
                            // bits merely move the cursor.
                            if ((cData & 0x80) > 0)
                            {
                                m_Cell.BlockCell(iPtX, iPtY);
                            }

                            cData <<= 1;
                            do
                            {
                                iPtX += iUp;
                                if (iUp < 0)
                                {
                                    if (iPtX < 0)
                                    {
                                        // Stepping left past column 0 means every strip is used,
                                        // so the method returns even if codewords remain.
                                        return;
                                    }   
                                    iUp = 1;
                                }
                                else
                                {
                                    iPtY += iScan;
                                    // At the top the walk turns downward in the strip two columns
                                    // left; a right column of 6 becomes 5, so the pair steps over
                                    // the timing column CVER_VINFO.
                                    if (iPtY < 0)
                                    {
                                        iPtY = 0;
                                        iPtX -= 2;
                                        if (iPtX == CVER_VINFO)
                                        {
                                            iPtX = CVER_VINFO - 1;
                                        }
                                        iScan = 1;
                                    }
                                    else if (iPtY >= m_Param.size)
                                    {
                                        // At the bottom the walk turns upward again, two columns
                                        // left.
                                        iPtY = m_Param.size - 1;
                                        iPtX -= 2;
                                        iScan = -1;
                                    }
                                    iUp = -1;
                                }
                            }
                            while (m_IntLevCell.GetModuleCell(iPtX, iPtY) == WHITECELL);
                        }
                    }
                    break;
            }
        }

        /// <summary>
        /// cell을 추정한다.
        /// 주어진 QR코드의 최적 Mask패턴을 추정한다.
        /// </summary>
        public void EstimatePattern()
        {
            int iTtl = 0;
            int iMaskPattern = 0;
            int iScore;
            // Holds the three best trial masks as (index, score) rows, best first; INT_MIN lets
            // any real score displace an empty row.
            int[,] R = { { 0, INT_MIN }, { 0, INT_MIN }, { 0, INT_MIN } };
            int[] a = new int[8];

            // A mask fixed in m_Param (any value 0 or above) bypasses the search and is applied
            // directly.
            if ((int)m_Param.mask >= 0)
            {
                MakePattern((int)m_Param.mask);
                return;
            }

            iScore = INT_MIN;
            // Every score starts from this same base, so it cancels out when candidates are
            // compared; only the CheckBlock and CheckPattern penalties decide the order.
            iTtl = 20888;

            for (int i = 0; i < 8; i++)
            {
                //cell(=QR코드)에 Mask패턴을 적용한다.
                MakePattern(i);
                // First pass: a score from CheckBlock alone, weighted by BM_BLOCK, ranks all eight
                // masks.
                a[i] = iTtl - m_MaskCell.CheckBlock(m_Param) * BM_BLOCK;
                // Insertion keeps R sorted. The comparisons are strict, so on a tie the mask tried
                // first keeps its place. Scores 100, 120, 110 end up ordered 120, 110, 100.
                if (R[0, 1] < a[i])
                {
                    R[2, 0] = R[1, 0];
                    R[2, 1] = R[1, 1];
                    R[1, 0] = R[0, 0];
                    R[1, 1] = R[0, 1];
                    R[0, 0] = i;
                    R[0, 1] = a[i];
                }
                else if (R[1, 1] < a[i])
                {
                    R[2, 0] = R[1, 0];
                    R[2, 1] = R[1, 1];
                    R[1, 0] = i;
                    R[1, 1] = a[i];
                }
                else if (R[2, 1] < a[i])
                {
                    R[2, 0] = i;
                    R[2, 1] = a[i];
                }
            }

            // Only the top three also pay the CheckPattern penalty, each applied again first so
            // the check sees that mask on the grid.
            for (int i = 0; i < 3; i++)
            {
                MakePattern(R[i, 0]);
                R[i, 1] -= m_MaskCell.CheckPattern(m_Param);
            }

            for (int i = 0; i < 3; i++)
            {
                if (iScore < R[i, 1])
                {
                    iScore = R[i, 1];
                    iMaskPattern = R[i, 0];
                }
            }

            // The grid still holds the last candidate checked, so the winner is applied once more.
            MakePattern(iMaskPattern);
        }

        private void InitCell()
        {
            // bMask[n] has the low n bits set, for the trailing partial byte of each row.
            byte[] bMask = { 0x00, 0x01, 0x03, 0x07, 0x0F, 0x1F, 0x3F, 0x7F };

            //우선 전체를 흰색(WHITECELL)으로 초기화
            m_Cell.Clear();
            // After clearing, every row of m_IntLevCell is refilled as open, so later WitCell
            // calls can reserve single positions.
            m_IntLevCell.Clear();

            int iQrSize = m_Param.size;
            // Rows are packed eight modules to a byte. For size 21 that gives two 0xFF bytes plus
            // bMask[5] = 0x1F, 21 bits in all; when size is a multiple of 8 the extra byte is
            // 0x00.
            int nWords = iQrSize / 8;

            for (int nLoop1 = 0; nLoop1 < iQrSize; nLoop1++)
            {
                int nLoop2;

                for (nLoop2 = 0; nLoop2 < nWords; nLoop2++)
                {
                    m_IntLevCell.SetValue(0xFF, nLoop1, nLoop2);
                }
                m_IntLevCell.SetValue(bMask[iQrSize & 7], nLoop1, nLoop2);
            }
        }

        /// <summary>
        /// QR코드에 기능패턴(Function Pattern)을 넣는다.
        /// </summary>
        private void MakeInst()
        {
            // One entry per version, indexed by version - 1. Only its low 18 bits are written,
            // into the 6 by 3 blocks below, when version exceeds 6.
            long[] baseInfo =
            { 7973L, 8559L, 15946L, 17118L, 24059L, 25521L, 31892L, 34236L, 39577L, 42195L, 48118L, 51042L, 55367L,
              58893L, 63784L, 68472L, 70749L, 76311L, 79154L, 84390L, 87683L, 92361L, 96236L, 102084L, 102881L,
              110507L, 110734L, 117786L, 119615L, 126325L, 127568L, 133589L, 136944L, 141498L, 145311L, 150283L,
              152622L, 158308L, 161089L, 167017L };

            MakeMark(); //꼭지점 패턴을 만든다.

            int x;
            int y;
            int iQrSize = m_Param.size;
            switch (m_Param.model)
            {
                case EmQRModel.Model1:
                    // Model1 marks the bottom-right module and reserves the 2 by 2 corner.
                    m_Cell.BlockCell(iQrSize - 1, iQrSize - 1);
                    m_IntLevCell.WitCell(iQrSize - 1, iQrSize - 1);
                    m_IntLevCell.WitCell(iQrSize - 1, iQrSize - 2);
                    m_IntLevCell.WitCell(iQrSize - 2, iQrSize - 1);
                    m_IntLevCell.WitCell(iQrSize - 2, iQrSize - 2);

                    // Along the right column and bottom row, groups of four positions are reserved
                    // every eight, from size-9 while above 12; for size 33 that reserves 24..21
                    // and 16..13.
                    x = iQrSize - 9;
                    while (x > DEF_LENGTH7)
                    {
                        for (y = 0; y < 4; y++)
                        {
                            m_IntLevCell.WitCell(iQrSize - 1, x - y);
                            m_IntLevCell.WitCell(iQrSize - 2, x - y);
                            m_IntLevCell.WitCell(x - y, iQrSize - 1);
                            m_IntLevCell.WitCell(x - y, iQrSize - 2);
                        }
                        x -= 8;
                    }
                    break;

                case EmQRModel.Model2:
                    //양각형 유닛 format패턴 등을 구하기위해 적용.
                    if (m_Param.version > 1)
                    {
                        //alinement간격을 구하고
                        int idxAlign = (iQrSize - 14) / 28 + 1;                             //정렬패턴 갯수..
                        // Integer arithmetic throughout: for size 25, idxAlign = 1 and avBlock =
                        // ((22+1)/4+1)*2 = 12; for size 45, idxAlign = 2 and avBlock = 16.
                        int avBlock = (((iQrSize - idxAlign - 13) * 2 / idxAlign + 1) / 4 + 1) * 2; //정렬패턴 거리

                        //alignment pattern : 전자정보 타입코드의 구성요소
                        //양각형유닛 코드(Aligment Pattorn Code)
                        int iY = iQrSize - 7;
                        // Centres step back from size-7 by avBlock while at least 12, and each is
                        // passed as centre + 2, the far corner of its 5 by 5 box. For size 45 the
                        // centres are 38 and 22 on each axis, giving four boxes; size 25 gets one,
                        // centred at 18.
                        while (iY >= DEF_LENGTH7)
                        {
                            x = iQrSize - 7;
                            while (x >= DEF_LENGTH7)
                            {
                                if (iY != 5 && x != 5)
                                {
                                    MakeAlimentPattern(x + DETAIL_PATTERN - 1, iY + DETAIL_PATTERN - 1);
                                }
                                x -= avBlock;
                            }
                            iY -= avBlock;
                        }

                        // Adds the boxes centred on index 6 that the loop above stops short of,
                        // paired with each inner centre on both axes; for size 45 this adds
                        // centres (6,22) and (22,6).
                        x = iQrSize - 7 - avBlock;
                        while (x >= 7 + avBlock / 2)
                        {
                            MakeAlimentPattern(8, x + DETAIL_PATTERN - 1);
                            MakeAlimentPattern(x + DETAIL_PATTERN - 1, 8);
                            x -= avBlock;
                        }

                        // Above version 6, two mirrored 6 by 3 blocks beside the corner finders
                        // are reserved and take the table entry's bits, lowest first, with x
                        // varying fastest.
                        if (m_Param.version > 6)
                        {
                            long tf = baseInfo[m_Param.version - 1];
                            for (y = 0; y < DEF_LENGTH8; y++)
                            {
                                for (x = iQrSize - 11; x < (iQrSize - 8); x++)
                                {
                                    m_IntLevCell.WitCell(x, y);
                                    m_IntLevCell.WitCell(y, x);
                                    if ((tf & 1) > 0)
                                    {
                                        m_Cell.BlockCell(x, y);
                                        m_Cell.BlockCell(y, x);
                                    }
                                    tf >>= 1;
                                }
                            }
                        }
                    }
                    break;
            }
        }

        /// <summary>
        /// 세 개의 꼭지점 형식을 구성한다.
        /// </summary>
        private void MakeMark()
        {
            int i;
            int j;
            int iQrSize = m_Param.size;

            //꼭지점 양각패턴 3개.
            MakeDetectPattern(0, 0);
            MakeDetectPattern(0, iQrSize - 7);
            MakeDetectPattern(iQrSize - 7, 0);

            // Reserves each 8 by 8 corner around a finder: the 7 by 7 pattern plus a one-module
            // border.
            for (i = 0; i < 8; i++)
            {
                for (j = 0; j < 8; j++)
                {
                    m_IntLevCell.WitCell(i, j);
                    m_IntLevCell.WitCell(i, iQrSize - j - 1);
                    m_IntLevCell.WitCell(iQrSize - i - 1, j);
                }
            }

            // The lines on index 6 get a marked module at each even index from 8 to size-8, with
            // the odd ones left cleared; for size 21 that is 8, 10, 12.
            for (i = 8; i <= iQrSize - 8; i += 2)
            {
                m_Cell.BlockCell(i, 6);
                m_Cell.BlockCell(6, i);
            }
            // Reserves those lines so data never lands on them.
            for (i = 8; i < iQrSize - 8; i++)
            {
                m_IntLevCell.WitCell(i, 6);
                m_IntLevCell.WitCell(6, i);
            }

            // Reserves the strips on index 8 beside each finder, which AddMask later fills.
            for (i = 0; i < 8; i++)
            {
                m_IntLevCell.WitCell(i, 8);
                m_IntLevCell.WitCell(8, i);
                m_IntLevCell.WitCell(8, iQrSize - 1 - i);
                m_IntLevCell.WitCell(iQrSize - 1 - i, 8);
            }

            // A single fixed module at (8, size-8) is marked, and (8,8), which the loop above
            // leaves open, is reserved.
            m_Cell.BlockCell(8, iQrSize - 8);
            m_IntLevCell.WitCell(8, 8);
        }

        /// <summary>
        /// Marker 패턴을 만든다.
        /// </summary>
        private void MakeDetectPattern(int x, int y)
        {
            int i = 0;
            int tx = x;
            int ty;

            // Draws the 7 by 7 ring as top and bottom rows plus two side columns of six, the sides
            // reaching the bottom corners again, then a solid 3 by 3 centre at offset 2. Only
            // m_Cell is touched; MakeMark does the reserving.
            while (i < 7)
            {
                m_Cell.BlockCell(tx, y);
                i++;
                tx++;
            }

            i = 0;
            tx = x;
            ty = y + 6;
            while (i < 7)
            {
                m_Cell.BlockCell(tx, ty);
                i++;
                tx++;
            }

            i = 0;
            ty = y + 1;
            while (i < 6)
            {
                m_Cell.BlockCell(x, ty);
                i++;
                ty++;
            }

            i = 0;
            tx = x + 6;
            ty = y + 1;
            while (i < 6)
            {
                m_Cell.BlockCell(tx, ty);
                i++;
                ty++;
            }

            for (i = 0, tx = x + 2, ty = y + 2; i < 3; i++)
            {
                m_Cell.BlockCell(tx, ty);
                m_Cell.BlockCell(tx, ty + 1);
                m_Cell.BlockCell(tx, ty + 2);
                tx++;
            }
        }

        /// <summary>
        /// Alignment(양각형 유닛)
        /// </summary>
        private void MakeAlimentPattern(int x, int y)
        {
            int i;
            // (x, y) is the far corner of a 5 by 5 box: the loops mark its ring, (x-2, y-2) marks
            // the centre, and the last loop reserves all 25 positions so the data walk skips them.
            for (i = x - 4; i <= x; i++)
            {
                m_Cell.BlockCell(y, i);
                m_Cell.BlockCell(y - 4, i);
            }

            for (i = y - 3; i < y; i++)
            {
                m_Cell.BlockCell(i, x);
                m_Cell.BlockCell(i, x - 4);
            }

            m_Cell.BlockCell(x - 2, y - 2);

            for (i = x - 4; i <= x; i++)
            {
                for (int j = y - 4; j <= y; j++)
                {
                    m_IntLevCell.WitCell(i, j);
                }
            }
        }

        /// <summary>
        /// 기본 타입: 세로의 기능 패턴을 설정한다.
        /// </summary>
        private void SetVerPattern(byte c, int x, int y)
        {
            // Places the bits of c, highest first, in a 2-wide, 4-tall tile whose corner is (x,
            // y). Bit i goes to column x - i%2, row y - i/2, so the first two bits fill (x, y) and
            // (x-1, y).
            for (int i = 0; i < 8; i++)
            {
                if ((c & 0x80) > 0)
                {
                    m_Cell.BlockCell(x - i % 2, y - (i / 2));
                }
                c <<= 1;
            }
        }

        /// <summary>
        /// 기본 타입: 가로의 기능 패턴을 설정한다.
        /// </summary>
        private void SetHozPattern(byte c, int x, int y)
        {
            // Same as SetVerPattern, in a 4-wide, 2-tall tile: bit i goes to column x - i%4, row y
            // - i/4, so the first four bits fill row y from x leftwards.
            for (int i = 0; i < 8; i++)
            {
                if ((c & 0x80) > 0)
                {
                    m_Cell.BlockCell(x - i % 4, y - i / 4);
                }
                c <<= 1;
            }
        }

        /// <summary>
        /// Interleaving을 수행한다.
        /// </summary>
        private void InterLeave()
        {
            int p;
            byte c;
            int nData = 0;
            int x, y;

            QRVersionInfo r = new QRVersionInfo(m_Param);
            AfterDivInfo a = new AfterDivInfo(m_Param);

            int iCwDataCnt = a.DataLength;
            int iCwRsCnt = a.RsLength;
            int iCwGroup1 = a.Data1st;
            int iCwGroup2 = a.Data2nd;
            int iCwDataTtl = r.GetDataCapaInfo();
            int iLoop = r.GetDivideInfo();

            // Data codewords are read column-wise across blocks: position x of every block, then
            // x+1. Blocks past the first iCwGroup1 are one codeword longer, so the stride grows by
            // one there. With iCwDataCnt 15, iCwGroup1 2 and four blocks, x = 0 reads 0, 15, 30,
            // 46.
            p = 0;
            for (x = 0; x < iCwDataCnt; x++)
            {
                p = x;
                c = m_CodeWord.Item(p);
                for (y = 0; y < iLoop; y++)
                {
                    m_IntLev[nData++] = c;
                    p += iCwDataCnt + (y < iCwGroup1 ? 0 : 1);
                    c = m_CodeWord.Item(p);
                }
            }

            // The longer blocks' last codeword has no partner in the short blocks, so it is
            // appended after the column-wise pass; the first sits at iCwDataCnt * (iCwGroup1 + 1),
            // here 45, then 61.
            p = iCwDataCnt * (iCwGroup1 + 1);
            c = m_CodeWord.Item(p);

            for (y = 0; y < iCwGroup2; y++)
            {
                m_IntLev[nData++] = c;
                p += iCwDataCnt + 1;
                c = m_CodeWord.Item(p);
            }

            // Error-correction codewords start at the data total iCwDataTtl, and all blocks share
            // the length iCwRsCnt, so the stride is fixed.
            for (x = 0; x < iCwRsCnt; x++)
            {
                p = x + iCwDataTtl;
                c = m_CodeWord.Item(p);
                for (y = 0; y < iLoop; y++)
                {
                    m_IntLev[nData++] = c;
                    p += iCwRsCnt;
                    c = m_CodeWord.Item(p);
                }
            }
        }

        /// <summary>
        /// 생성한 cell에 적용될 Mask패턴 적용.
        /// AddMask(더하기)해서 XORCell, MakeMaskPattern()을 사용하면 됨.
        /// </summary>
        private void MakePattern(int iPattern)
        {
            AddMask(iPattern); //리셋(Reset)해서 선처리 한다.
            // The mask is built from m_IntLevCell, so it follows the reservation map laid down by
            // SetPattern.
            m_MaskCell.MakeMaskPattern(m_IntLevCell, iPattern);
            m_MaskCell.XORCell(m_Param, m_Cell);
        }

        public void AddMask(int pattern)
        {
            // Maps m_Param.level to the two bits placed above the three pattern bits.
            int[] iHdat = { 1, 0, 3, 2 };
            int[] nda = new int[4];
            int[] ndb;
            int size;
            int nHvInfo;
            int nFmInfo;
            int nFmSave;
            int i;
            ndb = nda;
            size = m_Param.size;

            if (pattern < 8)
            {
                // For an iHdat value of 1 and pattern 0, the input is 8.
                nFmInfo = (iHdat[(int)m_Param.level] << 3) | pattern;
                nHvInfo = nFmInfo << 5;
                // Divides the input, shifted up five and then five more through the loop, by
                // 0x537. Whenever bit 9 (octal 1000) is set before a shift, the XOR clears the bit
                // shifted into bit 10. For input 8 the steps give 0x200, 0x137, 0x26E, 0x1EB,
                // 0x3D6.
                for (i = 0; i < 5; i++)
                {
                    if (Convert.ToBoolean(nHvInfo & Convert.ToInt32("01000", 8)))
                    {
                        nHvInfo = ((nHvInfo << 1) ^ 0x537);
                    }
                    else
                    {
                        nHvInfo <<= 1;
                    }
                }

                // The five input bits sit above the ten remainder bits, giving 15 bits: for input
                // 8 that is 0x2000 ^ 0x3D6 = 0x23D6.
                nFmInfo = (nFmInfo << BM_RATIO) ^ nHvInfo;

                // The word is then XORed with a constant that depends on the model.
                switch (m_Param.model)
                {
                    case EmQRModel.Model1:
                        nFmInfo ^= 0x2825;
                        break;
                    case EmQRModel.Model2:
                        nFmInfo ^= 0x5412;
                        break;
                }
            }
            else
            {
                nFmInfo = ndb[(int)m_Param.level];
            }

            // Kept because the second copy is written from bit 0 again.
            nFmSave = nFmInfo;

            // First copy: bits 0..7 go along index 8 at positions 0..8, skipping 6 where the
            // timing line runs; bits 8..14 go on the other axis at 7..0, skipping 6. Both states
            // are written, so the bits of any earlier trial mask are overwritten.
            for (i = 0; i < 9; i++)
            {
                if (i != 6)
                {
                    if (Convert.ToBoolean((nFmInfo & 1)))
                    {
                        m_Cell.BlockCell(8, i);
                    }
                    else
                    {
                        m_Cell.WitCell(8, i);
                    }
                    nFmInfo >>= 1;
                }
            }

            for (i = 0; i < 8; i++)
            {
                if (i != 1)
                {
                    if (Convert.ToBoolean((nFmInfo & 1)))
                    {
                        m_Cell.BlockCell(7 - i, 8);
                    }
                    else
                    {
                        m_Cell.WitCell(7 - i, 8);
                    }
                    nFmInfo >>= 1;
                }
            }

            nFmInfo = nFmSave;

            // Second copy: bits 0..7 go from size-1 down to size-8 on one axis, then bits 8..14 at
            // size-7..size-1 on the other, beside the other two finders.
            for (i = 0; i < 8; i++)
            {
                if (Convert.ToBoolean((nFmInfo & 1)))
                {
                    m_Cell.BlockCell(m_Param.size - i - 1, 8);
                }
                else
                {
                    m_Cell.WitCell(m_Param.size - i - 1, 8);
                }
                nFmInfo >>= 1;
            }

            for (i = 0; i < 7; i++)
            {
                if (Convert.ToBoolean((nFmInfo & 1)))
                {
                    m_Cell.BlockCell(8, size - 7 + i);
                }
                else
                {
                    m_Cell.WitCell(8, size - 7 + i);
                }
                nFmInfo >>= 1;
            }
        }
    }
}
