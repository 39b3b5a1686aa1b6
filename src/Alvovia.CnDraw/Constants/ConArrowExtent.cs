namespace Alvovia.CnDraw.Constants
{
	/// <summary>
	/// 矢印の幅
	/// </summary>
	public enum ConArrowExtent
	{
		/// <summary>
        /// 0.4mm（0.016インチ）
		/// </summary>
		Low = 0,

		/// <summary>
		/// 0.6mm（0.024インチ）
		/// </summary>
		Middle = 1,

		/// <summary>
		/// 1mm（0.04インチ）
		/// </summary>
		High = 2
	}
}
