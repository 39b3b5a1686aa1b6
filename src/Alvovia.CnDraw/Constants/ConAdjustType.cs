namespace Alvovia.CnDraw.Constants
{
	/// <summary>
	/// 文字と数字の半角と全角の割合を取得、設定します。
	/// </summary>
	public enum ConAdjustType
    {
		/// <summary>
		/// 半角全角自動調整します。
		/// </summary>
		Auto,

		/// <summary>
		/// 文字と数字の半角と全角の割合を1:2(半角/全角)で固定します。
		/// </summary>
		Easy,

		/// <summary>
		/// 文字と数字の半角と全角の割合を3:2(半角/全角)で固定します。
		/// </summary>
		Detail,

		/// <summary>
		/// 出力先DPIから文字の半角と全角の割合を計算します。
		/// </summary>
		OutputDpi
	}
}
