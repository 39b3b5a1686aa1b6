using System;

namespace Alvovia.CxCommon.ExtChar
{
	/// <summary>
	///		外字フォントクラス
	/// </summary>
	/// <remarks>
	///		文書に埋め込む外字1文字分 (文字コード、スタイル、フォント名、字形) です。
	/// </remarks>
	internal class ExtCharFont
	{
		private uint	code;		// 文字コード
		private int		style;		// スタイル (0:標準 1:斜体 2:太字 3:太字斜体)
		private string	fontName;	// フォント名
		private Glyph	glyph;		// 字形

		/// <summary>
		///		コンストラクタ
		/// </summary>
		internal ExtCharFont(uint code, int style, string fontName, Glyph glyph)
		{
			this.code = code;
			this.style = style;
			this.fontName = (fontName == null) ? "" : fontName;
			this.glyph = glyph;
		}

		/// <summary> 文字コード </summary>
		public uint Code
		{
			get { return code; }
		}

		/// <summary> スタイル </summary>
		public int Style
		{
			get { return style; }
		}

		/// <summary> フォント名 </summary>
		public string FontName
		{
			get { return fontName; }
		}

		/// <summary> 字形 </summary>
		public Glyph Glyph
		{
			get { return glyph; }
		}

		/// <summary>
		///		書き込みサイズ
		/// </summary>
		public uint GetSize()
		{
			uint size = 0;
			size += 4;							// UINT32  code;
			size += 4;							// INT32   style;
			size += 4;							// INT32   name length (bytes)
			size += (uint)fontName.Length * 2;	// UTF-16  name
			size += glyph.GetSize();			// glyph
			return size;
		}

		/// <summary>
		///		クローン
		/// </summary>
		public ExtCharFont Clone()
		{
			return new ExtCharFont(code, style, fontName, glyph.Clone());
		}
	}
}
