/*
 * Error codes for document output, each with an explicit integer value.
 */
using System;

namespace Alvovia.CxCommon.CoReportsFile
{
	/// <summary>
	///		ドキュメント出力エラー
	/// </summary>
	public enum EmDRError
	{
		NoError = 0,
		ErrOpenFile = 2,
		ErrBadParam = 13,
		ErrUnauthorized = 14,
	}
}
