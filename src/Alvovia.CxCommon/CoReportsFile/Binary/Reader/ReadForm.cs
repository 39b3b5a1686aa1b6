/*
 * Rebuilds a form object tree from the binary stream that WriteForm produces. SetBinaryReader must
 * be called first, because it sets the shared reader and resets the byte counter. FedObjectRead
 * then reads, in a fixed order, the identifier string, the form info, the font list, the layers
 * (each with its nested objects) and a product-flags word. Every object and each of its base-class
 * parts is a length-prefixed record read through Record, so a CxArc is four nested records: Arc,
 * Circle, Graphic and Object. Record compares the bytes read with the stored length, skips any
 * unread rest and throws InvalidDataException when more was read than stored.
 */
using System;
using System.Collections;
using System.Drawing;
using System.IO;
using Alvovia.CxCommon.CoReportsFile.Binary.Writer;
using Alvovia.CxCommon.Fed;
using Alvovia.CxCommon.Fed.Object;
using Alvovia.CxCommon.Util;

namespace Alvovia.CxCommon.CoReportsFile.Binary.Reader
{
	/// <summary>
	///		フォーム用バイナリリーダーです。(Writer.WriteForm の逆)
	/// </summary>
	/// <remarks>
	/// WriteForm の各レコードは長さで始まり、その長さはレコード全体から4バイト (バージョン等の1語) を
	/// 引いた値です。読み込んだ量が長さより少なければ残りを読み飛ばし、多ければ壊れたデータとします。
	/// </remarks>
	internal class ReadForm : ReadCommon
	{
		/// <summary>
		/// The first string of the stream must equal this text. An empty string (length word 0)
		/// never matches, so the read fails at once.
		/// </summary>
		private const string FORM_IDENTIFIER = "CoReports Form";

		/// <summary>レコードの長さに含まれない1語 (バージョン等) のサイズ</summary>
		private const int UNCOUNTED_WORD_SIZE = 4;

		/// <summary>埋め込み画像を置く作業ファイル</summary>
		private WorkFile workFile;

		/// <summary>
		/// コンストラクタ
		/// </summary>
		public ReadForm()
		{
		}

		/// <summary>
		/// 読み込みストリームを設定します。
		/// </summary>
		/// <param name="reader">読み込みストリーム</param>
		public void SetBinaryReader(BinaryReader reader)
		{
			this.reader = reader;
			this.readSize = 0;
		}

		#region FedObjectRead

		/// <summary>
		/// フォームを読み込みます。
		/// </summary>
		/// <param name="fed">読み込み先のフォーム (ページなし)</param>
		/// <returns>正しく読めた時true</returns>
		public bool FedObjectRead(ref CxFedObject fed)
		{
			// Embedded picture data found while reading objects is written to temporary files
			// taken from this work file.
			workFile = fed.WorkFile;
			try
			{
				// Any mismatch returns false before anything is added to fed.
				if (StringRead() != FORM_IDENTIFIER)
				{
					return false;
				}
				CxPage page = new CxPage();
				// The page is added before its contents are read. If a later step fails,
				// fed.PageList already holds this partly filled page.
				page.Index = fed.PageList.Add(page);
				// These calls must stay in the writer's order, because each one reads exactly
				// where the one before it stopped.
				FormInfoRead(fed.Header, page);
				FontInfoRead(fed.FontList);
				LayerInfoRead(page);
				fed.Header.ProductFlags = (EmProductFlags)NumericReadUint();
				return true;
			}
			catch (InvalidDataException)
			{
				// Only malformed-record and end-of-stream errors become false here. Any other
				// exception, such as a failure writing an embedded image file, passes to the
				// caller.
				return false;
			}
			catch (EndOfStreamException)
			{
				return false;
			}
		}

