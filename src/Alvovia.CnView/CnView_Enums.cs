/*
 * Public enums that callers pass to the view and receive from it; EnumConv translates most of them
 * to and from the CxCommon library's own enums by member name. Members hidden with EditorBrowsable
 * or marked Obsolete can still be used but are kept out of code completion.
 */
using System;
using System.ComponentModel;

namespace Alvovia.CnView {
	public enum ConDrawLevel {
		Level1,
		Level2,
        [ EditorBrowsable(EditorBrowsableState.Never) ]
        Level3
    }

	/// <summary>
	/// Positive values are dialog results, zero is success and negative values are errors; the
	/// numbering has gaps, such as no -4 or -8.
	/// </summary>
	public enum ConError {
		IdCancel					=  2,
		IdOk						=  1,
		NoError						=  0,

		ErrNotOpenDocument			= -1,
		ErrAlreadyOpenDocument		= -2,
		ErrOpenDocument				= -3,
		ErrReadDocument				= -5,

		ErrAlreadyOpenPrinter		= -7,
		ErrNoPrinter				= -9,
		ErrPrinterNotExists			= -10,

		ErrPrinterControl			= -18,
		ErrObjectDraw				= -20,
		ErrInvalidPaperSize			= -21,
		ErrNotPermittedPrint		= -23,
        [ EditorBrowsable(EditorBrowsableState.Never) ]
        [ Obsolete("今後はErrNotPermittedPrintを使用してください。", false) ]
        ErrNotPremittedPrint       = ErrNotPermittedPrint,
        ErrInvalidURL				= -30,
		ErrReadError				= -31,
		ErrInvalidFile				= -32,

		ErrNoPrintPages				= -102,
		ErrUserCancel				= -103,

		ErrInvalidPage				= -104,
		ErrNoPreviousPage			= -105,
		ErrNoNextPage				= -106,

		ErrInvalidOption			= -107
	}

	public enum ConUnit {
		Mm = 0,
		Mm100 = 1,
		Point10 = 2,
		Inch100 = 3,
		Twips = 4,
		Cpi10 = 5,
		Lpi10 = 6
	}

	[ EditorBrowsable(EditorBrowsableState.Never) ]
	public enum ConPageDisplay {
		SinglePage = 0,
		TwoUp = 2
    }

	public enum ConFlags {
		Unknown				= 0x0000,
		PrinterCheck		= 0x0002,
		ShowPrintDialog		= 0x0004
	}

	public enum ConCollate {
		False,
		True
	}

	public enum ConColorMode {
		Monochrome = 1,
		Color = 2
	}

	public enum ConDuplex {
		Simplex = 1,
		Vertical = 2,
		Horizonal = 3
	}

	public enum ConOrientation {
		Vertical = 1,
        Horizontal = 2,
        [ EditorBrowsable(EditorBrowsableState.Never) ]
        [ Obsolete("今後はHorizontalを使用してください。", false) ]
        Horizonal = Horizontal
    }

	/// <summary>
	/// Numbered 1 through 41, then 43 and 256; nothing is named 42, so a cast of 42 matches no
	/// member and reaches EnumConv's fallback.
	/// </summary>
	public enum ConPaperSize {
		// common paper size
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
		PostCard = 43,
		User = 256
	}

	public enum ConPrintQuality {
		High = -4,
		Medium = -3,
		Low = -2,
		Draft = -1
	}

	public enum ConPrintMode {
		DocumentDefault = 0,
		PrinterDefault = 1,
		AutoScaling = 2,
		AutoAdjustment = 3,
		AllReflecting = 4
	}

	public enum ConScaleMode {
		FitToWidth,
		FitToHeight,
		FitToWhole,
		Value
	}

	public enum ConDownloadedStatus {
		NoError,
		InvalidURL,
		ReadError,
		InvalidFile
	}

	public enum ConPrintingStatus {
		NoError = 0,
		StatusError = -1,
        /// <summary>
        /// PrintingStatusToEnum in EnumConv has no case that returns this member, so that
        /// conversion never produces it.
        /// </summary>
        [ EditorBrowsable(EditorBrowsableState.Never) ]
        UserAbort = -3,
		OutOfDisk = -4,
		OutOfMemory = -5
	}

	/// <summary>
	/// Each member is a separate bit, so they can be ORed; PrintDialog | ProgressDialog gives 3.
	/// </summary>
	public enum ConPrintOut {
		NoOption				= 0x0000,
		PrintDialog				= 0x0001,
		ProgressDialog			= 0x0002
	}

	/// <summary>
	/// Bit values like ConPrintOut; MainBar | ScaleBar gives 5.
	/// </summary>
	public enum ConToolBars {
		NoBars					= 0x0000,
		MainBar					= 0x0001,
		PageBar					= 0x0002,
		ScaleBar				= 0x0004
	}

	/// <summary>
	/// These are consecutive numbers 0 through 11, not bits, so ORing two of them gives another
	/// member: PageSetUp | Search is 3, which is FirstPage.
	/// </summary>
	public enum ConToolButton {
		Print					= 0x0000,
		PageSetUp				= 0x0001,
		Search					= 0x0002,

		FirstPage				= 0x0003,
		PrevPage				= 0x0004,
		PageNo					= 0x0005,
		NextPage				= 0x0006,
		LastPage				= 0x0007,

		Scale					= 0x0008,
		ScaleWidth				= 0x0009,
		ScaleHeight				= 0x000a,
		ScaleWhole				= 0x000b
	}
}
