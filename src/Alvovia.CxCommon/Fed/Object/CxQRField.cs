/*
 * QR field object: a CxQR whose object type is QRField. Clone builds a CxQRField so that type
 * carries over, and copying uses CxQR.Copy unchanged.
 */
using System;
using System.Windows.Forms;
using Alvovia.CxCommon.Change;

namespace Alvovia.CxCommon.Fed.Object
{
	/// <summary>
	///		QRFieldクラス
	/// </summary>
	public class CxQRField : CxQR
	{
		#region コンストラクタ、デストラクタ
		//------------------------------------------------------------------------------
		/// <summary>
		///		コンストラクタ
		/// </summary>
		//------------------------------------------------------------------------------
		public CxQRField() : base()
		{
			// Overwrites the QR type that the CxQR constructor set.
			objectType = EmObjectType.QRField;
		}
		#endregion

		#region オブジェクトの状態管理系メソッド
		//------------------------------------------------------------------------------
		/// <summary>
		///		クローン
		/// </summary>
		/// <returns>生成したオブジェクト</returns>
		//------------------------------------------------------------------------------
		public override CxBaseClass Clone()
		{
			CxQRField tmp = new CxQRField();
			tmp.Copy(this);
			return tmp;
		}
		#endregion
	}
}
