// SKELETON: bodies to be written (area G)
using System;

namespace Alvovia.CxCommon.Qrcode
{
	/// <summary>
	///		インターリーブレベルセルクラス
	/// </summary>
	internal class IntLevCell : Cell
	{
		public IntLevCell(int size) { throw new NotImplementedException(); }
	}
}
