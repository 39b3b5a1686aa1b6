/*
 * Wraps one image placed on a page and writes it as an image XObject. CreatePixels loads the file
 * with GDI+ and decides how its pixels reach the PDF. A PNG is handed to PixelsPng directly when
 * it has no alpha channel, or when PngSeparator.IsUsing() reports that alpha can be split off. Any
 * other image is painted onto a white 24-bit bitmap and saved as a temporary PNG first. Write
 * builds the image dictionary and colour space from the chosen pixels. It then streams the data
 * through PdfStream.BeginStream and EndStream without extra compression, because the pixels supply
 * their own filter.
 */
using System.Drawing;
using System.Drawing.Imaging;

namespace Alvovia.CxCommon.PdfFile.Lib
{
	/// <summary>
	///		PDFイメージクラス (画像 XObject)
	/// </summary>
	/// <remarks>
	/// PNG はその圧縮データ (IDAT) をそのまま FlateDecode のストリームにします。
	/// それ以外の形式と、アルファチャンネルを分けられない PNG は、白地に描いた一時 PNG にしてから出力します。
	/// </remarks>
	internal class PdfImage : PdfObject
	{
		private string fileName;
		private int width;
		private int height;
		private string resName;
		private PixelsPng pixels;

		public PdfImage(PdfControl control, string fileName, int width, int height, PixelsPng pixels) : base(control)
		{
			this.fileName = fileName;
			this.width = width;
			this.height = height;
			this.pixels = pixels;
			// The resource name is fixed at construction, e.g. "I3" when the control returns 3,
			// and GetResName hands it to the page content's Do operator.
			resName = "I" + control.GetImageResourceNo();
		}

		/// <summary>画像ファイル名</summary>
		internal string FileName
		{
			get { return fileName; }
		}

		/// <summary>描画する幅 (呼出し側の単位)</summary>
		internal int Width
		{
			get { return width; }
		}

		/// <summary>描画する高さ (呼出し側の単位)</summary>
		internal int Height
		{
			get { return height; }
		}

		/// <summary>
		/// リソース名 (I + 番号)
		/// </summary>
		public string GetResName()
		{
			return resName;
		}

		/// <summary>
		/// 画像ファイルを読み、出力用の画素クラスを作る (読めなければ null)
		/// </summary>
		internal static PixelsPng CreatePixels(PdfControl control, string fileName)
		{
			Image image;
			try
			{
				// Any load failure, such as a missing file or an unsupported format, is caught and
				// reported as null instead of an exception.
				image = Image.FromFile(fileName);
			}
			catch
			{
				return null;
			}
			using (image)
			{
				// PNG data is reused as is only when it carries no alpha, or when alpha can be
				// separated; otherwise it falls through to the flattening path below.
				if (image.RawFormat.Equals(ImageFormat.Png) && (!Image.IsAlphaPixelFormat(image.PixelFormat) || PngSeparator.IsUsing()))
				{
					PixelsPng png = new PixelsPng(control, fileName, image);
					png.readIHDR();
					return png;
				}
				// 24bpp RGB has no alpha channel, so after Clear(White) every transparent pixel
				// ends up white.
				using (Bitmap bitmap = new Bitmap(image.Width, image.Height, PixelFormat.Format24bppRgb))
				{
					using (Graphics g = Graphics.FromImage(bitmap))
					{
						g.Clear(Color.White);
						g.DrawImage(image, 0, 0, image.Width, image.Height);
					}
					// The flattened bitmap is saved as PNG so that the same PixelsPng path can
					// serve it, with the temporary file as its data source.
					string tempFile = control.WorkFile.GetTemporaryFileName();
					bitmap.Save(tempFile, ImageFormat.Png);
					PixelsPng pixels = new PixelsPng(control, fileName, bitmap);
					pixels.SetInfo(bitmap, tempFile);
					return pixels;
				}
			}
		}

		public override EmPdfError Write()
		{
			WriteStart();
			writer.Write("<< /Type /XObject /Subtype /Image /Width ");
			writer.Write(pixels.GetWidth());
			writer.Write(" /Height ");
			writer.Write(pixels.GetHeight());
			writer.Write(" /BitsPerComponent ");
			writer.Write(pixels.GetBitsPerComponent());
			writer.Write(" /ColorSpace ");
			WriteColorSpace();
			writer.WriteEOL();
			pixels.SetFilter(writer);
			// Compression is passed as false, so BeginStream writes no /Filter; the only filter
			// entry is the one pixels.SetFilter wrote just before.
			StreamLength length = PdfStream.BeginStream(control, objectNo, false);
			pixels.WritePixels(writer, false);
			PdfStream.EndStream(control, length, false);
			return WriteEnd();
		}

		/// <summary>
		/// 色空間 (パレット画像はパレットを参照表にした Indexed)
		/// </summary>
		private void WriteColorSpace()
		{
			switch (pixels.GetColorSpace())
			{
				case Pixels.PDF_IMAGE_CS_DEVICEGRAY:
					writer.Write("/DeviceGray");
					break;
				case Pixels.PDF_IMAGE_CS_DEVICEPALETTE:
					Color[] palette = pixels.GetPalette();
					byte[] lookup = new byte[palette.Length * 3];
					for (int i = 0; i < palette.Length; i++)
					{
						lookup[i * 3] = palette[i].R;
						lookup[i * 3 + 1] = palette[i].G;
						lookup[i * 3 + 2] = palette[i].B;
					}
					// The lookup table is a string, so it is encrypted with this object's key.
					if (control.Crypto)
					{
						lookup = new Crypto(control, objectNo, 0, false).Encrypt(lookup, false);
					}
					writer.Write("[/Indexed /DeviceRGB ");
					// /Indexed takes the highest index, so a 16-colour palette gives 15 and a
					// 48-byte lookup string.
					writer.Write(palette.Length - 1);
					writer.WriteSpace();
					writer.WriteByteText(lookup, lookup.Length);
					writer.Write("]");
					break;
				default:
					writer.Write("/DeviceRGB");
					break;
			}
		}
	}
}
