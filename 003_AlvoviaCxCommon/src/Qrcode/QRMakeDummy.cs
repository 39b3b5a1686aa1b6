// SKELETON: bodies to be written (area G)
using System;
using Alvovia.CxCommon.Fed.Object;

namespace Alvovia.CxCommon.Qrcode
{
	/// <summary>
	///		ダミーQR作成クラス
	/// </summary>
	internal class QRMakeDummy
	{
		public QRMakeDummy() { throw new NotImplementedException(); }
		public void Make(EmDummyType type, int length) { throw new NotImplementedException(); }
		public byte[] Data { get { throw new NotImplementedException(); } }
		public byte[,] DummyPattern { get { throw new NotImplementedException(); } }
		public QRDrawStruct CreatQRDrawStruct(CxQR qr) { throw new NotImplementedException(); }
	}
}
