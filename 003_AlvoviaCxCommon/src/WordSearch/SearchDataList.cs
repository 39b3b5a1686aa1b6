// SKELETON: bodies to be written (area I)
using System;
using System.Collections;

namespace Alvovia.CxCommon.WordSearch
{
	/// <summary>
	///		検索結果リストクラス
	/// </summary>
	public class SearchDataList : IEnumerable
	{
		public SearchDataList() { throw new NotImplementedException(); }
		public SearchData this[int index] { get { throw new NotImplementedException(); } }
		public int Count { get { throw new NotImplementedException(); } }
		public int Add(SearchData data) { throw new NotImplementedException(); }
		public void Clear() { throw new NotImplementedException(); }
		public IEnumerator GetEnumerator() { throw new NotImplementedException(); }
	}
}
