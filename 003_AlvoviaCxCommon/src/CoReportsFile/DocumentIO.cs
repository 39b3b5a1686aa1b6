// SKELETON: bodies to be written (area C)
using System;
using System.Collections;
using Alvovia.CxCommon.ExtChar;
using Alvovia.CxCommon.Fed;
using Alvovia.CxCommon.Fed.Object;
using Alvovia.CxCommon.CoReportsFile.Binary.Writer;
using Alvovia.CxCommon.PdfFile;
using Alvovia.CxCommon.TiffFile;

namespace Alvovia.CxCommon.CoReportsFile
{
	/// <summary>
	///		ドキュメント入出力クラス
	/// </summary>
	public class DocumentIO : IDisposable
	{
		public DocumentIO() { throw new NotImplementedException(); }
		public DocumentIO(string workPath) { throw new NotImplementedException(); }
		public void Open(string fileName) { throw new NotImplementedException(); }
		public void Open(string fileName, string password) { throw new NotImplementedException(); }
		public void Dispose() { throw new NotImplementedException(); }
		public CxFedObject this[int index] { get { throw new NotImplementedException(); } }
		public int Count { get { throw new NotImplementedException(); } }
		public int AllPages { get { throw new NotImplementedException(); } }
		public int ActivePage { get { throw new NotImplementedException(); } set { throw new NotImplementedException(); } }
		public PageInfo GetPageInfo(int pageIndex) { throw new NotImplementedException(); }
		public void ReadContinuousStart() { throw new NotImplementedException(); }
		public void ReadContinuousEnd() { throw new NotImplementedException(); }
		public string DocumentName { get { throw new NotImplementedException(); } }
		public string Author { get { throw new NotImplementedException(); } }
		public string Keywords { get { throw new NotImplementedException(); } }
		public string Application { get { throw new NotImplementedException(); } }
		public DateTime CreationTime { get { throw new NotImplementedException(); } }
		public bool Compress { get { throw new NotImplementedException(); } }
		public bool AllowPrint { get { throw new NotImplementedException(); } }
		public bool NullBlank { get { throw new NotImplementedException(); } }
		public bool PasswordDlg { get { throw new NotImplementedException(); } set { throw new NotImplementedException(); } }
		public ExtCharManager ExtCharManager { get { throw new NotImplementedException(); } }
		public void Save(string fileName, BinaryFileWriter binaryWriter) { throw new NotImplementedException(); }
		public void ConvertToPdf(string fileName, string password, PdfFileWriter pdfWriter, Hashtable cMap, Hashtable embeddingFont) { throw new NotImplementedException(); }
		public void ConvertToTiff(string fileName, string password, TiffFileWriter tiffWriter) { throw new NotImplementedException(); }
		public CxObjectList GetEditObjectList(int pageIndex) { throw new NotImplementedException(); }
		public int GetEditObjectsCount(int pageIndex) { throw new NotImplementedException(); }
		public void AddEditObjectList(int pageIndex, CxObjectList objects) { throw new NotImplementedException(); }
		public CxFont GetEditCxFont(string fontName) { throw new NotImplementedException(); }
		public CxFont GetEditCxFont(long fontNo) { throw new NotImplementedException(); }
		public void AddEditCxFont(int pageIndex, CxFont font) { throw new NotImplementedException(); }
	}
}
