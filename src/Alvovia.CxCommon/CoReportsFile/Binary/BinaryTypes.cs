/*
 * Declares the record layouts and codes for a binary document: a document header, a printer
 * header, index records, and enums that tag record kinds, object kinds, output state and update
 * kinds. IndexInfo holds a list of IndexData entries. Every layout here is a struct, so assigning
 * one copies its fields, while reference fields such as strings and the list stay shared.
 */
using System;
using System.Collections.Generic;
using Alvovia.CxCommon.Fed;
using Alvovia.CxCommon.Fed.Printer;

namespace Alvovia.CxCommon.CoReportsFile.Binary
{
	/// <summary>
	/// ドキュメントヘッダ
	/// </summary>
	internal struct DocumentHeader
	{
		public int headerSize;
		public int version;
		public string documentName;
		/// <summary>
		/// The header keeps two creation values: createDate is a double and creationTime is a
		/// DateTime. Nothing here ties one to the other.
		/// </summary>
		public double createDate;
		public bool compress;
		public bool crypto;
		public int allPages;
		/// <summary>
		/// These offset fields are int, so none can exceed int.MaxValue (2,147,483,647).
		/// </summary>
		public int formIndexOffset;
		public int pageIndexOffset;
		public int fontInfoOffset;
		public bool nullBlank;
		public int users;
		public int extCharListOffset;
		public bool productFlags;
		public string author;
		public string keywords;
		public string application;
		public DateTime creationTime;
		public bool annotation;
	}

	/// <summary>
	/// ドキュメント情報ID
	/// </summary>
	internal enum EmBinaryDocInfoID
	{
		/// <summary>
		/// Each record kind has its own distinct value, so the kind can be told from the ID alone.
		/// default(EmBinaryDocInfoID) is 0, which names no member.
		/// </summary>
		DocumentHeader = 1936876570,
		PrinterHeader = 1936746522,
		FormIndex = 1936091418,
		PageIndex = 1936746778,
		DataRecordIndex = 1935962650,
	}

	/// <summary>
	/// オブジェクトID
	/// </summary>
	internal enum EmBinaryObjectId
	{
		None = 0,
		Label = 1,
		Line = 2,
		Box = 3,
		Circle = 4,
		Arc = 5,
		Polygon = 6,
		Picture = 7,
		Barcode = 8,
		Data = 9,
		List = 10,
		Image = 11,
		TextField = 12,
		/// <summary>
		/// Object kinds fall into two ranges, 1 to 12 and 101 to 105. Nothing is numbered between
		/// 13 and 100.
		/// </summary>
		Pdf417 = 101,
		QR = 102,
		MacroPdf = 103,
		Ole = 104,
		Group = 105,
	}

	/// <summary>
	/// バイナリ出力状態
	/// </summary>
	internal enum EmBinaryStatus
	{
		BinaryStatusNone = 0,
		BinaryStatusStart = 1,
		BinaryStatusPrintOut = 2,
	}

	/// <summary>
	/// 更新種別
	/// </summary>
	internal enum EmBinaryUpdateType
	{
		/// <summary>
		/// None is -1, so an unset field of this type (0) reads as Form, not None.
		/// </summary>
		None = -1,
		Form = 0,
		Printer = 1,
		Layer = 2,
		Object = 3,
		Draw = 4,
	}

	/// <summary>
	/// インデックスデータ
	/// </summary>
	internal struct IndexData
	{
		public int pointer;
		public int no;
		public int size;
	}

	/// <summary>
	/// インデックス情報
	/// </summary>
	internal struct IndexInfo
	{
		public int version;
		public int recordCount;
		/// <summary>
		/// default(IndexInfo) leaves dataList null. Copying an IndexInfo copies the list reference,
		/// so both copies add to the same list.
		/// </summary>
		public List<IndexData> dataList;
		public int size;
	}

	/// <summary>
	/// プリンタヘッダ
	/// </summary>
	internal struct PrinterHeader
	{
		public int version;
		public int size;
		public string printerName;
		public string deviceName;
		/// <summary>
		/// In a default PrinterHeader, orientation, paperSize, color and duplex hold 0, which
		/// matches no named member of those enums; collate 0 is EmCollate.False.
		/// </summary>
		public EmOrientation orientation;
		public EmPaperSize paperSize;
		public int height;
		public int width;
		public int scale;
		public int copies;
		public int printQuality;
		public EmColorMode color;
		public EmDuplex duplex;
		public int xResolution;
		public int yResolution;
		public int tTOption;
		public EmCollate collate;
		public string paperName;
		public int changeFlags;
		public int defaultSource;
		public bool directPrint;
	}
}
