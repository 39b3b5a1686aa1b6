namespace Alvovia.CnDraw.Constants
{
	/// <summary>
	/// 文字列を描く角度
	/// </summary>
	public enum ConAngle
    {
		/// <summary>
		/// 文字列を描く角度（0度）
		/// </summary>
		Angle0 = 0,

		/// <summary>
		/// 文字列を描く角度（90度）
		/// </summary>
		Angle90 = -1,

		/// <summary>
		/// 文字列を描く角度（180度）
		/// </summary>
		Angle180 = -2,

		/// <summary>
		/// 文字列を描く角度（270度）
		/// </summary>
		Angle270 = -3
	}
}
