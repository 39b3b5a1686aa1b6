namespace Alvovia.CnDraw.Constants
{
    /// <summary>
    /// 線の種類
    /// </summary>
	public enum ConDecorateLine
	{
		/// <summary>
		/// 線無し
		/// </summary>
		None = 0,

		/// <summary>
		/// 実線
		/// </summary>
		Solid = 1,

		/// <summary>
		/// 破線
		/// </summary>
		Dash = 2,

		/// <summary>
		/// 点線
		/// </summary>
		Dot = 3,

		/// <summary>
        /// 一点鎖線
		/// </summary>
		DashDot = 4,

		/// <summary>
        /// 二点鎖線
		/// </summary>
		DashDotDot = 5,

		/// <summary>
		/// 二重線
		/// </summary>
		Double = 6,

		/// <summary>
		/// 太線
		/// </summary>
		Bold = 7
	}
}
