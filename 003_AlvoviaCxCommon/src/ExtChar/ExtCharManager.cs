// SKELETON: bodies to be written (area F)
using System;
using Alvovia.CxCommon.Fed;
using Alvovia.CxCommon.Fed.Object;

namespace Alvovia.CxCommon.ExtChar
{
	/// <summary>
	///		外字管理クラス
	/// </summary>
	public class ExtCharManager
	{
		public ExtCharManager() { throw new NotImplementedException(); }
		internal ExtCharList GetExtCharList { get { throw new NotImplementedException(); } }
		public bool IsExtCharFile() { throw new NotImplementedException(); }
		public bool IsExtChar(uint code) { throw new NotImplementedException(); }
		public int GetExtCharStyle(bool italic, bool bold) { throw new NotImplementedException(); }
		public void BinaryRead(byte[] data) { throw new NotImplementedException(); }
		public byte[] BinaryWrite() { throw new NotImplementedException(); }
		public bool ExtFileOpen(string fileName) { throw new NotImplementedException(); }
		public void ExtFileClose() { throw new NotImplementedException(); }
		public void CreateExtCharList(CxFedObject fed) { throw new NotImplementedException(); }
		public void CreateExtCharList(CxObject obj) { throw new NotImplementedException(); }
		public void SetFontList(CxFontList fonts, CxFontList fonts2) { throw new NotImplementedException(); }
	}
}
