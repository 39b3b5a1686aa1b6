/*
 * Encrypts byte arrays with AES-128 in CBC mode and PKCS7 padding, using an
 * AesCryptoServiceProvider created by reflection from System.Core. The constructor tries to create
 * the provider, Init sets its parameters and key, and Encrypt returns a fresh IV followed by the
 * ciphertext. If no provider could be created, IsUsing reports false, Init does nothing and
 * Encrypt returns an empty array.
 */
using System;
using System.IO;
using System.Linq;
using System.Security.Cryptography;
using System.Reflection;

namespace Alvovia.CxCommon.Util
{
    internal class Aes128
    {
        /// <summary>
        /// Assembly names are tried in order, and the first one that loads and yields the provider
        /// is used.
        /// </summary>
        static string[] corePath =new string[] {
            "System.Core, Version=3.5.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089",
            "System.Core, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089"};


        //通过反射,创建使用aes的cryptoservice
        Object aesCrypto = null;
        public Aes128()
        {
            for (int i = 0; i < corePath.Length; i++)
            {
                try
                {
                    System.Reflection.Assembly systemCore = System.Reflection.Assembly.Load(corePath[i]);
                    Module ModuleAes = systemCore.GetModule("System.Core.dll");
                    Type TypeAes = ModuleAes.GetType("System.Security.Cryptography.AesCryptoServiceProvider");
                    System.Reflection.ConstructorInfo Apsp = TypeAes.GetConstructor(new Type[] { });
                    aesCrypto = Apsp.Invoke(new object[] { });
                }
                catch
                {
                    aesCrypto = null;
                    continue;
                }
                // The break is reached only after a successful Invoke; a failure at any step
                // resets aesCrypto and moves on to the next name, so if every name fails the field
                // stays null.
                break;

            }
        }

        public bool IsUsing()
        {
            if (aesCrypto == null)
            {
                return false;
            }
            return true;
        }
        /// <summary>
        /// Call this before Encrypt, or the provider's default settings and key apply; a 16-byte
        /// key matches the 128-bit KeySize set here.
        /// </summary>
        public void Init(byte[] key)
        {
            if (aesCrypto == null)
            {
                return;
            }
            Type TypeAes = aesCrypto.GetType();
            TypeAes.GetProperty("BlockSize").SetValue(aesCrypto, 128, null);
            TypeAes.GetProperty("KeySize").SetValue(aesCrypto, 128, null);
            TypeAes.GetProperty("Mode").SetValue(aesCrypto, System.Security.Cryptography.CipherMode.CBC, null);
            TypeAes.GetProperty("Padding").SetValue(aesCrypto, System.Security.Cryptography.PaddingMode.PKCS7, null);
            TypeAes.GetProperty("Key").SetValue(aesCrypto, key, null);
            // An IV is generated here, and each Encrypt generates a fresh one for its message.
            TypeAes.GetMethod("GenerateIV").Invoke(aesCrypto, null);

        }

        public byte[] Encrypt(byte[] lpszDataSrc)
        {
            if (aesCrypto == null)
            {
                return new byte[0];
            }
            System.Security.Cryptography.ICryptoTransform desencrypt = null;
            Type TypeAes = aesCrypto.GetType();
            TypeAes.GetMethod("GenerateIV").Invoke(aesCrypto, null);
            System.Reflection.MethodInfo GetCreateEncryptorInvoke = TypeAes.GetMethod("CreateEncryptor", new Type[] { });
            desencrypt = (ICryptoTransform)GetCreateEncryptorInvoke.Invoke(aesCrypto, new object[] { });
            byte[] iv = (byte[])TypeAes.GetProperty("IV").GetValue(aesCrypto, null);
            System.IO.MemoryStream mStream = new MemoryStream();
            // The IV goes out unencrypted before the ciphertext, so a decryptor can read the first
            // 16 bytes back as the IV. For example, 20 input bytes pad to 32 bytes of ciphertext,
            // giving 48 in total, and empty input still yields one padding block, 32 bytes in
            // total.
            mStream.Write(iv, 0, iv.Length);
            CryptoStream cryptoStream = new CryptoStream(mStream, desencrypt, CryptoStreamMode.Write);
            cryptoStream.Write(lpszDataSrc, 0, lpszDataSrc.Length);
            cryptoStream.FlushFinalBlock();
            // ToArray runs after FlushFinalBlock, so the output includes the padded last block.
            byte[] retByte = mStream.ToArray();
            cryptoStream.Close();
            desencrypt.Dispose();
            mStream.Close();
            return retByte;
        }
    }
}
