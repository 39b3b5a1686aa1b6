/*
 * Holds an elliptical arc: it extends the circle with an arc kind and start and end angles, and
 * routes them through the same property-change, property-read, copy and clone paths as the other
 * drawing objects. Arc ids are handled here, and every other id is passed to CxCircle, so the
 * centre, radius, border and bounding-rectangle logic stays in one place.
 */
using System;
using Alvovia.CxCommon.Change;

namespace Alvovia.CxCommon.Fed.Object
{
	/// <summary>
	///		円弧クラス
	/// </summary>
	/// <remarks>
	/// 角度の単位は 1/100 度です。開始角度と終了角度が同じ場合は円全体を描きます。
	/// </remarks>
	public class CxArc : CxCircle
	{
		/// <summary>
		/// 円弧の種類(円弧・弦・扇形)
		/// </summary>
		private EmArcType arcType;

		/// <summary>
		/// 開始角度
		/// </summary>
		private long startAngle;

		/// <summary>
		/// 終了角度
		/// </summary>
		private long endAngle;

		/// <summary>
		/// コンストラクタ
		/// </summary>
		public CxArc()
		{
			objectType = EmObjectType.Arc;
			arcType = EmArcType.Arc;
			startAngle = 0;
			endAngle = 0;
		}

		/// <summary>
		/// 円弧の種類のプロパティ
		/// </summary>
		public EmArcType ArcType
		{
			get { return arcType; }
			set { arcType = value; }
		}

		/// <summary>
		/// 開始角度のプロパティ
		/// </summary>
		public long StartAngle
		{
			get { return startAngle; }
			set { startAngle = value; }
		}

		/// <summary>
		/// 終了角度のプロパティ
		/// </summary>
		public long EndAngle
		{
			get { return endAngle; }
			set { endAngle = value; }
		}

		/// <summary>
		/// 座標以外のプロパティ変更処理
		/// </summary>
		public override bool ChangeProperty(ref ChangeList before, EmPropertyId propertyId, object data)
		{
			int itype;
			switch (propertyId)
			{
				case EmPropertyId.ArcArcType:
					// An enum field can't be passed as ref int, so the kind goes through an int
					// copy and is cast back after ChangeSub has updated it.
					itype = (int)arcType;
					ChangeData.ChangeSub(ref before, propertyId, ref itype, data);
					arcType = (EmArcType)itype;
					break;
				case EmPropertyId.ArcStartAngle:
					ChangeData.ChangeSub(ref before, propertyId, ref startAngle, data);
					break;
				case EmPropertyId.ArcEndAngle:
					ChangeData.ChangeSub(ref before, propertyId, ref endAngle, data);
					break;
				default:
					// Arc ids break out above without reaching CxCircle, so changing an angle or
					// the kind leaves the bounding rectangle as it is.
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
				case EmPropertyId.ArcArcType:
					data = arcType;
					break;
				case EmPropertyId.ArcStartAngle:
					data = startAngle;
					break;
				case EmPropertyId.ArcEndAngle:
					data = endAngle;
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
			// The cast throws InvalidCastException unless obj is a CxArc; the arc fields are
			// copied first, and base.Copy then copies the circle's fields.
			CxArc arc = (CxArc)obj;
			arcType = arc.arcType;
			startAngle = arc.startAngle;
			endAngle = arc.endAngle;
			base.Copy(obj);
		}

		/// <summary>
		/// クローン処理
		/// </summary>
		public override CxBaseClass Clone()
		{
			CxArc arc = new CxArc();
			arc.Copy(this);
			return arc;
		}
	}
}
