/*
 * Gathers the glyphs of private-use characters found in text objects, so they can be stored with a
 * document and restored from it. ExtFileOpen supplies a definition file and SetFontList supplies
 * the font lists. CreateExtCharList then walks every page, layer, object and group member. For
 * each character in range it adds a glyph, keyed by code, style and font name, unless that glyph
 * is already in the list. SetFontList should come before CreateExtCharList, or font names resolve
 * to "". BinaryWrite serializes the list and BinaryRead rebuilds it from those bytes.
 */
using System;
using Alvovia.CxCommon.Fed;
using Alvovia.CxCommon.Fed.Object;

namespace Alvovia.CxCommon.ExtChar
{
	/// <summary>
	///		外字管理クラス
	/// </summary>
	/// <remarks>
	///		ジョブでは外字定義ファイルを開き、出力する文字列の外字の字形を一覧に集めます。
	///		一覧は文書に埋め込まれ (BinaryWrite)、文書を読むときに復元されます (BinaryRead)。
	/// </remarks>
	public class ExtCharManager
	{
		/// <summary> 外字の領域 (私用領域) </summary>
		private const uint EXT_CHAR_FIRST = 0xE000;
		/// <summary>
		/// Both bounds are inclusive: 0xE000 through 0xF8FF, the Unicode BMP Private Use Area.
		/// </summary>
		private const uint EXT_CHAR_LAST = 0xF8FF;

		/// <summary> 一覧のヘッダ (全体サイズ、件数) のサイズ </summary>
		private const int HEADER_SIZE = 8;

		/// <summary>
		/// Filled by CreateExtCharList or by BinaryRead. It is the only state that BinaryWrite
		/// uses.
		/// </summary>
		private ExtCharList extCharList;
		private ExtCharFile extCharFile;
		private CxFontList fontList;
		private CxFontList addFontList;

		/// <summary>
		///		コンストラクタ
		/// </summary>
		public ExtCharManager()
		{
			extCharList = new ExtCharList();
			extCharFile = null;
			fontList = null;
			addFontList = null;
		}

		/// <summary>
		///		外字の一覧
		/// </summary>
		internal ExtCharList GetExtCharList
		{
			get { return extCharList; }
		}

		/// <summary>
		///		外字を使うか (外字定義ファイルを開いている、または外字の一覧がある)
		/// </summary>
		public bool IsExtCharFile()
		{
			// Returns true after BinaryRead has loaded entries, even when no definition file is
			// open.
			return extCharFile != null || extCharList.Count > 0;
		}

		/// <summary>
		///		外字の領域の文字コードか
		/// </summary>
		public bool IsExtChar(uint code)
		{
			return code >= EXT_CHAR_FIRST && code <= EXT_CHAR_LAST;
		}

		/// <summary>
		///		字形のスタイル (外字定義ファイルの NOML, ITLC, BOLD, ITBO の順)
		/// </summary>
		public int GetExtCharStyle(bool italic, bool bold)
		{
			// Italic is bit 1 and bold is bit 2. For example, italic and bold gives 1|2 = 3.
			return (italic ? 1 : 0) | (bold ? 2 : 0);
		}

		/// <summary>
		///		埋め込まれた外字の一覧を読み込みます。
		/// </summary>
		public void BinaryRead(byte[] data)
		{
			// The list is cleared first, so null data or data shorter than the 8-byte header
			// leaves it empty.
			extCharList.Clear();
			if (data == null || data.Length < HEADER_SIZE)
			{
				return;
			}
			ConvBinBuffer buf = new ConvBinBuffer(data);
			// The stored total size is skipped. Only the count drives the loop.
			buf.ReadUInt();
			int count = buf.ReadInt();
			for (int i = 0; i < count; i++)
			{
				uint code = buf.ReadUInt();
				int style = buf.ReadInt();
				// The name is preceded by the length that BinaryWrite writes, which is
				// FontName.Length*2.
				string name = buf.ReadString(buf.ReadInt());
				uint format = buf.ReadUInt();
				int width = buf.ReadInt();
				int height = buf.ReadInt();
				// The data length comes before the glyph bytes. It is 0 when the written glyph had
				// no data.
				byte[] glyphData = buf.ReadBytes((int)buf.ReadUInt());
				extCharList.Add(new ExtCharFont(code, style, name, new Glyph(format, width, height, glyphData)));
			}
		}

