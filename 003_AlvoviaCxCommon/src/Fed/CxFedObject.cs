// SKELETON: bodies to be written (area A)
using System;
using Alvovia.CxCommon.Fed.Object;
using Alvovia.CxCommon.Fed.Printer;
using Alvovia.CxCommon.Util;

namespace Alvovia.CxCommon.Fed
{
	/// <summary>
	///		フォーム(Fed)データクラス
	/// </summary>
	public class CxFedObject : IDisposable
	{
		public CxFedObject() { throw new NotImplementedException(); }
		public CxFedObject(string workPath) { throw new NotImplementedException(); }
		public void Dispose() { throw new NotImplementedException(); }
		public int Index { get { throw new NotImplementedException(); } set { throw new NotImplementedException(); } }
		public CxHeader Header { get { throw new NotImplementedException(); } }
		public CxPageList PageList { get { throw new NotImplementedException(); } }
		public CxPrinterList PrinterList { get { throw new NotImplementedException(); } }
		public CxFontList FontList { get { throw new NotImplementedException(); } }
		public WorkFile WorkFile { get { throw new NotImplementedException(); } }
		public CxFedObject Clone() { throw new NotImplementedException(); }
		public void Copy(CxFedObject src) { throw new NotImplementedException(); }
		public void ClearImageDatas() { throw new NotImplementedException(); }
		public void CreateIndexList() { throw new NotImplementedException(); }
		public void CreateObjectIdList() { throw new NotImplementedException(); }
		public void RecalcObjectIndex() { throw new NotImplementedException(); }
		public CxObject FindObjectByName(string name) { throw new NotImplementedException(); }
		public CxBaseClass FindObjectIdClass(ulong objectId) { throw new NotImplementedException(); }
		public CxBaseClass FindIndexClass(int index) { throw new NotImplementedException(); }
		public string WorkFileName() { throw new NotImplementedException(); }
	}
}
