/*
 * Draws a QR code object onto a Graphics as module rectangles. Draw(CxObject) sets the pen and
 * brush from the barcode colour. It then either renders a fixed dummy pattern, or resolves the
 * real data, encodes it through QRLib and QROut into a bit-packed module matrix, and passes that
 * to the private Draw overload. That overload sizes cells with SetDrawParameters and walks the
 * matrix in one of four directions, handing each dark module to DrawBox. DrawBox adds rectangles
 * to two shared paths, which are stroked and filled once the walk ends.
 */
using System;
using Alvovia.CxCommon.Fed.Object;
using Alvovia.CxCommon.Qrcode;
using System.Drawing;
using System.Drawing.Drawing2D;

namespace Alvovia.CxCommon.Draw
{
    /// <summary>
    /// QRコード描画クラス
    /// </summary>
    internal class DrawQR : DrawBase
    {
        /// <summary>
        /// drawQr is the object currently being drawn, read by every later step. barSize, the
        /// module count per side, is set at the start of each Draw pass.
        /// </summary>
        private CxQR drawQr;
	    //格子サイズ
	    private int barSize;
	    //基準座標
	    private long startPixelX;
	    private long startPixelY;
	    //セルサイズ
	    private long incWidth;
	    /// <summary>
	    /// incWidth and incHeight are the pixel step from one module to the next. They are also the
	    /// full box size when a neighbouring module is dark.
	    /// </summary>
	    private long incHeight;
	    //余白
	    private long restX;
	    /// <summary>
	    /// restX and restY are leftover pixels. In the walk, modules whose index is below these
	    /// values step one extra pixel.
	    /// </summary>
	    private long restY;
	    //極小フラグ
        private Boolean minimize;

	    //モジュール状態調査に使用するビット情報(QR_ModuleCellで使用)
        private byte[] BitPos = new byte[] {1, 2, 4, 8, 16, 32, 64, 128};

        private GraphicsPath graphicsPath = new System.Drawing.Drawing2D.GraphicsPath();
        /// <summary>
        /// Both paths are reset at the start of each walk. graphicsPath collects outlines and 1×1
        /// cells for the pen, and graphicsPath2 collects the boxes for the brush.
        /// </summary>
        private GraphicsPath graphicsPath2 = new System.Drawing.Drawing2D.GraphicsPath();

        /// <summary>
        /// コンストラクタ
        /// </summary>
        internal DrawQR()
            : base()
        {
            startPixelX = 0;
            startPixelY = 0;
            incWidth = 0;
            incHeight = 0;
            restX = 0;
            restY = 0;
            minimize = false;
        }

        /// <summary>
        /// 初期化
        /// </summary>
        /// <param name="g">描画クラス</param>
        /// <param name="scale">拡大率</param>
        internal override void Init(Graphics g, int scale)
        {
            base.Init(g, scale);
        }

        //========================================================
        //	描画
        //========================================================
        /// <summary>
        /// 描画処理
        /// </summary>
        /// <param name="obj">オブジェクトクラス</param>
        internal override void Draw(CxObject obj)
        {
            // Objects of any other type are ignored.
            if (!(obj is CxQR))
            {
                return;
            }

            drawQr = obj as CxQR;

            // The near-zero pen width keeps stroked outlines as thin as the device allows. Pen and
            // brush share the barcode colour, so outlines match the fills.
            drawPen.SetPen(EmLineStyle.Solid, (float)0.00001, drawQr.BarcodeColor, LineCap.Round, LineCap.Round, LineJoin.Miter);
            Rectangle rectObj = calc.TwipsToPixel(drawQr.GetRectangle());
            // The brush bounds are the object's rectangle converted from twips to pixels.
            drawBrush.SetBrush(EmFillPattern.Solid, drawQr.BarcodeColor, drawQr.BarcodeColor, rectObj, 0);

            if (dummy)
            {
                DrawDummy();
            }
            else
            {
                this.Draw();
            }

            return;
        }

