/*
 * Loads a whole TrueType font or collection into memory and answers big-endian lookups over it so
 * that a font can be subset. For a collection, readTTCHeader collects the font start offsets and
 * findTTF picks one font by name and style; for a single font, readOffsetTable is called directly.
 * readOffsetTable must run before any glyph, metrics, substitution or name query, because it
 * rebuilds the table directory and caches the glyph count, the metric count and the loca offsets
 * for the chosen font. getGlyph returns simple glyph bytes or a CompositeGlyph split into
 * components, GetHorizontalMetrics reads hmtx, and GetVerticalSubstitutions applies the font's
 * vertical single substitutions through the nested coverage classes.
 */
using System;
using System.Collections;
using System.IO;

namespace Alvovia.CxCommon.PdfFile.Lib.Ttf
{
	/// <summary>
	///		TrueTypeフォント読み込みクラス
	/// </summary>
	/// <remarks>
	/// TrueType (.ttf) とそのコレクション (.ttc) を読みます。値はすべてビッグエンディアンです。
	/// コレクションは readTTCHeader の後 findTTF で、単体のフォントは readOffsetTable で対象のフォントを決めます。
	/// </remarks>
	internal class TTFReader
	{
		/// <summary>
		/// Name IDs searched in the name table: family, subfamily (the style text compared in
		/// findTTF) and full name.
		/// </summary>
		private const int NAME_ID_FAMILY = 1;
		private const int NAME_ID_SUBFAMILY = 2;
		private const int NAME_ID_FULL_NAME = 4;

		/// <summary>
		/// The whole file; every Get* helper reads from it at absolute positions.
		/// </summary>
		private byte[] data;
		/// <summary>
		/// Start offset of each font in a collection; it stays empty for a single font, so findTTF
		/// then falls back to offset 0.
		/// </summary>
		private long[] ttcOffsets = new long[0];
		/// <summary>
		/// Start of the chosen font's offset table (0 for a plain .ttf); only the directory is read
		/// relative to it, since the table offsets it lists are absolute in the file.
		/// </summary>
		private long fontOffset;
		/// <summary>
		/// Tag to Table map for the chosen font, cleared and refilled by every readOffsetTable
		/// call.
		/// </summary>
		private Hashtable tables = new Hashtable();
		private bool longLocation;
		private int numGlyphs;
		private int numberOfHMetrics;
		/// <summary>
		/// numGlyphs + 1 byte offsets into glyf; glyph i spans loca[i] up to loca[i + 1].
		/// </summary>
		private long[] loca = new long[0];

		public TTFReader(string fontFile)
		{
			data = File.ReadAllBytes(fontFile);
		}

		/// <summary>
		/// コレクション (ttcf) のヘッダを読む (コレクションでなければ false)
		/// </summary>
		public bool readTTCHeader()
		{
			// At least the tag, the version and numFonts (12 bytes) are needed.
			if (data.Length < 12 || GetTag(0) != "ttcf")
			{
				return false;
			}
			// numFonts is at byte 8 and the offsets follow from byte 12, four bytes each; with two
			// fonts they are read at 12 and 16.
			ttcOffsets = new long[GetULong(8)];
			for (int i = 0; i < ttcOffsets.Length; i++)
			{
				ttcOffsets[i] = GetULong(12 + 4 * i);
			}
			return true;
		}

