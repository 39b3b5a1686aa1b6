// SKELETON: bodies to be written (area D)
using System;

namespace Alvovia.CxCommon.PdfFile.Lib.Ttf
{
	/// <summary>
	///		TrueTypeフォント読み込みクラス
	/// </summary>
	internal class TTFReader
	{
		public TTFReader(string fontFile) { throw new NotImplementedException(); }
		public bool readTTCHeader() { throw new NotImplementedException(); }
		public bool findTTF(string fontName, int style) { throw new NotImplementedException(); }
		public void readOffsetTable() { throw new NotImplementedException(); }
		public Table readTable(string tag) { throw new NotImplementedException(); }
		public object getGlyph(int glyphIndex) { throw new NotImplementedException(); }
		public HorizontalMetrics GetHorizontalMetrics(int glyphIndex) { throw new NotImplementedException(); }
		public bool IsLongLocationFormat() { throw new NotImplementedException(); }
		public int[] GetVerticalSubstitutions(int[] glyphs) { throw new NotImplementedException(); }
		public string GetPostScriptName(string fontName, int style) { throw new NotImplementedException(); }
		public void Close() { throw new NotImplementedException(); }
	}
}
