namespace Alvovia.CnDraw.Constants
{
	/// <summary>
    /// 文字間及び文字高の調整での半角と全角の割合
	/// </summary>
	public enum ConCharacterRatio
	{
		/// <summary>
        /// 文字間及び文字高の半角と全角の割合を1:2にします。
		/// </summary>
		CharacterRatio2to1 = 0,

		/// <summary>
        /// 文字間及び文字高の半角と全角の割合を3:2にします。
		/// </summary>
		CharacterRatio3to2 = 1
	}
}
