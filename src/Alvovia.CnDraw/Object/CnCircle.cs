/*
 * Circle or ellipse figure whose stored geometry is a center point and two radii on a CxCircle.
 * The left, top, width and height that other objects use are derived from those values.
 * GetRectangle computes the bounding box from center and radii, while the StartX, StartY, Width
 * and Height setters and CreateObject convert a box back into center and radii. Reads made only to
 * compute another value happen with Logger.outLogFlg cleared, and the setters set it back to true
 * before their own ChangeProperty call. Constructors follow one order: clear the flag, attach a
 * new CxCircle, assign geometry, then call WriteLogConstructor.
 */
namespace Alvovia.CnDraw.Object {
	using System.Drawing;		//Pointクラスを使用


	using Alvovia.CxCommon.Change;
	using Alvovia.CxCommon.Util;
	using Alvovia.CxCommon.Fed.Object;
	using Alvovia.CnDraw.ExceptionInfo;


	/// <summary>
	///	 円を表します。
	/// </summary>
	public class CnCircle : CnGraphic {

		/// <summary>
		/// 円クラスの新しいインスタンスを初期化します。
		/// </summary>
		public CnCircle() {
			// Attaches no CxCircle and logs only while outLogFlg is set. CnArc's constructors run
			// this first and then do their own attaching and logging.
			if (CoReports.Logger.outLogFlg) {
				CoReports.WriteLogConstructor();
			}

		}

		/// <summary>
		/// 指定した中心座標と半径長で円クラスの新しいインスタンスを初期化します。
		/// </summary>
		/// <param name="centerX">円の中心 X 座標</param>
		/// <param name="centerY">円の中心 Y 座標</param>
		/// <param name="radiusX">円のX軸半径長</param>
		/// <param name="radiusY">円のY軸半径長</param>
		public CnCircle(long centerX,long centerY,long radiusX,long radiusY) {

			CoReports.Logger.outLogFlg = false;
			this.SetMember(this.cnLayer,new CxCircle());
			this.CenterX = centerX;
			this.CenterY = centerY;
			this.RadiusX = radiusX;
			this.RadiusY = radiusY;
			CoReports.WriteLogConstructor();
		}		
		
		/// <summary>
		/// 指定した座標(Point)と半径長(Point)で円クラスの新しいインスタンスを初期化します。
		/// </summary>
		/// <param name="center">中心座標</param>
		/// <param name="radius">半径長</param>
		public CnCircle(Point center,Point radius) { 

			CoReports.Logger.outLogFlg = false;
			this.SetMember(this.cnLayer,new CxCircle());
			this.CenterX = center.X;
			this.CenterY = center.Y;
			this.RadiusX = radius.X;
			this.RadiusY = radius.Y;
			CoReports.WriteLogConstructor();
		}

		/// <summary>
		/// 指定した座標(Point)とサイズ(Size)で円クラスの新しいインスタンスを初期化します。
		/// </summary>
		/// <param name="start">円の左上の座標</param>
		/// <param name="size">円の大きさ</param>
		public CnCircle(Point start,Size size) {

			CoReports.Logger.outLogFlg = false;
			this.SetMember(this.cnLayer,new CxCircle());
			this.CreateObject(start.X,start.Y,size.Width,size.Height);
			CoReports.WriteLogConstructor();
		}

		/// <summary>
		/// 指定した矩形情報(Rectangle)で円クラスの新しいインスタンスを初期化します。
		/// </summary>
		/// <param name="rect">円の左上の座標と大きさを指定する Rectangle</param>
		public CnCircle(Rectangle rect) { 

			CoReports.Logger.outLogFlg = false;
			this.SetMember(this.cnLayer,new CxCircle());
			this.CreateObject(rect.X,rect.Y,rect.Width,rect.Height);
			CoReports.WriteLogConstructor();
		}

		/// <summary>
		/// 指定した円クラスで円クラスの新しいインスタンスを初期化します。
		/// </summary>
		/// <param name="cnObject">円</param>
		public CnCircle(CnObject cnObject) {

			CoReports.NullCheck(cnObject);
			CoReports.Logger.outLogFlg = false;
			this.SetMember(this.cnLayer,new CxCircle());
			// Uses this class's CopyObject override, which works from the source's bounding box.
			this.CopyObject(cnObject);
			CoReports.WriteLogConstructor();
		}

		/// <summary>
		/// 指定した円クラスで円クラスの新しいインスタンスを初期化します。
		/// </summary>
		/// <param name="cnGraphic">グラフィック</param>
		public CnCircle(CnGraphic cnGraphic) {

			CoReports.NullCheck(cnGraphic);
			CoReports.Logger.outLogFlg = false;
			this.SetMember(this.cnLayer,new CxCircle());
			this.CopyGraphic(cnGraphic);
			CoReports.WriteLogConstructor();
		}

