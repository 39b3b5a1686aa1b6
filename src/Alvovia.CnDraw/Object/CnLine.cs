/*
 * A line graphic with two ways of holding its ends. In plain mode the start and end X/Y live in
 * the inherited property store (GetProperty/ChangeProperty and base.StartX/StartY). In LP mode,
 * flagged by isLpMode, the ends are held as column/row counts in the in* fields, and positions are
 * derived as column × gridX and row × gridY. In LP mode each coordinate or column/row setter
 * compares the horizontal span |endColumn − startColumn| × gridX with the vertical span |endRow −
 * startRow| × gridY and collapses the line to horizontal or vertical, with equal spans counting as
 * horizontal. Constructors build a CxPolygon of type Line, set the ends through these properties
 * and finish with SetDrawObject, which caches the end position in inEndX/inEndY; copies flow
 * through CopyLine → CopyGraphic → CopyObject → CreateObject.
 */
namespace Alvovia.CnDraw.Object {
    using System;

    using Alvovia.CnDraw.Constants;

    using Alvovia.CxCommon;
    using Alvovia.CxCommon.Change;
    using Alvovia.CxCommon.Fed.Object;
    using Alvovia.CxCommon.Util;

    using System.Drawing;


    /// <summary>
    /// 線オブジェクト
    /// </summary>
    public class CnLine : CnGraphic, ILpMode {

        /// <summary>
        /// LP開始桁
        /// </summary>
        internal long inStartColumn;

        /// <summary>
        /// LP開始行
        /// </summary>
        internal long inStartRow;

        /// <summary>
        /// LP終了桁
        /// </summary>
        internal long inEndColumn;

        /// <summary>
        /// LP終了行
        /// </summary>
        internal long inEndRow;

        /// <summary>
        /// LP終了X座標（DrawObject座標保存用）
        /// </summary>
        internal long inEndX;

        /// <summary>
        /// LP終了Y座標（DrawObject座標保存用）
        /// </summary>
        internal long inEndY;

        /// <summary>
        /// グリッドX
        /// </summary>
        private long gridX = 1;

        /// <summary>
        /// グリッドY
        /// </summary>
        private long gridY = 1;

        /// <summary>
        /// コンストラクタ
        /// </summary>
        public CnLine() {
            //処理ログ出力：コンストラクタ
            if (CoReports.Logger.outLogFlg) {
                // Only the parameterless constructor checks the log flag. It builds no CxPolygon
                // and sets no coordinates, so gridX and gridY keep their default of 1.
                CoReports.WriteLogConstructor();
            }
        }

        /// <summary>
        /// コンストラクタ
        /// </summary>
        /// <param name="startX">開始X座標</param>
        /// <param name="startY">開始Y座標</param>
        /// <param name="endX">終了X座標</param>
        /// <param name="endY">終了Y座標</param>
        public CnLine(long startX, long startY, long endX, long endY) {
            //処理ログ出力：抑止
            CoReports.Logger.outLogFlg = false;

            //名桃座標を初期化
            SetMember(cnLayer, new CxPolygon(EmObjectType.Line));

            //引数値のセット
            this.StartX = startX;
            // The ends go through the property setters, not the fields, so the isLpMode branch
            // inside each setter decides between grid snapping and plain storage.
            this.StartY = startY;
            this.EndX = endX;
            this.EndY = endY;

            // SetDrawObject must run after all four ends are set, because its override copies the
            // finished EndX/EndY into inEndX/inEndY.
            SetDrawObject();

            CoReports.WriteLogConstructor();
        }

        /// <summary>
        /// コンストラクタ
        /// </summary>
        /// <param name="startColumn">開始桁</param>
        /// <param name="startRow">開始行</param>
        /// <param name="endColumn">終了桁</param>
        /// <param name="endRow">終了行</param>
        /// <param name="gridSpacingX">保障桁Ｘ方向ドット数群セパレータ付き</param>
        /// <param name="gridSpacingY">保障行Ｙ方向ドット数群セパレータ付き</param>
        public CnLine(long startColumn, long startRow, long endColumn, long endRow, long gridSpacingX, long gridSpacingY) {

            //処理ログ出力：抑止
            CoReports.Logger.outLogFlg = false;

            //名桃座標を初期化
            SetMember(cnLayer, new CxPolygon(EmObjectType.Line));

            // SetLayerMode has to come before the column/row assignments. It stores gridX/gridY,
            // which every column-to-position conversion below multiplies or divides by, and it
            // also overwrites the in* column/row fields from the current column/row properties.
            this.SetLayerMode(gridSpacingX, gridSpacingY);

            // The four fields are primed with the requested columns and rows before the setters
            // run. Each setter compares its new value against the other endpoint's in* fields, so
            // without this the first setter would measure against whatever SetLayerMode left
            // there.
            this.inStartColumn = startColumn;
            this.inStartRow = startRow;
            this.inEndColumn = endColumn;
            this.inEndRow = endRow;
            // After each setter the spans are compared again. For (2,1)–(7,1) with both grids 10,
            // the horizontal span is |7−2|×10 = 50 and the vertical span is |1−1|×10 = 0, so the
            // line stays horizontal and the end row follows the start row.
            this.StartColumn = startColumn;
            this.StartRow = startRow;
            this.EndColumn = endColumn;
            this.EndRow = endRow;

            // SetDrawObject comes last, so the cached inEndX/inEndY reflect the snapped end rather
            // than the raw arguments.
            SetDrawObject();

            CoReports.WriteLogConstructor();
        }

