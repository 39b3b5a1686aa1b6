/*
 * Reads a PNG file's chunks to prepare a PDF image stream whose data is the file's IDAT bytes,
 * decoded in the PDF by FlateDecode with PNG predictors. readIHDR parses the header and walks the
 * chunks, filling the palette, the tRNS bytes and the concatenated IDAT data. It may swap in a
 * temporary file: a System.Drawing re-save for interlaced images, or files from PngSeparator when
 * alpha goes to a separate image held in pngobject. SetFilter rereads with data and writes
 * /Filter, /SMask, /DecodeParms and /Mask, and WritePixels then writes the IDAT bytes unchanged.
 * SetFilterSub writes a complete grayscale image object from the same parsing.
 */
namespace Alvovia.CxCommon.PdfFile.Lib
{
    using Alvovia.CxCommon.PdfFile;
    using System;
    using System.Drawing;
    using System.Drawing.Imaging;
    using System.IO;
    using System.Text;

    internal class PixelsPng : Pixels
    {
        /// <summary>
        /// Image object for the separated alpha, set only by SeparateAlpha; when present, SetFilter
        /// refers to it as /SMask.
        /// </summary>
        public PngObject pngobject = null;
        /// <summary>
        /// Entries from PLTE, packed as 0xRRGGBB with a zero top byte.
        /// </summary>
        private int[] palette = null;
        /// <summary>
        /// Concatenated IDAT contents, filled only by a readIHDR call with readData true;
        /// WritePixels and SetFilterSub need it set.
        /// </summary>
        private byte[] pixels;
        /// <summary>
        /// When non-empty, readIHDR parses this file instead of imageFileName.
        /// </summary>
        private string tempFileName = string.Empty;
        /// <summary>
        /// Raw tRNS chunk bytes, kept only when data is read and the chunk yields a mask.
        /// </summary>
        private byte[] trans = null;
        public const int COLORTYPE_ALPHA = 4;
        public const int COLORTYPE_COLOR = 2;
        public const int COLORTYPE_COLOR_AND_ALPHA = 6;
        public const int COLORTYPE_GRAYSCALE = 0;
        public const int COLORTYPE_INDEXED = 3;
        public const int COLORTYPE_PALETTE = 1;
        public const int INTERRACE_ADAM7 = 1;
        public const int INTERRACE_NONE = 0;

        public PixelsPng(PdfControl pdfControl, string fileName)
        {
            base.Init(pdfControl, fileName);
        }

        public PixelsPng(PdfControl pdfControl, string fileName, Image image)
        {
            base.Init(pdfControl, fileName, image);
        }

        public override Color[] GetPalette()
        {
            if (this.palette == null)
            {
                return null;
            }
            Color[] colorArray = new Color[this.palette.Length];
            for (int i = 0; i < this.palette.Length; i++)
            {
                colorArray[i] = Color.FromArgb(this.palette[i]);
            }
            return colorArray;
        }

        /// <summary>
        /// Reads a four-byte PNG integer, which the file stores most significant byte first, and
        /// reverses the bytes for BitConverter; this gives the right value on little-endian
        /// machines.
        /// </summary>
        private int ReadInt(FileStream reder)
        {
            byte[] buffer = new byte[4];
            int index = reder.Read(buffer, 0, 4);
            byte[] reversed = new byte[4];
            for (int i = 0; i < 4; i++)
            {
                // index starts at the number of bytes read, so buffer[0] ends up at reversed[3]
                // when four bytes were read.
                reversed[--index] = buffer[i];
            }
            return BitConverter.ToInt32(reversed, 0);
        }

        private string ReadString(FileStream reder, int byteCount)
        {
            byte[] buffer = new byte[byteCount];
            reder.Read(buffer, 0, byteCount);
            return Encoding.Default.GetString(buffer);
        }

        /// <summary>
        /// Header-only parse that allows alpha separation; used by SetInfo and after the interlace
        /// re-save.
        /// </summary>
        public void readIHDR()
        {
            this.readIHDR(true, false);
        }

