/*
 * Keeps an ordered list of integer points for a drawing object that is either a many-point shape
 * (polygon, polyline or curve) or a two-point line, and derives geometry from those points. Points
 * are added one at a time through AddPoint, which grows the array by a single slot and drops a
 * point equal to the previous one; count and allocCount track the slots in use and the slots
 * allocated. Offset, SetRectangle, GetRectangle and the arrow code all read and write the same
 * pointArray. Bounds come from the point minimum and maximum, widened for curve types by sampling
 * a spline through the points. ChangeProperty and GetProperty first filter property ids by object
 * type, then handle arrow, point and shape ids here, and pass the rest to the border and then to
 * the base class.
 */
using System;
using Drawing = System.Drawing;

namespace Alvovia.CxCommon.Fed.Object {
    public class CxPolygon : CxGraphic
    {
        /// <summary>
        /// Passed as arrowPos to either GetArrowPoint overload to pick the start end of the line;
        /// LINE_END_ARROW picks the other end.
        /// </summary>
        public   const int LINE_START_ARROW = 1;  //直線の始めの矢じり
        public   const int LINE_END_ARROW = 2;    //直線の終わりの矢じり
        /// <summary>
        /// Snapshot filled by SavePointAray; SetRectangle maps every point from this copy, so each
        /// point is computed from its position before the resize and not from a value already
        /// rewritten in the same pass.
        /// </summary>
        Drawing.Point[] saveArray;            //point配列のバックアップ
        /// <summary>
        /// Holds line style, width and colour; the LineStyle, LineWidth and LineColor overrides
        /// forward to it, and GetArrowPoint sizes arrowheads from its width.
        /// </summary>
        CxBorder border = new CxBorder();

        /// <summary>
        /// Number of points in use; it can be smaller than pointArray.Length after Delete, because
        /// Delete shifts elements but never shrinks the array.
        /// </summary>
        private long  count;            //Pointの数
        /// <summary>
        /// Length of pointArray as grown by AddPoint; AddPoint allocates only when count reaches
        /// this value, so slots freed by Delete are reused first.
        /// </summary>
        private long  allocCount;       //配列確保数
        private Drawing.Point[] pointArray;          //座標格納
        /// <summary>
        /// Curve and CloseCurve make GetRectangle sample a spline and make SetRectangle adjust the
        /// target rectangle; any other value is treated as straight segments.
        /// </summary>
        private EmPolyType  polyType;         //POLYの形状
        //矢じり
        private EmArrowType startArrowStyle;
        /// <summary>
        /// The integer values of the length and extent enums are multiplied by the line width in
        /// GetArrowPoint, so their numeric order sets the arrow size.
        /// </summary>
        private EmArrowLength startArrowLength;
        private EmArrowExtent startArrowExtent;

        /// <summary>
        /// End-of-line arrow settings, read when arrowPos is LINE_END_ARROW; they are set up the
        /// same way as the start settings.
        /// </summary>
        private EmArrowType endArrowStyle;
        private EmArrowLength endArrowLength;
        private EmArrowExtent endArrowExtent;

        /// <summary>
        /// Builds a Poly object with no points, Polygon type and no arrows.
        /// </summary>
        public CxPolygon() {
            Init();
        }
        /// <summary>
        /// For EmObjectType.Line, seeds the two slots that the line code reads as index 0 and index
        /// 1. Any other argument leaves the object exactly as the default constructor would.
        /// </summary>
        public CxPolygon(EmObjectType objType) {
            Init();
            if ( objType == EmObjectType.Line) {
                this.objectType = objType;
                for(int i = 0; i < 2; i++) {
                    // The two seed points differ, (0,0) and (1,0), so AddPoint's check against the
                    // previous point keeps both and count ends at 2.
                    Drawing.Point point = new Drawing.Point(i,0);
                    AddPoint(point);
                }
                polyType = EmPolyType.Lines;
            }
        }
        /// <summary>
        /// Shared by both constructors. It leaves pointArray unset, so the first AddPoint allocates
        /// it.
        /// </summary>
        private void Init() {
            this.objectType = EmObjectType.Poly;
            this.count = 0;
            this.allocCount = 0;
            this.polyType = EmPolyType.Polygon;
            startArrowStyle = EmArrowType.NoArrow;
            startArrowLength = EmArrowLength.Middle;
            startArrowExtent = EmArrowExtent.Middle;

            endArrowStyle =EmArrowType.NoArrow;
            endArrowLength = EmArrowLength.Middle;
            endArrowExtent = EmArrowExtent.Middle;
        }

        /// <summary>
        /// Returns points in use, not the array length.
        /// </summary>
        public  long Count {
            get{return count;}
        }

        /// <summary>
        /// Returns the internal array itself, so writes through it change this object. Its length
        /// can exceed Count, and slots past Count may hold stale points.
        /// </summary>
        public Drawing.Point[] PointArray {
            get {return pointArray;}
        }
        public  EmPolyType PolyType{						//POLYの形状
            get{ return polyType;}
            set{ this.polyType = value;}
        }
        //
        //矢じり
        //
        public  EmArrowType StartArrowStyle{
            get{return startArrowStyle;}
            set{this.startArrowStyle = value;}
        }
        public  EmArrowLength StartArrowLength {
            get{ return startArrowLength;}
            set{this.startArrowLength = value;}
        }
        public  EmArrowExtent StartArrowExtent {
            get{ return startArrowExtent;}
            set{this.startArrowExtent = value;}
        }

        public  EmArrowType EndArrowStyle {
            get{return endArrowStyle;}
            set{this.endArrowStyle = value;}
        }
        public  EmArrowLength EndArrowLength {
            get{ return endArrowLength;}
            set{this.endArrowLength = value;}
        }
        public  EmArrowExtent EndArrowExtent {
            get{ return endArrowExtent;}
            set{ this.endArrowExtent = value;}
        }

        /// <summary>
        /// The setter replaces the border object, and the three line properties below then read and
        /// write the new one.
        /// </summary>
        public CxBorder Border {
            get{ return border;}
            set{ border = value;}
        }
        //
        //境界線
        //
        public override EmLineStyle LineStyle{
            // Line style, width and colour have no field of their own in this class; they are
            // whatever the current border holds.
            get{ return border.LineStyle; }
            set{ border.LineStyle = value; }
        }
        public override long LineWidth{
            get{ return border.LineWidth; }
            set{ border.LineWidth = value; }
        }
        public override Drawing.Color LineColor{
            get{ return border.LineColor; }
            set{ border.LineColor = value; }
        }