        //========================================================
        //	ダミー描画
        //========================================================
        private void DrawDummy()
        {

            // The dummy path draws a fixed 21×21 pattern, the module count of the smallest QR
            // version, from placeholder layout data instead of encoding any input.
            QRMakeDummy dummyData = new QRMakeDummy();
            QRDrawStruct qrDraw = dummyData.CreatQRDrawStruct(drawQr);

            // Only the screen DPI of the current target is filled in here.
            qrDraw.dpiX = (int)g.DpiX;
            qrDraw.dpiY = (int)g.DpiY;

            this.Draw(qrDraw, dummyData.DummyPattern, 21);
        }

        //========================================================
        //	ダミー極小描画
        //========================================================
        private void DummyMinDraw(QRDrawStruct qrDraw)
        {
            long x1 = 0, y1 = 0, x2 = 0, y2 = 0;

            // Each direction decides which corner startX/startY marks: top-left for LeftToRight,
            // bottom-right for RightToLeft, top-right for UpToDown and bottom-left for DownToUp.
            switch (qrDraw.direction)
            {
                case EmDirection.LeftToRight:
                    x1 = qrDraw.startX;
                    y1 = qrDraw.startY;
                    x2 = qrDraw.startX + qrDraw.width;
                    y2 = qrDraw.startY + qrDraw.height;
                    break;

                case EmDirection.RightToLeft:
                    x1 = qrDraw.startX - qrDraw.width;
                    y1 = qrDraw.startY - qrDraw.height;
                    x2 = qrDraw.startX;
                    y2 = qrDraw.startY;
                    break;

                case EmDirection.UpToDown:
                    x1 = qrDraw.startX - qrDraw.width;
                    y1 = qrDraw.startY;
                    x2 = qrDraw.startX;
                    y2 = qrDraw.startY + qrDraw.height;
                    break;

                case EmDirection.DownToUp:
                    x1 = qrDraw.startX;
                    y1 = qrDraw.startY - qrDraw.height;
                    x2 = qrDraw.startX + qrDraw.width;
                    y2 = qrDraw.startY;
                    break;
            }

            //実装：ピクセルに変換
            x1 = QRLib.TwipsPixel(x1, calc.DpiX);
            y1 = QRLib.TwipsPixel(y1, calc.DpiY);
            x2 = QRLib.TwipsPixel(x2, calc.DpiX);
            y2 = QRLib.TwipsPixel(y2, calc.DpiY);


            //表示縮尺変更設定値を使用するように変更
            if (calc.GetScale() != 100)
            {
                // The display scale is applied with rounding half away from zero. For example, 7
                // at scale 1.5 becomes 11, and -7 becomes -11.
                x1 = (long)(x1 * calc.Scale + (x1 < 0 ? -0.5 : 0.5));
                y1 = (long)(y1 * calc.Scale + (y1 < 0 ? -0.5 : 0.5));
                x2 = (long)(x2 * calc.Scale + (x2 < 0 ? -0.5 : 0.5));
                y2 = (long)(y2 * calc.Scale + (y2 < 0 ? -0.5 : 0.5));
            }

            //グラフィックバス生成
            graphicsPath.Reset();

            //描画
            for (long w = x1; w < x2; w += 2)
            {
                // Instead of real modules, a grid of 0.1-pixel specks every 2 pixels in each
                // direction fills the box.
                for (long h = y1; h < y2; h += 2)
                {
                    graphicsPath.AddRectangle(new RectangleF((float)w, (float)h, 0.1f, 0.1f));

                }
            }
            g.DrawPath(drawPen.Pen, graphicsPath);

            // Three corner squares, each a third of the box width, are filled. Which corner stays
            // empty follows the direction: bottom-right for LeftToRight, top-left for RightToLeft,
            // bottom-left for UpToDown and top-right for DownToUp. The side comes only from x2 -
            // x1, so the squares stay square even when the box is not.
            long squareWidth = (x2 - x1) / 3;
            if (squareWidth < 0)
                return;

            if (qrDraw.direction != EmDirection.RightToLeft)
                g.FillRectangle(drawBrush.Brush, (float)x1, (float)y1, (float)squareWidth, (float)squareWidth);

            if (qrDraw.direction != EmDirection.DownToUp)
                g.FillRectangle(drawBrush.Brush, (float)(x2 - squareWidth), (float)y1, (float)squareWidth, (float)squareWidth);

            if (qrDraw.direction != EmDirection.UpToDown)
                g.FillRectangle(drawBrush.Brush, (float)x1, (float)(y2 - squareWidth), (float)squareWidth, (float)squareWidth);

            if (qrDraw.direction != EmDirection.LeftToRight)
                g.FillRectangle(drawBrush.Brush, (float)(x2 - squareWidth), (float)(y2 - squareWidth), (float)squareWidth, (float)squareWidth);
        }

