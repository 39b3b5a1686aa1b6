// SKELETON: bodies to be written (area C)
using System;
using System.Collections;
using Alvovia.CxCommon.ExtChar;
using Alvovia.CxCommon.Fed;
using Alvovia.CxCommon.Fed.Object;
using Alvovia.CxCommon.Util;

namespace Alvovia.CxCommon.CoReportsFile
{
	/// <summary>
	///		プレビューページリストクラス
	/// </summary>
	public class PreviewPageList : IEnumerable, IDisposable
	{
		public PreviewPageList() { throw new NotImplementedException(); }
		public PreviewPageList(string workPath) { throw new NotImplementedException(); }
		public CxFedObject this[int index] { get { throw new NotImplementedException(); } set { throw new NotImplementedException(); } }
		public int Count { get { throw new NotImplementedException(); } }
		public int AllPages { get { throw new NotImplementedException(); } }
		public void Add(CxFedObject fed) { throw new NotImplementedException(); }
		public void Clear() { throw new NotImplementedException(); }
		public void AddPageInfo(PageInfo pageInfo) { throw new NotImplementedException(); }
		public PageInfo GetPageInfo(int pageIndex) { throw new NotImplementedException(); }
		public CxObjectList GetEditObjectList(int pageIndex) { throw new NotImplementedException(); }
		public string DocumentName { get { throw new NotImplementedException(); } set { throw new NotImplementedException(); } }
		public bool NullBlank { get { throw new NotImplementedException(); } set { throw new NotImplementedException(); } }
		public ExtCharManager ExtCharMng { get { throw new NotImplementedException(); } set { throw new NotImplementedException(); } }
		public WorkFile WorkFile { get { throw new NotImplementedException(); } }
		public void Dispose() { throw new NotImplementedException(); }
		public IEnumerator GetEnumerator() { throw new NotImplementedException(); }
	}
}
