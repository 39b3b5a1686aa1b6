/*
 * Round-trips a shared sample through three codecs: the zlib stream class over a MemoryStream, the
 * PDF writer's compressed section, and the file-based Huffman encoder and decoder. Each test
 * compresses, decompresses by a separate route and compares bytes. The zlib test also flips one
 * bit to show the trailer checksum is checked. The PDF test also checks that the writer's reported
 * size matches the file on disk.
 */
using System;
using System.IO;
using System.IO.Compression;
using System.Linq;
using System.Text;
using Alvovia.CxCommon.PdfFile.Lib;
using Alvovia.CxCommon.Util.Huffman;
using Alvovia.CxCommon.Util.Zlib;
using Xunit;

namespace Alvovia.Tests
{
    public class CompressionTests
    {
        /// <summary>
        /// 400 lines that mix multi-byte UTF-8 characters with repeated ASCII, so the sample
        /// compresses well and contains non-ASCII bytes; the numbers run from 0 to 399 × 7 = 2793.
        /// </summary>
        private static readonly byte[] Data = Encoding.UTF8.GetBytes(string.Concat(Enumerable.Range(0, 400).Select(i => "帳票 line " + i * 7 + "\n")));

        [Fact]
        public void ZlibStreamRoundTripsAndRejectsABadChecksum()
        {
            var packed = new MemoryStream();
            var zout = new ZOutputStream(packed, zlibConst.Z_DEFAULT_COMPRESSION);
            zout.Write(Data, 0, Data.Length);
            zout.Close();
            byte[] zlib = packed.ToArray();
            // A zlib header's first two bytes, read as a big-endian 16-bit value, must be a
            // multiple of 31 (RFC 1950). For example, 0x78 0x9C gives 30876 = 31 × 996.
            Assert.Equal(0, ((zlib[0] << 8) | zlib[1]) % 31);

            var unpacked = new MemoryStream();
            var zin = new ZOutputStream(unpacked);
            zin.Write(zlib, 0, zlib.Length);
            zin.Close();
            Assert.Equal(Data, unpacked.ToArray());

            // The last four bytes of a zlib stream are the Adler-32 of the uncompressed data.
            // Flipping one bit there leaves the deflate data itself untouched and breaks only the
            // checksum.
            zlib[zlib.Length - 1] ^= 1;
            var bad = new ZOutputStream(new MemoryStream());
            bad.Write(zlib, 0, zlib.Length);
            // The mismatch is expected on Close, after all the bytes have been written.
            Assert.Throws<InvalidDataException>(() => bad.Close());
        }

        [Fact]
        public void CompressedPdfStreamIsCountedOnceInTheWriterSize()
        {
            string file = Path.GetTempFileName();
            try
            {
                var writer = new PdfWriter(new PdfControl());
                writer.Open(file);
                writer.Write("stream\r\n");
                writer.BeginCompression();
                writer.Write("BT /F1 12 Tf 72 712 Td (Hello) Tj ET");
                writer.EndCompression();
                // Read before Close, the size must already count the compressed bytes exactly
                // once, because it has to equal the final file length.
                uint size = writer.GetSize();
                writer.Close();

                byte[] bytes = File.ReadAllBytes(file);
                Assert.Equal(bytes.Length, (int)size);
                var text = new MemoryStream();
                // Skipping 10 bytes passes over "stream\r\n" (8 bytes) and the 2-byte zlib header,
                // so DeflateStream sees raw deflate data; it stops at the end of the deflate block
                // and never reads the Adler trailer.
                using (var inflate = new DeflateStream(new MemoryStream(bytes, 10, bytes.Length - 10), CompressionMode.Decompress))
                {
                    inflate.CopyTo(text);
                }
                Assert.Equal("BT /F1 12 Tf 72 712 Td (Hello) Tj ET", Encoding.ASCII.GetString(text.ToArray()));
            }
            finally
            {
                File.Delete(file);
            }
        }

        [Theory]
        [InlineData(false)]
        [InlineData(true)]   // a single repeated byte gives a tree of one leaf
        public void HuffmanRoundTrip(bool singleSymbol)
        {
            // 70000 copies of one byte give the single-leaf tree; the other case uses the mixed
            // sample.
            byte[] data = singleSymbol ? Enumerable.Repeat((byte)'A', 70000).ToArray() : Data;
            string input = Path.GetTempFileName(), packed = Path.GetTempFileName(), output = Path.GetTempFileName();
            try
            {
                File.WriteAllBytes(input, data);
                // encode returns the number of input bytes it consumed, not the packed size.
                int size = new HuffmanEncode().encode(packed, input);
                Assert.Equal(data.Length, size);
                Assert.True(new FileInfo(packed).Length < data.Length);
                // decode is given the original length and returns how many bytes it wrote to
                // output.
                Assert.Equal(size, new HuffmanDecode().decode(output, packed, size));
                Assert.Equal(data, File.ReadAllBytes(output));
            }
            finally
            {
                File.Delete(input); File.Delete(packed); File.Delete(output);
            }
        }
    }
}
