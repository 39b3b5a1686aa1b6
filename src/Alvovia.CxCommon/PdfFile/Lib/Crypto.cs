/*
 * Encrypts strings and byte arrays for one PDF object, using AES when the control's CryptoType is
 * 2 and ARC4 for any other value. The key comes from PdfControl.GetCryptoKey for the object and
 * generation numbers given at construction. With resume set, the key is loaded once in Init;
 * otherwise each Encrypt and UnicodeEncrypt call loads it again first. With convert set, the
 * encrypted bytes are escaped for a PDF literal string. UnicodeEncrypt returns hex text instead.
 */
using System;
using System.Text;
using Alvovia.CxCommon.Util;
using Alvovia.CxCommon.Util.Arc4;

namespace Alvovia.CxCommon.PdfFile.Lib
{
    /// <summary>
    /// PDF暗号内部クラス
    /// </summary>
    internal class Crypto
    {
        /// <summary>
        /// 暗号タイプ：AESV2
        /// </summary>
        private const int CRYPTO_TYPE_AESV2 = 2;

        private PdfControl control;
        private long objectNo;     // ユニークなオブジェクト番号
        private int generationNo; // オブジェクトの変更番号
        /// <summary>
        /// When true the key is set once at construction; when false every encrypt call runs
        /// SetCryptoKey first.
        /// </summary>
        private bool resume;

        /// <summary>
        /// Init creates only the cipher that matches CryptoType; the other one stays null.
        /// </summary>
        private Arc4Encrypt arc4;
        private Aes128 aes128;


        public Crypto(PdfControl pdfControl, long objNo, int generation, bool bResume)
        {
            control = pdfControl;
            objectNo = objNo;
            generationNo = generation;
            resume = bResume;

            arc4 = null;
            aes128 = null;

            Init();
        }

        /// <summary>
        /// 初期化用プライベート関数
        /// </summary>
        private void Init()
        {
            // Value 2 picks AES; every other value, including unknown ones, falls back to ARC4.
            switch (control.CryptoType) {
                case CRYPTO_TYPE_AESV2:
                    aes128 = new Aes128();
                    break;

                default:
                    arc4 = new Arc4Encrypt();
                    break;
            }
            // With resume the key is set once here and reused across calls; without it, each
            // encrypt call sets the key itself.
            if (resume)
                SetCryptoKey();
        }

        /// <summary>
        /// キー設定プライベート関数
        /// </summary>
        private void SetCryptoKey()
        {
            // These are placeholders that GetCryptoKey fills through ref. AES takes the whole
            // array, while ARC4 also receives nKeySize.
            byte[] bKeyData = new byte[0];
            int nKeySize = 0;

            control.GetCryptoKey(ref bKeyData, ref nKeySize, objectNo, generationNo);

            switch (control.CryptoType) {
                case CRYPTO_TYPE_AESV2:
                    aes128.Init(bKeyData);
                    break;

                default:
                    arc4.Init(bKeyData, nKeySize);
                    break;
            }
        }

        /// <summary>
        /// 変換後のサイズ取得
        /// </summary>
        /// <param name="dataSrc">変換対象データ</param>
        /// <param name="srcSize">変換対象データサイズ</param>
        /// <returns>サイズ</returns>
        private int GetConvertDataSize(byte[] dataSrc, int srcSize)
        {
            // Null gives 0. Each '(', ')', backslash, CR or LF adds one byte, because the escaping
            // writes it as two. For example, 3 bytes holding one '(' and one LF count as 5.
            if (dataSrc == null) return 0;

            int nConvertSize = 0;

            for (int i = 0; i < srcSize; i++) {
                if ((dataSrc[i] == '(') ||
                    (dataSrc[i] == ')') ||
                    (dataSrc[i] == '\\') ||
                    (dataSrc[i] == 0x0d) ||
                    (dataSrc[i] == 0x0a)) {
                    nConvertSize += 1;
                }
            }
            return (srcSize + nConvertSize);
        }


