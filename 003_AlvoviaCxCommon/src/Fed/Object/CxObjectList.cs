// SKELETON: bodies to be written (area A)
using System;
using System.Collections;

namespace Alvovia.CxCommon.Fed.Object
{
	/// <summary>
	///		オブジェクトリストクラス
	/// </summary>
	public class CxObjectList : IEnumerable, IDisposable
	{
		public CxObjectList(CxLayer layer) { throw new NotImplementedException(); }
		public CxObject this[int index] { get { throw new NotImplementedException(); } }
		public CxObject this[string name] { get { throw new NotImplementedException(); } }
		public int Count { get { throw new NotImplementedException(); } }
		public CxLayer Layer { get { throw new NotImplementedException(); } set { throw new NotImplementedException(); } }
		public int Add(CxObject obj) { throw new NotImplementedException(); }
		public void Remove(CxObject obj) { throw new NotImplementedException(); }
		public void Clear() { throw new NotImplementedException(); }
		public void ClearImageDatas() { throw new NotImplementedException(); }
		public void Copy(CxObjectList src) { throw new NotImplementedException(); }
		public void ObjectPositionMove(CxObject obj, int newIndex) { throw new NotImplementedException(); }
		public void Dispose() { throw new NotImplementedException(); }
		public IEnumerator GetEnumerator() { throw new NotImplementedException(); }
	}
}
