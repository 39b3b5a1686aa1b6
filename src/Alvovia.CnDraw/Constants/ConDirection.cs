namespace Alvovia.CnDraw.Constants
{
	/// <summary>
    /// 文字の記述方向
	/// </summary>
	public enum ConDirection
    {
		/// <summary>
		/// 文字を左から右へ記述する
		/// </summary>
		LeftToRight = 0,

		/// <summary>
		/// 文字を右から左へ記述する
		/// </summary>
		RightToLeft = 1,

		/// <summary>
		/// 文字を上から下へ記述する
		/// </summary>
		UpToDown = 2,

		/// <summary>
		/// 文字を下から上へ記述する
		/// </summary>
		DownToUp = 3
	}
}
