/*
 * Translates between the public Con* enums and the CxCommon library's Em* enums, matching members
 * by name rather than by number. Methods named XToEnum read a library value and turn any unmatched
 * value into a fixed default without any error. EnumToX methods take a caller's value and, when it
 * is unmatched, call CnView.ThrowError with a resource key before returning a default.
 * EnumToPaperSize uses the silent fallback instead, and units and printing status each convert in
 * one direction only. Every method is static, so the class keeps no state.
 */
namespace Alvovia.CnView {
	internal class EnumConv {
		/// <summary>
		/// Because the switch matches named members, a value cast from an out-of-range int, such as
		/// (ConUnit)7, matches no case and reaches the error call with the InvalIdUnit key.
		/// </summary>
		internal static Alvovia.CxCommon.Util.EmUnit EnumToUnit(ConUnit unit) {
			switch(unit) {
			case ConUnit.Mm:
				return Alvovia.CxCommon.Util.EmUnit.Mm;
			case ConUnit.Mm100:
				return Alvovia.CxCommon.Util.EmUnit.Mm100;
			case ConUnit.Point10:
				return Alvovia.CxCommon.Util.EmUnit.Point10;
			case ConUnit.Inch100:
				return Alvovia.CxCommon.Util.EmUnit.Inch100;
			case ConUnit.Twips:
				return Alvovia.CxCommon.Util.EmUnit.Twips;
			case ConUnit.Cpi10:
				return Alvovia.CxCommon.Util.EmUnit.Cpi10;
			case ConUnit.Lpi10:
				return Alvovia.CxCommon.Util.EmUnit.Lpi10;
			}
			// The return after ThrowError is there because C# requires every path through a
			// non-void method to end in a return or a throw, and a method call counts as neither.
			CnView.ThrowError("Alvovia.CnView.Error.InvalIdUnit");
			return Alvovia.CxCommon.Util.EmUnit.Mm100;
		}

		/// <summary>
		/// Any library value other than False or True comes back as ConCollate.False, so a caller
		/// cannot tell an unknown setting from an explicit False.
		/// </summary>
		internal static ConCollate CollateToEnum(Alvovia.CxCommon.Fed.Printer.EmCollate collate) {
			switch(collate) {
			case Alvovia.CxCommon.Fed.Printer.EmCollate.False:
				return ConCollate.False;
			case Alvovia.CxCommon.Fed.Printer.EmCollate.True:
				return ConCollate.True;
			}
			return ConCollate.False;
		}
		/// <summary>
		/// This direction is strict: (ConCollate)2, for example, matches no case and goes to
		/// ThrowError with the InvalIdCollate key.
		/// </summary>
		internal static Alvovia.CxCommon.Fed.Printer.EmCollate EnumToCollate(ConCollate collate) {
			switch(collate) {
			case ConCollate.False:
				return Alvovia.CxCommon.Fed.Printer.EmCollate.False;
			case ConCollate.True:
				return Alvovia.CxCommon.Fed.Printer.EmCollate.True;
			}
			CnView.ThrowError("Alvovia.CnView.Error.InvalIdCollate");
			return Alvovia.CxCommon.Fed.Printer.EmCollate.False;
		}

		/// <summary>
		/// The library member is spelled MonoChrome and the public one Monochrome; unmatched
		/// library values fall back to Color, not Monochrome.
		/// </summary>
		internal static ConColorMode ColorModeToEnum(Alvovia.CxCommon.Fed.EmColorMode colorMode) {
			switch(colorMode) {
			case Alvovia.CxCommon.Fed.EmColorMode.MonoChrome:
				return ConColorMode.Monochrome;
			case Alvovia.CxCommon.Fed.EmColorMode.Color:
				return ConColorMode.Color;
			}
			return ConColorMode.Color;
		}
		/// <summary>
		/// Reverse of ColorModeToEnum for the two named members; any other value goes to ThrowError
		/// with InvalIdColorMode.
		/// </summary>
		internal static Alvovia.CxCommon.Fed.EmColorMode EnumToColorMode(ConColorMode colorMode) {
			switch(colorMode) {
			case ConColorMode.Monochrome:
				return Alvovia.CxCommon.Fed.EmColorMode.MonoChrome;
			case ConColorMode.Color:
				return Alvovia.CxCommon.Fed.EmColorMode.Color;
			}
			CnView.ThrowError("Alvovia.CnView.Error.InvalIdColorMode");
			return Alvovia.CxCommon.Fed.EmColorMode.Color;
		}

