/*
 * Label object that adds no data of its own to CxText. It only marks its object type as Label and
 * passes every property change and read straight to CxText. Copying and cloning also go through
 * the CxText copy.
 */
using System;
using System.Drawing.Text;
using System.Drawing.Imaging;
using System.Windows.Forms;
using Alvovia.CxCommon.Util;
using Alvovia.CxCommon.Change;

namespace Alvovia.CxCommon.Fed.Object
{
	/// <summary>
	///		Labelクラス
	/// </summary>
	public class CxLabel : CxText
	{
		#region コンストラクタ、デストラクタ
		//------------------------------------------------------------------------------
		/// <summary>
		///		コンストラクタ
		/// </summary>
		//------------------------------------------------------------------------------
		public CxLabel() : base()
		{
			// Only the object type differs from the base text object.
			objectType = EmObjectType.Label;
		}
		#endregion
		#region オブジェクトの状態管理系メソッド
		//------------------------------------------------------------------------------
		/// <summary>
		///		プロパティ変更
		/// </summary>
		/// <param name="before">変化前オブジェクト</param>
		/// <param name="propertyId">変更するプロパティID</param>
		/// <param name="data">変更するデータ</param>
		/// <returns>true:成功</returns>
		//------------------------------------------------------------------------------
		public override bool ChangeProperty(ref ChangeList before, EmPropertyId propertyId, object data)
		{
			// The switch has only a default case, so every ID goes to CxText and CxText's result
			// is returned.
			switch (propertyId)
			{
				default:
					return base.ChangeProperty(ref before, propertyId, data);		//元のクラスへ
			}
		}

		//------------------------------------------------------------------------------
		/// <summary>
		///		プロパティ取得
		/// </summary>
		/// <param name="propertyId">変更するプロパティID</param>
		/// <param name="data">変更するデータ</param>
		/// <returns>true:成功</returns>
		//------------------------------------------------------------------------------
		public override bool GetProperty(EmPropertyId propertyId, ref object data)
		{
			switch (propertyId)
			{
				default:
					return base.GetProperty(propertyId, ref data);		//元のクラスへ
			}
		}

		//------------------------------------------------------------------------------
		/// <summary>
		///		コピー
		///		＊ 本インスタンスにオブジェクトをコピーする
		/// </summary>
		/// <param name="obj">ソース</param>
		//------------------------------------------------------------------------------
		public override void Copy(CxBaseClass obj)
		{
			// A CxData source is copied by the base class alone and returns early, before the cast
			// below.
			if(obj is CxData)
			{
				base.Copy(obj);
				return;
			}
			
			// Any other source must be a CxLabel; a source of a different type throws
			// InvalidCastException here.
			CxLabel label = (CxLabel)obj;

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
			// The clone is created as a CxLabel so it keeps the Label type, then filled from this
			// instance.
			CxLabel tmp = new CxLabel();
			tmp.Copy(this);

			return tmp;
		}
		#endregion
	}
}
