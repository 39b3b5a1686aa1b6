// SKELETON: bodies to be written (area A)
using System;
using System.Collections;

namespace Alvovia.CxCommon.Fed
{
	/// <summary>
	///		レイヤーリストクラス
	/// </summary>
	public class CxLayerList : IEnumerable, IDisposable
	{
		public CxLayerList(CxPage owner) { throw new NotImplementedException(); }
		public CxLayer this[int index] { get { throw new NotImplementedException(); } }
		public CxLayer this[string name] { get { throw new NotImplementedException(); } }
		public int Count { get { throw new NotImplementedException(); } }
		public int Add(CxLayer layer) { throw new NotImplementedException(); }
		public void Copy(CxLayerList src) { throw new NotImplementedException(); }
		public void LayerPositionMove(CxLayer layer, int newIndex) { throw new NotImplementedException(); }
		public void Dispose() { throw new NotImplementedException(); }
		public IEnumerator GetEnumerator() { throw new NotImplementedException(); }
	}
}
