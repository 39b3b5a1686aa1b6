// SKELETON: bodies to be written (area C)
using System;

namespace Alvovia.CxCommon.CoReportsFile.Binary.Writer
{
	/// <summary>
	///		GMT時刻変換クラス
	/// </summary>
	internal class GmtTime
	{
		public GmtTime() { throw new NotImplementedException(); }
		public long GetGmtTime(DateTime time) { throw new NotImplementedException(); }
	}
}
