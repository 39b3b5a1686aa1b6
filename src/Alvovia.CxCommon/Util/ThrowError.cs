using System;
using System.Reflection;

namespace Alvovia.CxCommon.Util
{
	/// <summary>
	/// 文字列テーブルのメッセージで例外を発生させるクラス
	/// </summary>
	public class ThrowError
	{
		private StringTable stringTable;

		/// <summary>
		/// コンストラクタ (CxCommon の文字列テーブルを使う)
		/// </summary>
		public ThrowError()
		{
			stringTable = new StringTable();
		}

		/// <summary>
		/// コンストラクタ
		/// </summary>
		/// <param name="resourceName">文字列テーブルのリソース名</param>
		/// <param name="assembly">文字列テーブルを持つアセンブリ</param>
		public ThrowError(string resourceName, Assembly assembly)
		{
			stringTable = new StringTable(resourceName, assembly);
		}

		/// <summary>
		/// キーのメッセージで例外を発生させる
		/// </summary>
		public void ThrowKey(string key)
		{
			ThrowKeyMessage(key, "");
		}

		/// <summary>
		/// キーのメッセージに文字列を付けて例外を発生させる
		/// </summary>
		public void ThrowKeyMessage(string key, string message)
		{
			// A key missing from the table still gives a message that names the error.
			throw new Exception((stringTable.GetString(key) ?? key) + message);
		}
	}
}
