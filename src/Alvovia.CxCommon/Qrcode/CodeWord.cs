using System;

namespace Alvovia.CxCommon.Qrcode
{
	/// <summary>
	///		コード語クラス
	/// </summary>
	/// <remarks>
	///		全ブロックのデータコード語をブロック順に並べ、その後に各ブロックのリード・ソロモン
	///		誤り訂正コード語をブロック順に並べます。配置の順(インターリーブ)は CellHelper が決めます。
	/// </remarks>
	internal class CodeWord
	{
		/// <summary> GF(2^8) の原始多項式 x^8+x^4+x^3+x^2+1 </summary>
		private const int GF_POLY = 0x11D;

		private byte[] codeWord;

		/// <summary>
		///		コンストラクタ
		/// </summary>
		/// <param name="param">QRパラメータ</param>
		/// <param name="data">データコード語(データ容量分)</param>
		public CodeWord(QRParam param, byte[] data)
		{
			QRVersionInfo info = new QRVersionInfo(param);
			AfterDivInfo div = new AfterDivInfo(param);
			int dataCapa = info.GetDataCapaInfo();
			int blocks = info.GetDivideInfo();

			codeWord = new byte[info.GetTotalCWInfo()];
			Array.Copy(data, codeWord, Math.Min(dataCapa, data.Length));

			byte[] divisor = MakeDivisor(div.RsLength);
			int pos = 0;
			for (int b = 0; b < blocks; b++)
			{
				// The first Data1st blocks are short; the rest carry one more data codeword.
				int len = div.DataLength + (b < div.Data1st ? 0 : 1);
				MakeRemainder(pos, len, divisor, dataCapa + b * div.RsLength);
				pos += len;
			}
		}

		/// <summary>
		///		コード語を取得します。範囲外は 0 です。
		/// </summary>
		public byte Item(int index)
		{
			// CellHelper.InterLeave reads one position past each block run, so out of range
			// reads give 0 rather than throwing.
			if (index < 0 || index >= codeWord.Length) return 0;
			return codeWord[index];
		}

		/// <summary>
		///		GF(2^8) の乗算
		/// </summary>
		private static byte Multiply(int x, int y)
		{
			int z = 0;
			for (int i = 7; i >= 0; i--)
			{
				z = (z << 1) ^ ((z >> 7) * GF_POLY);
				z ^= ((y >> i) & 1) * x;
			}
			return (byte)z;
		}

		/// <summary>
		///		生成多項式 (x-α^0)(x-α^1)…(x-α^(degree-1)) の係数(最高次の 1 を除く、高次から)
		/// </summary>
		private static byte[] MakeDivisor(int degree)
		{
			byte[] result = new byte[degree];
			result[degree - 1] = 1;
			int root = 1;
			for (int i = 0; i < degree; i++)
			{
				for (int j = 0; j < degree; j++)
				{
					result[j] = Multiply(result[j], root);
					if (j + 1 < degree)
					{
						result[j] ^= result[j + 1];
					}
				}
				root = Multiply(root, 0x02);
			}
			return result;
		}

		/// <summary>
		///		1ブロックのデータを生成多項式で割った剰余を誤り訂正コード語として書き込みます。
		/// </summary>
		private void MakeRemainder(int start, int length, byte[] divisor, int eccPos)
		{
			byte[] rem = new byte[divisor.Length];
			for (int i = 0; i < length; i++)
			{
				byte factor = (byte)(codeWord[start + i] ^ rem[0]);
				Array.Copy(rem, 1, rem, 0, rem.Length - 1);
				rem[rem.Length - 1] = 0;
				for (int j = 0; j < rem.Length; j++)
				{
					rem[j] ^= Multiply(divisor[j], factor);
				}
			}
			Array.Copy(rem, 0, codeWord, eccPos, rem.Length);
		}
	}
}