        /// <summary>
        /// 座標設定
        /// </summary>
        /// <param name="point">
        /// A <see cref="Drawing.Point"/>
        /// </param>
        public void AddPoint(Drawing.Point point) {
            // A point equal to the last stored point is ignored, so adding the same coordinate
            // twice in a row leaves count unchanged. The count == 0 test runs first, so
            // pointArray[-1] is never read while the array is still null.
            if ((count == 0) || (pointArray[count -1] != point)) {
                // The array grows by exactly one slot per new point and all existing points are
                // copied. Example: the third distinct point makes allocCount go from 2 to 3 and
                // allocates a 3-element array.
                if(count == allocCount) {		//メモリを確保する必要があったら
                    Drawing.Point[] backArray = new Drawing.Point[allocCount + 1];		//増やした長さの配列を作り
                    // pointArray is null on the first allocation and after DeleteAll, so there is
                    // nothing to copy.
                    if(pointArray != null) {
                        for(int i = 0; i < allocCount; i++) {
                            backArray[i] = pointArray[i];
                        }
                    }
                    pointArray = null;
                    pointArray = backArray;
                    allocCount ++;
                }
                // Writes into the first free slot; after a Delete this reuses a slot that is
                // already allocated, without growing the array.
                pointArray[count++] = point;
            }
        }
        /// <summary>
        /// 座標削除
        /// </summary>
        /// <param name="index">
        /// A <see cref="System.Int32"/>
        /// </param>
        /// <returns>
        /// A <see cref="System.Boolean"/>
        /// </returns>
        public bool Delete(int index) {
            // index is one-based: the element at position index - 1 is removed and every later
            // element shifts left one place. Example: points A,B,C,D and Delete(2) leave A,C,D
            // with count 3, while the fourth slot still holds D. An index of 0 or above count
            // removes nothing and returns false.
            int dnum = 0;
            for(int i = 0; i < count; i ++) {
                if(i == index -1) {
                    dnum ++;
                }
                // The bounds check stops the shift from reading past count once dnum is 1, so the
                // last used slot keeps its old value.
                if(i + dnum < count) {
                    pointArray[i] = pointArray[i + dnum];
                }
            }
            // Only the count shrinks; allocCount and the array length stay the same.
            count -= dnum;
            if(dnum != 0)  return true;
            return false;
        }

        /// <summary>
        /// 座標配列クリア
        /// </summary>
        public void DeleteAll() {
            // Drops the array and both counters, so the next AddPoint starts again with a
            // one-element array. saveArray keeps its old snapshot.
            pointArray = null;
            count = 0;
            allocCount = 0;
        }

        /// <summary>
        /// 矩形範囲を変更する
        /// </summary>
        /// <param name="rect">
        /// A <see cref="Drawing.Rectangle"/>
        /// </param>
        public override void SetRectangle(Drawing.Rectangle rect) {
            // For a line, the rectangle's top-left becomes the start point and its bottom-right
            // becomes the end point, with no scaling. Slots 0 and 1 must exist.
            if(ObjectType == EmObjectType.Line) {
                pointArray[0].X = rect.Left;
                pointArray[0].Y = rect.Top;
                pointArray[1].X = rect.Right;
                pointArray[1].Y = rect.Bottom;
                return;
            }

            base.SetRectangle(rect);

            // The snapshot must be taken before the loop below, because that loop overwrites
            // pointArray while reading the original coordinates from saveArray.
            SavePointAray();

            // Current bounds of the points; for curve types this is the spline-sampled box, so
            // scaling is measured against the drawn extent.
            Drawing.Rectangle saveRect = this.GetRectangle();
            Drawing.Rectangle tRect = rect;
            //拡張の場合の調整
            if(polyType == EmPolyType.Curve || polyType == EmPolyType.CloseCurve) {
                // For curve types each target component is increased by its square divided by the
                // old component, using integer division and only when the old component is
                // non-zero. Example: a new X of 50 with an old X of 100 becomes 50 + 2500 / 100 =
                // 75.
                if(saveRect.X != 0) tRect.X += tRect.X * tRect.X / saveRect.X;
                if(saveRect.Y != 0) tRect.Y += tRect.Y * tRect.Y / saveRect.Y;
                if(saveRect.Width != 0) tRect.Width += tRect.Width * tRect.Width /saveRect.Width;
                if(saveRect.Height != 0) tRect.Height += tRect.Height * tRect.Height / saveRect.Height;
            }
            // Translation from the old top-left corner to the target top-left corner.
            Drawing.Point offset = new Drawing.Point(tRect.X- saveRect.X,tRect.Y - saveRect.Y);

            // A zero old width or height gives a factor of 1.0, which avoids division by zero for
            // a flat shape.
            double widthScele = (saveRect.Width != 0) ? (double) tRect.Width/(double)saveRect.Width : 1.0;
            double heightScele = (saveRect.Height != 0) ? (double)tRect.Height/(double)saveRect.Height : 1.0;

            // Each point is scaled about the old top-left corner and then shifted by offset.
            // Example: old rect (10,10,100,50), target (20,10,200,50), point (60,30): X =
            // (60-10)*2+10+10 = 120 and Y = (30-10)*1+10+0 = 30. The loop runs over
            // pointArray.Length, so slots past count are rescaled as well, and the int cast
            // truncates toward zero.
            for(int i = 0;i < pointArray.Length;i++) {
                pointArray[i].X = (int)((double)(saveArray[i].X - saveRect.X) * widthScele  + saveRect.X + offset.X);
                pointArray[i].Y = (int)((double)(saveArray[i].Y - saveRect.Y) * heightScele  + saveRect.Y + offset.Y);
            }
        }

        /// <summary>
        /// 座標配列のバックアップ
        /// </summary>
        public void SavePointAray() {
            // Copies the whole allocated array, including slots past count; pointArray must not be
            // null here, or reading .Length throws.
            saveArray = new Drawing.Point[pointArray.Length];
            Array.Copy(pointArray,saveArray,pointArray.Length);
        }
        /// <summary>
        /// 移動
        /// </summary>
        /// <param name="offset">
        /// A <see cref="Drawing.Point"/>
        /// </param>
        public override void Offset(Drawing.Point offset) {
            // The base object is moved first, then each of the first count points is copied out,
            // shifted by the same X and Y and stored back.
            base.Offset(offset);
            for(int i = 0; i < count; i ++) {
                Drawing.Point tempPoint = pointArray[i];
                tempPoint.Offset(offset.X,offset.Y);
                pointArray[i] = tempPoint;
            }
        }