		/// <summary>
		/// Both sides use the spelling Horizonal for the third member; an unmatched library value
		/// reads back as Simplex.
		/// </summary>
		internal static ConDuplex DuplexToEnum(Alvovia.CxCommon.Fed.Printer.EmDuplex duplex) {
			switch(duplex) {
			case Alvovia.CxCommon.Fed.Printer.EmDuplex.Simplex:
				return ConDuplex.Simplex;
			case Alvovia.CxCommon.Fed.Printer.EmDuplex.Vertical:
				return ConDuplex.Vertical;
			case Alvovia.CxCommon.Fed.Printer.EmDuplex.Horizonal:
				return ConDuplex.Horizonal;
			}
			return ConDuplex.Simplex;
		}
		/// <summary>
		/// Strict counterpart of DuplexToEnum; a round trip through both methods returns each of
		/// the three named members unchanged.
		/// </summary>
		internal static Alvovia.CxCommon.Fed.Printer.EmDuplex EnumToDuplex(ConDuplex duplex) {
			switch(duplex) {
			case ConDuplex.Simplex:
				return Alvovia.CxCommon.Fed.Printer.EmDuplex.Simplex;
			case ConDuplex.Vertical:
				return Alvovia.CxCommon.Fed.Printer.EmDuplex.Vertical;
			case ConDuplex.Horizonal:
				return Alvovia.CxCommon.Fed.Printer.EmDuplex.Horizonal;
			}
			CnView.ThrowError("Alvovia.CnView.Error.InvalIdDuplex");
			return Alvovia.CxCommon.Fed.Printer.EmDuplex.Simplex;
		}

		/// <summary>
		/// Only Horizontal and Vertical are checked; any other library value reads back as
		/// Vertical.
		/// </summary>
		internal static ConOrientation OrientToEnum(Alvovia.CxCommon.Fed.EmOrientation orient) {
			switch(orient) {
			case Alvovia.CxCommon.Fed.EmOrientation.Horizontal:
				return ConOrientation.Horizontal;
			case Alvovia.CxCommon.Fed.EmOrientation.Vertical:
				return ConOrientation.Vertical;
			}
			return ConOrientation.Vertical;
		}
		/// <summary>
		/// A caller passing the obsolete Horizonal matches case Horizontal here because both names
		/// share the value 2, which is also why a separate case for it would not compile.
		/// </summary>
		internal static Alvovia.CxCommon.Fed.EmOrientation EnumToOrientation(ConOrientation orient) {
			switch(orient) {
			case ConOrientation.Horizontal:
				return Alvovia.CxCommon.Fed.EmOrientation.Horizontal;
			case ConOrientation.Vertical:
				return Alvovia.CxCommon.Fed.EmOrientation.Vertical;
			}
			CnView.ThrowError("Alvovia.CnView.Error.InvalIdOrientation");
			return Alvovia.CxCommon.Fed.EmOrientation.Vertical;
		}

