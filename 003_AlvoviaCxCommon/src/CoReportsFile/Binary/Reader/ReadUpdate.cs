// SKELETON: bodies to be written (area C)
using System;
using System.IO;
using Alvovia.CxCommon.Change;
using Alvovia.CxCommon.Fed;

namespace Alvovia.CxCommon.CoReportsFile.Binary.Reader
{
	/// <summary>
	///		更新データ読み込みクラス
	/// </summary>
	internal class ReadUpdate : ReadCommon
	{
		public ReadUpdate() { throw new NotImplementedException(); }
		public void SetBinaryReader(BinaryReader reader) { throw new NotImplementedException(); }
		public void PageUpadateRead(ref CxFedObject fed, DocumentHeader header) { throw new NotImplementedException(); }
		public void PageUpadateReadForAnnotation(ref CxFedObject fed, DocumentHeader header) { throw new NotImplementedException(); }
		public void AddFontList(CxFontList fontList, DocumentHeader header) { throw new NotImplementedException(); }
		public RenewalData GetRenewalData(ref CxFedObject fed, DocumentHeader header) { throw new NotImplementedException(); }
		public bool DataRecordIndexRead(ref IndexInfo index) { throw new NotImplementedException(); }
	}
}
