/*
 * Declares the enums the XML reader uses: element kinds for the document structure and for drawing
 * objects, the event a tag produces, and a paper-size code.
 */
namespace Alvovia.CxCommon.CoReportsFile.XML.Reader
{
	/// <summary>
	/// 用紙サイズ
	/// </summary>
	internal enum EmCfxPaperSize
	{
		A3 = 8,
		/// <summary>
		/// These numbers differ from EmPaperSize for the same names. A4 is 11 here but 9 there, so
		/// casting EmCfxPaperSize.A4 by number gives EmPaperSize.A5.
		/// </summary>
		A4 = 11,
		A5 = 13,
		B4 = 9,
		B5 = 12,
		PostCard = 43,
		User = 256,
	}

	/// <summary>
	/// オブジェクトタグ
	/// </summary>
	internal enum EmObjTagTerm
	{
		/// <summary>
		/// These numbers differ from EmObjectType and EmBinaryObjectId for the same names; for
		/// example, Label is 21 here, 6 and 1 there.
		/// </summary>
		Root = 0,
		Arc = 1,
		Barcode = 2,
		BarcodeField = 3,
		RoundBox = 4,
		Circle = 5,
		Data = 6,
		DataField = 7,
		Field = 8,
		Graphic = 9,
		Image = 10,
		ImageField = 11,
		Line = 12,
		List = 13,
		MacroPdf417 = 14,
		Object = 15,
		Pdf417 = 16,
		Pdf417Field = 17,
		Polygon = 18,
		QR = 19,
		QRField = 20,
		Label = 21,
		LabelField = 22,
		Border = 23,
		QRSmall = 24,
		Ole = 25,
		Group = 26,
	}

	/// <summary>
	/// タグイベント
	/// </summary>
	internal enum EmTagEvent
	{
		TagNothing = 0,
		StartTag = 1,
		TagText = 2,
		EndTag = 3,
	}

	/// <summary>
	/// タグ
	/// </summary>
	internal enum EmTagTerm
	{
		/// <summary>
		/// Error is -1, so an unset value (0) is Root, not Error.
		/// </summary>
		Error = -1,
		Root = 0,
		CoRSForm = 1,
		Document = 2,
		DocumentHeader = 3,
		PrinterHeader = 4,
		Form = 5,
		RSForm = 6,
		FormInfo = 7,
		Fonts = 8,
		Font = 9,
		Pages = 10,
		Page = 11,
		Layers = 12,
		Layer = 13,
		Objects = 14,
		UpdatePrinter = 15,
		UpdateForm = 16,
		UpdateLayer = 17,
		UpdateObject = 18,
		AddObjects = 19,
		Product = 20,
		ExtCharList = 21,
	}
}
