/*
 * Holds the shared state of an object placed on the design surface: its parent layer or group,
 * type, field number, draw order, visibility, position and size, direction, link and comment. The
 * abstract graphic subclass adds fill and frame settings. Edits go by property ID: each class's
 * ChangeProperty handles its own IDs through ChangeData.ChangeSub, which also receives the
 * ChangeList, and passes any other ID to its base, ending in CxBaseClass. GetProperty and Copy
 * chain the same way, subclass first and base last. For direction, GetRectangleWithDirection picks
 * the start corner for a direction, and GetPosAtChangeDirection recovers the start point for a new
 * direction from the covered rectangle.
 */
using System;
using System.Drawing;
using Alvovia.CxCommon.Change;
using Alvovia.CxCommon.PdfFile.Lib;

namespace Alvovia.CxCommon.Fed.Object {
    /// <summary>
    /// CxObjectのクラスのオブジェクト
    /// </summary>
    public class CxObject : CxBaseClass {
        /// <summary>
        /// FLAGバイトのビット位置
        /// </summary>
        public enum EmObjectFlag {
            Annotation = 0,
        }

        #region 変数

        /// <summary>
        /// 親データLayer
        /// </summary>
        internal CxLayer layer;

        /// <summary>
        /// 親データGroup
        /// </summary>
        internal CxGroup group;

        /// <summary>
        /// オブジェクトタイプ
        /// </summary>
        protected EmObjectType objectType;

        /// <summary>
        /// フィールド番号(ラベル情報を引き当てる)
        /// </summary>
        private int fieldNo;

        /// <summary>
        /// 描画順番
        /// </summary>
        private long drawSeq;

        /// <summary>
        /// 可視・不可視フラグ
        /// </summary>
        private bool visible;

        /// <summary>
        /// 開始X座標(mm)
        /// </summary>
        private long startX;

        /// <summary>
        /// 開始Y座標(mm)
        /// </summary>
        private long startY;

        /// <summary>
        /// オブジェクト幅(mm)
        /// </summary>
        private long width;

        /// <summary>
        /// オブジェクト高さ(mm)
        /// </summary>
        private long height;

        /// <summary>
        /// データ進行方向
        /// </summary>
        private EmDirection direction;

        /// <summary>
        /// 回転方向（0,90,180,270)
        /// </summary>
        private int directionAngle;

        /// <summary>
        /// リンクURL(HTTPリンク)
        /// </summary>
        private string url;

        /// <summary>
        /// アノテーションか否かの設定
        /// </summary>
        private bool annotation;

        /// <summary>
        /// デザイン面上での選択可不可設定
        /// </summary>
        private bool selectable;

        /// <summary>
        /// コメント情報
        /// </summary>
        private string comment;
        #endregion

        #region コンストラクタ

        /// <summary>
        /// デフォルトのコンストラクタ
        /// </summary>
        public CxObject() {
            // A new object has no parent, type None, is visible and selectable, runs LeftToRight
            // at angle 0, and has empty rather than null Url and Comment. The CxBaseClass
            // constructor has already run by now, setting an empty name and a new object ID.
            layer = null;
            group = null;
            objectType = EmObjectType.None;
            fieldNo = 0;
            drawSeq = 0;
            visible = true;
            startX = 0;
            startY = 0;
            width = 0;
            height = 0;
            direction = EmDirection.LeftToRight;
            directionAngle = 0;
            url = string.Empty;
            annotation = false;
            selectable = true;
            comment = string.Empty;

        }

        #endregion

        #region プロパティ

        /// <summary>
        /// 親データLayerのプロパティ
        /// </summary>
        public virtual CxLayer Layer {
            // The reorder cases in ChangeProperty use the group's list when group is set and the
            // layer's list otherwise, so an object inside a group is reordered among that group's
            // members only.
            get { return layer; }
            set { layer = value; }
        }

        /// <summary>
        /// 親データGroupのプロパティ
        /// </summary>
        public virtual CxGroup Group {
            get { return group; }
            set { group = value; }
        }

        /// <summary>
		/// オブジェクトタイプ
		/// </summary>
		public EmObjectType ObjectType {
            // Read-only from outside: only a subclass can set it, through the protected field, and
            // neither ChangeProperty nor Copy changes it.
            get { return objectType; }
		}

