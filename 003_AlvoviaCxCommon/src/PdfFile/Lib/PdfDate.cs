// SKELETON: bodies to be written (area D)
using System;

namespace Alvovia.CxCommon.PdfFile.Lib
{
	/// <summary>
	///		PDF日付クラス
	/// </summary>
	internal class PdfDate
	{
		public PdfDate(DateTime time) { throw new NotImplementedException(); }
		public DateTime GetTime() { throw new NotImplementedException(); }
		public string TimeToString() { throw new NotImplementedException(); }
	}
}
