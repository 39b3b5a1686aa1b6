// SKELETON: bodies to be written (area D)
using System;

namespace Alvovia.CxCommon.PdfFile.Lib
{
	/// <summary>
	///		PDFフォントクラス
	/// </summary>
	internal class PdfFont : PdfObject
	{
		public PdfFont(PdfControl control, string fontName, int style, bool fixedPitch) : base(control) { throw new NotImplementedException(); }
		public override EmPdfError Write() { throw new NotImplementedException(); }
		public string BaseFontname { get { throw new NotImplementedException(); } set { throw new NotImplementedException(); } }
		public void SetResNo(int resNo) { throw new NotImplementedException(); }
		public string GetResName() { throw new NotImplementedException(); }
		public string GetFontName() { throw new NotImplementedException(); }
		public string GetNormalFontName() { throw new NotImplementedException(); }
		public int GetFontStyle() { throw new NotImplementedException(); }
		public bool IsVertical() { throw new NotImplementedException(); }
		public void CreateFontGlyph(string fontName, string fontFile) { throw new NotImplementedException(); }
		public string GetFontFilePath() { throw new NotImplementedException(); }
		public int[] GetGlyphIndex() { throw new NotImplementedException(); }
	}
}
