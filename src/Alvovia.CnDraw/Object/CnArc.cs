/*
 * Arc figure built on CnCircle's geometry: position and radii come from the base class, and this
 * class adds the drawing type plus start and end angles stored on a CxArc. Every public
 * constructor clears Logger.outLogFlg, attaches a new CxArc through SetMember, assigns geometry
 * directly, via CreateObject or via a copy helper, and ends with WriteLogConstructor. CopyArc
 * builds on CopyCircle just as CopyCircle builds on CopyGraphic, so copying an arc copies graphic,
 * circle and arc values in that order.
 */
namespace Alvovia.CnDraw.Object {
	using Alvovia.CxCommon.Change;


	using Alvovia.CnDraw.ExceptionInfo;
	using Alvovia.CnDraw.Constants;
	using Alvovia.CxCommon.Fed.Object;
	using System.Drawing;



	/// <summary>
	///	 楕円を表します。
	/// </summary>
	public class CnArc : CnCircle {

		/// <summary>
		/// Attaches no CxArc itself; it only runs the base CnCircle constructor.
		/// </summary>
		internal CnArc() : base() {
		}

		#region コンストラクタ

		/// <summary>
		/// 楕円クラスの新しいインスタンスを初期化します。
		/// </summary>
		public CnArc(ConArcType arcType) {
			// The implicit CnCircle() base call has already run, and it logged if the flag was
			// set. The flag is cleared here, before the new CxArc is attached and the properties
			// are assigned, and WriteLogConstructor ends the sequence.
			CoReports.Logger.outLogFlg = false;
			this.SetMember(this.cnLayer,new CxArc());
			this.ArcType = arcType;
			CoReports.WriteLogConstructor();

		}

		/// <summary>
		/// 指定した情報で楕円クラスの新しいインスタンスを初期化します。
		/// </summary>
		/// <param name="arcType">楕円の描画方法</param>
		/// <param name="centerX">楕円の中心 X 座標</param>
		/// <param name="centerY">楕円の中心 Y 座標</param>
		/// <param name="radiusX">楕円のX軸半径長</param>
		/// <param name="radiusY">楕円のY軸半径長</param>
		/// <param name="startAngle">開始角</param>
		/// <param name="endAngle">終了角</param>
		public CnArc(ConArcType arcType,long centerX,long centerY,long radiusX,long radiusY,long startAngle,long endAngle) {

			CoReports.Logger.outLogFlg = false;
			this.SetMember(this.cnLayer,new CxArc());
			this.ArcType = arcType;
			this.CenterX = centerX;
			this.CenterY = centerY;
			this.RadiusX = radiusX;
			this.RadiusY = radiusY;
			this.StartAngle = startAngle;
			this.EndAngle = endAngle;
			CoReports.WriteLogConstructor();
		}		
		
		/// <summary>
		/// 指定した情報で楕円クラスの新しいインスタンスを初期化します。
		/// </summary>
		/// <param name="arcType">楕円の描画方法</param>
		/// <param name="center">中心座標</param>
		/// <param name="radius">半径長</param>
		/// <param name="startAngle">開始角</param>
		/// <param name="endAngle">終了角</param>
		public CnArc(ConArcType arcType,Point center,Point radius,long startAngle,long endAngle) { 

			CoReports.Logger.outLogFlg = false;
			this.SetMember(this.cnLayer,new CxArc());
			this.ArcType = arcType;
			// radius is a Point whose X and Y are read as the two radii, not as a second corner.
			this.CenterX = center.X;
			this.CenterY = center.Y;
			this.RadiusX = radius.X;
			this.RadiusY = radius.Y;
			this.StartAngle = startAngle;
			this.EndAngle = endAngle;
			CoReports.WriteLogConstructor();
		}

		/// <summary>
		/// 指定した情報で楕円クラスの新しいインスタンスを初期化します。
		/// </summary>
		/// <param name="arcType">楕円の描画方法</param>
		/// <param name="start">楕円の左上の座標</param>
		/// <param name="size">楕円の大きさ</param>
		/// <param name="startAngle">開始角</param>
		/// <param name="endAngle">終了角</param>
		public CnArc(ConArcType arcType,Point start,Size size,long startAngle,long endAngle) { 

			CoReports.Logger.outLogFlg = false;
			this.SetMember(this.cnLayer,new CxArc());
			this.ArcType = arcType;
			// This path goes through CreateObject, which turns corner and size into a center and
			// half-size radii. For example, (0,0) with size 101x60 gives center (50,30) and radii
			// (50,30).
			this.CreateObject(start.X,start.Y,size.Width,size.Height);
			this.StartAngle = startAngle;
			this.EndAngle = endAngle;
			CoReports.WriteLogConstructor();
		}

		/// <summary>
		/// 指定した情報で楕円クラスの新しいインスタンスを初期化します。
		/// </summary>
		/// <param name="arcType">楕円の描画方法</param>
		/// <param name="rect">楕円の左上の座標と大きさを指定する Rectangle</param>
		/// <param name="startAngle">開始角</param>
		/// <param name="endAngle">終了角</param>
		public CnArc(ConArcType arcType,Rectangle rect,long startAngle,long endAngle) { 

			CoReports.Logger.outLogFlg = false;
			this.SetMember(this.cnLayer,new CxArc());
			this.ArcType = arcType;
			this.CreateObject(rect.X,rect.Y,rect.Width,rect.Height);
			this.StartAngle = startAngle;
			this.EndAngle = endAngle;
			CoReports.WriteLogConstructor();
		}

