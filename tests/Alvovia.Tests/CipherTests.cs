/*
 * Tests the cipher pieces against known vectors and DocCipher against itself. BlowFish must encode
 * a block to the expected value and decode it back. DocCipher encrypts a temporary file with a
 * password, and a reader must recognise it, reject a wrong password and decrypt it exactly. This
 * also holds when the target file was longer beforehand. MD5 and ARC4 are checked against fixed
 * outputs.
 */
using System;
using System.IO;
using System.Linq;
using System.Text;
using Alvovia.CxCommon.CoReportsFile.Cipher;
using Alvovia.CxCommon.Util.Arc4;
using Alvovia.CxCommon.Util.Cipher;
using Xunit;

namespace Alvovia.Tests
{
    public class CipherTests
    {
        // Blocks are two little-endian words; the published vectors are big-endian, so each word
        // is byte-swapped on the way in and out (as DocCipher does for big-endian documents).
        private static byte[] Swap(string hex)
        {
            byte[] b = Enumerable.Range(0, hex.Length / 2).Select(i => Convert.ToByte(hex.Substring(i * 2, 2), 16)).ToArray();
            // Each 4-byte group is reversed, so "01234567" becomes 67 45 23 01.
            for (int i = 0; i < b.Length; i += 4) Array.Reverse(b, i, 4);
            return b;
        }

        [Theory]
        [InlineData("0000000000000000", "0000000000000000", "4EF997456198DD78")]   // published vector
        [InlineData("0123456789ABCDEFF0E1D2C3B4A59687", "FEDCBA9876543210", "D0042196B11308EA")]
        public void BlowFishMatchesReferenceVectorsBothWays(string key, string plain, string cipher)
        {
            // Only the blocks are swapped; the key bytes go in as written, 8 or 16 of them.
            byte[] keyBytes = Enumerable.Range(0, key.Length / 2).Select(i => Convert.ToByte(key.Substring(i * 2, 2), 16)).ToArray();
            var bf = new BlowFish();
            bf.Initialize(keyBytes, keyBytes.Length);
            byte[] input = Swap(plain), output = new byte[8], back = new byte[8];
            // One call handles one 8-byte block.
            bf.Encode(ref input, ref output, 8);
            Assert.Equal(Swap(cipher), output);
            bf.Decode(ref output, ref back, 8);
            Assert.Equal(Swap(plain), back);
        }

        [Fact]
        public void PasswordProtectedDocumentRoundTripsAndRejectsAWrongPassword()
        {
            string plain = Path.GetTempFileName(), crypted = Path.GetTempFileName(), decoded = Path.GetTempFileName();
            try
            {
                // 24 characters repeated 700 times give a 16800-byte body.
                byte[] body = Encoding.ASCII.GetBytes(string.Concat(Enumerable.Repeat("CoReports document body ", 700)));
                File.WriteAllBytes(plain, body);
                var writer = new DocCipher(true);
                writer.SetPasswrd("s3cret");
                writer.Run(crypted, plain);
                // The bytes after the first 20 must differ from the body, showing the body is not
                // stored in plain text.
                Assert.NotEqual(body, File.ReadAllBytes(crypted).Skip(20).Take(body.Length).ToArray());

                var reader = new DocCipher(false);
                Assert.True(reader.IsCryptoDocument(crypted));
                Assert.False(reader.IsPasswordCheck("wrong"));
                Assert.True(reader.IsPasswordCheck("s3cret"));
                // GetTempFileName already created the file, so it is removed before Run writes the
                // result.
                File.Delete(decoded);
                Assert.Equal(0, reader.Run(decoded, crypted));
                Assert.Equal(body, File.ReadAllBytes(decoded));
            }
            finally
            {
                File.Delete(plain); File.Delete(crypted); File.Delete(decoded);
            }
        }

        [Fact]
        public void DocumentEncryptedOverALongerFileStillDecrypts()
        {
            string plain = Path.GetTempFileName(), crypted = Path.GetTempFileName(), decoded = Path.GetTempFileName();
            try
            {
                byte[] body = Encoding.ASCII.GetBytes(string.Concat(Enumerable.Repeat("CoReports document body ", 700)));
                File.WriteAllBytes(plain, body);
                // The target is pre-filled with 33600 zero bytes, twice the body, and encryption
                // writes over it.
                File.WriteAllBytes(crypted, new byte[body.Length * 2]);
                var writer = new DocCipher(true);
                writer.SetPasswrd("s3cret");
                writer.Run(crypted, plain);

                var reader = new DocCipher(false);
                Assert.True(reader.IsCryptoDocument(crypted));
                Assert.True(reader.IsPasswordCheck("s3cret"));
                // The result must still be exactly the body, with none of the old tail read as
                // data.
                Assert.Equal(0, reader.Run(decoded, crypted));
                Assert.Equal(body, File.ReadAllBytes(decoded));
            }
            finally
            {
                File.Delete(plain); File.Delete(crypted); File.Delete(decoded);
            }
        }

        [Fact]
        public void Md5AndArc4MatchKnownVectors()
        {
            char[] digest = new MD5("abc".ToCharArray(), 3).GetDigest();
            // Each digest char holds one byte, printed as two hex digits.
            Assert.Equal("900150983cd24fb0d6963f7d28e17f72", string.Concat(digest.Select(c => ((int)c).ToString("x2"))));

            var rc4 = new Arc4Encrypt();
            rc4.Init(Encoding.ASCII.GetBytes("Key"), 3);
            byte[] src = Encoding.ASCII.GetBytes("Plaintext"), dest = new byte[9];
            rc4.Encrypt(ref dest, src, 9);
            // BitConverter separates the bytes with dashes, which are removed before comparing.
            Assert.Equal("BBF316E8D940AF0AD3", BitConverter.ToString(dest).Replace("-", ""));
        }
    }
}