        /// <summary>
        /// Acts only when PngSeparator.IsUsing() is true. It writes two temporary files from the
        /// decoded bitmap. The first becomes tempFileName, which later parses read instead of the
        /// source, and the second backs pngobject. The header is then reread from tempFileName with
        /// separation turned off, so this method is not re-entered.
        /// </summary>
        private bool SeparateAlpha()
        {
            if (PngSeparator.IsUsing())
            {
                PngSeparator separator = new PngSeparator();
                Bitmap bitmap = new Bitmap(this.imageFileName);
                this.tempFileName = base.control.WorkFile.GetTemporaryFileName();
                string temporaryFileName = base.control.WorkFile.GetTemporaryFileName();
                separator.SetEmbetFile(bitmap, this.tempFileName, temporaryFileName);
                this.pngobject = new PngObject(base.control, temporaryFileName);
                bitmap.Dispose();
                this.readIHDR(false, false);
                return true;
            }
            return false;
        }

        /// <summary>
        /// Parses the file after the 8-byte PNG signature: first the IHDR chunk, then each chunk as
        /// length, type, data and CRC until IEND. subObjFlg allows alpha separation for alpha color
        /// types, and readData decides whether IDAT and tRNS bytes are kept. Palette, tRNS and
        /// pixel data are cleared first, so each call reflects only the file it reads.
        /// </summary>
        public void readIHDR(bool subObjFlg, bool readData)
        {
            FileStream fileStream = null;
            try
            {
                this.trans = null;
                this.palette = null;
                this.pixels = null;
                if (this.tempFileName != string.Empty)
                {
                    fileStream = new FileStream(this.tempFileName, FileMode.Open, FileAccess.Read);
                }
                else
                {
                    fileStream = new FileStream(this.imageFileName, FileMode.Open, FileAccess.Read);
                }
                fileStream.Position = 8L;
                // The IHDR length and type, then width and height, are read only to advance the
                // position.
                this.ReadInt(fileStream);
                this.ReadString(fileStream, 4);
                this.ReadInt(fileStream);
                this.ReadInt(fileStream);
                base.bitsPerComponent = (uint) fileStream.ReadByte();
                int colorType = fileStream.ReadByte();
                // Skips the compression and filter method bytes.
                fileStream.ReadByte();
                fileStream.ReadByte();
                int interlaceMethod = fileStream.ReadByte();
                // Gray and gray-with-alpha map to one colour component (colorSpace 1) and every
                // other type to three (2); a PLTE chunk later switches indexed images to 0.
                if ((colorType == COLORTYPE_GRAYSCALE) || (colorType == COLORTYPE_ALPHA))
                {
                    base.colorSpace = 1;
                }
                else
                {
                    base.colorSpace = 2;
                }
                // If separation succeeds, the nested parse has already read the header from the
                // new file, so this pass stops.
                if (((colorType == COLORTYPE_ALPHA) || (colorType == COLORTYPE_COLOR_AND_ALPHA)) && (subObjFlg && this.SeparateAlpha()))
                {
                    return;
                }
                // Interlaced files are re-encoded from imageFileName into a temporary PNG, and
                // that copy is parsed instead.
                if (interlaceMethod != INTERRACE_NONE)
                {
                    Bitmap bitmap = new Bitmap(this.imageFileName);
                    this.tempFileName = base.control.WorkFile.GetTemporaryFileName();
                    bitmap.Save(this.tempFileName, ImageFormat.Png);
                    bitmap.Dispose();
                    this.readIHDR();
                }
                else
                {
                    byte[] buffer;
                    // Reads the CRC of IHDR.
                    this.ReadInt(fileStream);
                    MemoryStream stream = null;
                    while (fileStream.Position < fileStream.Length)
                    {
                        int chunkLength = this.ReadInt(fileStream);
                        string chunkType = this.ReadString(fileStream, 4);
                        // The length is checked after the type is read, so it must fit in what
                        // remains after that point; a negative or overlong length stops the parse
                        // with InvalidDataException.
                        if ((chunkLength < 0) || (chunkLength > (fileStream.Length - fileStream.Position)))
                        {
                            throw new InvalidDataException("Invalid PNG chunk length.");
                        }
                        // IEND ends the walk: the IDAT bytes gathered so far become pixels, and
                        // pixels stays null if none were kept.
                        if ("IEND".Equals(chunkType))
                        {
                            if (stream != null)
                            {
                                if (stream.Length > 0L)
                                {
                                    this.pixels = new byte[stream.Length];
                                    stream.Position = 0L;
                                    stream.Read(this.pixels, 0, this.pixels.Length);
                                }
                                stream.Close();
                            }
                            break;
                        }
                        if ("gAMA".Equals(chunkType))
                        {
                            // gAMA holds one four-byte value, read here so the CRC read below
                            // lines up.
                            this.ReadInt(fileStream);
                        }
                        else if ("PLTE".Equals(chunkType) && (colorType == COLORTYPE_INDEXED))
                        {
                            // PLTE is used only for indexed images. Each three-byte entry becomes
                            // one packed value, so a 768-byte chunk gives 256 entries, and
                            // colorSpace 0 marks the image as indexed.
                            int paletteIndex;
                            this.palette = new int[chunkLength/3];
                            for (paletteIndex = 0; paletteIndex < this.palette.Length; paletteIndex++)
                            {
                                int red = (fileStream.ReadByte() & 0xff) << 0x10;
                                int green = (fileStream.ReadByte() & 0xff) << 8;
                                int blue = fileStream.ReadByte() & 0xff;
                                this.palette[paletteIndex] = red + green + blue;
                            }
                            base.colorSpace = 0;
                        }
                        else if ("tRNS".Equals(chunkType))
                        {
                            // A 16-bit image with tRNS goes to a separate alpha image when
                            // separation is available; the chunk body is left unread because
                            // parsing stops.
                            if ((base.bitsPerComponent == 0x10) && this.SeparateAlpha())
                            {
                                return;
                            }
                            buffer = new byte[chunkLength];
                            fileStream.Read(buffer, 0, chunkLength);
                            // For indexed images, any entry other than 0 sends the image to
                            // separation when separation is available.
                            if (colorType == COLORTYPE_INDEXED)
                            {
                                for (int j = 0; j < buffer.Length; j++)
                                {
                                    if ((buffer[j] != 0) && this.SeparateAlpha())
                                    {
                                        return;
                                    }
                                }
                            }
                            // An indexed tRNS with no alpha of 0 makes no index transparent, so it
                            // gives no /Mask.
                            if (readData && ((colorType != COLORTYPE_INDEXED) || (Array.IndexOf(buffer, (byte) 0) >= 0)))
                            {
                                this.trans = buffer;
                            }
                        }
                        else if ("IDAT".Equals(chunkType))
                        {
                            // Without readData, IDAT bodies are skipped, so a header-only parse
                            // does not hold the image data in memory.
                            if (readData)
                            {
                                buffer = new byte[chunkLength];
                                fileStream.Read(buffer, 0, chunkLength);
                                if (stream == null)
                                {
                                    stream = new MemoryStream();
                                }
                                stream.Write(buffer, 0, buffer.Length);
                            }
                            else
                            {
                                fileStream.Position += chunkLength;
                            }
                        }
                        else
                        {
                            // Chunks not handled above, including PLTE for non-indexed images, are
                            // skipped by their length.
                            fileStream.Position += chunkLength;
                        }
                        // Every chunk ends with a CRC, which is read and discarded.
                        this.ReadInt(fileStream);
                    }
                }
            }
            finally
            {
                // Runs on the early returns and the length error as well.
                if (fileStream != null)
                {
                    fileStream.Close();
                }
            }
        }

