// SKELETON: bodies to be written (area D)
using System;
using System.Collections;
using System.IO;
using Alvovia.CxCommon.Draw;
using Alvovia.CxCommon.ExtChar;
using Alvovia.CxCommon.Fed;
using Alvovia.CxCommon.PdfFile.Lib;

namespace Alvovia.CxCommon.PdfFile
{
	/// <summary>
	///		PDFファイル出力クラス
	/// </summary>
	public class PdfFileWriter
	{
		public PdfFileWriter() { throw new NotImplementedException(); }
		public PdfControl Control { get { throw new NotImplementedException(); } }
		public Stream Stream { set { throw new NotImplementedException(); } }
		public EmDrawLevel DrawLevel { get { throw new NotImplementedException(); } set { throw new NotImplementedException(); } }
		public ExtCharManager ExtChar { get { throw new NotImplementedException(); } }
		public void StartJob(string fileName, string documentName, string workPath) { throw new NotImplementedException(); }
		public void StartJob(string fileName, string documentName, string workPath, Hashtable cMap, Hashtable embeddingFont) { throw new NotImplementedException(); }
		public void PageOut(CxFedObject fed, long drawFlags, ExtCharManager extChar, bool pageBreak) { throw new NotImplementedException(); }
		public void EndJob() { throw new NotImplementedException(); }
		public void AbortJob() { throw new NotImplementedException(); }
		public bool CheckPassword(string password) { throw new NotImplementedException(); }
		public bool IsUsingAes128() { throw new NotImplementedException(); }
		public bool IsUsingEmbeddingFont() { throw new NotImplementedException(); }
	}
}
