// SKELETON: bodies to be written (area A)
using System;
using System.Drawing;

namespace Alvovia.CxCommon.Fed.Object
{
	/// <summary>
	///		円クラス
	/// </summary>
	public class CxCircle : CxGraphic
	{
		public CxCircle() { throw new NotImplementedException(); }
		public override EmLineStyle LineStyle { get { throw new NotImplementedException(); } set { throw new NotImplementedException(); } }
		public override long LineWidth { get { throw new NotImplementedException(); } set { throw new NotImplementedException(); } }
		public override Color LineColor { get { throw new NotImplementedException(); } set { throw new NotImplementedException(); } }
		public CxBorder Border { get { throw new NotImplementedException(); } }
		public long CenterX { get { throw new NotImplementedException(); } set { throw new NotImplementedException(); } }
		public long CenterY { get { throw new NotImplementedException(); } set { throw new NotImplementedException(); } }
		public long HankeiX { get { throw new NotImplementedException(); } set { throw new NotImplementedException(); } }
		public long HankeiY { get { throw new NotImplementedException(); } set { throw new NotImplementedException(); } }
	}
}
