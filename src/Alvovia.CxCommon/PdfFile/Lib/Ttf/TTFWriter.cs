/*
 * Builds a subset TrueType font in a MemoryStream and returns its bytes from close. close
 * overwrites the first 12 + 16 × (table count) bytes with the offset table and directory, so the
 * caller must leave that space, for example with Position(int). Tables are either copied from the
 * source file, by passing a Table that has a tag, or written with the write* methods and then
 * registered by passing a Table without a tag; writeTable pads after each one to a 4-byte
 * boundary. close must come last, because it closes the stream and then fills in the directory,
 * checksums and head.checkSumAdjustment.
 */
using System;
using System.Collections;
using System.IO;

namespace Alvovia.CxCommon.PdfFile.Lib.Ttf
{
	/// <summary>
	///		TrueTypeフォント書き込みクラス
	/// </summary>
	/// <remarks>
	/// サブセットのフォントをメモリ上に作ります。先頭のオフセットテーブルとテーブルディレクトリは close で書きます。
	/// 元のフォントのテーブル (TTFReader.readTable の結果) は writeTable でそのまま写し、
	/// ここで書いたテーブルは writeTable でディレクトリに登録します。テーブルは4バイト境界に置きます。
	/// </remarks>
	internal class TTFWriter
	{
		private string fontFile;
		/// <summary>
		/// Source file bytes, read only when the first table is copied.
		/// </summary>
		private byte[] source;
		private MemoryStream output = new MemoryStream();
		/// <summary>
		/// Entries in registration order; each tag needs four characters, since close copies
		/// exactly four.
		/// </summary>
		private ArrayList directory = new ArrayList();

		/// <param name="fontFile">テーブルを写す元のフォントファイル</param>
		public TTFWriter(string fontFile)
		{
			this.fontFile = fontFile;
		}

		public long Position()
		{
			return output.Position;
		}

		/// <summary>
		/// 書き込み位置を移す (今の長さより先なら0で埋める)
		/// </summary>
		public void Position(int pos)
		{
			if (pos > output.Length)
			{
				// SetLength fills the added bytes with zeros.
				output.SetLength(pos);
			}
			output.Position = pos;
		}

		/// <summary>
		/// テーブルをディレクトリに登録する
		/// </summary>
		/// <param name="table">元のフォントのテーブル (tag あり) なら今の位置に写す。tag なしはここで書いた位置と長さ。null なら何もしない</param>
		public void writeTable(string tag, Table table)
		{
			if (table == null)
			{
				return;
			}
			Table entry = new Table();
			entry.tag = tag;
			entry.length = table.length;
			// A tagged Table comes from TTFReader and is copied from its absolute offset in the
			// source; its checksum is not kept, since close computes it again.
			if (table.tag != null)
			{
				if (source == null)
				{
					source = File.ReadAllBytes(fontFile);
				}
				entry.offset = output.Position;
				output.Write(source, (int)table.offset, (int)table.length);
			}
			else
			{
				// A tag-less Table describes an area written earlier; its offset and length are
				// used as they are and nothing is copied.
				entry.offset = table.offset;
			}
			directory.Add(entry);
			// The padding keeps the next table aligned and is not counted in the entry's length.
			while (output.Position % 4 != 0)
			{
				output.WriteByte(0);
			}
		}

		/// <summary>
		/// 登録したテーブルの位置 (なければ -1)
		/// </summary>
		public long getTableOffset(string tag)
		{
			foreach (Table entry in directory)
			{
				if (entry.tag == tag)
				{
					return entry.offset;
				}
			}
			return -1;
		}

		public void writeULONG(long v)
		{
			writeUSHORT((int)(v >> 16));
			// The cast keeps the low 16 bits, and writeUSHORT writes only the low two bytes.
			writeUSHORT((int)v);
		}

		public void writeUSHORT(int v)
		{
			output.WriteByte((byte)(v >> 8));
			output.WriteByte((byte)v);
		}

		public void writeUFWORD(int v)
		{
			writeUSHORT(v);
		}

		public void writeFWORD(int v)
		{
			writeUSHORT(v);
		}

		public void writeBytes(byte[] data)
		{
			output.Write(data, 0, data.Length);
		}

