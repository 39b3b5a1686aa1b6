// SKELETON: bodies to be written (area B)
using System;
using System.Collections;

namespace Alvovia.CxCommon.Change
{
	/// <summary>
	///		更新データリストクラス
	/// </summary>
	public class RenewalDataList : ArrayList
	{
		public PropChange Find(long id) { throw new NotImplementedException(); }
		public void MoveBottom(PropChange propChange) { throw new NotImplementedException(); }
	}
}
