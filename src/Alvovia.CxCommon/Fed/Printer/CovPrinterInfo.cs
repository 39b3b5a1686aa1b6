/*
 * Converts between the application's own printing enums and the System.Drawing.Printing types for
 * colour, orientation, quality, duplex, collation and paper size, and finds paper sources and
 * sizes on a PrinterSettings. Most conversions come in mirrored pairs, each with a fallback for
 * values it does not list. Paper-size lookups go through the UnitConv instance held by each
 * object. The lookup by PaperKind first tries the printer's own list. Failing that, it takes
 * dimensions from a built-in table, turns them into tenths of a millimetre and hands them to the
 * dimension overload, which converts them to hundredths of an inch for a second, size-based
 * search.
 */
using System.Drawing.Printing;
using Alvovia.CxCommon.Util;

namespace Alvovia.CxCommon.Fed.Printer
{
	/// <summary>
	/// 프린터 정보와 변환(co <-> visual)
	/// </summary>
	public class CovPrinterInfo
	{
		/// <summary>
		/// Exposes the converter that both paper-size lookups use, so replacing it changes how
		/// every later size lookup converts.
		/// </summary>
		public UnitConv UnitConvert 
		{
			get
			{
				return unitConvert; 
			}
			set
			{ 
				unitConvert = value; 
			}
		}
		/// <summary>
		/// Each CovPrinterInfo starts with its own converter instance.
		/// </summary>
		UnitConv unitConvert = new UnitConv();

		public CovPrinterInfo()
		{
		}

		/// <summary>
		/// A false flag gives MonoChrome and a true flag gives Color, matching the inverse in
		/// GetPageSettingsColor.
		/// </summary>
		public EmColorMode GetEmColor(bool color)
		{
			EmColorMode emColor = EmColorMode.Color;
			if (!color)
				emColor = EmColorMode.MonoChrome;

			return emColor;
		}

		/// <summary>
		/// Only MonoChrome gives false, so any other colour mode is treated as colour.
		/// </summary>
		public bool GetPageSettingsColor(EmColorMode emColor)
		{
			bool color = true;
			if (emColor == EmColorMode.MonoChrome)
				color = false;

			return color;
		}

		/// <summary>
		/// A true landscape flag gives Horizontal and false gives Vertical.
		/// </summary>
		public EmOrientation GetEmOrient(bool landscape)
		{
			EmOrientation orient = EmOrientation.Vertical;
			if (landscape)
				orient = EmOrientation.Horizontal;

			return orient;
		}

		/// <summary>
		/// Only Horizontal counts as landscape; Vertical and any other orientation value give
		/// portrait.
		/// </summary>
		public bool GetLandscape(EmOrientation orient)
		{
			bool landscape = false;
			if (orient == EmOrientation.Horizontal)
				landscape = true;

			return landscape;
		}

		/// <summary>
		/// Low, High and Draft map one to one; Medium, Custom and any other kind all fall back to
		/// Medium. A custom resolution therefore does not survive a round trip through
		/// GetPrinterResolutionKind.
		/// </summary>
		public EmPrintQuality GetEmPrintQuality(PrinterResolutionKind kind)
		{
			EmPrintQuality quality = EmPrintQuality.Medium;

			switch (kind)
			{
				case PrinterResolutionKind.Low:
					quality = EmPrintQuality.Low;
					break;
				case PrinterResolutionKind.High:
					quality = EmPrintQuality.High;
					break;
				case PrinterResolutionKind.Draft:
					quality = EmPrintQuality.Draft;
					break;
			}

			return quality;
		}

		/// <summary>
		/// The inverse of GetEmPrintQuality: Low, High and Draft map directly, and any other
		/// quality becomes PrinterResolutionKind.Medium.
		/// </summary>
		public PrinterResolutionKind GetPrinterResolutionKind(EmPrintQuality quality)
		{
			PrinterResolutionKind kind = PrinterResolutionKind.Medium;

			switch (quality)
			{
				case EmPrintQuality.Low:
					kind = PrinterResolutionKind.Low;
					break;
				case EmPrintQuality.High:
					kind = PrinterResolutionKind.High;
					break;
				case EmPrintQuality.Draft:
					kind = PrinterResolutionKind.Draft;
					break;
			}
			
			return kind;
		}