		/// <summary>
		/// A one-to-one name map over all 43 public members; any library size not listed here reads
		/// back as User.
		/// </summary>
		internal static ConPaperSize PaperSizeToEnum(Alvovia.CxCommon.Fed.Printer.EmPaperSize paperSize) {
			switch(paperSize) {
			case Alvovia.CxCommon.Fed.Printer.EmPaperSize.Letter:
				return ConPaperSize.Letter;
			case Alvovia.CxCommon.Fed.Printer.EmPaperSize.LetterSmall:
				return ConPaperSize.LetterSmall;
			case Alvovia.CxCommon.Fed.Printer.EmPaperSize.Tabloid:
				return ConPaperSize.Tabloid;
			case Alvovia.CxCommon.Fed.Printer.EmPaperSize.Ledger:
				return ConPaperSize.Ledger;
			case Alvovia.CxCommon.Fed.Printer.EmPaperSize.Legal:
				return ConPaperSize.Legal;
			case Alvovia.CxCommon.Fed.Printer.EmPaperSize.Statement:
				return ConPaperSize.Statement;
			case Alvovia.CxCommon.Fed.Printer.EmPaperSize.Executive:
				return ConPaperSize.Executive;
			case Alvovia.CxCommon.Fed.Printer.EmPaperSize.A3:
				return ConPaperSize.A3;
			case Alvovia.CxCommon.Fed.Printer.EmPaperSize.A4:
				return ConPaperSize.A4;
			case Alvovia.CxCommon.Fed.Printer.EmPaperSize.A4Small:
				return ConPaperSize.A4Small;
			case Alvovia.CxCommon.Fed.Printer.EmPaperSize.A5:
				return ConPaperSize.A5;
			case Alvovia.CxCommon.Fed.Printer.EmPaperSize.B4:
				return ConPaperSize.B4;
			case Alvovia.CxCommon.Fed.Printer.EmPaperSize.B5:
				return ConPaperSize.B5;
			case Alvovia.CxCommon.Fed.Printer.EmPaperSize.Folio:
				return ConPaperSize.Folio;
			case Alvovia.CxCommon.Fed.Printer.EmPaperSize.Quarto:
				return ConPaperSize.Quarto;
			case Alvovia.CxCommon.Fed.Printer.EmPaperSize.Sheet10X14:
				return ConPaperSize.Sheet10X14;
			case Alvovia.CxCommon.Fed.Printer.EmPaperSize.Sheet11X17:
				return ConPaperSize.Sheet11X17;
			case Alvovia.CxCommon.Fed.Printer.EmPaperSize.Note:
				return ConPaperSize.Note;
			case Alvovia.CxCommon.Fed.Printer.EmPaperSize.Env9:
				return ConPaperSize.Env9;
			case Alvovia.CxCommon.Fed.Printer.EmPaperSize.Env10:
				return ConPaperSize.Env10;
			case Alvovia.CxCommon.Fed.Printer.EmPaperSize.Env11:
				return ConPaperSize.Env11;
			case Alvovia.CxCommon.Fed.Printer.EmPaperSize.Env12:
				return ConPaperSize.Env12;
			case Alvovia.CxCommon.Fed.Printer.EmPaperSize.Env14:
				return ConPaperSize.Env14;
			case Alvovia.CxCommon.Fed.Printer.EmPaperSize.CSheet:
				return ConPaperSize.CSheet;
			case Alvovia.CxCommon.Fed.Printer.EmPaperSize.DSheet:
				return ConPaperSize.DSheet;
			case Alvovia.CxCommon.Fed.Printer.EmPaperSize.ESheet:
				return ConPaperSize.ESheet;
			case Alvovia.CxCommon.Fed.Printer.EmPaperSize.EnvDL:
				return ConPaperSize.EnvDL;
			case Alvovia.CxCommon.Fed.Printer.EmPaperSize.EnvC5:
				return ConPaperSize.EnvC5;
			case Alvovia.CxCommon.Fed.Printer.EmPaperSize.EnvC3:
				return ConPaperSize.EnvC3;
			case Alvovia.CxCommon.Fed.Printer.EmPaperSize.EnvC4:
				return ConPaperSize.EnvC4;
			case Alvovia.CxCommon.Fed.Printer.EmPaperSize.EnvC6:
				return ConPaperSize.EnvC6;
			case Alvovia.CxCommon.Fed.Printer.EmPaperSize.EnvC65:
				return ConPaperSize.EnvC65;
			case Alvovia.CxCommon.Fed.Printer.EmPaperSize.EnvB4:
				return ConPaperSize.EnvB4;
			case Alvovia.CxCommon.Fed.Printer.EmPaperSize.EnvB5:
				return ConPaperSize.EnvB5;
			case Alvovia.CxCommon.Fed.Printer.EmPaperSize.EnvB6:
				return ConPaperSize.EnvB6;
			case Alvovia.CxCommon.Fed.Printer.EmPaperSize.EnvItaly:
				return ConPaperSize.EnvItaly;
			case Alvovia.CxCommon.Fed.Printer.EmPaperSize.EnvMonarch:
				return ConPaperSize.EnvMonarch;
			case Alvovia.CxCommon.Fed.Printer.EmPaperSize.EnvPersonal:
				return ConPaperSize.EnvPersonal;
			case Alvovia.CxCommon.Fed.Printer.EmPaperSize.FanfoldUS:
				return ConPaperSize.FanfoldUS;
			case Alvovia.CxCommon.Fed.Printer.EmPaperSize.FanfoldStdGerman:
				return ConPaperSize.FanfoldStdGerman;
			case Alvovia.CxCommon.Fed.Printer.EmPaperSize.FanfoldLglGerman:
				return ConPaperSize.FanfoldLglGerman;
			case Alvovia.CxCommon.Fed.Printer.EmPaperSize.PostCard:
				return ConPaperSize.PostCard;
			case Alvovia.CxCommon.Fed.Printer.EmPaperSize.User:
				return ConPaperSize.User;
			}
			return ConPaperSize.User;
		}
		/// <summary>
		/// Unlike the other EnumToX methods, an unmatched value does not reach ThrowError:
		/// (ConPaperSize)42, for example, becomes the library's User size without any error.
		/// </summary>
		internal static Alvovia.CxCommon.Fed.Printer.EmPaperSize EnumToPaperSize(ConPaperSize paperSize) {
			switch(paperSize) {
			case ConPaperSize.Letter:
				return Alvovia.CxCommon.Fed.Printer.EmPaperSize.Letter;
			case ConPaperSize.LetterSmall:
				return Alvovia.CxCommon.Fed.Printer.EmPaperSize.LetterSmall;
			case ConPaperSize.Tabloid:
				return Alvovia.CxCommon.Fed.Printer.EmPaperSize.Tabloid;
			case ConPaperSize.Ledger:
				return Alvovia.CxCommon.Fed.Printer.EmPaperSize.Ledger;
			case ConPaperSize.Legal:
				return Alvovia.CxCommon.Fed.Printer.EmPaperSize.Legal;
			case ConPaperSize.Statement:
				return Alvovia.CxCommon.Fed.Printer.EmPaperSize.Statement;
			case ConPaperSize.Executive:
				return Alvovia.CxCommon.Fed.Printer.EmPaperSize.Executive;
			case ConPaperSize.A3:
				return Alvovia.CxCommon.Fed.Printer.EmPaperSize.A3;
			case ConPaperSize.A4:
				return Alvovia.CxCommon.Fed.Printer.EmPaperSize.A4;
			case ConPaperSize.A4Small:
				return Alvovia.CxCommon.Fed.Printer.EmPaperSize.A4Small;
			case ConPaperSize.A5:
				return Alvovia.CxCommon.Fed.Printer.EmPaperSize.A5;
			case ConPaperSize.B4:
				return Alvovia.CxCommon.Fed.Printer.EmPaperSize.B4;
			case ConPaperSize.B5:
				return Alvovia.CxCommon.Fed.Printer.EmPaperSize.B5;
			case ConPaperSize.Folio:
				return Alvovia.CxCommon.Fed.Printer.EmPaperSize.Folio;
			case ConPaperSize.Quarto:
				return Alvovia.CxCommon.Fed.Printer.EmPaperSize.Quarto;
			case ConPaperSize.Sheet10X14:
				return Alvovia.CxCommon.Fed.Printer.EmPaperSize.Sheet10X14;
			case ConPaperSize.Sheet11X17:
				return Alvovia.CxCommon.Fed.Printer.EmPaperSize.Sheet11X17;
			case ConPaperSize.Note:
				return Alvovia.CxCommon.Fed.Printer.EmPaperSize.Note;
			case ConPaperSize.Env9:
				return Alvovia.CxCommon.Fed.Printer.EmPaperSize.Env9;
			case ConPaperSize.Env10:
				return Alvovia.CxCommon.Fed.Printer.EmPaperSize.Env10;
			case ConPaperSize.Env11:
				return Alvovia.CxCommon.Fed.Printer.EmPaperSize.Env11;
			case ConPaperSize.Env12:
				return Alvovia.CxCommon.Fed.Printer.EmPaperSize.Env12;
			case ConPaperSize.Env14:
				return Alvovia.CxCommon.Fed.Printer.EmPaperSize.Env14;
			case ConPaperSize.CSheet:
				return Alvovia.CxCommon.Fed.Printer.EmPaperSize.CSheet;
			case ConPaperSize.DSheet:
				return Alvovia.CxCommon.Fed.Printer.EmPaperSize.DSheet;
			case ConPaperSize.ESheet:
				return Alvovia.CxCommon.Fed.Printer.EmPaperSize.ESheet;
			case ConPaperSize.EnvDL:
				return Alvovia.CxCommon.Fed.Printer.EmPaperSize.EnvDL;
			case ConPaperSize.EnvC5:
				return Alvovia.CxCommon.Fed.Printer.EmPaperSize.EnvC5;
			case ConPaperSize.EnvC3:
				return Alvovia.CxCommon.Fed.Printer.EmPaperSize.EnvC3;
			case ConPaperSize.EnvC4:
				return Alvovia.CxCommon.Fed.Printer.EmPaperSize.EnvC4;
			case ConPaperSize.EnvC6:
				return Alvovia.CxCommon.Fed.Printer.EmPaperSize.EnvC6;
			case ConPaperSize.EnvC65:
				return Alvovia.CxCommon.Fed.Printer.EmPaperSize.EnvC65;
			case ConPaperSize.EnvB4:
				return Alvovia.CxCommon.Fed.Printer.EmPaperSize.EnvB4;
			case ConPaperSize.EnvB5:
				return Alvovia.CxCommon.Fed.Printer.EmPaperSize.EnvB5;
			case ConPaperSize.EnvB6:
				return Alvovia.CxCommon.Fed.Printer.EmPaperSize.EnvB6;
			case ConPaperSize.EnvItaly:
				return Alvovia.CxCommon.Fed.Printer.EmPaperSize.EnvItaly;
			case ConPaperSize.EnvMonarch:
				return Alvovia.CxCommon.Fed.Printer.EmPaperSize.EnvMonarch;
			case ConPaperSize.EnvPersonal:
				return Alvovia.CxCommon.Fed.Printer.EmPaperSize.EnvPersonal;
			case ConPaperSize.FanfoldUS:
				return Alvovia.CxCommon.Fed.Printer.EmPaperSize.FanfoldUS;
			case ConPaperSize.FanfoldStdGerman:
				return Alvovia.CxCommon.Fed.Printer.EmPaperSize.FanfoldStdGerman;
			case ConPaperSize.FanfoldLglGerman:
				return Alvovia.CxCommon.Fed.Printer.EmPaperSize.FanfoldLglGerman;
			case ConPaperSize.PostCard:
				return Alvovia.CxCommon.Fed.Printer.EmPaperSize.PostCard;
			case ConPaperSize.User:
				return Alvovia.CxCommon.Fed.Printer.EmPaperSize.User;
			}
			return Alvovia.CxCommon.Fed.Printer.EmPaperSize.User;
		}

