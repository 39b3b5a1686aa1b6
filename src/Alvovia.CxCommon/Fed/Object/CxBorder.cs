/*
 * Holds one border line as a style, a width and a colour, and lets them be changed and read
 * through property IDs. Each of the three values answers to five IDs: a general one and one for
 * each side (top, left, right, bottom). All five act on the same single field, so one instance
 * describes one line whichever side ID is used. Unknown IDs give false and change nothing, and
 * Copy takes all three values from another border.
 */
using System;
using System.Drawing;
using Alvovia.CxCommon.Change;

namespace Alvovia.CxCommon.Fed.Object
{
	/// <summary>
	///		枠線
	/// </summary>
	public class CxBorder
	{
		// 枠線情報（罫線プロパティに対応するデータメンバ)
		EmLineStyle			lineStyle;							// 線のスタイル
		/// <summary>
		/// Set to 567 in the constructor. It is stored as a long and passed to ChangeSub as a long.
		/// </summary>
		long				lineWidth;							// 線幅
		Color				lineColor;							// 線の色

		#region コンストラクタ、デストラクタ
		//------------------------------------------------------------------------------
		/// <summary>
		///		コンストラクタ
		/// </summary>
		//------------------------------------------------------------------------------
		public CxBorder()
		{
			// A new border is a solid black line.
			lineStyle = EmLineStyle.Solid;
			lineWidth = 567;
			lineColor = Color.Black;
		}
		#endregion

		#region プロパティ
		//------------------------------------------------------------------------------
		/// <summary>
		///		線のスタイル
		/// </summary>
		//------------------------------------------------------------------------------
		public EmLineStyle LineStyle
		{
			get {return lineStyle;}
			set {lineStyle = value;}
		}
		//------------------------------------------------------------------------------
		/// <summary>
		///		線の幅
		/// </summary>
		//------------------------------------------------------------------------------
		public long LineWidth
		{
			get {return lineWidth;}
			set {lineWidth = value;}
		}
		//------------------------------------------------------------------------------
		/// <summary>
		///		線の色
		/// </summary>
		//------------------------------------------------------------------------------
		public Color LineColor
		{
			get {return lineColor;}
			set {lineColor = value;}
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
		public bool ChangeProperty(ref ChangeList before, EmPropertyId propertyId, object data)
		{
			int	tInt;

			switch (propertyId)
			{
				case EmPropertyId.BorderLineStyle:
				case EmPropertyId.BorderTopLineStyle:
				case EmPropertyId.BorderLeftLineStyle:
				case EmPropertyId.BorderRightLineStyle:
				case EmPropertyId.BorderBottomLineStyle:
					// The style goes through an int copy. Data is unboxed with (int), so it must
					// hold an int or an int-based enum; null or any other boxed type throws before
					// ChangeSub is called.
					tInt = (int)lineStyle;
					ChangeData.ChangeSub(ref before, propertyId, ref tInt, (int)data);
					lineStyle = (EmLineStyle)tInt;
					break;
				case EmPropertyId.BorderLineWidth:
				case EmPropertyId.BorderTopLineWidth:
				case EmPropertyId.BorderLeftLineWidth:
				case EmPropertyId.BorderRightLineWidth:
				case EmPropertyId.BorderBottomLineWidth:
					// The side IDs only decide which ID is passed along; the value always lands in
					// the one lineWidth field.
					ChangeData.ChangeSub(ref before, propertyId, ref lineWidth, data);
					break;
				case EmPropertyId.BorderLineColor:
				case EmPropertyId.BorderTopLineColor:
				case EmPropertyId.BorderLeftLineColor:
				case EmPropertyId.BorderRightLineColor:
				case EmPropertyId.BorderBottomLineColor:
					ChangeData.ChangeSub(ref before, propertyId, ref lineColor, data);
					break;
				default:
					// There is no base class to defer to, so an ID outside the border set is
					// reported as false and nothing changes.
					return false;
			}
			return true;
		}

		//------------------------------------------------------------------------------
		/// <summary>
		///		プロパティ取得
		/// </summary>
		/// <param name="propertyId">取得するプロパティID</param>
		/// <param name="data">取得するデータ</param>
		/// <returns>true:成功</returns>
		//------------------------------------------------------------------------------
		public bool GetProperty(EmPropertyId propertyId, ref object data)
		{
			switch (propertyId)
			{
				case EmPropertyId.BorderLineStyle:
				case EmPropertyId.BorderTopLineStyle:
				case EmPropertyId.BorderLeftLineStyle:
				case EmPropertyId.BorderRightLineStyle:
				case EmPropertyId.BorderBottomLineStyle:
					// The style is returned boxed as EmLineStyle, not as the int used when
					// changing it.
					data = lineStyle;
					break;
				case EmPropertyId.BorderLineWidth:
				case EmPropertyId.BorderTopLineWidth:
				case EmPropertyId.BorderLeftLineWidth:
				case EmPropertyId.BorderRightLineWidth:
				case EmPropertyId.BorderBottomLineWidth:
					data = lineWidth;
					break;
				case EmPropertyId.BorderLineColor:
				case EmPropertyId.BorderTopLineColor:
				case EmPropertyId.BorderLeftLineColor:
				case EmPropertyId.BorderRightLineColor:
				case EmPropertyId.BorderBottomLineColor:
					data = lineColor;
					break;
				default:
					// Unknown IDs leave data untouched and return false.
					return false;
			}
			return true;
		}

		//------------------------------------------------------------------------------
		/// <summary>
		///		枠線のコピー
		///		＊ 本インスタンスにオブジェクトをコピーする
		/// </summary>
		/// <param name="border">ソース</param>
		//------------------------------------------------------------------------------
		public void Copy( CxBorder border )
		{
			// All three fields are value types, so the copy keeps no link to the source border.
			lineStyle = border.lineStyle;
			lineWidth = border.lineWidth;
			lineColor = border.lineColor;
		}
		#endregion
	}
}
