/*
 * Holds a password string and decides once, in the constructor, whether it is usable: it must be
 * non-empty, at most 8 characters when export is set or 56 otherwise, and made only of characters
 * in VALID_CHARACTERS. The result is cached in valid and read through IsValid, so changing Export
 * afterwards does not re-check the password.
 */
using System;

namespace Alvovia.CxCommon.CoReportsFile.Cipher
{
	/// <summary>
	/// 7bitの文字をとるパスワード文字列であることを判定するクラス
	/// </summary>
	[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
	public class Password
	{
		/// <summary>パスワードとして使える文字列 'a' - 'z', 'A' - 'Z', '0' - '9', 他1Byte文字</summary>
		private const string VALID_CHARACTERS = "abcdefghijklmnopqrstuvwxyzABCDEFGHIJKLMNOPQRSTUVWXYZ0123456789`~!@#$%^&*()_+-={}|[]\\:\";'<>?,./ ";

		/// <summary>
		/// パスワード文字列を返す
		/// </summary>
		/// <returns>パスワード文字列</returns>
		public string GetPasswrd()
		{
			// May return null when the constructor was given null, because the string is stored
			// even when it is invalid.
			return this.inPassword;
		}
		
	/// <summary>パスワード文字列</summary>
		private string inPassword = "";
		/// <summary>Exportオブジェクトで出力するものはtrue</summary>
		private bool export;
		public bool Export
		{
			get
			{
				return export;
			}
			set
			{
				export = value;
			}
		}
		/// <summary>パスワードが有効か</summary>
		private bool valid;

		/// <summary>
		/// コンストラクタ
		/// </summary>
		/// <param name="password">パスワード文字列</param>
		public Password(string password)
		{
			this.inPassword = password;
			// export has to be set before CheckPassword runs, because the length limit depends on
			// it.
			this.export = false;
			if(password == null || password.Length == 0)
			{
                this.valid = false;
				return;
			}
			this.valid = this.CheckPassword(password);
		}
		/// <summary>
		/// コンストラクタ
		/// </summary>
		/// <param name="password">パスワード文字列</param>
		/// <param name="isExport">Exportオブジェクトで出力するものはtrue</param>
		public Password(string password, bool isExport)
		{
			this.inPassword = password;
			this.export = isExport;
			if(password == null || password.Length == 0)
			{
                this.valid = false;
				return;
			}
			this.valid = this.CheckPassword(password);
		}

		/// <summary>パスワードの正当性を確認する</summary>
		/// <param name="password">パスワード文字列</param>
		/// <returns>有効か</returns>
		private bool CheckPassword(string password)
		{
			//長さの確認 exportは8文字まで、保護は56文字まで
			if(password.Length <= 0 || password.Length > (this.export ? 8 : 56))
			{
				// Example: a 9-character password passes when export is false (limit 56) but fails
				// here when export is true (limit 8).
				return false;
			}

			//パスワード文字の確認
			for (int index = 0; index < password.Length; index++)
			{
				// A single character outside the allowed set, such as a non-ASCII letter, makes
				// the whole password invalid.
				if (Password.VALID_CHARACTERS.IndexOf(password[index]) == -1)
				{
					return false;
				}
			}
			
			return true;
		}
	
		/// <summary>パスワードが有効か確認する</summary>
		/// <returns>有効か</returns>
		public bool IsValid()
		{
			return this.valid;
		}
	}
}