		/// <summary>
		/// フォーマット情報を読み込みます。
		/// </summary>
		private void FormInfoRead(CxHeader header, CxPage page)
		{
			// Version, name, paper size and margins, author, dates, revision, editor version,
			// kinsoku, paper number, two padding words and the lock byte all form one
			// length-checked record.
			Record(delegate
			{
				NumericReadUint();	// オブジェクトバージョン
				header.Name = StringRead();
				page.PaperWidth = NumericReadUint();
				page.PaperLength = NumericReadUint();
				page.LeftMargin = NumericReadUint();
				page.TopMargin = NumericReadUint();
				page.RightMargin = NumericReadUint();
				page.BottomMargin = NumericReadUint();
				page.Orientation = (EmOrientation)NumericReadUint();
				header.Creater = StringRead();
				header.Contents = StringRead();
				// The dates are stored as milliseconds of GMT time.
				GmtTime gmt = new GmtTime();
				// Integer division by 1000 turns milliseconds into whole seconds and drops the
				// remainder, so 1234567 ms becomes 1234 s.
				header.CreateTime = gmt.GetLocalTime((long)(NumericReadULong() / 1000)).ToString();
				header.UpdateTime = gmt.GetLocalTime((long)(NumericReadULong() / 1000)).ToString();
				header.UpdateRevision = NumericReadUint();
				header.EditorVersion = StringRead();
				header.Kinsoku = StringRead();
				page.PaperNo = BinaryCommon.GetEmPaperSize(NumericReadUint());
				NumericReadUint();	// ZERO FILL
				NumericReadUint();	// ZERO FILL
				header.LockFlg = NumericReadByte() != 0;
			});
		}

		#endregion

		#region FontInfoRead

		/// <summary>
		/// フォント情報を読み込みます。(WriteForm.FontInfoWrite の逆)
		/// </summary>
		/// <param name="fontList">読み込み先のフォントリスト</param>
		public void FontInfoRead(CxFontList fontList)
		{
			// The font count sits outside the records. Each font then has its own length-prefixed
			// record, and a count of 0 or less reads no fonts.
			int count = NumericReadUint();
			for (int i = 0; i < count; i++)
			{
				CxFont font = new CxFont();
				Record(delegate
				{
					font.FontNo = NumericReadUint();
					font.ExternFont = NumericReadByte() != 0;
					font.Name = StringRead();
					font.CharSet = (EmFontChar)NumericReadByte();
					font.PitchAndFamily = NumericReadByte();
					font.FontType = (EmFontType)NumericReadUint();
				});
				// The font is added only after its record has passed the length check.
				fontList.Add(font);
			}
		}

		#endregion

		#region LayerInfoRead

		/// <summary>
		/// レイヤー情報を読み込みます。
		/// </summary>
		private void LayerInfoRead(CxPage page)
		{
			// The layer count is followed by a resolution word that is read and discarded before
			// the first layer record.
			int count = NumericReadUint();
			NumericReadUint();	// RESOLUTION
			for (int i = 0; i < count; i++)
			{
				CxLayer layer = new CxLayer();
				Record(delegate
				{
					int index = NumericReadUint();
					layer.Name = StringRead();
					layer.VisibleAtDesign = NumericReadByte() != 0;
					layer.VisibleAtPrint = NumericReadByte() != 0;
					layer.TransparentAtDesign = NumericReadByte() != 0;
					layer.TransparentAtPrint = NumericReadByte() != 0;
					layer.GridCpi = NumericReadUint();
					layer.GridLpi = NumericReadUint();
					layer.PrintDpiX = NumericReadUint();
					layer.PrintDpiY = NumericReadUint();
					layer.LayerMode = (EmLayerMode)NumericReadUint();
					layer.BackColor = ColorRead();
					// The layer joins the page before its objects are read. Its objects lie inside
					// the layer's own record, so their bytes count toward the layer's stored
					// length.
					page.LayerList.Add(layer);
					// Index is set after Add, so the value stored in the file is kept whatever Add
					// assigns.
					layer.Index = index;
					ObjectsRead(layer.ObjectList);
					layer.GridColor = ColorRead();
					layer.GridMode = (EmLayerGridMode)NumericReadUint();
					layer.GridAttach = (EmLayerGridAttach)NumericReadUint();
					NumericReadUint();	// DARK MODE
					layer.LockFlg = NumericReadByte() != 0;
				});
			}
		}

