// SKELETON: bodies to be written (area D)
using System;
using System.Drawing;
using Alvovia.CxCommon.ExtChar;
using Alvovia.CxCommon.Fed.Object;

namespace Alvovia.CxCommon.PdfFile.Lib
{
	/// <summary>
	///		ページコンテンツストリームクラス
	/// </summary>
	internal class PdfStream : PdfObject
	{
		public override EmPdfError Write() { throw new NotImplementedException(); }
		public static int ConvertFillPattern(EmFillPattern pattern) { throw new NotImplementedException(); }
		public void BeginDraw(bool flag) { throw new NotImplementedException(); }
		public void EndDraw() { throw new NotImplementedException(); }
		public void GraphicStack() { throw new NotImplementedException(); }
		public void GraphicPop() { throw new NotImplementedException(); }
		public void DrawScale(int scale) { throw new NotImplementedException(); }
		public void SetOffset(long x, long y) { throw new NotImplementedException(); }
		public void MoveCTM(long x, long y) { throw new NotImplementedException(); }
		public void RotateCTM(int angle) { throw new NotImplementedException(); }
		public long GetPaperHeight() { throw new NotImplementedException(); }
		public EmPdfError DrawBox(Rectangle rect) { throw new NotImplementedException(); }
		public EmPdfError DrawBox(int x, int y, int w, int h) { throw new NotImplementedException(); }
		public EmPdfError DrawBox(int x, int y, int w, int h, uint roundSize) { throw new NotImplementedException(); }
		public EmPdfError DrawCircle(int cx, int cy, int rx, int ry) { throw new NotImplementedException(); }
		public EmPdfError DrawCircle(int cx, int cy, int rx, int ry, int angle) { throw new NotImplementedException(); }
		public EmPdfError DrawArc(int cx, int cy, int rx, int ry, int startAngle, int endAngle) { throw new NotImplementedException(); }
		public EmPdfError DrawLine(int x1, int y1, int x2, int y2) { throw new NotImplementedException(); }
		public EmPdfError DrawLine(Point st, Point ed) { throw new NotImplementedException(); }
		public EmPdfError DrawPolygon(Point[] points, long count) { throw new NotImplementedException(); }
		public EmPdfError DrawImage(string fileName, int x, int y, int w, int h) { throw new NotImplementedException(); }
		public void DrawClippingRect(Rectangle rect) { throw new NotImplementedException(); }
		public void DrawClippingRect(int x, int y, int w, int h) { throw new NotImplementedException(); }
		public void DrawText(int x, int y, string text) { throw new NotImplementedException(); }
		public void DrawChar(int x, int y, string text) { throw new NotImplementedException(); }
		public void DrawExtChar(Point pos, Size size, Glyph glyph, bool vertical, bool flag) { throw new NotImplementedException(); }
		public void SetFont(string fontName, int style, int size, bool fixedPitch) { throw new NotImplementedException(); }
		public PdfFont FindFont(string fontName, int style) { throw new NotImplementedException(); }
		public void SetBaseLine(int v) { throw new NotImplementedException(); }
		public void SetTextColor(Color c) { throw new NotImplementedException(); }
		public void SetTextStrokeColor(Color c) { throw new NotImplementedException(); }
		public void SetTextRotate(EmAngle a) { throw new NotImplementedException(); }
		public void SetTextScaleX(int v) { throw new NotImplementedException(); }
		public void SetTextScaleY(int v) { throw new NotImplementedException(); }
		public void SetRenderingMode(EmPdfTextRendering mode) { throw new NotImplementedException(); }
		public void SetLineColor(Color c) { throw new NotImplementedException(); }
		public void SetLineStyle(EmLineStyle s) { throw new NotImplementedException(); }
		public void SetLineWidth(int w) { throw new NotImplementedException(); }
		public void SetDefaultLineWidth() { throw new NotImplementedException(); }
		public void SetLineCap(int cap) { throw new NotImplementedException(); }
		public void SetLineJoin(int join) { throw new NotImplementedException(); }
		public void SetForeColor(Color c) { throw new NotImplementedException(); }
		public void SetBackColor(Color c) { throw new NotImplementedException(); }
		public void SetFillPattern(int pattern) { throw new NotImplementedException(); }
		public void SetFrame(bool frame) { throw new NotImplementedException(); }
		public void SetArcType(EmArcType t) { throw new NotImplementedException(); }
		public void SetPolyType(EmPolyType t) { throw new NotImplementedException(); }
	}
}
