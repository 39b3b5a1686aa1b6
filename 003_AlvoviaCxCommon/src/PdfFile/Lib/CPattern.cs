// SKELETON: bodies to be written (area D)
using System;

namespace Alvovia.CxCommon.PdfFile.Lib
{
	/// <summary>
	///		パターンクラス
	/// </summary>
	internal class CPattern : PdfObject
	{
		public CPattern(PdfControl control, int type, int resNo) : base(control) { throw new NotImplementedException(); }
		public override EmPdfError Write() { throw new NotImplementedException(); }
		public int Type { get { throw new NotImplementedException(); } }
		public GradationData GraData { get { throw new NotImplementedException(); } }
		public void SetGradationData(GradationData gd) { throw new NotImplementedException(); }
		public void SetResource(long resourceObjNo) { throw new NotImplementedException(); }
		public string GetResName() { throw new NotImplementedException(); }
	}
}
