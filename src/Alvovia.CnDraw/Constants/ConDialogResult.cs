namespace Alvovia.CnDraw.Constants
{
	/// <summary>
	/// 印刷方法選択ダイアログボックスの戻り値
	/// </summary>
	public enum ConDialogResult
	{
		/// <summary>
		/// OKボタン
		/// </summary>
		Ok = 1,

		/// <summary>
		/// キャンセルボタン
		/// </summary>
		Cancel = 2
	}
}