		/// <summary>
		///		外字の一覧を書き出します。
		/// </summary>
		public byte[] BinaryWrite()
		{
			uint size = extCharList.GetWriteSize();
			ConvBinBuffer buf = new ConvBinBuffer(size);
			// When GetWriteSize reports zero, no header or records are written.
			if (size == 0)
			{
				return buf.BinaryData;
			}
			// The fields are written in exactly the order BinaryRead reads them, so the two
			// methods must change together.
			buf.WriteUInt(size);
			buf.WriteInt(extCharList.Count);
			foreach (ExtCharFont extChar in extCharList.GetValueList())
			{
				buf.WriteUInt(extChar.Code);
				buf.WriteInt(extChar.Style);
				buf.WriteInt(extChar.FontName.Length * 2);
				buf.WriteString(extChar.FontName);
				Glyph glyph = extChar.Glyph;
				buf.WriteUInt(glyph.Format);
				buf.WriteInt(glyph.Width);
				buf.WriteInt(glyph.Height);
				// A glyph with null Data is written with length 0 and no bytes.
				buf.WriteUInt(glyph.Data == null ? 0 : (uint)glyph.Data.Length);
				if (glyph.Data != null)
				{
					buf.WriteBytes(glyph.Data);
				}
			}
			return buf.BinaryData;
		}

		/// <summary>
		///		外字定義ファイルを開きます。
		/// </summary>
		public bool ExtFileOpen(string fileName)
		{
			// Any earlier file is closed first, so after a failed open extCharFile is null.
			ExtFileClose();
			ExtCharFile file = new ExtCharFile();
			if (!file.Open(fileName))
			{
				// A file that failed to open is still closed before returning false.
				file.Close();
				return false;
			}
			extCharFile = file;
			return true;
		}

		/// <summary>
		///		外字定義ファイルを閉じます。
		/// </summary>
		public void ExtFileClose()
		{
			if (extCharFile != null)
			{
				extCharFile.Close();
				extCharFile = null;
			}
		}

		/// <summary>
		///		帳票の全オブジェクトの外字を一覧に加えます。
		/// </summary>
		public void CreateExtCharList(CxFedObject fed)
		{
			foreach (CxPage page in fed.PageList)
			{
				foreach (CxLayer layer in page.LayerList)
				{
					foreach (CxObject obj in layer.ObjectList)
					{
						CreateExtCharList(obj);
					}
				}
			}
		}

		/// <summary>
		///		オブジェクトの文字列の外字を外字定義ファイルから一覧に加えます。
		/// </summary>
		public void CreateExtCharList(CxObject obj)
		{
			// Without an open definition file nothing is added, and group members are not visited.
			if (extCharFile == null)
			{
				return;
			}
			if (obj is CxGroup)
			{
				foreach (CxObject member in ((CxGroup)obj).ObjectList)
				{
					CreateExtCharList(member);
				}
				return;
			}
			CxText text = obj as CxText;
			if (text == null || text.Text == null)
			{
				return;
			}

			// External characters are full-width, so they are drawn with the full-width font.
			string name = GetFontName(text.ZenFontNo);
			int style = GetExtCharStyle(text.Italic, text.Bold);
			foreach (char c in text.Text)
			{
				// The same character is skipped only when its style and font name match an
				// existing entry. It gets one entry per style and font combination.
				if (!IsExtChar(c) || extCharList.Contains(c, style, name))
				{
					continue;
				}
				// Characters that have no glyph in the file are skipped silently.
				Glyph glyph = extCharFile.GetGlyph(c, style, name);
				if (glyph != null)
				{
					extCharList.Add(new ExtCharFont(c, style, name, glyph));
				}
			}
		}

		/// <summary>
		///		文字列のフォント番号を引く帳票のフォント一覧と追加フォント一覧を設定します。
		/// </summary>
		public void SetFontList(CxFontList fonts, CxFontList fonts2)
		{
			fontList = fonts;
			addFontList = fonts2;
		}

		/// <summary>
		///		フォント番号のフォント名 (帳票の一覧に無ければ追加フォント一覧から)
		/// </summary>
		private string GetFontName(long fontNo)
		{
			// The form's font list is checked first and the added list only as a fallback. If
			// neither has the font, the name is "".
			CxFont font = (fontList == null) ? null : fontList.GetCxFont(fontNo);
			if (font == null && addFontList != null)
			{
				font = addFontList.GetCxFont(fontNo);
			}
			return (font == null) ? "" : font.Name;
		}
	}
}
