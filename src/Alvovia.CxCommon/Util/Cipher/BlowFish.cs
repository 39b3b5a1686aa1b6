/*
 * Encrypts and decrypts byte buffers with the Blowfish block cipher, each 8-byte block on its own.
 * Initialize must run first. It loads the P array and S boxes from pi fraction words, which
 * PiWords computes once and shares with every instance, and then mixes the key in. Encode and
 * Decode both go through Run, which zero-pads a short last block and calls Encipher or Decipher.
 * Both of these use the round function F, but they take the P words in opposite orders.
 */
using System;
using System.Numerics;

namespace Alvovia.CxCommon.Util.Cipher
{
	/// <summary>
	/// Blowfish 暗号 (64ビットブロック、ECB) による暗号化・復号化クラス
	/// </summary>
	/// <remarks>
	/// ブロックは 4バイトずつリトルエンディアンの2語として扱います (ビッグエンディアンで書かれた
	/// 文書は DocCipher がバイト順を入れ替えてから渡します)。P 配列と S ボックスの初期値は
	/// Blowfish の定義どおり円周率の小数部の16進数字で、初回に計算します。
	/// </remarks>
	public class BlowFish
	{
		private const int ROUNDS = 16;
		private const int BLOCK_SIZE = 8;

		/// <summary>円周率の小数部 (P 配列 18語 + S ボックス 4×256語)</summary>
		private static uint[] piWords;

		private uint[] p = new uint[ROUNDS + 2];
		private uint[,] s = new uint[4, 256];

		/// <summary>
		/// コンストラクタ
		/// </summary>
		public BlowFish()
		{
		}

		/// <summary>
		/// 鍵を設定する
		/// </summary>
		/// <param name="key">鍵</param>
		/// <param name="keyLength">使う鍵の長さ (バイト、鍵の長さを超える分は使わない)</param>
		public void Initialize(byte[] key, int keyLength)
		{
			uint[] pi = PiWords();
			Array.Copy(pi, p, p.Length);
			Buffer.BlockCopy(pi, p.Length * 4, s, 0, s.Length * 4);

			int length = Math.Min(keyLength, key.Length);
			int j = 0;
			// Each P word is XORed with the next four key bytes, first byte highest, cycling
			// through the key: with key bytes k0..k4, p[0] gets k0k1k2k3 and p[1] gets k4k0k1k2. A
			// zero length leaves the pi values as they are.
			for (int i = 0; i < p.Length && length > 0; i++)
			{
				uint data = 0;
				for (int k = 0; k < 4; k++)
				{
					data = (data << 8) | key[j];
					j = (j + 1) % length;
				}
				p[i] ^= data;
			}

			// l and r start at zero and carry over from each encryption into the next. P is
			// refilled before the S boxes because the S-box pass already encrypts with the new P
			// words.
			uint l = 0;
			uint r = 0;
			for (int i = 0; i < p.Length; i += 2)
			{
				Encipher(ref l, ref r);
				p[i] = l;
				p[i + 1] = r;
			}
			for (int box = 0; box < 4; box++)
			{
				for (int i = 0; i < 256; i += 2)
				{
					Encipher(ref l, ref r);
					s[box, i] = l;
					s[box, i + 1] = r;
				}
			}
		}

		/// <summary>
		/// 暗号化後のサイズ (8バイト単位に切り上げたサイズ)
		/// </summary>
		public uint GetOutputLength(uint inputLength)
		{
			// For example 13 gives (13 + 7) / 8 * 8 = 16, and a multiple of 8 stays as it is.
			return (inputLength + BLOCK_SIZE - 1) / BLOCK_SIZE * BLOCK_SIZE;
		}

		/// <summary>
		/// 暗号化する (最後のブロックの足りない分は 0 として扱う)
		/// </summary>
		/// <param name="input">平文</param>
		/// <param name="output">暗号文 (GetOutputLength(length) バイト)</param>
		/// <param name="length">平文のバイト数</param>
		public void Encode(ref byte[] input, ref byte[] output, uint length)
		{
			Run(input, output, length, true);
		}

