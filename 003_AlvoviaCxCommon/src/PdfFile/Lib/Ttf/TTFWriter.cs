// SKELETON: bodies to be written (area D)
using System;

namespace Alvovia.CxCommon.PdfFile.Lib.Ttf
{
	/// <summary>
	///		TrueTypeフォント書き込みクラス
	/// </summary>
	internal class TTFWriter
	{
		public TTFWriter(string fontFile) { throw new NotImplementedException(); }
		public long Position() { throw new NotImplementedException(); }
		public void Position(int pos) { throw new NotImplementedException(); }
		public void writeTable(string tag, Table table) { throw new NotImplementedException(); }
		public long getTableOffset(string tag) { throw new NotImplementedException(); }
		public void writeULONG(long v) { throw new NotImplementedException(); }
		public void writeUSHORT(int v) { throw new NotImplementedException(); }
		public void writeUFWORD(int v) { throw new NotImplementedException(); }
		public void writeFWORD(int v) { throw new NotImplementedException(); }
		public void writeBytes(byte[] data) { throw new NotImplementedException(); }
		public void writeGlyph(CompositeGlyph glyph) { throw new NotImplementedException(); }
		public byte[] close() { throw new NotImplementedException(); }
	}
}
