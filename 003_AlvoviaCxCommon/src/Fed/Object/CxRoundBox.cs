// SKELETON: bodies to be written (area A)
using System;

namespace Alvovia.CxCommon.Fed.Object
{
	/// <summary>
	///		角丸四角形クラス
	/// </summary>
	public class CxRoundBox : CxBox
	{
		public CxRoundBox() { throw new NotImplementedException(); }
		public long RoundSize { get { throw new NotImplementedException(); } set { throw new NotImplementedException(); } }
		public long RoundType { get { throw new NotImplementedException(); } set { throw new NotImplementedException(); } }
		public long GetMaxRoundSize() { throw new NotImplementedException(); }
	}
}