		#endregion

		#region ObjectListRead

		/// <summary>
		/// オブジェクト情報を読み込みます。(WriteForm.ObjectListWrite の逆)
		/// 埋め込み画像はシステムの一時フォルダに置きます。
		/// </summary>
		/// <param name="list">読み込み先のオブジェクトリスト</param>
		public void ObjectListRead(CxObjectList list)
		{
			// Reads with a fresh WorkFile for any embedded image data, instead of a form's own
			// work file.
			ObjectListRead(list, new WorkFile(""));
		}

		/// <summary>
		/// オブジェクト情報を読み込みます。(WriteForm.ObjectListWrite の逆)
		/// </summary>
		/// <param name="list">読み込み先のオブジェクトリスト</param>
		/// <param name="workFile">埋め込み画像を置く作業ファイル</param>
		public void ObjectListRead(CxObjectList list, WorkFile workFile)
		{
			// Set before reading, because ImageRead takes temporary file names from this field.
			this.workFile = workFile;
			try
			{
				ObjectsRead(list);
			}
			catch (Exception e) when (e is InvalidDataException || e is EndOfStreamException)
			{
				// Here a format error is turned into an error raised through ThrowError with a
				// document-file key, instead of the false result that FedObjectRead returns.
				new ThrowError().ThrowKey("Alvovia.CxCommon.DocumentFileError");
			}
		}

		/// <summary>
		/// オブジェクト情報を読み込みます。
		/// </summary>
		private void ObjectsRead(CxObjectList list)
		{
			// Each object is a type code followed by that type's record. The code is read here,
			// before the record starts, so it is not counted in any record length.
			int count = NumericReadUint();
			for (int i = 0; i < count; i++)
			{
				CxObject obj = CxObjectRead((EmBinaryObjectId)NumericReadUint());
				// The stored index is kept; the list must not renumber the object.
				int index = obj.Index;
				// The index read from the record is saved before Add and restored after it, for
				// the same reason as for layers.
				list.Add(obj);
				obj.Index = index;
			}
		}

		/// <summary>
		/// オブジェクトタイプに応じたオブジェクトを読み込みます。
		/// </summary>
		private CxObject CxObjectRead(EmBinaryObjectId type)
		{
			// The type code decides both the class created and the reader used. Fields share a
			// reader with their text class; for example, Data and TextField both go through
			// FieldRead.
			switch (type)
			{
				case EmBinaryObjectId.Line:
					CxPolygon line = new CxPolygon(EmObjectType.Line);
					LineRead(line);
					return line;
				case EmBinaryObjectId.Box:
					CxRoundBox roundBox = new CxRoundBox();
					RoundBoxRead(roundBox);
					return roundBox;
				case EmBinaryObjectId.Circle:
					CxCircle circle = new CxCircle();
					CircleRead(circle);
					return circle;
				case EmBinaryObjectId.Arc:
					CxArc arc = new CxArc();
					ArcRead(arc);
					return arc;
				case EmBinaryObjectId.Polygon:
					CxPolygon polygon = new CxPolygon();
					PolygonRead(polygon);
					return polygon;
				case EmBinaryObjectId.Label:
					CxLabel label = new CxLabel();
					TextRead(label);
					return label;
				case EmBinaryObjectId.Data:
					CxDataField dataField = new CxDataField();
					FieldRead(dataField);
					return dataField;
				case EmBinaryObjectId.TextField:
					CxLabelField labelField = new CxLabelField();
					FieldRead(labelField);
					return labelField;
				case EmBinaryObjectId.List:
					CxList list = new CxList();
					ListRead(list);
					return list;
				case EmBinaryObjectId.Picture:
					CxImage image = new CxImage();
					ImageRead(image);
					return image;
				case EmBinaryObjectId.Image:
					CxImageField imageField = new CxImageField();
					ImageFieldRead(imageField);
					return imageField;
				case EmBinaryObjectId.Barcode:
					CxBarcodeField barcode = new CxBarcodeField();
					BarcodeFieldRead(barcode);
					return barcode;
				case EmBinaryObjectId.QR:
					CxQRField qr = new CxQRField();
					QRFieldRead(qr);
					return qr;
				case EmBinaryObjectId.Group:
					CxGroup group = new CxGroup();
					GroupRead(group);
					return group;
				// An unknown type code cannot be skipped, because its length is never read, so the
				// whole read is stopped as invalid data.
				default:
					throw new InvalidDataException();
			}
		}

