/*
 * Declares the viewer enums: page layout, print errors, print mode and status, zoom mode, and the
 * commands a button or menu can select.
 */
namespace Alvovia.CxCommon.Control.View
{
	/// <summary>
	/// ページ表示形式
	/// </summary>
	public enum EmPageDisplay
	{
		SinglePage = 0,
		/// <summary>
		/// No member has the value 1; TwoUp is 2, so a value of 1 matches neither layout.
		/// </summary>
		TwoUp = 2,
	}

	/// <summary>
	/// 印刷エラー
	/// </summary>
	public enum EmPrintError
	{
		/// <summary>
		/// EmPrintError and EmPrintingStatus both use 0 for NoError, so a default value of either
		/// means no error.
		/// </summary>
		NoError = 0,
		Cancel = 1,
		ObjectDraw = 2,
		NoPrintPages = 3,
	}

	/// <summary>
	/// 印刷モード
	/// </summary>
	public enum EmPrintMode
	{
		DocumentDefault = 0,
		AllReflecting = 1,
		PrinterDefault = 2,
		AutoScaling = 3,
		AutoAdjustment = 4,
	}

	/// <summary>
	/// 印刷状態
	/// </summary>
	public enum EmPrintingStatus
	{
		NoError = 0,
		StatusError = 1,
		UserAbort = 2,
		OutOfDisk = 3,
		OutOfMemory = 4,
	}

	/// <summary>
	/// 表示倍率モード
	/// </summary>
	public enum EmScaleMode
	{
		/// <summary>
		/// The three fit modes are 0 to 2. Value (3) stands apart from them.
		/// </summary>
		FitToWidth = 0,
		FitToHeight = 1,
		FitToWhole = 2,
		Value = 3,
	}

	/// <summary>
	/// 選択ボタン
	/// </summary>
	public enum EmSelectBotton
	{
		/// <summary>
		/// Commands are numbered from 0 to 39 with no gaps, in declaration order.
		/// </summary>
		Open = 0,
		Close = 1,
		PageSetUp = 2,
		Print = 3,
		FirstPage = 4,
		PrevPage = 5,
		Position = 6,
		NextPage = 7,
		LastPage = 8,
		Scale = 9,
		FitHeight = 10,
		FitWidth = 11,
		Whole = 12,
		SearchString = 13,
		ViewerEnd = 14,
		MainBar = 15,
		ScaleBar = 16,
		PageBar = 17,
		TreeView = 18,
		StatusBar = 19,
		NoSelect = 20,
		Version = 21,
		Configuration = 22,
		CloseAll = 23,
		PrevWindow = 24,
		NextWindow = 25,
		WindowCascade = 26,
		WindowHorz = 27,
		WindowVert = 28,
		PageDisplay = 29,
		SinglePage = 30,
		TwoPages = 31,
		RotateView = 32,
		Clockwise = 33,
		Counterclockwise = 34,
		Turn180degrees = 35,
		Copy = 36,
		Cut = 37,
		Paste = 38,
		Delete = 39,
	}
}