        /// <summary>
        /// コンストラクタ
        /// </summary>
        /// <param name="start">開始Point</param>
        /// <param name="end">終了Point</param>
        public CnLine(System.Drawing.Point start, System.Drawing.Point end) {
            //処理ログ出力：抑止
            CoReports.Logger.outLogFlg = false;

            //名桃座標を初期化
            SetMember(cnLayer, new CxPolygon(EmObjectType.Line));

            //引数値のセット
            this.StartX = start.X;
            // Point coordinates are int and widen to long. The assignments take the same setter
            // path as the long-argument constructor.
            this.StartY = start.Y;
            this.EndX = end.X;
            this.EndY = end.Y;

            SetDrawObject();

            CoReports.WriteLogConstructor();
        }

        /// <summary>
        /// コンストラクタ
        /// </summary>
        /// <param name="cnObject">オブジェクト</param>
        public CnLine(CnObject cnObject) {
            // The source is checked with CoReports.NullCheck before any state is touched. The copy
            // then builds a line from the source's start to start + (Width, Height), as
            // CreateObject computes it.
            CoReports.NullCheck(cnObject);

            //処理ログ出力：抑止
            CoReports.Logger.outLogFlg = false;

            //名桃座標を初期化
            SetMember(cnLayer, new CxPolygon(EmObjectType.Line));

            //CnObjectのコピー
            CopyObject(cnObject);

            //描画オブジェクトセット
            SetDrawObject();

            //処理ログ出力：コンストラクタ
            CoReports.WriteLogConstructor();
        }

        /// <summary>
        /// コンストラクタ
        /// </summary>
        /// <param name="cnGraphic">図形オブジェクト</param>
        public CnLine(CnGraphic cnGraphic) {
            // CopyGraphic brings the geometry via CopyObject plus line colour, style and width. A
            // plain CnGraphic source carries no arrows, so the arrow properties are not copied
            // here.
            CoReports.NullCheck(cnGraphic);

            //処理ログ出力：抑止
            CoReports.Logger.outLogFlg = false;

            //名桃座標を初期化
            SetMember(cnLayer, new CxPolygon(EmObjectType.Line));

            //クラス内容のコピー
            CopyGraphic(cnGraphic);

            //描画オブジェクトセット
            SetDrawObject();

            //処理ログ出力：コンストラクタ
            CoReports.WriteLogConstructor();
        }

        /// <summary>
        /// コンストラクタ
        /// </summary>
        /// <param name="cnLine">線オブジェクト</param>
        public CnLine(CnLine cnLine) {
            // Unlike the CnObject and CnGraphic paths, CopyLine also copies arrows and the exact
            // end points, including the source's LP grid and columns.
            CoReports.NullCheck(cnLine);

            //処理ログ出力：抑止
            CoReports.Logger.outLogFlg = false;

            //名桃座標を初期化
            SetMember(cnLayer, new CxPolygon(EmObjectType.Line));

            //クラス内容のコピー
            CopyLine(cnLine);

            //描画オブジェクトセット
            SetDrawObject();

            //処理ログ出力：コンストラクタ
            CoReports.WriteLogConstructor();
        }

        /// <summary>
        /// Lineオブジェクトをコピー
        /// </summary>
        /// <param name="cnLine">Line</param>
        protected virtual void CopyLine(CnLine cnLine) {
            // CopyGraphic runs first and sets coordinates from the source's
            // StartX/StartY/Width/Height. Width and Height are absolute, so direction is lost at
            // that point, but the position block at the end of this method overwrites those
            // coordinates with the real ends.
            CopyGraphic(cnLine);

            //矢印の種類の設定
            this.EndArrowExtent = cnLine.EndArrowExtent;
            // Each arrow property is copied through its public setter, so every value passes
            // through EnumConv and ChangeProperty.
            this.EndArrowLength = cnLine.EndArrowLength;
            this.EndArrowType = cnLine.EndArrowType;
            this.StartArrowExtent = cnLine.StartArrowExtent;
            this.StartArrowLength = cnLine.StartArrowLength;
            this.StartArrowType = cnLine.StartArrowType;

            //位置とサイズの設定
            if (cnLine.IsLpMode()) {
                // A source in LP mode passes on its grid, so the copied columns map to the same
                // positions as in the source.
                this.SetLayerMode(cnLine.gridX, cnLine.gridY);

                this.StartColumn = cnLine.StartColumn;
                this.StartRow = cnLine.StartRow;
                this.EndColumn = cnLine.EndColumn;
                this.EndRow = cnLine.EndRow;
                // Positions are recomputed from the source columns and the grid just copied. For
                // example, StartColumn 3 with gridX 10 gives StartX 30, which the StartX setter
                // divides back to column 3.
                this.StartX = cnLine.StartColumn * this.gridX;
                this.StartY = cnLine.StartRow * this.gridY;
                this.EndX = cnLine.EndColumn * this.gridX;
                this.EndY = cnLine.EndRow * this.gridY;
            } else {
                // In plain mode the setters store values without snapping, so the ends are copied
                // as they stand.
                this.EndX = cnLine.EndX;
                this.EndY = cnLine.EndY;
                this.StartX = cnLine.StartX;
                this.StartY = cnLine.StartY;
            }
        }

        #region プロパティ

