/*
 * Declares the printer settings enums for collation, duplex, paper size and print quality.
 */
namespace Alvovia.CxCommon.Fed.Printer
{
	/// <summary>
	/// 部単位印刷
	/// </summary>
	public enum EmCollate
	{
		/// <summary>
		/// False is 0 and True is 1, so this maps straight to a bool.
		/// </summary>
		False = 0,
		True = 1,
	}

	/// <summary>
	/// 両面印刷
	/// </summary>
	public enum EmDuplex
	{
		Simplex = 1,
		Vertical = 2,
		Horizonal = 3,
	}

	/// <summary>
	/// 用紙サイズ
	/// </summary>
	public enum EmPaperSize
	{
		Letter = 1,
		LetterSmall = 2,
		Tabloid = 3,
		Ledger = 4,
		Legal = 5,
		Statement = 6,
		Executive = 7,
		A3 = 8,
		A4 = 9,
		A4Small = 10,
		A5 = 11,
		B4 = 12,
		B5 = 13,
		Folio = 14,
		Quarto = 15,
		Sheet10X14 = 16,
		Sheet11X17 = 17,
		Note = 18,
		Env9 = 19,
		Env10 = 20,
		Env11 = 21,
		Env12 = 22,
		Env14 = 23,
		CSheet = 24,
		DSheet = 25,
		ESheet = 26,
		EnvDL = 27,
		EnvC5 = 28,
		EnvC3 = 29,
		EnvC4 = 30,
		EnvC6 = 31,
		EnvC65 = 32,
		EnvB4 = 33,
		EnvB5 = 34,
		EnvB6 = 35,
		EnvItaly = 36,
		EnvMonarch = 37,
		EnvPersonal = 38,
		FanfoldUS = 39,
		FanfoldStdGerman = 40,
		FanfoldLglGerman = 41,
		/// <summary>
		/// 42 is unused, and User (256) stands apart from the standard sizes, which run from 1 to
		/// 43.
		/// </summary>
		PostCard = 43,
		User = 256,
	}

	/// <summary>
	/// 印刷品質
	/// </summary>
	public enum EmPrintQuality
	{
		/// <summary>
		/// Values are negative and fall as quality rises, from Draft -1 to High -4.
		/// </summary>
		Draft = -1,
		Low = -2,
		Medium = -3,
		High = -4,
	}
}
