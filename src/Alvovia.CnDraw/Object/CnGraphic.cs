/*
 * Adds fill and border properties on top of the base object; each getter and setter goes through
 * the base GetProperty and ChangeProperty, which create the Fed object if needed, record the
 * change in the form's change list and log the value. Enum properties are converted between CnDraw
 * and Fed enums with EnumConv. SetDrawObject and CopyGraphic call the base versions first, then
 * handle the fill and border values.
 */
using System;
using System.Drawing;
using Alvovia.CxCommon.Change;
using Alvovia.CxCommon.Fed.Object;
using Alvovia.CxCommon.Util;
using Alvovia.CnDraw.Constants;
using Alvovia.CnDraw.ExceptionInfo;

namespace Alvovia.CnDraw.Object
{
	/// <summary>
	/// 罫線と画像オブジェクト クラス
	/// </summary>
	public class CnGraphic : CnObject
	{
		#region デザインプロパティ
		/// <summary>
		/// オブジェクトの色レート設定を取得・設定します。
		/// </summary>
		public virtual Color FillColor
		{
			get { return (Color)GetProperty( EmPropertyId.GraphicFillColor ); }
			set { ChangeProperty( EmPropertyId.GraphicFillColor, value ); }
		}
		/// <summary>
		/// オブジェクトの塗りつぶしパタン設定を取得・設定します。
		/// </summary>
		public virtual ConFillPattern FillPattern
		{
			get { return EnumConv.FillPatternToEnum( (EmFillPattern)GetProperty( EmPropertyId.GraphicFillPattern ) ); }
			// The converted Fed value is stored as an int, while the caller's ConFillPattern is
			// passed only as the logged value.
			set { ChangeProperty( EmPropertyId.GraphicFillPattern, (int)EnumConv.EnumToFillPattern( value ), value ); }
		}
		/// <summary>
		/// オブジェクトの枠線の色設定を取得・設定します。
		/// </summary>
		public Color LineColor
		{
			get { return (Color)GetProperty( EmPropertyId.BorderLineColor ); }
			set
			{
				// Border changes are ignored for image objects; when no Fed object exists yet, the
				// change goes ahead and ChangeProperty creates one.
				if ( ( cxObject == null ) || ( cxObject.ObjectType != EmObjectType.Image ) )
				{
					ChangeProperty( EmPropertyId.BorderLineColor, value );
				}
			}
		}
		/// <summary>
		/// オブジェクトの枠線の種類設定を取得・設定します。
		/// </summary>
		public ConLineStyle LineStyle
		{
			get { return EnumConv.LineStyleToEnum( (EmLineStyle)GetProperty( EmPropertyId.BorderLineStyle ) ); }
			set
			{
				if ( ( cxObject == null ) || ( cxObject.ObjectType != EmObjectType.Image ) )
				{
					ChangeProperty( EmPropertyId.BorderLineStyle, (int)EnumConv.EnumToLineStyle( value ), value );
				}
			}
		}
		/// <summary>
		/// オブジェクトの枠線幅設定を取得・設定します。
		/// </summary>
		public long LineWidth
		{
			get { return (long)GetProperty( EmPropertyId.BorderLineWidth, Unit, EmUnit.Twip1000 ); }
			set
			{
				if ( ( cxObject == null ) || ( cxObject.ObjectType != EmObjectType.Image ) )
				{
					// The width is checked against the twips range before it is stored, the same
					// check the base applies to box and barcode sizes.
					IsValidTwips( value, Unit );
					ChangeProperty( EmPropertyId.BorderLineWidth, value, Unit, EmUnit.Twip1000 );
				}
			}
		}
		#endregion
		#region 論理メンバ
		internal CnGraphic()
		{
		}
		#endregion
		#region 非ドキュメント ( 内部で使用しています。 )
		/// <summary>
		/// 印刷設定変更の塗りつぶしパタン
		/// </summary>
		internal ConFillPattern inFillPattern;
		/// <summary>
		/// 印刷設定変更の塗り色
		/// </summary>
		internal Color inFillColor = Color.Black;
		/// <summary>
		/// 印刷設定をセットします。
		/// </summary>
		internal override void SetDrawObject()
		{
			// The base captures position, size, background colour and transparency before the fill
			// values are added here.
			base.SetDrawObject();
			inFillColor = FillColor;
			inFillPattern = FillPattern;
		}
		#endregion
		#region Protected 関数
		/// <summary>
		/// 指定オブジェクトをコピーします。
		/// </summary>
		/// <param name="cnGraphic">[in] : 指定オブジェクト</param>
		protected virtual void CopyGraphic( CnGraphic cnGraphic )
		{
			// The base copy creates the object at the source's position and size first, so the
			// fill and border settings below apply to an object that already exists.
			CopyObject( cnGraphic );
			FillColor = cnGraphic.FillColor;
			FillPattern = cnGraphic.FillPattern;
			LineColor = cnGraphic.LineColor;
			LineStyle = cnGraphic.LineStyle;
			LineWidth = cnGraphic.LineWidth;
		}
		#endregion
	}
}