		/// <summary>
		/// Horizontal and Vertical map across, while Duplex.Default, Simplex and anything else
		/// become Simplex.
		/// </summary>
		public EmDuplex GetEmDuplex(Duplex duplex)
		{
			EmDuplex emDuplex = EmDuplex.Simplex;

			switch (duplex)
			{
				case Duplex.Horizontal:
					emDuplex = EmDuplex.Horizonal;
					break;
				case Duplex.Vertical:
					emDuplex = EmDuplex.Vertical;
					break;
			}

			return emDuplex;
		}

		/// <summary>
		/// The inverse of GetEmDuplex; any value other than the two two-sided modes gives
		/// Duplex.Simplex.
		/// </summary>
		public Duplex GetDuplex(EmDuplex emDuplex)
		{
			Duplex duplex = Duplex.Simplex;

			switch (emDuplex)
			{
				case EmDuplex.Horizonal:
					duplex = Duplex.Horizontal;
					break;
				case EmDuplex.Vertical:
					duplex = Duplex.Vertical;
					break;
			}

			return duplex;
		}

		/// <summary>
		/// The collate flag becomes EmCollate.True or EmCollate.False.
		/// </summary>
		public EmCollate GetEmCollate(bool collate)
		{
			EmCollate emCollate = EmCollate.False;
			if (collate)
				emCollate = EmCollate.True;

			return emCollate;
		}

		/// <summary>
		/// Only EmCollate.True gives true, so any other value means uncollated.
		/// </summary>
		public bool GetPageSettingCollate (EmCollate emCollate)
		{
			bool collate = false;
			if (emCollate == EmCollate.True)
				collate = true;

			return collate;
		}

		/// <summary>
		/// Sets the resolution a document is printed at. Off Windows (Mono) the printer's Graphics
		/// places text in points whatever its resolution, while lines follow its pixels, so it
		/// prints at 72 dpi, where a pixel is a point.
		/// </summary>
		public void SetDrawResolution(PageSettings pageSettings)
		{
			// On Win32NT the page settings are left untouched, and the printer keeps whatever
			// resolution it already has.
			if (System.Environment.OSVersion.Platform != System.PlatformID.Win32NT)
			{
				// A fresh Custom resolution of 72 by 72 replaces the page's current resolution
				// instead of editing it.
				PrinterResolution resolution = new PrinterResolution();
				resolution.Kind = PrinterResolutionKind.Custom;
				resolution.X = 72;
				resolution.Y = 72;
				pageSettings.PrinterResolution = resolution;
			}
		}

		/// <summary>
		/// Returns the first paper source whose RawKind equals the given number, or null when the
		/// printer lists none; callers must handle null.
		/// </summary>
		public PaperSource GetPaperSource(int defaultSource, PrinterSettings printer)
		{
			foreach (PaperSource source in printer.PaperSources)
			{
				if (source.RawKind == defaultSource)
				{
					return source;
				}
			}

			return null;
		}

		/// <summary>
		/// Matches the bin name with a plain string equality, which is exact and case-sensitive,
		/// and returns the first hit or null.
		/// </summary>
		public PaperSource GetPaperSource(string binName, PrinterSettings printer)
		{
			foreach (PaperSource source in printer.PaperSources)
			{
				if (source.SourceName == binName)
				{
					return source;
				}
			}

			return null;
		}

