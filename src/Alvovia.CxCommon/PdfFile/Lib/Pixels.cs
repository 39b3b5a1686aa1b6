/*
 * Base for image sources in PDF output. Init either loads a Bitmap from a file path or takes a
 * given Image, then records its size. It sets defaults of DeviceRGB at 8 bits per component with
 * no mirroring, and flags 1-bit images as monochrome when their palette is empty or black and
 * white. Subclasses supply WritePixels, which streams the pixel data through a PdfWriter, and may
 * override SetInfo, GetPalette and Close. The compression constants here are the values
 * PdfWriter.BeginImageCompression compares against control.GetImageCompress().
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;

namespace Alvovia.CxCommon.PdfFile.Lib
{
	/// <summary>
	/// Pixels 抽象基本クラス
	/// </summary>
	abstract class Pixels
	{
		/// <summary>
		/// Colour-space codes stored in colorSpace; Init always starts from DeviceRGB.
		/// </summary>
		public const int PDF_IMAGE_CS_DEVICEPALETTE	= 0;
		public const int PDF_IMAGE_CS_DEVICEGRAY	= 1;
		public const int PDF_IMAGE_CS_DEVICERGB		= 2;

		/// <summary>
		/// PdfWriter turns compression off for JPEG and CCITT3 and uses zlib for ZLIB, CCITT4 and
		/// any other value.
		/// </summary>
		public const int PDF_IMAGE_COMP_JPEG		= 0;
		public const int PDF_IMAGE_COMP_ZLIB		= 1;
		public const int PDF_IMAGE_COMP_CCITT3		= 2;
		public const int PDF_IMAGE_COMP_CCITT4		= 3;
		
		/// <summary>
		/// Equal to PDF_IMAGE_COMP_JPEG.
		/// </summary>
		public const int PDF_DEFAULT_IMAGE_COMPRESS = 0;

		protected string imageFileName = string.Empty;		// 画像ファイル名

		/// <summary>
		/// Init sets this false; the base Close also sets it false.
		/// </summary>
		protected bool			openFlag;					// オープンフラグ
		protected uint			size;						// サイズ
		/// <summary>
		/// Pixel counts taken from the image, despite the coordinate wording.
		/// </summary>
		protected long			width;						// X座標(=幅)
		protected long			height;						// Y座標(=高さ)

		protected PdfControl	control;					// PdfControl参照
		
		protected int			colorSpace;					// カラースペース
		protected uint			bitsPerComponent;			// 1ピクセル当たりのビット数
		/// <summary>
		/// Init sets this to false; a subclass may change it.
		/// </summary>
		protected bool			reversal;					// 左右反転

		protected ColorPalette	colorPalette;				// 色

        /// <summary>
        /// Set only by Init. Stays false for any format other than 1-bit indexed and for any
        /// palette that is not empty or black and white.
        /// </summary>
        private bool            monochroFlg;                // モノクロ2値(1bitBMP)

		// コンストラクター
		public Pixels()
		{
		}

		/// <summary>
		/// インスタンス初期化
		/// </summary>
		/// <param name="pdfControl"></param>
		/// <param name="fileName">入力ファイル名</param>
		protected void Init(PdfControl pdfControl, string fileName)
		{
            // The Bitmap is only needed while Init reads its size and palette, so it is disposed
            // straight after; it is not disposed if Init throws.
            Image image = GetImage( fileName );
            Init( pdfControl, fileName, image );
            image.Dispose();
 		}

		/// <summary>
		/// インスタンス初期化
		/// </summary>
		/// <param name="pdfControl">PDFコントロール</param>
		/// <param name="fileName">入力ファイル名</param>
		/// <param name="image">Imageインスタンス</param>
		protected void Init(PdfControl pdfControl, string fileName, Image image)
		{
			// The other Init overload leads here; the given image is only read, and the caller
			// keeps ownership of it.
			openFlag = false;					// オープンしていない

			control = pdfControl;				// PDFオブジェクト
			
			// オブジェクト生成初期値
			colorSpace = PDF_IMAGE_CS_DEVICERGB;
			// These defaults apply before any subclass adjusts them.
			bitsPerComponent = 8;
			reversal = false;
			size = 0;							// サイズ

			imageFileName = fileName;

			width = image.Width;				// 幅
			height = image.Height;				// 高さ

            // Only 1-bit indexed images can be flagged monochrome.
            if (image.PixelFormat.Equals(PixelFormat.Format1bppIndexed) == true)
            {
                // A two-entry palette counts only if it is black then white or white then black;
                // any other two colours leave the flag false.
                if (image.Palette.Entries.Length == 0)
                {
                    // パレットが０件の場合、モノクロと判定
                    monochroFlg = true;
                }
                else if (image.Palette.Entries.Length == 2)
                {
                    // 白黒パレットが存在する場合、モノクロと判定( Format1bppIndexed で白・黒以外はありえない)
                    if (image.Palette.Entries[0].ToArgb().Equals(Color.Black.ToArgb()).Equals(true) &&
                        image.Palette.Entries[1].ToArgb().Equals(Color.White.ToArgb()).Equals(true))
                    {
                        monochroFlg = true;
                    }
                    else if (image.Palette.Entries[0].ToArgb().Equals(Color.White.ToArgb()) &&
                        image.Palette.Entries[1].ToArgb().Equals(Color.Black.ToArgb()))
                    {
                        monochroFlg = true;
                    }
                }
            }
		}

		/// <summary>
		/// Imageインスタンスを取得
		/// </summary>
		/// <param name="fileName">入力ファイル名</param>
		/// <returns>Imageインスタンス</returns>
		private Image GetImage( String fileName )
		{
			Image image = null;

			// An empty name throws ArgumentException. Errors from loading the Bitmap are not
			// caught here and reach the caller of Init.
			if ( fileName.Length > 0 )
			{
				// Any load failure is passed on to the caller.
				image = new Bitmap( fileName );
			}
			else
			{
				throw new ArgumentException( "File name is empty.", "fileName" );
			}

			return image;
		}
		/// <summary>
		/// 削除
		/// </summary>
		public virtual void Close() { openFlag = false; }


		/// <summary>
		/// カラースペース取得
		/// </summary>
		public int GetColorSpace() { return colorSpace; }

		/// <summary>
		/// 左右反転取得
		/// </summary>
		public bool GetReversal() { return reversal; }

		/// <summary>
		/// 1ピクセル当たりのビット数取得
		/// </summary>
		public uint GetBitsPerComponent() { return bitsPerComponent; }

        /// <summary>
        /// モノクロ2値判別
        /// </summary>
        public bool IsMonochro() { return monochroFlg; }

        /// <summary>
        /// BMPをイメージセットする場合、Pixelsのデータを上書きする処理
        /// <para>(注)この処理を使用する際は、ImageManager内で呼び出している「ImageFileName」も不正な状態となるので注意</para>
        /// </summary>
        /// <param name="bitmap">イメージ</param>
        /// <param name="tempFile">イメージ一時ファイル名</param>
        public virtual void SetInfo(Bitmap bitmap, string tempFile)
        {
            // Width and height come from the new bitmap, but colour space, bit depth and the
            // monochrome flag stay as Init set them.
            width = bitmap.Size.Width;
            height = bitmap.Size.Height;

            // An empty tempFile keeps the earlier file name.
            if (tempFile != string.Empty)
            {
                imageFileName = tempFile;
            }
        }

		/// <summary>
		/// X座標取得
		/// </summary>
		/// <returns>X座標</returns>
		public long GetWidth() { return width; }

		/// <summary>
		/// Y座標取得
		/// </summary>
		/// <returns>Y座標</returns>
		public long GetHeight() { return height; }

        /// <summary>
        /// 色取得
        /// </summary>
        /// <returns>色</returns>
        public virtual Color[] GetPalette()
        {
            // Returns null until a subclass assigns colorPalette; callers must handle null.
            if (colorPalette == null)
            {
                return null;
            }

            return colorPalette.Entries;
        }

        /// <summary>
        /// イメージファイル名
        /// </summary>
        public String ImageFileName
        {
            get { return imageFileName; }
        }
        /// <summary>
        /// PDFデータへ書込
        /// </summary>
        public abstract EmPdfError WritePixels(PdfWriter writer, bool compress);
	};


}
