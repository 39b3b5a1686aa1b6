// SKELETON: bodies to be written (area E)
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using Alvovia.CxCommon.Fed.Object;

namespace Alvovia.CxCommon.Draw
{
	/// <summary>
	///		ペン作成クラス
	/// </summary>
	internal class DrawPen
	{
		public DrawPen() { throw new NotImplementedException(); }
		public Pen Pen { get { throw new NotImplementedException(); } }
		public void SetPen(EmLineStyle style, int width, Color color) { throw new NotImplementedException(); }
		public void SetPen(EmLineStyle style, float width, Color color, LineCap startCap, LineCap endCap, LineJoin join) { throw new NotImplementedException(); }
		public void SetPen(EmDecorateLine style, long width, Color color) { throw new NotImplementedException(); }
	}
}
