using System;

using Alvovia.CxCommon.Fed.Object;

namespace Alvovia.CxCommon.Qrcode
{
	/// <summary>
	///		QRバージョン情報クラス
	/// </summary>
	/// <remarks>
	///		MODEL 2 の型番(1～40)と誤り訂正レベルごとの総コード語数、データコード語数、
	///		RSブロック数を JIS X 0510 (ISO/IEC 18004) の表から求めます。
	///		型番、レベルが範囲外の場合はどの値も 0 を返します。
	/// </remarks>
	internal class QRVersionInfo
	{
		/// <summary> 型番の最大値 </summary>
		public const int VERSION_MAX = 40;

		/// <summary> ブロックあたりの誤り訂正コード語数 [レベル L,M,Q,H , 型番] </summary>
		private static readonly byte[,] ECC_PER_BLOCK = {
			{0,  7, 10, 15, 20, 26, 18, 20, 24, 30, 18, 20, 24, 26, 30, 22, 24, 28, 30, 28, 28, 28, 28, 30, 30, 26, 28, 30, 30, 30, 30, 30, 30, 30, 30, 30, 30, 30, 30, 30, 30},
			{0, 10, 16, 26, 18, 24, 16, 18, 22, 22, 26, 30, 22, 22, 24, 24, 28, 28, 26, 26, 26, 26, 28, 28, 28, 28, 28, 28, 28, 28, 28, 28, 28, 28, 28, 28, 28, 28, 28, 28, 28},
			{0, 13, 22, 18, 26, 18, 24, 18, 22, 20, 24, 28, 26, 24, 20, 30, 24, 28, 28, 26, 30, 28, 30, 30, 30, 30, 28, 30, 30, 30, 30, 30, 30, 30, 30, 30, 30, 30, 30, 30, 30},
			{0, 17, 28, 22, 16, 22, 28, 26, 26, 24, 28, 24, 28, 22, 24, 24, 30, 28, 28, 26, 28, 30, 24, 30, 30, 30, 30, 30, 30, 30, 30, 30, 30, 30, 30, 30, 30, 30, 30, 30, 30}
		};

		/// <summary> RSブロック数 [レベル L,M,Q,H , 型番] </summary>
		private static readonly byte[,] BLOCK_COUNT = {
			{0, 1, 1, 1, 1, 1, 2, 2, 2, 2, 4, 4, 4, 4, 4, 6, 6, 6, 6, 7, 8, 8, 9, 9, 10, 12, 12, 12, 13, 14, 15, 16, 17, 18, 19, 19, 20, 21, 22, 24, 25},
			{0, 1, 1, 1, 2, 2, 4, 4, 4, 5, 5, 5, 8, 9, 9, 10, 10, 11, 13, 14, 16, 17, 17, 18, 20, 21, 23, 25, 26, 28, 29, 31, 33, 35, 37, 38, 40, 43, 45, 47, 49},
			{0, 1, 1, 2, 2, 4, 4, 6, 6, 8, 8, 8, 10, 12, 16, 12, 17, 16, 18, 21, 20, 23, 23, 25, 27, 29, 34, 34, 35, 38, 40, 43, 45, 48, 51, 53, 56, 59, 62, 65, 68},
			{0, 1, 1, 2, 4, 4, 4, 5, 6, 8, 8, 11, 11, 16, 16, 18, 16, 19, 21, 25, 25, 25, 34, 30, 32, 35, 37, 40, 42, 45, 48, 51, 54, 57, 60, 63, 66, 70, 74, 77, 81}
		};

		private int version;
		private int level;

		/// <summary>
		///		コンストラクタ
		/// </summary>
		public QRVersionInfo(QRParam param)
		{
			version = param.version;
			level = (int)param.level;
			// Only MODEL 2 has these tables; any other model reads as version 0.
			if (param.model != EmQRModel.Model2 || version < 1 || version > VERSION_MAX
				|| level < (int)EmEccLevel.LevelL || level > (int)EmEccLevel.LevelH)
			{
				version = 0;
			}
		}

		/// <summary>
		///		データコード語数
		/// </summary>
		public int GetDataCapaInfo()
		{
			if (version == 0) return 0;
			return GetTotalCWInfo() - ECC_PER_BLOCK[level, version] * BLOCK_COUNT[level, version];
		}

		/// <summary>
		///		RSブロック数
		/// </summary>
		public int GetDivideInfo()
		{
			if (version == 0) return 0;
			return BLOCK_COUNT[level, version];
		}

		/// <summary>
		///		総コード語数
		/// </summary>
		public int GetTotalCWInfo()
		{
			if (version == 0) return 0;
			// Modules left for data once the finder, separator, timing, format, alignment and
			// version patterns are taken out; e.g. version 1 gives 208 modules, 26 codewords.
			int modules = (16 * version + 128) * version + 64;
			if (version >= 2)
			{
				int align = version / 7 + 2;
				modules -= (25 * align - 10) * align - 55;
				if (version >= 7)
				{
					modules -= 36;
				}
			}
			return modules / 8;
		}
	}
}