        /// <summary>
        /// フィールド番号(ラベル情報を引き当てる)のプロパティ
        /// </summary>
        public int FieldNo {
            get { return fieldNo; }
            set { fieldNo = value; }
        }

        /// <summary>
        /// 描画順番のプロパティ
        /// </summary>
        public long DrawSeq {
            get { return drawSeq; }
            set { drawSeq = value; }
        }

        /// <summary>
        /// 可視・不可視フラグのプロパティ
        /// </summary>
        public bool Visible {
            get { return visible; }
            set { visible = value; }
        }

        /// <summary>
        /// 開始X座標(mm)のプロパティ
        /// </summary>
        public long StartX {
            get { return startX; }
            set { startX = value; }
        }

        /// <summary>
        /// 開始Y座標(mm)のプロパティ
        /// </summary>
        public long StartY {
            get { return startY; }
            set { startY = value; }
        }

        /// <summary>
        /// オブジェクト幅(mm)のプロパティ
        /// </summary>
        public long Width {
            get { return width; }
            set { width = value; }
        }

        /// <summary>
        /// オブジェクト高さ(mm)のプロパティ
        /// </summary>
        public long Height {
            get { return height; }
            set { height = value; }
        }

        /// <summary>
        /// データ進行方向のプロパティ
        /// </summary>
        public EmDirection Direction {
            get { return direction; }
            set { direction = value; }
        }

        /// <summary>
        /// 回転方向（0,90,180,270)
        /// </summary>
        public int DirectionAngle {
            get { return directionAngle; }
            set { directionAngle = value; }
        }
        /// <summary>
        /// リンクURL(HTTPリンク)のプロパティ
        /// </summary>
        public string Url {
            get { return url; }
            set { url = value; }
        }

        /// <summary>
        /// コメント情報のプロパティ
        /// </summary>
        public string Comment {
            get { return comment; }
            set { comment = value; }
        }

        /// <summary>
		/// フィールドに対応するラベルであるか否か。
		/// </summary>
		public bool IsFieldFlg {
			// Nine types count here. Compared with CheckField this adds QR and PDF417Field and
			// leaves out Data, so the two give different answers for those three types.
			get {
				switch (objectType) {
				case EmObjectType.LabelField:		// ラベルフィールド
				case EmObjectType.List:			    // リスト
				case EmObjectType.DataField:		// データフィールド               
				case EmObjectType.ImageField:		// イメージフィールド
				case EmObjectType.Barcode:		    // バーコード
				case EmObjectType.BarcodeField:		// バーコードフィールド
                case EmObjectType.QR:               // QR
                case EmObjectType.QRField:          // QRフィールド
                case EmObjectType.PDF417Field:          // PDF417フィールド
                    return true;
				default:
					return false;
				}
			}
		}
        /// <summary>
        /// アノテーションか否かの設定のプロパティ
        /// </summary>
        public bool Annotation {
            // Reached only through this property. No property ID reads or changes it, but Copy
            // carries it over.
            get { return annotation; }
            set { annotation = value; }
        }

        /// <summary>
        /// デザイン面上での選択可不可設定のプロパティ
        /// </summary>
        public bool Selectable {
            // Not copied by Copy and not reachable by property ID, so a copy keeps its own value,
            // which is true on a new object.
            get { return selectable; }
            set { selectable = value; }
        }

        #endregion

        #region メソッド

        /// <summary>
		/// オブジェクトがカバーする矩形領域を取得
		/// </summary>
		/// <returns>矩形領域(インチ)</returns>
		/// <remarks>
		/// <para>【座標系について】</para>
		/// <para>デザイン面のドットではなく、</para>
		/// <para>1インチ=1000単位の座標を使用しています。</para>
		/// </remarks>
		public virtual Rectangle GetRectangle() {

			// 矩形クラスの生成
            Rectangle rect = new Rectangle((int)startX, (int)startY, (int)width, (int)height);
			
			// This base result ignores direction: the start point is always the top-left corner,
			// and the long fields are narrowed to int, so coordinates must fit in int.
			return rect;
		}

