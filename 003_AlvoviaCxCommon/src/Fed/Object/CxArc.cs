// SKELETON: bodies to be written (area A)
using System;

namespace Alvovia.CxCommon.Fed.Object
{
	/// <summary>
	///		円弧クラス
	/// </summary>
	public class CxArc : CxCircle
	{
		public CxArc() { throw new NotImplementedException(); }
		public EmArcType ArcType { get { throw new NotImplementedException(); } set { throw new NotImplementedException(); } }
		public long StartAngle { get { throw new NotImplementedException(); } set { throw new NotImplementedException(); } }
		public long EndAngle { get { throw new NotImplementedException(); } set { throw new NotImplementedException(); } }
	}
}
