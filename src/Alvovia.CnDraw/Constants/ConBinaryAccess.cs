using System;

namespace Alvovia.CnDraw.Constants
{
	/// <summary>
	/// PDFファイルのアクセス権限。
	/// </summary>
    [Flags]
	public enum ConBinaryAccess
	{
		/// <summary>
		/// 設定不可
		/// </summary>
		AllowNone = 0,

		/// <summary>
		/// 印刷の許可
		/// </summary>
        AllowPrinting = 1,

		/// <summary>
		/// 全て許可
		/// </summary>
		AllowAll = AllowPrinting
	}
}