        /// <summary>
        /// Bounding box of the stored points only, without any curve sampling; this is the same box
        /// GetRectangle computes before its curve step. Example: (5,2),(1,8),(4,4) give X 1, Y 2,
        /// width 4, height 6. It returns Rectangle.Empty when there are no points.
        /// </summary>
        public Drawing.Rectangle GetSplineRectangle ()   {
            if(count == 0) {
                return Drawing.Rectangle.Empty;
            }

            // The box starts as a zero-size rectangle at the first point; retRect tracks the
            // minimum corner and maxPoint tracks the maximum, and visiting index 0 again changes
            // nothing.
            Drawing.Rectangle retRect = new Drawing.Rectangle(pointArray[0],new Drawing.Size(0,0));

            Drawing.Point maxPoint = pointArray[0];
            for(int i = 0; i < this.Count;i++) {
                if(pointArray[i].X < retRect.X) {
                    retRect.X = pointArray[i].X;
                }
                if(pointArray[i].Y < retRect.Y) {
                    retRect.Y = pointArray[i].Y;
                }
                if(maxPoint.X < pointArray[i].X) {
                    maxPoint.X = pointArray[i].X;
                }
                if(maxPoint.Y < pointArray[i].Y) {
                    maxPoint.Y = pointArray[i].Y;
                }
            }
            retRect.Width = maxPoint.X - retRect.X;
            retRect.Height = maxPoint.Y - retRect.Y;
            return retRect;
        }