        /// <summary>
		/// オブジェクトがカバーする矩形領域を進行方向から求める
		/// </summary>
		/// <returns>矩形領域(インチ)</returns>
		/// <remarks>
		/// <para>高さ、幅と進行方向から座標系から矩形領域を求める</para>
		/// </remarks>
        public Rectangle GetRectangleWithDirection(EmDirection objDirection,long dwidth, long dheight)
        {
            // Builds the covered rectangle from the current start point, using the given size
            // instead of the stored one, and treats the start point as a different corner for each
            // direction.
            Rectangle rect = new Rectangle();
            switch (objDirection)
            {
                // Any value not listed below also lands here, with the start as the top-left
                // corner.
                case EmDirection.LeftToRight:
                default:
                    rect.X = (int)startX;
                    rect.Y = (int)startY;
                    rect.Width = (int)dwidth;
                    rect.Height = (int)dheight;
                    break;

                // The start is the bottom-right corner. With start (100,200), dwidth 50 and
                // dheight 20 the rectangle is X 50, Y 180, 50 wide and 20 high.
                case EmDirection.RightToLeft:
                    rect.X = (int)startX - (int)dwidth;
                    rect.Y = (int)startY - (int)dheight;
                    rect.Width = (int)dwidth;
                    rect.Height =(int) dheight;
                    break;
                // Vertical directions swap the sides, so dwidth runs along Y. Start (100,200) with
                // dwidth 50 and dheight 20 gives X 100, Y 150, 20 wide and 50 high, with the start
                // at the bottom-left.
                case EmDirection.DownToUp:
                    rect.X = (int)startX;
                    rect.Y = (int)startY - (int)dwidth;
                    rect.Width = (int)dheight;
                    rect.Height = (int)dwidth;
                    break;
                // Same swap with the start at the top-right: X is 100 - 20 = 80, Y is 200, and the
                // rectangle is 20 by 50.
                case EmDirection.UpToDown:
                    rect.X = (int)startX - (int)dheight;
                    rect.Y = (int)startY; 
                    rect.Width = (int)dheight;
                    rect.Height = (int)dwidth; 
                    break;
            }

            return rect;
        }

        /// <summary>
        /// オブジェクトの進行方向を変更したさいの開始位置を取得する
        /// </summary>
        /// <param name="newDirection">新しい進行方向</param>
        /// <returns>座標</returns>
        public Point GetPosAtChangeDirection(EmDirection newDirection, long dwidth, long dheight){
			
			// The result comes from GetRectangle, which the objects that turn (text, barcode, QR,
			// image) override to follow the current direction, so the start point may be any corner.
			Point pos = new Point((int)startX, (int)startY);
        
			// 現在と同じ座標系場合は現在の座標(つまり動作なし)
			if (newDirection == this.direction) {
				// Returning here leaves the start point untouched even when dwidth and dheight
				// differ from the stored size.
				return pos;
			}

            // The rectangle comes from the virtual GetRectangle, so a subclass override decides
            // which area the new start is measured from.
            Rectangle rect = GetRectangle();
			
			// Each case reverses the matching case in GetRectangleWithDirection by adding back the
			// distance that one subtracts. Example: Left 50, Top 180 turned to RightToLeft with
			// dwidth 50 and dheight 20 gives start (100, 200).
			switch(newDirection){
			
				case EmDirection.LeftToRight:		// 左から右方向
					pos.X = rect.Left;
					pos.Y = rect.Top;
					break;
			
				case EmDirection.RightToLeft:		// 右から左方向
					pos.X = rect.Left+(int)dwidth;
					pos.Y = rect.Top + (int)dheight;
					break;

				// The start is the bottom-left corner, dwidth below the top edge, because the run
				// goes along Y.
				case EmDirection.DownToUp:			// 下から上方向
					pos.X = rect.Left;
					pos.Y = rect.Top + (int)dwidth;
					break;

				// The start is the top-right corner, dheight to the right of the left edge.
				case EmDirection.UpToDown:			// 上から下方向
					pos.X = rect.Left + (int)dheight ;
					pos.Y = rect.Top;
					break;
			}

			return pos;
		}