        private void Draw()
        {
            QRLib qrLib = new QRLib();
            CxQR parentQr;

            // A dividing parent, or a child whose ParentQR names its parent in Layer.ObjectList,
            // takes its data from the parent's split. The split is computed once per parent and
            // marked with SetDataFlg, so later siblings reuse it.
            if (drawQr.Divide || drawQr.ParentQR.Length > 0)
            {
                parentQr = null;
                if (drawQr.Divide)
                {
                    parentQr = drawQr;
                }
                else
                {
                    parentQr = ((CxQR)drawQr.Layer.ObjectList[drawQr.ParentQR]);
                }

                if (!parentQr.SetDataFlg)
                {
                    // A DataDivide other than Auto or OneByOne splits nothing, but still sets the
                    // flag.
                    switch (parentQr.DataDivide)
                    {
                        case EmDataDivide.Auto:
                            qrLib.SetChildInfo(parentQr);
                            break;
                        case EmDataDivide.OneByOne:
                            qrLib.SetChildInfoOneByOne(parentQr);
                            break;
                    }
                    parentQr.SetDataFlg = true;
                }

            }
            else
            {
                // An undivided code resets the division fields. It takes its bytes from the file,
                // or from a fresh array copied from InputData, so later edits to InputData do not
                // change FixedData.
                drawQr.DivideCount = 0;
                drawQr.DivideSeq = 0;
                drawQr.FixedDataLength = 0;
                if (drawQr.InputDataType == EmDataType.FileName)
                {
                    drawQr.FixedData = drawQr.GetDataFromFile();
                }
                else
                {
                    if (drawQr.InputData != null)
                    {
                        drawQr.FixedData = new byte[drawQr.InputData.Length];
                        System.Array.Copy(drawQr.InputData, 0, drawQr.FixedData, 0, drawQr.FixedData.Length);
                    }
                }
                if (drawQr.FixedData != null)
                {
                    drawQr.FixedDataLength = drawQr.FixedData.Length;
                }

            }

            if (drawQr.FixedDataLength == 0)
            {
                // 入力データがない場合は処理をしない
                return;
            }

            QRStruct qrStruct = new QRStruct();
            QRDrawStruct qrDraw = new QRDrawStruct();
            qrDraw.dpiX = (int)g.DpiX;
            qrDraw.dpiY = (int)g.DpiY;
            qrDraw.printerDpiX = (int)g.DpiX;
            qrDraw.printerDpiY = (int)g.DpiY;
            // When printing, the layer's printer DPI replaces the Graphics DPI in printerDpi.
            // SetDrawParameters sizes cells from it under the default adjust type.
            if (Printing)
            {
                qrDraw.printerDpiX = (Int32)drawQr.Layer.PrintDpiX;
                qrDraw.printerDpiY = (Int32)drawQr.Layer.PrintDpiY;
            }

            // qrStruct and qrDraw are passed by ref and filled from drawQr before encoding.
            qrLib.SetQRStructData(drawQr, ref qrStruct, ref qrDraw);

            QROut qrOut = new QROut();
            MaskCell maskCell = qrOut.GetDrawMaskCell(qrStruct);

            // A null mask cell means no matrix was produced, so nothing is drawn.
            if (maskCell == null)
            {
                return;
            }

            // The mask values are copied into a plain byte array in the packed-bit layout that
            // GetModuleCell reads. maskCell.Row is passed on as the module count per side.
            byte[,] pattern = new byte[maskCell.Row, maskCell.Col];
            for (int i = 0; i < maskCell.Row; i++)
            {
                for (int j = 0; j < maskCell.Col; j++)
                {
                    pattern[i, j] = maskCell.GetValue(i, j);
                }
            }

            Draw(qrDraw, pattern, maskCell.Row);
        }

