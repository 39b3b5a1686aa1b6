// SKELETON: bodies to be written (area B)
using System;
using System.Collections;

namespace Alvovia.CxCommon.Change
{
	/// <summary>
	///		プロパティ変更データリストクラス
	/// </summary>
	public class ChangeList : IEnumerable
	{
		public ChangeList() { throw new NotImplementedException(); }
		public ChangeData this[int index] { get { throw new NotImplementedException(); } }
		public int Count { get { throw new NotImplementedException(); } }
		public int Add(ChangeData data) { throw new NotImplementedException(); }
		public void Remove(ChangeData data) { throw new NotImplementedException(); }
		public void Clear() { throw new NotImplementedException(); }
		public IEnumerator GetEnumerator() { throw new NotImplementedException(); }
	}
}
