using System;

namespace Alvovia.CxCommon.Fed.Object
{
	/// <summary>
	///		バーコードフィールドクラス
	/// </summary>
	public class CxBarcodeField : CxBarcode
	{
		/// <summary>
		///		コンストラクタ
		/// </summary>
		public CxBarcodeField() : base()
		{
			// オブジェクト種別以外は CxBarcode と同じ
			objectType = EmObjectType.BarcodeField;
		}

		/// <summary>
		///		クローン
		/// </summary>
		/// <returns>生成したオブジェクト</returns>
		public override CxBaseClass Clone()
		{
			CxBarcodeField tmp = new CxBarcodeField();
			tmp.Copy(this);
			return tmp;
		}
	}
}