        /// <summary>
        /// 矩形範囲を求める
        /// </summary>
        /// <returns>
        /// A <see cref="Drawing.Rectangle"/>
        /// </returns>
        public override Drawing.Rectangle GetRectangle () {
            // With no points the result is Rectangle.Empty, and the curve step below is skipped.
            if (count == 0) {
                return Drawing.Rectangle.Empty;
            }

            Drawing.Rectangle retRect = new Drawing.Rectangle(pointArray[0],new Drawing.Size(0,0));

            Drawing.Point maxPoint = pointArray[0];
            for(int i = 0; i < this.Count;i++) {
                if(pointArray[i].X < retRect.X) {
                    retRect.X = pointArray[i].X;
                }
                if(pointArray[i].Y < retRect.Y) {
                    retRect.Y = pointArray[i].Y;
                }
                if(maxPoint.X < pointArray[i].X) {
                    maxPoint.X = pointArray[i].X;
                }
                if(maxPoint.Y < pointArray[i].Y) {
                    maxPoint.Y = pointArray[i].Y;
                }
            }
            // Width and height are maximum minus minimum, so a single point or collinear points
            // give a zero dimension.
            retRect.Width = maxPoint.X - retRect.X;
            retRect.Height = maxPoint.Y - retRect.Y;
            //曲線部分があったら補正を行う
            if(this.PolyType == EmPolyType.Curve || this.PolyType == EmPolyType.CloseCurve) {
                //スプライン曲線
                Drawing.Point[] controlPoints = new Drawing.Point[this.Count + 1];
                // The control points are the used points; for CloseCurve the first point is
                // appended once more so the sampled curve returns to its start. The array has one
                // spare slot for that extra point.
                long controlPointCount = this.Count;
                for (int i = 0; i < this.Count; i++) {
                    controlPoints[i] = this.PointArray[i];
                }
                if (this.PolyType == EmPolyType.CloseCurve) {
                    controlPoints[this.Count] = this.PointArray[0];
                    controlPointCount++;
                }
                // Number of samples taken per unit of the spline's GetNum value.
                int dividNum = 20;  //分割数
                // This allocation is replaced in both branches below before it is read.
                Drawing.Point[] plotPoints = new Drawing.Point[(this.Count + 1) * dividNum];

                Util.Spline sp = new Util.Spline(ref controlPoints,(int)controlPointCount);
                int num = sp.GetNum();
                Drawing.Point pt = new Drawing.Point();
                // When GetNum reports more than two, the spline is sampled at num * 20 + 1 evenly
                // spaced parameters from 0 to 1 inclusive. Otherwise the raw points stand in for
                // the curve. Example: num 3 gives 61 samples at i / 60.
                if(num > 2) {
                    plotPoints = new Drawing.Point[num * dividNum + 1];
                    for(int i = 0; i <= num * dividNum;i ++) {
                        // GetPt writes the sampled position into pt by reference, and the value is
                        // then copied into the array.
                        sp.GetPt((double)i/(num * dividNum), ref pt);
                        plotPoints[i] = pt;
                    }
                } else {
                    plotPoints = new Drawing.Point[this.Count];
                    for(int i = 0; i < this.Count;i ++) {
                        plotPoints[i] = this.PointArray[i];
                    }
                    num = (int)this.Count;
                }

                // The box starts from the straight-point bounds, so the samples can only widen it
                // and never make it smaller.
                Drawing.Point minPoint = new Drawing.Point(retRect.Left,retRect.Top);
                Drawing.Point maxSpPoint = new Drawing.Point(retRect.Right,retRect.Bottom);
                for(int i = 0; i < plotPoints.Length; i ++) {
                    if(minPoint.Y > plotPoints[i].Y) {
                        minPoint.Y = plotPoints[i].Y;
                    }
                    if(minPoint.X > plotPoints[i].X) {
                        minPoint.X = plotPoints[i].X;
                    }
                    if(maxSpPoint.Y < plotPoints[i].Y) {
                        maxSpPoint.Y = plotPoints[i].Y;
                    }
                    if(maxSpPoint.X < plotPoints[i].X) {
                        maxSpPoint.X = plotPoints[i].X;
                    }
                }
                // The result spans from the smallest to the largest coordinate over the points and
                // every sample.
                retRect.X = minPoint.X;
                retRect.Y = minPoint.Y;
                retRect.Width = maxSpPoint.X - minPoint.X;
                retRect.Height = maxSpPoint.Y - minPoint.Y;
            }
            return retRect;
        }
        /// <summary>
        /// 矢じりの座標を取得する
        /// </summary>
        /// <param name="arrowPos">
        /// A <see cref="System.Int32"/>
        /// </param>
        /// <param name="poOnLine">
        /// A <see cref="Drawing.Point"/>
        /// </param>
        /// <param name="poNo1">
        /// A <see cref="Drawing.Point"/>
        /// </param>
        /// <param name="poNo2">
        /// A <see cref="Drawing.Point"/>
        /// </param>
        /// <param name="poNo3">
        /// A <see cref="Drawing.Point"/>
        /// </param>
        /// <returns>
        /// A <see cref="System.Boolean"/>
        /// </returns>
        public bool GetArrowPoint(int arrowPos,ref Drawing.Point poOnLine,
            ref Drawing.Point poNo1,
            ref Drawing.Point poNo2,
            ref Drawing.Point poNo3,
            ref Drawing.Point poRound) {
            // Arrowheads exist only for lines; a line end whose style is NoArrow also returns
            // false, and the ref outputs are left unchanged.
            if(ObjectType != EmObjectType.Line) {
                return false;
            }
            if(arrowPos == LINE_START_ARROW &&startArrowStyle == EmArrowType.NoArrow) {
                return false;
            }
            if(arrowPos == LINE_END_ARROW && endArrowStyle == EmArrowType.NoArrow) {
                return false;
            }

            double extensWidth = 0;
            double length = 0;
            double lineLength = 0;
            double lengthOnLine = 0;
            double slop = 0;
            EmArrowType arrowStyle;

            // Any arrowPos other than LINE_START_ARROW reads the end style, but length and
            // extensWidth below are set only for the two named constants.
            if(arrowPos == LINE_START_ARROW) {
                arrowStyle = startArrowStyle;
            }else {
                arrowStyle = endArrowStyle;
            }

            // A border width below the threshold is raised to 56692, so a thin line still gets an
            // arrowhead of at least that base size.
            long lineWidth = border.LineWidth;
            if(lineWidth < 56692.913385826774) {
                lineWidth = 56692;
            }

            // Head width and head length are the line width times the enum's integer value.
            // Example: width 56692 and an enum value of 3 give 170076.
            if(arrowPos == LINE_START_ARROW) {
                extensWidth = lineWidth*(int)startArrowExtent;
                length = lineWidth * (int)startArrowLength;
            }
            if(arrowPos == LINE_END_ARROW) {
                extensWidth = lineWidth * (int)endArrowExtent;
                length = lineWidth * (int)endArrowLength;
            }

            // The direction runs from the start point (slot 0) to the end point (slot 1). The
            // slope is computed only when neither difference is zero, and axis-aligned lengths are
            // taken directly. Example: differences (3,4) give slope 4/3 and length 5.
            double diffx = pointArray[1].X - pointArray[0].X;
            double diffy = pointArray[1].Y - pointArray[0].Y;
            if(diffx == 0) {
                lineLength = Math.Abs(diffy);
            }else if(diffy == 0){
                lineLength = Math.Abs(diffx);
            } else {
                slop = diffy/diffx;
                lineLength = Math.Sqrt((diffx * diffx + (diffy * diffy)));
            }
            // A zero-length line has no direction, so it returns false and leaves the outputs
            // unchanged.
            if(lineLength > 0) {
                //矢じりの根本座標を求める
                double slopTemp = slop;
                // x1Temp holds the start point's Y and y1Temp holds its X; the end-arrow formulas
                // add y1Temp to X and x1Temp to Y, so both measure from the start point.
                long x1Temp = pointArray[0].Y;
                long y1Temp = pointArray[0].X;

                // Oval and diamond heads place their base point at half the configured length; the
                // later switch doubles it back for poNo3.
                switch (arrowStyle) {
                    case EmArrowType.OvalArrow:
                    case EmArrowType.DiamondArrow:
                        length /= 2;
                        break;
                    case EmArrowType.Arrow:
                    case EmArrowType.OpenArrow:
                    case EmArrowType.StealthArrow:
                    default:
                        break;
                }
                // poRound carries the head length and half the head width as a size pair, not as a
                // position on the line.
                poRound.X = (int)(length);
                poRound.Y = (int)(extensWidth/2.0);

                // The base point lies length units in from the arrow's end of the line. Example:
                // line (0,0) to (100,0) with length 20 gives a start base at (20,0) and an end
                // base at (80,0).
                lengthOnLine = lineLength - length;
                if(arrowPos == LINE_START_ARROW) {
                    poOnLine.X =(int)(lengthOnLine * - diffx/ lineLength + pointArray[1].X) ;
                    poOnLine.Y = (int)(lengthOnLine * - diffy/lineLength + pointArray[1].Y);
                }
                if(arrowPos == LINE_END_ARROW) {
                    poOnLine.X =(int)(lengthOnLine * diffx/ lineLength + y1Temp) ;
                    poOnLine.Y = (int)(lengthOnLine * diffy/lineLength + x1Temp);
                }
                //その他の座標を求める
                double moment = 0;
                double intercept = 0;
                if(slopTemp != 0) {
                    moment = -(1.0/slopTemp);  //傾きが＋IFだったら－
                    intercept = poOnLine.Y - (moment * poOnLine.X);  //切片
                }
                //一方の矢じり座標を求める
                if(diffy == 0) {
                    // Horizontal line: the first wing lies half the head width from the base point
                    // in Y.
                    poNo1.X = poOnLine.X;
                    poNo1.Y = (int)(poOnLine.Y - (extensWidth/2.0));
                } else if(diffx == 0) {
                    // Vertical line: the first wing lies half the head width from the base point
                    // in X.
                    poNo1.X = (int)(poOnLine.X - (extensWidth/2.0));
                    poNo1.Y = poOnLine.Y ;
                } else {
                    // The X offset comes from the Y gap between that end's line point and the base
                    // point, scaled by half-width over length; this is a step of half the head
                    // width along the perpendicular. Y is then read off the perpendicular line.
                    if (arrowPos == LINE_START_ARROW) {
                        poNo1.X =
                            (int)((double)poOnLine.X -
                            ((double)(pointArray[0].Y - poOnLine.Y) * (extensWidth/2.0/length)));
                    }
                    if (arrowPos == LINE_END_ARROW) {
                        poNo1.X =
                            (int)((double)poOnLine.X -
                            ((double)(pointArray[1].Y - poOnLine.Y) * (extensWidth/2.0/length))) ;
                    }
                    poNo1.Y = (int)(moment * poNo1.X + intercept);
                }
                //もう一方の矢じり座標を求める
                if(diffy == 0) {
                    // The second wing mirrors the first across the line, so the two wings sit on
                    // opposite sides of the base point.
                    poNo2.X = poOnLine.X;
                    poNo2.Y = (int)(poOnLine.Y +(extensWidth/2.0));
                } else if(diffx == 0) {
                    poNo2.X = (int)(poOnLine.X + (extensWidth/2.0));
                    poNo2.Y = poOnLine.Y ;
                } else {
                    // Here Y is derived first from the X gap, and X is then solved from the
                    // perpendicular. moment is non-zero in this branch because diffx is non-zero.
                    if (arrowPos == LINE_START_ARROW) {
                        poNo2.Y =
                            (int)((double)poOnLine.Y -
                            ((double)(pointArray[0].X - poOnLine.X) * (extensWidth/2.0/length)));
                    }
                    if (arrowPos == LINE_END_ARROW) {
                        poNo2.Y =
                            (int)((double)poOnLine.Y -
                            ((double)(pointArray[1].X - poOnLine.X) * (extensWidth/2.0/length)));
                    }
                    poNo2.X =(int)((poNo2.Y - intercept)/moment);
                }
                //終点の矢じり最後の座標を求める
                switch (arrowStyle) {
                    case EmArrowType.OpenArrow:
                        length = 0;
                        break;
                    case EmArrowType.StealthArrow:
                        length = length * 0.7;
                        break;
                    case EmArrowType.DiamondArrow:
                        length = length*2;
                        break;
                    case EmArrowType.OvalArrow:
                        length = length*2;
                        break;
                    case EmArrowType.Arrow:
                    default:
                        break;
                }
                lengthOnLine = lineLength - length;
                // This uses the same placement formula as the base point, with the adjusted
                // length.
                if(arrowPos == LINE_START_ARROW) {
                    poNo3.X =(int)(lengthOnLine * - diffx/ lineLength + pointArray[1].X) ;
                    poNo3.Y = (int)(lengthOnLine * - diffy/lineLength + pointArray[1].Y);
                }
                if(arrowPos == LINE_END_ARROW) {
                    poNo3.X =(int)(lengthOnLine * diffx/ lineLength + y1Temp) ;
                    poNo3.Y = (int)(lengthOnLine * diffy/lineLength + x1Temp);
                }
                // For open and stealth heads the base point is moved to poNo3, so an open arrow's
                // base is the line end and a stealth arrow's base is its inner point.
                switch (arrowStyle) {
                    case EmArrowType.OpenArrow:
                    case EmArrowType.StealthArrow:
                        //終点の矢じり最後の座標を求める
                        poOnLine = poNo3;
                        break;
                    case EmArrowType.Arrow:
                    case EmArrowType.DiamondArrow:
                    case EmArrowType.OvalArrow:
                    default:
                        break;
                }

                return true;
            }
            return false;
        }

