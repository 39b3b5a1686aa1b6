/*
 * Turns a font name and style into a PDF font object and writes text in it as Tj operators. The
 * constructor picks a CMap and chooses a form: a listed Type0 CID font, a listed TrueType simple
 * font, or an unlisted CID font. CreateFontGlyph switches to an embedded subset. WriteText must
 * come before Write, because it fills glyphIndex and usedChars, which decide the CIDs and the
 * measured /W widths. Write emits the font dictionary and references a separate FontDescriptor
 * object, encrypting its strings when the document is encrypted.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Text;
using Alvovia.CxCommon.PdfFile.Lib.Font;
using Alvovia.CxCommon.PdfFile.Lib.Ttf;
using SysFont = System.Drawing.Font;

namespace Alvovia.CxCommon.PdfFile.Lib
{
	/// <summary>
	///		PDFフォントクラス
	/// </summary>
	/// <remarks>
	/// FontDescriptor.xml に Type0 として載っているフォントはその寸法で、載っていないフォントは CMap の文字集合で、
	/// 埋め込まない CID フォント (CIDFontType2) にし、文字は CMap (既定は UniJIS-UCS2-H、縦書きは -V) の
	/// UCS-2 コードで書きます。TrueType として載っているフォントは WinAnsi の単純フォントにします。
	/// 埋め込みフォント (CreateFontGlyph) は、使ったグリフだけのサブセットを Identity エンコーディングで埋め込みます。
	/// 名前が '@' で始まるフォントは縦書きです。
	/// </remarks>
	internal class PdfFont : PdfObject
	{
		/// <summary>FontDescriptor の Flags: 固定ピッチ</summary>
		private const int FLAG_FIXED_PITCH = 1;
		/// <summary>FontDescriptor の Flags: イタリック</summary>
		private const int FLAG_ITALIC = 64;
		/// <summary>FontDescriptor の Flags: 太字</summary>
		private const int FLAG_FORCE_BOLD = 262144;

		/// <summary>
		/// Both tables are indexed by style &amp; 3: bit 0 selects bold and bit 1 selects italic,
		/// and higher bits are ignored here.
		/// </summary>
		private static readonly string[] STYLE_NAMES = { "Plain", "Bold", "Italic", "BoldItalic" };
		private static readonly string[] STYLE_SUFFIXES = { "", ",Bold", ",Italic", ",BoldItalic" };

		private string fontName;
		private string normalName;
		private int style;
		private bool fixedPitch;
		private bool vertical;
		private int resNo;
		private string baseFontname;

		private EmFontType fontType = EmFontType.Type0;
		private bool listed;						// FontDescriptor.xml に載っている
		private FontReader fontReader = new FontReader();
		private CMap cmap;

		private FontGlyph fontGlyph;				// 埋め込みフォントのグリフ
		private string fontFilePath = "";
		private FontFile2 fontFile;
		private List<int> glyphIndex = new List<int>();	// 埋め込み: CID 順の元のグリフ番号
		private SortedDictionary<int, string> usedChars = new SortedDictionary<int, string>();	// CID と文字 (幅を求める)

		public PdfFont(PdfControl control, string fontName, int style, bool fixedPitch) : base(control)
		{
			this.fontName = fontName;
			this.style = style;
			this.fixedPitch = fixedPitch;
			vertical = fontName.StartsWith("@");
			normalName = vertical ? fontName.Substring(1) : fontName;
			// This must follow the vertical and normalName assignments, because CreateCMap reads
			// them, and it must precede the lookup, because IsDefaultFont gates the Type0 match.
			cmap = CreateCMap();

			string styleName = STYLE_NAMES[style & 3];
			// The descriptor's widths are Adobe-Japan1 CIDs, so they are used only with the default
			// Japanese CMap; a simple TrueType font cannot be written vertically.
			if (cmap.IsDefaultFont() && fontReader.FindFont(EmFontType.Type0, normalName, styleName))
			{
				listed = true;
			}
			else if (!vertical && fontReader.FindFont(EmFontType.TrueType, normalName, styleName))
			{
				fontType = EmFontType.TrueType;
				listed = true;
			}
			// Example: normalName "Sans" with style 3 gives "Sans,BoldItalic".
			baseFontname = normalName + STYLE_SUFFIXES[style & 3];
		}

		/// <summary>
		/// CMap 取得 (CMapTable の指定、なければ日本語の既定)
		/// </summary>
		private CMap CreateCMap()
		{
			// The '@' name is tried before the plain name. If neither yields a name equal to one
			// of the maps, the Japanese default is used.
			string name = (control.CMapTable[fontName] ?? control.CMapTable[normalName]) as string;
			CMap[] maps = { new UniJIS_UCS2_H(), new UniJIS_UCS2_V(), new UniJIS2004_UTF16_H(), new UniGB_UCS2_H(),
				new UniGB_UCS2_V(), new UniGB_UTF16_V(), new UniCNS_UCS2_H(), new UniKS_UCS2_H(), new UniKS_UCS2_V(), new UniKS_UTF16_V() };
			foreach (CMap map in maps)
			{
				if (map.GetName() == name)
				{
					return map;
				}
			}
			// maps[1] is the vertical Japanese CMap and maps[0] the horizontal one.
			return vertical ? maps[1] : maps[0];
		}

		/// <summary>
		/// ベースフォント名 (埋め込み時はサブセットの接頭辞付き)
		/// </summary>
		public string BaseFontname
		{
			get { return baseFontname; }
			set { baseFontname = value; }
		}

		public void SetResNo(int resNo)
		{
			this.resNo = resNo;
		}

		/// <summary>
		/// リソース名 (F + 番号)
		/// </summary>
		public string GetResName()
		{
			return "F" + resNo;
		}

		/// <summary>
		/// フォント名 (縦書きの '@' 付き)
		/// </summary>
		public string GetFontName()
		{
			return fontName;
		}

		/// <summary>
		/// フォント名 ('@' なし)
		/// </summary>
		public string GetNormalFontName()
		{
			return normalName;
		}

		public int GetFontStyle()
		{
			return style;
		}

		public bool IsVertical()
		{
			return vertical;
		}

		/// <summary>
		/// フォントを埋め込む (fontFile が空ならシステムのフォントファイル)
		/// </summary>
		public void CreateFontGlyph(string fontName, string fontFile)
		{
			fontGlyph = new FontGlyph(this, fontFile == null ? "" : fontFile);
			fontFilePath = fontGlyph.FontFilePath;
			this.fontFile = new FontFile2(control, this, fontFilePath);
			glyphIndex.Clear();
			// The subset list restarts here, so CIDs for glyphs written afterwards are numbered
			// from 1.
			glyphIndex.Add(0);		// CID 0 は .notdef
		}

		public string GetFontFilePath()
		{
			return fontFilePath;
		}

		/// <summary>
		/// 使ったグリフの元のグリフ番号 (CID 順、サブセットのグリフ順)
		/// </summary>
		public int[] GetGlyphIndex()
		{
			return glyphIndex.ToArray();
		}

		/// <summary>
		/// 文字列を表示命令 (Tj) として書く
		/// </summary>
		internal void WriteText(PdfWriter writer, string text)
		{
			if (fontGlyph != null)
			{
				StringBuilder sb = new StringBuilder("<");
				for (int i = 0; i < text.Length; i++)
				{
					// A high surrogate in the last position has no partner and is looked up alone.
					bool pair = char.IsHighSurrogate(text[i]) && i + 1 < text.Length;
					string ch = text.Substring(i, pair ? 2 : 1);
					int glyph = pair ? fontGlyph.CharToGlyphIndex(ch) : fontGlyph.CharToGlyphIndex(text[i]);
					// A CID is the glyph's position in glyphIndex, given in order of first use.
					// Example: "ABA" gives 1, 2, 1. A character with no glyph looks up 0 and so
					// reuses CID 0, which is never added to usedChars.
					int cid = glyphIndex.IndexOf(glyph);
					if (cid < 0)
					{
						cid = glyphIndex.Count;
						glyphIndex.Add(glyph);
						usedChars[cid] = ch;
					}
					// Four hex digits per CID give two-byte codes, which the Identity encodings in
					// Write expect.
					sb.Append(cid.ToString("x4"));
					i += pair ? 1 : 0;
				}
				writer.Write(sb.Append("> Tj").ToString());
			}
			else if (fontType == EmFontType.TrueType)
			{
				// WinAnsi literal string; characters beyond Latin-1 become '?'.
				StringBuilder sb = new StringBuilder("(");
				foreach (char c in text)
				{
					int code = (c > 0xff) ? '?' : c;
					if (code == '(' || code == ')' || code == '\\')
					{
						sb.Append('\\').Append((char)code);
					}
					else if (code < 0x20 || code > 0x7e)
					{
						// Control characters and codes 0x7f–0xff are written as three-digit octal
						// escapes. Example: 0xe9 becomes \351.
						sb.Append('\\').Append(Convert.ToString(code, 8).PadLeft(3, '0'));
					}
					else
					{
						sb.Append((char)code);
					}
				}
				writer.Write(sb.Append(") Tj").ToString());
			}
			else
			{
				// Listed fonts take their widths from the descriptor, so only unlisted fonts
				// record characters for MeasureWidths.
				if (!listed)
				{
					foreach (char c in text)
					{
						// Only the width record sees U+00A5. The text itself goes to
						// writer.WriteText unchanged.
						char code = (control.YenConvert && c == '\\') ? '\u00a5' : c;
						// Entries are keyed by CID, so a repeated character just rewrites the same
						// entry.
						usedChars[(int)cmap.GetCID(code)] = code.ToString();
					}
				}
				writer.WriteText(text);
				writer.Write(" Tj");
			}
			writer.WriteEOL();
		}

		public override EmPdfError Write()
		{
			// The descriptor is a separate object so that the font dictionary can point to it by
			// object number.
			SimpleObject descriptor = new SimpleObject(control);
			descriptor.Body = GetDescriptor();
			string name = ToName(baseFontname);

			WriteStart();
			// The simple WinAnsi form applies only to a listed TrueType font that is not embedded.
			// Every other case becomes a Type0 font.
			if (fontType == EmFontType.TrueType && fontGlyph == null)
			{
				writer.Write("<< /Type /Font /Subtype /TrueType /BaseFont /" + name + " /FirstChar " + fontReader.FirstChar
					+ " /LastChar " + fontReader.LastChar + " /Widths " + fontReader.W + " /Encoding /WinAnsiEncoding /FontDescriptor "
					+ descriptor.GetObjectNo() + " 0 R >>");
				writer.WriteEOL();
				return WriteEnd();
			}

			// Descriptor metrics are trusted only for a listed font that is not embedded. Embedded
			// and unlisted fonts fall back to defaults and measured widths.
			bool useDescriptor = listed && fontGlyph == null;
			// An embedded font uses Identity-H or Identity-V to match the raw CIDs from WriteText.
			// Otherwise the CMap name is used, matching the UCS-2 text.
			string encoding = (fontGlyph == null) ? cmap.GetName() : (vertical ? "Identity-V" : "Identity-H");
			writer.Write("<< /Type /Font /Subtype /Type0 /BaseFont /" + name + " /Encoding /" + encoding);
			writer.WriteEOL();
			writer.Write("/DescendantFonts [<< /Type /Font /Subtype /" + (useDescriptor && fontReader.Subtype.Length > 0 ? fontReader.Subtype : "CIDFontType2")
				+ " /BaseFont /" + name + " /CIDSystemInfo << /Registry ");
			if (fontGlyph != null)
			{
				WriteString("Adobe");
				writer.Write(" /Ordering ");
				WriteString("Identity");
				writer.Write(" /Supplement 0");
			}
			else if (useDescriptor)
			{
				WriteString(fontReader.Registry);
				writer.Write(" /Ordering ");
				WriteString(fontReader.Ordering);
				writer.Write(" /Supplement " + fontReader.Supplement);
			}
			else
			{
				WriteString(cmap.GetRegistry());
				writer.Write(" /Ordering ");
				WriteString(cmap.GetOrdering());
				writer.Write(" /Supplement " + cmap.GetSupplement());
			}
			writer.Write(" >>");
			writer.WriteEOL();
			// Characters without a /W entry get the default width of 1000, unless the descriptor
			// gives another.
			writer.Write("/FontDescriptor " + descriptor.GetObjectNo() + " 0 R /DW " + (useDescriptor && fontReader.Dw.Length > 0 ? fontReader.Dw : "1000"));
			// If no characters were recorded, MeasureWidths returns an empty string and /W is left
			// out.
			string widths = useDescriptor ? fontReader.W : MeasureWidths();
			if (widths.Length > 0)
			{
				writer.Write(" /W " + widths);
			}
			if (fontGlyph != null)
			{
				// CID n is also glyph n of the subset, because glyphIndex lists the original
				// glyphs in CID order.
				writer.Write(" /CIDToGIDMap /Identity");
			}
			writer.Write(" >>]");
			writer.WriteEOL();
			writer.Write(">>");
			writer.WriteEOL();
			return WriteEnd();
		}

		/// <summary>
		/// フォントディスクリプタの辞書 (載っていないフォントは FontReader の既定値に固定ピッチ・太字・斜体を反映)
		/// </summary>
		private string GetDescriptor()
		{
			int flags = fontReader.Flags;
			if (!listed)
			{
				// Unlisted fonts start from FontReader's default flags and get fixed pitch, bold
				// and italic from this font's own settings.
				flags = fixedPitch ? (flags | FLAG_FIXED_PITCH) : (flags & ~FLAG_FIXED_PITCH);
				flags |= ((style & PdfDraw.PDF_FONT_STYLE_BOLD) != 0 ? FLAG_FORCE_BOLD : 0) | ((style & PdfDraw.PDF_FONT_STYLE_ITALIC) != 0 ? FLAG_ITALIC : 0);
			}
			StringBuilder sb = new StringBuilder("<< /Type /FontDescriptor /FontName /");
			// Descent is always written as a negative value, whatever sign FontReader gives.
			sb.Append(ToName(baseFontname)).Append(" /Flags ").Append(flags).Append(" /FontBBox ").Append(fontReader.FontBBox)
				.Append(" /ItalicAngle ").Append(fontReader.ItalicAngle).Append(" /Ascent ").Append(fontReader.Ascent)
				.Append(" /Descent ").Append(-Math.Abs(fontReader.Descent)).Append(" /CapHeight ").Append(fontReader.CapHeight)
				.Append(" /XHeight ").Append(fontReader.XHeight).Append(" /StemV ").Append(fontReader.StemV)
				.Append(" /StemH ").Append(fontReader.StemH).Append(" /Leading ").Append(fontReader.Leading)
				.Append(" /MissingWidth ").Append(fontReader.MissingWidth);
			// AvgWidth and MaxWidth are written only when a positive average is known.
			if (fontReader.AvgWidth > 0)
			{
				sb.Append(" /AvgWidth ").Append(fontReader.AvgWidth).Append(" /MaxWidth ").Append(fontReader.MaxWidth);
			}
			if (fontFile != null)
			{
				sb.Append(" /FontFile2 ").Append(fontFile.GetObjectNo()).Append(" 0 R");
			}
			return sb.Append(" >>").ToString();
		}

		/// <summary>
		/// 使った文字の幅 (1/1000 em) を、システムのフォントで測って /W 配列にする
		/// </summary>
		private string MeasureWidths()
		{
			if (usedChars.Count == 0)
			{
				return "";
			}
			StringBuilder sb = new StringBuilder("[");
			// The font is built at 1000 pixels, so the measured widths are already in thousandths
			// of an em. Example: a measured 500.4 is written as 500.
			using (Bitmap bitmap = new Bitmap(1, 1))
			using (Graphics g = Graphics.FromImage(bitmap))
			using (SysFont font = new SysFont(normalName, 1000f, (FontStyle)(style & 3), GraphicsUnit.Pixel))
			using (StringFormat format = new StringFormat(StringFormat.GenericTypographic))
			{
				format.FormatFlags |= StringFormatFlags.MeasureTrailingSpaces;
				foreach (KeyValuePair<int, string> entry in usedChars)
				{
					// CID 0 is skipped and keeps the default width.
					if (entry.Key == 0)
					{
						continue;
					}
					float width = g.MeasureString(entry.Value, font, PointF.Empty, format).Width;
					// Each CID gets its own entry, such as "3 [500] ", not a range.
					sb.Append(entry.Key).Append(" [").Append((int)Math.Round(width)).Append("] ");
				}
			}
			return sb.Append("]").ToString();
		}

		/// <summary>
		/// 文字列 (暗号化時はこのオブジェクトの鍵で暗号化)
		/// </summary>
		private void WriteString(string value)
		{
			writer.Write("(");
			if (control.Crypto)
			{
				byte[] key = null;
				int keyLength = 0;
				// Strings in this dictionary are encrypted with the key for this object's number
				// and generation 0, set up before writing and ended after.
				control.GetCryptoKey(ref key, ref keyLength, objectNo, 0);
				writer.BeginCrypto(key, keyLength, true);
				writer.Write(value);
				writer.EndCrypto();
			}
			else
			{
				writer.Write(value);
			}
			writer.Write(")");
		}

		/// <summary>
		/// PDF の名前 (UTF-8 で、通常の文字以外は #xx)
		/// </summary>
		private static string ToName(string value)
		{
			StringBuilder sb = new StringBuilder();
			foreach (byte b in Encoding.UTF8.GetBytes(value))
			{
				// A byte outside the printable ASCII range, or a delimiter, becomes #XX. Example:
				// a space becomes #20, and "é" (UTF-8 C3 A9) becomes #C3#A9.
				if (b < 0x21 || b > 0x7e || "()<>[]{}/%#".IndexOf((char)b) >= 0)
				{
					sb.Append('#').Append(b.ToString("X2"));
				}
				else
				{
					sb.Append((char)b);
				}
			}
			return sb.ToString();
		}
	}
}
