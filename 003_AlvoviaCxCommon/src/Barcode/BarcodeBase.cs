// SKELETON: bodies to be written (area H)
using System;

namespace Alvovia.CxCommon.Barcode
{
	/// <summary>
	///		バーコード基底クラス
	/// </summary>
	internal abstract class BarcodeBase
	{
		internal abstract long GetBarcode(ref BarInfo info, bool mode);
		protected char makeM10(char[] text) { throw new NotImplementedException(); }
		protected WorkStruct GetBarBasicAdjust(BarInfo info) { throw new NotImplementedException(); }
		protected long mmtopx(double mm, int dpi) { throw new NotImplementedException(); }
		protected int PixelToBase(long pixel, int dpi) { throw new NotImplementedException(); }
		protected void SetBarSize(ref long x, ref long y, ref long length, ref long height, BarInfo info) { throw new NotImplementedException(); }
		protected void SetBarRect(ref BarInfo info, long barNo, long x, long y, long height, long width) { throw new NotImplementedException(); }
	}
}
