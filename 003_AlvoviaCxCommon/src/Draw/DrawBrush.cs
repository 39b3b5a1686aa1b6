// SKELETON: bodies to be written (area E)
using System;
using System.Drawing;
using Alvovia.CxCommon.Fed.Object;

namespace Alvovia.CxCommon.Draw
{
	/// <summary>
	///		ブラシ作成クラス
	/// </summary>
	internal class DrawBrush
	{
		public DrawBrush() { throw new NotImplementedException(); }
		public Brush Brush { get { throw new NotImplementedException(); } }
		public Color BrushColor { get { throw new NotImplementedException(); } }
		public void SetBrush(EmFillPattern pattern, Color fillColor, Color backColor, Rectangle rect, int transparent) { throw new NotImplementedException(); }
	}
}
