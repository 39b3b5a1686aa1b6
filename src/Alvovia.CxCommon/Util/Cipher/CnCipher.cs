namespace Alvovia.CxCommon.Util.Cipher
{
	/// <summary>
	/// XML文書ヘッダの製品情報ブロック (Product) を復号するクラス
	/// </summary>
	/// <remarks>
	/// このブロックの鍵はコードベースに含まれていないため復号できません。Decode は常に
	/// 復号できないことを返し、読込み側はヘッダの既定値 (Flag) をそのまま使います。
	/// </remarks>
	public class CnCipher
	{
		/// <summary>
		/// コンストラクタ
		/// </summary>
		public CnCipher()
		{
		}

		/// <summary>
		/// 製品情報ブロックを復号する
		/// </summary>
		/// <param name="input">暗号化されたブロック (24バイト)</param>
		/// <param name="output">復号結果 (復号できない場合は変更しない)</param>
		/// <returns>false:復号できない</returns>
		public bool Decode(ref byte[] input, ref byte[] output)
		{
			return false;
		}
	}
}
