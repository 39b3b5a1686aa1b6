namespace Alvovia.CxCommon.PdfFile.Lib.Ttf
{
	/// <summary>
	///		水平メトリクス (hmtx テーブルの1グリフ分)
	/// </summary>
	internal class HorizontalMetrics
	{
		public int advanceWidth;
		public int leftSideBearing;
	}
}
