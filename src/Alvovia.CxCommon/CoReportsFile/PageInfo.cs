using System;
using System.Drawing;

namespace Alvovia.CxCommon.CoReportsFile
{
	/// <summary>
	///		ページ情報クラス (1ページを作るフォームの範囲)
	/// </summary>
	public class PageInfo
	{
		/// <summary>ページ番号 (1から)</summary>
		public int pageNo;
		/// <summary>ページの最初のフォームのインデックス</summary>
		public int startIndex;
		/// <summary>ページの最後のフォームのインデックス (このインデックスを含む)</summary>
		public int endIndex;
		/// <summary>表示位置のずれ (twip)</summary>
		public Point offset;
		/// <summary>印刷するページか (既定は印刷する)</summary>
		public bool printOut = true;
	}
}