        /// <summary>
        /// 終了矢印の形式軸値取得
        /// </summary>
        public ConArrowExtent EndArrowExtent {
            get {
                // The store holds an int. It is cast to EmArrowExtent and mapped by EnumConv to
                // the public ConArrowExtent.
                return EnumConv.ArrowExtentToEnum((EmArrowExtent)this.GetProperty(EmPropertyId.EndArrowExtent));
            }
            // The setter converts back to the Em value for storage and also hands the public value
            // to ChangeProperty.
            set {
                //プロパティの変更
                ChangeProperty(EmPropertyId.EndArrowExtent, (int)EnumConv.EnumToArrowExtent(value), value);
            }
        }

        /// <summary>
        /// 終了矢印の大きさ軸値取得
        /// </summary>
        public ConArrowLength EndArrowLength {
            get {
                // Uses the same Em/Con conversion pair as EndArrowExtent, keyed by EndArrowLength.
                return EnumConv.ArrowLengthToEnum((EmArrowLength)this.GetProperty(EmPropertyId.EndArrowLength));
            }
            set {
                //プロパティの変更
                ChangeProperty(EmPropertyId.EndArrowLength, (int)EnumConv.EnumToArrowLength(value), value);
            }
        }

        /// <summary>
        /// 終了矢印の種類の値を取得
        /// </summary>
        public ConArrowType EndArrowType {
            get {
                // The end arrow type is stored under the EndArrowStyle id, not an id named for
                // type.
                return EnumConv.ArrowTypeToEnum((EmArrowType)this.GetProperty(EmPropertyId.EndArrowStyle));
            }
            set {
                //プロパティの変更
                ChangeProperty(EmPropertyId.EndArrowStyle, (int)EnumConv.EnumToArrowType(value), value);
            }
        }

        /// <summary>
        /// 終了位置X値<param name="value">指定されたX座標</param>
        /// </summary>
        public long EndX {
            get {
                if (this.isLpMode) {
                    // In LP mode the end X is derived, never read from the store. For example,
                    // inEndColumn 4 with gridX 25 gives 100.
                    return this.inEndColumn * this.gridX;
                } else {
                    // In plain mode ObjectEndX is read from the store with conversion between
                    // this.Unit and EmUnit.Twip1000.
                    return (long)GetProperty(EmPropertyId.ObjectEndX, this.Unit, EmUnit.Twip1000);
                }
            }
            set {
                // The end column is recomputed on every set, in plain mode too, so inEndColumn
                // keeps tracking the X position while LP mode is off.
                this.inEndColumn = UnitConv.dRound(Convert.ToDouble(value) / this.gridX);

                if (this.isLpMode) {
                    // A horizontal span smaller than the vertical span means the line is treated
                    // as vertical, and the X change is dropped by pinning the end column to the
                    // start column. Example with grid 10: start (0,0) and end row 4; EndX = 30
                    // gives column 3, and 30 < 40, so inEndColumn falls back to 0.
                    if (Math.Abs((this.inEndColumn - this.inStartColumn) * this.gridX)
                            < Math.Abs((this.inEndRow - this.inStartRow) * this.gridY)) {
                        this.inEndX = this.inStartColumn * this.gridX;
                        this.inEndColumn = this.inStartColumn;
                        // プロパティの変更
                        ChangeProperty(EmPropertyId.ObjectEndColumn, this.inEndX, this.inEndColumn, this.Unit, EmUnit.Twip1000);
                    } else {
                        // Otherwise, including equal spans, the line is horizontal. The new X is
                        // kept, and the end row is pulled to the start row and reported as
                        // ObjectEndRow.
                        this.inEndX = this.inEndColumn * this.gridX;
                        // プロパティの変更
                        ChangeProperty(EmPropertyId.ObjectEndX, this.inEndX, value, this.Unit, EmUnit.Twip1000);

                        this.inEndY = this.inStartRow * this.gridY;
                        this.inEndRow = this.inStartRow;
                        // プロパティの変更
                        ChangeProperty(EmPropertyId.ObjectEndRow, this.inEndY, this.inEndRow, this.Unit, EmUnit.Twip1000);
                    }
                } else {
                    // In plain mode the value is cached in inEndX and stored as given.
                    this.inEndX = value;
                    ChangeProperty(EmPropertyId.ObjectEndX, this.inEndX, this.Unit, EmUnit.Twip1000);
                }
            }
        }

        /// <summary>
        /// 終了位置Y値<param name="value">指定されたY座標</param>
        /// </summary>
        public long EndY {
            get {
                if (this.isLpMode) {
                    // In LP mode the end Y is derived as inEndRow × gridY.
                    return this.inEndRow * this.gridY;
                } else {
                    return (long)GetProperty(EmPropertyId.ObjectEndY, this.Unit, EmUnit.Twip1000);
                }
            }
            set {
                // The end row is recomputed on every set, as the end column is in EndX.
                this.inEndRow = UnitConv.dRound(Convert.ToDouble(value) / this.gridY);

                if (this.isLpMode) {
                    // Using >= here and < in EndX makes a tie resolve to horizontal in both
                    // setters. Example with grid 10: start (0,0) and end column 5; EndY = 20 gives
                    // row 2, and 50 ≥ 20, so the end row is pinned back to 0 and the Y change is
                    // dropped.
                    if (Math.Abs((this.inEndColumn - this.inStartColumn) * this.gridX)
                            >= Math.Abs((this.inEndRow - this.inStartRow) * this.gridY)) {
                        this.inEndY = this.inStartRow * this.gridY;
                        this.inEndRow = this.inStartRow;
                        // プロパティの変更
                        ChangeProperty(EmPropertyId.ObjectEndRow, this.inEndY, this.inEndRow, this.Unit, EmUnit.Twip1000);
                    } else {
                        // Vertical case: the new Y is kept, and the end column is pulled to the
                        // start column and reported as ObjectEndColumn.
                        this.inEndY = this.inEndRow * this.gridY;
                        // プロパティの変更
                        ChangeProperty(EmPropertyId.ObjectEndY, this.inEndY, value, this.Unit, EmUnit.Twip1000);

                        this.inEndX = this.inStartColumn * this.gridX;
                        this.inEndColumn = this.inStartColumn;
                        // プロパティの変更
                        ChangeProperty(EmPropertyId.ObjectEndColumn, this.inEndX, this.inEndColumn, this.Unit, EmUnit.Twip1000);
                    }
                } else {
                    // In plain mode the value is cached in inEndY and stored as given.
                    this.inEndY = value;
                    ChangeProperty(EmPropertyId.ObjectEndY, this.inEndY, this.Unit, EmUnit.Twip1000);
                }
            }
        }

