// SKELETON: bodies to be written (area A)
using System;
using System.Collections;

namespace Alvovia.CxCommon.Fed
{
	/// <summary>
	///		フォントリストクラス
	/// </summary>
	public class CxFontList : IEnumerable
	{
		public CxFontList() { throw new NotImplementedException(); }
		public CxFontList(CxSystemFont systemFont) { throw new NotImplementedException(); }
		public CxFont this[string fontName] { get { throw new NotImplementedException(); } }
		public int Count { get { throw new NotImplementedException(); } }
		public void Add(CxFont font) { throw new NotImplementedException(); }
		public CxFont GetCxFont(long fontNo) { throw new NotImplementedException(); }
		public CxFont CreateCxFont(string fontName) { throw new NotImplementedException(); }
		public IEnumerator GetEnumerator() { throw new NotImplementedException(); }
	}
}