		/// <summary>
		/// Every listed PaperKind maps to its own EmPaperSize. Custom and any unlisted kind become
		/// User. Because the default branch always assigns, the initial A4 never reaches the
		/// return.
		/// </summary>
		public EmPaperSize GetEmPaperSize(PaperKind kind)
		{
			EmPaperSize paperSize = EmPaperSize.A4;

			switch (kind)
			{
				case PaperKind.Letter:
					paperSize = EmPaperSize.Letter;
					break;
				case PaperKind.LetterSmall:
					paperSize = EmPaperSize.LetterSmall;
					break;
				case PaperKind.Tabloid:
					paperSize = EmPaperSize.Tabloid;
					break;
				case PaperKind.Ledger:
					paperSize = EmPaperSize.Ledger;
					break;
				case PaperKind.Legal:
					paperSize = EmPaperSize.Legal;
					break;
				case PaperKind.Statement:
					paperSize = EmPaperSize.Statement;
					break;
				case PaperKind.Executive:
					paperSize = EmPaperSize.Executive;
					break;
				case PaperKind.A3:
					paperSize = EmPaperSize.A3;
					break;
				case PaperKind.A4:
					paperSize = EmPaperSize.A4;
					break;
				case PaperKind.A4Small:
					paperSize = EmPaperSize.A4Small;
					break;
				case PaperKind.A5:
					paperSize = EmPaperSize.A5;
					break;
				case PaperKind.B4:
					paperSize = EmPaperSize.B4;
					break;
				case PaperKind.B5:
					paperSize = EmPaperSize.B5;
					break;
				case PaperKind.Folio:
					paperSize = EmPaperSize.Folio;
					break;
				case PaperKind.Quarto:
					paperSize = EmPaperSize.Quarto;
					break;
				case PaperKind.Standard10x14:
					paperSize = EmPaperSize.Sheet10X14;
					break;
				case PaperKind.Standard11x17:
					paperSize = EmPaperSize.Sheet11X17;
					break;
				case PaperKind.Note:
					paperSize = EmPaperSize.Note;
					break;
				case PaperKind.Number9Envelope:
					paperSize = EmPaperSize.Env9;
					break;
				case PaperKind.Number10Envelope:
					paperSize = EmPaperSize.Env10;
					break;
				case PaperKind.Number11Envelope:
					paperSize = EmPaperSize.Env11;
					break;
				case PaperKind.Number12Envelope:
					paperSize = EmPaperSize.Env12;
					break;
				case PaperKind.Number14Envelope:
					paperSize = EmPaperSize.Env14;
					break;
				case PaperKind.CSheet:
					paperSize = EmPaperSize.CSheet;
					break;
				case PaperKind.DSheet:
					paperSize = EmPaperSize.DSheet;
					break;
				case PaperKind.ESheet:
					paperSize = EmPaperSize.ESheet;
					break;
				case PaperKind.DLEnvelope:
					paperSize = EmPaperSize.EnvDL;
					break;
				case PaperKind.C5Envelope:
					paperSize = EmPaperSize.EnvC5;
					break;
				case PaperKind.C3Envelope:
					paperSize = EmPaperSize.EnvC3;
					break;
				case PaperKind.C4Envelope:
					paperSize = EmPaperSize.EnvC4;
					break;
				case PaperKind.C6Envelope:
					paperSize = EmPaperSize.EnvC6;
					break;
				case PaperKind.C65Envelope:
					paperSize = EmPaperSize.EnvC65;
					break;
				case PaperKind.B4Envelope:
					paperSize = EmPaperSize.EnvB4;
					break;
				case PaperKind.B5Envelope:
					paperSize = EmPaperSize.EnvB5;
					break;
				case PaperKind.B6Envelope:
					paperSize = EmPaperSize.EnvB6;
					break;
				case PaperKind.ItalyEnvelope:
					paperSize = EmPaperSize.EnvItaly;
					break;
				case PaperKind.MonarchEnvelope:
					paperSize = EmPaperSize.EnvMonarch;
					break;
				case PaperKind.PersonalEnvelope:
					paperSize = EmPaperSize.EnvPersonal;
					break;
				case PaperKind.USStandardFanfold:
					paperSize = EmPaperSize.FanfoldUS;
					break;
				case PaperKind.GermanStandardFanfold:
					paperSize = EmPaperSize.FanfoldStdGerman;
					break;
				case PaperKind.GermanLegalFanfold:
					paperSize = EmPaperSize.FanfoldLglGerman;
					break;
				case PaperKind.JapanesePostcard:
					paperSize = EmPaperSize.PostCard;
					break;
				case PaperKind.Custom:
				default:
					paperSize = EmPaperSize.User;
					break;
			}

			return paperSize;
		}

