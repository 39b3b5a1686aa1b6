// SKELETON: bodies to be written (area D)
using System;

namespace Alvovia.CxCommon.PdfFile.Lib
{
	/// <summary>
	///		ページツリークラス
	/// </summary>
	internal class PageTree : PdfObject
	{
		public PageTree(PdfControl control) : base(control) { throw new NotImplementedException(); }
		public CPage AddPage() { throw new NotImplementedException(); }
		public PageTree AddPageTree() { throw new NotImplementedException(); }
		public int GetSize() { throw new NotImplementedException(); }
		public override EmPdfError Write() { throw new NotImplementedException(); }
	}
}
