/*
 * Encrypts bytes with the RC4 stream cipher. Init builds the 256-byte permutation from the key and
 * resets both indices. Each Encrypt call then continues the keystream from where the last call
 * stopped, so Init must run before the first Encrypt.
 */
using System;

namespace Alvovia.CxCommon.Util.Arc4
{
	/// <summary>
	/// RC4 (Arcfour) ストリーム暗号による暗号化クラス
	/// </summary>
	/// <remarks>
	/// 暗号化の状態は呼出しをまたいで続くため、続けて呼ぶと1つのストリームとして暗号化されます。
	/// 復号化も同じ処理です。
	/// </remarks>
	internal class Arc4Encrypt
	{
		private ArcfourContext context;

		public Arc4Encrypt()
		{
			context.state = new Byte[256];
		}

		/// <summary>
		/// 鍵を設定する
		/// </summary>
		/// <param name="key">鍵</param>
		/// <param name="keyLength">鍵のバイト数</param>
		public void Init(byte[] key, int keyLength)
		{
			byte[] state = context.state;
			for (int i = 0; i < 256; i++)
			{
				state[i] = (byte)i;
			}
			int j = 0;
			for (int i = 0; i < 256; i++)
			{
				// keyLength must be at least 1, since it is a divisor here; the key bytes repeat
				// every keyLength steps across the 256 swaps.
				j = (j + state[i] + key[i % keyLength]) & 0xff;
				byte t = state[i]; state[i] = state[j]; state[j] = t;
			}
			context.x = 0;
			context.y = 0;
		}

		/// <summary>
		/// 暗号化する
		/// </summary>
		/// <param name="dest">暗号化したデータ</param>
		/// <param name="src">元のデータ</param>
		/// <param name="length">バイト数</param>
		public void Encrypt(ref byte[] dest, byte[] src, uint length)
		{
			byte[] state = context.state;
			uint x = context.x;
			uint y = context.y;
			for (uint i = 0; i < length; i++)
			{
				x = (x + 1) & 0xff;
				y = (y + state[x]) & 0xff;
				byte t = state[x]; state[x] = state[y]; state[y] = t;
				// dest and src need at least length bytes each. Each src byte is read before its
				// dest byte is written, so dest may be the same array as src.
				dest[i] = (byte)(src[i] ^ state[(state[x] + state[y]) & 0xff]);
			}
			context.x = x;
			context.y = y;
		}
	}
}