		/// <summary>
		/// オブジェクトがカバーする矩形領域を設定
		/// </summary>
		/// <param name="rect">新しい矩形領域(インチ)</param>
		/// <remarks>
		/// <para>【座標系について】</para>
		/// <para>デザイン面のドットではなく、</para>
		/// <para>1インチ=1000単位の座標を使用しています。</para>
		/// </remarks>
		public virtual void SetRectangle(Rectangle rect){
			
			// 矩形領域を設定
			startX = rect.X;
			// Stores the rectangle as start point and size with no direction adjustment. The
			// ObjectRectAngle change case relies on this to write back what GetRectangle read.
			startY = rect.Y;
            width = rect.Width;
            height = rect.Height;
		}


		/// <summary>
		/// オフセット移動処理
		/// </summary>
		/// <param name="offset">オフセット値(インチ)</param>
		/// <remarks>
		/// <para>【座標系について】</para>
		/// <para>デザイン面のドットではなく、</para>
		/// <para>1インチ=1000単位の座標を使用しています。</para>
		/// </remarks>
		public virtual void Offset(Point offset)
        {
            // Only the start point moves; width, height and direction stay the same, so the
            // covered area shifts by exactly the offset.
            startX += offset.X;
            startY += offset.Y;
        }
#region CHANGEメソッド
		/// <summary>
		/// 座標以外のプロパティ変更処理。座標はデザイン面からのみ
		/// </summary>
		/// <param name="before">変更クラス</param>
		/// <param name="propertyId">プロパティID</param>
		/// <param name="data">値</param>
		/// <returns>変更結果</returns>
		public override bool ChangeProperty(ref ChangeList before, EmPropertyId propertyId, object data){

            // Scratch locals for the cases that cannot hand a field to ChangeSub directly: the
            // direction enum, the reorder markers and the rectangle.
            int itype;
            Rectangle rect;

			// Each handled ID changes its field in place through ChangeSub and returns true. The
			// same ChangeList reference goes along so the change can be recorded there.
			switch (propertyId) {
				case EmPropertyId.ObjectFieldNo:
					ChangeData.ChangeSub(ref before, propertyId, ref fieldNo, data);
					break;
				case EmPropertyId.ObjectDrawSeq:
					ChangeData.ChangeSub(ref before, propertyId, ref drawSeq, data);
					break;
				case EmPropertyId.ObjectVisible:
					ChangeData.ChangeSub(ref before, propertyId, ref visible, data);
					break;
                case EmPropertyId.ObjectStartX:
                    ChangeData.ChangeSub(ref before, propertyId, ref startX, data);
                    break;
                case EmPropertyId.ObjectStartY:
                    ChangeData.ChangeSub(ref before, propertyId, ref startY, data);
                    break;
                case EmPropertyId.ObjectWidth:
                    ChangeData.ChangeSub(ref before, propertyId, ref width, data);
                    break;
				case EmPropertyId.ObjectHeight:
					ChangeData.ChangeSub(ref before, propertyId, ref height, data);
					break;
				// Column, column width, row and row height are aliases. They change the same
				// fields as StartX, Width, StartY and Height, and pass those IDs to ChangeSub, so
				// ChangeSub sees the plain coordinate ID rather than the alias.
				case EmPropertyId.ObjectColumn:						// 列
					ChangeData.ChangeSub(ref before, EmPropertyId.ObjectStartX, ref startX, data);
					break;
				case EmPropertyId.ObjectColumnWidth:				// 列幅
					ChangeData.ChangeSub(ref before, EmPropertyId.ObjectWidth, ref width, data);
					break;
				case EmPropertyId.ObjectRow:						// 行
					ChangeData.ChangeSub(ref before, EmPropertyId.ObjectStartY, ref startY, data);
					break;
				case EmPropertyId.ObjectRowHeight:					// 行高さ
					ChangeData.ChangeSub(ref before, EmPropertyId.ObjectHeight, ref height, data);
					break;
				case EmPropertyId.ObjectDirection:
                    // The enum field goes through an int local passed by ref and is cast back
                    // afterwards, so direction takes whatever int ChangeSub leaves, even one that
                    // is not a named EmDirection.
                    itype = (int)direction;
                    ChangeData.ChangeSub(ref before, propertyId, ref itype, data);
                    direction = (EmDirection)itype;
					break;
				case EmPropertyId.ObjectDirectionAngle:
					ChangeData.ChangeSub(ref before, propertyId, ref directionAngle, data);
					break;
				case EmPropertyId.ObjectPositionTop:				// 最前列へ
                    // The -1 is only a marker handed to ChangeSub with the ID. The actual effect
                    // is the move that follows, to the last index (Count - 1) of the owning list.
                    itype = -1;
                    ChangeData.ChangeSub(ref before, propertyId, ref itype, data);
                    // Group takes precedence over layer. Without a group, Layer has to be set for
                    // the move to work.
                    if (group != null) {
                        group.ObjectList.ObjectPositionMove(this, group.ObjectList.Count - 1);
                    } else {
                        Layer.ObjectList.ObjectPositionMove(this, layer.ObjectList.Count - 1);
                    }
					break;
				case EmPropertyId.ObjectPositionBottom:				// 最背面へ
                    itype = -1;
                    ChangeData.ChangeSub(ref before, propertyId, ref itype, data);
                    if (group != null) {
                        // Index 0 is the first position of the same owning list.
                        group.ObjectList.ObjectPositionMove(this, 0);
                    } else {
                        Layer.ObjectList.ObjectPositionMove(this, 0);
                    }
					break;
				case EmPropertyId.ObjectUrl:						// リンク先
					// For types CheckField rejects, ChangeSub is not called, the URL stays as it
					// is and false is returned.
					if (CheckField()) {
						ChangeData.ChangeSub(ref before, propertyId, ref url, data);
					} else {
						return false;
					}
					break;
                case EmPropertyId.ObjectRectAngle:                  // 外接矩形指定
                    // Read, change and write back through the virtual GetRectangle and
                    // SetRectangle, so a subclass that overrides them sees its own rectangle form
                    // on both sides.
                    rect = GetRectangle();
                    ChangeData.ChangeSub(ref before, propertyId, ref rect, data);
                    SetRectangle(rect);
                    break;
                case EmPropertyId.ObjectComment:                    // コメント情報
                    ChangeData.ChangeSub(ref before, propertyId, ref comment, data);
                    break;
				default:
					// IDs not handled here go to CxBaseClass. It changes the name, refuses the
					// index and returns false for anything else.
					return base.ChangeProperty(ref before, propertyId, data);
			}
			return true;
		}

