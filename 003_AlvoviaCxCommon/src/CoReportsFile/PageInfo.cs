// SKELETON: bodies to be written (area C)
using System;
using System.Drawing;

namespace Alvovia.CxCommon.CoReportsFile
{
	/// <summary>
	///		ページ情報クラス
	/// </summary>
	public class PageInfo
	{
		public int pageNo;
		public int startIndex;
		public int endIndex;
		public Point offset;
		public bool printOut;
	}
}
