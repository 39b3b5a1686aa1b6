namespace Alvovia.CxCommon.PdfFile.Lib
{
	/// <summary>
	/// Type of text rendering
	/// </summary>
	internal enum EmPdfTextRendering
	{
		/// <summary> Fill text </summary>
		Fill = 0,

		/// <summary> Stoke text </summary>
		Stroke,

		/// <summary> Fill,then stroke text </summary>
		FillStroke,

		/// <summary> Neither fill nor stoke text </summary>
		Novisible,

		/// <summary> Fill text and add to path for clipping </summary>
		FillAddPath,

		/// <summary> Stroke text and add to path for clipping </summary>
		StrokeAddPath,

		/// <summary> Fill,then stroke text and add to path for clipping </summary>
		FillStrokeAddPath,

		/// <summary> Add to path for clipping </summary>
		AddPath
	};
}
