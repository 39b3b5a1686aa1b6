// SKELETON: bodies to be written (area H)
using System;

namespace Alvovia.CxCommon.Barcode
{
	/// <summary>
	///		バー幅補正値
	/// </summary>
	internal class WorkStruct
	{
		public long barAdjust;
		public long barWidth;
		public int dpi;
		public long[] itfbarWidth;
		public long[] itfspcWidth;
	}
}
