// SKELETON: bodies to be written (area C)
using System;
using System.Collections.Generic;
using System.IO;
using Alvovia.CxCommon.Change;
using Alvovia.CxCommon.Fed;

namespace Alvovia.CxCommon.CoReportsFile.Binary.Writer
{
	/// <summary>
	///		更新データ書き込みクラス
	/// </summary>
	internal class WriteUpdate : WriteCommon
	{
		public WriteUpdate(BinaryWriter writer) { throw new NotImplementedException(); }
		public void PageUpadateWrite(CxFedObject fedOrg, RenewalData renewal, DocumentHeader header) { throw new NotImplementedException(); }
		public void WriteDataRecord(int formNo, IndexInfo index, List<byte[]> binaryList) { throw new NotImplementedException(); }
	}
}
