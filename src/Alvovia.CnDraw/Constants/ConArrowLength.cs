namespace Alvovia.CnDraw.Constants
{
	/// <summary>
	/// 矢印の長さ
	/// </summary>
	public enum ConArrowLength
	{
		/// <summary>
		/// 1mm（0.04インチ）
		/// </summary>
		Low = 0,

		/// <summary>
		/// 1.7mm（0.072インチ）
		/// </summary>
		Middle = 1,

		/// <summary>
		/// 2.7mm（0.104インチ）
		/// </summary>
		High = 2
	}
}
