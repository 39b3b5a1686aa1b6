// SKELETON: bodies to be written (area G)
using System;
using Alvovia.CxCommon.Fed.Object;

namespace Alvovia.CxCommon.Qrcode
{
	/// <summary>
	///		QRパラメータチェッククラス
	/// </summary>
	public class CheckParameter
	{
		public CheckParameter() { throw new NotImplementedException(); }
		public bool CheckAdjustType(EmBarAdjustType adjustType) { throw new NotImplementedException(); }
		public bool CheckCellWidth(long width) { throw new NotImplementedException(); }
		public bool CheckCellHeight(long height) { throw new NotImplementedException(); }
		public bool CheckCorrectWidth(long width) { throw new NotImplementedException(); }
		public bool CheckCorrectHeight(long height) { throw new NotImplementedException(); }
		public bool CheckEccLevel(EmEccLevel eccLevel) { throw new NotImplementedException(); }
		public bool CheckDataDivide(EmDataDivide dataDivide) { throw new NotImplementedException(); }
	}
}
