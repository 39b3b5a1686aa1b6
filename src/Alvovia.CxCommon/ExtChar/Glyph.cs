namespace Alvovia.CxCommon.ExtChar
{
	using System.Drawing;
	using System.Drawing.Imaging;
	using Alvovia.CxCommon.Util;

	/// <summary>
	/// グリフデータベースの管理クラスです
	/// </summary>
	internal class Glyph
	{
		/// <summary>字形データのサイズ形式をGlyphのサイズとしている場合のフォントサイズ(100 dpiにおける値です)</summary>
		public const int DEFAULT_FONT_SIZE = 3000;

		/// <summary>字形データのフォーマットとしてメトリクス情報のみのフォーマット</summary>
		public const int FORMAT_METRICS = 0;
		/// <summary>字形データのフォーマットとしてビットマップ/フォーマット</summary>
		public const int FORMAT_BITMAP = 1;
		/// <summary>字形データのフォーマットとしてネイティブフォーマット</summary>
		public const int FORMAT_NATIVE = 2;
		/// <summary>字形データのフォーマットとしてベジェ曲線表現形式</summary>
		public const int FORMAT_BEZIER = 3;

		/// <summary>文字フォントのデフォルトのフォーマットとしてベジェ曲</summary>
		public const int DEFAULT_FORMAT = FORMAT_BEZIER;

		private uint	format;			// 字形データのフォーマット
		private Size	glyphSize;		// 字形データのサイズ
		private byte[]	data;			// 字形を表現するデータ

		/// <summary>
		/// Glyphクラスのデフォルトコンストラクタ
		/// </summary>
		internal Glyph()
		{
			// A default glyph uses the Bezier format, a 3000x3000 size and no data.
			init(FORMAT_BEZIER, new Size( DEFAULT_FONT_SIZE, DEFAULT_FONT_SIZE ), null);
		}
	
		/// <summary>
		/// Glyphクラスのコンストラクタ
		/// </summary>
		/// <param name="format">字形データのフォーマット</param>
		/// <param name="data">字形を表現するデータ</param>
		internal Glyph(uint format, byte[] data)
		{
			// Without an explicit size the glyph takes DEFAULT_FONT_SIZE in both directions.
			init(format, new Size( DEFAULT_FONT_SIZE, DEFAULT_FONT_SIZE ), data); 
		}

		/// <summary>
		/// Glyphクラスのコンストラクタ
		/// </summary>
		/// <param name="format">字形データのフォーマット</param>
		/// <param name="width">字形データの幅</param>
		/// <param name="height">字形データの高さ</param>
		/// <param name="data">字形を表現するデータ</param>
		internal Glyph(uint format, int width, int height, byte[] data)
		{
			init(format, new Size( width, height ), data); 
		}

		/// <summary>
		/// Glyphクラスのコンストラクタ
		/// </summary>
		/// <param name="format">字形データのフォーマット</param>
		/// <param name="size">拡張文字のサイズ</param>
		/// <param name="data">字形を表現するデータ</param>
		internal Glyph( uint format, Size size, byte[] data )
		{
			init(format, size, data);
		}

		private void init( uint format, Size size, byte[] data )
		{
			this.format		= format;
			// The array is stored by reference, so later changes by the caller show in this glyph.
			this.data		= data;
			this.glyphSize	= size;
		}

		/// <summary>文字字形データのフォーマットを得ます</summary>
		/// <returns>字形データのフォーマット</returns>
		internal uint Format
		{
			set { this.format = value; }
			get { return format; }
		}

		/// <summary>グリフのサイズを 取得または指定します。</summary>
		internal System.Drawing.Size GlyphSize
		{
			get { return glyphSize; }
			set { glyphSize = value; }
		}

		/// <summary>得られるサイズの横幅を得ます</summary>
		/// <returns>サイズの横幅</returns>
		internal int Width
		{
			get { return glyphSize.Width; }
			set { glyphSize.Width = value; }
		}

		/// <summary>得られるサイズの高さを得ます</summary>
		/// <returns>サイズの高さ</returns>
		internal int Height
		{
			get { return glyphSize.Height; }
			set { glyphSize.Height = value; }
		}

		/// <summary>字形データを得ます</summary>
		/// <returns>字形データ</returns>
		internal byte[] Data
		{
			get { return this.data; }
			set { this.data = value; }
		}

		/// <summary>自分自身のサイズを取得します</summary>
		/// <returns>サイズ</returns>
		internal uint GetSize()
		{
			uint	size = 0;

			// Four 4-byte header fields are counted, so a glyph with a 10-byte data array reports
			// 26 bytes and one with null data reports 16.
			size += 4;							// UINT32  format;
			size += 4;							// INT32   width ;
			size += 4;							// INT32   height;
			size += 4;							// UINT32  size;

			if( this.data != null )
				size += (uint)this.data.Length;	// UINT8   data [1];

			return size;
		}

		/// <summary>
		/// 自分自身をコピーします
		/// </summary>
		/// <param name="glyph">元となるグリフデータです</param>
		internal void Copy( Glyph glyph )
		{
			this.format		= glyph.Format;
			this.glyphSize	= glyph.glyphSize;
			// The data array is shared with the source, so a clone and its original point to the
			// same bytes.
			this.data		= glyph.data;
		}

		/// <summary>
		/// 自分自身をクローンします
		/// </summary>
		/// <returns>クローンしたグリフデータです</returns>
		internal Glyph Clone()
		{
			Glyph	newInstance = new Glyph();
			newInstance.Copy(this);
			return newInstance;
		}
	}
}
