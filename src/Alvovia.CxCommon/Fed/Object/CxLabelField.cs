/*
 * Label field object that differs from CxLabel only in its object type, LabelField. Copying is
 * left to CxLabel, and Clone builds a CxLabelField so the type carries over to the copy.
 */
using System;
using System.Windows.Forms;
using Alvovia.CxCommon.Change;

namespace Alvovia.CxCommon.Fed.Object
{
	/// <summary>
	///		LabelFieldクラス
	/// </summary>
	public class CxLabelField : CxLabel
	{
		#region コンストラクタ、デストラクタ
		//------------------------------------------------------------------------------
		/// <summary>
		///		コンストラクタ
		/// </summary>
		//------------------------------------------------------------------------------
		public CxLabelField() : base()
		{
			objectType = EmObjectType.LabelField;
		}
		#endregion

		#region オブジェクトの状態管理系メソッド
		//------------------------------------------------------------------------------
		/// <summary>
		///		コピー
		///		＊ 本インスタンスにオブジェクトをコピーする
		/// </summary>
		/// <param name="obj">ソース</param>
		//------------------------------------------------------------------------------
		public override void Copy(CxBaseClass obj)
		{
			// Passes the source straight to CxLabel.Copy, including its early return for a CxData
			// source.
			base.Copy(obj);
		}
		//------------------------------------------------------------------------------
		/// <summary>
		///		クローン
		/// </summary>
		/// <returns>生成したオブジェクト</returns>
		//------------------------------------------------------------------------------
		public override CxBaseClass Clone()
		{
			// A CxLabelField instance is built here because the inherited Clone would give an
			// object of Label type.
			CxLabelField tmp = new CxLabelField();
			tmp.Copy(this);
			return tmp;
		}
		#endregion
	}
}