        /// <summary>
        /// Header-only parse after the base records the bitmap; it may already create the temporary
        /// files and the alpha image.
        /// </summary>
        public override void SetInfo(Bitmap bitmap, string tempFile)
        {
            base.SetInfo(bitmap, tempFile);
            this.readIHDR();
        }

        /// <summary>
        /// Rereads the file with data but without separation, writes the filter entries, then
        /// deletes tempFileName. WritePixels relies on the pixels loaded here.
        /// </summary>
        public EmPdfError SetFilter(PdfWriter writer)
        {
            this.readIHDR(false, true);
            writer.Write("/Filter /FlateDecode");
            writer.WriteEOL();
            if (this.pngobject != null)
            {
                writer.Write("/SMask ");
                writer.Write(this.pngobject.GetObjectNo());
                writer.Write(" 0 R ");
                writer.WriteEOL();
            }
            writer.Write("/DecodeParms ");
            writer.Write("<<");
            writer.Write("/Columns ");
            writer.Write(base.width);
            writer.WriteSpace();
            writer.Write("/BitsPerComponent ");
            writer.Write(base.bitsPerComponent);
            writer.WriteSpace();
            // Predictor 15 marks each row as starting with a PNG filter-type byte, which matches
            // the raw IDAT data; Columns is the pixel width.
            writer.Write("/Predictor 15");
            writer.WriteSpace();
            // Indexed and gray images have one component per pixel, the others three.
            if ((base.colorSpace == 1) || (base.colorSpace == 0))
            {
                writer.Write("/Colors 1");
            }
            else
            {
                writer.Write("/Colors 3");
            }
            writer.Write(">>");
            if (this.trans != null)
            {
                string str = string.Empty;
                writer.Write("/Mask [");
                // For indexed images, /Mask makes the palette indices from the first to the last
                // whose tRNS alpha is 0 transparent; tRNS [255 0] gives "1 1".
                if (base.colorSpace == 0)
                {
                    str = str + string.Format("{0} {1}", Array.IndexOf(this.trans, (byte) 0), Array.LastIndexOf(this.trans, (byte) 0));
                }
                else
                {
                    // Each tRNS sample is two bytes, high byte first; at 8 bits only the low byte
                    // is used. RGB bytes 00 FF 00 00 00 80 give "255 255 0 0 128 128", a min and
                    // max for each component.
                    for (int i = 0; (i + 1) < this.trans.Length; i += 2)
                    {
                        int sample = this.trans[i + 1] & 0xff;
                        if (base.bitsPerComponent == 0x10)
                        {
                            sample += (this.trans[i] & 0xff) << 8;
                        }
                        if (str.Length > 0)
                        {
                            str = str + " ";
                        }
                        str = str + string.Format("{0} {0}", sample);
                    }
                }
                writer.Write(str + "] ");
            }
            // The temporary file is deleted once its data is in memory.
            if (this.tempFileName != string.Empty)
            {
                base.control.WorkFile.DeleteFile(this.tempFileName);
            }
            return writer.WriteEOL();
        }

