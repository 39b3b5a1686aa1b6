namespace Alvovia.CnDraw.Constants
{
	/// <summary>
	/// 多角形の種類
	/// </summary>
	public enum ConFigureType
	{
		/// <summary>
		/// 三角形
		/// </summary>
		Triangle = 0,

		/// <summary>
		/// 四角形（多角形）
		/// </summary>
		Square = 1,

		/// <summary>
		/// 五角形
		/// </summary>
		Pentagon = 2,

		/// <summary>
		/// 六角形
		/// </summary>
		Hexagon = 3,

		/// <summary>
		/// 七角形
		/// </summary>
		Heptagon = 4,

		/// <summary>
		/// 八角形
		/// </summary>
		Octagon = 5
	}
}
