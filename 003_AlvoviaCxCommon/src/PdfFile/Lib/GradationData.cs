// SKELETON: bodies to be written (area D)
using System;

namespace Alvovia.CxCommon.PdfFile.Lib
{
	/// <summary>
	///		グラデーションデータクラス
	/// </summary>
	internal class GradationData
	{
		public override bool Equals(object o) { throw new NotImplementedException(); }
		public override int GetHashCode() { throw new NotImplementedException(); }
	}
}
