/*
 * Builds the encryption dictionary for the standard security handler from the owner and user
 * passwords, the access bits and the file identifier. The setters only fill fields. SetDigest must
 * be called before CreateCryptoKey, and CreateCryptoKey before Write, because Write emits ownerKey
 * and userKey, which stay null until then. CreateCryptoKey computes /O first because the document
 * key hashes it in, then derives /U from that key. Revision, chosen from cryptoType, sets the key
 * length, the extra hashing and RC4 rounds, and the /V /R entries written.
 */
using System;
using System.Text;
using Alvovia.CxCommon.CoReportsFile.Cipher;
using Alvovia.CxCommon.Util.Arc4;

namespace Alvovia.CxCommon.PdfFile.Lib
{
	/// <summary>
	///		暗号化辞書クラス (PDF 標準セキュリティハンドラ)
	/// </summary>
	/// <remarks>
	/// 所有者パスワード・ユーザーパスワード・アクセス権限・ファイル識別子から /O /U /P を作り、文書の暗号鍵を求めます。
	/// 40bit RC4 はリビジョン2、128bit RC4 はリビジョン3、AES 128bit (AESV2) はリビジョン4です。
	/// </remarks>
	internal class CryptoInfo : PdfObject
	{
		/// <summary>パスワードの詰め物 (PDF 仕様の32バイト)</summary>
		private static readonly byte[] PADDING = {
			0x28, 0xbf, 0x4e, 0x5e, 0x4e, 0x75, 0x8a, 0x41, 0x64, 0x00, 0x4e, 0x56, 0xff, 0xfa, 0x01, 0x08,
			0x2e, 0x2e, 0x00, 0xb6, 0xd0, 0x68, 0x3e, 0x80, 0x2f, 0x0c, 0xa9, 0xfe, 0x64, 0x53, 0x69, 0x7a };

		/// <summary>/P の予約ビット (7,8 と 13〜32 は 1)</summary>
		private const int PERMISSION_RESERVED = unchecked((int)0xfffff0c0);

		private string ownerPassword = "";
		private string userPassword = "";
		private EmPdfCrypto cryptoType = EmPdfCrypto.Bit40;
		/// <summary>
		/// With no SetAccessAuthority call, only the reserved bits are set, so no access right is
		/// granted.
		/// </summary>
		private int permission = PERMISSION_RESERVED;
		/// <summary>
		/// If SetDigest is never called, the identifier is empty and the document key hashes only
		/// the first 68 bytes.
		/// </summary>
		private byte[] digest = new byte[0];
		private byte[] ownerKey;	// /O
		private byte[] userKey;		// /U

		public CryptoInfo(PdfControl control) : base(control)
		{
		}

		public void SetOwnerPassword(string pw)
		{
			// A null password is stored as empty. For the owner password, empty later means "use
			// the user password".
			ownerPassword = (pw == null) ? "" : pw;
		}

		public void SetUserPassword(string pw)
		{
			userPassword = (pw == null) ? "" : pw;
		}

		public string GetOwnerPassword()
		{
			return ownerPassword;
		}

		public void SetCryptoType(EmPdfCrypto type)
		{
			cryptoType = type;
		}

		/// <summary>
		/// アクセス権限 (EmPdfAccess の組合せ) を /P のビットにする
		/// </summary>
		public void SetAccessAuthority(int access)
		{
			// Each call starts again from the reserved bits, so grants from an earlier call are
			// dropped. Example: Printing plus TextGraphicsCopy gives 0xfffff0c0 | 4 | 2048 | 16.
			int p = PERMISSION_RESERVED;
			if ((access & (int)EmPdfAccess.Printing) != 0) p |= 4 | 2048;		// 印刷 (高品質)
			if ((access & (int)EmPdfAccess.LowResolutionPrinting) != 0) p |= 4;	// 印刷 (低品質)
			if ((access & (int)EmPdfAccess.DocChange) != 0) p |= 8;
			if ((access & (int)EmPdfAccess.TextGraphicsCopy) != 0) p |= 16;
			if ((access & (int)EmPdfAccess.NotesFormfieldChange) != 0) p |= 32;
			if ((access & (int)EmPdfAccess.FormfieldAndSigning) != 0) p |= 256;
			if ((access & (int)EmPdfAccess.ContentExtraction) != 0) p |= 512;
			if ((access & (int)EmPdfAccess.DocumentAssembly) != 0) p |= 1024;
			permission = p;
		}

