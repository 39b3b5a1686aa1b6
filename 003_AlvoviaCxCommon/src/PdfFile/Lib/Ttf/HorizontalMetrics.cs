// SKELETON: bodies to be written (area D)
using System;

namespace Alvovia.CxCommon.PdfFile.Lib.Ttf
{
	/// <summary>
	///		水平メトリクス
	/// </summary>
	internal class HorizontalMetrics
	{
		public int advanceWidth;
		public int leftSideBearing;
	}
}
