// SKELETON: bodies to be written (area I)
using System;
using System.Drawing;
using System.Reflection;
using System.Windows.Forms;

namespace Alvovia.CxCommon.Control
{
	/// <summary>
	///		バージョン情報ダイアログ
	/// </summary>
	public class AboutBox : Form
	{
		public AboutBox() { throw new NotImplementedException(); }
		public void SetMember(Assembly assembly, Image logo) { throw new NotImplementedException(); }
	}
}