		/// <summary>
		/// 指定した円クラスで円クラスの新しいインスタンスを初期化します。
		/// </summary>
		/// <param name="cnCircle">円</param>
		public CnCircle(CnCircle cnCircle) {

			CoReports.NullCheck(cnCircle);
			CoReports.Logger.outLogFlg = false;
			this.SetMember(this.cnLayer,new CxCircle());
			this.CopyCircle(cnCircle);
			CoReports.WriteLogConstructor();
		}

		/// <summary>
		/// 引数で指定した円クラスの情報で自身のオブジェクトを初期化します。
		/// </summary>
		/// <param name="cnCircle">円</param>
		protected virtual void CopyCircle(CnCircle cnCircle) {
			// Copies graphic values first, then center, radii and Frame. These are assigned
			// directly, so the halving rounding of CreateObject does not apply.
			CopyGraphic(cnCircle);
			CenterX = cnCircle.CenterX;
			CenterY = cnCircle.CenterY;
			RadiusX = cnCircle.RadiusX;
			RadiusY = cnCircle.RadiusY;
			Frame   = cnCircle.Frame;
		}
	
		/// <summary>
		/// 円の中心の X 座標を取得または設定します。
		/// </summary>
		public long CenterX {
			// The object's Unit is passed together with EmUnit.Twip1000 to GetProperty and
			// ChangeProperty, as in the other center and radius accessors.
			get{ return (long)GetProperty(EmPropertyId.CircleCenterX,Unit,EmUnit.Twip1000);}

			set{ ChangeProperty(EmPropertyId.CircleCenterX,value,Unit,EmUnit.Twip1000); }
		}

		/// <summary>
		/// 円の中心の Y 座標を取得または設定します。
		/// </summary>
		public long CenterY {
			get{ return (long)GetProperty(EmPropertyId.CircleCenterY,Unit,EmUnit.Twip1000);}
			
			set{ ChangeProperty(EmPropertyId.CircleCenterY,value,Unit,EmUnit.Twip1000); }
		}

		/// <summary>
		/// 円のX軸半径を取得または設定します。
		/// </summary>
		public long RadiusX {
			get{ return (long)GetProperty(EmPropertyId.CircleHankeiX,Unit,EmUnit.Twip1000);}
			
			// Radii are checked by IsValidTwips with the current Unit before being stored; the
			// center setters have no such check.
			set { IsValidTwips(value, Unit);
				ChangeProperty(EmPropertyId.CircleHankeiX,value,Unit,EmUnit.Twip1000);
			}
		}

		/// <summary>
		/// 円のY軸半径を取得または設定します。
		/// </summary>
		public long RadiusY {
			get{ return (long)GetProperty(EmPropertyId.CircleHankeiY,Unit,EmUnit.Twip1000);}
			
			set { IsValidTwips(value, Unit);
				ChangeProperty(EmPropertyId.CircleHankeiY,value,Unit,EmUnit.Twip1000);
			}
		}

		/// <summary>
		/// 枠の表示／非表示を取得または設定します。
		/// </summary>
		public bool Frame {
			get{ return (bool)GetProperty(EmPropertyId.GraphicFrame);}
			set{ ChangeProperty(EmPropertyId.GraphicFrame,value); }
		}

		/// <summary>
		/// 円の左端の X 座標を取得または設定します。
		/// </summary>
		public override long StartX {
			get { return(this.GetRectangle(EmPropertyId.ObjectStartX).X); }
			
			set {

				CoReports.Logger.outLogFlg = false;
				// Moving the left edge keeps the radius. For example, StartX 100 with RadiusX 25
				// stores CenterX 125 and leaves the width unchanged. The flag is cleared around
				// the RadiusX read and set back before ChangeProperty, which receives both the new
				// center and the requested value.
				long centerX = value + this.RadiusX;
				CoReports.Logger.outLogFlg = true;
				this.ChangeProperty(EmPropertyId.CircleCenterX,centerX,value,this.Unit,EmUnit.Twip1000);
				
			}
		}

		/// <summary>
		/// 円の上端の Y 座標を取得または設定します。
		/// </summary>
		public override long StartY {
			get { return(this.GetRectangle(EmPropertyId.ObjectStartY).Y); }

			set {
				CoReports.Logger.outLogFlg = false;
				long centerY = value + this.RadiusY;
				CoReports.Logger.outLogFlg = true;
				this.ChangeProperty(EmPropertyId.CircleCenterY,centerY,value,this.Unit,EmUnit.Twip1000);
			}
		}

