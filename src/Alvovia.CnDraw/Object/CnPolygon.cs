/*
 * A polygon graphic built on a CxPolygon whose points are stored in twips, while callers work in
 * the object's Unit. Every read and write converts between the two through CnDraw.unitConvert. The
 * constructors wrap a new CxPolygon, set the poly type and add the given points; some then copy
 * object or graphic settings, and one copies a whole polygon. StartX, StartY, Width and Height are
 * derived from the bounding rectangle of the points. Setting one of them moves or scales every
 * point, writes the result as one PolygonPointList change and caches the assigned value.
 * CreateRegularPolygon builds a closed regular shape from a center and radius given in points.
 */
using System;
using Alvovia.CxCommon.Fed.Object;
using Alvovia.CxCommon.Fed;
using Alvovia.CxCommon.Change;
using System.Drawing;
using Alvovia.CxCommon.Util;
using Alvovia.CnDraw.Constants;

namespace Alvovia.CnDraw.Object
{
    /// <summary>
    /// 当クラスは、ポリゴンオブジェクトを提供する。
    /// </summary>
    public class CnPolygon : CnGraphic
   {
        /// <summary>
        /// 当クラスは、CnPolygonのデフォルトコンストラクタです。
        /// </summary>
        internal CnPolygon()
           : base()
        {
            // 特になし
        }

        /// <summary>
        /// CnPolygonクラスのインスタンスを初期化します。
        /// このコンストクラタを呼び出した場合、情報は保持しません
        /// </summary>
        /// <param name="polyType">PolyTypeのタイプを指定する</param>
        /// <param name="points">ポリゴンオブジェクトの点を指定する</param>
        public CnPolygon(ConPolyType polyType, Point[] points)
        {
            CoReports.Logger.outLogFlg = false;
            //作成する情報をセットする
            SetMember(cnLayer, new Alvovia.CxCommon.Fed.Object.CxPolygon());
            //Polygonの作成
            PolyType = polyType;
            // The CxPolygon has to be set up before points are added, because AddPoint casts
            // cxObject and converts each point from the current Unit to twips.
            AddPoint(points);
            CoReports.WriteLogConstructor();
        }

        /// <summary>
        /// CnPolygonクラスのインスタンスを初期化します。
        /// コピー元オブジェクトの色、クリップレベル、影情報を保持する
        /// </summary>
        /// <param name="polyType">PolyTypeのタイプを指定する</param>
        /// <param name="points">ポリゴンオブジェクトの点を指定する</param>
        /// <param name="cnObject">コピー元のオブジェクトを指定する</param>
        public CnPolygon(ConPolyType polyType, Point[] points, CnObject cnObject)
        {
            CoReports.NullCheck(cnObject);
            CoReports.Logger.outLogFlg = false;
            
            //作成する情報をセットする
            SetMember(cnLayer, new Alvovia.CxCommon.Fed.Object.CxPolygon());
            //Polygonの作成
            PolyType = polyType;
            AddPoint(points);
            CopyObject(cnObject);
            CoReports.WriteLogConstructor();
        }

        /// <summary>
        /// CnPolygonクラスのインスタンスを初期化します。
        /// コピー元オブジェクトの色、クリップレベル、影情報、線の状態、塗りつぶしの状態を保持する
        /// </summary>
        /// <param name="polyType">PolyTypeのタイプを指定する</param>
        /// <param name="points">ポリゴンオブジェクトの点を指定する</param>
        /// <param name="cnGraphic">コピー元のオブジェクトを指定する</param>
        public CnPolygon(ConPolyType polyType, Point[] points, CnGraphic cnGraphic)
        {
            CoReports.NullCheck(cnGraphic);
            CoReports.Logger.outLogFlg = false;
            
            //作成する情報をセットする
            SetMember(cnLayer, new Alvovia.CxCommon.Fed.Object.CxPolygon());
            //Polygonの作成
            PolyType = polyType;
            AddPoint(points);
            // CopyGraphic is the same call CopyPolygon ends with; here the points come from the
            // arguments rather than from cnGraphic.
            CopyGraphic(cnGraphic);
            CoReports.WriteLogConstructor();
        }


