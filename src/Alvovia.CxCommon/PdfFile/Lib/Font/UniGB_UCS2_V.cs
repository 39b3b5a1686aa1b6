using Alvovia.CxCommon.PdfFile.Lib.Font;

namespace Alvovia.CxCommon.PdfFile.Lib.Font
{
	/// <summary>
	/// UniGB-UCS2-V-Identity
	/// </summary>
	class UniGB_UCS2_V : CMap
	{
		/// <summary>
		/// コンストラクタ
		/// </summary>

		public UniGB_UCS2_V()
		{
		}

		/// <summary>
		/// 名前を取得する
		/// </summary>
		/// <returns>名前</returns>
		
		public override string GetName()
		{
			return "UniGB-UCS2-V";
		}

		/// <summary>
		/// Ordering属性を取得する
		/// </summary>
		/// <returns>Ordering属性</returns>
		
		public override string GetOrdering()
		{
			return "GB1";
		}

		/// <summary>
		/// Supplement属性を取得する
		/// </summary>
		/// <returns>Supplement属性</returns>

		public override string GetSupplement()
		{
			return "4";
		}

		/// <summary>
		/// CIDを取得する
		/// </summary>
		/// <param name="c">文字</param>
		/// <returns>CID</returns>

		public override uint GetCID(int c)
		{
			// Control characters 0x00–0x1F all map to CID 1 before the table lookup.
			if(0x0000 <= c && 0x001f >= c)
			{
				return (uint)1;
			}

			// The table holds a single entry, so nearly every other code returns whatever
			// CMap.GetCID gives for a miss.
			return CMap.GetCID(data, data.Length, (uint)c);
		}

		/// <summary>
		/// マップデータ
		/// </summary>

		public static MapData[] data =
		{
			new MapData(0x0000U, 0x0000U, 0)
		};
	}
}
