// SKELETON: bodies to be written (area A)
using System;
using System.Collections;

namespace Alvovia.CxCommon.Fed
{
	/// <summary>
	///		ページリストクラス
	/// </summary>
	public class CxPageList : IEnumerable
	{
		public CxPage this[int index] { get { throw new NotImplementedException(); } }
		public CxPage this[string name] { get { throw new NotImplementedException(); } }
		public int Count { get { throw new NotImplementedException(); } }
		public int Add(CxPage page) { throw new NotImplementedException(); }
		public IEnumerator GetEnumerator() { throw new NotImplementedException(); }
	}
}