        /// <summary>
        /// CnPolygonクラスのインスタンスを初期化します。
        /// コピー元オブジェクトの　色、クリップレベル、影、線の状態、塗りつぶしの状態を保持する
        /// </summary>
        /// <param name="cnPolygon">コピー元のポリゴンオブジェクトを指定する</param>
        public CnPolygon(CnPolygon cnPolygon)
        {
            // The copy constructor takes no poly type or points; CopyPolygon supplies both from
            // the source polygon.
            CoReports.NullCheck(cnPolygon);
            CoReports.Logger.outLogFlg = false;
            
            //作成する情報をセットする
            SetMember(cnLayer, new Alvovia.CxCommon.Fed.Object.CxPolygon());

            //コピーする
            CopyPolygon(cnPolygon);
            CoReports.WriteLogConstructor();
        }

        /// <summary>
        /// Polygonオブジェクトをコピーする。
        /// </summary>
        /// <param name="cnPolygon"></param>
        virtual protected void CopyPolygon(CnPolygon cnPolygon)
        {
            
            // The copy brings over the source's CxPolygon data, including the twip points that the
            // loop below snaps to the source's unit.
            cxObject.Copy(cnPolygon.cxObject);
            
            // コピー元オブジェクトの単位(ポイントや高さを設定する為)
            EmUnit UnitType = EnumConv.EnumToUnit(cnPolygon.Unit);
            CxPolygon thisObj  = (CxPolygon)cxObject;

            CxPolygon cnPolyObj = (CxPolygon)cnPolygon.cxObject;
 
            
            // ポリゴンを作成する為、ポイントの数ループする。
            for (int i = 0; i < thisObj.PointArray.Length; i++)
            {
                // コピー元の単位に変換する
                thisObj.PointArray[i].X = (int)CnDraw.unitConvert.GetTwipsToUnit(thisObj.PointArray[i].X, UnitType);
                // Going twips to unit and back to twips snaps each coordinate to the unit's
                // precision. For example, 25 twips in points becomes 1 point and then 20 twips.
                thisObj.PointArray[i].Y = (int)CnDraw.unitConvert.GetTwipsToUnit(thisObj.PointArray[i].Y, UnitType);

                // コピー元の単位として内部単位に戻す
                thisObj.PointArray[i].X = (int)CnDraw.unitConvert.GetUnitToTwips(thisObj.PointArray[i].X, UnitType);
                thisObj.PointArray[i].Y = (int)CnDraw.unitConvert.GetUnitToTwips(thisObj.PointArray[i].Y, UnitType);
            }
            //〇コピーにしたがって定義する内容
            //名前はコピーしない
            thisObj.Name = string.Empty;
            // 親となるレイヤーをnullにする
            cxObject.Layer = null;

            //Graphicの情報をコピーする
            CopyGraphic(cnPolygon);
        }

        /// <summary>
        /// ポリゴンのデータ数取得
        /// </summary>
        public long PolyCount
        {
            get
            {
                return (long)GetProperty(EmPropertyId.PolygonCount);
            }
        }

        /// <summary>
        /// ポリゴンのタイプの取得/設定
        /// コントロールで設定しているタイプ(Point, Line, Polygon)
        /// ポリゴンに内容が設定されていなければ、アクセスしても取得できない
        /// </summary>
        public ConPolyType PolyType
        {
            get
            {
                // The property is stored as an EmPolyType int, so the getter casts it back before
                // mapping it to ConPolyType.
                return EnumConv.PolyTypeToEnum((EmPolyType)GetProperty(EmPropertyId.PolygonPolyType));
            }
            set
            {
                //ポリゴンは座標を持っているために、EmPolyTypeに変換して戻さないといけない
                EmPolyType polyType = EnumConv.EnumToPolyType(value);
                // The int form of EmPolyType is stored, and the original ConPolyType is passed as
                // a third argument to ChangeProperty.
                ChangeProperty(EmPropertyId.PolygonPolyType, (int)polyType, value);
            }
        }

        /// <summary>
        /// ポリゴンの枠線を表示するか取得および設定する。
        /// true 枠線を表示する
        /// false 枠線を表示しない
        /// </summary>
        public bool Frame
        {
            get
            {
                return (bool)GetProperty(EmPropertyId.GraphicFrame);
            }
            set
            {
                ChangeProperty(EmPropertyId.GraphicFrame, value);
            }
        }

