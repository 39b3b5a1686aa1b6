/*
 * Holds a square grid of modules as a packed bit array. Each of the size rows takes (size + 7) / 8
 * bytes, and index[y] stores the byte offset of row y. Module methods address single bits by (x,
 * y), with bit 0 of each byte holding the leftmost module. GetValue and SetValue address whole
 * bytes by (row, byte column).
 */
using System;

namespace Alvovia.CxCommon.Qrcode
{
    internal class Cell
    {
        protected byte[] cell;

        protected int[] index;

        protected int col;

        protected int row;

        //------------------------------------
        // プロパティ-部
        //------------------------------------
        public int Col
        {
            get { return col; }
        }

        public int Row
        {
            get { return row; }
        }

        protected byte[] bitPos = new byte[] {0x01,0x02,0x04,0x08,0x10,0x20,0x40,0x80};

        //--------------------------
        // 関               数
        //--------------------------
        /// <summary>
        /// コンストラクタ
        /// </summary>
        public Cell(int size)
        {
            Init();
            CreateCell(size);
        }

        /// <summary>
        /// コンストラクタ
        /// </summary>
        public Cell()
        {
            Init();
        }

        /// <summary>
        /// デストラクタ
        /// </summary>
        ~Cell()
        {
            Delete();
        }

        protected void Init()
        {
            cell = null;
            index = null;
            col = 0;
            row = 0;
        }

        /// <summary>
        /// Replaces the grid with a fresh zeroed array of the same dimensions; index is kept.
        /// </summary>
        public void Clear()
        {
            if (cell != null) Array.Clear(cell, 0, cell.Length);
            cell = new byte[row * col];
        }

        private void Delete()
        {
            if (cell != null) Array.Clear(cell, 0, cell.Length);
            if (index != null) Array.Clear(index, 0, index.Length);
            Init();
        }

        /// <summary>
        /// For size 21, col is 3, cell has 63 bytes and index[2] is 6. A size of 0 leaves empty
        /// arrays, so everything is reset and false is returned.
        /// </summary>
        protected bool CreateCell(int size)
        {
            col = (size + 7) / 8;
            row = size;
            cell = new byte[row * col];
            index = new int[row];
            if ((index.Length == 0) || (cell.Length == 0))
            {
                Delete();
                return false;
            }

            for (int i = 0; i < row; i++)
            {
                index[i] = i * col;
            }

            return true;
        }

        /// <summary>
        /// Returns the masked byte rather than 0 or 1: for x = 10 the result is either 0 or 0x04,
        /// so callers test for nonzero.
        /// </summary>
        public virtual byte GetModuleCell(int x, int y)
        {
            return (byte)(cell[index[y] + (x / 8)] & bitPos[x & 0x07]);
        }

        public virtual void WitCell(int x, int y)
        {
            cell[index[y] + (x / 8)] &= (byte)(~bitPos[x & 0x07]);
        }

        public void BlockCell(int x, int y)
        {
            cell[index[y] + (x / 8)] |= bitPos[x & 0x07];
        }

        public void SetValue(byte value, int x, int y)
        {
            cell[y + index[x]] = value;
        }

        public byte GetValue(int x, int y)
        {
            return cell[y + index[x]];
        }

    }
}
