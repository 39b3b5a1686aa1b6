// SKELETON: bodies to be written (area G)
using System;

namespace Alvovia.CxCommon.Qrcode
{
	/// <summary>
	///		QRコード出力クラス
	/// </summary>
	internal class QROut
	{
		public QROut() { throw new NotImplementedException(); }
		public int CheckData(ref QRStruct qr) { throw new NotImplementedException(); }
		public void DummyCalcSize(ref QRStruct qr, ref QRDrawStruct draw) { throw new NotImplementedException(); }
		public MaskCell GetDrawMaskCell(QRStruct qr) { throw new NotImplementedException(); }
	}
}
