using System;

namespace Alvovia.CxCommon.CoReportsFile.Cipher
{
	/// <summary>
	/// MD5 ダイジェストを求めるクラス
	/// </summary>
	/// <remarks>
	/// 文字配列の各要素を1バイト (下位8ビット) として扱い、ダイジェストも1要素1バイトの文字配列で返します。
	/// </remarks>
	[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
	public class MD5
	{
		private char[] digest;

		/// <summary>
		/// コンストラクタ (ダイジェストを計算する)
		/// </summary>
		/// <param name="data">データ</param>
		/// <param name="length">データの要素数</param>
		public MD5(char[] data, uint length)
		{
			byte[] bytes = new byte[length];
			for (int i = 0; i < bytes.Length; i++)
			{
				bytes[i] = (byte)data[i];
			}
			byte[] hash;
			using (System.Security.Cryptography.MD5 md5 = System.Security.Cryptography.MD5.Create())
			{
				hash = md5.ComputeHash(bytes);
			}
			digest = new char[hash.Length];
			for (int i = 0; i < hash.Length; i++)
			{
				digest[i] = (char)hash[i];
			}
		}

		/// <summary>
		/// ダイジェスト (16要素)
		/// </summary>
		public char[] GetDigest()
		{
			return digest;
		}
	}
}
