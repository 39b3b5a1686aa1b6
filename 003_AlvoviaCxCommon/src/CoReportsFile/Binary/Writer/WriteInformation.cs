// SKELETON: bodies to be written (area C)
using System;
using System.IO;

namespace Alvovia.CxCommon.CoReportsFile.Binary.Writer
{
	/// <summary>
	///		ドキュメント情報書き込みクラス
	/// </summary>
	internal class WriteInformation : WriteCommon
	{
		public WriteInformation(BinaryWriter writer) { throw new NotImplementedException(); }
		public void DocumentHeaderWrite(DocumentHeader header) { throw new NotImplementedException(); }
		public void DocumentPrinterWtite(PrinterHeader printer) { throw new NotImplementedException(); }
		public void FormIndexWrite(IndexInfo index) { throw new NotImplementedException(); }
		public void PageIndexWrite(IndexInfo index) { throw new NotImplementedException(); }
	}
}