		/// <summary>
		/// ファイル識別子 (/ID の第1要素) 設定
		/// </summary>
		public void SetDigest(byte[] fileId)
		{
			digest = fileId;
		}

		/// <summary>
		/// /O /U を求め、文書の暗号鍵を返す
		/// </summary>
		public byte[] CreateCryptoKey()
		{
			// The order is required: ComputeDocumentKey copies ownerKey into its input, and
			// ComputeUserKey needs the document key.
			ownerKey = ComputeOwnerKey();
			byte[] key = ComputeDocumentKey();
			userKey = ComputeUserKey(key);
			return key;
		}

		public override EmPdfError Write()
		{
			WriteStart();
			writer.Write("<< /Filter /Standard");
			writer.WriteEOL();
			// Any type other than Bit40 and Aes128bit falls to the revision 3 branch.
			switch (Revision)
			{
				case 2:
					writer.Write("/V 1 /R 2 /Length 40");
					break;
				case 4:
					writer.Write("/V 4 /R 4 /Length 128 /CF << /StdCF << /AuthEvent /DocOpen /CFM /AESV2 /Length 16 >> >> /StmF /StdCF /StrF /StdCF");
					break;
				default:
					writer.Write("/V 2 /R 3 /Length 128");
					break;
			}
			writer.WriteEOL();
			// The encryption dictionary itself is never encrypted, so /O and /U go out as plain
			// hex strings.
			writer.Write("/O ");
			writer.WriteByteText(ownerKey, ownerKey.Length);
			writer.WriteEOL();
			writer.Write("/U ");
			writer.WriteByteText(userKey, userKey.Length);
			writer.WriteEOL();
			writer.Write("/P ");
			writer.Write(permission);
			writer.WriteEOL();
			writer.Write(">>");
			writer.WriteEOL();
			return WriteEnd();
		}

		/// <summary>
		/// リビジョン (40bit:2, 128bit RC4:3, AES 128bit:4)
		/// </summary>
		private int Revision
		{
			get
			{
				switch (cryptoType)
				{
					case EmPdfCrypto.Bit40:
						return 2;
					case EmPdfCrypto.Aes128bit:
						return 4;
					default:
						return 3;
				}
			}
		}

		/// <summary>
		/// 暗号鍵のバイト数
		/// </summary>
		private int KeyLength
		{
			// 5 bytes is a 40-bit key and 16 bytes a 128-bit key.
			get { return (Revision == 2) ? 5 : 16; }
		}

		/// <summary>
		/// パスワードを32バイトにする (足りない分は詰め物で埋める)
		/// </summary>
		private static byte[] PadPassword(string password)
		{
			byte[] data = Encoding.GetEncoding("iso-8859-1").GetBytes(password);
			byte[] padded = new byte[32];
			// Passwords longer than 32 bytes are cut off. Example: a 5-byte password keeps its 5
			// bytes, and the first 27 padding bytes fill the rest.
			int length = Math.Min(data.Length, 32);
			Array.Copy(data, padded, length);
			Array.Copy(PADDING, 0, padded, length, 32 - length);
			return padded;
		}

		private static byte[] Md5(byte[] data, int length)
		{
			// The MD5 class works on chars, so each byte is carried as a char from 0 to 255 and
			// the digest chars are cast back to bytes.
			char[] work = new char[length];
			for (int i = 0; i < length; i++)
			{
				work[i] = (char)data[i];
			}
			char[] hash = new MD5(work, (uint)length).GetDigest();
			byte[] result = new byte[hash.Length];
			for (int i = 0; i < hash.Length; i++)
			{
				result[i] = (byte)hash[i];
			}
			return result;
		}

