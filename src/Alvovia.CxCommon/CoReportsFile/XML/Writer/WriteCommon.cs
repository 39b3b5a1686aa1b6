using System;
using System.Drawing;

namespace Alvovia.CxCommon.CoReportsFile.XML.Writer
{
	/// <summary>
	///		XML書き込み共通クラス (Reader.ReadCommon の XmlCom と ConvStringToColor の対)
	/// </summary>
	internal class WriteCommon
	{
		/// <summary>ドキュメントのプロパティ</summary>
		private XmlCommon xmlCom;

		public WriteCommon()
		{
			this.xmlCom = new XmlCommon();
		}

		/// <summary>
		/// ドキュメントのプロパティ
		/// </summary>
		public XmlCommon XmlCom
		{
			get { return this.xmlCom; }
		}

		/// <summary>
		/// 色を文字列 ("0x" に続く RRGGBB) に変換する
		/// </summary>
		/// <param name="color">色</param>
		/// <returns>色の文字列 (例 "0xFF8000")</returns>
		public string ConvColorToString(Color color)
		{
			return string.Format("0x{0:X2}{1:X2}{2:X2}", color.R, color.G, color.B);
		}
	}
}
