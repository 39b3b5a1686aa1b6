namespace Alvovia.CxCommon.Fed
{
	/// <summary>
	/// カラーモード
	/// </summary>
	public enum EmColorMode
	{
		/// <summary>
		/// The values start at 1, so 0 is not a valid mode.
		/// </summary>
		Color = 1,
		MonoChrome = 2,
	}

	/// <summary>
	/// フォント文字セット
	/// </summary>
	public enum EmFontChar
	{
		Ansi = 0,
		Default = 1,
		Symbol = 2,
		Mac = 77,
		/// <summary>
		/// These numbers are the Windows GDI character set values, for example 128 for Shift-JIS.
		/// </summary>
		ShiftJis = 128,
		Hangeul = 129,
		Johab = 130,
		Gb2312 = 134,
		ChineseBig5 = 136,
		Greek = 161,
		Turkish = 162,
		Vietnamese = 163,
		Hebrew = 177,
		Arabic = 178,
		Baltic = 186,
		Russian = 204,
		Thai = 222,
		Easteurope = 238,
		Oem = 255,
	}

	/// <summary>
	/// フォント種別
	/// </summary>
	public enum EmFontType
	{
		/// <summary>
		/// The values are single bits, 1, 2 and 4, as in the Windows font type flags.
		/// </summary>
		Raster = 1,
		Device = 2,
		TrueType = 4,
	}

	/// <summary>
	/// グリッド吸着
	/// </summary>
	public enum EmLayerGridAttach
	{
		Off = 0,
		On = 1,
	}

	/// <summary>
	/// グリッド表示形式
	/// </summary>
	public enum EmLayerGridMode
	{
		Line = 1,
		Point = 2,
	}

	/// <summary>
	/// レイヤーモード
	/// </summary>
	public enum EmLayerMode
	{
		None = 0,
		Ap = 1,
		Lp = 2,
		ModeReference = 3,
	}

	/// <summary>
	/// 用紙方向
	/// </summary>
	public enum EmOrientation
	{
		Vertical = 1,
		Horizontal = 2,
	}

	/// <summary>
	/// 製品フラグ
	/// </summary>
	public enum EmProductFlags
	{
		/// <summary>
		/// Unknown is -1 so that Release can be 0.
		/// </summary>
		Unknown = -1,
		Release = 0,
		Trial = 1,
	}

	/// <summary>
	/// TIFF圧縮形式
	/// </summary>
	public enum EmTiffCompType
	{
		None = 0,
		Group4Fax = 1,
		Group3Fax = 2,
		Packbits = 3,
		LZW = 4,
	}
}
