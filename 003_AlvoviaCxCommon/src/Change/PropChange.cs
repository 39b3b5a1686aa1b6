// SKELETON: bodies to be written (area B)
using System;

namespace Alvovia.CxCommon.Change
{
	/// <summary>
	///		対象ごとのプロパティ変更クラス
	/// </summary>
	public class PropChange
	{
		public PropChange() { throw new NotImplementedException(); }
		public long Id { get { throw new NotImplementedException(); } set { throw new NotImplementedException(); } }
		public ChangeList ChangeList { get { throw new NotImplementedException(); } }
	}
}