        /// <summary>
        /// 始点矢印の形式軸値取得
        /// </summary>
        public ConArrowExtent StartArrowExtent {
            get {
                // Uses the same Em/Con conversion as the end arrow properties, keyed by the start
                // ids.
                return EnumConv.ArrowExtentToEnum((EmArrowExtent)this.GetProperty(EmPropertyId.StartArrowExtent));
            }
            set {
                //プロパティの変更
                ChangeProperty(EmPropertyId.StartArrowExtent, (int)EnumConv.EnumToArrowExtent(value), value);
            }
        }

        /// <summary>
        /// 始点矢印の大きさ軸値取得
        /// </summary>
        public ConArrowLength StartArrowLength {
            get {
                // Same conversion as EndArrowLength, for the start end.
                return EnumConv.ArrowLengthToEnum((EmArrowLength)this.GetProperty(EmPropertyId.StartArrowLength));
            }
            set {
                //プロパティの変更
                ChangeProperty(EmPropertyId.StartArrowLength, (int)EnumConv.EnumToArrowLength(value), value);
            }
        }

        /// <summary>
        /// 始点矢印の種類の値を取得
        /// </summary>
        public ConArrowType StartArrowType {
            get {
                // As with the end arrow, the type is kept under the StartArrowStyle id.
                return EnumConv.ArrowTypeToEnum((EmArrowType)this.GetProperty(EmPropertyId.StartArrowStyle));
            }
            set {
                //プロパティの変更
                ChangeProperty(EmPropertyId.StartArrowStyle, (int)EnumConv.EnumToArrowType(value), value);
            }
        }

        #region オーバーライド

        /// <summary>
        /// 対象物の背景色を設定する。<paramref name="value"/>は設定する色
        /// </summary>
        public override Color BackColor {
            get {
                // Background colour lives only in the inherited inBackColor field.
                return this.inBackColor;
            }
            set {
                // The setter makes no ChangeProperty call, unlike the arrow and coordinate
                // properties.
                this.inBackColor = value;
            }
        }

        /// <summary>
        /// 対象物の塗りつぶすかどうかを設定する。すでに設定されている場合は、現在の設定を返す。<paramref name="value"/>が設定されている場合は、設定する
        /// </summary>
        public override bool Transparent {
            get {
                // Transparency lives only in the inTransparent field, and setting it reports no
                // property change.
                return this.inTransparent;
            }
            set {
                this.inTransparent = value;
            }
        }

        /// <summary>
        /// 始点位置X値取得
        /// </summary>
        public override long StartX {
            get {
                if (this.isLpMode) {
                    // In LP mode the start X is derived from the start column; in plain mode it
                    // comes from the base property.
                    return this.inStartColumn * this.gridX;
                } else {
                    return base.StartX;
                }
            }
            set {
                // The start column is recomputed on every set, in plain mode too.
                this.inStartColumn = UnitConv.dRound(Convert.ToDouble(value) / this.gridX);

                if (this.isLpMode) {
                    // A vertical line keeps its X by moving the start column onto the end column.
                    // Example with grid 10: start column 0 and end (0,4); StartX = 30 gives column
                    // 3, and 30 < 40, so the start column returns to 0.
                    if (Math.Abs((this.inEndColumn - this.inStartColumn) * this.gridX)
                             < Math.Abs((this.inEndRow - this.inStartRow) * this.gridY)) {
                        this.inStartX = this.inEndColumn * this.gridX;
                        this.inStartColumn = this.inEndColumn;
                        // プロパティの変更
                        ChangeProperty(EmPropertyId.ObjectColumn, this.inStartX, this.inStartColumn, this.Unit, EmUnit.Twip1000);
                    } else {
                        // Horizontal case, including ties: the new start X is kept and the end row
                        // is pulled to the start row.
                        this.inStartX = this.inStartColumn * this.gridX;
                        this.inEndY = this.inStartRow * this.gridY;
                        this.inEndRow = this.inStartRow;
                        // プロパティの変更
                        ChangeProperty(EmPropertyId.ObjectEndRow, this.inEndY, this.inEndRow, this.Unit, EmUnit.Twip1000);
                    }
                } else {
                    // In plain mode the value passes through unchanged.
                    this.inStartX = value;
                }

                // Both branches end here, so the base store receives the resolved inStartX, not
                // the raw argument.
                base.StartX = this.inStartX;
            }
        }