		#endregion

		#region 各オブジェクトの読み込み

		/// <summary>
		/// 基本オブジェクト情報を読み込みます。
		/// </summary>
		private void ObjectRead(CxObject obj)
		{
			// Base object record shared by every object type. Subclass readers call this first,
			// inside their own records.
			Record(delegate
			{
				NumericReadUint();	// オブジェクトバージョン
				obj.Name = StringRead();
				obj.Index = NumericReadUint();
				obj.StartX = NumericReadUint();
				obj.StartY = NumericReadUint();
				// The transparency byte and back colour are read for every object, so the stream
				// stays aligned even when the object does not keep them.
				bool transparent = NumericReadByte() != 0;
				Color backColor = ColorRead();
				// Only graphic objects keep the transparency flag and the back colour.
				if (obj is CxGraphic)
				{
					((CxGraphic)obj).Transparent = transparent ? CxGraphic.TRANSPARENT_TRUE : CxGraphic.TRANSPARENT_FALSE;
					((CxGraphic)obj).BackColor = backColor;
				}
				obj.DrawSeq = NumericReadUint();
				// The annotation setting is one bit of a flag byte. Its bit position is the
				// numeric value of EmObjectFlag.Annotation, checked by BitTest.
				obj.Annotation = BitTest(NumericReadByte(), (short)CxObject.EmObjectFlag.Annotation);
				// These three bytes and the two words below are read only to move past them; their
				// values are dropped.
				NumericReadByte();	// SIDE
				NumericReadByte();	// EDGE_SIDE
				NumericReadByte();	// ZERO FILL
				obj.Visible = NumericReadByte() != 0;
				NumericReadUint();	// ACTIONS
				NumericReadUint();	// ACTION_LIMITS
				obj.LockFlg = NumericReadByte() != 0;
			});
		}

		/// <summary>
		/// オブジェクト(CxGraphic)を読み込みます。
		/// </summary>
		private void GraphicRead(CxGraphic graphic)
		{
			// Graphic record: the nested object record comes first, then the version word, fill,
			// line style, width and colours.
			Record(delegate
			{
				ObjectRead(graphic);
				NumericReadUint();	// オブジェクトバージョン
				graphic.FillPattern = (EmFillPattern)NumericReadShort();
				graphic.FillColor = ColorRead();
				graphic.LineStyle = (EmLineStyle)NumericReadShort();
				graphic.LineWidth = NumericReadUint();
				graphic.LineColor = ColorRead();
			});
		}

		/// <summary>
		/// オブジェクト(CxRoundBox)を読み込みます。
		/// </summary>
		private void RoundBoxRead(CxRoundBox roundBox)
		{
			Record(delegate
			{
				// The graphic record, which itself contains the object record, is read before the
				// box's own size, corner and frame fields.
				GraphicRead(roundBox);
				NumericReadUint();	// オブジェクトバージョン
				roundBox.Width = NumericReadUint();
				roundBox.Height = NumericReadUint();
				roundBox.RoundSize = NumericReadUint();
				roundBox.Frame = NumericReadByte() != 0;
			});
		}

		/// <summary>
		/// オブジェクト(CxCircle)を読み込みます。
		/// </summary>
		private void CircleRead(CxCircle circle)
		{
			Record(delegate
			{
				GraphicRead(circle);
				NumericReadUint();	// オブジェクトバージョン
				// The file holds the right and bottom edges of the bounding box.
				circle.HankeiX = (NumericReadUint() - circle.StartX) / 2;
				// For example, StartX 100 with a right edge of 300 gives HankeiX 100, CenterX 200
				// and Width 200.
				circle.HankeiY = (NumericReadUint() - circle.StartY) / 2;
				circle.CenterX = circle.StartX + circle.HankeiX;
				circle.CenterY = circle.StartY + circle.HankeiY;
				circle.Width = circle.HankeiX * 2;
				circle.Height = circle.HankeiY * 2;
				circle.Frame = NumericReadByte() != 0;
			});
		}

