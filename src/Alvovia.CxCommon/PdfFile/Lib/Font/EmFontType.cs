namespace Alvovia.CxCommon.PdfFile.Lib.Font
{

	/// <summary>
	/// Font types
	/// </summary>
	internal enum EmFontType
	{
		/// <summary> not set font </summary>
		Unknown,

		/// <summary> standard font (euro only) </summary>
		Standard,

		/// <summary> true type </summary>
		TrueType,

		/// <summary> type 0 font </summary>
		Type0
	};
}