		/// <summary>
		/// Maps by name, not by the negative numbers in ConPrintQuality, so the library enum's
		/// numbering makes no difference here; unmatched values read back as High.
		/// </summary>
		internal static ConPrintQuality PrintQualityToEnum(Alvovia.CxCommon.Fed.Printer.EmPrintQuality printQuality) {
			switch(printQuality) {
			case Alvovia.CxCommon.Fed.Printer.EmPrintQuality.High:
				return ConPrintQuality.High;
			case Alvovia.CxCommon.Fed.Printer.EmPrintQuality.Medium:
				return ConPrintQuality.Medium;
			case Alvovia.CxCommon.Fed.Printer.EmPrintQuality.Low:
				return ConPrintQuality.Low;
			case Alvovia.CxCommon.Fed.Printer.EmPrintQuality.Draft:
				return ConPrintQuality.Draft;
			}
			return ConPrintQuality.High;
		}
		/// <summary>
		/// Strict: an out-of-range value such as (ConPrintQuality)0 goes to ThrowError with
		/// InvalIdPrintQuality, then High is returned to satisfy the compiler.
		/// </summary>
		internal static Alvovia.CxCommon.Fed.Printer.EmPrintQuality EnumToPrintQuality(ConPrintQuality printQuality) {
			switch(printQuality) {
			case ConPrintQuality.High:
				return Alvovia.CxCommon.Fed.Printer.EmPrintQuality.High;
			case ConPrintQuality.Medium:
				return Alvovia.CxCommon.Fed.Printer.EmPrintQuality.Medium;
			case ConPrintQuality.Low:
				return Alvovia.CxCommon.Fed.Printer.EmPrintQuality.Low;
			case ConPrintQuality.Draft:
				return Alvovia.CxCommon.Fed.Printer.EmPrintQuality.Draft;
			}
			CnView.ThrowError("Alvovia.CnView.Error.InvalIdPrintQuality");
			return Alvovia.CxCommon.Fed.Printer.EmPrintQuality.High;
		}