		/// <summary>
		/// オブジェクト(CxArc)を読み込みます。
		/// </summary>
		private void ArcRead(CxArc arc)
		{
			Record(delegate
			{
				// An arc record wraps a whole circle record, then adds arc type and start and end
				// angles.
				CircleRead(arc);
				NumericReadUint();	// オブジェクトバージョン
				arc.ArcType = (EmArcType)NumericReadUint();
				arc.StartAngle = NumericReadUint();
				arc.EndAngle = NumericReadUint();
			});
		}

		/// <summary>
		/// オブジェクト(直線のCxPolygon)を読み込みます。
		/// </summary>
		private void LineRead(CxPolygon line)
		{
			Record(delegate
			{
				GraphicRead(line);
				NumericReadUint();	// オブジェクトバージョン
				// Only the end point is stored; the start point is the object's start.
				line.PointArray[0] = new Point((int)line.StartX, (int)line.StartY);
				// The end point is read as X then Y.
				line.PointArray[1].X = NumericReadUint();
				line.PointArray[1].Y = NumericReadUint();
				line.StartArrowStyle = (EmArrowType)NumericReadUint();
				line.EndArrowStyle = (EmArrowType)NumericReadUint();
				line.StartArrowExtent = (EmArrowExtent)NumericReadUint();
				line.EndArrowExtent = (EmArrowExtent)NumericReadUint();
				line.StartArrowLength = (EmArrowLength)NumericReadUint();
				line.EndArrowLength = (EmArrowLength)NumericReadUint();
			});
		}

		/// <summary>
		/// オブジェクト(CxPolygon)を読み込みます。
		/// </summary>
		private void PolygonRead(CxPolygon polygon)
		{
			Record(delegate
			{
				GraphicRead(polygon);
				NumericReadUint();	// オブジェクトバージョン
				polygon.PolyType = (EmPolyType)NumericReadUint();
				// The point count comes before the frame byte, and the point pairs follow the
				// frame byte.
				int count = NumericReadUint();
				polygon.Frame = NumericReadByte() != 0;
				for (int i = 0; i < count; i++)
				{
					// X is read into a local first so that it is taken from the stream before Y.
					int x = NumericReadUint();
					polygon.AddPoint(new Point(x, NumericReadUint()));
				}
			});
		}

		/// <summary>
		/// オブジェクト(CxImage)を読み込みます。
		/// </summary>
		private void ImageRead(CxImage image)
		{
			Record(delegate
			{
				ObjectRead(image);
				NumericReadUint();	// オブジェクトバージョン
				image.DocumentFlag = NumericReadByte() != 0;
				image.Width = NumericReadUint();
				image.Height = NumericReadUint();
				image.FileName = StringRead();
				image.Frame = NumericReadByte() != 0;
				image.LineStyle = (EmLineStyle)NumericReadShort();
				image.LineWidth = NumericReadUint();
				image.LineColor = ColorRead();
				image.Embed = NumericReadByte() != 0;
				image.ImageWidth = NumericReadUint();
				image.ImageHeight = NumericReadUint();
				image.KeepRatio = NumericReadByte() != 0;
				image.ImageType = (EmImageType)NumericReadUint();
				// A size of 0 or less means no data follows, and the image's TempFile and DataSize
				// are left unchanged.
				int dataSize = NumericReadUint();
				if (dataSize > 0)
				{
					// Embedded image data goes to a work file, as WriteForm reads it from TempFile.
					string tempFile = workFile.GetTemporaryFileName();
					// BytesRead throws EndOfStreamException when dataSize exceeds what remains in
					// the stream, so nothing is written for a truncated record.
					File.WriteAllBytes(tempFile, BytesRead(dataSize));
					image.TempFile = tempFile;
					image.DataSize = (ulong)dataSize;
				}
				image.Direction = (EmDirection)NumericReadUint();
				image.ImageAbjust = NumericReadByte() != 0;
				image.ImageDpi = NumericReadUint();
			});
		}

