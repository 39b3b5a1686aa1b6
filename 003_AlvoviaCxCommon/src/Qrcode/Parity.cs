// SKELETON: bodies to be written (area G)
using System;

namespace Alvovia.CxCommon.Qrcode
{
	/// <summary>
	///		パリティクラス
	/// </summary>
	internal class Parity
	{
		public Parity(byte[] data, int length) { throw new NotImplementedException(); }
		public byte ParityData { get { throw new NotImplementedException(); } }
	}
}
