// SKELETON: bodies to be written (area C)
using System;
using System.IO;
using Alvovia.CxCommon.Util;

namespace Alvovia.CxCommon.CoReportsFile.Binary.Reader
{
	/// <summary>
	///		ドキュメント情報読み込みクラス
	/// </summary>
	internal class ReadInformation : ReadCommon
	{
		public ReadInformation(BinaryReader reader) { throw new NotImplementedException(); }
		public bool CheckBinaryDocumentId() { throw new NotImplementedException(); }
		public bool DocumentHeaderRead(ref DocumentHeader header) { throw new NotImplementedException(); }
		public bool DocumentPrinterRead(ref PrinterHeader printer) { throw new NotImplementedException(); }
		public bool FormIndexRead(ref IndexInfo index) { throw new NotImplementedException(); }
		public bool PageIndexRead(ref IndexInfo index) { throw new NotImplementedException(); }
		public void RemoveData(string tempFile, bool compressed, WorkFile workFile) { throw new NotImplementedException(); }
	}
}