        /// <summary>
        /// Does the same computation as the Point overload, but the outputs are PointF; each value
        /// is still truncated to an int before conversion, so every coordinate is a whole number.
        /// </summary>
        public bool GetArrowPoint(int arrowPos,ref Drawing.PointF poOnLine,
            ref Drawing.PointF poNo1,
            ref Drawing.PointF poNo2,
            ref Drawing.PointF poNo3,
            ref Drawing.PointF poRound) {
            // Returns false for non-line objects and for an end whose style is NoArrow, just like
            // the integer overload.
            if(ObjectType != EmObjectType.Line) {
                return false;
            }
            if(arrowPos == LINE_START_ARROW &&startArrowStyle == EmArrowType.NoArrow) {
                return false;
            }
            if(arrowPos == LINE_END_ARROW && endArrowStyle == EmArrowType.NoArrow) {
                return false;
            }

            double extensWidth = 0;
            double length = 0;
            double lineLength = 0;
            double lengthOnLine = 0;
            double slop = 0;
            EmArrowType arrowStyle;

            if(arrowPos == LINE_START_ARROW) {
                arrowStyle = startArrowStyle;
            }else {
                arrowStyle = endArrowStyle;
            }

            // Applies the same minimum line width as the integer overload, so both overloads give
            // the same sizes.
            long lineWidth = border.LineWidth;
            if(lineWidth < 56692.913385826774) {
                lineWidth = 56692;
            }

            if(arrowPos == LINE_START_ARROW) {
                extensWidth = lineWidth*(int)startArrowExtent;
                length = lineWidth * (int)startArrowLength;
            }
            if(arrowPos == LINE_END_ARROW) {
                extensWidth = lineWidth * (int)endArrowExtent;
                length = lineWidth * (int)endArrowLength;
            }

            double diffx = pointArray[1].X - pointArray[0].X;
            double diffy = pointArray[1].Y - pointArray[0].Y;
            if(diffx == 0) {
                lineLength = Math.Abs(diffy);
            }else if(diffy == 0){
                lineLength = Math.Abs(diffx);
            } else {
                slop = diffy/diffx;
                lineLength = Math.Sqrt((diffx * diffx + (diffy * diffy)));
            }
            // A zero-length line returns false with the outputs left unchanged.
            if(lineLength > 0) {
                //矢じりの根本座標を求める
                double slopTemp = slop;
                long x1Temp = pointArray[0].Y;
                long y1Temp = pointArray[0].X;

                switch (arrowStyle) {
                    case EmArrowType.OvalArrow:
                    case EmArrowType.DiamondArrow:
                        length /= 2;
                        break;
                    case EmArrowType.Arrow:
                    case EmArrowType.OpenArrow:
                    case EmArrowType.StealthArrow:
                    default:
                        break;
                }
                // Holds the head length and half the head width, each truncated to an int.
                poRound.X = (float)((int)(length));
                poRound.Y = (float)((int)(extensWidth/2));

                lengthOnLine = lineLength - length;
                if(arrowPos == LINE_START_ARROW) {
                    // poOnLine is computed exactly as in the integer overload; the int cast drops
                    // the fraction before it is stored as a float.
                    poOnLine.X =(int)(lengthOnLine * - diffx/ lineLength + pointArray[1].X) ;
                    poOnLine.Y = (int)(lengthOnLine * - diffy/lineLength + pointArray[1].Y);
                }
                if(arrowPos == LINE_END_ARROW) {
                    poOnLine.X =(int)(lengthOnLine * diffx/ lineLength + y1Temp) ;
                    poOnLine.Y = (int)(lengthOnLine * diffy/lineLength + x1Temp);
                }
                //その他の座標を求める
                double moment = 0;
                double intercept = 0;
                if(slopTemp != 0) {
                    moment = -(1.0/slopTemp);  //傾きが＋IFだったら－
                    intercept = poOnLine.Y - (moment * poOnLine.X);  //切片
                }
                //一方の矢じり座標を求める
                if(diffy == 0) {
                    poNo1.X = poOnLine.X;
                    poNo1.Y = (float)(int)(poOnLine.Y - (extensWidth/2.0));
                } else if(diffx == 0) {
                    poNo1.X = (float)(int)(poOnLine.X - (extensWidth/2.0));
                    poNo1.Y = poOnLine.Y ;
                } else {
                    if (arrowPos == LINE_START_ARROW) {
                        poNo1.X =(float)
                            ((int)((double)poOnLine.X -
                            ((double)(pointArray[0].Y - poOnLine.Y) * (extensWidth/2.0/length))));
                    }
                    if (arrowPos == LINE_END_ARROW) {
                        poNo1.X =
                            (float)((int)((double)poOnLine.X -
                            ((double)(pointArray[1].Y - poOnLine.Y) * (extensWidth/2.0/length))));
                    }
                    // Y is taken from the perpendicular through the base point, using the already
                    // truncated X.
                    poNo1.Y = (float)(int)(moment * poNo1.X + intercept);
                }
                //もう一方の矢じり座標を求める
                if(diffy == 0) {
                    poNo2.X = poOnLine.X;
                    poNo2.Y = (float)(int)(poOnLine.Y +(extensWidth/2.0));
                } else if(diffx == 0) {
                    poNo2.X = (float)(int)(poOnLine.X + (extensWidth/2.0));
                    poNo2.Y = poOnLine.Y ;
                } else {
                    if (arrowPos == LINE_START_ARROW) {
                        poNo2.Y =(float)((int)((double)poOnLine.Y - ((double)(pointArray[0].X - poOnLine.X) * (extensWidth/2.0/length))));
                    }
                    if (arrowPos == LINE_END_ARROW) {
                        poNo2.Y =(float)((int)((double)poOnLine.Y - ((double)(pointArray[1].X - poOnLine.X) * (extensWidth/2.0/length))));
                    }
                    // Dividing by moment is valid here because this branch only runs when both
                    // differences are non-zero.
                    poNo2.X =(float)(int)((poNo2.Y - intercept)/moment);
                }
                //終点の矢じり最後の座標を求める
                switch (arrowStyle) {
                    case EmArrowType.OpenArrow:
                        length = 0;
                        break;
                    case EmArrowType.StealthArrow:
                        length = length * 0.7;
                        break;
                    case EmArrowType.DiamondArrow:
                        length = length*2;
                        break;
                    case EmArrowType.OvalArrow:
                        length = length*2;
                        break;
                    case EmArrowType.Arrow:
                    default:
                        break;
                }
                lengthOnLine = lineLength - length;
                if(arrowPos == LINE_START_ARROW) {
                    poNo3.X =(float)((int)(lengthOnLine * - diffx/ lineLength + pointArray[1].X)) ;
                    poNo3.Y = (float)((int)(lengthOnLine * - diffy/lineLength + pointArray[1].Y));
                }
                if(arrowPos == LINE_END_ARROW) {
                    poNo3.X =(float)((int)(lengthOnLine * diffx/ lineLength + y1Temp)) ;
                    poNo3.Y = (float)((int)(lengthOnLine * diffy/lineLength + x1Temp));
                }
                // Open and stealth heads move the base point to poNo3, as in the integer overload.
                switch (arrowStyle) {
                    case EmArrowType.OpenArrow:
                    case EmArrowType.StealthArrow:
                        //終点の矢じり最後の座標を求める
                        poOnLine = poNo3;
                        break;
                    case EmArrowType.Arrow:
                    case EmArrowType.DiamondArrow:
                    case EmArrowType.OvalArrow:
                    default:
                        break;
                }

                return true;
            }
            return false;
        }

