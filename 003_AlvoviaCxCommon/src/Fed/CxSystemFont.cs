// SKELETON: bodies to be written (area A)
using System;

namespace Alvovia.CxCommon.Fed
{
	/// <summary>
	///		システムフォントクラス
	/// </summary>
	public class CxSystemFont : IDisposable
	{
		public CxSystemFont() { throw new NotImplementedException(); }
		public CxFont GetCxFont(string fontName) { throw new NotImplementedException(); }
		public CxFont[] GetFontList() { throw new NotImplementedException(); }
		public void Dispose() { throw new NotImplementedException(); }
	}
}
