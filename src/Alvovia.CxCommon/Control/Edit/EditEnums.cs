/*
 * Declares the editing enums: the current selection mode, which tracker handle is grabbed, and the
 * tracker mode.
 */
namespace Alvovia.CxCommon.Control.Edit
{
	/// <summary>
	/// 選択モード
	/// </summary>
	public enum EmSelectMode
	{
		None = 0,
		NetSelect = 1,
		Move = 2,
		Size = 3,
		TextInput = 4,
		Select = 5,
		New = 6,
	}

	/// <summary>
	/// トラッカーハンドル
	/// </summary>
	public enum EmTrackerHandle
	{
		None = 0,
		/// <summary>
		/// The eight box handles run clockwise from the top-left corner: Left_Top 1, Center_Top 2,
		/// Right_Top 3, and so on round to Left_Center 8.
		/// </summary>
		Left_Top = 1,
		Center_Top = 2,
		Right_Top = 3,
		Right_Center = 4,
		Right_Bottom = 5,
		Center_Bottom = 6,
		Left_Bottom = 7,
		Left_Center = 8,
		RoundCorner = 9,
		Point = 10,
	}

	/// <summary>
	/// トラッカーモード
	/// </summary>
	public enum EmTrackerMode
	{
		SingleSelect = 0,
		MultiSelect = 1,
		Polygon = 2,
	}
}
