namespace Alvovia.CnDraw.Constants
{
	/// <summary>
	/// 丁合いの設定値
	/// </summary>
	public enum ConCollate
    {
		/// <summary>
        /// 丁合いが「Off」の場合
		/// </summary>
		False = 0x00,

		/// <summary>
        /// 丁合いが「On」の場合
		/// </summary>
		True = 0x01
	}
}
