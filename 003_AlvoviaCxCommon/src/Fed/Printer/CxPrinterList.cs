// SKELETON: bodies to be written (area A)
using System;
using System.Collections;

namespace Alvovia.CxCommon.Fed.Printer
{
	/// <summary>
	///		プリンタリストクラス
	/// </summary>
	public class CxPrinterList : IEnumerable
	{
		public static int GetInstalledPrintersCount() { throw new NotImplementedException(); }
		public CxPrinter this[int index] { get { throw new NotImplementedException(); } }
		public int Count { get { throw new NotImplementedException(); } }
		public int Add(CxPrinter printer) { throw new NotImplementedException(); }
		public IEnumerator GetEnumerator() { throw new NotImplementedException(); }
	}
}
