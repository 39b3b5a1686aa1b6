/*
 * Draws a CxBarcode object as filled rectangles. Draw takes a working resolution from the object's
 * layer and fills in the bar input text: cycling digits in dummy mode, the stored input otherwise.
 * It then asks BarcodeCalc for the bar count and rectangles, scales each rectangle to the device,
 * and fills it with the barcode color.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Text;
using Alvovia.CxCommon.Barcode;
using Alvovia.CxCommon.Fed.Object;
using System.Windows.Forms;
using Alvovia.CxCommon.ExtChar;
using Alvovia.CxCommon.Util;

namespace Alvovia.CxCommon.Draw {
	/// <summary>DrawBarcodeクラス</summary>
	internal class DrawBarcode : DrawBase {
		/// <summary>デフォルトコンストラクタ</summary>
		internal DrawBarcode() {
		}

		/// <summary>バーコード描画</summary>
		/// <param name="obj">描画オブジェクト</param>
		internal override void Draw(CxObject obj) {
			if (!(obj is CxBarcode)) {
				return ;
			}

			CxBarcode bcObj = (CxBarcode)obj;

			// Printing時はfedファイルからの時と変わらない解像度のままかと思っていたが、
			// プレビューからの呼び出しと変わらなかった
			Size dpi = new Size();
			if (Printing) {
				dpi.Width = (int)bcObj.Layer.PrintDpiX;
				dpi.Height = (int)bcObj.Layer.PrintDpiY;
			}
			else {
				dpi.Width = (int)bcObj.Layer.PrintDpiX;
				dpi.Height = (int)bcObj.Layer.PrintDpiY;
			}

			// 出力解像度対応
			if( bcObj.AdjustType == Alvovia.CxCommon.Fed.Object.EmBarAdjustType.OutputDpi )
			{
				// OutputDpi objects compute their bars at this fixed resolution on both axes, and
				// their bars are then always scaled one by one below.
				dpi.Width  = 1440000;
				dpi.Height = 1440000;
			}
			
			// バーコード情報を取得する
			BarInfo barInfo = bcObj.GetBarinfo(dpi);

			StringBuilder text;
			int i;
			if (Dummy) {
				text = new StringBuilder();
				for (i = 0;i < bcObj.Length;i++) {
					// The dummy text cycles the digits 0 to 9 up to the object's length; for
					// example, Length 12 gives 012345678901.
					text.Append((i % 10).ToString());
				}
				barInfo.inText = text.ToString().ToCharArray();
				barInfo.inTextLength = text.Length;
			}
			else if (bcObj.InputData == null)
			{
				barInfo.inTextLength = 0;
			}
			else
			{
				barInfo.inText = new char[bcObj.InputData.Length];
				bcObj.InputData.CopyTo(barInfo.inText, 0);
				barInfo.inTextLength = bcObj.InputDataLength;
			}

			if (barInfo.inTextLength == 0) {
				// バーコード文字列0文字の場合は、バーコードを1本も描画しない
				return ;
			}

			// 出力解像度対応
			if( Printing && bcObj.AdjustType != Alvovia.CxCommon.Fed.Object.EmBarAdjustType.OutputDpi )
			{
				if (dpi.Width > 0) {
					// Rescales the start point from barcode resolution to device resolution. For
					// example, startX 600 at 600 dpi becomes 300 on a 300 dpi device.
					barInfo.startX = UnitConv.dRound(barInfo.startX * (double)calc.DpiX / dpi.Width);
				}
				if (dpi.Height > 0) {
					barInfo.startY = UnitConv.dRound(barInfo.startY * (double)calc.DpiY / dpi.Height);
				}
			}

			Rectangle rect = calc.TwipsToPixel(bcObj.GetRectangle());

			// バーコード線情報の取得
			long barCnt = BarcodeCalc.GetBarCount(ref barInfo, false);
			if (barCnt > 0) {
				barInfo.bars = new Rectangle[barCnt];
				BarcodeCalc.GetBarRects(ref barInfo, false);

				drawBrush.SetBrush(EmFillPattern.Solid, bcObj.BarcodeColor, bcObj.BarcodeColor, rect, 100);

				// 水平／垂直線
				for (i = 0;i < barCnt;i++) {
					Rectangle bar = barInfo.bars[i];
					// 出力解像度対応
					if( Printing == false || bcObj.AdjustType == Alvovia.CxCommon.Fed.Object.EmBarAdjustType.OutputDpi )
					{
						bar = new Rectangle(
							(int)UnitConv.dRound(bar.Left * (double)calc.DpiX / dpi.Width * calc.Scale),
							(int)UnitConv.dRound(bar.Top * (double)calc.DpiY / dpi.Height * calc.Scale),
							(int)UnitConv.dRound(bar.Width * (double)calc.DpiX / dpi.Width * calc.Scale),
							(int)UnitConv.dRound(bar.Height * (double)calc.DpiY / dpi.Height * calc.Scale));
						// Rounding can shrink a thin bar to zero, so forcing it to 1 pixel keeps
						// it visible.
						if (bar.Width == 0) {
							bar.Width = 1;
						}
						if (bar.Height == 0) {
							bar.Height = 1;
						}
					}

					// ダミーデータで描画範囲外の場合は、描画しない
					if (Dummy && rect.Contains(bar.X + bar.Width / 2, bar.Y + bar.Height / 2) == false) {
						continue;
					}

					g.FillRectangle(drawBrush.Brush, bar);
				}
			}
		}
	}
}