        /// <summary>
        /// Ids refused for this object type return false before any state changes. Each handled
        /// case passes the before list, the id and the current value by reference to
        /// ChangeData.ChangeSub, and whatever that call leaves in the variable is written back to
        /// the field.
        /// </summary>
        public override bool ChangeProperty(ref Change.ChangeList before,Change.EmPropertyId propertyId,object data) {
            if(ObjectType == EmObjectType.Line) {
                if(!CheckChangeLine(propertyId)) {
                    return false;
                }
            } else if(!CheckChangePoly(propertyId)) {
                return false;
            }
            long iValue;
            int iSubValue;
            switch (propertyId) {
                case Alvovia.CxCommon.Change.EmPropertyId.PolygonCount:
                    // count is passed by reference directly; the array is not resized here.
                    Alvovia.CxCommon.Change.ChangeData.ChangeSub(ref before,propertyId,ref count,data);
                    break;
                case Alvovia.CxCommon.Change.EmPropertyId.PolygonPolyType:		//POLYの形状
                    // The enum goes through an int because ChangeSub is called with a ref int, and
                    // the result is cast back to the enum.
                    iSubValue  = (int)polyType;
                    Alvovia.CxCommon.Change.ChangeData.ChangeSub(ref before,propertyId,ref iSubValue,data);
                    polyType = (EmPolyType)iSubValue;
                    break;

                //
                //矢じり
                //
                case Alvovia.CxCommon.Change.EmPropertyId.StartArrowStyle:
                    iSubValue = (int)startArrowStyle;
                    Alvovia.CxCommon.Change.ChangeData.ChangeSub(ref before,propertyId,ref iSubValue,data);
                    startArrowStyle = (EmArrowType)iSubValue;
                    break;
                case Alvovia.CxCommon.Change.EmPropertyId.StartArrowLength:
                    iSubValue = (int)startArrowLength;
                    Alvovia.CxCommon.Change.ChangeData.ChangeSub(ref before,propertyId,ref iSubValue,data);
                    startArrowLength = (EmArrowLength)iSubValue;
                    break;
                case Alvovia.CxCommon.Change.EmPropertyId.StartArrowExtent:
                    iSubValue = (int)startArrowExtent;
                    Alvovia.CxCommon.Change.ChangeData.ChangeSub(ref before,propertyId,ref iSubValue,data);
                    startArrowExtent = (EmArrowExtent)iSubValue;
                    break;

                case Alvovia.CxCommon.Change.EmPropertyId.EndArrowStyle:
                    iSubValue = (int)endArrowStyle;
                    Alvovia.CxCommon.Change.ChangeData.ChangeSub(ref before,propertyId,ref iSubValue,data);
                    endArrowStyle = (EmArrowType)iSubValue;
                    break;
                case Alvovia.CxCommon.Change.EmPropertyId.EndArrowLength:
                    iSubValue = (int)endArrowLength;
                    Alvovia.CxCommon.Change.ChangeData.ChangeSub(ref before,propertyId,ref iSubValue,data);
                    endArrowLength = (EmArrowLength)iSubValue;
                    break;
                case Alvovia.CxCommon.Change.EmPropertyId.EndArrowExtent:
                    iSubValue = (int)endArrowExtent;
                    Alvovia.CxCommon.Change.ChangeData.ChangeSub(ref before,propertyId,ref iSubValue,data);
                    endArrowExtent = (EmArrowExtent)iSubValue;
                    break;

                //
                //始点
                //
                case Alvovia.CxCommon.Change.EmPropertyId.ObjectStartX:
                    // The start X is also copied into the base StartX, so the base class sees the
                    // new start point; the end-point cases update only slot 1.
                    iValue = pointArray[0].X;
                    Alvovia.CxCommon.Change.ChangeData.ChangeSub(ref before,propertyId,ref iValue,data);
                    pointArray[0].X = (int)iValue;
                    StartX = pointArray[0].X;
                    break;
                case Alvovia.CxCommon.Change.EmPropertyId.ObjectStartY:
                    iValue = pointArray[0].Y;
                    Alvovia.CxCommon.Change.ChangeData.ChangeSub(ref before,propertyId,ref iValue,data);
                    pointArray[0].Y = (int)iValue;
                    StartY = pointArray[0].Y;
                    break;
                //
                //終点
                //
                case Alvovia.CxCommon.Change.EmPropertyId.ObjectEndX:
                    iValue = pointArray[1].X;
                    Alvovia.CxCommon.Change.ChangeData.ChangeSub(ref before,propertyId,ref iValue,data);
                    pointArray[1].X = (int)iValue;
                    break;
                case Alvovia.CxCommon.Change.EmPropertyId.ObjectEndY:
                    iValue = pointArray[1].Y;
                    Alvovia.CxCommon.Change.ChangeData.ChangeSub(ref before,propertyId,ref iValue,data);
                    pointArray[1].Y = (int)iValue;
                    break;
                //
                //列行
                //
                case Alvovia.CxCommon.Change.EmPropertyId.ObjectColumn:
                    // Column and row change the start point but are passed to ChangeSub under the
                    // ObjectStartX and ObjectStartY ids.
                    iValue = pointArray[0].X;
                    Alvovia.CxCommon.Change.ChangeData.ChangeSub(ref before,
                        Alvovia.CxCommon.Change.EmPropertyId.ObjectStartX,ref iValue,data);
                    pointArray[0].X = (int)iValue;
                    StartX = pointArray[0].X;
                    break;
                case Alvovia.CxCommon.Change.EmPropertyId.ObjectRow:
                    iValue = pointArray[0].Y;
                    Alvovia.CxCommon.Change.ChangeData.ChangeSub(ref before,
                        Alvovia.CxCommon.Change.EmPropertyId.ObjectStartY,ref iValue,data);
                    pointArray[0].Y = (int)iValue;
                    StartY = pointArray[0].Y;
                    break;
                case Alvovia.CxCommon.Change.EmPropertyId.ObjectEndColumn:
                    // End column and row are passed to ChangeSub under the ObjectEndX and
                    // ObjectEndY ids and write slot 1.
                    iValue = pointArray[1].X;
                    Alvovia.CxCommon.Change.ChangeData.ChangeSub(ref before,Alvovia.CxCommon.Change.EmPropertyId.ObjectEndX,ref iValue,data);
                    pointArray[1].X = (int)iValue;
                    break;
                case Alvovia.CxCommon.Change.EmPropertyId.ObjectEndRow:
                    iValue = pointArray[1].Y;
                    Alvovia.CxCommon.Change.ChangeData.ChangeSub(ref before,Alvovia.CxCommon.Change.EmPropertyId.ObjectEndY,ref iValue,data);
                    pointArray[1].Y = (int)iValue;
                    break;
                case Alvovia.CxCommon.Change.EmPropertyId.PolygonPointList:
                    // ChangeSub is given the array by reference and may replace it; both counters
                    // are then reset to the resulting length, so every slot counts as used.
                    Alvovia.CxCommon.Change.ChangeData.ChangeSub(ref before,propertyId,ref pointArray,data);
                    count = pointArray.Length;
                    allocCount = pointArray.Length;
                    break;
                case Alvovia.CxCommon.Change.EmPropertyId.SlidePointX:
                    // The negated distance is what ChangeSub receives, and the shape then moves by
                    // data through Offset. data must be a boxed int, or the unboxing cast throws.
                    iSubValue =(int)(data) * -1;
                    Alvovia.CxCommon.Change.ChangeData.ChangeSub(ref before,Alvovia.CxCommon.Change.EmPropertyId.SlidePointX,ref iSubValue,data);
                    this.Offset(new Drawing.Point((int)data,0));
                    break;
                case Alvovia.CxCommon.Change.EmPropertyId.SlidePointY:
                    iSubValue =(int)(data) * -1;
                    Alvovia.CxCommon.Change.ChangeData.ChangeSub(ref before,Alvovia.CxCommon.Change.EmPropertyId.SlidePointY,ref iSubValue,data);
                    this.Offset(new Drawing.Point(0,(int)data));
                    break;

                // Direction, width and height changes are refused with false.
                case Alvovia.CxCommon.Change.EmPropertyId.ObjectDirection:
                    return false;
                case Alvovia.CxCommon.Change.EmPropertyId.ObjectWidth:
                    return false;

                case Alvovia.CxCommon.Change.EmPropertyId.ObjectHeight:
                    return false;

                // Unhandled ids go to the border first, then to the base class; false means
                // neither accepted the id.
                default:
                    if(border.ChangeProperty(ref before,propertyId,data)) {
                        return true;
                    }
                    if(base.ChangeProperty(ref before,propertyId,data)) {
                        return true;
                    }
                    return false;
                }
            return true;
        }
        public override bool GetProperty(Change.EmPropertyId propertyId,ref object data) {
            // Uses the same type filter as ChangeProperty, so a refused id returns false and
            // leaves data unchanged.
            if(ObjectType == EmObjectType.Line) {
                if(!CheckChangeLine(propertyId)) {
                    return false;
                }
            } else if(!CheckChangePoly(propertyId)) {
                return false;
            }

            switch (propertyId) {
                case Alvovia.CxCommon.Change.EmPropertyId.PolygonCount:
                    // count is boxed as a long, so callers must unbox it as long.
                    data = count;
                    break;

                case Alvovia.CxCommon.Change.EmPropertyId.PolygonPolyType:	//Polygon形状
                    // Enum values are boxed as their enum types, not as ints.
                    data = polyType;
                    break;
                //
                //矢じり
                //
                case Alvovia.CxCommon.Change.EmPropertyId.StartArrowStyle:
                    data = startArrowStyle;
                    break;
                case Alvovia.CxCommon.Change.EmPropertyId.StartArrowLength:
                    data = startArrowLength;
                    break;
                case Alvovia.CxCommon.Change.EmPropertyId.StartArrowExtent:
                    data = startArrowExtent;
                    break;

                case Alvovia.CxCommon.Change.EmPropertyId.EndArrowStyle:
                    data = endArrowStyle;
                    break;
                case Alvovia.CxCommon.Change.EmPropertyId.EndArrowLength:
                    data = endArrowLength;
                    break;
                case Alvovia.CxCommon.Change.EmPropertyId.EndArrowExtent:
                    data = endArrowExtent;
                    break;

                //
                //始点
                //
                case Alvovia.CxCommon.Change.EmPropertyId.ObjectStartX:
                    // Coordinates are boxed as long, matching the long value ChangeProperty passes
                    // to ChangeSub for the same ids.
                    data =(long)(pointArray[0].X);
                    break;
                case Alvovia.CxCommon.Change.EmPropertyId.ObjectStartY:
                    data =(long)(pointArray[0].Y);
                    break;
                //
                //終点
                //
                case Alvovia.CxCommon.Change.EmPropertyId.ObjectEndX:
                    data =(long)(pointArray[1].X);
                    break;
                case Alvovia.CxCommon.Change.EmPropertyId.ObjectEndY:
                    data =(long)(pointArray[1].Y);
                    break;
                //
                //列行
                //
                case Alvovia.CxCommon.Change.EmPropertyId.ObjectColumn:
                    // Column and row return the start point, and the end column and row return the
                    // end point, the same values as the X and Y ids.
                    data =(long) pointArray[0].X;
                    break;
                case Alvovia.CxCommon.Change.EmPropertyId.ObjectRow:
                    data = (long)pointArray[0].Y;
                    break;
                case Alvovia.CxCommon.Change.EmPropertyId.ObjectEndColumn:
                    data =(long) pointArray[1].X;
                    break;
                case Alvovia.CxCommon.Change.EmPropertyId.ObjectEndRow:
                    data =(long) pointArray[1].Y;
                    break;

                // Direction, width and height return false here too.
                case Alvovia.CxCommon.Change.EmPropertyId.ObjectDirection:
                    return false;
                case Alvovia.CxCommon.Change.EmPropertyId.ObjectWidth:
                    return false;
                case Alvovia.CxCommon.Change.EmPropertyId.ObjectHeight:
                    return false;
                // Ids not handled here go to the border first, then to the base class.
                default:
                    if(border.GetProperty(propertyId,ref data)){
                        return true;
                    }

                    if(base.GetProperty(propertyId,ref data)){
                        return true;
                    }
                    return false;
                }
            return true;
        }

