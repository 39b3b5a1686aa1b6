// SKELETON: bodies to be written (area D)
using System;

namespace Alvovia.CxCommon.PdfFile.Lib
{
	/// <summary>
	///		イメージ管理クラス
	/// </summary>
	internal class ImageManager
	{
		public ImageManager(PdfControl control) { throw new NotImplementedException(); }
		public PdfImage GetImage(string fileName, int width, int height) { throw new NotImplementedException(); }
		public int Count() { throw new NotImplementedException(); }
		public void WriteChild(PdfWriter writer) { throw new NotImplementedException(); }
		public void WriteImage(PdfWriter writer) { throw new NotImplementedException(); }
		public void Close() { throw new NotImplementedException(); }
	}
}