		/// <summary>
		/// 複合グリフを書く (偶数の長さにそろえる)
		/// </summary>
		public void writeGlyph(CompositeGlyph glyph)
		{
			long start = output.Position;
			writeUSHORT(glyph.numberOfContours);
			writeUSHORT(glyph.xMin);
			writeUSHORT(glyph.yMin);
			writeUSHORT(glyph.xMax);
			writeUSHORT(glyph.yMax);
			foreach (Fragment fragment in glyph.getFragments())
			{
				writeUSHORT(fragment.flags);
				writeUSHORT(fragment.glyphIndex);
				writeBytes(fragment.data);
			}
			if ((output.Position - start) % 2 != 0)
			{
				output.WriteByte(0);
			}
		}

		/// <summary>
		/// オフセットテーブル・ディレクトリ・チェックサムを書いてフォントのバイト列を返す
		/// </summary>
		public byte[] close()
		{
			// The header is written into the copied array; the stream is closed and takes no more
			// writes.
			byte[] font = output.ToArray();
			output.Close();
			ArrayList entries = new ArrayList(directory);
			// The directory is written in ordinal tag order.
			entries.Sort(new TagComparer());
			int count = entries.Count;
			int power = 1;
			int selector = 0;
			// searchRange is the largest power of two not above count, times 16, and entrySelector
			// is its exponent; count 9 gives 128, 3 and a rangeShift of 144 - 128 = 16.
			while (power * 2 <= count)
			{
				power *= 2;
				selector++;
			}
			SetULong(font, 0, 0x00010000);
			SetUShort(font, 4, count);
			SetUShort(font, 6, power * 16);
			SetUShort(font, 8, selector);
			SetUShort(font, 10, count * 16 - power * 16);
			long headOffset = -1;
			for (int i = 0; i < count; i++)
			{
				Table entry = (Table)entries[i];
				int pos = 12 + 16 * i;
				for (int j = 0; j < 4; j++)
				{
					font[pos + j] = (byte)entry.tag[j];
				}
				// Each table's checksum is taken over its bytes as they stand at this point.
				SetULong(font, pos + 4, CheckSum(font, entry.offset, entry.length));
				SetULong(font, pos + 8, entry.offset);
				SetULong(font, pos + 12, entry.length);
				if (entry.tag == Table.TAG_HEAD)
				{
					headOffset = entry.offset;
				}
			}
			// head.checkSumAdjustment makes the whole font sum to 0xB1B0AFBA.
			if (headOffset >= 0)
			{
				// The field is zeroed first so that its old value is left out of the whole-file
				// sum taken next.
				SetULong(font, headOffset + 8, 0);
				SetULong(font, headOffset + 8, (0xb1b0afbaL - CheckSum(font, 0, font.Length)) & 0xffffffffL);
			}
			return font;
		}

		/// <summary>
		/// 32ビット語の和 (末尾は0で埋めて数える)
		/// </summary>
		private static long CheckSum(byte[] font, long offset, long length)
		{
			long sum = 0;
			for (long i = 0; i < length; i += 4)
			{
				long word = 0;
				for (int j = 0; j < 4; j++)
				{
					long pos = offset + i + j;
					// Bytes past length or past the array count as zero; with length 6 the second
					// word ends in two zero bytes.
					word = (word << 8) | ((i + j < length && pos < font.Length) ? font[pos] : 0L);
				}
				// The sum wraps at 2^32.
				sum = (sum + word) & 0xffffffffL;
			}
			return sum;
		}

		private static void SetUShort(byte[] font, long pos, int value)
		{
			font[pos] = (byte)(value >> 8);
			font[pos + 1] = (byte)value;
		}

		private static void SetULong(byte[] font, long pos, long value)
		{
			SetUShort(font, pos, (int)(value >> 16));
			SetUShort(font, pos + 2, (int)value);
		}

		/// <summary>
		/// ディレクトリはタグの昇順
		/// </summary>
		private class TagComparer : IComparer
		{
			public int Compare(object x, object y)
			{
				return string.CompareOrdinal(((Table)x).tag, ((Table)y).tag);
			}
		}
	}
}