		/// <summary>
		/// The inverse of GetEmPaperSize, with User mapped to PaperKind.Custom.
		/// </summary>
		public PaperKind GetPaperKind(EmPaperSize paperSize)
		{
			PaperKind kind = PaperKind.A4;

			switch (paperSize)
			{
				case EmPaperSize.Letter:
					kind = PaperKind.Letter;
					break;
				case EmPaperSize.LetterSmall:
					kind = PaperKind.LetterSmall;
					break;
				case EmPaperSize.Tabloid:
					kind = PaperKind.Tabloid;
					break;
				case EmPaperSize.Ledger:
					kind = PaperKind.Ledger;
					break;
				case EmPaperSize.Legal:
					kind = PaperKind.Legal;
					break;
				case EmPaperSize.Statement:
					kind = PaperKind.Statement;
					break;
				case EmPaperSize.Executive:
					kind = PaperKind.Executive;
					break;
				case EmPaperSize.A3:
					kind = PaperKind.A3;
					break;
				case EmPaperSize.A4:
					kind = PaperKind.A4;
					break;
				case EmPaperSize.A4Small:
					kind = PaperKind.A4Small;
					break;
				case EmPaperSize.A5:
					kind = PaperKind.A5;
					break;
				case EmPaperSize.B4:
					kind = PaperKind.B4;
					break;
				case EmPaperSize.B5:
					kind = PaperKind.B5;
					break;
				case EmPaperSize.Folio:
					kind = PaperKind.Folio;
					break;
				case EmPaperSize.Quarto:
					kind = PaperKind.Quarto;
					break;
				case EmPaperSize.Sheet10X14:
					kind = PaperKind.Standard10x14;
					break;
				case EmPaperSize.Sheet11X17:
					kind = PaperKind.Standard11x17;
					break;
				case EmPaperSize.Note:
					kind = PaperKind.Note;
					break;
				case EmPaperSize.Env9:
					kind = PaperKind.Number9Envelope;
					break;
				case EmPaperSize.Env10:
					kind = PaperKind.Number10Envelope;
					break;
				case EmPaperSize.Env11:
					kind = PaperKind.Number11Envelope;
					break;
				case EmPaperSize.Env12:
					kind = PaperKind.Number12Envelope;
					break;
				case EmPaperSize.Env14:
					kind = PaperKind.Number14Envelope;
					break;
				case EmPaperSize.CSheet:
					kind = PaperKind.CSheet;
					break;
				case EmPaperSize.DSheet:
					kind = PaperKind.DSheet;
					break;
				case EmPaperSize.ESheet:
					kind = PaperKind.ESheet;
					break;
				case EmPaperSize.EnvDL:
					kind = PaperKind.DLEnvelope;
					break;
				case EmPaperSize.EnvC5:
					kind = PaperKind.C5Envelope;
					break;
				case EmPaperSize.EnvC3:
					kind = PaperKind.C3Envelope;
					break;
				case EmPaperSize.EnvC4:
					kind = PaperKind.C4Envelope;
					break;
				case EmPaperSize.EnvC6:
					kind = PaperKind.C6Envelope;
					break;
				case EmPaperSize.EnvC65:
					kind = PaperKind.C65Envelope;
					break;
				case EmPaperSize.EnvB4:
					kind = PaperKind.B4Envelope;
					break;
				case EmPaperSize.EnvB5:
					kind = PaperKind.B5Envelope;
					break;
				case EmPaperSize.EnvB6:
					kind = PaperKind.B6Envelope;
					break;
				case EmPaperSize.EnvItaly:
					kind = PaperKind.ItalyEnvelope;
					break;
				case EmPaperSize.EnvMonarch:
					kind = PaperKind.MonarchEnvelope;
					break;
				case EmPaperSize.EnvPersonal:
					kind = PaperKind.PersonalEnvelope;
					break;
				case EmPaperSize.FanfoldUS:
					kind = PaperKind.USStandardFanfold;
					break;
				case EmPaperSize.FanfoldStdGerman:
					kind = PaperKind.GermanStandardFanfold;
					break;
				case EmPaperSize.FanfoldLglGerman:
					kind = PaperKind.GermanLegalFanfold;
					break;
				case EmPaperSize.PostCard:
					kind = PaperKind.JapanesePostcard;
					break;
				case EmPaperSize.User:
					kind = PaperKind.Custom;
					break;
				default:
					// Any EmPaperSize not listed above is reported through ThrowError with this
					// key; if ThrowKey returns, the method returns the A4 set at the start.
					ThrowError error = new ThrowError();
					error.ThrowKey("Alvovia.CxCommon.InvalIdProperty");
					break;
			}

			return kind;
		}