		/// <summary>
		/// All five modes map one to one by name; an unmatched library value reads back as
		/// DocumentDefault, the member numbered 0.
		/// </summary>
		internal static ConPrintMode PrintModeToEnum(Alvovia.CxCommon.Control.View.EmPrintMode printMode) {
			switch(printMode) {
			case Alvovia.CxCommon.Control.View.EmPrintMode.DocumentDefault:
				return ConPrintMode.DocumentDefault;
			case Alvovia.CxCommon.Control.View.EmPrintMode.PrinterDefault:
				return ConPrintMode.PrinterDefault;
			case Alvovia.CxCommon.Control.View.EmPrintMode.AutoScaling:
				return ConPrintMode.AutoScaling;
			case Alvovia.CxCommon.Control.View.EmPrintMode.AutoAdjustment:
				return ConPrintMode.AutoAdjustment;
			case Alvovia.CxCommon.Control.View.EmPrintMode.AllReflecting:
				return ConPrintMode.AllReflecting;
			}
			return ConPrintMode.DocumentDefault;
		}
		/// <summary>
		/// Strict: for example (ConPrintMode)5 matches no case and reaches ThrowError with
		/// InvalIdPrintMode.
		/// </summary>
		internal static Alvovia.CxCommon.Control.View.EmPrintMode EnumToPrintMode(ConPrintMode printMode) {
			switch(printMode) {
			case ConPrintMode.DocumentDefault:
				return Alvovia.CxCommon.Control.View.EmPrintMode.DocumentDefault;
			case ConPrintMode.PrinterDefault:
				return Alvovia.CxCommon.Control.View.EmPrintMode.PrinterDefault;
			case ConPrintMode.AutoScaling:
				return Alvovia.CxCommon.Control.View.EmPrintMode.AutoScaling;
			case ConPrintMode.AutoAdjustment:
				return Alvovia.CxCommon.Control.View.EmPrintMode.AutoAdjustment;
			case ConPrintMode.AllReflecting:
				return Alvovia.CxCommon.Control.View.EmPrintMode.AllReflecting;
			}
			CnView.ThrowError("Alvovia.CnView.Error.InvalIdPrintMode");
			return Alvovia.CxCommon.Control.View.EmPrintMode.DocumentDefault;
		}

