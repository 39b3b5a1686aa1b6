// SKELETON: bodies to be written (area A)
using System;

namespace Alvovia.CxCommon.Fed.Object
{
	/// <summary>
	///		バーコードフィールドクラス
	/// </summary>
	public class CxBarcodeField : CxBarcode
	{
		public CxBarcodeField() { throw new NotImplementedException(); }
	}
}