		/// <summary>
		/// コレクションからファミリー名 (またはフル名) が fontName のフォントを選ぶ
		/// </summary>
		/// <remarks>
		/// 同じ名前が複数あればサブファミリー名がスタイル (太字・斜体) に合うものを選びます。
		/// 見つからなければ先頭のフォントを選んで false を返します。
		/// </remarks>
		public bool findTTF(string fontName, int style)
		{
			// A leading "@" is dropped before names are compared.
			string name = fontName.StartsWith("@") ? fontName.Substring(1) : fontName;
			long found = -1;
			// Each candidate's directory must be read to see its names, so the shared state is
			// overwritten on every pass and set again after the loop.
			foreach (long offset in ttcOffsets)
			{
				fontOffset = offset;
				readOffsetTable();
				// Exact, case-sensitive match against any decodable family or full-name record.
				if (!HasName(NAME_ID_FAMILY, name) && !HasName(NAME_ID_FULL_NAME, name))
				{
					continue;
				}
				string subfamily = GetName(NAME_ID_SUBFAMILY) ?? "";
				// A style match needs the bold flag to agree with "Bold" in the subfamily and the
				// italic flag to agree with "Italic" or "Oblique"; with only bold requested, "Bold
				// Italic" does not match because the italic side disagrees.
				bool styleMatch = ((style & PdfDraw.PDF_FONT_STYLE_BOLD) != 0) == (subfamily.IndexOf("Bold", StringComparison.OrdinalIgnoreCase) >= 0)
					&& ((style & PdfDraw.PDF_FONT_STYLE_ITALIC) != 0) == (subfamily.IndexOf("Italic", StringComparison.OrdinalIgnoreCase) >= 0
						|| subfamily.IndexOf("Oblique", StringComparison.OrdinalIgnoreCase) >= 0);
				// The first name match is kept as a fallback; a style match replaces it and ends
				// the search.
				if (found < 0 || styleMatch)
				{
					found = offset;
				}
				if (styleMatch)
				{
					break;
				}
			}
			// Returns to the chosen font, else to the first font of the collection, else to offset
			// 0.
			fontOffset = (found >= 0) ? found : (ttcOffsets.Length > 0 ? ttcOffsets[0] : 0);
			readOffsetTable();
			return found >= 0;
		}

		/// <summary>
		/// 選んだフォントのテーブルディレクトリと、サブセットに要る head / maxp / hhea / loca を読む
		/// </summary>
		public void readOffsetTable()
		{
			tables.Clear();
			// numTables is at +4; after the 12-byte header come 16-byte records of tag, checksum,
			// offset and length.
			int numTables = GetUShort(fontOffset + 4);
			for (int i = 0; i < numTables; i++)
			{
				long entry = fontOffset + 12 + 16 * i;
				Table table = new Table();
				table.tag = GetTag(entry);
				table.checkSum = GetULong(entry + 4);
				table.offset = GetULong(entry + 8);
				table.length = GetULong(entry + 12);
				// A repeated tag replaces the earlier entry.
				tables[table.tag] = table;
			}
			Table head = readTable(Table.TAG_HEAD);
			Table maxp = readTable(Table.TAG_MAXP);
			Table hhea = readTable(Table.TAG_HHEA);
			Table locaTable = readTable(Table.TAG_LOCA);
			// indexToLocFormat sits at head+50; only 1 selects 32-bit loca entries, and any other
			// value or a missing head selects 16-bit ones.
			longLocation = head != null && GetShort(head.offset + 50) == 1;
			// numGlyphs is at maxp+4 and numberOfHMetrics at hhea+34.
			numGlyphs = (maxp != null) ? GetUShort(maxp.offset + 4) : 0;
			numberOfHMetrics = (hhea != null) ? GetUShort(hhea.offset + 34) : 0;
			// Without a loca table the array stays empty even when numGlyphs is above zero.
			loca = new long[(locaTable != null) ? numGlyphs + 1 : 0];
			for (int i = 0; i < loca.Length; i++)
			{
				// Short entries store half the offset, so they are doubled: a stored 0x0120
				// becomes 0x240.
				loca[i] = longLocation ? GetULong(locaTable.offset + 4 * i) : GetUShort(locaTable.offset + 2 * i) * 2L;
			}
		}

		/// <summary>
		/// テーブルの位置と長さ (なければ null)
		/// </summary>
		public Table readTable(string tag)
		{
			// The cast yields null when the tag is absent.
			return (Table)tables[tag];
		}

		/// <summary>
		/// グリフ (単純グリフはそのバイト列、複合グリフは CompositeGlyph)
		/// </summary>
		public object getGlyph(int glyphIndex)
		{
			// Any index outside the font falls back to glyph 0.
			if (glyphIndex < 0 || glyphIndex >= numGlyphs)
			{
				glyphIndex = 0;
			}
			long start = readTable(Table.TAG_GLYF).offset + loca[glyphIndex];
			// The span between neighbouring loca entries; zero (a glyph without an outline)
			// returns an empty array.
			int length = (int)(loca[glyphIndex + 1] - loca[glyphIndex]);
			if (length <= 0)
			{
				return new byte[0];
			}
			// numberOfContours: zero or more means a simple glyph, a negative value means a
			// composite.
			short contours = GetShort(start);
			if (contours >= 0)
			{
				// Kept at an even length so short-format loca offsets stay valid in the subset.
				byte[] glyph = new byte[length + (length & 1)];
				Array.Copy(data, start, glyph, 0, length);
				return glyph;
			}