		/// <summary>
		/// オブジェクト(CxImageField)を読み込みます。
		/// </summary>
		private void ImageFieldRead(CxImageField imageField)
		{
			Record(delegate
			{
				// An image field is the full image record followed by field number, URL and an
				// 8-byte reserved value.
				ImageRead(imageField);
				NumericReadUint();	// オブジェクトバージョン
				imageField.FieldNo = NumericReadUint();
				imageField.Url = StringRead();
				NumericReadULong();	// RESERVED
			});
		}

		/// <summary>
		/// オブジェクト(CxBarcodeField)を読み込みます。
		/// </summary>
		private void BarcodeFieldRead(CxBarcodeField barcode)
		{
			Record(delegate
			{
				ObjectRead(barcode);
				NumericReadUint();	// オブジェクトバージョン
				barcode.IsField = NumericReadByte() != 0;
				barcode.Width = NumericReadUint();
				barcode.Height = NumericReadUint();
				barcode.BarcodeType = (EmBarcodeType)NumericReadUint();
				barcode.BarcodeColor = ColorRead();
				barcode.CheckDigit = NumericReadByte() != 0;
				barcode.Direction = (EmDirection)NumericReadUint();
				barcode.AdjustType = (EmBarAdjustType)NumericReadUint();
				barcode.BarWidth = NumericReadUint();
				barcode.BarAdjust = NumericReadUint();
				barcode.Length = NumericReadUint();
				barcode.AdjustCount = NumericReadUint();
				// An existing array is reused when it is long enough. For example, with
				// AdjustCount 3 and an array of length 5, only the first 3 entries are overwritten
				// and the last 2 keep their old values.
				if (barcode.AdjustData == null || barcode.AdjustData.Length < barcode.AdjustCount)
				{
					barcode.AdjustData = new long[barcode.AdjustCount];
				}
				for (int i = 0; i < barcode.AdjustCount; i++)
				{
					barcode.AdjustData[i] = NumericReadUint();
				}
				barcode.InputDataLength = NumericReadUint();
				// Raw input bytes follow their own length word, and BytesRead checks that length
				// against the stream.
				barcode.InputData = BytesRead(barcode.InputDataLength);
				barcode.DummyData = StringRead();
				barcode.FieldNo = NumericReadUint();
				barcode.StdSize = NumericReadByte() != 0;
				barcode.Url = StringRead();
				NumericReadULong();	// RESERVED
			});
		}

		/// <summary>
		/// オブジェクト(CxQRField)を読み込みます。
		/// </summary>
		private void QRFieldRead(CxQRField qr)
		{
			Record(delegate
			{
				ObjectRead(qr);
				NumericReadUint();	// オブジェクトバージョン
				qr.IsField = NumericReadByte() != 0;
				qr.FieldNo = NumericReadUint();
				qr.Width = NumericReadUint();
				qr.Height = NumericReadUint();
				qr.BarcodeColor = ColorRead();
				qr.Direction = (EmDirection)NumericReadUint();
				qr.Divide = NumericReadByte() != 0;
				qr.Model = (EmQRModel)NumericReadUint();
				qr.EccLevel = (EmEccLevel)NumericReadUint();
				qr.Mask = (EmQRMask)NumericReadUint();
				qr.Version = NumericReadUint();
				qr.InputDataLength = NumericReadUint();
				qr.InputData = BytesRead(qr.InputDataLength);
				qr.InputDataType = (EmDataType)NumericReadUint();
				qr.DummyInput = NumericReadByte() != 0;
				qr.DummyDataType = (EmDummyType)NumericReadUint();
				qr.DummyData = StringRead();
				qr.DummyLength = NumericReadUint();
				qr.AdjustType = (EmBarAdjustType)NumericReadUint();
				qr.Reserved = NumericReadUint();
				qr.CellWidth = NumericReadUint();
				qr.CellHeight = NumericReadUint();
				qr.CorrectWidth = NumericReadUint();
				qr.CorrectHeight = NumericReadUint();
				// Only a stored value of exactly 1 sets FixedCell; 2 or any other nonzero value
				// gives false.
				qr.FixedCell = NumericReadUint() == 1;
				qr.DummyCalcSize = NumericReadByte() != 0;
				qr.DataDivide = (EmDataDivide)NumericReadUint();
				qr.ParentQR = StringRead();
				// The child list is a count followed by that many strings.
				qr.ChildList = StringList2Read();
				qr.Url = StringRead();
				NumericReadULong();	// RESERVED
			});
		}

