namespace Alvovia.CnDraw.Constants
{
	/// <summary>
	/// 弧（円弧）の種類
	/// </summary>
	public enum ConArcType
	{
		/// <summary>
		/// 弧（円（楕円）の弧を描きます）
		/// </summary>
		Arc = 0,

		/// <summary>
		///弓（円（楕円）の弧の両端を結んだ弓形に描きます）
		/// </summary>
		Chord = 1,

		/// <summary>
		/// 扇（円（楕円）の弧の両端から、それぞれ中心に向けて線分を描き、それらを結ぶ扇形に描きます）
		/// </summary>
		Pie = 2
	}
}
