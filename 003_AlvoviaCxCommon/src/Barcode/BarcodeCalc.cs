// SKELETON: bodies to be written (area H)
using System;

namespace Alvovia.CxCommon.Barcode
{
	/// <summary>
	///		バーコード計算クラス
	/// </summary>
	internal static class BarcodeCalc
	{
		public static long GetBarCount(ref BarInfo info, bool mode) { throw new NotImplementedException(); }
		public static void GetBarRects(ref BarInfo info, bool mode) { throw new NotImplementedException(); }
	}
}
