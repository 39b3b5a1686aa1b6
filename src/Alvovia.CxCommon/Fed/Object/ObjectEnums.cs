/*
 * Declares the enums that describe drawing objects: alignment, rotation, arrows, barcodes and QR
 * settings, fills, images, line styles and object kinds. Several sets number from 1 or put None at
 * -1, so their default value is not always a named "none" member.
 */
namespace Alvovia.CxCommon.Fed.Object
{
	/// <summary>
	/// 横位置揃え
	/// </summary>
	public enum EmAlignment
	{
		/// <summary>
		/// Alignment starts at 1, as EmVerAlign does, so 0 is not a named member.
		/// </summary>
		Left = 1,
		Right = 2,
		Center = 3,
		Even = 4,
	}

	/// <summary>
	/// 角度
	/// </summary>
	public enum EmAngle
	{
		/// <summary>
		/// Each value counts quarter turns, so degrees equal the value times 90: Angle270 is 3, and
		/// 3 × 90 = 270.
		/// </summary>
		Angle0 = 0,
		Angle90 = 1,
		Angle180 = 2,
		Angle270 = 3,
	}

	/// <summary>
	/// 円弧種別
	/// </summary>
	public enum EmArcType
	{
		Arc = 1,
		Chord = 2,
		Pie = 3,
	}

	/// <summary>
	/// 矢印の幅
	/// </summary>
	public enum EmArrowExtent
	{
		/// <summary>
		/// EmArrowExtent and EmArrowLength use the same steps: 2, 3 and 5.
		/// </summary>
		Low = 2,
		Middle = 3,
		High = 5,
	}

	/// <summary>
	/// 矢印の長さ
	/// </summary>
	public enum EmArrowLength
	{
		Low = 2,
		Middle = 3,
		High = 5,
	}

	/// <summary>
	/// 矢印種別
	/// </summary>
	public enum EmArrowType
	{
		NoArrow = 0,
		Arrow = 1,
		OpenArrow = 2,
		StealthArrow = 3,
		DiamondArrow = 4,
		OvalArrow = 5,
	}

	/// <summary>
	/// バーコード補正種別
	/// </summary>
	public enum EmBarAdjustType
	{
		Defalut = 1,
		Easy = 2,
		Detail = 3,
		OutputDpi = 4,
	}

	/// <summary>
	/// バーコード種別
	/// </summary>
	public enum EmBarcodeType
	{
		/// <summary>
		/// No member has a value from 7 to 9; Pdf417 jumps to 10.
		/// </summary>
		Code39 = 1,
		Jan13 = 2,
		Jan8 = 3,
		Itf = 4,
		Nw7 = 5,
		Post = 6,
		Pdf417 = 10,
		Code128 = 11,
		UpcE = 12,
		UpcA = 13,
		Qr = 14,
		Ean128 = 15,
		Code39FullASCII = 16,
	}

	/// <summary>
	/// 文字比率
	/// </summary>
	public enum EmCharacterRatio
	{
		CharacterRatio2to1 = 0,
		CharacterRatio3to2 = 1,
	}

	/// <summary>
	/// データ分割
	/// </summary>
	public enum EmDataDivide
	{
		Auto = 0,
		OneByOne = 1,
	}

	/// <summary>
	/// データ種別
	/// </summary>
	public enum EmDataType
	{
		Text = 0,
		FileName = 1,
	}

	/// <summary>
	/// 装飾線
	/// </summary>
	public enum EmDecorateLine
	{
		None = 0,
		Solid = 1,
		Dash = 2,
		Dot = 3,
		DashDot = 4,
		DashDotDot = 5,
		Bold = 6,
		Double = 7,
	}

	/// <summary>
	/// 方向
	/// </summary>
	public enum EmDirection
	{
		LeftToRight = 1,
		UpToDown = 2,
		RightToLeft = 3,
		DownToUp = 4,
	}

	/// <summary>
	/// ダミーデータ種別
	/// </summary>
	public enum EmDummyType
	{
		Ascii = 1,
		Number = 2,
		Binary = 3,
		Kanji = 4,
	}

	/// <summary>
	/// 誤り訂正レベル
	/// </summary>
	public enum EmEccLevel
	{
		LevelL = 0,
		LevelM = 1,
		LevelQ = 2,
		LevelH = 3,
	}

	/// <summary>
	/// 塗りつぶしパターン
	/// </summary>
	public enum EmFillPattern
	{
		/// <summary>
		/// Members are not declared in numeric order: Pattern1 to Pattern6 are 2 to 7, between
		/// Solid and Horizontal. Gradations run from 100 in steps of one, four to each direction
		/// (GradationHorizontal3 is 104 + 2 = 106). The center box has only two.
		/// </summary>
		None = 0,
		Solid = 1,
		Horizontal = 8,
		Vertical = 9,
		Fdiagonal = 10,
		Bdiagonal = 11,
		Cross = 12,
		Diagcross = 13,
		Pattern1 = 2,
		Pattern2 = 3,
		Pattern3 = 4,
		Pattern4 = 5,
		Pattern5 = 6,
		Pattern6 = 7,
		GradationVertical1 = 100,
		GradationVertical2 = 101,
		GradationVertical3 = 102,
		GradationVertical4 = 103,
		GradationHorizontal1 = 104,
		GradationHorizontal2 = 105,
		GradationHorizontal3 = 106,
		GradationHorizontal4 = 107,
		GradationDiagonalUp1 = 108,
		GradationDiagonalUp2 = 109,
		GradationDiagonalUp3 = 110,
		GradationDiagonalUp4 = 111,
		GradationDiagonalDown1 = 112,
		GradationDiagonalDown2 = 113,
		GradationDiagonalDown3 = 114,
		GradationDiagonalDown4 = 115,
		GradationCornerBox1 = 116,
		GradationCornerBox2 = 117,
		GradationCornerBox3 = 118,
		GradationCornerBox4 = 119,
		GradationCenterBox1 = 120,
		GradationCenterBox2 = 121,
	}

