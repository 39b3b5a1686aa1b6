using System;
using System.IO;

namespace Alvovia.CxCommon.Util.Huffman
{
#if false // Another version of TY_WORK.cs (the tables alone, without its constants and read state), which is the one built; this one stays out of the build.
    internal struct TY_WORK
    {
        public int[] left;
        public int[] right;
    }
#endif

    abstract class HuffmanBase
    {
        protected TY_WORK pwk;
        protected StreamReader inFileReader;
        protected StreamWriter outFileWriter;
        int readIndex = 0;
        int maxIndex = 0;
        private byte[] byteData = new byte[50000];

        #region 생성자

        public HuffmanBase()
        {
            // 511 entries fit the internal nodes of a tree over at most 256 byte symbols, with
            // room to spare.
            pwk.left = new int[511];
            pwk.right = new int[511];
        }

        #endregion

        #region Protected Method

        /// <summary>
        /// Keeps the low n bits of x. For n=3 and x=0x2D the mask is 7 and the result is 5.
        /// </summary>
        protected int rightbits(int n, int x)
        {
            return (x & ((1 << n) - 1));
        }

        /// <summary>
        /// 읽기(버퍼 방식)
        /// (주의) close안됨 - 조심.
        /// </summary>
        protected int getc(StreamReader fileReader)
        {
            // Any read failure ends the stream the same way as end of file, returning -1, so
            // callers cannot tell an error from normal completion.
            try
            {
                // Once every byte of the current block has been returned, the index is reset so
                // the next call refills the buffer from the stream.
                if (readIndex == maxIndex)
                {
                    readIndex = 0;
                }

                if (readIndex == 0)
                {
                    // This reads BaseStream directly, so the reader's own character decoding and
                    // buffering are bypassed and the bytes come back raw.
                    maxIndex = fileReader.BaseStream.Read(byteData, 0, byteData.Length);
                    if (maxIndex == 0)
                    {
                        return -1;
                    }
                }

                // The buffer holds bytes, so the result is always in 0..255 and can never collide
                // with the -1 end marker.
                return Convert.ToInt32(byteData[readIndex++]);
            }
            catch
            {
                return -1;
            }
        }

        #endregion


        protected void StartHuffman(string outFileName, string inFileName)
        {
            inFileReader = new StreamReader(inFileName);
            outFileWriter = new StreamWriter(outFileName);
        }

        protected void EndHuffman()
        {
            if (inFileReader != null)
            {
                inFileReader.Close();
            }

            if (outFileWriter != null)
            {
                outFileWriter.Close();
            }
        }
    }
}
