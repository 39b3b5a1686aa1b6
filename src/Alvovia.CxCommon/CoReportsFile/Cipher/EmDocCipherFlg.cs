/*
 * Holds the document cipher flags. EditorBrowsable(Never) hides the type from editor completion,
 * but it stays public.
 */
using System.ComponentModel;

namespace Alvovia.CxCommon.CoReportsFile.Cipher
{
	/// <summary>
	/// ドキュメント暗号フラグ
	/// </summary>
	[EditorBrowsable(EditorBrowsableState.Never)]
	public enum EmDocCipherFlg
	{
		PrintNotPermitted = 1,
		ExporetRegulation = 2,
	}
}