	/// <summary>
	/// イメージ種別
	/// </summary>
	public enum EmImageType
	{
		/// <summary>
		/// Unknown is -1, so a default EmImageType is Unsupport (0), not Unknown.
		/// </summary>
		Unknown = -1,
		Unsupport = 0,
		Dib = 1,
		Bmp = 2,
		Tiff = 3,
		Jpeg = 4,
		Emf = 5,
		Wmf = 6,
		Pcx = 7,
		Png = 8,
	}

	/// <summary>
	/// 線種
	/// </summary>
	public enum EmLineStyle
	{
		None = 0,
		Solid = 1,
		Dash = 2,
		Dot = 3,
		DashDot = 4,
		DashDotDot = 5,
	}

	/// <summary>
	/// NULL時空白種別
	/// </summary>
	public enum EmNullBlankType
	{
		/// <summary>
		/// JobUse is 0, so it is what an unset value means.
		/// </summary>
		JobUse = 0,
		True = 1,
		False = 2,
	}

	/// <summary>
	/// オブジェクトID
	/// </summary>
	public enum EmObjectId
	{
		/// <summary>
		/// Members are not declared in numeric order: GroupObjectId (100) comes before QrObjectId
		/// (25), and 21 and 22 are unused.
		/// </summary>
		CxObjectId = 1,
		TextObjectId = 2,
		ListObjectId = 3,
		GraphicObjectId = 4,
		LineObjectId = 5,
		BoxObjectId = 6,
		CircleObjectId = 7,
		ArcObjectId = 8,
		ChordObjectId = 9,
		PieObjectId = 10,
		PolygonObjectId = 11,
		ImageObjectId = 12,
		BmpObjectId = 13,
		TifObjectId = 14,
		JpegObjectId = 15,
		WmfObjectId = 16,
		EmfObjectId = 17,
		DataObjectId = 18,
		BarcodeObjectId = 19,
		OleObjectId = 20,
		Pdf417ObjectId = 23,
		MpdfObjectId = 24,
		GroupObjectId = 100,
		QrObjectId = 25,
	}

	/// <summary>
	/// オブジェクト種別
	/// </summary>
	public enum EmObjectType
	{
		/// <summary>
		/// Numbering differs from EmBinaryObjectId and EmObjTagTerm. Label is 6 here, 1 and 21
		/// there, so converting between them must go by name, not by number.
		/// </summary>
		None = 0,
		Line = 1,
		RoundBox = 2,
		Circle = 3,
		Arc = 4,
		Text = 5,
		Label = 6,
		LabelField = 7,
		List = 8,
		Data = 9,
		DataField = 10,
		Poly = 11,
		Image = 12,
		ImageField = 13,
		Group = 14,
		Barcode = 15,
		BarcodeField = 16,
		QR = 17,
		QRField = 18,
		PDF417 = 19,
		PDF417Field = 20,
		Box = 21,
		Ole = 22,
	}

	/// <summary>
	/// 多角形種別
	/// </summary>
	public enum EmPolyType
	{
		Lines = 1,
		Polygon = 2,
		Curve = 3,
		CloseCurve = 4,
	}

	/// <summary>
	/// QRマスク
	/// </summary>
	public enum EmQRMask
	{
		/// <summary>
		/// MaskAuto (-1) and MaskNone (8) lie outside the mask patterns 0 to 7, so a default value
		/// is Mask0, not MaskAuto.
		/// </summary>
		MaskAuto = -1,
		Mask0 = 0,
		Mask1 = 1,
		Mask2 = 2,
		Mask3 = 3,
		Mask4 = 4,
		Mask5 = 5,
		Mask6 = 6,
		Mask7 = 7,
		MaskNone = 8,
	}

	/// <summary>
	/// QRモデル
	/// </summary>
	public enum EmQRModel
	{
		Model1 = 0,
		Model2 = 1,
	}

	/// <summary>
	/// 文字効果
	/// </summary>
	public enum EmTextEffects
	{
		/// <summary>
		/// These values are not bit flags, even though ShadowAndOutline (3) equals Shadow|Outline:
		/// Engrave (5) would also equal Emboss|Shadow.
		/// </summary>
		None = 0,
		Shadow = 1,
		Outline = 2,
		ShadowAndOutline = 3,
		Emboss = 4,
		Engrave = 5,
	}

	/// <summary>
	/// 縦位置揃え
	/// </summary>
	public enum EmVerAlign
	{
		Top = 1,
		Center = 2,
		Bottom = 3,
		Even = 4,
	}
}
