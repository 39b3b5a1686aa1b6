/*
 * Builds a smaller TrueType font from a font file, or from one face of a font collection, holding
 * only the requested glyphs, which are renumbered in array order. The constructor opens the reader
 * and fixes the glyph list. create then copies six tables, rebuilds glyf, loca and hmtx, and
 * patches three fields. writeGLYF must run first: it fills loca and may lengthen glyphCodes with
 * composite components, and every later step reads that result.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;


namespace Alvovia.CxCommon.PdfFile.Lib.Ttf {
	/// <summary>
	/// Creates a TrueType font subset
	/// </summary>
	class TTFSubset {
		private TTFReader ttfReader;
		private TTFWriter ttfWriter;
		/// <summary>
		/// New glyph i is old glyph glyphCodes[i]. writeGLYF appends composite components here, so
		/// after create the array can be longer than the one the caller passed.
		/// </summary>
		private int[] glyphCodes;
		/// <summary>
		/// Offset of each written glyph from the start of glyf, boxed as long, followed by one
		/// closing entry that holds the table length.
		/// </summary>
		private ArrayList loca;

		/// <summary>
		/// Creates a subset builder for the given font file and glyph codes.
		/// </summary>
		public TTFSubset(PdfFont font,
						string embedFile, int[] glyphCodes, bool vertical) {
			ttfReader = new TTFReader(embedFile);
			// A collection header means several faces, and findTTF is asked to position the reader
			// on the face matching the font's name and style; otherwise the single offset table is
			// read.
			if (ttfReader.readTTCHeader()) {
				if (!ttfReader.findTTF(font.GetFontName(), font.GetFontStyle())) {
				}
			}
			else {
				ttfReader.readOffsetTable();
			}

			if (font.IsVertical()) {
				// The returned order sets the new glyph numbering.
				this.glyphCodes = ttfReader.GetVerticalSubstitutions(glyphCodes);
			}
			else {
				this.glyphCodes = glyphCodes;
			}
			
		}

		public byte[] create(string fontFilepath) {
			ttfWriter = new TTFWriter(fontFilepath);

			// Tables are written after the space reserved for the 12-byte offset table and the
			// 144-byte directory.
			ttfWriter.Position(OFFSET_TABLE_SIZE + TABLE_DIRECTORY_SIZE);
			
			ttfWriter.writeTable(Table.TAG_HEAD, ttfReader.readTable(Table.TAG_HEAD));
			ttfWriter.writeTable(Table.TAG_HHEA, ttfReader.readTable(Table.TAG_HHEA));
			ttfWriter.writeTable(Table.TAG_MAXP, ttfReader.readTable(Table.TAG_MAXP));
			ttfWriter.writeTable(Table.TAG_CVT_, ttfReader.readTable(Table.TAG_CVT_));
			ttfWriter.writeTable(Table.TAG_PREP, ttfReader.readTable(Table.TAG_PREP));
			ttfWriter.writeTable(Table.TAG_FPGM, ttfReader.readTable(Table.TAG_FPGM));
			
			loca = new ArrayList();
			// writeGLYF builds loca and may lengthen glyphCodes, so writeLOCA and writeHMTX must
			// follow it.
			writeGLYF();
			writeLOCA();
			
			writeHMTX();
			
			ttfWriter.Position((int)ttfWriter.getTableOffset(Table.TAG_HEAD) + 8);
			// Zeroes the 4-byte value at offset 8 of the copied head table.
			ttfWriter.writeULONG(0);

			ttfWriter.Position((int)ttfWriter.getTableOffset(Table.TAG_HHEA) + 34);
			// Offset 34 of hhea and offset 4 of maxp receive the final glyph count, composite
			// components included, which matches the one full metrics pair per glyph that
			// writeHMTX writes.
			ttfWriter.writeUSHORT(glyphCodes.Length);

			ttfWriter.Position((int)ttfWriter.getTableOffset(Table.TAG_MAXP) + 4);
			ttfWriter.writeUSHORT(glyphCodes.Length);

			return ttfWriter.close();
		}

		private void writeHMTX() {
			Table outTable = new Table();
			outTable.offset = ttfWriter.Position();

			HorizontalMetrics horizontalMetrics;
			// Every glyph gets a full advance width and side bearing pair, so 5 glyphs give a
			// 20-byte table.
			for (int i = 0; i < glyphCodes.Length; i++) {
				horizontalMetrics = ttfReader.GetHorizontalMetrics(glyphCodes[i]);
				ttfWriter.writeUFWORD(horizontalMetrics.advanceWidth);
				ttfWriter.writeFWORD(horizontalMetrics.leftSideBearing);
				

			}
			long len = ttfWriter.Position();
			outTable.length = len - outTable.offset;
			ttfWriter.writeTable(Table.TAG_HMTX, outTable);

		}

		private void writeLOCA() {
			Table outTable = new Table();
			outTable.offset = ttfWriter.Position();

			// With 5 glyphs, loca has 6 entries, which gives 24 bytes in long format or 12 bytes
			// in short format.
			outTable.length = loca.Count * (ttfReader.IsLongLocationFormat() ? 4 : 2);

			for (int i = 0; i < loca.Count; i++) {
				if (ttfReader.IsLongLocationFormat()) {
					ttfWriter.writeULONG((long)loca[i]);
				}
				else {
					// The short format stores offset / 2, so an offset of 36 is written as 18.
					ttfWriter.writeUSHORT((int)((long)loca[i] / 2));
				}
			}
			ttfWriter.writeTable(Table.TAG_LOCA, outTable);
		}

		// Get glyphs table from the font file

		private void writeGLYF() {
			Table outTable = new Table();
			outTable.offset = ttfWriter.Position();
            ArrayList additionalGlyphs = new ArrayList();
            // The bound is re-read on each pass, so components appended during the loop are
            // written too, and so are their own components.
            for (int i = 0; i < glyphCodes.Length + additionalGlyphs.Count; ++i) {
				loca.Add(ttfWriter.Position() - outTable.offset);
                // Example: with glyphCodes {3, 7}, where 7 is a composite of 10 and 3,
                // additionalGlyphs becomes {10, 3}, the fragments are renumbered 2 and 3, and the
                // loop runs four times.
                int glyphCode = i < glyphCodes.Length ? glyphCodes[i] : (int) additionalGlyphs[i - glyphCodes.Length];
				Object glyph = ttfReader.getGlyph(glyphCode);
				if (glyph is byte[]) {
					ttfWriter.writeBytes((byte[])glyph);
				}
				else {
					CompositeGlyph compositeGlyph = (CompositeGlyph)glyph;
					foreach (Fragment fragment in compositeGlyph.getFragments()) {
						// The search covers only additionalGlyphs, so a component that is also in
						// glyphCodes is copied a second time.
						int newIndex = additionalGlyphs.IndexOf(fragment.getGlyphIndex());
						if (newIndex == -1) {
                            newIndex = additionalGlyphs.Count;
                            additionalGlyphs.Add(fragment.getGlyphIndex());
						}
						fragment.setGlyphIndex(glyphCodes.Length + newIndex);
					}
					ttfWriter.writeGlyph(compositeGlyph);
				}
			}
            if (additionalGlyphs.Count > 0) {
                int[] newGlyphCodes = new int[glyphCodes.Length + additionalGlyphs.Count];
                glyphCodes.CopyTo(newGlyphCodes, 0);
                for (int i = 0; i < additionalGlyphs.Count; ++i) {
                    newGlyphCodes[i + glyphCodes.Length] =  (int) additionalGlyphs[i];
                }
                glyphCodes = newGlyphCodes;
            }			
            outTable.length = ttfWriter.Position() - outTable.offset;
			// The closing entry lets glyph n's size be computed as loca[n + 1] - loca[n].
			loca.Add(outTable.length);

			ttfWriter.writeTable(Table.TAG_GLYF, outTable);
		}

		private static int OFFSET_TABLE_SIZE = 12;
		private static int TABLE_DIRECTORY_SIZE = 144;
	}


	// An object used for composed glyphs

	public class CompositeGlyph {
		public static int ARG_1_AND_2_ARE_WORDS = 1;
		public static int ARGS_ARE_XY_VALUES = 2;
		public static int ROUND_XY_TO_GRID = 4;
		public static int WE_HAVE_A_SCALE = 8;
		public static int RESERVED = 16;
		public static int MORE_COMPONENTS = 32;
		public static int WE_HAVE_AN_X_AND_Y_SCALE = 64;
		public static int WE_HAVE_A_TWO_BY_TWO = 128;
		public static int WE_HAVE_INSTRUCTIONS = 256;
		public static int USE_MY_METRICS = 512;

		internal short numberOfContours;
		internal short xMin;
		internal short yMin;
		internal short xMax;
		internal short yMax;
		public ArrayList getFragments() {
			return fragments;
		}

		private ArrayList fragments = new ArrayList();

	}

	public class Fragment {
		internal int flags;
		internal int glyphIndex;
		internal byte[] data = new byte[0];
		public int getGlyphIndex() {
			return glyphIndex;
		}

		public void setGlyphIndex(int glyphIndex) {
			this.glyphIndex = glyphIndex;
		}

	

		public string toString() {
			return string.Format("flags: {0, 16}, glyphIndex: {1}",
				Convert.ToString(flags, 2), glyphIndex);
		}

	}
}
