// SKELETON: bodies to be written (area D)
using System;

namespace Alvovia.CxCommon.PdfFile.Lib
{
	/// <summary>
	///		暗号化辞書クラス
	/// </summary>
	internal class CryptoInfo : PdfObject
	{
		public CryptoInfo(PdfControl control) : base(control) { throw new NotImplementedException(); }
		public override EmPdfError Write() { throw new NotImplementedException(); }
		public void SetOwnerPassword(string pw) { throw new NotImplementedException(); }
		public void SetUserPassword(string pw) { throw new NotImplementedException(); }
		public string GetOwnerPassword() { throw new NotImplementedException(); }
		public void SetCryptoType(EmPdfCrypto type) { throw new NotImplementedException(); }
		public void SetAccessAuthority(int access) { throw new NotImplementedException(); }
		public void SetDigest(byte[] fileId) { throw new NotImplementedException(); }
		public byte[] CreateCryptoKey() { throw new NotImplementedException(); }
	}
}