        //========================================================
        //	モジュール状態調査
        //========================================================
        private Boolean GetModuleCell(byte[,] pattan, int x, int y)
        {
            // Modules are packed eight per byte, lowest bit first. For example, x = 10 reads byte
            // 1 of row y under mask BitPos[2], which is 4.
            if ((pattan[y, x >> 3] & BitPos[x & 07]) == 0)
                return false;
            return true;
        }

        private EmQrError Draw(QRDrawStruct qrDraw, byte[,] pattern, int size)
        {
            // barSize must be set before SetDrawParameters, because that method divides the QR
            // size by it.
            barSize = size;
            EmQrError ret = SetDrawParameters(ref qrDraw);
            if (ret != EmQrError.NoError)
            {
                return ret;
            }

            //極小なら簡易描画
            if (dummy && minimize)
            {
                // The simplified drawing is used only for a dummy that SetDrawParameters flagged
                // as minimized.
                DummyMinDraw(qrDraw);
                return EmQrError.NoError;
            }

            //描画開始位置を設定
            long xx = startPixelX;
            long yy = startPixelY;
            // On screen, the start is scaled by calcWidth/width, the whole-pixel QR size over the
            // requested size. DrawBox's later scaling by drawQr.Width / calcWidth then puts the
            // code back at its set position. Example: startX 2880 with calcWidth 1400 and width
            // 1440 gives 2800 twips. When printing, the start from SetDrawParameters is kept.
            if (!Printing)
            {
                // ※描画倍率によってポイントがずれる問題を修正。
                long pointX = (long)((double)qrDraw.startX * qrDraw.calcWidth / qrDraw.width);
                long pointY = (long)((double)qrDraw.startY * qrDraw.calcHeight / qrDraw.height);

                // QR座標(Twip)をピクセルに変換(誤差の発生を防ぐ)
                startPixelX = QRLib.TwipsPixel(pointX, qrDraw.dpiX);
                startPixelY = QRLib.TwipsPixel(pointY, qrDraw.dpiY);

                xx = startPixelX;
                yy = startPixelY;
            }

            //隣接モジュールの状態調査のためのフラグ定義

            //隣接位置にセルが存在する場合はTrue

            //X軸方向
            Boolean nextX = false;

            //Y軸方向
            Boolean nextY = false;

            //XY軸方向
            Boolean nextXY = false;

            //格子状のデータのうち、処理中の位置を退避
            int i = 0;
            int j = 0;

            //描画

            graphicsPath.Reset();
            graphicsPath2.Reset();

            // Row j and column i map to screen axes according to direction. LeftToRight steps
            // columns right and rows down, and RightToLeft steps columns left and rows up.
            // UpToDown steps columns down and rows left, and DownToUp steps columns up and rows
            // right.
            for (j = 0; j < barSize; j++)
            {
                for (i = 0; i < barSize; i++)
                {
                    //対象座標にデータが存在する場合はX,Y,XY座標に存在するかチェック
                    if (GetModuleCell(pattern, i, j))
                    {

                        // Whatever the direction, nextX asks whether the module just to the right
                        // on screen is dark, and nextY asks the same of the module just below.
                        // This holds because DrawBox always grows boxes toward +x and +y. The edge
                        // checks stop reads outside the matrix.
                        EmDirection direction = qrDraw.direction;

                        switch (direction)
                        {
                            case EmDirection.LeftToRight:
                                //X軸方向
                                nextX = (i != barSize - 1) && GetModuleCell(pattern, i + 1, j);

                                // Y軸方向
                                nextY = (j != barSize - 1) && GetModuleCell(pattern, i, j + 1);

                                //XY軸方向
                                nextXY = (i != barSize - 1) && (j != barSize - 1) && GetModuleCell(pattern, i + 1, j + 1);
                                break;
                            case EmDirection.UpToDown:
                                //X軸方向
                                nextX = (j != 0) && GetModuleCell(pattern, i, j - 1);

                                // Y軸方向
                                nextY = (i != barSize - 1) && GetModuleCell(pattern, i + 1, j);

                                //XY軸方向
                                nextXY = (j != 0) && (i != barSize - 1) && GetModuleCell(pattern, i + 1, j - 1);
                                break;
                            case EmDirection.RightToLeft:
                                //X軸方向
                                nextX = (i != 0) && GetModuleCell(pattern, i - 1, j);

                                // Y軸方向
                                nextY = (j != 0) && GetModuleCell(pattern, i, j - 1);

                                //XY軸方向
                                nextXY = (i != 0) && (j != 0) && GetModuleCell(pattern, i - 1, j - 1);
                                break;
                            case EmDirection.DownToUp:
                                //X軸方向
                                nextX = (j != barSize - 1) && GetModuleCell(pattern, i, j + 1);

                                // Y軸方向
                                nextY = (i != 0) && GetModuleCell(pattern, i - 1, j);

                                //XY軸方向
                                nextXY = (i != 0) && (j != barSize - 1) && GetModuleCell(pattern, i - 1, j + 1);
                                break;
                        }

                        DrawBox(qrDraw, xx, yy, nextX, nextY, nextXY, i, j);
                    }

                    // The along-row step happens for every module, dark or light, so light modules
                    // leave blank space.
                    EmDirection direction2 = qrDraw.direction;

                    switch (direction2)
                    {
                        case EmDirection.LeftToRight:
                            xx += incWidth + (restX > i ? 1 : 0);
                            break;
                        case EmDirection.UpToDown:
                            yy += incHeight + (restY > i ? 1 : 0);
                            break;
                        case EmDirection.RightToLeft:
                            xx -= incWidth + (restX > i ? 1 : 0);
                            break;
                        case EmDirection.DownToUp:
                            yy -= incHeight + (restY > i ? 1 : 0);
                            break;
                    }
                }

                EmDirection direction3 = qrDraw.direction;

                // At the end of a row, the along-row coordinate returns to its start and the other
                // coordinate steps one cell. After the inner loop i equals barSize, so the Convert
                // term (0 or 1) adds nothing for any barSize of 1 or more.
                switch (direction3)
                {
                    case EmDirection.LeftToRight:
                        xx = startPixelX + (Convert.ToInt32(Convert.ToBoolean(i) && Convert.ToBoolean(restX)) > i ? 1 : 0);
                        yy += incHeight + (Convert.ToInt32(Convert.ToBoolean(j) && Convert.ToBoolean(restY)) > j ? 1 : 0);
                        break;
                    case EmDirection.UpToDown:
                        yy = startPixelY + (Convert.ToInt32(Convert.ToBoolean(i) && Convert.ToBoolean(restY)) > i ? 1 : 0);
                        xx -= incWidth + (restX > j ? 1 : 0);
                        break;
                    case EmDirection.RightToLeft:
                        xx = startPixelX + (Convert.ToInt32(Convert.ToBoolean(i) && Convert.ToBoolean(restX)) > i ? 1 : 0);
                        yy -= incHeight + (Convert.ToInt32(Convert.ToBoolean(j) && Convert.ToBoolean(restY)) > j ? 1 : 0);
                        break;
                    case EmDirection.DownToUp:
                        yy = startPixelY + (Convert.ToInt32(Convert.ToBoolean(i) && Convert.ToBoolean(restY)) > i ? 1 : 0);
                        xx += incWidth + (restX > j ? 1 : 0);
                        break;
                }
            }


            // The paths are drawn once, after the whole walk, rather than per module. An empty
            // path is skipped.
            if (graphicsPath.PointCount > 0)
            {
                g.DrawPath(drawPen.Pen, graphicsPath);
            }

            if (graphicsPath2.PointCount > 0)
            {
                g.FillPath(drawBrush.Brush, graphicsPath2);
            }

            return EmQrError.NoError;
        }

