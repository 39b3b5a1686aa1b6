namespace Alvovia.CnDraw.Constants
{
	/// <summary>
	/// 横方向の整列位置
	/// </summary>
	public enum ConAlignment
    {
		/// <summary>
        /// 左寄せ
		/// </summary>
        Left,

		/// <summary>
        /// 右寄せ
		/// </summary>
        Right,

		/// <summary>
        /// 中央
		/// </summary>
        Center,

		/// <summary>
        /// 均等
		/// </summary>
        Even
    }
}