        /// <summary>
        /// Writes a whole grayscale image object: a dictionary with an indirect /Length and the
        /// filter entries from SetFilter, then the pixel bytes, encrypted with this object's key
        /// when the control encrypts. The file this object was built from is deleted after the
        /// stream is written.
        /// </summary>
        public EmPdfError SetFilterSub(PdfWriter writer, long objectNo)
        {
            this.readIHDR(false, true);
            StreamLength objLength = new StreamLength(base.control);
            writer.Write("<</BitsPerComponent " + base.bitsPerComponent.ToString() + "/Subtype /Image/Type /XObject/Length " + objLength.GetObjectNo() + " 0 R/Height " + base.height.ToString() + "/Width " + base.width.ToString());
            writer.Write("/ColorSpace /DeviceGray");
            this.SetFilter(writer);
            writer.Write(">>");
            writer.WriteEOL();
            writer.Write("stream");
            writer.WriteEOL();
            // StartStream and EndStream bracket the bytes whose count becomes the referenced
            // /Length value.
            objLength.StartStream();
            if (base.control.Crypto)
            {
                byte[] key = null;
                int keyLen = 0;
                // The key is derived for this object number with generation 0.
                base.control.GetCryptoKey(ref key, ref keyLen, objectNo, 0);
                writer.BeginCrypto(key, keyLen);
            }
            writer.WriteBinary(this.pixels, (long) this.pixels.Length);
            if (base.control.Crypto)
            {
                writer.EndCrypto();
            }
            objLength.EndStream();
            writer.WriteEOL();
            writer.Write("endstream");
            base.control.WorkFile.DeleteFile(this.imageFileName);
            return writer.WriteEOL();
        }

        /// <summary>
        /// Writes the IDAT bytes exactly as they were in the file, whatever compress says. pixels
        /// must first be loaded by a data-reading parse, such as the one in SetFilter.
        /// </summary>
        public override EmPdfError WritePixels(PdfWriter writer, bool compress)
        {
            return writer.WriteBinary(this.pixels, (long) this.pixels.Length);
        }
    }
}