        // 暗号化（変換付）
        public int Encrypt(ref byte[] pszDataDest, string pszDataSrc, bool convert)
        {
            // Without resume the key is loaded again before this encryption.
            if (!resume) SetCryptoKey(); // 平文キー設定

            // The text becomes bytes through Encoding.ASCII, so any char above 0x7F turns into '?'
            // before it is encrypted.
            int nSrcSize = pszDataSrc.Length;
            int nDestSize = 0;

            if (convert) {
                byte[] pDataEncrypted = null;

                switch (control.CryptoType) {
                    case CRYPTO_TYPE_AESV2:
                        pDataEncrypted = aes128.Encrypt(Encoding.ASCII.GetBytes(pszDataSrc));
                        // AES output length can differ from the input, so nSrcSize switches to the
                        // encrypted length before escaping.
                        nSrcSize = pDataEncrypted.Length;
                        break;

                    default:
                        pDataEncrypted = new byte[nSrcSize];
                        arc4.Encrypt(ref pDataEncrypted, Encoding.ASCII.GetBytes(pszDataSrc),
                            (uint)nSrcSize);
                        break;
                }

                // 変換後サイズを算出
                nDestSize = GetConvertDataSize(pDataEncrypted, nSrcSize) + 1;
                // Example: encrypted bytes 0x41 0x28 0x0A give a size of 3 + 2 + 1 = 6. The loop
                // writes 'A', '\\', '(', '\\', 'n', which is 5 bytes.
                pszDataDest = new byte[nDestSize];

                // 暗号化データの変換
                int nRetCnt = 0;
                for (int i = 0; i < nSrcSize; i++) {
                    if ((pDataEncrypted[i] == '(') ||
                        (pDataEncrypted[i] == ')') ||
                        (pDataEncrypted[i] == '\\')) {
                        pszDataDest[nRetCnt] = (byte)'\\';
                        pszDataDest[nRetCnt + 1] = pDataEncrypted[i];
                        nRetCnt += 2;
                    } else if (pDataEncrypted[i] == 0x0d) {
                        pszDataDest[nRetCnt] = (byte)'\\';
                        pszDataDest[nRetCnt + 1] = (byte)'r';
                        nRetCnt += 2;
                    } else if (pDataEncrypted[i] == 0x0a) {
                        pszDataDest[nRetCnt] = (byte)'\\';
                        pszDataDest[nRetCnt + 1] = (byte)'n';
                        nRetCnt += 2;
                    } else {    // その他
                        pszDataDest[nRetCnt] = pDataEncrypted[i];
                        nRetCnt++;
                    }
                }
                // The return value counts the written bytes. The array is exactly one slot longer,
                // and that last byte stays 0.
                nDestSize = nRetCnt;
            } else {
                // Without convert the raw cipher bytes are returned: the cipher's own length for
                // AES and the input length for ARC4.
                nDestSize = nSrcSize;
                pszDataDest = new byte[nDestSize];
                switch (control.CryptoType) {
                    case CRYPTO_TYPE_AESV2:
                        pszDataDest = aes128.Encrypt(Encoding.ASCII.GetBytes(pszDataSrc));
                        nDestSize = pszDataDest.Length;
                        break;

                    default:
                        arc4.Encrypt(ref pszDataDest, Encoding.ASCII.GetBytes(pszDataSrc),
                            (uint)nSrcSize);
                        break;
                }
            }
            return nDestSize;
        }

