// SKELETON: bodies to be written (area D)
using System;

namespace Alvovia.CxCommon.PdfFile.Lib
{
	/// <summary>
	///		ページクラス
	/// </summary>
	internal class CPage : PdfObject
	{
		public long Width { get { throw new NotImplementedException(); } }
		public long Height { get { throw new NotImplementedException(); } }
		public PdfStream NewStream() { throw new NotImplementedException(); }
		public override EmPdfError Write() { throw new NotImplementedException(); }
	}
}