		/// <summary>
		/// オブジェクト(CxText)を読み込みます。
		/// </summary>
		private void TextRead(CxText text)
		{
			Record(delegate
			{
				ObjectRead(text);
				NumericReadUint();	// オブジェクトバージョン
				text.Width = NumericReadUint();
				text.Height = NumericReadUint();
				text.Direction = (EmDirection)NumericReadUint();
				// The angle is stored times 100, so 9000 becomes 90 before it is converted to the
				// angle enum. Integer division drops any fraction.
				text.Angle = CxText.ConvNumberToEmAngle(NumericReadUint() / 100);
				text.Alignment = (EmAlignment)NumericReadUint();
				text.LinePitch = NumericReadUint();
				text.Wordwrap = NumericReadByte() != 0;
				text.Kinsoku = NumericReadByte() != 0;
				// Format and replace strings, and further down the before and after strings and
				// the comma flag, are read for every text so that the stream stays aligned. Only
				// CxData objects keep them.
				string format = StringRead();
				string replace = StringRead();
				text.HanFontNo = NumericReadUint();
				text.HanFontHorz = NumericReadUint();
				text.HanFontVert = NumericReadUint();
				text.HanFontPitch = NumericReadUint();
				text.ZenFontNo = NumericReadUint();
				text.ZenFontHorz = NumericReadUint();
				text.ZenFontVert = NumericReadUint();
				text.ZenFontPitch = NumericReadUint();
				text.CharacterRatio = (EmCharacterRatio)NumericReadUint();
				text.Bold = NumericReadByte() != 0;
				text.Italic = NumericReadByte() != 0;
				text.TextColor = ColorRead();
				text.UnderLine = (EmDecorateLine)NumericReadUint();
				text.UnderLineColor = ColorRead();
				text.DeleteLine = (EmDecorateLine)NumericReadUint();
				text.DeleteLineColor = ColorRead();
				text.FillPattern = (EmFillPattern)NumericReadUint();
				text.FillColor = ColorRead();
				text.LineStyle = (EmLineStyle)NumericReadUint();
				text.LineWidth = NumericReadUint();
				text.LineColor = ColorRead();
				text.Frame = NumericReadByte() != 0;
				text.OffsetLeft = NumericReadUint();
				text.OffsetTop = NumericReadUint();
				// Plain labels store their text; fields store their sample data.
				if (text is CxLabel && !(text is CxLabelField))
				{
					text.Text = StringRead();
				}
				else
				{
					text.DummyData = StringRead();
				}
				text.DefaultPitch = NumericReadByte() != 0;
				text.Reverse = NumericReadByte() != 0;
				text.AutoLineFeed = NumericReadByte() != 0;
				text.OffsetRight = NumericReadUint();
				text.OffsetBottom = NumericReadUint();
				text.VerticalAlignment = (EmVerAlign)NumericReadUint();
				string beforeString = StringRead();
				string afterString = StringRead();
				bool comma = NumericReadByte() != 0;
				// This check runs after every shared field has been read, so the read order is the
				// same for all text classes.
				if (text is CxData)
				{
					CxData data = (CxData)text;
					data.Format = format;
					data.Replace = replace;
					data.BeforeString = beforeString;
					data.AfterString = afterString;
					data.CommaFlag = comma;
				}
				text.Effects = (EmTextEffects)NumericReadUint();
				text.ShrinkToFit = NumericReadByte() != 0;
			});
		}