			CompositeGlyph composite = new CompositeGlyph();
			composite.numberOfContours = contours;
			// The bounding box follows the 2-byte contour count, so components start at +10.
			composite.xMin = GetShort(start + 2);
			composite.yMin = GetShort(start + 4);
			composite.xMax = GetShort(start + 6);
			composite.yMax = GetShort(start + 8);
			long pos = start + 10;
			int flags;
			do
			{
				Fragment fragment = new Fragment();
				flags = GetUShort(pos);
				fragment.flags = flags;
				fragment.glyphIndex = GetUShort(pos + 2);
				pos += 4;
				// The arguments take four bytes as words or two as bytes, then at most one
				// transform adds 2, 4 or 8 bytes, checked in that order.
				int size = ((flags & CompositeGlyph.ARG_1_AND_2_ARE_WORDS) != 0) ? 4 : 2;
				if ((flags & CompositeGlyph.WE_HAVE_A_SCALE) != 0)
				{
					size += 2;
				}
				else if ((flags & CompositeGlyph.WE_HAVE_AN_X_AND_Y_SCALE) != 0)
				{
					size += 4;
				}
				else if ((flags & CompositeGlyph.WE_HAVE_A_TWO_BY_TWO) != 0)
				{
					size += 8;
				}
				// The instructions follow the last component and are kept with it.
				if ((flags & CompositeGlyph.MORE_COMPONENTS) == 0 && (flags & CompositeGlyph.WE_HAVE_INSTRUCTIONS) != 0)
				{
					// The instruction length is read just past this component's arguments and
					// transform; for word arguments, no transform and 10 instruction bytes, size
					// becomes 4 + 2 + 10 = 16.
					size += 2 + GetUShort(pos + size);
				}
				// Everything after flags and glyphIndex is kept raw, so TTFWriter.writeGlyph can
				// write it back unchanged after the two fields.
				fragment.data = new byte[size];
				Array.Copy(data, pos, fragment.data, 0, size);
				pos += size;
				composite.getFragments().Add(fragment);
			}
			while ((flags & CompositeGlyph.MORE_COMPONENTS) != 0);
			return composite;
		}

		/// <summary>
		/// グリフの送り幅と左サイドベアリング (hmtx)
		/// </summary>
		public HorizontalMetrics GetHorizontalMetrics(int glyphIndex)
		{
			// hmtx holds numberOfHMetrics pairs of (ushort advance, short bearing), followed by
			// bare shorts.
			long offset = readTable(Table.TAG_HMTX).offset;
			HorizontalMetrics metrics = new HorizontalMetrics();
			if (glyphIndex < numberOfHMetrics)
			{
				metrics.advanceWidth = GetUShort(offset + 4 * glyphIndex);
				metrics.leftSideBearing = GetShort(offset + 4 * glyphIndex + 2);
			}
			else
			{
				// Glyphs past numberOfHMetrics share the last advance width and list only their
				// side bearing.
				metrics.advanceWidth = GetUShort(offset + 4 * (numberOfHMetrics - 1));
				// With numberOfHMetrics 3 and glyph 5, the advance comes from offset+8 and the
				// bearing from offset+12+4.
				metrics.leftSideBearing = GetShort(offset + 4 * numberOfHMetrics + 2 * (glyphIndex - numberOfHMetrics));
			}
			return metrics;
		}

		/// <summary>
		/// loca が32ビット形式か (head の indexToLocFormat が 1)
		/// </summary>
		public bool IsLongLocationFormat()
		{
			return longLocation;
		}

