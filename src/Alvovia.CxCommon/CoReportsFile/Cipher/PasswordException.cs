/*
 * An exception whose Message is a localized text, looked up in the StringTable under the
 * invalid-password key when the exception is built; it replaces the base message.
 */
using System;

namespace Alvovia.CxCommon.CoReportsFile.Cipher
{
	/// <summary>
	/// PasswordException の概要の説明です。
	/// </summary>
	public class PasswordException : System.Exception
	{
		private string errorMassage = "";

		public PasswordException()
		{
			Alvovia.CxCommon.Util.StringTable st = new Alvovia.CxCommon.Util.StringTable();
			errorMassage = st.GetString("Alvovia.CxCommon.Error.InvalidPassword");
		}


		public override string Message
		{
			get
			{
				return errorMassage;
			}
		}

	}
}
