// SKELETON: bodies to be written (area G)
using System;

namespace Alvovia.CxCommon.Qrcode
{
	/// <summary>
	///		QRバージョン情報クラス
	/// </summary>
	internal class QRVersionInfo
	{
		public QRVersionInfo(QRParam param) { throw new NotImplementedException(); }
		public int GetDataCapaInfo() { throw new NotImplementedException(); }
		public int GetDivideInfo() { throw new NotImplementedException(); }
		public int GetTotalCWInfo() { throw new NotImplementedException(); }
	}
}