		/// <summary>
		/// 指定した描画方法で楕円クラスの新しいインスタンスを初期化します。
		/// </summary>
		/// <param name="arcType">楕円の描画方法</param>
		/// <param name="cnObject">楕円</param>
		public CnArc(ConArcType arcType,CnObject cnObject) { 

			CoReports.NullCheck(cnObject);
			CoReports.Logger.outLogFlg = false;
			this.SetMember(this.cnLayer,new CxArc());
			// CnCircle's CopyObject copies only the source's bounding box and common object
			// values, converted into center and radii. ArcType is set afterwards, and the angles
			// are not set by this constructor.
			this.CopyObject(cnObject);
			this.ArcType = arcType;

			CoReports.WriteLogConstructor();
		}

		/// <summary>
		/// 指定した描画方法で楕円クラスの新しいインスタンスを初期化します。
		/// </summary>
		/// <param name="arcType">楕円の描画方法</param>
		/// <param name="cnGraphic">楕円</param>
		public CnArc(ConArcType arcType,CnGraphic cnGraphic) { 

			CoReports.NullCheck(cnGraphic);
			CoReports.Logger.outLogFlg = false;
			this.SetMember(this.cnLayer,new CxArc());
			this.CopyGraphic(cnGraphic);
			this.ArcType = arcType;
			CoReports.WriteLogConstructor();
		}

		/// <summary>
		/// 指定した描画方法で楕円クラスの新しいインスタンスを初期化します。
		/// </summary>
		/// <param name="arcType">楕円の描画方法</param>
		/// <param name="cnCircle">楕円</param>
		public CnArc(ConArcType arcType, CnCircle cnCircle) {
			CoReports.NullCheck(cnCircle);
			CoReports.Logger.outLogFlg = false;
			this.SetMember(this.cnLayer,new CxArc());
			// CopyCircle copies geometry and Frame but no angles. Only ArcType is set here beyond
			// the circle values.
			this.CopyCircle(cnCircle);
			this.ArcType = arcType;
			CoReports.WriteLogConstructor();
		}

		/// <summary>
		/// 指定した楕円クラスで楕円クラスの新しいインスタンスを初期化します。
		/// </summary>
		/// <param name="cnArc">楕円</param>
		public CnArc(CnArc cnArc) {

			CoReports.NullCheck(cnArc);
			CoReports.Logger.outLogFlg = false;
			this.SetMember(this.cnLayer,new CxArc());
			// CopyArc also takes the type and angles from the source arc, so this overload needs
			// no separate ArcType argument.
			this.CopyArc(cnArc);
			CoReports.WriteLogConstructor();
		}

		/// <summary>
		/// 引数で指定した円弧クラスの情報で自身のオブジェクトを初期化します。
		/// </summary>
		/// <param name="cnArc">円弧</param>
		protected virtual void CopyArc(CnArc cnArc) {
			// Circle values are copied first, then arc values; an override that calls this method
			// keeps that order.
			CopyCircle(cnArc);
			ArcType    = cnArc.ArcType;
			StartAngle = cnArc.StartAngle;
			EndAngle   = cnArc.EndAngle;
		}
		#endregion

		#region プロパティ
		/// <summary>
		/// 楕円の描画方法を取得または設定します。
		/// </summary>
		public ConArcType ArcType {
			// Stored as the int form of EmArcType. EnumConv converts between it and the public
			// ConArcType in both directions.
			get{ return(EnumConv.ArcTypeToEnum((EmArcType)this.GetProperty(EmPropertyId.ArcArcType))); }
			set{ this.ChangeProperty(EmPropertyId.ArcArcType,(int)(EnumConv.EnumToArcType(value)),value); }
		}

		/// <summary>
		/// 楕円の開始位置を取得または設定します。
		/// 単位：0.1度
		/// </summary>
		public long StartAngle {
			get{ return(long)this.GetProperty(EmPropertyId.ArcStartAngle); }
			set{ 
				// Values below 0 or above 35900 (359 * 100) are reported through WriteLogProperty
				// with the angle error key before the ChangeProperty call.
				if(value < 0 || value > 359 * 100) {
					CoReports.WriteLogProperty(1, value, new CnException(CnException.ERR_INVALID_ANGLE));
				}
				this.ChangeProperty(EmPropertyId.ArcStartAngle,value);
			}
		}

		/// <summary>
		/// 楕円の終了位置を取得または設定します。
		/// 単位：0.1度
		/// </summary>
		public long EndAngle {
			get{ return(long)this.GetProperty(EmPropertyId.ArcEndAngle); }
			set{ 
				// Uses the same range check as StartAngle.
				if(value < 0 || value > 359 * 100) {
					CoReports.WriteLogProperty(1, value, new CnException(CnException.ERR_INVALID_ANGLE));
				}
				this.ChangeProperty(EmPropertyId.ArcEndAngle,value);
			}
		}
		#endregion

	}
}