        /// <summary>
        /// 始点位置Y値取得
        /// </summary>
        public override long StartY {
            get {
                if (this.isLpMode) {
                    // In LP mode the start Y is derived as inStartRow × gridY.
                    return this.inStartRow * this.gridY;
                } else {
                    return base.StartY;
                }
            }
            set {
                // The start row is recomputed on every set, as the start column is in StartX.
                this.inStartRow = UnitConv.dRound(Convert.ToDouble(value) / this.gridY);

                if (this.isLpMode) {
                    // A horizontal line, including ties, keeps its Y by moving the start row onto
                    // the end row.
                    if (Math.Abs((this.inEndColumn - this.inStartColumn) * this.gridX)
                            >= Math.Abs((this.inEndRow - this.inStartRow) * this.gridY)) {
                        this.inStartY = this.inEndRow * this.gridY;
                        this.inStartRow = this.inEndRow;
                        // プロパティの変更
                        ChangeProperty(EmPropertyId.ObjectRow, this.inStartY, this.inStartRow, this.Unit, EmUnit.Twip1000);
                    } else {
                        // Vertical case: the new start Y is kept and the end column is pulled to
                        // the start column.
                        this.inStartY = this.inStartRow * this.gridY;
                        this.inEndX = this.inStartColumn * this.gridX;
                        this.inEndColumn = this.inStartColumn;
                        // プロパティの変更
                        ChangeProperty(EmPropertyId.ObjectEndColumn, this.inEndX, this.inEndColumn, this.Unit, EmUnit.Twip1000);
                    }
                } else {
                    this.inStartY = value;
                }

                // As in StartX, the base store gets the resolved inStartY.
                base.StartY = this.inStartY;
            }
        }

        /// <summary>
        /// 横幅の設定と取得
        /// </summary><paramref name="value"/>設定する場合横幅、無い場合バッファなし<returns>
        /// 横幅<br></br>
        /// バッファなし<br></br></returns>
        public override long Width {
            // Width is the absolute X distance between the ends, so a line running leftwards still
            // reports a positive width.
            get { return Math.Abs(EndX - StartX); }
            set {
                // IsValidTwips receives the value and the current unit before any end moves.
                IsValidTwips(value, this.Unit);

                // The end moves away from the start on the side it already lies on. Example:
                // StartX 100, EndX 40 and Width = 30 gives EndX 70. Because this goes through
                // EndX, LP snapping applies.
                if (this.StartX <= this.EndX) {
                    this.EndX = StartX + value;
                } else {
                    this.EndX = StartX - value;
                }
            }
        }

        /// <summary>
        /// 高さの設定と取得
        /// </summary><paramref name="value"/>設定する場合高さ、無い場合バッファなし<returns>
        /// 高さ<br></br>
        /// バッファなし<br></br></returns>
        public override long Height {
            // Height is the absolute Y distance between the ends.
            get { return Math.Abs(EndY - StartY); }
            set {
                IsValidTwips(value, this.Unit);

                // Same direction rule as Width. Example: StartY 50, EndY 10 and Height = 20 gives
                // EndY 30.
                if (this.StartY <= this.EndY) {
                    this.EndY = StartY + value;
                } else {
                    this.EndY = StartY - value;
                }
            }
        }

        /// <summary>
        /// 対象物の塗りつぶす色を設定する。<paramref name="value"/>は設定する色
        /// </summary>
        public override Color FillColor {
            get {
                // Fill colour is kept only in the inFillColor field, with no ChangeProperty call.
                return this.inFillColor;
            }
            set {
                this.inFillColor = value;
            }
        }

        /// <summary>
        /// 対象物の塗りつぶしパターンを設定する。<paramref name="value"/>が設定されている場合は、設定する
        /// </summary>
        public override ConFillPattern FillPattern {
            get {
                // The fill pattern is kept only in the inFillPattern field, with no ChangeProperty
                // call.
                return this.inFillPattern;
            }
            set {
                this.inFillPattern = value;
            }
        }

        #endregion

        #endregion

        #region ILpMode メンバ

        /// <summary>
        /// 開始位置桁値 大きい場合に位置を右移動
        /// </summary>
        public long StartColumn {
            get {
                if (this.IsLpMode()) {
                    // In LP mode the column comes from the ObjectColumn property, with gridX
                    // passed to GetProperty alongside the unit pair.
                    return (long)GetProperty(EmPropertyId.ObjectColumn, this.gridX, this.Unit, EmUnit.Twip1000);
                } else {
                    // Reading the column of a plain-mode object first calls EnableLpMode with the
                    // current grid, then returns inStartColumn.
                    EnableLpMode(this.gridX, this.gridY);
                    return this.inStartColumn;
                }
            }
            set {

                // The position setter runs first with its own snapping. In LP mode the requested
                // column then overwrites inStartColumn, so the span check below measures the
                // requested value.
                this.StartX = value * this.gridX;

                if (!this.isLpMode) {
                    EnableLpMode(this.gridX, this.gridY);
                } else {
                    this.inStartColumn = value;
                }

                // Vertical case: the start column and inStartX are copied from the end, with
                // inStartX taken from the cached inEndX, so a column change on a vertical line has
                // no effect.
                if (Math.Abs((this.inEndColumn - this.inStartColumn) * this.gridX)
                            < Math.Abs((this.inEndRow - this.inStartRow) * this.gridY)) {
                    this.inStartX = this.inEndX;
                    this.inStartColumn = this.inEndColumn;
                } else {
                    // Horizontal case: the end row follows the start row. Both branches then
                    // report ObjectColumn with the resolved start.
                    this.inEndY = this.inStartRow * this.gridY;
                    this.inEndRow = this.inStartRow;
                    // プロパティの変更
                    ChangeProperty(EmPropertyId.ObjectEndRow, this.inEndY, this.inEndRow, this.Unit, EmUnit.Twip1000);
                }

                // プロパティの変更
                ChangeProperty(EmPropertyId.ObjectColumn, this.inStartX, this.inStartColumn, this.Unit, EmUnit.Twip1000);
            }
        }