		public PaperSize GetPaperSize(long paperWidth, long paperHeight, PrinterSettings printerSettings)
		{				
			// A size that is not on the printer's list is created with the name "Custom".
			return GetPaperSize(paperWidth, paperHeight, printerSettings, "Custom");
		}

		/// <summary>
		/// Width and height come in tenths of a millimetre and are matched against the printer's
		/// list in hundredths of an inch.
		/// </summary>
		public PaperSize GetPaperSize(long paperWidth, long paperHeight, PrinterSettings printerSettings, string paperName)
		{
			int width = (int) UnitConvert.GetUnitToUnit(EmUnit.Inch100, paperWidth, EmUnit.Mm10, true);
			int height = (int) UnitConvert.GetUnitToUnit(EmUnit.Inch100, paperHeight, EmUnit.Mm10, true);

			// With no printer settings the search is skipped, and a new PaperSize is always built.
			if (printerSettings != null)
			{
				foreach (PaperSize size in printerSettings.PaperSizes)
				{
					// Both dimensions must be equal as integers after conversion, so a printer
					// entry with width and height swapped does not match. The first entry that
					// matches wins.
					if (size.Width == width && size.Height == height)
					{
						return size;
					}
				}
			}

			// The new PaperSize takes the caller's name and the converted hundredths-of-an-inch
			// size; for example, 2100 by 2970 tenths of a millimetre is about 827 by 1169.
			return new PaperSize(paperName, width, height);
		}