        private void DrawBox(QRDrawStruct qrDraw, long strX, long strY, Boolean nextX, Boolean nextY, Boolean nextXY, int col, int row)
        {
            //画像サイズが大きい場合は補正をかけてセル間に隙間を保つ
            long width = incWidth;
            // Gap correction applies only when the cell is larger than correctWidth. For example,
            // incWidth 6 with correctWidth 1 gives 5-pixel boxes, while a dark neighbour keeps the
            // full 6 so adjacent modules merge.
            if (Math.Abs(incWidth) > qrDraw.correctWidth)
                width -= qrDraw.correctWidth;

            long height = incHeight;
            if (Math.Abs(incHeight) > qrDraw.correctHeight)
                height -= qrDraw.correctHeight;


            long x1 = 0;
            long y1 = 0;
            long x2 = 0;
            long y2 = 0;

            // Each box is anchored at strX/strY. For RightToLeft that point is the box's
            // bottom-right, so one cell is subtracted on both axes. UpToDown subtracts one cell on
            // x only, and DownToUp on y only.
            EmDirection direction = qrDraw.direction;
            switch (direction)
            {

                case EmDirection.LeftToRight:
                    // ピクセル演算
                    x1 = strX;
                    y1 = strY;
                    x2 = x1 + (nextX ? incWidth : width);
                    y2 = y1 + (nextY ? incHeight : height);
                    break;
                case EmDirection.RightToLeft:
                    x1 = strX - incWidth;
                    y1 = strY - incHeight;
                    x2 = x1 + (nextX ? incWidth : width);
                    y2 = y1 + (nextY ? incHeight : height);
                    break;
                case EmDirection.UpToDown:
                    x1 = strX - incWidth;
                    y1 = strY;
                    x2 = x1 + (nextX ? incWidth : width);
                    y2 = y1 + (nextY ? incHeight : height);
                    break;
                case EmDirection.DownToUp:
                    x1 = strX;
                    y1 = strY - incHeight;
                    x2 = x1 + (nextX ? incWidth : width);
                    y2 = y1 + (nextY ? incHeight : height);
                    break;
            }

            //QRダミー効き改善(2次元僥倖バーの場合に、セルの補正が効いていない)
            //黒セル補正を計算値(2009年4月7日改修)
            //ダミーのレイヤ指定で、領域がオーバーした分のレイアウトがずれる対応　2009/07/14～
            if (dummy)
            {
                // For dummy drawing only, modules with an index below restX or restY get one more
                // pixel on the side away from the anchor, matching the extra step in the walk. For
                // UpToDown and DownToUp, column and row swap roles.
                switch (qrDraw.direction)
                {
                    case EmDirection.LeftToRight:
                        if (restX > col)
                        {
                            x2++;
                        }
                        if (restY > row)
                        {
                            y2++;
                        }
                        break;
                    case EmDirection.RightToLeft:
                        if (restX > col)
                        {
                            x1--;
                        }
                        if (restY > row)
                        {
                            y1--;
                        }
                        break;
                    case EmDirection.UpToDown:
                        if (restX > row)
                        {
                            x1--;
                        }
                        if (restY > col)
                        {
                            y2++;
                        }
                        break;
                    case EmDirection.DownToUp:
                        if (restX > row)
                        {
                            x2++;
                        }
                        if (restY > col)
                        {
                            y1--;
                        }
                        break;
                }
            }

            // On screen, the box is scaled by calc.Scale times drawQr.Width / calcWidth, rounding
            // half away from zero. When printing, the pixel values are used as they are.
            if (!Printing)
            {
                //描画ボックスの開始点座標と大きさをピクセルに変換
                //ズーム対応
                double calcScale = calc.Scale * drawQr.Width / qrDraw.calcWidth;
                x1 = (long)(x1 * calcScale + (x1 < 0 ? -0.5 : 0.5));
                y1 = (long)(y1 * calcScale + (y1 < 0 ? -0.5 : 0.5));
                x2 = (long)(x2 * calcScale + (x2 < 0 ? -0.5 : 0.5));
                y2 = (long)(y2 * calcScale + (y2 < 0 ? -0.5 : 0.5));
            }

            //描画
            Boolean penFlg = (x2 - x1 == 1 && y2 - y1 == 1);

            // A box exactly one pixel each way is stroked as a 1×1 rectangle instead of being
            // filled.
            if (penFlg)
            {
                graphicsPath.AddRectangle(
                    new Rectangle((int)x1, (int)y1, 1, 1)
                 );
            }
            else
            {
                graphicsPath2.AddRectangle(
                    new Rectangle((int)x1, (int)y1, (int)(x2 - x1), (int)(y2 - y1))
                 );

                //ブラシで描画するとセルとセルの間が一部見えてしまい白線が出てしまうので、  
                //白線対策する為、ブラシで塗りつぶした後、アウトラインを描画する。 
                float barXSpace = 0.5f;
                // Example: a 4×4 box at (10,10) also gets an outline at (10.5,10.5) sized 3×3.
                graphicsPath.AddRectangle(
                    new RectangleF((x1 + barXSpace), (y1 + barXSpace), ((x2 - x1) - barXSpace * 2), (y2 - y1) - barXSpace * 2)
                 );
            }
            return;
        }

