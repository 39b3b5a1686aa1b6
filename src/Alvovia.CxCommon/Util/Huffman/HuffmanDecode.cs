/*
 * Expands a file written by HuffmanEncode. It rebuilds the code tree from the header bits, then
 * walks that tree from the root, one bit at a time, for each output byte. The caller must pass the
 * original size, because the stream ends in padding bits that would otherwise decode as extra
 * characters.
 */
using System.IO;

namespace Alvovia.CxCommon.Util.Huffman
{
	/// <summary>
	/// HuffmanEncode で圧縮したファイルを展開するクラス
	/// </summary>
	internal class HuffmanDecode : HuffmanBase
	{
		public HuffmanDecode()
		{
		}

		/// <summary>
		/// ファイルを展開する
		/// </summary>
		/// <param name="outFileName">展開したファイル</param>
		/// <param name="inFileName">圧縮されたファイル</param>
		/// <param name="size">圧縮する前のサイズ (HuffmanEncode.encode の戻り値)</param>
		/// <returns>展開したサイズ</returns>
		public int decode(string outFileName, string inFileName, int size)
		{
			StartHuffman(outFileName, inFileName);
			try
			{
				pwk.avail = 0;
				pwk.getcount = 0;
				if (size > 0)
				{
					// Internal nodes are numbered from CHARACTER_COUNT upward, as in the encoder,
					// so any value below it is a character.
					int node = TY_WORK.CHARACTER_COUNT;
					int root = ReadTree(ref node);
					for (; pwk.getcount < size; pwk.getcount++)
					{
						int j = root;
						// When the tree is a single leaf, this loop never runs and no bits are
						// read, matching the encoder, which writes no code bits in that case.
						while (j >= TY_WORK.CHARACTER_COUNT)
						{
							j = GetBit() ? pwk.right[j] : pwk.left[j];
						}
						outFileWriter.BaseStream.WriteByte((byte)j);
					}
				}
				return pwk.getcount;
			}
			finally
			{
				EndHuffman();
			}
		}

		private int ReadTree(ref int node)
		{
			if (!GetBit())
			{
				int c = 0;
				for (int i = 0; i < TY_WORK.CHARBITS; i++)
				{
					c = (c << 1) | (GetBit() ? 1 : 0);
				}
				return c;
			}
			int index = node++;
			if (index >= pwk.left.Length)
			{
				throw new InvalidDataException("invalid Huffman tree");
			}
			pwk.left[index] = ReadTree(ref node);
			pwk.right[index] = ReadTree(ref node);
			return index;
		}

		private bool GetBit()
		{
			if (pwk.avail == 0)
			{
				pwk.bitbuf = getc(inFileReader);
				if (pwk.bitbuf < 0)
				{
					throw new EndOfStreamException();
				}
				pwk.avail = TY_WORK.CHARBITS;
			}
			pwk.avail--;
			return rightbits(1, pwk.bitbuf >> pwk.avail) != 0;
		}
	}
}
