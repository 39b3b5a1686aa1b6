/*
 * Reads the document container: a peek at the first identifier, the document header, the printer
 * header, and the form and page index sections. It then copies the rest of the stream, after
 * Huffman decoding when it is compressed, into a work file. Each section read goes through
 * ReadCommon.SectionRead, which checks the section identifier and length and returns false on a
 * mismatch or on truncation. Callers are expected to read the header first, because its compress
 * flag decides how RemoveData treats the remaining bytes.
 */
using System;
using System.IO;
using Alvovia.CxCommon.Fed;
using Alvovia.CxCommon.Fed.Printer;
using Alvovia.CxCommon.Util;
using Alvovia.CxCommon.Util.Huffman;

namespace Alvovia.CxCommon.CoReportsFile.Binary.Reader
{
	/// <summary>
	///		ドキュメント情報読み込みクラス (Writer.WriteInformation の逆)
	/// </summary>
	internal class ReadInformation : ReadCommon
	{
		/// <summary>ファイルアクセスブロックサイズ</summary>
		private const int FILE_ACCESS_BLOCKSIZE = 4 * 1024 * 1024;

		/// <summary>
		/// コンストラクタ
		/// </summary>
		/// <param name="reader">読み込みストリーム</param>
		public ReadInformation(BinaryReader reader)
		{
			// readSize is not set here, so it starts at the field's default of 0 for each new
			// instance.
			this.reader = reader;
		}

		/// <summary>
		/// 文書ファイルの識別子 (文書ヘッダの識別子) があるか調べます。読み込み位置は変えません。
		/// </summary>
		/// <returns>文書ファイルならtrue</returns>
		public bool CheckBinaryDocumentId()
		{
			// Four bytes are needed for the identifier word. A shorter remainder returns false
			// without reading.
			Stream stream = reader.BaseStream;
			if (stream.Length - stream.Position < 4)
			{
				return false;
			}
			long position = stream.Position;
			int id = NumericReadUint();
			stream.Position = position;
			// This undoes the 4 bytes that NumericReadUint added, so section size checks that
			// follow are not thrown off by the peek.
			readSize -= 4;
			return id == (int)EmBinaryDocInfoID.DocumentHeader;
		}

		/// <summary>
		/// 文書ヘッダを読み込みます。
		/// </summary>
		/// <param name="header">文書ヘッダ</param>
		/// <returns>正しく読めた時true</returns>
		public bool DocumentHeaderRead(ref DocumentHeader header)
		{
			// A ref parameter cannot be used inside an anonymous method, so the delegate fills a
			// local copy that is assigned back afterwards.
			DocumentHeader read = header;
			bool result = SectionRead(EmBinaryDocInfoID.DocumentHeader, delegate(int size)
			{
				read.headerSize = size;
				read.version = NumericReadUint();
				read.documentName = StringRead();
				// The creation date is an 8-byte big-endian double, read high word first.
				read.createDate = NumericReadDouble();
				read.compress = NumericReadByte() != 0;
				read.crypto = NumericReadByte() != 0;
				read.allPages = NumericReadUint();
				read.formIndexOffset = NumericReadUint();
				read.pageIndexOffset = NumericReadUint();
				read.fontInfoOffset = NumericReadUint();
				read.nullBlank = NumericReadByte() != 0;
				read.users = NumericReadUint();
				read.extCharListOffset = NumericReadUint();
				read.productFlags = NumericReadByte() != 0;
				read.author = StringRead();
				read.keywords = StringRead();
				read.application = StringRead();
				// This double is an OLE Automation date, converted by DateTime.FromOADate.
				read.creationTime = DateTime.FromOADate(NumericReadDouble());
				read.annotation = NumericReadByte() != 0;
			});
			// The copy is assigned back even when the section failed, so header may hold partly
			// read values.
			header = read;
			// A document written by a newer version cannot be read.
			return result && header.version <= BinaryCommon.DOCUMENT_VERSION;
		}