		public PaperSize GetPaperSize(PaperKind kind, PrinterSettings printerSettings)
		{
			// Tries the printer's own entry for this kind first, so no unit conversion is needed
			// when the printer knows the kind.
			if (printerSettings != null)
			{
				foreach (PaperSize size in printerSettings.PaperSizes)
				{
					if (size.Kind == kind)
						return size;
				}
			}

			// Each row holds an EmPaperSize value, a width, a height and the unit those two
			// numbers are in. Rows for metric papers use whole millimetres, the rest use the Base
			// unit. The last row, marked User, has a zero size.
			long[][] sizeInfo = new long[][] 
			{
				new long[]{(int) EmPaperSize.Letter, 8500L, 11000L, (int) EmUnit.Base},
				new long[]{(int) EmPaperSize.LetterSmall, 8500L, 11000L, (int) EmUnit.Base},
				new long[]{(int) EmPaperSize.Tabloid, 11000L, 17000L, (int) EmUnit.Base},
				new long[]{(int) EmPaperSize.Ledger, 17000L, 11000L, (int) EmUnit.Base},
				new long[]{(int) EmPaperSize.Legal, 8500L, 14000L, (int) EmUnit.Base},			
				new long[]{(int) EmPaperSize.Statement, 5500L, 8500L, (int) EmUnit.Base},			
				new long[]{(int) EmPaperSize.Executive, 7250L, 10500L, (int) EmUnit.Base},			
				new long[]{(int) EmPaperSize.A3, 297L, 420L, (int) EmUnit.Mm},			
				new long[]{(int) EmPaperSize.A4, 210L, 297L, (int) EmUnit.Mm},			
				new long[]{(int) EmPaperSize.A4Small, 210L, 297L, (int) EmUnit.Mm},			
				new long[]{(int) EmPaperSize.A5, 148L, 210L, (int) EmUnit.Mm},			
				new long[]{(int) EmPaperSize.B4, 257L, 364L, (int) EmUnit.Mm},			
				new long[]{(int) EmPaperSize.B5, 182L, 257L, (int) EmUnit.Mm},	
				new long[]{(int) EmPaperSize.Folio, 8500L, 13000L, (int) EmUnit.Base},			
				new long[]{(int) EmPaperSize.Quarto, 215L, 275L, (int) EmUnit.Mm},	
				new long[]{(int) EmPaperSize.Sheet10X14, 10000L, 14000L, (int) EmUnit.Base},			
				new long[]{(int) EmPaperSize.Sheet11X17, 11000L, 17000L, (int) EmUnit.Base},	
				new long[]{(int) EmPaperSize.Note, 8500L, 11000L, (int) EmUnit.Base},	
				new long[]{(int) EmPaperSize.Env9, 3875L, 8875L, (int) EmUnit.Base},			
				new long[]{(int) EmPaperSize.Env10, 4125L, 9500L, (int) EmUnit.Base},			
				new long[]{(int) EmPaperSize.Env11, 4500L, 10375L, (int) EmUnit.Base},			
				new long[]{(int) EmPaperSize.Env12, 4750L, 11000L, (int) EmUnit.Base},			
				new long[]{(int) EmPaperSize.Env14, 5000L, 11500L, (int) EmUnit.Base},			
				new long[]{(int) EmPaperSize.CSheet, 17000L, 22000L, (int) EmUnit.Base},			
				new long[]{(int) EmPaperSize.DSheet, 22000L, 32000L, (int) EmUnit.Base},			
				new long[]{(int) EmPaperSize.ESheet, 34000L, 44000L, (int) EmUnit.Base},			
				new long[]{(int) EmPaperSize.EnvDL, 110L, 220L, (int) EmUnit.Mm},			
				new long[]{(int) EmPaperSize.EnvC5, 162L, 229L, (int) EmUnit.Mm},			
				new long[]{(int) EmPaperSize.EnvC3, 324L, 458L, (int) EmUnit.Mm},			
				new long[]{(int) EmPaperSize.EnvC4, 229L, 324L, (int) EmUnit.Mm},			
				new long[]{(int) EmPaperSize.EnvC6, 114L, 162L, (int) EmUnit.Mm},			
				new long[]{(int) EmPaperSize.EnvC65, 114L, 229L, (int) EmUnit.Mm},			
				new long[]{(int) EmPaperSize.EnvB4, 250L, 353L, (int) EmUnit.Mm},			
				new long[]{(int) EmPaperSize.EnvB5, 176L, 250L, (int) EmUnit.Mm},			
				new long[]{(int) EmPaperSize.EnvB6, 176L, 125L, (int) EmUnit.Mm},			
				new long[]{(int) EmPaperSize.EnvItaly, 110L, 230L, (int) EmUnit.Mm},			
				new long[]{(int) EmPaperSize.EnvMonarch, 3875L, 7500L, (int) EmUnit.Base},			
				new long[]{(int) EmPaperSize.EnvPersonal, 3625L, 6500L, (int) EmUnit.Base},			
				new long[]{(int) EmPaperSize.FanfoldUS, 14875L, 11000L, (int) EmUnit.Base},			
				new long[]{(int) EmPaperSize.FanfoldStdGerman, 8500L, 12000L, (int) EmUnit.Base},			
				new long[]{(int) EmPaperSize.FanfoldLglGerman, 8500L, 13000L, (int) EmUnit.Base},			
				new long[]{(int) EmPaperSize.PostCard, 100L, 148L, (int) EmUnit.Mm},		
				
				new long[]{256L, 0L, 0L, (int) EmUnit.Mm10},				// User
			};

			// The index starts at the last row, so any paper size without its own row falls back
			// to the zero-sized User entry.
			int i, index = sizeInfo.Length - 1;
			// The PaperKind is first turned into the application enum because the table is keyed
			// by EmPaperSize values.
			EmPaperSize emSize = GetEmPaperSize(kind);

			for (i = 0; i < sizeInfo.Length; i++)
			{
				// The first column is compared with the enum's integer value, and the first
				// matching row is used.
				if (sizeInfo[i][0] == (int) emSize)
				{
					index = i;
					break;
				}
			}

			// Converts the row's width into tenths of a millimetre; for example A4's 210 by 297 mm
			// becomes 2100 by 2970, and Letter's 8500 thousandths of an inch becomes 2159.
			int width = (int) this.unitConvert.GetUnitToUnit(EmUnit.Mm10, sizeInfo[index][1],
				(EmUnit) sizeInfo[index][3], true);

			// The height goes through the same conversion as the width, using the unit stored in
			// the row's fourth column.
			int height = (int) this.unitConvert.GetUnitToUnit(EmUnit.Mm10, sizeInfo[index][2],
				(EmUnit) sizeInfo[index][3], true);

			// The dimension overload converts the tenths of a millimetre to hundredths of an inch
			// and searches the printer's list again, this time by size. It can therefore return a
			// printer entry of the same size under another kind. Otherwise it builds a new size
			// named after the kind's enum name, such as "A4".
			return GetPaperSize(width, height, printerSettings, kind.ToString());
		}
	}
}
