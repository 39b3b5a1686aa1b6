namespace Alvovia.CnDraw.Constants
{
	/// <summary>
	/// 出力形式
	/// </summary>
	public enum ConFileType
    {
		/// <summary>
		/// スプール形式
		/// </summary>
		Binary = 0,

		/// <summary>
		/// PDF形式
		/// </summary>
		Pdf = 1,

		/// <summary>
		/// XML形式
		/// </summary>
		Xml = 2,

		/// <summary>
		/// TIFF形式
		/// </summary>
		Tiff = 3
	}
}