		/// <summary>
		/// プリンタヘッダを読み込みます。
		/// </summary>
		/// <param name="printer">プリンタヘッダ</param>
		/// <returns>正しく読めた時true</returns>
		public bool DocumentPrinterRead(ref PrinterHeader printer)
		{
			PrinterHeader read = printer;
			bool result = SectionRead(EmBinaryDocInfoID.PrinterHeader, delegate(int size)
			{
				read.size = size;
				read.version = NumericReadUint();
				read.printerName = StringRead();
				read.deviceName = StringRead();
				// Each enum word is read through ReadEnumValue with its own default: Vertical, A4,
				// Color, Simplex and False.
				read.orientation = (EmOrientation)BinaryCommon.ReadEnumValue(typeof(EmOrientation), NumericReadUint(), (int)EmOrientation.Vertical);
				read.paperSize = (EmPaperSize)BinaryCommon.ReadEnumValue(typeof(EmPaperSize), NumericReadUint(), (int)EmPaperSize.A4);
				read.height = NumericReadUint();
				read.width = NumericReadUint();
				read.scale = NumericReadUint();
				read.copies = NumericReadUint();
				read.printQuality = NumericReadUint();
				read.color = (EmColorMode)BinaryCommon.ReadEnumValue(typeof(EmColorMode), NumericReadUint(), (int)EmColorMode.Color);
				read.duplex = (EmDuplex)BinaryCommon.ReadEnumValue(typeof(EmDuplex), NumericReadUint(), (int)EmDuplex.Simplex);
				read.xResolution = NumericReadUint();
				read.yResolution = NumericReadUint();
				read.tTOption = NumericReadUint();
				read.collate = (EmCollate)BinaryCommon.ReadEnumValue(typeof(EmCollate), NumericReadUint(), (int)EmCollate.False);
				read.paperName = StringRead();
				read.changeFlags = NumericReadUint();
				read.defaultSource = NumericReadUint();
				read.directPrint = NumericReadByte() != 0;
			});
			printer = read;
			return result;
		}

		/// <summary>
		/// フォーム部分のインデックスを読み込みます。
		/// </summary>
		/// <param name="index">インデックス情報</param>
		/// <returns>正しく読めた時true</returns>
		public bool FormIndexRead(ref IndexInfo index)
		{
			return IndexRead(EmBinaryDocInfoID.FormIndex, ref index);
		}

		/// <summary>
		/// ページ部分のインデックスを読み込みます。
		/// </summary>
		/// <param name="index">インデックス情報</param>
		/// <returns>正しく読めた時true</returns>
		public bool PageIndexRead(ref IndexInfo index)
		{
			return IndexRead(EmBinaryDocInfoID.PageIndex, ref index);
		}

		/// <summary>
		/// インデックスを読み込みます。
		/// </summary>
		private bool IndexRead(EmBinaryDocInfoID id, ref IndexInfo index)
		{
			// Form and page indexes share one layout: version, record count, and then for each
			// record its number, pointer and size.
			IndexInfo read = index;
			bool result = SectionRead(id, delegate(int size)
			{
				read.size = size;
				read.version = NumericReadUint();
				IndexDataRead(ref read);
			});
			index = read;
			return result;
		}

		/// <summary>
		/// ヘッダ以降のデータ (フォーム、ページ、フォント、拡張文字) を作業ファイルに移します。
		/// </summary>
		/// <param name="tempFile">移し先の作業ファイル</param>
		/// <param name="compressed">ハフマン圧縮されているか</param>
		/// <param name="workFile">作業ファイル管理</param>
		public void RemoveData(string tempFile, bool compressed, WorkFile workFile)
		{
			// Without compression the rest of the stream is copied to tempFile as it is.
			if (!compressed)
			{
				CopyRest(tempFile);
				return;
			}
			// The compressed data is preceded by its size before compression.
			int size = NumericReadUint();
			// The compressed bytes are first copied to a separate work file, which HuffmanDecode
			// then decodes into tempFile using the size word just read.
			string huffmanFile = workFile.GetTemporaryFileName();
			try
			{
				CopyRest(huffmanFile);
				new HuffmanDecode().decode(tempFile, huffmanFile, size);
			}
			finally
			{
				// The intermediate compressed file is removed even when decoding throws.
				workFile.RemoveAtWorkFile(huffmanFile);
			}
		}

		/// <summary>
		/// ストリームの残りをファイルに書き出します。
		/// </summary>
		private void CopyRest(string fileName)
		{
			// FileMode.Create replaces an existing file. The copy reads BaseStream directly in 4
			// MiB blocks, so readSize is not advanced.
			using (FileStream outStream = File.Open(fileName, FileMode.Create))
			{
				byte[] buffer = new byte[FILE_ACCESS_BLOCKSIZE];
				int length;
				while ((length = reader.BaseStream.Read(buffer, 0, buffer.Length)) > 0)
				{
					outStream.Write(buffer, 0, length);
				}
			}
		}
	}
}
