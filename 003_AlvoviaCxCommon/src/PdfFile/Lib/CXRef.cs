// SKELETON: bodies to be written (area D)
using System;

namespace Alvovia.CxCommon.PdfFile.Lib
{
	/// <summary>
	///		相互参照テーブルクラス
	/// </summary>
	internal class CXRef
	{
		public CXRef(PdfControl control, PdfWriter writer) { throw new NotImplementedException(); }
		public void FirstEntry() { throw new NotImplementedException(); }
		public void Add(PdfObject obj) { throw new NotImplementedException(); }
		public void WriteChild() { throw new NotImplementedException(); }
		public EmPdfError Write(ref uint startXRef) { throw new NotImplementedException(); }
		public long GetSize() { throw new NotImplementedException(); }
		public void Close() { throw new NotImplementedException(); }
	}
}