		/// <summary>
		/// オブジェクト(CxLabelField, CxDataField)を読み込みます。
		/// </summary>
		private void FieldRead(CxText field)
		{
			Record(delegate
			{
				// A field record wraps a full text record, then adds field number, URL and an
				// 8-byte reserved value.
				TextRead(field);
				NumericReadUint();	// オブジェクトバージョン
				field.FieldNo = NumericReadUint();
				field.Url = StringRead();
				NumericReadULong();	// RESERVED
			});
		}

		/// <summary>
		/// オブジェクト(CxList)を読み込みます。
		/// </summary>
		private void ListRead(CxList list)
		{
			Record(delegate
			{
				// The list's own text part is read with TextRead, not FieldRead. The list's field
				// number follows its column and row counts.
				TextRead(list);
				NumericReadUint();	// オブジェクトバージョン
				// The column and row counts are 16-bit values, and each bounds the cell loops
				// below. A count of 0 or less reads no cells.
				list.Columns = (short)NumericReadShort();
				list.Rows = (short)NumericReadShort();
				list.FieldNo = NumericReadUint();
				// Cells are stored row by row, each as a data field with its type code.
				for (short r = 0; r < list.Rows; r++)
				{
					for (short c = 0; c < list.Columns; c++)
					{
						// Every cell must carry the Data type code. Anything else stops the read,
						// because the cell's record cannot be parsed.
						if ((EmBinaryObjectId)NumericReadUint() != EmBinaryObjectId.Data)
						{
							throw new InvalidDataException();
						}
						CxDataField cell = new CxDataField();
						FieldRead(cell);
						list.AddData(c, r, cell);
						// The index stored in the cell's record is copied onto the cell that the
						// list now holds at (c, r).
						list.GetCellData(c, r).Index = cell.Index;
					}
				}
				// All read columns and rows are made visible.
				list.VisibleColumns = list.Columns;
				list.VisibleRows = list.Rows;
				list.Url = StringRead();
				NumericReadULong();	// RESERVED
				// Each merge entry is four 16-bit values. The first three go into locals, so all
				// four are read in stream order before SetMergeCell is called.
				int mergeCount = NumericReadUint();
				for (int i = 0; i < mergeCount; i++)
				{
					short column = (short)NumericReadShort();
					short row = (short)NumericReadShort();
					short mergeColumn = (short)NumericReadShort();
					list.SetMergeCell(column, row, mergeColumn, (short)NumericReadShort());
				}
			});
		}

		/// <summary>
		/// オブジェクト(CxGroup)を読み込みます。
		/// </summary>
		private void GroupRead(CxGroup group)
		{
			Record(delegate
			{
				// The group's children are read inside the group's record, each with its own type
				// code, the same way as at layer level.
				ObjectRead(group);
				NumericReadUint();	// オブジェクトバージョン
				ObjectsRead(group.ObjectList);
				// Called only after all children have been read, so that every child is present.
				group.SetBackPointer();
			});
		}

		#endregion

		#region 共通

		/// <summary>
		/// 長さで始まるレコードを読み込みます。
		/// </summary>
		/// <param name="body">長さの後の読み込み処理</param>
		private void Record(Action body)
		{
			// For example, a stored length of 20 followed by 20 bytes gives readSize - start = 24,
			// minus 4 is 20, which matches. With a stored length of 28, 8 bytes are skipped and
			// readSize becomes start + 32. With more than the stored length read, the record is
			// rejected.
			int start = readSize;
			int size = NumericReadUint();
			// Nested Record calls inside body resync readSize themselves, so this count stays
			// correct after inner skips.
			body();
			// The stored size leaves out one 4-byte word of the record (its version or index).
			if (!CheckReadSize(readSize - start - UNCOUNTED_WORD_SIZE, size))
			{
				// This exception leaves every enclosing record and is caught by FedObjectRead or
				// ObjectListRead.
				throw new InvalidDataException();
			}
			// CheckReadSize skips an unread rest without counting it.
			readSize = start + UNCOUNTED_WORD_SIZE + size;
		}

		#endregion
	}
}
