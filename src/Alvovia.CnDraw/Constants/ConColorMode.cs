namespace Alvovia.CnDraw.Constants
{
	/// <summary>
	/// 印刷色
	/// </summary>
	public enum ConColorMode
    {
		/// <summary>
		/// モノクロ印刷
		/// </summary>
		Monochrome = 1,
		/// <summary>
		/// フルカラー印刷
		/// </summary>
		Color = 2
	}
}
