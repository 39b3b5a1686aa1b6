// SKELETON: bodies to be written (area G)
using System;

namespace Alvovia.CxCommon.Qrcode
{
	/// <summary>
	///		コード語クラス
	/// </summary>
	internal class CodeWord
	{
		public byte Item(int index) { throw new NotImplementedException(); }
	}
}