        /// <summary>
        /// For non-line shapes this refuses the start and end coordinates, column and row ids and
        /// all arrow settings; every other id is allowed.
        /// </summary>
        private bool CheckChangePoly(Change.EmPropertyId propertyId) {
            switch (propertyId) {
                case Alvovia.CxCommon.Change.EmPropertyId.ObjectStartX:
                case Alvovia.CxCommon.Change.EmPropertyId.ObjectStartY:
                case Alvovia.CxCommon.Change.EmPropertyId.ObjectColumn:
                case Alvovia.CxCommon.Change.EmPropertyId.ObjectRow:
                case Alvovia.CxCommon.Change.EmPropertyId.ObjectEndX:
                case Alvovia.CxCommon.Change.EmPropertyId.ObjectEndY:
                case Alvovia.CxCommon.Change.EmPropertyId.ObjectEndColumn:
                case Alvovia.CxCommon.Change.EmPropertyId.ObjectEndRow:

                case Alvovia.CxCommon.Change.EmPropertyId.StartArrowStyle:
                case Alvovia.CxCommon.Change.EmPropertyId.StartArrowLength:
                case Alvovia.CxCommon.Change.EmPropertyId.StartArrowExtent:
                case Alvovia.CxCommon.Change.EmPropertyId.EndArrowStyle:
                case Alvovia.CxCommon.Change.EmPropertyId.EndArrowLength:
                case Alvovia.CxCommon.Change.EmPropertyId.EndArrowExtent:
                    return false;
                default:
                    break;
                }
            return true;
        }
        /// <summary>
        /// For lines this refuses fill colour, back colour, fill pattern, point count and poly
        /// type; every other id is allowed.
        /// </summary>
        private bool CheckChangeLine(Change.EmPropertyId propertyId) {
            switch (propertyId) {
                case Alvovia.CxCommon.Change.EmPropertyId.GraphicFillColor:
                case Alvovia.CxCommon.Change.EmPropertyId.GraphicBackColor:
                case Alvovia.CxCommon.Change.EmPropertyId.GraphicFillPattern:
                case Alvovia.CxCommon.Change.EmPropertyId.PolygonCount:
                case Alvovia.CxCommon.Change.EmPropertyId.PolygonPolyType:
                    return false;
                default:
                    break;
                }
            return true;
        }