		/// <summary>
		/// 円の幅を取得または設定します。
		/// </summary>
		public override long Width {
			get { return(this.GetRectangle(EmPropertyId.ObjectWidth).Width); }

			set { 
				IsValidTwips(value, Unit);
				long halfResSize = value / 2;
				// The left edge is taken from GetRectangle() before RadiusX changes, which keeps
				// that edge fixed. For example, with box X 100 and width 50, setting Width to 80
				// gives half 40, CenterX 140 and RadiusX 40, so the left edge stays at 100. Odd
				// widths lose one: 81 gives radius 40.
				this.CenterX = this.GetRectangle().X + halfResSize;
				// GetRectangle() cleared the flag, so it is set again here for the logged
				// ChangeProperty call.
				CoReports.Logger.outLogFlg = true;
				this.ChangeProperty(EmPropertyId.CircleHankeiX,halfResSize,value,this.Unit,EmUnit.Twip1000);

			}
		}

		/// <summary>
		/// 円の高さを取得または設定します。
		/// </summary>
		public override long Height {
			get { return(this.GetRectangle(EmPropertyId.ObjectHeight).Height); }

			set {
				IsValidTwips(value, Unit);
				long halfResSize = value / 2;
				// Same order as Width, so the top edge stays fixed.
				this.CenterY = this.GetRectangle().Y + halfResSize;
				CoReports.Logger.outLogFlg = true;
				this.ChangeProperty(EmPropertyId.CircleHankeiY,halfResSize,value,this.Unit,EmUnit.Twip1000);
			}
		}

		#region 内部メソッド
		/// <summary>
		/// 指定したオブジェクトから自身のオブジェクトの情報を初期化します。
		/// </summary>
		/// <param name="cnObject">オブジェクト</param>
		protected override void CopyObject(CnObject cnObject) {
			// Any CnObject is reduced to its bounding box here, so a non-circle source becomes the
			// ellipse inscribed in that box.
			CreateObject(cnObject.StartX, cnObject.StartY, cnObject.Width, cnObject.Height);
			this.BackColor = cnObject.BackColor;
			this.Transparent = cnObject.Transparent;
			this.Visible = cnObject.Visible;

			return;
		}

		private Rectangle GetRectangle() {
			// Clears the flag and leaves it cleared; callers that want logging afterwards restore
			// it.
			CoReports.Logger.outLogFlg = false;
			// Builds the box from center and radii. For example, center (125,215) with radii
			// (25,15) gives (100,200,50,30). The casts narrow the long values to int.
			int StartX = (int)(this.CenterX - this.RadiusX);
			int StartY = (int)(this.CenterY - this.RadiusY);
			int Width = (int)(this.RadiusX * 2);
			int Height = (int)(this.RadiusY * 2);
			return new System.Drawing.Rectangle( StartX, StartY, Width, Height);
		}

		/// <summary>
		/// 指定した矩形情報を初期化します。
		/// </summary>
		/// <param name="propertyId"></param>
		private Rectangle GetRectangle(EmPropertyId propertyId) {
			Rectangle Work;
			if(!CoReports.Logger.outLogFlg) {
				Work = this.GetRectangle();
			} else {
				Work = this.GetRectangle();
				// GetRectangle() cleared the flag, so it is restored when it was set on entry.
				// When it was clear on entry it stays clear.
				CoReports.Logger.outLogFlg = true;
			}

			// Only the four box ids are logged as property reads. Any other id returns the box
			// without a log entry.
			switch (propertyId) {
				case EmPropertyId.ObjectStartX :
					CoReports.WriteLogProperty(2, Work.X, null);
					break;
				case EmPropertyId.ObjectStartY :
					CoReports.WriteLogProperty(2, Work.Y, null);
					break;
				case EmPropertyId.ObjectWidth :
					CoReports.WriteLogProperty(2, Work.Width, null);
					break;
				case EmPropertyId.ObjectHeight :
					CoReports.WriteLogProperty(2, Work.Height, null);
					break;

			}
			return Work;
		}

		/// <summary>
		/// 指定したサイズで矩形を初期化します。
		/// </summary>
		/// <param name="startX">矩形の左端の X 座標</param>
		/// <param name="startY">矩形の上端の Y 座標</param>
		/// <param name="width">矩形の幅</param>
		/// <param name="height">矩形の高さ</param>
		protected override void CreateObject(long startX, long startY, long width, long height) {

			// Converts a box to center and radii using integer halving. For example, (100,200)
			// with 50x30 gives center (125,215) and radii (25,15). A width of 51 still gives
			// radius 25, so Width later reads 50.
			this.CenterX = startX + (width / 2);
			this.CenterY = startY + (height / 2);
			this.RadiusX = width / 2;
			this.RadiusY = height / 2;

			return;
		}
		#endregion
	 }
}
