// SKELETON: bodies to be written (area D)
using System;

namespace Alvovia.CxCommon.PdfFile.Lib
{
	/// <summary>
	///		PDFイメージクラス
	/// </summary>
	internal class PdfImage : PdfObject
	{
		public override EmPdfError Write() { throw new NotImplementedException(); }
	}
}
