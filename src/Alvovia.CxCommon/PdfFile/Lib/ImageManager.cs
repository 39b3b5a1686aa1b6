using System.Collections;

namespace Alvovia.CxCommon.PdfFile.Lib
{
	/// <summary>
	///		イメージ管理クラス
	/// </summary>
	/// <remarks>
	/// 文書で使う画像を、ファイル名と描画サイズが同じなら1つの XObject として共有します。
	/// </remarks>
	internal class ImageManager
	{
		private PdfControl control;
		private ArrayList images = new ArrayList();

		public ImageManager(PdfControl control)
		{
			this.control = control;
		}

		/// <summary>
		/// 画像取得 (読めない画像なら null)
		/// </summary>
		public PdfImage GetImage(string fileName, int width, int height)
		{
			foreach (PdfImage image in images)
			{
				if (image.FileName == fileName && image.Width == width && image.Height == height)
				{
					return image;
				}
			}
			// The file is read before the object is made, so an unreadable image takes no object
			// number.
			PixelsPng pixels = PdfImage.CreatePixels(control, fileName);
			if (pixels == null)
			{
				return null;
			}
			PdfImage newImage = new PdfImage(control, fileName, width, height, pixels);
			images.Add(newImage);
			return newImage;
		}

		public int Count()
		{
			return images.Count;
		}

		/// <summary>
		/// リソース辞書の /XObject を出力する
		/// </summary>
		public void WriteChild(PdfWriter writer)
		{
			writer.Write("/XObject <<");
			foreach (PdfImage image in images)
			{
				writer.Write(" /");
				writer.Write(image.GetResName());
				writer.WriteSpace();
				writer.Write(image.GetObjectNo());
				writer.Write(" 0 R");
			}
			writer.Write(" >>");
			writer.WriteEOL();
		}

		/// <summary>
		/// まだ出力していない画像オブジェクトを出力する
		/// </summary>
		public void WriteImage(PdfWriter writer)
		{
			foreach (PdfImage image in images)
			{
				if (image.GetAddress() == PdfWriter.UNKNOWN_ADDRESS)
				{
					image.Write();
				}
			}
		}

		public void Close()
		{
			images.Clear();
		}
	}
}
