namespace Alvovia.CnDraw.Constants
{
	/// <summary>
	/// 両面印刷の設定値
	/// </summary>
	public enum ConDuplex
    {
		/// <summary>
		/// 片面印刷（表のみ）
		/// </summary>
		Simplex = 0x01,

		/// <summary>
		/// 両面印刷（長辺とじ）
		/// </summary>
		Vertical = 0x02,

		/// <summary>
		/// 両面印刷（短辺とじ）
		/// </summary>
		Horizontal = 0x03
	}
}
