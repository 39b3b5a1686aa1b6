/*
 * Writes the document's information sections: the document header, the printer header, and the
 * form and page indexes. Every write goes through SectionWrite, which buffers the body and then
 * emits the section identifier, a length that counts itself but not the identifier, and the body.
 * The field order inside each delegate is therefore the file layout a reader must follow.
 */
using System;
using System.IO;

namespace Alvovia.CxCommon.CoReportsFile.Binary.Writer
{
	/// <summary>
	///		ドキュメント情報書き込みクラス (文書ヘッダ、プリンタヘッダ、フォーム・ページのインデックス)
	/// </summary>
	internal class WriteInformation : WriteCommon
	{
		/// <summary>
		/// コンストラクタ
		/// </summary>
		/// <param name="writer">ライターオブジェクト</param>
		public WriteInformation(BinaryWriter writer)
		{
			// Sections are written wherever this writer's stream currently stands.
			this.writer = writer;
		}

		/// <summary>
		/// 文書ヘッダを書き込みます。
		/// </summary>
		/// <param name="header">文書ヘッダ</param>
		public void DocumentHeaderWrite(DocumentHeader header)
		{
			// Flags are written as single bytes of 1 or 0, and the dates as doubles split into two
			// words, upper half first.
			SectionWrite(EmBinaryDocInfoID.DocumentHeader, delegate
			{
				NumericWriteUint(header.version);
				StringWrite(header.documentName);
				NumericWriteDouble(header.createDate);
				NumericWriteByte(BoolToByte(header.compress));
				NumericWriteByte(BoolToByte(header.crypto));
				NumericWriteUint(header.allPages);
				// These offsets are absolute stream positions of later sections; for example,
				// ReadUpdate.AddFontList seeks to fontInfoOffset.
				NumericWriteUint(header.formIndexOffset);
				NumericWriteUint(header.pageIndexOffset);
				NumericWriteUint(header.fontInfoOffset);
				NumericWriteByte(BoolToByte(header.nullBlank));
				NumericWriteUint(header.users);
				NumericWriteUint(header.extCharListOffset);
				NumericWriteByte(BoolToByte(header.productFlags));
				StringWrite(header.author);
				StringWrite(header.keywords);
				StringWrite(header.application);
				// As in XML documents, no creation time given means the time the document was made.
				NumericWriteDouble(header.creationTime == DateTime.MinValue ? header.createDate : header.creationTime.ToOADate());
				NumericWriteByte(BoolToByte(header.annotation));
			});
		}

		/// <summary>
		/// プリンタヘッダを書き込みます。
		/// </summary>
		/// <param name="printer">プリンタヘッダ</param>
		public void DocumentPrinterWtite(PrinterHeader printer)
		{
			SectionWrite(EmBinaryDocInfoID.PrinterHeader, delegate
			{
				NumericWriteUint(printer.version);
				StringWrite(printer.printerName);
				StringWrite(printer.deviceName);
				// Enum fields are stored as their integer values in 32-bit words.
				NumericWriteUint((int)printer.orientation);
				NumericWriteUint((int)printer.paperSize);
				NumericWriteUint(printer.height);
				NumericWriteUint(printer.width);
				NumericWriteUint(printer.scale);
				NumericWriteUint(printer.copies);
				NumericWriteUint(printer.printQuality);
				NumericWriteUint((int)printer.color);
				NumericWriteUint((int)printer.duplex);
				NumericWriteUint(printer.xResolution);
				NumericWriteUint(printer.yResolution);
				NumericWriteUint(printer.tTOption);
				NumericWriteUint((int)printer.collate);
				StringWrite(printer.paperName);
				NumericWriteUint(printer.changeFlags);
				NumericWriteUint(printer.defaultSource);
				NumericWriteByte(BoolToByte(printer.directPrint));
			});
		}

		/// <summary>
		/// フォーム部分のインデックスを書き込みます。
		/// </summary>
		/// <param name="index">インデックス情報</param>
		public void FormIndexWrite(IndexInfo index)
		{
			IndexWrite(EmBinaryDocInfoID.FormIndex, index);
		}

		/// <summary>
		/// ページ部分のインデックスを書き込みます。
		/// </summary>
		/// <param name="index">インデックス情報</param>
		public void PageIndexWrite(IndexInfo index)
		{
			IndexWrite(EmBinaryDocInfoID.PageIndex, index);
		}

		/// <summary>
		/// インデックスを書き込みます。
		/// </summary>
		private void IndexWrite(EmBinaryDocInfoID id, IndexInfo index)
		{
			// Both index kinds share one layout of version, record count, then number, pointer and
			// size per record; only the section identifier differs.
			SectionWrite(id, delegate
			{
				NumericWriteUint(index.version);
				IndexDataWrite(index);
			});
		}
	}
}
