/*
 * Turns a fill pattern, fill color, back color and target rectangle into the GDI+ brush used for
 * filling. Each DrawBrush holds one live brush. SetBrush disposes it before creating the next, so
 * a Brush obtained earlier must not be used after another SetBrush call. Solid and hatch patterns
 * map directly. Any pattern past the switch is treated as a gradation and built by
 * CreateGradation.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using Alvovia.CxCommon.Fed.Object;

namespace Alvovia.CxCommon.Draw
{
	/// <summary>
	///		ブラシ作成クラス
	/// </summary>
	/// <remarks>
	/// 塗りつぶしの模様・塗りつぶし色・背景色から描画用のブラシを作ります。作り直すと前のブラシは解放します。
	/// </remarks>
	internal class DrawBrush
	{
		/// <summary>
		/// グラデーションの角度(縦・横・右上がり・右下がり、角からの左上・右上・左下・右下)
		/// </summary>
		private static readonly float[] GRADATION_ANGLE = { 90f, 0f, 315f, 45f, 45f, 135f, 315f, 225f };

		/// <summary>
		/// 濃淡の網掛け(Pattern1～Pattern6)
		/// </summary>
		private static readonly HatchStyle[] GRAY_PATTERN = { HatchStyle.Percent10, HatchStyle.Percent20,
			HatchStyle.Percent30, HatchStyle.Percent40, HatchStyle.Percent50, HatchStyle.Percent60 };

		/// <summary>
		/// 描画用ブラシ
		/// </summary>
		private Brush brush;

		/// <summary>
		/// ブラシの色
		/// </summary>
		private Color brushColor;

		/// <summary>
		/// コンストラクタ
		/// </summary>
		public DrawBrush()
		{
			brushColor = Color.Black;
			// Starting with a black solid brush keeps Brush non-null and gives the first SetBrush
			// something to dispose.
			brush = new SolidBrush(brushColor);
		}

		/// <summary>
		/// 描画用ブラシ
		/// </summary>
		public Brush Brush
		{
			get { return brush; }
		}

		/// <summary>
		/// ブラシの色(塗りつぶし色。塗りつぶし無しの場合は透明)
		/// </summary>
		public Color BrushColor
		{
			get { return brushColor; }
		}

		/// <summary>
		/// 塗りつぶしのブラシを作る
		/// </summary>
		/// <param name="pattern">塗りつぶしの模様</param>
		/// <param name="fillColor">塗りつぶし色</param>
		/// <param name="backColor">背景色</param>
		/// <param name="rect">塗りつぶす範囲(ピクセル。グラデーションの基準)</param>
		/// <param name="transparent">背景の透過(CxGraphic.TRANSPARENT_TRUE で網掛けの背景を塗らない)</param>
		public void SetBrush(EmFillPattern pattern, Color fillColor, Color backColor, Rectangle rect, int transparent)
		{
			brush.Dispose();
			brushColor = fillColor;
			switch (pattern)
			{
				case EmFillPattern.None:
					brushColor = Color.Transparent;
					brush = new SolidBrush(brushColor);
					return;
				case EmFillPattern.Solid:
					brush = new SolidBrush(fillColor);
					return;
				// The index pattern - Pattern1 relies on Pattern1 to Pattern6 being consecutive
				// values; for example, Pattern3 gives index 2, which is Percent30.
				case EmFillPattern.Pattern1:
				case EmFillPattern.Pattern2:
				case EmFillPattern.Pattern3:
				case EmFillPattern.Pattern4:
				case EmFillPattern.Pattern5:
				case EmFillPattern.Pattern6:
					// 濃淡の網掛け(10%～60%)。背景は透過指定が無い場合だけ塗る
					brush = new HatchBrush(GRAY_PATTERN[pattern - EmFillPattern.Pattern1], fillColor,
						transparent == CxGraphic.TRANSPARENT_TRUE ? Color.Transparent : backColor);
					return;
				case EmFillPattern.Horizontal:
					brush = new HatchBrush(HatchStyle.Horizontal, fillColor, backColor);
					return;
				case EmFillPattern.Vertical:
					brush = new HatchBrush(HatchStyle.Vertical, fillColor, backColor);
					return;
				case EmFillPattern.Fdiagonal:
					brush = new HatchBrush(HatchStyle.ForwardDiagonal, fillColor, backColor);
					return;
				case EmFillPattern.Bdiagonal:
					brush = new HatchBrush(HatchStyle.BackwardDiagonal, fillColor, backColor);
					return;
				case EmFillPattern.Cross:
					brush = new HatchBrush(HatchStyle.Cross, fillColor, backColor);
					return;
				case EmFillPattern.Diagcross:
					brush = new HatchBrush(HatchStyle.DiagonalCross, fillColor, backColor);
					return;
			}
			// Subtracting GradationVertical1 makes the first gradation 0. A pattern below it comes
			// out negative and gets a plain fill-color brush.
			brush = CreateGradation((int)pattern - (int)EmFillPattern.GradationVertical1, fillColor, backColor, rect);
		}

		/// <summary>
		/// グラデーションのブラシを作る
		/// </summary>
		/// <remarks>
		/// 模様は４つずつ(縦・横・右上がり・右下がり・角・中心の順)で、縦～右下がりの４つは
		/// 塗りつぶし色→背景色、背景色→塗りつぶし色、両端が塗りつぶし色、両端が背景色、
		/// 角は左上・右上・左下・右下の角から、中心は中心が塗りつぶし色・背景色の順です。
		/// </remarks>
		/// <param name="gradation">グラデーションの番号(GradationVertical1 が 0)</param>
		private static Brush CreateGradation(int gradation, Color fillColor, Color backColor, Rectangle rect)
		{
			// A gradient needs a non-empty area, since LinearGradientBrush throws on a zero-size
			// rectangle, so the fill color is used solid instead.
			if (gradation < 0 || rect.Width == 0 || rect.Height == 0)
			{
				return new SolidBrush(fillColor);
			}
			// Each kind has four variants. For example, gradation 13 gives kind 3, a falling
			// diagonal at 45 degrees, and step 1, a reversed back-to-fill blend.
			int kind = gradation / 4;
			int step = gradation % 4;
			// Kind 5 spreads color from the rectangle's center to its four corners. Step 0 puts
			// the fill color in the center, and any other step puts the back color there.
			if (kind == 5)
			{
				PathGradientBrush pathBrush = new PathGradientBrush(new Point[] {
					new Point(rect.Left, rect.Top), new Point(rect.Right, rect.Top),
					new Point(rect.Right, rect.Bottom), new Point(rect.Left, rect.Bottom) });
				pathBrush.CenterColor = (step == 0) ? fillColor : backColor;
				pathBrush.SurroundColors = new Color[] { (step == 0) ? backColor : fillColor };
				return pathBrush;
			}
			if (kind == 4)
			{
				// Corner kinds always blend fill to back. The step only picks the angle; for
				// example, step 2 uses GRADATION_ANGLE[6], which is 315 degrees.
				return new LinearGradientBrush(rect, fillColor, backColor, GRADATION_ANGLE[4 + step]);
			}
			bool reverse = (step == 1 || step == 3);
			LinearGradientBrush brush = new LinearGradientBrush(rect, reverse ? backColor : fillColor,
				reverse ? fillColor : backColor, GRADATION_ANGLE[kind]);
			// Steps 2 and 3 mirror the blend, so the start color sits at both edges and the end
			// color in the middle.
			if (step >= 2)
			{
				brush.SetBlendTriangularShape(0.5f);
			}
			return brush;
		}
	}
}