		/// <summary>
		/// MD5 を求め、リビジョン3以上では先頭 KeyLength バイトのMD5を50回繰り返す
		/// </summary>
		private byte[] HashKey(byte[] data)
		{
			// At revision 2 the key is just the first 5 digest bytes. At revision 3 and above,
			// KeyLength is 16, so each of the 50 rounds hashes the whole previous digest before
			// the final copy.
			byte[] hash = Md5(data, data.Length);
			if (Revision >= 3)
			{
				for (int i = 0; i < 50; i++)
				{
					hash = Md5(hash, KeyLength);
				}
			}
			byte[] key = new byte[KeyLength];
			Array.Copy(hash, key, KeyLength);
			return key;
		}

		private static byte[] Rc4(byte[] key, byte[] data)
		{
			Arc4Encrypt arc4 = new Arc4Encrypt();
			// A new cipher per call restarts the keystream, so every pass in Rc4Rounds is
			// independent.
			arc4.Init(key, key.Length);
			byte[] result = new byte[data.Length];
			arc4.Encrypt(ref result, data, (uint)data.Length);
			return result;
		}

		/// <summary>
		/// リビジョン3以上では鍵の各バイトに 1〜19 を XOR した鍵でさらに19回暗号化する
		/// </summary>
		private byte[] Rc4Rounds(byte[] key, byte[] data)
		{
			byte[] result = Rc4(key, data);
			if (Revision >= 3)
			{
				// Round i XORs every key byte with i. Example: key byte 0x10 in round 3 becomes
				// 0x13. Each round encrypts the previous round's output.
				byte[] roundKey = new byte[key.Length];
				for (int i = 1; i <= 19; i++)
				{
					for (int j = 0; j < key.Length; j++)
					{
						roundKey[j] = (byte)(key[j] ^ i);
					}
					result = Rc4(roundKey, result);
				}
			}
			return result;
		}

		/// <summary>
		/// /O の値 (所有者パスワードが空ならユーザーパスワードを使う)
		/// </summary>
		private byte[] ComputeOwnerKey()
		{
			string password = (ownerPassword.Length > 0) ? ownerPassword : userPassword;
			byte[] key = HashKey(PadPassword(password));
			// The owner-derived key encrypts the padded user password, so the 32-byte result fits
			// the slot ComputeDocumentKey gives it.
			return Rc4Rounds(key, PadPassword(userPassword));
		}

		/// <summary>
		/// 文書の暗号鍵: MD5(ユーザーパスワード + /O + /P + ファイル識別子)
		/// </summary>
		private byte[] ComputeDocumentKey()
		{
			// Layout: bytes 0–31 are the padded user password, 32–63 are /O, 64–67 are /P low byte
			// first, and the file identifier follows. Example: permission 0xfffff0c4 is stored as
			// c4 f0 ff ff.
			byte[] data = new byte[32 + 32 + 4 + digest.Length];
			PadPassword(userPassword).CopyTo(data, 0);
			ownerKey.CopyTo(data, 32);
			data[64] = (byte)permission;
			data[65] = (byte)(permission >> 8);
			data[66] = (byte)(permission >> 16);
			data[67] = (byte)(permission >> 24);
			digest.CopyTo(data, 68);
			return HashKey(data);
		}

		/// <summary>
		/// /U の値 (リビジョン2は詰め物の暗号化、3以上は詰め物とファイル識別子のMD5を暗号化し16バイト足す)
		/// </summary>
		private byte[] ComputeUserKey(byte[] key)
		{
			if (Revision == 2)
			{
				// Revision 2 gives a 32-byte /U, because RC4 output is as long as its input.
				return Rc4(key, PADDING);
			}
			byte[] data = new byte[32 + digest.Length];
			PADDING.CopyTo(data, 0);
			digest.CopyTo(data, 32);
			byte[] result = new byte[32];
			// The 16-byte MD5 result is encrypted over 20 RC4 passes into the first half. The
			// second half is filled with the first 16 padding bytes to make 32 bytes.
			Rc4Rounds(key, Md5(data, data.Length)).CopyTo(result, 0);
			Array.Copy(PADDING, 0, result, 16, 16);
			return result;
		}
	}
}