		/// <summary>
		/// 座標以外のプロパティ取得処理
		/// </summary>
		/// <param name="propertyId">プロパティID</param>
		/// <param name="data">値</param>
		/// <returns>成否</returns>
		public override bool GetProperty(EmPropertyId propertyId, ref object data){
            // Values come back boxed in data. Direction is boxed as EmDirection, not int, and
            // ObjectType is readable here although ChangeProperty has no case for it. When false
            // is returned, data is left as passed in.
            switch (propertyId) {
                case EmPropertyId.ObjectType:
                    data = objectType;
                    break;
                case EmPropertyId.ObjectFieldNo:
                    data = fieldNo;
                    break;
                case EmPropertyId.ObjectDrawSeq:
                    data = drawSeq;
                    break;
                case EmPropertyId.ObjectVisible:
                    data = visible;
                    break;
                case EmPropertyId.ObjectStartX:
                    data = startX;
                    break;
                case EmPropertyId.ObjectStartY:
                    data = startY;
                    break;
                case EmPropertyId.ObjectWidth:
                    data = width;
                    break;
                case EmPropertyId.ObjectHeight:
                    data = height;
                    break;
                // These aliases read the same fields that their ChangeProperty cases write.
                case EmPropertyId.ObjectColumn:						// 列
                    data = startX;
                    break;
                case EmPropertyId.ObjectColumnWidth:				// 列幅
                    data = width;
                    break;
                case EmPropertyId.ObjectRow:						// 行
                    data = startY;
                    break;
                case EmPropertyId.ObjectRowHeight:					// 行高さ
                    data = height;
                    break;
                case EmPropertyId.ObjectDirection:
                    data = direction;
                    break;
                case EmPropertyId.ObjectDirectionAngle:
                    data = directionAngle;
                    break;
                case EmPropertyId.ObjectUrl:
                    // Same type check as ChangeProperty, so for other types the URL cannot be read
                    // and data keeps its incoming value.
                    if (CheckField()) {
                        data = url;
                    } else {
                        return false;
                    }
                    break;
                case EmPropertyId.ObjectComment:                    // コメント情報
                    data = comment;
                    break;
                default:
                    return base.GetProperty(propertyId, ref data);
            }
            return true;
        }	
		/// <summary>
		/// コピー処理
		/// </summary>
		/// <param name="obj">コピー元のクラス</param>
		public override void Copy(CxBaseClass obj){
			// The cast throws InvalidCastException when obj is not a CxObject.
			CxObject bawObj = (CxObject)obj;
			// An existing parent layer is kept, and the source's layer is taken only when this
			// object has none. Group, selectable and objectType are never copied.
			if (layer == null) {
				layer = bawObj.layer;
			}
			fieldNo = bawObj.fieldNo;
			drawSeq = bawObj.drawSeq;
			visible = bawObj.visible;
			startX = bawObj.startX;
			startY = bawObj.startY;
			width = bawObj.width;
			height = bawObj.height;
			direction = bawObj.direction;
			directionAngle = bawObj.directionAngle;
			url = bawObj.url;
            comment = bawObj.comment;
            annotation = bawObj.annotation;

			// The base copy runs last and takes the name, index and object ID, so after Copy both
			// objects report the same ObjectID.
			base.Copy(obj);
		}
#endregion
		public override CxBaseClass Clone(){

            // Clone always creates a plain CxObject, so objectType stays None, and group and
            // selectable keep their new-object values, even when the source is a subclass.
            CxObject dst = new CxObject();
            dst.Copy(this);

			return dst;
		}