        /// <summary>
        /// 開始位置行値 大きい場合に位置を上移動
        /// </summary>
        public long StartRow {
            get {
                if (this.IsLpMode()) {
                    // In LP mode the row comes from the ObjectRow property, using gridY.
                    return (long)GetProperty(EmPropertyId.ObjectRow, this.gridY, this.Unit, EmUnit.Twip1000);
                } else {
                    EnableLpMode(this.gridX, this.gridY);
                    return this.inStartRow;
                }
            }
            set {

                // StartY snaps first. In LP mode the requested row then replaces inStartRow before
                // the span check.
                this.StartY = value * this.gridY;

                if (!this.isLpMode) {
                    EnableLpMode(this.gridX, this.gridY);
                } else {
                    this.inStartRow = value;
                }

                // With a tie or a horizontal line, the start row and inStartY are copied from the
                // end row and the cached inEndY, so the row change is dropped.
                if (Math.Abs((this.inEndColumn - this.inStartColumn) * this.gridX)
                        >= Math.Abs((this.inEndRow - this.inStartRow) * this.gridY)) {
                    this.inStartY = this.inEndY;
                    this.inStartRow = this.inEndRow;
                } else {
                    // Vertical case: the end column follows the start column. Both branches then
                    // report ObjectRow.
                    this.inEndX = this.inStartColumn * this.gridX;
                    this.inEndColumn = this.inStartColumn;
                    // プロパティの変更
                    ChangeProperty(EmPropertyId.ObjectEndColumn, this.inEndX, this.inEndColumn, this.Unit, EmUnit.Twip1000);
                }

                // プロパティの変更
                ChangeProperty(EmPropertyId.ObjectRow, this.inStartY, this.inStartRow, this.Unit, EmUnit.Twip1000);
            }
        }

        /// <summary>
        /// 終了位置桁値
        /// </summary>
        public long EndColumn {
            get {
                if (this.IsLpMode()) {
                    // In LP mode the end column comes from the ObjectEndColumn property, using
                    // gridX.
                    return (long)GetProperty(EmPropertyId.ObjectEndColumn, this.gridX, this.Unit, EmUnit.Twip1000);
                } else {
                    EnableLpMode(this.gridX, this.gridY);
                    return this.inEndColumn;
                }
            }
            set {

                // EndX snaps first. In LP mode the requested column then replaces inEndColumn
                // before the span check.
                this.EndX = value * this.gridX;

                if (!this.isLpMode) {
                    EnableLpMode(this.gridX, this.gridY);
                } else {
                    this.inEndColumn = value;
                }

                // Vertical case: the end column is pinned to the start column and inEndX is
                // recomputed from it.
                if (Math.Abs((this.inEndColumn - this.inStartColumn) * this.gridX)
                            < Math.Abs((this.inEndRow - this.inStartRow) * this.gridY)) {
                    this.inEndX = this.inStartColumn * this.gridX;
                    this.inEndColumn = this.inStartColumn;
                } else {
                    // Horizontal case, including ties: the new column sets inEndX and the end row
                    // follows the start row. The final report uses the ObjectEndX id with inEndX
                    // and inEndColumn.
                    this.inEndX = this.inEndColumn * this.gridX;

                    this.inEndY = this.inStartRow * this.gridY;
                    this.inEndRow = this.inStartRow;
                    // プロパティの変更
                    ChangeProperty(EmPropertyId.ObjectEndRow, this.inEndY, this.inEndRow, this.Unit, EmUnit.Twip1000);
                }

                // プロパティの変更
                ChangeProperty(EmPropertyId.ObjectEndX, this.inEndX, this.inEndColumn, this.Unit, EmUnit.Twip1000);
            }
        }

        /// <summary>
        /// 終了位置行値
        /// </summary>
        public long EndRow {
            get {
                if (this.IsLpMode()) {
                    // In LP mode the end row comes from the ObjectEndRow property, using gridY.
                    return (long)GetProperty(EmPropertyId.ObjectEndRow, this.gridY, this.Unit, EmUnit.Twip1000);
                } else {
                    EnableLpMode(this.gridX, this.gridY);
                    return this.inEndRow;
                }
            }
            set {

                // EndY snaps first. In LP mode the requested row then replaces inEndRow before the
                // span check.
                this.EndY = value * this.gridY;

                if (!this.isLpMode) {
                    EnableLpMode(this.gridX, this.gridY);
                } else {
                    this.inEndRow = value;
                }

                // Horizontal case, including ties: the end row is pinned to the start row.
                if (Math.Abs((this.inEndColumn - this.inStartColumn) * this.gridX)
                        >= Math.Abs((this.inEndRow - this.inStartRow) * this.gridY)) {
                    this.inEndY = this.inStartRow * this.gridY;
                    this.inEndRow = this.inStartRow;
                } else {
                    // Vertical case: the new row sets inEndY and the end column follows the start
                    // column. The final report uses the ObjectEndY id.
                    this.inEndY = this.inEndRow * this.gridY;

                    this.inEndX = this.inStartColumn * this.gridX;
                    this.inEndColumn = this.inStartColumn;
                    // プロパティの変更
                    ChangeProperty(EmPropertyId.ObjectEndColumn, this.inEndX, this.inEndColumn, this.Unit, EmUnit.Twip1000);
                }

                // プロパティの変更
                ChangeProperty(EmPropertyId.ObjectEndY, this.inEndY, this.inEndRow, this.Unit, EmUnit.Twip1000);
            }
        }

