namespace Alvovia.CxCommon.WordSearch
{
	/// <summary>
	/// 検索条件を格納する構造体です。
	/// </summary>
	public struct SearchParameter
	{
		/// <summary>
		/// Field name kept as spelled; callers bind to it.
		/// </summary>
		public string serchWord;		// 検索キーワード
		public bool distinction;		// 大文字小文字区別
		public bool matchFull;			// 全角半角区別
	}

}
