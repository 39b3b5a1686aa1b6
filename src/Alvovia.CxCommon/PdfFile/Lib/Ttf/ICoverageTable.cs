namespace Alvovia.CxCommon.PdfFile.Lib.Ttf
{
	/// <remarks>
	/// カバレッジ情報の取得を行う
	/// </remarks>
	public interface ICoverageTable
	{
		/// <summary>
		/// Looks up the coverage entry for a glyph index.
		/// </summary>
		int Search(int glyph);
	}

}
