// SKELETON: bodies to be written (area C)
using System;
using System.IO;
using Alvovia.CxCommon.Fed;
using Alvovia.CxCommon.Fed.Object;

namespace Alvovia.CxCommon.CoReportsFile.Binary.Reader
{
	/// <summary>
	///		フォーム読み込みクラス
	/// </summary>
	internal class ReadForm : ReadCommon
	{
		public ReadForm() { throw new NotImplementedException(); }
		public void SetBinaryReader(BinaryReader reader) { throw new NotImplementedException(); }
		public bool FedObjectRead(ref CxFedObject fed) { throw new NotImplementedException(); }
		public void ObjectListRead(CxObjectList list) { throw new NotImplementedException(); }
	}
}
