// SKELETON: bodies to be written (area B)
using System;
using System.Collections;

namespace Alvovia.CxCommon.Change
{
	/// <summary>
	///		更新データクラス
	/// </summary>
	public class RenewalData
	{
		public RenewalData() { throw new NotImplementedException(); }
		public int FormNo { get { throw new NotImplementedException(); } set { throw new NotImplementedException(); } }
		public ArrayList PrintersList { get { throw new NotImplementedException(); } }
		public ArrayList FormsList { get { throw new NotImplementedException(); } }
		public ArrayList PageList { get { throw new NotImplementedException(); } }
		public ArrayList LayersList { get { throw new NotImplementedException(); } }
		public ArrayList ObjectsList { get { throw new NotImplementedException(); } }
		public SortedList DrawObjectList { get { throw new NotImplementedException(); } }
		public void Clear() { throw new NotImplementedException(); }
	}
}