		/// <summary>
		/// 復号化する
		/// </summary>
		/// <param name="input">暗号文</param>
		/// <param name="output">平文 (GetOutputLength(length) バイト)</param>
		/// <param name="length">暗号文のバイト数</param>
		public void Decode(ref byte[] input, ref byte[] output, uint length)
		{
			Run(input, output, length, false);
		}

		private void Run(byte[] input, byte[] output, uint length, bool encode)
		{
			byte[] block = new byte[BLOCK_SIZE];
			uint total = GetOutputLength(length);
			for (uint pos = 0; pos < total; pos += BLOCK_SIZE)
			{
				Array.Clear(block, 0, BLOCK_SIZE);
				// With length 13 the second block copies 5 input bytes and keeps 3 zero bytes from
				// the clear above.
				Array.Copy(input, (int)pos, block, 0, (int)Math.Min(BLOCK_SIZE, length - pos));
				uint l = BitConverter.ToUInt32(block, 0);
				uint r = BitConverter.ToUInt32(block, 4);
				if (encode)
				{
					Encipher(ref l, ref r);
				}
				else
				{
					Decipher(ref l, ref r);
				}
				PutWord(output, (int)pos, l);
				PutWord(output, (int)pos + 4, r);
			}
		}

		private static void PutWord(byte[] buffer, int offset, uint value)
		{
			buffer[offset] = (byte)value;
			buffer[offset + 1] = (byte)(value >> 8);
			buffer[offset + 2] = (byte)(value >> 16);
			buffer[offset + 3] = (byte)(value >> 24);
		}

		private uint F(uint x)
		{
			return ((s[0, x >> 24] + s[1, (x >> 16) & 0xff]) ^ s[2, (x >> 8) & 0xff]) + s[3, x & 0xff];
		}

		private void Encipher(ref uint l, ref uint r)
		{
			for (int i = 0; i < ROUNDS; i++)
			{
				l ^= p[i];
				r ^= F(l);
				uint t = l; l = r; r = t;
			}
			uint u = l; l = r; r = u;
			r ^= p[ROUNDS];
			l ^= p[ROUNDS + 1];
		}

		private void Decipher(ref uint l, ref uint r)
		{
			// Uses P[17] down to P[2], then P[1] and P[0], the reverse of Encipher, so it undoes
			// Encipher under the same key.
			for (int i = ROUNDS + 1; i > 1; i--)
			{
				l ^= p[i];
				r ^= F(l);
				uint t = l; l = r; r = t;
			}
			uint u = l; l = r; r = u;
			r ^= p[1];
			l ^= p[0];
		}

		/// <summary>
		/// 円周率の小数部を 32ビット語で返す (π = 16 atan(1/5) - 4 atan(1/239) を固定小数点で計算)
		/// </summary>
		private static uint[] PiWords()
		{
			lock (typeof(BlowFish))
			{
				if (piWords == null)
				{
					// 1042 words are kept, 18 for P and 1024 for the S boxes. The integer part 3
					// is subtracted and the 64 guard bits are shifted off.
					int count = ROUNDS + 2 + 4 * 256;
					int bits = count * 32 + 64;		// 64 guard bits absorb the truncation of each term
					BigInteger one = BigInteger.One << bits;
					BigInteger pi = 16 * ArcTanInverse(5, one) - 4 * ArcTanInverse(239, one);
					BigInteger fraction = (pi - 3 * one) >> 64;
					uint[] words = new uint[count];
					for (int i = 0; i < count; i++)
					{
						words[i] = (uint)((fraction >> ((count - 1 - i) * 32)) & uint.MaxValue);
					}
					piWords = words;
				}
				return piWords;
			}
		}

		/// <summary>
		/// atan(1/x) × one
		/// </summary>
		private static BigInteger ArcTanInverse(int x, BigInteger one)
		{
			// Adds the series 1/x - 1/(3x^3) + 1/(5x^5) - ..., dividing power by x squared each
			// step until it truncates to zero.
			BigInteger power = one / x;		// one / x^(2k+1)
			BigInteger sum = power;
			int xx = x * x;
			for (int k = 1; !power.IsZero; k++)
			{
				power /= xx;
				BigInteger term = power / (2 * k + 1);
				sum += (k % 2 == 0) ? term : -term;
			}
			return sum;
		}
	}
}
