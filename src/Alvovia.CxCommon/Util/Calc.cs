/*
 * Converts report lengths in twips to device pixels and back, using a resolution for each axis and
 * a percentage scale held in fields. The fields start at 96 dpi and 100%. They are replaced by the
 * three-value constructor, by Init from a Graphics, or by SetScale. Every conversion reads them at
 * call time, so later changes affect only the calls that follow.
 */
using System;
using System.Drawing;

namespace Alvovia.CxCommon.Util
{
	/// <summary>
	/// 描画デバイスの解像度と表示倍率で twips とピクセルを相互に変換するクラス
	/// </summary>
	/// <remarks>
	/// twips は帳票内部の長さの単位 (1/1,440,000 インチ)、倍率はパーセントで持ちます。
	/// ピクセル = twips × dpi ÷ 1,440,000 × 倍率 ÷ 100
	/// </remarks>
	public class Calc
	{
		private const double TWIPS_PER_INCH = 1440000.0;
		private const double POINTS_PER_INCH = 72.0;

		private long dpiX = 96;
		private long dpiY = 96;
		private int scale = 100;

		/// <summary>
		/// コンストラクタ (Init で描画先を設定する)
		/// </summary>
		public Calc()
		{
		}

		/// <summary>
		/// 解像度と倍率を指定するコンストラクタ
		/// </summary>
		public Calc(long dpiX, long dpiY, int scale)
		{
			this.dpiX = dpiX;
			this.dpiY = dpiY;
			this.scale = scale;
		}

		/// <summary>
		/// 描画先の解像度と倍率を設定する
		/// </summary>
		public void Init(Graphics g, int scale)
		{
			// The float resolution is cast to long, so any fraction is dropped.
			dpiX = (long)g.DpiX;
			dpiY = (long)g.DpiY;
			this.scale = scale;
		}

		/// <summary>横方向の解像度</summary>
		public long DpiX
		{
			get { return dpiX; }
		}

		/// <summary>縦方向の解像度</summary>
		public long DpiY
		{
			get { return dpiY; }
		}

		/// <summary>倍率 (1.0 = 100%)</summary>
		public double Scale
		{
			// Turns the percentage into a factor; for example, 150 gives 1.5.
			get { return scale / 100.0; }
		}

		/// <summary>倍率 (パーセント) を返す</summary>
		public int GetScale()
		{
			return scale;
		}

		/// <summary>倍率 (パーセント) を設定する</summary>
		public void SetScale(int scale)
		{
			this.scale = scale;
		}

		public Rectangle TwipsToPixel(Rectangle rect)
		{
			// Each edge is converted on its own, and width and height are taken as the
			// differences, so the pixel rectangle ends exactly where its right and bottom edges
			// map.
			int left = (int)TwipsToPixelX((long)rect.Left);
			int top = (int)TwipsToPixelY((long)rect.Top);
			return new Rectangle(left, top,
				(int)TwipsToPixelX((long)rect.Right) - left, (int)TwipsToPixelY((long)rect.Bottom) - top);
		}

		public Point TwipsToPixel(Point pt)
		{
			return new Point((int)TwipsToPixelX((long)pt.X), (int)TwipsToPixelY((long)pt.Y));
		}

		public Size TwipsToPixel(Size size)
		{
			return new Size((int)TwipsToPixelX((long)size.Width), (int)TwipsToPixelY((long)size.Height));
		}

		public PointF TwipsToPixel(PointF pt)
		{
			return new PointF(TwipsToPixelX(pt.X), TwipsToPixelY(pt.Y));
		}

		public RectangleF TwipsToPixelF(Rectangle rect)
		{
			// Unlike TwipsToPixel(Rectangle), width and height are converted as lengths, with no
			// rounding to whole pixels.
			return new RectangleF(TwipsToPixelX((float)rect.X), TwipsToPixelY((float)rect.Y),
				TwipsToPixelX((float)rect.Width), TwipsToPixelY((float)rect.Height));
		}

		public long TwipsToPixelX(long value)
		{
			return UnitConv.dRound(TwipsToPixelX((double)value));
		}

		public float TwipsToPixelX(float value)
		{
			return (float)TwipsToPixelX((double)value);
		}

		public long TwipsToPixelY(long value)
		{
			return UnitConv.dRound(TwipsToPixelY((double)value));
		}

		public float TwipsToPixelY(float value)
		{
			return (float)TwipsToPixelY((double)value);
		}

		public Rectangle PixelToTwips(Rectangle rect)
		{
			int left = (int)PixelToTwipsX((long)rect.Left);
			int top = (int)PixelToTwipsY((long)rect.Top);
			return new Rectangle(left, top,
				(int)PixelToTwipsX((long)rect.Right) - left, (int)PixelToTwipsY((long)rect.Bottom) - top);
		}

		public Point PixelToTwips(Point pt)
		{
			return new Point((int)PixelToTwipsX((long)pt.X), (int)PixelToTwipsY((long)pt.Y));
		}

		public long PixelToTwipsX(long value)
		{
			// This is the inverse of TwipsToPixelX: 96 pixels at 96 dpi and 100% gives 1,440,000
			// twips.
			return UnitConv.dRound(value * TWIPS_PER_INCH / (dpiX * Scale));
		}

		public float PixelToTwipsX(float value)
		{
			return (float)(value * TWIPS_PER_INCH / (dpiX * Scale));
		}

		public long PixelToTwipsY(long value)
		{
			return UnitConv.dRound(value * TWIPS_PER_INCH / (dpiY * Scale));
		}

		/// <summary>
		/// ポイント値を縦方向のピクセルに変換する
		/// </summary>
		public float PointToPixelY(float value)
		{
			// For example, 12 points at 96 dpi and 100% gives 12 × 96 ÷ 72 = 16 pixels.
			return (float)(value * dpiY / POINTS_PER_INCH * Scale);
		}

		private double TwipsToPixelX(double value)
		{
			// For example, 1,440,000 twips at 96 dpi and 100% gives 96 pixels, and at 200% it
			// gives 192.
			return value * dpiX * Scale / TWIPS_PER_INCH;
		}

		private double TwipsToPixelY(double value)
		{
			return value * dpiY * Scale / TWIPS_PER_INCH;
		}
	}
}