        //文書内にUnicodeを記述するために
        public string UnicodeEncrypt(string lpszDataSrc)
        {
            string wrk= string.Empty   ;
          byte []lpData = null;
            if (!resume)
            {
                //暗号化
                SetCryptoKey();
            }

            // AES input is the same UTF-16BE text after a U+FEFF byte-order mark, written as two
            // hex digits per encrypted byte.
            if (control.CryptoType == CRYPTO_TYPE_AESV2)
            {
                lpData = Encoding.BigEndianUnicode.GetBytes("\uFEFF" + lpszDataSrc);
                byte[] oto = aes128.Encrypt(lpData);
                for (int i = 0; i < oto.Length; i++)
                {
                    // Each encrypted byte becomes two lowercase hex digits, for example 0x0f gives
                    // "0f".
                    wrk += string.Format("{0:x2}", oto[i]);
                }
            }
            else
            {
                // The ARC4 path also prepends the byte-order mark, then encrypts each char as a
                // 2-byte unit and writes it as four lowercase hex digits. For example, result
                // bytes 0x12 and 0x34 give "1234", so the output has four digits per char, the
                // mark included.
                lpszDataSrc = "\uFEFF" + lpszDataSrc;

                byte[] back = new byte[2];
                foreach(char chr in lpszDataSrc)
                {
                    back[0] = 0x00 ; 
                    back[1] = 0x00 ;
                    // Encoding.BigEndianUnicode gives big-endian bytes, so the high byte is
                    // encrypted first. A char outside the BMP is split into two surrogates, each
                    // handled on its own.
                    arc4.Encrypt(ref back, Encoding.BigEndianUnicode.GetBytes(chr.ToString()), 2);
                    wrk += string.Format("{0:x4}", ((int)back[0] << 8) + (int)back[1]);
                }
            }
            return wrk;
        }

        // 暗号化（変換付）
        public byte[] Encrypt(byte[] pszData, bool convert)
        {
            // Same per-call key loading as the string overload.
            if (!resume) SetCryptoKey(); // 平文キー設定

            byte[] pDataEncrypted = null;

            if (convert) {
                switch (control.CryptoType) {
                    case CRYPTO_TYPE_AESV2:
                        pDataEncrypted = aes128.Encrypt(pszData);
                        break;

                    default:
                        pDataEncrypted = new byte[pszData.Length];
                        arc4.Encrypt(ref pDataEncrypted, pszData, (uint)pszData.Length);
                        break;
                }

                // 変換後サイズを算出
                int nDestSize = GetConvertDataSize(pDataEncrypted, pDataEncrypted.Length) + 1;
                byte[] baszDataDest = new byte[nDestSize];

                // 暗号化データの変換
                int nRetCnt = 0;
                for (int i = 0; i < pDataEncrypted.Length; i++) {
                    if ((pDataEncrypted[i] == '(') ||
                        (pDataEncrypted[i] == ')') ||
                        (pDataEncrypted[i] == '\\')) {
                        baszDataDest[nRetCnt] = (byte)'\\';
                        baszDataDest[nRetCnt + 1] = pDataEncrypted[i];
                        nRetCnt += 2;
                    } else if (pDataEncrypted[i] == 0x0d) {
                        baszDataDest[nRetCnt] = (byte)'\\';
                        baszDataDest[nRetCnt + 1] = (byte)'r';
                        nRetCnt += 2;
                    } else if (pDataEncrypted[i] == 0x0a) {
                        baszDataDest[nRetCnt] = (byte)'\\';
                        baszDataDest[nRetCnt + 1] = (byte)'n';
                        nRetCnt += 2;
                    } else {    // その他
                        baszDataDest[nRetCnt] =  pDataEncrypted[i];
                        nRetCnt++;
                    }
                }
                nDestSize = nRetCnt;
                // Unlike the string overload, the escaped array is trimmed to the written length,
                // so the returned array holds exactly the escaped bytes.
                Array.Resize(ref baszDataDest, nDestSize);
                pDataEncrypted = baszDataDest;
            } else {
                // Without convert the raw cipher output is returned unchanged.
                switch (control.CryptoType) {
                    case CRYPTO_TYPE_AESV2:
                        pDataEncrypted = aes128.Encrypt(pszData);
                        break;

                    default:
                        pDataEncrypted = new byte[pszData.Length];
                        arc4.Encrypt(ref pDataEncrypted, pszData, (uint)pszData.Length);
                        break;
                }
            }
            return pDataEncrypted;
        }
    }
}