		/// <summary>
		/// 縦書き用のグリフに置き換える (GSUB の vert / vrt2 フィーチャの単一置換)
		/// </summary>
		public int[] GetVerticalSubstitutions(int[] glyphs)
		{
			// The input array is left unchanged; a font without GSUB returns the copy as is.
			int[] result = (int[])glyphs.Clone();
			Table gsub = readTable(Table.TAG_GSUB);
			if (gsub == null)
			{
				return result;
			}
			// FeatureList and LookupList offsets are at +6 and +8 from the GSUB start; features
			// are taken from the full list without going through scripts or languages.
			long featureList = gsub.offset + GetUShort(gsub.offset + 6);
			long lookupList = gsub.offset + GetUShort(gsub.offset + 8);
			int featureCount = GetUShort(featureList);
			for (int f = 0; f < featureCount; f++)
			{
				// A FeatureRecord is 6 bytes: the tag, then an offset relative to FeatureList.
				string tag = GetTag(featureList + 2 + 6 * f);
				if (tag != "vert" && tag != "vrt2")
				{
					continue;
				}
				long feature = featureList + GetUShort(featureList + 2 + 6 * f + 4);
				// In the Feature table the lookup count is at +2 and the lookup indices start at
				// +4.
				int lookupCount = GetUShort(feature + 2);
				for (int l = 0; l < lookupCount; l++)
				{
					// The index selects an entry in LookupList's offset array after its 2-byte
					// count; that offset is relative to LookupList.
					long lookup = lookupList + GetUShort(lookupList + 2 + 2 * GetUShort(feature + 4 + 2 * l));
					// Only lookup type 1 (single substitution) is applied; other types are
					// skipped.
					if (GetUShort(lookup) == 1)
					{
						SubstituteSingle(lookup, result);
					}
				}
				// One vertical feature is enough; applying both would substitute twice.
				break;
			}
			return result;
		}

		/// <summary>
		/// 単一置換ルックアップを適用する (各グリフは最初に当てはまったサブテーブルで置き換える)
		/// </summary>
		private void SubstituteSingle(long lookup, int[] glyphs)
		{
			bool[] done = new bool[glyphs.Length];
			// The subtable count is at +4 of the Lookup table and the subtable offsets start at
			// +6.
			int subTableCount = GetUShort(lookup + 4);
			for (int s = 0; s < subTableCount; s++)
			{
				long subTable = lookup + GetUShort(lookup + 6 + 2 * s);
				int format = GetUShort(subTable);
				// The coverage offset at subtable+2 is relative to the subtable.
				ICoverageTable coverage = ReadCoverage(subTable + GetUShort(subTable + 2));
				for (int i = 0; i < glyphs.Length; i++)
				{
					// done keeps a later subtable from replacing a glyph that an earlier one
					// already replaced.
					int index = done[i] ? -1 : coverage.Search(glyphs[i]);
					if (index < 0)
					{
						continue;
					}
					if (format == 1)
					{
						// Format 1 adds deltaGlyphID modulo 65536: glyph 10 with delta -3 becomes
						// 7, glyph 2 with delta -3 becomes 65535.
						glyphs[i] = (glyphs[i] + GetShort(subTable + 4)) & 0xffff;
					}
					else if (index < GetUShort(subTable + 4))
					{
						// Format 2 indexes the substitute array at +6 by coverage index; an index
						// past glyphCount leaves the glyph as is but still marks it done.
						glyphs[i] = GetUShort(subTable + 6 + 2 * index);
					}
					done[i] = true;
				}
			}
		}

		/// <summary>
		/// カバレッジテーブル (形式1: グリフの並び、形式2: グリフの範囲)
		/// </summary>
		private ICoverageTable ReadCoverage(long offset)
		{
			int count = GetUShort(offset + 2);
			// Format 1 lists count glyph IDs; any other format is read as count records of three
			// ushorts (start, end, start coverage index).
			int[] values = new int[count * (GetUShort(offset) == 1 ? 1 : 3)];
			for (int i = 0; i < values.Length; i++)
			{
				values[i] = GetUShort(offset + 4 + 2 * i);
			}
			// The class is chosen from the array length; with count 0 both are empty and
			// GlyphCoverage is used.
			return (values.Length == count) ? (ICoverageTable)new GlyphCoverage(values) : new RangeCoverage(values);
		}

