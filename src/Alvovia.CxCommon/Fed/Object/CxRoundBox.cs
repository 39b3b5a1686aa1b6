/*
 * Adds a corner radius and a corner selection to the box. Their ids are handled in ChangeProperty
 * and GetProperty, and every other id is passed to CxBox; Copy and Clone copy them ahead of the
 * box's own fields.
 */
using System;
using Alvovia.CxCommon.Change;

namespace Alvovia.CxCommon.Fed.Object
{
	/// <summary>
	///		角丸四角形クラス
	/// </summary>
	public class CxRoundBox : CxBox
	{
		/// <summary>
		/// 角の丸みの大きさ(半径)
		/// </summary>
		private long roundSize;

		/// <summary>
		/// 丸める角(ビットごとの指定。15:４つ全て)
		/// </summary>
		private long roundType;

		/// <summary>
		/// コンストラクタ
		/// </summary>
		public CxRoundBox()
		{
			objectType = EmObjectType.RoundBox;
			roundSize = 0;
			roundType = 0;
		}

		/// <summary>
		/// 角の丸みの大きさのプロパティ
		/// </summary>
		public long RoundSize
		{
			get { return roundSize; }
			set { roundSize = value; }
		}

		/// <summary>
		/// 丸める角のプロパティ
		/// </summary>
		public long RoundType
		{
			get { return roundType; }
			set { roundType = value; }
		}

		/// <summary>
		/// 今の大きさで取れる角の丸みの最大値(短い辺の半分)を返す
		/// </summary>
		public long GetMaxRoundSize()
		{
			// Abs lets a rectangle stored with a negative width or height still give a positive
			// limit, and integer division rounds down: width -80 and height 31 give min(80, 31) /
			// 2 = 15.
			return Math.Min(Math.Abs(Width), Math.Abs(Height)) / 2;
		}

		/// <summary>
		/// 座標以外のプロパティ変更処理
		/// </summary>
		public override bool ChangeProperty(ref ChangeList before, EmPropertyId propertyId, object data)
		{
			switch (propertyId)
			{
				case EmPropertyId.RoundBoxRoundSize:
					// The radius is stored as given; nothing here clamps it to GetMaxRoundSize.
					ChangeData.ChangeSub(ref before, propertyId, ref roundSize, data);
					break;
				case EmPropertyId.RoundBoxRoundType:
					ChangeData.ChangeSub(ref before, propertyId, ref roundType, data);
					break;
				default:
					return base.ChangeProperty(ref before, propertyId, data);
			}
			return true;
		}

		/// <summary>
		/// 座標以外のプロパティ取得処理
		/// </summary>
		public override bool GetProperty(EmPropertyId propertyId, ref object data)
		{
			switch (propertyId)
			{
				case EmPropertyId.RoundBoxRoundSize:
					data = roundSize;
					break;
				case EmPropertyId.RoundBoxRoundType:
					data = roundType;
					break;
				default:
					return base.GetProperty(propertyId, ref data);
			}
			return true;
		}

		/// <summary>
		/// コピー処理
		/// </summary>
		public override void Copy(CxBaseClass obj)
		{
			// Throws InvalidCastException unless obj is a CxRoundBox; base.Copy then copies the
			// box's own fields.
			CxRoundBox box = (CxRoundBox)obj;
			roundSize = box.roundSize;
			roundType = box.roundType;
			base.Copy(obj);
		}

		/// <summary>
		/// クローン処理
		/// </summary>
		public override CxBaseClass Clone()
		{
			CxRoundBox box = new CxRoundBox();
			box.Copy(this);
			return box;
		}
	}
}
