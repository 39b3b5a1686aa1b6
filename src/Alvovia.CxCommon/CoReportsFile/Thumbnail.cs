using System;
using System.Collections;
using System.Drawing;
using System.Drawing.Imaging;
using Alvovia.CxCommon.Draw;
using Alvovia.CxCommon.Fed;

namespace Alvovia.CxCommon.CoReportsFile
{
	/// <summary>
	///		サムネイル出力クラス (1ページを PNG 画像に描画して保存する)
	/// </summary>
	public class Thumbnail
	{
		/// <summary>画像の解像度</summary>
		private const int RESOLUTION = 96;
		/// <summary>1インチの長さ (帳票内部の単位)</summary>
		private const int TWIPS_PER_INCH = 1440000;

		public Thumbnail()
		{
		}

		/// <summary>
		/// ページを画像ファイルに保存する
		/// </summary>
		/// <param name="fileName">保存先ファイル名</param>
		/// <param name="fedObjects">ページを作るフォーム (CxFedObject)</param>
		/// <param name="width">画像の幅 [ピクセル] (幅・高さとも0の時は scale で縮小)</param>
		/// <param name="height">画像の高さ [ピクセル]</param>
		/// <param name="scale">縮小倍率 [%]</param>
		public void Save(string fileName, ArrayList fedObjects, int width, int height, int scale)
		{
			// The paper size is taken from the last form of the page, which carries the page's output.
			Size paper = ((CxFedObject)fedObjects[fedObjects.Count - 1]).PageList[0].GetPaperSize();
			double paperWidth = (double)paper.Width * RESOLUTION / TWIPS_PER_INCH;
			double paperHeight = (double)paper.Height * RESOLUTION / TWIPS_PER_INCH;
			if (width == 0 && height == 0)
			{
				width = (int)Math.Round(paperWidth * scale / 100);
				height = (int)Math.Round(paperHeight * scale / 100);
			}
			else
			{
				// The page is fitted into the given size, keeping its proportions.
				scale = (int)Math.Floor(Math.Min(width / paperWidth, height / paperHeight) * 100);
			}

			using (Bitmap bitmap = new Bitmap(Math.Max(width, 1), Math.Max(height, 1), PixelFormat.Format24bppRgb))
			{
				bitmap.SetResolution(RESOLUTION, RESOLUTION);
				using (Graphics graphics = Graphics.FromImage(bitmap))
				{
					graphics.Clear(Color.White);
					GdiDraw gdiDraw = new GdiDraw();
					gdiDraw.Init(graphics, scale);
					foreach (CxFedObject fed in fedObjects)
					{
						gdiDraw.ObjectScale = fed.PrinterList[0].PrintScale;
						gdiDraw.Draw(fed);
					}
				}
				bitmap.Save(fileName, ImageFormat.Png);
			}
		}
	}
}