        /// <summary>
        /// 横幅の設定と取得
        /// </summary><paramref name="value"/>設定する場合横幅、無い場合バッファなし<returns>
        /// 横幅桁数<br></br>
        /// バッファなし<br></br></returns>
        public long NumColumns {
            // The column count comes from the column getters, which in plain mode call
            // EnableLpMode before answering.
            get { return Math.Abs(EndColumn - StartColumn); }
            set {
                // Direction is kept as in Width, but no IsValidTwips check is made. Example:
                // StartColumn 8, EndColumn 2 and NumColumns = 3 gives EndColumn 5.
                if (this.StartColumn <= this.EndColumn) {
                    this.EndColumn = this.StartColumn + value;
                } else {
                    this.EndColumn = this.StartColumn - value;
                }
            }
        }

        /// <summary>
        /// 高さの設定と取得
        /// </summary><paramref name="value"/>設定する場合高さ、無い場合バッファなし<returns>
        /// 高さ行数<br></br>
        /// バッファなし<br></br></returns>
        public long NumRows {
            // The row count comes from the row getters.
            get { return Math.Abs(EndRow - StartRow); }
            set {
                // Same direction rule over rows. Example: StartRow 1, EndRow 6 and NumRows = 2
                // gives EndRow 3.
                if (this.StartRow <= this.EndRow) {
                    this.EndRow = this.StartRow + value;
                } else {
                    this.EndRow = this.StartRow - value;
                }
            }
        }

        /// <summary>
        /// オブジェクトのLPモードをONに切り替える
        /// </summary>
        /// <param name="gridSpacingX">保障桁Ｘ方向ドット数群セパレータ付き</param>
        /// <param name="gridSpacingY">保障行Ｙ方向ドット数群セパレータ付き</param>
        public void EnableLpMode(long gridSpacingX, long gridSpacingY) {
            //描画オブジェクトはＬＰモードにならない
            if (this.cnLayer == null) {
                //処理ログ出力：抑止
                CoReports.Logger.outLogFlg = false;

                //ＬＰモード判別
                if (!this.IsLpMode()) {
                    // The plain positions are read before SetLayerMode, because SetLayerMode
                    // changes gridX/gridY and rewrites the in* column/row fields.
                    long x = this.StartX;
                    long y = this.StartY;
                    long endX = this.EndX;
                    long endY = this.EndY;

                    // レイヤーモード設定
                    this.SetLayerMode(gridSpacingX, gridSpacingY);

                    // 桁数（行数）の変更
                    inStartColumn = UnitConv.dRound(Convert.ToDouble(x) / this.gridX);
                    // Each saved position divided by the new grid, through UnitConv.dRound, gives
                    // a column or row. With grid 10, a start of (50, 20) gives column 5 and row 2.
                    inStartRow = UnitConv.dRound(Convert.ToDouble(y) / this.gridY);
                    inEndColumn = UnitConv.dRound(Convert.ToDouble(endX) / this.gridX);
                    inEndRow = UnitConv.dRound(Convert.ToDouble(endY) / this.gridY);

                    // 桁・行の設定
                    this.StartColumn = this.inStartColumn;
                    // The values go back through the column/row setters, so each one applies the
                    // horizontal/vertical snapping and reports its property.
                    this.StartRow = this.inStartRow;
                    this.EndColumn = this.inEndColumn;
                    this.EndRow = this.inEndRow;

                    // The final collapse compares the cached position fields rather than the
                    // columns. A taller-than-wide line takes the start column as its end column;
                    // otherwise the end row follows the start row.
                    if (Math.Abs(this.inEndX - this.inStartX) < Math.Abs(this.inEndY - this.inStartY)) {
                        this.inEndColumn = this.inStartColumn;
                    } else {
                        this.inEndRow = this.inStartRow;
                    }

                    // This sets the flag straight after the conversion has run through the
                    // column and row setters. The grid and the column and row fields stay set, and
                    // IsLpMode reports true afterwards.
                    this.isLpMode = true;
                }
            }
            // The method log entry is written whether or not a conversion took place.
            CoReports.WriteLogMethod(1);
        }

        /// <summary>
        /// オブジェクトのLPモードをOFFに切り替える
        /// </summary>
        public void DisableLpMode() {
            //描画オブジェクトはＬＰモードにならない
            if (this.cnLayer == null) {
                //処理ログ出力：抑止
                CoReports.Logger.outLogFlg = false;

                if (this.cnLayer != null && this.cnLayer.LayerMode == ConLayerMode.Lp) {
                    this.isLpMode = true;
                } else {
                    // Clearing the flag first makes the StartX assignment below take the plain
                    // path. It stores inStartColumn × gridX as the start X, for example 3 × 10 =
                    // 30.
                    this.isLpMode = false;
                }

                // プロパティを設定
                this.StartX = this.inStartColumn * this.gridX;
                // Once the start position is written back, all four column/row fields are reset to
                // 0.
                this.inStartColumn = 0;
                this.inStartRow = 0;
                this.inEndColumn = 0;
                this.inEndRow = 0;
            }
            // The log entry is written even when cnLayer is set and nothing changed.
            CoReports.WriteLogMethod(1);
        }

