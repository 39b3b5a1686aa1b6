/*
 * A PDF image object for a PNG file. PixelsPng loads the file at construction, and Write emits its
 * data between WriteStart and WriteEnd using this object's number.
 */
namespace Alvovia.CxCommon.PdfFile.Lib
{
	/// <summary>
	/// PNG画像オブジェクト
	/// </summary>
	internal class PngObject : PdfObject
	{
		/// <summary>画素クラス</summary>
		private PixelsPng pixels;
		
		public PngObject(PdfControl control, string fileName)
		{
			pixels = new PixelsPng(control, fileName);
			this.Init(control);
		}
		public override EmPdfError Write()
		{
			this.WriteStart();
			pixels.SetFilterSub(writer, this.GetObjectNo());
			return this.WriteEnd();
		}
	}
}
