// SKELETON: bodies to be written (area D)
using System;

namespace Alvovia.CxCommon.PdfFile.Lib
{
	/// <summary>
	///		ストリーム長オブジェクトクラス
	/// </summary>
	internal class StreamLength : PdfObject
	{
		public StreamLength(PdfControl control) : base(control) { throw new NotImplementedException(); }
		public void StartStream() { throw new NotImplementedException(); }
		public void EndStream() { throw new NotImplementedException(); }
		public override EmPdfError Write() { throw new NotImplementedException(); }
	}
}
