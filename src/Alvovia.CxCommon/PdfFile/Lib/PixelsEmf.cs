using System.Drawing;

namespace Alvovia.CxCommon.PdfFile.Lib
{
	/// <summary>
	/// コレクトPDF画像出力拡張モードf文字列描画出力クラス
	/// </summary>
	internal class PixelsEmf : Pixels
	{
		/// <summary>
		/// コンストラクタ
		/// </summary>
		/// <param name="pdfControl">制御クラスのポインタ</param>
		/// <param name="fileName">ビットマップファイル名</param>
		public PixelsEmf(PdfControl pdfControl, string fileName)
		{
			// Reads from the file; the other constructor takes an image that is already loaded.
			this.Init(pdfControl, fileName);
		}		
		/// <summary>
		/// コンストラクタ
		/// </summary>
		/// <param name="pdfControl">制御クラスのポインタ</param>
		/// <param name="fileName">ビットマップファイル名</param>
		/// <param name="image">ビットマップデータ</param>
		public PixelsEmf(PdfControl pdfControl, string fileName, Image image)
		{
			this.Init(pdfControl, fileName, image);
		}
		
		/// <summary>画素データの出力</summary>
		/// <param name="writer">ライトクラスのポインタ</param>
		/// <param name="compress">圧縮を行うか？true/false</param>
		/// <returns>エラーコード</returns>
		public override EmPdfError WritePixels(PdfWriter writer, bool compress)
		{
			// Writes no pixel data and always reports success, so an EMF image adds nothing to the
			// stream.
			return EmPdfError.NoError;
		}
	}
}
