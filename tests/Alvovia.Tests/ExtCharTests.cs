/*
 * Builds a small big-endian external character file in memory and opens it with one ExtCharManager
 * acting as the job. That manager collects glyphs for the private-use characters in a text and
 * serialises them with BinaryWrite. A second manager, acting as the document, reads them back. The
 * job side runs ExtFileOpen, SetFontList, CreateExtCharList, ExtFileClose and then BinaryWrite.
 * The second test stores the glyph zlib-compressed with the compress flag set and expects the
 * decompressed bytes back.
 */
using System;
using System.IO;
using Alvovia.CxCommon.ExtChar;
using Alvovia.CxCommon.Fed.Object;
using Alvovia.CxCommon.Util.Zlib;
using Xunit;

namespace Alvovia.Tests
{
    public class ExtCharTests
    {
        // A job with an external character file collects the glyphs of the private-use characters
        // it prints and embeds them in the document; reading the document gives them back.
        [Fact]
        public void GlyphOfAPrintedExternalCharacterSurvivesTheDocument()
        {
            string path = Path.GetTempFileName();
            try
            {
                // The file holds a glyph only for U+E001.
                File.WriteAllBytes(path, ExtFile(0xE001, new byte[] { 1, 2, 3 }));
                ExtCharManager job = new ExtCharManager();
                Assert.True(job.ExtFileOpen(path));
                job.SetFontList(null, null);
                CxText text = new CxText();
                // Of the three characters, only U+E001 is both private-use and in the file. A
                // count of 1 therefore shows that ASCII characters and codes missing from the file
                // are not collected.
                text.Text = "A\uE001\uE002";
                job.CreateExtCharList(text);
                job.ExtFileClose();
                Assert.Equal(1, job.GetExtCharList.Count);

                ExtCharManager document = new ExtCharManager();
                document.BinaryRead(job.BinaryWrite());
                Glyph glyph = document.GetExtCharList.GetGlyph(0xE001, 0, "");
                Assert.True(document.IsExtCharFile());
                Assert.Equal(new byte[] { 1, 2, 3 }, glyph.Data);
                // The format 3 and the 40 × 50 size are the values ExtFile writes into the glyph
                // record.
                Assert.Equal(3u, glyph.Format);
                Assert.Equal(new System.Drawing.Size(40, 50), glyph.GlyphSize);
            }
            finally
            {
                File.Delete(path);
            }
        }

        [Fact]
        public void GlyphOfACompressedExternalCharacterFileKeepsItsLength()
        {
            string path = Path.GetTempFileName();
            try
            {
                var packed = new MemoryStream();
                var zout = new ZOutputStream(packed, zlibConst.Z_DEFAULT_COMPRESSION);
                zout.Write(new byte[] { 1, 2, 3 }, 0, 3);
                zout.Close();
                // The glyph bytes are zlib data, and the compress flag tells the reader to inflate
                // them.
                File.WriteAllBytes(path, ExtFile(0xE001, packed.ToArray(), ExtCharFile.FLAG_COMPRESS));
                ExtCharManager job = new ExtCharManager();
                Assert.True(job.ExtFileOpen(path));
                job.SetFontList(null, null);
                CxText text = new CxText();
                text.Text = "\uE001";
                job.CreateExtCharList(text);
                job.ExtFileClose();

                ExtCharManager document = new ExtCharManager();
                document.BinaryRead(job.BinaryWrite());
                // The test expects the three inflated bytes, not the packed length.
                Assert.Equal(new byte[] { 1, 2, 3 }, document.GetExtCharList.GetGlyph(0xE001, 0, "").Data);
            }
            finally
            {
                File.Delete(path);
            }
        }

        // External character file (big-endian): header, one code table under the empty tag with
        // one style table ("NOML") holding one code, and the glyph table.
        private static byte[] ExtFile(uint code, byte[] data, uint flags = 0)
        {
            // Byte positions: six header words end at 24, where the CODE table starts as the
            // header's offset says. NOML is then written at 52, and the glyph record at 64 matches
            // the glyph-table word.
            MemoryStream ms = new MemoryStream();
            // Writes the most significant byte first; for example, 24 becomes 00 00 00 18.
            Action<uint> u4 = v => ms.Write(new[] { (byte)(v >> 24), (byte)(v >> 16), (byte)(v >> 8), (byte)v }, 0, 4);
            Action<string> tag = s => ms.Write(System.Text.Encoding.ASCII.GetBytes(s), 0, 4);
            u4(1); u4(flags << 24); // version, flags (first byte: compressed)
            u4(64);                 // glyph table
            u4(1); u4(0); u4(24);   // one table: empty tag, at 24
            // Width 40 and height 50 are packed into the high and low halves of one word, which
            // matches the 40 × 50 GlyphSize asserted above.
            tag("CODE"); u4((40u << 16) | 50u); u4(1);
            u4(52); u4(52); u4(52); u4(52);
            tag("NOML"); u4(code); u4(0);
            u4(3); u4((40u << 16) | 50u); u4((uint)data.Length);
            ms.Write(data, 0, data.Length);
            return ms.ToArray();
        }
    }
}
