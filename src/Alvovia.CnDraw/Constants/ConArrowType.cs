namespace Alvovia.CnDraw.Constants
{
	/// <summary>
	/// 矢印の種類
	/// </summary>
	public enum ConArrowType
	{
		/// <summary>
		/// 矢印なし
		/// </summary>
		None = 0,

		/// <summary>
		/// 塗り潰し矢印
		/// </summary>
		Arrow = 1,

		/// <summary>
        /// 斜線矢印
		/// </summary>
		Open = 2,

		/// <summary>
		/// 矢尻矢印
		/// </summary>
		Stealth = 3,

		/// <summary>
        /// ひし形
		/// </summary>
		Diamond = 4,

		/// <summary>
        /// 丸
		/// </summary>
		Oval = 5
	}
}
