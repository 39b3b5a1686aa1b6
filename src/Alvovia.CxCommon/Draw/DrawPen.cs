/*
 * Builds the Pen used for drawing from a line style, a pixel width and a color, and keeps one
 * current Pen that the Pen property hands out. Every SetPen call disposes the held Pen and creates
 * a new one, so a Pen reference taken before the call is disposed after it. The int overload and
 * the decoration-line overload both end in the float overload, using flat caps and miter joins.
 * The decoration overload first maps its dash kinds onto EmLineStyle.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using Alvovia.CxCommon.Fed.Object;

namespace Alvovia.CxCommon.Draw
{
	/// <summary>
	///		ペン作成クラス
	/// </summary>
	/// <remarks>
	/// 線種・線幅(ピクセル)・色から描画用のペンを作ります。作り直すと前のペンは解放します。
	/// </remarks>
	internal class DrawPen
	{
		/// <summary>
		/// 描画用ペン
		/// </summary>
		private Pen pen;

		/// <summary>
		/// コンストラクタ
		/// </summary>
		public DrawPen()
		{
			// A black pen exists from the start, so Pen is never null and the first SetPen always
			// has a pen to dispose.
			pen = new Pen(Color.Black);
		}

		/// <summary>
		/// 描画用ペン
		/// </summary>
		public Pen Pen
		{
			get { return pen; }
		}

		/// <summary>
		/// 線種・線幅・色でペンを作る
		/// </summary>
		/// <param name="style">線種</param>
		/// <param name="width">線幅(ピクセル)</param>
		/// <param name="color">色</param>
		public void SetPen(EmLineStyle style, int width, Color color)
		{
			SetPen(style, (float)width, color, LineCap.Flat, LineCap.Flat, LineJoin.Miter);
		}

		/// <summary>
		/// 線種・線幅・色と線端・角の形でペンを作る
		/// </summary>
		public void SetPen(EmLineStyle style, float width, Color color, LineCap startCap, LineCap endCap, LineJoin join)
		{
			// The old pen is disposed before it is replaced. Callers must not keep it across a
			// SetPen call.
			pen.Dispose();
			pen = new Pen(color, width);
			pen.StartCap = startCap;
			pen.EndCap = endCap;
			pen.LineJoin = join;
			switch (style)
			{
				case EmLineStyle.Dash:
					pen.DashStyle = DashStyle.Dash;
					break;
				case EmLineStyle.Dot:
					pen.DashStyle = DashStyle.Dot;
					break;
				case EmLineStyle.DashDot:
					pen.DashStyle = DashStyle.DashDot;
					break;
				case EmLineStyle.DashDotDot:
					pen.DashStyle = DashStyle.DashDotDot;
					break;
				// Solid and any style without its own case draw as a solid line.
				default:
					pen.DashStyle = DashStyle.Solid;
					break;
			}
		}

		/// <summary>
		/// 下線・取消線の種類でペンを作る(二重線・太線は実線で描きます)
		/// </summary>
		/// <param name="style">下線・取消線の種類</param>
		/// <param name="width">線幅(ピクセル)</param>
		/// <param name="color">色</param>
		public void SetPen(EmDecorateLine style, long width, Color color)
		{
			// Decoration kinds that have no case below keep this solid default.
			EmLineStyle lineStyle = EmLineStyle.Solid;
			switch (style)
			{
				case EmDecorateLine.Dash:
					lineStyle = EmLineStyle.Dash;
					break;
				case EmDecorateLine.Dot:
					lineStyle = EmLineStyle.Dot;
					break;
				case EmDecorateLine.DashDot:
					lineStyle = EmLineStyle.DashDot;
					break;
				case EmDecorateLine.DashDotDot:
					lineStyle = EmLineStyle.DashDotDot;
					break;
			}
			// The long width becomes a float pixel width. For example, 3 becomes 3.0f.
			SetPen(lineStyle, (float)width, color, LineCap.Flat, LineCap.Flat, LineJoin.Miter);
		}
	}
}
