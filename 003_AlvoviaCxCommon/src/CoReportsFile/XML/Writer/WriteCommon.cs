// SKELETON: bodies to be written (area C)
using System;
using System.Drawing;

namespace Alvovia.CxCommon.CoReportsFile.XML.Writer
{
	/// <summary>
	///		XML書き込み共通クラス
	/// </summary>
	internal class WriteCommon
	{
		public WriteCommon() { throw new NotImplementedException(); }
		public XmlCommon XmlCom { get { throw new NotImplementedException(); } }
		public string ConvColorToString(Color color) { throw new NotImplementedException(); }
	}
}