		/// <summary>
		/// The read fallback is FitToHeight, not the first member FitToWidth, so an unknown library
		/// mode shows up as fitting to height.
		/// </summary>
		internal static ConScaleMode ScaleModeToEnum(Alvovia.CxCommon.Control.View.EmScaleMode scaleMode) {
			switch(scaleMode) {
			case Alvovia.CxCommon.Control.View.EmScaleMode.FitToWidth:
				return ConScaleMode.FitToWidth;
			case Alvovia.CxCommon.Control.View.EmScaleMode.FitToHeight:
				return ConScaleMode.FitToHeight;
			case Alvovia.CxCommon.Control.View.EmScaleMode.FitToWhole:
				return ConScaleMode.FitToWhole;
			case Alvovia.CxCommon.Control.View.EmScaleMode.Value:
				return ConScaleMode.Value;
			}
			return ConScaleMode.FitToHeight;
		}
		/// <summary>
		/// Strict counterpart of ScaleModeToEnum, returning the same FitToHeight value after the
		/// error call.
		/// </summary>
		internal static Alvovia.CxCommon.Control.View.EmScaleMode EnumToScaleMode(ConScaleMode scaleMode) {
			switch(scaleMode) {
			case ConScaleMode.FitToWidth:
				return Alvovia.CxCommon.Control.View.EmScaleMode.FitToWidth;
			case ConScaleMode.FitToHeight:
				return Alvovia.CxCommon.Control.View.EmScaleMode.FitToHeight;
			case ConScaleMode.FitToWhole:
				return Alvovia.CxCommon.Control.View.EmScaleMode.FitToWhole;
			case ConScaleMode.Value:
				return Alvovia.CxCommon.Control.View.EmScaleMode.Value;
			}
			CnView.ThrowError("Alvovia.CnView.Error.InvalIdViewScaleMode");
			return Alvovia.CxCommon.Control.View.EmScaleMode.FitToHeight;
		}