		/// <summary>
		/// フォントの PostScript 名 (名前テーブルの ID 6、なければ空文字列)
		/// </summary>
		public string GetPostScriptName(string fontName, int style)
		{
			// The font is chosen as for subsetting, and the reader is left on that font.
			if (readTTCHeader())
			{
				findTTF(fontName, style);
			}
			else
			{
				readOffsetTable();
			}
			return GetName(NameRecord.NAME_ID_POSTSCRIPT_NAME) ?? "";
		}

		public void Close()
		{
			// The reader cannot serve further queries after this.
			data = null;
			tables.Clear();
		}

		#region 名前テーブル

		/// <summary>
		/// 名前テーブルの nameId の最初に読める値
		/// </summary>
		private string GetName(int nameId)
		{
			// The first record in table order whose encoding NameRecord.decode can read.
			foreach (string name in GetNames(nameId))
			{
				return name;
			}
			return null;
		}

		private bool HasName(int nameId, string value)
		{
			return GetNames(nameId).Contains(value);
		}

		private ArrayList GetNames(int nameId)
		{
			ArrayList names = new ArrayList();
			Table table = readTable(Table.TAG_NAME);
			if (table == null)
			{
				return names;
			}
			// The count is at +2 and the string storage offset at +4, followed by 12-byte records:
			// platform, encoding, language, nameID (+6), length (+8), offset (+10).
			int count = GetUShort(table.offset + 2);
			long strings = table.offset + GetUShort(table.offset + 4);
			for (int i = 0; i < count; i++)
			{
				long record = table.offset + 6 + 12 * i;
				if (GetUShort(record + 6) != nameId)
				{
					continue;
				}
				byte[] text = new byte[GetUShort(record + 8)];
				Array.Copy(data, strings + GetUShort(record + 10), text, 0, text.Length);
				// Records that decode to null are skipped.
				string name = NameRecord.decode(GetUShort(record), GetUShort(record + 2), GetUShort(record + 4), text);
				if (name != null)
				{
					names.Add(name);
				}
			}
			return names;
		}

		#endregion

		#region バイト列の読み込み

		private int GetUShort(long pos)
		{
			return (data[pos] << 8) | data[pos + 1];
		}

		private short GetShort(long pos)
		{
			// Reinterprets as signed: 0xFFFE becomes -2.
			return (short)GetUShort(pos);
		}

		private long GetULong(long pos)
		{
			// The bytes 00 01 00 00 give 0x10000.
			return ((long)GetUShort(pos) << 16) | (long)GetUShort(pos + 2);
		}

		private string GetTag(long pos)
		{
			// Each byte becomes one char directly.
			return new string(new char[] { (char)data[pos], (char)data[pos + 1], (char)data[pos + 2], (char)data[pos + 3] });
		}

		#endregion

		/// <summary>
		/// カバレッジ形式1: 昇順のグリフ番号の並び (位置がカバレッジ番号)
		/// </summary>
		private class GlyphCoverage : ICoverageTable
		{
			private int[] glyphs;

			public GlyphCoverage(int[] glyphs)
			{
				this.glyphs = glyphs;
			}

			public int Search(int glyph)
			{
				// The binary search relies on the glyph IDs being in ascending order; the position
				// found is the coverage index, and a miss gives -1.
				int index = Array.BinarySearch(glyphs, glyph);
				return (index >= 0) ? index : -1;
			}
		}

		/// <summary>
		/// カバレッジ形式2: (開始グリフ, 終了グリフ, 開始カバレッジ番号) の範囲の並び
		/// </summary>
		private class RangeCoverage : ICoverageTable
		{
			private int[] ranges;

			public RangeCoverage(int[] ranges)
			{
				this.ranges = ranges;
			}

			public int Search(int glyph)
			{
				// Scans the triples in order; in range (20, 25, 4), glyph 22 gives coverage index
				// 4 + 22 - 20 = 6.
				for (int i = 0; i + 2 < ranges.Length; i += 3)
				{
					if (ranges[i] <= glyph && glyph <= ranges[i + 1])
					{
						return ranges[i + 2] + glyph - ranges[i];
					}
				}
				return -1;
			}
		}
	}
}
