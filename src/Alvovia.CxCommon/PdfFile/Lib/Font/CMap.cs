namespace Alvovia.CxCommon.PdfFile.Lib.Font
{
	/// <summary>
	/// PDFFONTオブジェクト
	/// </summary>
	abstract class CMap
	{
		// コンストラクター
		public CMap()
		{
		}

		/// <summary>
		/// Register 取得 (現在は、Adobe固定)
		/// </summary>
		public virtual string GetRegistry() { return "Adobe"; }

		/// <summary>
		/// Ordering 取得 (現在は、Japan1 固定)
		/// </summary>
		public virtual string GetOrdering() { return "Japan1"; }

		/// <summary>
		/// Supplement 取得 (現在は、2 固定)
		/// </summary>
		public virtual string GetSupplement() { return "2"; }

		/// <summary>
		/// 名称取得
		/// </summary>
		public abstract string GetName();

		/// <summary>
		/// CID取得
		/// </summary>
		public abstract uint GetCID(int c);

		/// <summary>
		/// デフォルトフォント？
		/// </summary>
		public virtual bool IsDefaultFont()	{ return false; }

		/// <summary>
		/// CID取得
		/// </summary>
		/// <param name="data">CIDマップデータ</param>
		/// <param name="dataLength">CIDマップデータ配列長</param>
		/// <param name="key">検索キー</param>
		/// <returns>CIDコード</returns>
		public static uint GetCID( MapData[] data, int dataLength, uint key )
		{
			// Binary search over code ranges, so data must be sorted by first and the ranges must
			// not overlap. Returns 0 when the key falls in no range or dataLength is 0. For
			// example, a range with first 0x20, last 0x7E and cid 1 maps key 0x41 to 1+0x21=34.
			uint cid = 0;

			int ini = 0;
			int end = dataLength - 1;
			while ( ini <= end )
			{
				int nMid = (ini + end) >> 1;
				if ( data[nMid].first <= key && data[nMid].last >= key )
				{
					cid = data[nMid].cid + ( key - data[nMid].first );
					break;
				}
				else if ( data[nMid].first < key )
				{
					ini = nMid + 1;
				}
				else
				{
					end = nMid - 1;
				}
			}

			return cid;
		}
	}
}