		/// <summary>
		/// フィールドに対応する項目か否か。
		/// </summary>
		/// <returns>成否</returns>
		/// <remarks>
		/// <para>フィールド対応項目にはfieldNoとdrawSeqが必要</para>
		/// </remarks>
		private bool CheckField() {
			// Eight types qualify here, and only they can read or change the URL through the
			// property-ID methods.
			switch (ObjectType) {
				case EmObjectType.LabelField:		// ラベルフィールド
				case EmObjectType.List:				// リスト
				case EmObjectType.Data:				// データ
				case EmObjectType.DataField:		// データフィールド
				case EmObjectType.ImageField:		// イメージフィールド
				case EmObjectType.Barcode:			// バーコード
				case EmObjectType.BarcodeField:		// バーコードフィールド
                case EmObjectType.QRField:           // QRフィールド
					return true;
				default:
					return false;
			}
		}
        #endregion
    }

    /// <summary>
    /// 枠線・塗りつぶしのクラス
    /// </summary>
    public abstract class CxGraphic : CxObject {

        #region 定数

        /// <summary>
        /// 透過
        /// </summary>
        public const int TRANSPARENT_TRUE = 100;

        /// <summary>
        /// 不透過
        /// </summary>
        public const int TRANSPARENT_FALSE = 0;

        #endregion

        #region 変数

        /// <summary>
        /// 塗りつぶし色
        /// </summary>
        private Color fillColor;

        /// <summary>
        /// 背景色
        /// </summary>
        private Color backColor;

        /// <summary>
        /// 塗りつぶしの模様
        /// </summary>
        private EmFillPattern fillPattern;

        /// <summary>
        /// 塗りつぶし透過
        /// </summary>
        private int transparent;

        /// <summary>
        /// 枠線フラグ
        /// </summary>
        private bool frame;
        #endregion
        #region プロパティ

        /// <summary>
        /// 線種のプロパティ
        /// </summary>
        public abstract EmLineStyle LineStyle {
            // The line settings are abstract, so each concrete graphic keeps its own line data.
            // The ChangeProperty, GetProperty and Copy of this class do not touch them.
            get;set;
        }

        /// <summary>
        /// 線幅のプロパティ
        /// </summary>
        public abstract long LineWidth {
            get;set;
        }

        /// <summary>
		/// 線色のプロパティ
		/// </summary>
		public abstract Color LineColor {
			get;set;
		}

        /// <summary>
        /// 塗りつぶし色のプロパティ
        /// </summary>
        public Color FillColor {
            get { return fillColor; }
            set { fillColor = value; }
        }

