// SKELETON: bodies to be written (area I)
using System;

namespace Alvovia.CxCommon.Control.View
{
	/// <summary>
	///		印刷状態変更イベントクラス
	/// </summary>
	public class PrintingEventArgs
	{
		public PrintingEventArgs() { throw new NotImplementedException(); }
		protected void Initalize(bool ended, int printedCount) { throw new NotImplementedException(); }
		public bool Cancel { get { throw new NotImplementedException(); } set { throw new NotImplementedException(); } }
	}
}