        #region 幅、高さ、座標
        /// <summary>
        /// オブジェクトの開始位置(X座標)を取得および設定します。
        /// </summary>
        /// <value>開始位置(X座標)を保持する値。＜Long＞。</value>
        public override long StartX
        {
            get
            {
                Alvovia.CxCommon.Util.EmUnit unit = EnumConv.EnumToUnit(this.Unit);
                // The left edge of the points' bounding rectangle, converted from twips to the
                // object's Unit.
                return CnDraw.unitConvert.GetTwipsToUnit(this.cxObject.GetRectangle().X, unit);
            }
            set
            {
                Rectangle subxObject = this.cxObject.GetRectangle();
                Alvovia.CxCommon.Util.EmUnit unit = EnumConv.EnumToUnit(this.Unit);
                long tmp = CnDraw.unitConvert.GetUnitToTwips(value , unit);
                Point[] point = new Point[((CxPolygon)this.cxObject).PointArray.Length];
                for (int i = 0; i < point.Length; i++)
                {
                    point[i] = ((CxPolygon)this.cxObject).PointArray[i];
                    // Every point moves by the same amount, the old left edge minus the new one in
                    // twips. Example: with a left edge of 400 twips and a new StartX of 10 points
                    // (200 twips), each X drops by 200.
                    point[i].X -= (int)(subxObject.X - tmp);
                }
                // The whole shifted list is applied as a single PolygonPointList change.
                ChangeProperty(EmPropertyId.PolygonPointList, point);
                // 小数点の誤差が出て、装飾ファイルのラウンドトリップ確認時落ちるため
                // 更新前のプロパティを元に、前回と同じプロパティを再設定し、誤差の発生を防ぐ
                this.inStartX = value;
            }
        }
        /// <summary>
        /// オブジェクトの開始位置(Y座標)を取得および設定します。
        /// </summary>
        /// <value>開始位置(Y座標)を保持する値。＜Long＞。</value>
        public override long StartY
        {
            get
            {
                Alvovia.CxCommon.Util.EmUnit unit = EnumConv.EnumToUnit(this.Unit);
                return CnDraw.unitConvert.GetTwipsToUnit(this.cxObject.GetRectangle().Y, unit);
            }
            set
            {
                Rectangle subxObject = this.cxObject.GetRectangle();
                Alvovia.CxCommon.Util.EmUnit unit = EnumConv.EnumToUnit(this.Unit);
                long tmp = CnDraw.unitConvert.GetUnitToTwips(value , unit);
                Point[] point = new Point[((CxPolygon)this.cxObject).PointArray.Length];
                for (int i = 0; i < point.Length; i++)
                {
                    point[i] = ((CxPolygon)this.cxObject).PointArray[i];
                    // Same uniform shift as StartX, along Y against the top edge.
                    point[i].Y -= (int)(subxObject.Y - tmp);
                }
                ChangeProperty(EmPropertyId.PolygonPointList, point);
                // 小数点の誤差が出て、装飾ファイルのラウンドトリップ確認時落ちるため
                // 更新前のプロパティを元に、前回と同じプロパティを再設定し、誤差の発生を防ぐ
                this.inStartY = value;
            }
        }
        /// <summary>
        /// 幅を取得および設定します。
        /// </summary>
        /// <value>幅を保持する値。＜Long＞。</value>
        public override long Width
        {
            get
            {
                Alvovia.CxCommon.Util.EmUnit unit = EnumConv.EnumToUnit(this.Unit);
                return CnDraw.unitConvert.GetTwipsToUnit(this.cxObject.GetRectangle().Width, unit);
            }
            set
            {
                Rectangle subxObject = this.cxObject.GetRectangle();
                Alvovia.CxCommon.Util.EmUnit unit = EnumConv.EnumToUnit(this.Unit);
                long tmp = CnDraw.unitConvert.GetUnitToTwips(value , unit);
                // A zero-width polygon (a vertical line) cannot be stretched and keeps its points.
                double yratio = (subxObject.Width == 0) ? 1 : (double)tmp / (double)subxObject.Width;
                
                // Points are scaled about the left edge, so the point at the minimum X keeps its
                // position and StartX stays the same. Example: left edge 100 twips, old width 400
                // twips, new width 40 points (800 twips), ratio 2. A point at X 300 has len 200
                // and moves to 100 + 400 = 500.
                int FirstX = subxObject.X;
                Point[] point = new Point[((CxPolygon)this.cxObject).PointArray.Length];
                
                
                for (int i = 0; i < point.Length; i++)
                {
                    point[i] = ((CxPolygon)this.cxObject).PointArray[i];
                    int len = point[i].X - FirstX;
                    // Math.Round defaults to rounding midpoints to the even integer, so a scaled
                    // offset of 2.5 becomes 2.
                    point[i].X = FirstX + (int)Math.Round(len *yratio);
                }
                ChangeProperty(EmPropertyId.PolygonPointList, point);
                // 小数点の誤差が出て、装飾ファイルのラウンドトリップ確認時落ちるため
                // 更新前のプロパティを元に、前回と同じプロパティを再設定し、誤差の発生を防ぐ
                this.inWidth = value;
            }
        }
        /// <summary>
        /// 高さを取得および設定します。
        /// </summary>
        /// <value>高さを保持する値。＜Long＞。</value>
        public override long Height
        {
            get
            {
                Alvovia.CxCommon.Util.EmUnit unit = EnumConv.EnumToUnit(this.Unit);
                return CnDraw.unitConvert.GetTwipsToUnit(this.cxObject.GetRectangle().Height, unit);
            }
            set
            {
                Rectangle subxObject = this.cxObject.GetRectangle();
                Alvovia.CxCommon.Util.EmUnit unit = EnumConv.EnumToUnit(this.Unit);
                long tmp = CnDraw.unitConvert.GetUnitToTwips(value , unit);
                // A zero height keeps its points in the same way as a zero width.
                double yratio = (subxObject.Height == 0) ? 1 : (double)tmp / (double)subxObject.Height;
                
                // Same scaling as Width, along Y about the top edge.
                int FirstY = subxObject.Y;
                Point[] point = new Point[((CxPolygon)this.cxObject).PointArray.Length];
                for (int i = 0; i < point.Length; i++)
                {
                    point[i] = ((CxPolygon)this.cxObject).PointArray[i];
                    int len = point[i].Y - FirstY;
                    point[i].Y = FirstY + (int)Math.Round(len * yratio);
                }
                ChangeProperty(EmPropertyId.PolygonPointList, point);
                // 小数点の誤差が出て、装飾ファイルのラウンドトリップ確認時落ちるため
                // 更新前のプロパティを元に、前回と同じプロパティを再設定し、誤差の発生を防ぐ
                this.inHeight = value;
            }
        }
        #endregion

