namespace Alvovia.CxCommon.Draw
{
	/// <summary>
	/// 描画レベル
	/// </summary>
	public enum EmDrawLevel
	{
		Level1 = 0,
		Level2 = 1,
		Level3 = 2,
	}
}
