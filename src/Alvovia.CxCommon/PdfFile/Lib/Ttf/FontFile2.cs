/*
 * Writes an embedded TrueType font program as a Flate-compressed PDF stream object. The font's
 * glyph index map is passed to TTFSubset to build a subset from the font file. The subset is
 * deflated in memory and encrypted with this object's number when the document is encrypted, and
 * only then is the stream dictionary built, so /Length matches the bytes written.
 */
using System;
using System.Text;
using System.IO;
using Alvovia.CxCommon.Util.Zlib;
using Alvovia.CxCommon.PdfFile.Lib.Font;

namespace Alvovia.CxCommon.PdfFile.Lib.Ttf
{
	/// <summary>
	/// PDFオブジェクト
	/// </summary>
	class FontFile2 : PdfObject
	{
		// コンストラクター
		public FontFile2( PdfControl pdfControl, PdfFont pdfFont, string fontFilePath )
		{
			Init(pdfControl);
			filePath = fontFilePath;
			parent = pdfFont;
		}

		/// <summary>
		/// 文書書き出し
		/// </summary>
		public override EmPdfError Write()
		{
			// The parent font supplies the glyph indices to keep in the subset and whether the
			// subset is built for vertical writing.
			int[] unicodeMap = parent.GetGlyphIndex();
			TTFSubset subset = new TTFSubset( parent, filePath, unicodeMap, parent.IsVertical() );
			// picked is the uncompressed subset; its length becomes /Length1.
			Byte[] picked = subset.create( filePath );

			MemoryStream tempStream = new MemoryStream();
			// The whole subset is compressed in memory first, so its final length is known before
			// the dictionary is written.
			CxCommon.Util.Zlib.ZOutputStream out2 = new ZOutputStream( tempStream, zlibConst.Z_DEFAULT_COMPRESSION );

			out2.Write( picked, 0, picked.Length );

			// Closing the zlib stream completes the compressed data, so ToArray returns all of it.
			out2.Close();
			Byte[] compFontFile2_data = tempStream.ToArray();
			tempStream.Close();

			// Encryption uses this object's number with generation 0 and comes before /Length is
			// computed, so /Length counts the encrypted bytes.
			if ( control.Crypto )
			{
				Crypto crypto = new Crypto( control, GetObjectNo(), 0, false );
				compFontFile2_data = crypto.Encrypt( compFontFile2_data, false );
			}


			StringBuilder option = new StringBuilder();
			// /Length is the byte count actually written, and /Length1 is the uncompressed subset
			// size.
			option.Append("<</Filter /FlateDecode/Length " + compFontFile2_data.Length.ToString() + " /Length1 " + picked.Length.ToString() + " >>" );
			option.Append(PdfWriter.EOL_STRING);
			option.Append("stream");
			option.Append(PdfWriter.EOL_STRING);

			// WriteStart records this object's file offset, so it runs only after the data is
			// ready.
			WriteStart();
			writer.Write(option.ToString());
			// The bytes are written without literal-string escaping, so the stream length matches
			// /Length.
			writer.WriteBinary( compFontFile2_data, compFontFile2_data.Length );
			writer.Write(PdfWriter.EOL_STRING + "endstream");
			writer.WriteEOL();
			return WriteEnd();
		}

		/// <summary>
		/// Provides the glyph map and orientation that Write passes to TTFSubset.
		/// </summary>
		private PdfFont parent;
		private string filePath;					// フォントファイルの名前
	}
}