        /// <summary>
        /// 正多角形を作成する
        /// </summary>
        /// <param name="figureType">フィギュアの数を指定する</param>
        /// <param name="radius">フィギュアの半径を指定する</param>
        /// <param name="centerX">フィギュアの中心X指定する</param>
        /// <param name="centerY">フィギュアの中心Y指定する</param>
        /// <returns>作成したオブジェクトを返す</returns>
        public static CnPolygon CreateRegularPolygon(ConFigureType figureType, int radius, int centerX, int centerY)
        {
            // The shape is built without a layer; SetMember receives null and a new CxPolygon.
            CnPolygon ret = new CnPolygon();
            ret.SetMember(null, new CxPolygon());

            // Only Triangle through Octagon pass; an out-of-range type is reported before any
            // point is computed.
            if (figureType < ConFigureType.Triangle || figureType > ConFigureType.Octagon)
            {
                CoReports.WriteLogMethod(1, ret, new Alvovia.CnDraw.ExceptionInfo.CnException("Alvovia.CnDraw.Error.InvalIdFigureType"));
            }

            // Start angle for each figure type, indexed by (int)figureType. Together with pointNum
            // = figureType + 3, this six-entry table gives 3 to 8 vertices when Triangle is 0 and
            // Octagon is 5.
            double[] angle = new double[]
			{
				Math.PI/2,
				Math.PI/4,
				Math.PI/10,
				Math.PI/6,
				Math.PI/14,
				Math.PI/8
			};

            // The loop runs pointNum + 1 times, so a triangle gets four points and the last one
            // repeats the first.
            int pointNum = (int)figureType + 3;
            CxPolygon rebPoly = (CxPolygon)ret.cxObject;
            // 最後に始点と同じ点を入れて閉じる
            for (int i = 0; i <= pointNum; i++)
            {
                // Each vertex is 2π/pointNum further round than the previous one, starting from
                // the type's start angle.
                double deg = Math.PI * 2 / pointNum * i + angle[(int)figureType];

                double cr = (double)radius * Math.Cos(deg) + (double)centerX;
                // Subtracting the sine makes a positive angle move toward smaller Y. Example: a
                // triangle of radius 10 at (0, 0) starts at π/2, giving the vertex (0, -10).
                double sr = (double)centerY - (double)radius * Math.Sin(deg);

                // radius and center are treated as points: each coordinate is rounded with dRound
                // and then converted from points to twips.
                Point point = new Point(
                    (int)CnDraw.unitConvert.GetUnitToTwips((double)Alvovia.CxCommon.Util.UnitConv.dRound(cr), Alvovia.CxCommon.Util.EmUnit.Point, false),
                    (int)CnDraw.unitConvert.GetUnitToTwips((double)Alvovia.CxCommon.Util.UnitConv.dRound(sr), Alvovia.CxCommon.Util.EmUnit.Point, false));

                rebPoly.AddPoint(point);
            }
            CoReports.WriteLogMethod(1, ret, null);
            return ret;
        }

