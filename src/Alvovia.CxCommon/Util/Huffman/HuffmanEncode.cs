/*
 * Compresses a file with a Huffman code in two passes over the input. The first pass counts each
 * byte value. Then MakeTree builds the tree, WriteTree stores it, MakeCode derives each
 * character's bit string, and the input is rewound and re-read to emit those codes. PutBit packs
 * all output bits into bytes, first bit highest.
 */
using System.Collections.Generic;

namespace Alvovia.CxCommon.Util.Huffman
{
	/// <summary>
	/// ハフマン符号によるファイルの圧縮クラス
	/// </summary>
	/// <remarks>
	/// 出力: 符号の木 (節は 1 の後に左・右の部分木、葉は 0 の後に 8ビットの文字) に続けて各文字の
	/// 符号 (根から葉へ、左 0・右 1) を上位ビットから詰め、最後のバイトの残りは 0 です。元のサイズは
	/// 出力しないので、呼出し元が保存して HuffmanDecode に渡します。
	/// </remarks>
	internal class HuffmanEncode : HuffmanBase
	{
		/// <summary>
		/// Sized for every character plus up to CHARACTER_COUNT - 1 merged nodes.
		/// </summary>
		private int[] freq = new int[2 * TY_WORK.CHARACTER_COUNT - 1];	// 文字・節の出現数
		private bool[][] codes = new bool[TY_WORK.CHARACTER_COUNT][];		// 文字の符号
		private int putBuffer;		// 出力待ちのビット
		private int putCount;		// 出力待ちのビット数

		public HuffmanEncode()
		{
		}

		/// <summary>
		/// ファイルを圧縮する
		/// </summary>
		/// <param name="outFileName">圧縮したファイル</param>
		/// <param name="inFileName">圧縮するファイル</param>
		/// <returns>圧縮する前のサイズ</returns>
		public int encode(string outFileName, string inFileName)
		{
			StartHuffman(outFileName, inFileName);
			try
			{
				int size = 0;
				int c;
				while ((c = getc(inFileReader)) != -1)
				{
					freq[c]++;
					size++;
				}
				if (size > 0)
				{
					int root = MakeTree();
					WriteTree(root);
					MakeCode(root, new List<bool>());
					// Rewinding is required because the counting pass consumed the input.
					inFileReader.BaseStream.Position = 0;
					while ((c = getc(inFileReader)) != -1)
					{
						foreach (bool bit in codes[c])
						{
							PutBit(bit);
						}
					}
					// Pads the last byte with zero bits; the decoder stops by size, so these are
					// never read as codes.
					while (putCount != 0)
					{
						PutBit(false);
					}
				}
				return size;
			}
			finally
			{
				EndHuffman();
			}
		}

		/// <summary>
		/// 出現数の少ない2つを順にまとめて木を作り、根を返す (文字が1種類なら根は葉)
		/// </summary>
		private int MakeTree()
		{
			List<int> nodes = new List<int>();
			for (int i = 0; i < TY_WORK.CHARACTER_COUNT; i++)
			{
				if (freq[i] > 0)
				{
					nodes.Add(i);
				}
			}
			int avail = TY_WORK.CHARACTER_COUNT;
			while (nodes.Count > 1)
			{
				// Of equal counts, the earlier node in the list is taken first, and the first
				// taken goes left. Example: A=5, B=2, C=1 first join C and B into a node of 3,
				// then join that node with A, giving codes C 00, B 01 and A 1.
				int a = TakeSmallest(nodes);
				int b = TakeSmallest(nodes);
				pwk.left[avail] = a;
				pwk.right[avail] = b;
				freq[avail] = freq[a] + freq[b];
				nodes.Add(avail++);
			}
			return nodes[0];
		}

		private int TakeSmallest(List<int> nodes)
		{
			int index = 0;
			for (int i = 1; i < nodes.Count; i++)
			{
				if (freq[nodes[i]] < freq[nodes[index]])
				{
					index = i;
				}
			}
			int node = nodes[index];
			nodes.RemoveAt(index);
			return node;
		}

		private void WriteTree(int node)
		{
			if (node < TY_WORK.CHARACTER_COUNT)
			{
				PutBit(false);
				for (int i = TY_WORK.CHARBITS - 1; i >= 0; i--)
				{
					PutBit(rightbits(1, node >> i) != 0);
				}
				return;
			}
			PutBit(true);
			WriteTree(pwk.left[node]);
			WriteTree(pwk.right[node]);
		}

		private void MakeCode(int node, List<bool> path)
		{
			if (node < TY_WORK.CHARACTER_COUNT)
			{
				codes[node] = path.ToArray();
				return;
			}
			// One shared path list is used: push 0 for the left subtree, change it to 1 for the
			// right, then pop, so path always holds the bits down to the current depth.
			path.Add(false);
			MakeCode(pwk.left[node], path);
			path[path.Count - 1] = true;
			MakeCode(pwk.right[node], path);
			path.RemoveAt(path.Count - 1);
		}

		private void PutBit(bool bit)
		{
			putBuffer = (putBuffer << 1) | (bit ? 1 : 0);
			if (++putCount == TY_WORK.CHARBITS)
			{
				outFileWriter.BaseStream.WriteByte((byte)putBuffer);
				putBuffer = 0;
				putCount = 0;
			}
		}
	}
}
