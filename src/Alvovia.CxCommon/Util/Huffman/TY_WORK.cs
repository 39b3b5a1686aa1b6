using System.IO;

namespace Alvovia.CxCommon.Util.Huffman
{
	/// <summary>
	/// ハフマン用情報格納構造体
	/// </summary>
	internal struct TY_WORK
	{
		// constant definition
		public const int CHARACTER_COUNT = 256;         // 印刷可能文字数
		/// <summary>
		/// Bits per byte, so CHARACTER_COUNT equals two to the power CHARBITS.
		/// </summary>
		public const int CHARBITS = 8;

		public StreamReader inFileReader;						// 圧縮データ格納ファイル
		public int getcount;                            // 読み込んだ語数
		/// <summary>
		/// Bits held in bitbuf that are not yet consumed.
		/// </summary>
		public int avail;                               // 語の単位で読み込んだデータ
		public int bitbuf;                              // ビット単位で読み込んだデータ
		/// <summary>
		/// Paired child tables indexed by tree node.
		/// </summary>
		public int[] left;                              // 子ノード格納用
		public int[] right;                             // 孫ノード格納用
	}
}