        /// <summary>
        /// 正多角形を作成する
        /// </summary>
        /// <param name="figureType">フィギュアの数を指定する</param>
        /// <param name="radius">フィギュアの半径を指定する</param>
        /// <param name="center">フィギュアの中心の座標を指定する</param>
        /// <returns>作成したオブジェクトを返す</returns>
        public static CnPolygon CreateRegularPolygon(ConFigureType figureType, int radius, Point center)
        {
            return CreateRegularPolygon(figureType, radius, center.X, center.Y);
        }

        /// <summary>
        /// ポイントを送る
        /// 単位は作成する単位
        /// </summary>
        /// <param name="points">ポイントを指定する</param>
        private void AddPoint(Point[] points)
        {
            // ユニットを取得して、限定する
            EmUnit unit = EnumConv.EnumToUnit(Unit);
            // Each input point is converted from the object's current Unit to twips and appended.
            // With Unit in points, (5, 10) is stored as (100, 200).
            for (int i = 0; i < points.Length; i++)
            {
                //全体の単位を変更したのでPOINTLOGに変換する
                ((CxPolygon)cxObject).AddPoint(
                    new Point(
                        (int)CnDraw.unitConvert.GetUnitToTwips(points[i].X, unit),
                        (int)CnDraw.unitConvert.GetUnitToTwips(points[i].Y, unit)));
            }
        }
        #region ポインターの単位変換

        /// <summary>
        /// ポインターの単位変換
        /// 
        /// <param name="point">オブジェクトの開始位置情報</param>
        /// <param name="emUnit">出力先単位</param>
        /// <returns>オブジェクトの開始位置を指定された単位で返す</returns>    
        /// </summary>
        internal Point ChangeToPointUnit(Point point, EmUnit emUnit)
        {
            EmUnit objUnit;
            try
            {
                // If reading Unit throws, the object's unit is taken as points.
                objUnit = EnumConv.EnumToUnit(this.Unit);
            }
            catch
            {
                objUnit = EmUnit.Point;
            }
            
            // Each coordinate goes from twips to a count of object units, and that count is read
            // as a value in emUnit and converted back to twips. With Unit in points and emUnit
            // Point, 200 twips gives 10 and then 200 again.
            return new Point(
                (int)CnDraw.unitConvert.GetUnitToTwips((double)CnDraw.unitConvert.GetTwipsToUnit((long)point.X, objUnit, false), emUnit, false),
                (int)CnDraw.unitConvert.GetUnitToTwips((double)CnDraw.unitConvert.GetTwipsToUnit((long)point.Y, objUnit, false), emUnit, false));
        }

        #endregion
    }
}
