// SKELETON: bodies to be written (area D)
using System;

namespace Alvovia.CxCommon.PdfFile.Lib
{
	/// <summary>
	///		単純オブジェクトクラス
	/// </summary>
	internal class SimpleObject : PdfObject
	{
		public SimpleObject(PdfControl control) : base(control) { throw new NotImplementedException(); }
		public string Body { set { throw new NotImplementedException(); } }
		public override EmPdfError Write() { throw new NotImplementedException(); }
	}
}
