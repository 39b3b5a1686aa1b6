// SKELETON: bodies to be written (area F)
using System;

namespace Alvovia.CxCommon.ExtChar
{
	/// <summary>
	///		外字フォントクラス
	/// </summary>
	internal class ExtCharFont
	{
		public uint Code { get { throw new NotImplementedException(); } }
		public int Style { get { throw new NotImplementedException(); } }
		public string FontName { get { throw new NotImplementedException(); } }
		public Glyph Glyph { get { throw new NotImplementedException(); } }
		public uint GetSize() { throw new NotImplementedException(); }
		public ExtCharFont Clone() { throw new NotImplementedException(); }
	}
}