        /// <summary>
        /// オブジェクトのLPモードを返す
        /// <returns>LPモードならば真</returns>
        /// </summary>
        public bool IsLpMode() {
            // Each call writes a method log entry carrying the current flag. The coordinate
            // setters read the isLpMode field directly instead of calling this method.
            CoReports.WriteLogMethod(1, this.isLpMode);
            return this.isLpMode;
        }

        /// <summary>
        /// オブジェクトのLPモードをONに切り替える
        /// </summary>
        /// <param name="gridSpacingX">保障桁Ｘ方向ドット数群セパレータ付き</param>
        /// <param name="gridSpacingY">保障行Ｙ方向ドット数群セパレータ付き</param>
        /// <param name="emUnit">単位</param>
        internal void ChangeObjectToLp(long gridSpacingX, long gridSpacingY, EmUnit emUnit) {

            // プロパティ設定
            this.isLpMode = true;

            // 座標値をtwipsに変換した値から、引数に指定された値を除した値
            this.inStartColumn = UnitConv.dRound(Convert.ToDouble(CnDraw.unitConvert.GetUnitToTwips(this.StartX, emUnit)) / gridSpacingX);
            // Each coordinate is converted from emUnit to twips with GetUnitToTwips and divided by
            // the spacing, which is taken in twips here. Because isLpMode is set first, these
            // reads already use the LP getters, that is, column × current grid.
            this.inStartRow = UnitConv.dRound(Convert.ToDouble(CnDraw.unitConvert.GetUnitToTwips(this.StartY, emUnit)) / gridSpacingY);
            this.inEndColumn = UnitConv.dRound(Convert.ToDouble(CnDraw.unitConvert.GetUnitToTwips(EndX, emUnit)) / gridSpacingX);
            this.inEndRow = UnitConv.dRound(Convert.ToDouble(CnDraw.unitConvert.GetUnitToTwips(EndY, emUnit)) / gridSpacingY);

            // The grid is stored only after the columns are computed, converted from twips to
            // emUnit, so later column × grid products come out in the object's unit.
            this.gridX = CnDraw.unitConvert.GetTwipsToUnit(gridSpacingX, emUnit);
            this.gridY = CnDraw.unitConvert.GetTwipsToUnit(gridSpacingY, emUnit);

            // 桁数（行数）の変更
            this.StartColumn = this.inStartColumn;
            // Assigning through the setters snaps the line horizontal or vertical and reports each
            // column/row property.
            this.StartRow = this.inStartRow;
            this.EndColumn = this.inEndColumn;
            this.EndRow = this.inEndRow;
        }

        /// <summary>
        /// 描画オブジェクトをセットする
        /// </summary>
        internal override void SetDrawObject() {
            // The base draw object is prepared first so that EndX/EndY can be read below.
            base.SetDrawObject();

            // LP座標保存
            this.inEndX = this.EndX;
            // The cached end position is what StartColumn and StartRow copy from when a change is
            // dropped, and what EnableLpMode compares.
            this.inEndY = this.EndY;
        }

        /// <summary>
        /// レイヤーのモードとグリッド値を設定
        /// </summary>
        /// <param name="x">保障桁Ｘ方向ドット数群セパレータ付き</param>
        /// <param name="y">保障行Ｙ方向ドット数群セパレータ付き</param>
        internal override void SetLayerMode(long x, long y) {
            // The base layer mode is set before the grid values are recorded here.
            base.SetLayerMode(x, y);

            // LP代入
            this.gridX = x;
            // The grid must be stored before the fields are refreshed. The getters below return
            // stored LP properties in LP mode, and otherwise go through EnableLpMode before
            // returning the fields.
            this.gridY = y;
            this.inStartColumn = this.StartColumn;
            this.inStartRow = this.StartRow;
            this.inEndColumn = this.EndColumn;
            this.inEndRow = this.EndRow;
        }

        /// <summary>
        /// CnObjectをコピー
        /// </summary>
        /// <param name="cnObject">CnObject</param>
        protected override void CopyObject(CnObject cnObject) {
            // The source's Width/Height become sizes, so the new line runs from the source start
            // to start + size. A CnLine source from (100,0) to (40,30) has Width 60 and Height 30
            // and is rebuilt as (100,0)–(160,30).
            CreateObject(cnObject.StartX, cnObject.StartY, cnObject.Width, cnObject.Height);

            // Visibility is copied after the geometry.
            Visible = cnObject.Visible;
        }

        /// <summary>
        /// オブジェクトを作成
        /// </summary>
        /// <param name="startX">オブジェクト開始座標(X座標)</param>
        /// <param name="startY">オブジェクト開始座標(Y座標)</param>
        /// <param name="width">オブジェクトの幅</param>
        /// <param name="height">オブジェクトの高さ</param>
        protected override void CreateObject(long startX, long startY, long width, long height) {
            //線の値（始点と終点）を計算する
            this.StartX = startX;
            // The end is the start plus the size, so width and height act as signed offsets, and
            // negative values produce a line running left or up.
            this.StartY = startY;
            this.EndX = startX + width;
            this.EndY = startY + height;
        }

        /// <summary>
        /// CnGraphic（図形）オブジェクトをコピー
        /// </summary>
        /// <param name="cnGraphic">CnGraphic</param>
        protected override void CopyGraphic(CnGraphic cnGraphic) {
            // Geometry is copied first, then the line attributes.
            CopyObject(cnGraphic);

            //線の属性を設定
            this.LineColor = cnGraphic.LineColor;
            // Style and width go through the line's own setters, just as colour does above.
            this.LineStyle = cnGraphic.LineStyle;
            this.LineWidth = cnGraphic.LineWidth;
        }

        #endregion

    }
}
