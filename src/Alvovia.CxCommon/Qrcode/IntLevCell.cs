using System;

namespace Alvovia.CxCommon.Qrcode
{
	/// <summary>
	///		インターリーブレベルセルクラス
	/// </summary>
	/// <remarks>
	///		CellHelper がデータを置けるモジュールを 1、機能パターンなどの予約モジュールを 0 で表します。
	/// </remarks>
	internal class IntLevCell : Cell
	{
		/// <summary>
		///		コンストラクタ
		/// </summary>
		public IntLevCell(int size)
			: base(size)
		{
		}
	}
}