        private EmQrError SetDrawParameters(ref QRDrawStruct qrDraw)
        {

            if (qrDraw.adjustType == EmBarAdjustType.Defalut)
            {
                // Under the default adjust type, the printer DPI decides the cell size; otherwise
                // the drawing DPI does. A DPI of zero falls back to 600.
                qrDraw.dpiX = qrDraw.printerDpiX == 0 ? 600 : qrDraw.printerDpiX;
                qrDraw.dpiY = qrDraw.printerDpiY == 0 ? 600 : qrDraw.printerDpiY;
            }
            else
            {
                qrDraw.dpiX = qrDraw.dpiX == 0 ? 600 : qrDraw.dpiX;
                qrDraw.dpiY = qrDraw.dpiY == 0 ? 600 : qrDraw.dpiY;
            }

            long cellWidth;
            long cellHeight;
            if (!qrDraw.fixedCell)
            {
                // The twips size is divided by the module count first, in integer arithmetic. For
                // example, 1440 twips over 21 modules gives 68 twips per module, and the remainder
                // is dropped.
                cellWidth = QRLib.TwipsPixel(qrDraw.width / barSize, qrDraw.dpiX);
                cellHeight = QRLib.TwipsPixel(qrDraw.height / barSize, qrDraw.dpiX);
            }
            else
            {
                cellWidth = qrDraw.cellWidth;
                cellHeight = qrDraw.cellHeight;
            }

            // A cell that rounds to zero pixels is raised to 1, so the walk still advances and
            // every dark module gets a box.
            if (cellWidth == 0)
            {
                cellWidth = 1;
            }

            if (cellHeight == 0)
            {
                cellHeight = 1;
            }

            // calcWidth and calcHeight rebuild the QR size in twips from whole-pixel cells. The
            // screen path in Draw and DrawBox scales by their ratio to the requested size.
            qrDraw.calcWidth = QRLib.PixelTwips(cellWidth * barSize, qrDraw.dpiX);
            qrDraw.calcHeight = QRLib.PixelTwips(cellHeight * barSize, qrDraw.dpiX);

            // QR内の余白を計算
            restX = 0;
            // Both remainders are reset here, and minimize is then derived from them.
            restY = 0;

            minimize = false;
            if (restX < 0 || restY < 0)
            {
                minimize = true;
            }

            if (restX < 0)
            {
                restX = 0;
            }
            if (restY < 0)
            {
                restY = 0;
            }

            incWidth = cellWidth;
            incHeight = cellHeight;

            //描画開始位置
            long startX = qrDraw.startX;
            long startY = qrDraw.startY;
            //描画単位が[twips]なので[pixel]に変換して設定
            startPixelX = QRLib.TwipsPixel(startX, calc.DpiX);
            // The start is converted with the calc DPI, not qrDraw's, so it follows the resolution
            // of the Graphics in use.
            startPixelY = QRLib.TwipsPixel(startY, calc.DpiY);

            return EmQrError.NoError;
        }

    }
}
