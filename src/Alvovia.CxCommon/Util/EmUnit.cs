namespace Alvovia.CxCommon.Util
{

	/// <summary>
	/// 変換単位種別
	/// </summary>
	/// <remarks>
	/// 測定単位<BR>
	/// 注: この列挙型の順番を変更してはならない。
	/// </remarks>
	public enum EmUnit
	{
		/// <summary> 基本1/1000インチ </summary>
		Base = 1,

		/// <summary> 1ミリ </summary>
		Mm = 2,

		/// <summary> 100分の1ミリ </summary>
		Mm100 = 3,

		/// <summary> 1インチ </summary>
		Inch = 4,

		/// <summary> ポイント = 1/72 インチ </summary>
		Point = 5,

		/// <summary> トウィップ = 1/20 ポイント </summary>
		Twips = 6,

		/// <summary> ピッチ 10 chars/inch  </summary>
		Cpi = 7,

		/// <summary> ピッチ  6 lines/inch  </summary>
		Lpi = 8,

		/// <summary> 1/100 インチ </summary>
		Inch100	    = 9,

		/// <summary> 1/10  ミリ </summary>
		Mm10 = 10,

		/// <summary> 1/10  ポイント </summary>
		Point10	    = 11,

		/// <summary> ピッチ 10.0 chars/inch </summary>
		Cpi10 = 12,

		/// <summary> ピッチ  6.0 lines/inch </summary>
		Lpi10 = 13,

		/// <summary> 1/100 ポイント </summary>
		Point100    = 14,

		/// <summary>単位は pix です </summary>
		Pixel		= 15,

		/// <summary>単位変換を行わない</summary>
		None		= 16,

		/// <summary> 1/1000 トウィップ (内部単位。変換しない None と同じ値) </summary>
		Twip1000	= 16,

		/// <summary> 1/1000 mm     </summary>
		Mm1000      = 17,

		/// <summary> 1/10000 mm    </summary>
		Mm10000		= 18,

		/// <summary> 1/1000 インチ </summary>
		Inch1000    = 19,

		/// <summary> ピッチ 10.00 chars/inch </summary>
		Cpi100 = 20,

		/// <summary> ピッチ  6.00 lines/inch </summary>
		Lpi100 = 21,
	};
}