		/// <summary>
		/// One-way only. Four library statuses map by name, and anything else reads back as
		/// StatusError, so UserAbort never comes out of this method.
		/// </summary>
		internal static ConPrintingStatus PrintingStatusToEnum(Alvovia.CxCommon.Control.View.EmPrintingStatus prnStatus) {
			switch(prnStatus) {
			case Alvovia.CxCommon.Control.View.EmPrintingStatus.NoError:
				return ConPrintingStatus.NoError;
			case Alvovia.CxCommon.Control.View.EmPrintingStatus.StatusError:
				return ConPrintingStatus.StatusError;
			case Alvovia.CxCommon.Control.View.EmPrintingStatus.OutOfDisk:
				return ConPrintingStatus.OutOfDisk;
			case Alvovia.CxCommon.Control.View.EmPrintingStatus.OutOfMemory:
				return ConPrintingStatus.OutOfMemory;
			}
			return ConPrintingStatus.StatusError;
		}

		/// <summary>
		/// SinglePage and TwoUp map by name even though ConPageDisplay numbers them 0 and 2; other
		/// library values read back as SinglePage.
		/// </summary>
		internal static ConPageDisplay PageDisplayToEnum(Alvovia.CxCommon.Control.View.EmPageDisplay pageDisplay) {
			switch(pageDisplay) {
			case Alvovia.CxCommon.Control.View.EmPageDisplay.SinglePage:
				return ConPageDisplay.SinglePage;
			case Alvovia.CxCommon.Control.View.EmPageDisplay.TwoUp:
				return ConPageDisplay.TwoUp;
			}
			return ConPageDisplay.SinglePage;
		}
		/// <summary>
		/// Strict: (ConPageDisplay)1, the gap between the two members, is not a named member and
		/// goes to ThrowError with InvalIdPageDisplay.
		/// </summary>
		internal static Alvovia.CxCommon.Control.View.EmPageDisplay EnumToPageDisplay(ConPageDisplay pageDisplay) {
			switch(pageDisplay) {
			case ConPageDisplay.SinglePage:
				return Alvovia.CxCommon.Control.View.EmPageDisplay.SinglePage;
			case ConPageDisplay.TwoUp:
				return Alvovia.CxCommon.Control.View.EmPageDisplay.TwoUp;
			}
			CnView.ThrowError("Alvovia.CnView.Error.InvalIdPageDisplay");
			return Alvovia.CxCommon.Control.View.EmPageDisplay.SinglePage;
		}
	}
}