        /// <summary>
        /// 背景色のプロパティ
        /// </summary>
        public Color BackColor {
            get { return backColor; }
            set { backColor = value; }
        }

        /// <summary>
        /// 塗りつぶしの模様のプロパティ
        /// </summary>
        public EmFillPattern FillPattern {
            get { return fillPattern; }
            set { fillPattern = value; }
        }

        /// <summary>
        /// 塗りつぶし透過のプロパティ
        /// </summary>
        public int Transparent {
            // The two constants give 0 and 100, but nothing here keeps the value inside that
            // range.
            get { return transparent; }
            set { transparent = value; }
        }

        /// <summary>
        /// 枠線フラグのプロパティ
        /// </summary>
        public bool Frame {
            get { return frame; }
            set { frame = value; }
        }        
        #endregion
        #region コンストラクタ

        /// <summary>
        /// デフォルトのコンストラクタ
        /// </summary>
        public CxGraphic() {
            // A new graphic starts fully transparent (100) with no fill pattern, black fill, white
            // background and the frame on.
            fillColor = Color.Black ;
            backColor = Color.White ;
            fillPattern = EmFillPattern.None;
            transparent = TRANSPARENT_TRUE;
            frame = true;

        }

        #endregion

        #region メソッド
        #region Change
        /// <summary>
        /// 座標以外のプロパティ変更処理。座標はデザイン面からのみ
        /// </summary>
        /// <param name="before">変更クラス</param>
        /// <param name="propertyId">プロパティID</param>
        /// <param name="data">値</param>
        /// <returns>変更結果</returns>
        public override bool ChangeProperty(ref ChangeList before, EmPropertyId propertyId, object data) {
            // Fill pattern uses the same int round trip as direction in CxObject. Any other ID
            // falls through to CxObject and then to CxBaseClass.
            int itype;
			switch (propertyId) {
				case EmPropertyId.GraphicFillColor:
					ChangeData.ChangeSub(ref before, propertyId, ref fillColor, data);
					break;
				case EmPropertyId.GraphicBackColor:
					ChangeData.ChangeSub(ref before, propertyId, ref backColor, data);
					break;
				case EmPropertyId.GraphicFillPattern:
                    itype = (int)fillPattern;
					ChangeData.ChangeSub(ref before, propertyId, ref itype, data);
                    fillPattern = (EmFillPattern)itype;
					break;
				case EmPropertyId.GraphicTransparent:
					ChangeData.ChangeSub(ref before, propertyId, ref transparent, data);
					break;
				case EmPropertyId.GraphicFrame:
					ChangeData.ChangeSub(ref before, propertyId, ref frame, data);
					break;
				default:
					return base.ChangeProperty(ref before, propertyId, data);
			}
			return true;
        }

        /// <summary>
        /// 座標以外のプロパティ取得処理
        /// </summary>
        /// <param name="propertyId">プロパティID</param>
        /// <param name="data">値</param>
        /// <returns>成否</returns>
        public override bool GetProperty(EmPropertyId propertyId, ref object data) {
            switch (propertyId) {
                case EmPropertyId.GraphicFillColor:
                    data = fillColor;
                    break;
                case EmPropertyId.GraphicBackColor:
                    data = backColor;
                    break;
                case EmPropertyId.GraphicFillPattern:
                    data = fillPattern;
                    break;
                case EmPropertyId.GraphicTransparent:
                    data = transparent;
                    break;
                case EmPropertyId.GraphicFrame:
                    data = frame;
                    break;
                default:
                    return base.GetProperty(propertyId, ref data);
            }
            return true;
        }

        /// <summary>
        /// コピー処理
        /// </summary>
        /// <param name="obj">コピー元のクラス</param>
        public override void Copy(CxBaseClass obj) {
            // The cast throws when obj is not a CxGraphic. The fill settings are copied here, then
            // CxObject.Copy and CxBaseClass.Copy finish the chain.
            CxGraphic bawObj = (CxGraphic)obj;
            fillColor = bawObj.fillColor;
            backColor = bawObj.backColor;
            fillPattern = bawObj.fillPattern;
            transparent = bawObj.transparent;
            frame = bawObj.frame;

            base.Copy(obj);
        }
        #endregion
        #endregion
        }
}