        public override void Copy(CxBaseClass obj) {
            // The cast throws InvalidCastException if obj is not a CxPolygon.
            CxPolygon cxOBJ = (CxPolygon)obj;
            this.count = cxOBJ.count;
            this.allocCount = cxOBJ.allocCount;
            // Builds a new array of allocCount slots and copies every slot, including those past
            // count, so the two objects do not share point storage.
            this.pointArray = new Drawing.Point[allocCount];
            for(int i = 0; i < allocCount; i++) {
                this.pointArray[i].X = cxOBJ.pointArray[i].X;
                this.pointArray[i].Y = cxOBJ.pointArray[i].Y;
            }
            this.polyType = cxOBJ.polyType;
            this.startArrowStyle = cxOBJ.startArrowStyle;
            this.startArrowLength = cxOBJ.startArrowLength;
            this.startArrowExtent = cxOBJ.startArrowExtent;
            this.endArrowStyle = cxOBJ.endArrowStyle;
            this.endArrowLength = cxOBJ.endArrowLength;
            this.endArrowExtent =cxOBJ.endArrowExtent;
            // The snapshot is taken after the points are copied, so a later SetRectangle starts
            // from the copied coordinates.
            this.SavePointAray();
            // Copies the source border's values into this object's own border instead of sharing
            // the same border object.
            this.border.Copy(cxOBJ.border);
            base.Copy(obj);
        }
        public override CxBaseClass Clone() {
            CxPolygon newObj ;
            // The constructor is chosen by object type; Copy then overwrites the points, the arrow
            // settings and the border with this object's values.
            if(objectType == EmObjectType.Line) {
                newObj = new CxPolygon(EmObjectType.Line);
            }else {
                newObj= new CxPolygon();
            }
            newObj.Copy(this);
            return newObj;
        }
    }
}
