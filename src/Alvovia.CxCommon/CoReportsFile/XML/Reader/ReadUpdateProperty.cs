/*
 * Turns the tag name and text value of each element read from a report-definition XML file into a
 * property id and a typed value. Callers pass id and data by ref: each Read...PropChange method
 * returns true when they now hold a property to apply, and false for an unknown tag, a buffered
 * piece or a bad value. Object readers fall back through a chain, for example arc to circle to
 * border to graphic to object, so one tag name can mean different properties for different object
 * types. One instance keeps state across calls: a text and image piece buffer, polygon points, the
 * full-width font flag, the BarSize slot and pending layer and object reorders, which MoveUpdate
 * applies afterwards. URL tags fetch their content at read time through GetFile.
 */
using System;
using Alvovia.CxCommon.Fed;
using Alvovia.CxCommon.Fed.Object;
using Alvovia.CxCommon.Fed.Printer;
using Alvovia.CxCommon.Change;
using Alvovia.CxCommon.Util;

namespace Alvovia.CxCommon.CoReportsFile.XML.Reader
{
    /// <summary>
    /// コンポーネント属性更新クラス
    /// </summary>
    internal class ReadUpdateProperty : IDisposable
    {
        #region フィールド
		/// <summary>
		/// Shared reader helpers. Dispose drops this reference, and any later read would then fail
		/// on readCom.
		/// </summary>
		private ReadCommon readCom;
            /// <summary>
            /// Working-file context handed to GetFile for every URL fetch and to SetBinaryFile when
            /// buffered image data is written out. The instance only keeps the reference it was
            /// given.
            /// </summary>
            private WorkFile workFile;
        /// <summary>
        /// Buffer for Text, Image and OleImage pieces. It is consumed and cleared by
        /// UpdateTextData, UpdateImageFile or OleImage.
        /// </summary>
        private string dataTmp;
        /// <summary>
        /// Chooses between the full-width (Zen) and half-width (Han) font ids in
        /// ReadTextPropChange. It is set only through FontZenkaku and cleared only by init, so its
        /// value carries over from one font block to the next.
        /// </summary>
        private bool fontZenkaku;
		/// <summary>
		/// Selects which BarcodeAdjustData slot the next BarSize tag fills. Valid values are 0 to
		/// 7.
		/// </summary>
		internal System.Int32 barSizeindex;
        /// <summary>
        /// Pending layer reorders, keyed by sequence number and sorted ascending.
        /// </summary>
        private System.Collections.SortedList moveLayerList;
        /// <summary>
        /// Pending object reorders, laid out like moveLayerList: an int sequence key mapped to a
        /// "name,tag" string. UpdateMoveList reads it when layerFlg is false.
        /// </summary>
        private System.Collections.SortedList moveObjList;
        /// <summary>
        /// Polygon points being collected. pointNo is the current point, pointCount is the declared
        /// Count, and pointUsed is one past the highest written slot.
        /// </summary>
        private System.Drawing.Point[] pointArray;
        /// <summary>
        /// Index of the point that the next Px or Py writes to. Only a Point tag advances it, and
        /// only Count resets it.
        /// </summary>
        private System.Int32 pointNo;
        /// <summary>
        /// Number of points declared by the last Count tag. It caps both the array growth in
        /// SetPointLength and the final PointList length.
        /// </summary>
        private System.Int32 pointCount;
        /// <summary>
        /// One past the highest slot any Px or Py has written. It lets PointList keep a trailing
        /// point whose closing Point tag never came.
        /// </summary>
        private System.Int32 pointUsed;

//--->2015.06.17　URL対応
        private GetFile getFile = new GetFile();
//<---
        #endregion

        #region コンストラクタ
        public ReadUpdateProperty(ref ReadCommon common, WorkFile work)
        {
            // Only the reference held by the caller's variable at this moment is stored. If the
            // caller later assigns a different ReadCommon to that variable, this instance does not
            // see it.
            readCom = common;
            workFile = work;
            // init runs after both references are set, so every buffer and list exists before the
            // first read call.
            init();
        }

        /// <summary>
        /// Resets every buffer and the polygon state. It runs only from the constructor, so one
        /// instance carries state across all tags it reads.
        /// </summary>
        private void init()
        {
            // The piece buffer starts empty, so the first Text, Image or OleImage piece becomes
            // its whole content.
            dataTmp = "";
            fontZenkaku = false;
            // SortedList keeps the int sequence keys in ascending order. AddMoveList uses
            // IndexOfKey on it to turn away a second request under the same key.
            moveLayerList = new System.Collections.SortedList();
            moveObjList = new System.Collections.SortedList();
            // null means no Count tag has been read yet. A PointList that arrives in this state
            // passes null on as its data.
            pointArray = null;
            pointNo = 0;
            pointCount = 0;
            pointUsed = 0;
        }
        #endregion

        #region プロパティ

        /// <summary>
        /// The caller must change this around each font block. Once it is set to true, every later
        /// No, FontWidth, FontHeight and CharacterPitch goes to the full-width ids until it is set
        /// back to false.
        /// </summary>
        public bool FontZenkaku
        {
            set { fontZenkaku = value; }
            get { return fontZenkaku; }
        }
        #endregion

        #region プリンタ属性設定
        /// <summary>
        /// プリンタ属性更新
        /// </summary>
        /// <param name="cxPrinter">CxPrinterクラス</param>
        /// <param name="id">プロパティID</param>
        /// <param name="data">設定値</param>
        /// <param name="tag">読み込んだ属性</param>
        /// <param name="readValue">読み込んだデータ</param>
        /// <returns>true:終了タグ</returns>
        public bool ReadPrinterPropChange(ref CxPrinter cxPrinter, 
            ref EmPropertyId id, ref object data, System.String tag, System.String readValue)
        {
            // Each known printer tag sets id and data and returns true. An unknown tag returns
            // false with no message. A conversion failure also returns false, but after it has
            // been reported.
            try
            {
                switch (tag)
                {
                    // Convert.ToInt32 runs before ReadEnumValue. A word such as "Vertical"
                    // therefore raises FormatException and is reported below instead of being
                    // mapped.
                    case "Orientation":
                        id = EmPropertyId.PrinterOrientation;
                        data = readCom.ReadEnumValue(typeof(EmOrientation),
                            System.Convert.ToInt32(readValue), (int)EmOrientation.Vertical);
                        break;
                    // Paper size is an integer code turned into EmPaperSize by ReadEnumValue. The
                    // A4 member is passed alongside it as the third argument.
                    case "PaperSize":
                        id = EmPropertyId.PrinterPaperSize;
                        data = readCom.ReadEnumValue(
                            typeof(EmPaperSize), 
                            System.Convert.ToInt32(readValue), 
                            (int)EmPaperSize.A4);
                        break;
                    // Paper length and width are kept as Int64. Text outside the long range raises
                    // OverflowException, which is not one of the two exception types caught here.
                    case "PaperLength":
                        id = EmPropertyId.PrinterPaperLength;
                        data = System.Convert.ToInt64(readValue);
                        break;
                    case "PaperWidth":
                        id = EmPropertyId.PrinterPaperWidth;
                        data = System.Convert.ToInt64(readValue);
                        break;
                    // Scale, copies and quality are plain Int32 values. No range check is made
                    // here, so zero or negative values are passed on unchanged.
                    case "PrintScale":
                        id = EmPropertyId.PrinterPrintScale;
                        data = System.Convert.ToInt32(readValue);
                        break;
                    case "Copies":
                        id = EmPropertyId.PrinterCopies;
                        data = System.Convert.ToInt32(readValue);
                        break;
                    case "PrintQuality":
                        id = EmPropertyId.PrinterPrintQuality;
                        data = System.Convert.ToInt32(readValue);
                        break;
                    // The Color tag maps to the colour mode enum, not to a colour value.
                    // ConvStringToColor is not used for it.
                    case "Color":
                        id = EmPropertyId.PrinterColorMode;
                        data = readCom.ReadEnumValue(
                            typeof(EmColorMode), 
                            System.Convert.ToInt32(readValue), 
                            (int)EmColorMode.MonoChrome);
                        break;
                    case "Duplex":
                        id = EmPropertyId.PrinterDuplex;
                        data = readCom.ReadEnumValue(
                            typeof(EmDuplex), 
                            System.Convert.ToInt32(readValue), 
                            (int)EmDuplex.Simplex);
                        break;
                    case "YResolution":
                        id = EmPropertyId.PrinterYResolution;
                        data = System.Convert.ToInt64(readValue);
                        break;
                    case "Collate":
                        id = EmPropertyId.PrinterCollate;
                        data = readCom.ReadEnumValue(
                            typeof(EmCollate), 
                            System.Convert.ToInt32(readValue), 
                            (int)EmCollate.False);
                        break;
                    // The paper name is taken as raw text, so this case cannot throw. An empty
                    // element passes an empty name on.
                    case "PaperName":
                        id = EmPropertyId.PrinterPaperName;
                        data = readValue;
                        break;
                    case "DefaultSource":
                        id = EmPropertyId.PrinterDefaultSource;
                        data = System.Convert.ToInt32(readValue);
                        break;
                    // At printer level, Angle is read as a plain EmAngle code. ReadTextPropChange
                    // instead divides the stored value by 100 before converting it.
                    case "Angle":
                        id = EmPropertyId.TextAngle;
                        data = readCom.ReadEnumValue(
                            typeof(EmAngle), 
                            System.Convert.ToInt32(readValue), 
                            (int)EmAngle.Angle0);
                        break;
                    // Unknown printer tags go straight to the false exit with no message, which
                    // lets the caller tell them apart from bad values.
                    default:
                        goto ERROREND;
                }
                return true;
            }
            catch (System.FormatException)
            {
                readCom.XmlCom.XmlTagError("Alvovia.CxCommon.XmlInvalidElement", tag);
                goto ERROREND;
            }
            catch (System.InvalidCastException)
            {
                readCom.XmlCom.XmlTagError("Alvovia.CxCommon.XmlInvalidElement", tag);
                goto ERROREND;
            }
            // This is the single false exit. The default case and both catch blocks reach it by
            // goto, and C# allows that because the label lies outside the try.
            ERROREND:
            {
                return false;
            }
        }
        #endregion

        #region 帳票見出し属性の設定
        /// <summary>
        /// 帳票見出し属性の更新
        /// </summary>
        public bool ReadHeaderPropChange(ref EmPropertyId id, ref object data, System.String tag, System.String readValue)
        {
            // This reader handles form-level header tags. Most of them are passed on as raw
            // strings, and only the revision and unit are converted.
            try
            {
                switch (tag)
                {
                    case "Kinsoku":
                        id = EmPropertyId.FormKinsoku;
                        data = readValue;
                        break;
                    case "Author":
                        id = EmPropertyId.FormCreater;
                        data = readValue;
                        break;
                    case "Contents":
                        id = EmPropertyId.FormContents;
                        data = readValue;
                        break;
                    // Creation and update times are passed on as the text read. No date parsing
                    // happens here, so any format is accepted.
                    case "CreateTime":
                        id = EmPropertyId.FormCreateTime;
                        data = readValue;
                        break;
                    case "UpdateTime":
                        id = EmPropertyId.FormUpdateTime;
                        data = readValue;
                        break;
                    // The revision is the only numeric header value. Non-numeric text is reported
                    // as an invalid element.
                    case "UpdateRevision":
                        id = EmPropertyId.FormUpdateRevision;
                        data = System.Convert.ToInt64(readValue);
                        break;
                    case "FormVersion":
                        id = EmPropertyId.FormEditorVersion;
                        data = readValue;
                        break;
                    // Both unit tags set the single form unit.
                    case "PaperUnit":
                    case "ObjectUnit":
                        id = EmPropertyId.FormUnit;
                        data = readCom.ReadEnumValue(
                            typeof(EmUnit), 
                            System.Convert.ToInt32(readValue), 
                            (int)EmUnit.Point100);
                        break;
                    default:
                        goto ERROREND;
                }
                return true;
            }
            catch (System.FormatException)
            {
                readCom.XmlCom.XmlTagError("Alvovia.CxCommon.XmlInvalidElement", tag);
                goto ERROREND;
            }
            catch (System.InvalidCastException)
            {
                readCom.XmlCom.XmlTagError("Alvovia.CxCommon.XmlInvalidElement", tag);
                goto ERROREND;
            }
            ERROREND:
            {
                return false;
            }
        }
        #endregion

        #region 帳票定義属性の設定

        /// <summary>
        /// 帳票定義属性の更新
        /// </summary>
        /// <param name="id">プロパティID</param>
        /// <param name="data">設定値</param>
        /// <param name="tag">読み込んだ属性</param>
        /// <param name="readValue">読み込んだデータ</param>
        /// <returns>true:正常 false:異常</returns>
        public bool ReadPagePropChange(ref EmPropertyId id, ref object data, System.String tag, System.String readValue)
        {
            // Page geometry is read here. Every length is an Int64 in whatever unit the header's
            // PaperUnit or ObjectUnit set.
            try
            {
                switch (tag)
                {
                    case "OffsetX":
                        id = EmPropertyId.PageOffsetX;
                        data = System.Convert.ToInt64(readValue);
                        break;
                    case "OffsetY":
                        id = EmPropertyId.PageOffsetY;
                        data = System.Convert.ToInt64(readValue);
                        break;
                    // FormSizeX fills the page paper width and FormSizeY the page paper length, so
                    // X pairs with width and Y with length.
                    case "FormSizeX":
                        id = EmPropertyId.PagePaperWidth;
                        data = System.Convert.ToInt64(readValue);
                        break;
                    case "FormSizeY":
                        id = EmPropertyId.PagePaperLength;
                        data = System.Convert.ToInt64(readValue);
                        break;
                    // Page orientation is read separately from the printer's Orientation tag. The
                    // same tag name gives PageOrientation here and PrinterOrientation in
                    // ReadPrinterPropChange.
                    case "Orientation":
                        id = EmPropertyId.PageOrientation;
                        data = readCom.ReadEnumValue(typeof(EmOrientation),
                            System.Convert.ToInt32(readValue), (int)EmOrientation.Vertical);
                        break;
                    case "MarginLeft":
                        id = EmPropertyId.PageLeftMargin;
                        data = System.Convert.ToInt64(readValue);
                        break;
                    case "MarginTop":
                        id = EmPropertyId.PageTopMargin;
                        data = System.Convert.ToInt64(readValue);
                        break;
                    case "MarginRight":
                        id = EmPropertyId.PageRightMargin;
                        data = System.Convert.ToInt64(readValue);
                        break;
                    case "MarginBottom":
                        id = EmPropertyId.PageBottomMargin;
                        data = System.Convert.ToInt64(readValue);
                        break;
                    default:
                        goto ERROREND;
                }
                return true;
            }
            catch (System.FormatException)
            {
                readCom.XmlCom.XmlTagError("Alvovia.CxCommon.XmlInvalidElement", tag);
                goto ERROREND;
            }
            catch (System.InvalidCastException)
            {
                readCom.XmlCom.XmlTagError("Alvovia.CxCommon.XmlInvalidElement", tag);
                goto ERROREND;
            }
            ERROREND:
            {
                return false;
            }
        }
        #endregion

        #region 帳票レイヤー属性の更新
        /// <summary>
        /// レイヤー属性情報の更新
        /// </summary>
        /// <param name="id">プロパティID</param>
        /// <param name="data">設定値</param>
        /// <param name="tag">読み込んだ属性</param>
        /// <param name="readValue">読み込んだデータ</param>
        /// <returns>true:正常 false:異常false</returns>
        public bool ReadLayerPropChange(ref EmPropertyId id, ref object data, System.String tag, System.String readValue)
        {
            // Layer settings are read here. The caller picks this reader, so tags such as
            // BackColor and OffsetX mean layer properties, not object ones.
            try
            {
                switch (tag)
                {
                    // Visibility and transparency flags must be the words True or False. A digit
                    // such as "1" raises FormatException here, unlike CheckDigit in the barcode
                    // reader.
                    case "VisibleAtDesign":
                        id = EmPropertyId.LayerVisibleAtDesing;
                        data = System.Convert.ToBoolean(readValue);
                        break;
                    case "VisibleAtPrint":
                        id = EmPropertyId.LayerVisibleAtPrint;
                        data = System.Convert.ToBoolean(readValue);
                        break;
                    case "TransparentAtDesign":
                        id = EmPropertyId.LayerTransparentAtDesing;
                        data = System.Convert.ToBoolean(readValue);
                        break;
                    case "TransparentAtPrint":
                        id = EmPropertyId.LayerTransparentAtPrint;
                        data = System.Convert.ToBoolean(readValue);
                        break;
                    // Grid density and print DPI are Int64 values with no range check. Zero passes
                    // through unchanged.
                    case "GridCPI":
                        id = EmPropertyId.LayerGridCpi;
                        data = System.Convert.ToInt64(readValue);
                        break;
                    case "GridLPI":
                        id = EmPropertyId.LayerGridLpi;
                        data = System.Convert.ToInt64(readValue);
                        break;
                    case "PrintDpiX":
                        id = EmPropertyId.LayerPrintDpiX;
                        data = System.Convert.ToInt64(readValue);
                        break;
                    case "PrintDpiY":
                        id = EmPropertyId.LayerPrintDpiY;
                        data = System.Convert.ToInt64(readValue);
                        break;
                    case "LayerMode":
                        id = EmPropertyId.LayerLayerMode;
                        data = readCom.ReadEnumValue(typeof(EmLayerMode),
                            System.Convert.ToInt32(readValue), (int)EmLayerMode.Ap);
                        break;
                    // ConvStringToColor turns the text into a colour. In the graphic reader the
                    // same tag name maps to GraphicBackColor.
                    case "BackColor":
                        id = EmPropertyId.LayerBackColor;
                        data = readCom.ConvStringToColor(readValue);
                        break;
                    case "GridColor":
                        id = EmPropertyId.LayerGridColor;
                        data = readCom.ConvStringToColor(readValue);
                        break;
                    // The layer offset is independent of the page offset read by
                    // ReadPagePropChange, even though the tag names are the same.
                    case "OffsetX":
                        id = EmPropertyId.LayerOffsetX;
                        data = System.Convert.ToInt64(readValue);
                        break;
                    case "OffsetY":
                        id = EmPropertyId.LayerOffsetY;
                        data = System.Convert.ToInt64(readValue);
                        break;
                    default:
                        goto ERROREND;
                }
                return true;
            }
            catch (System.FormatException)
            {
                readCom.XmlCom.XmlTagError("Alvovia.CxCommon.XmlInvalidElement", tag);
                goto ERROREND;
            }
            catch (System.InvalidCastException)
            {
                readCom.XmlCom.XmlTagError("Alvovia.CxCommon.XmlInvalidElement", tag);
                goto ERROREND;
            }
            ERROREND:
            {
                return false;
            }

        }
        #endregion

        #region 帳票オブジェクト物属性の更新
        /// <summary>
        /// オブジェクト物属性の更新
        /// </summary>
        public bool OrderReadUpdateObj(CxObject cxObj, ref EmPropertyId id, 
            ref System.Object data, System.String tag, System.String readValue)
        {
            // A null object yields false with no error. Object types not listed below also return
            // false.
            if (cxObj == null)
            {
                return false;
            }
            bool ret = false;
            // The object type picks the reader, and with it the fallback chain. For a Label,
            // StartX runs Label, Text, Box, Border, Graphic, Object and ends as ObjectStartX.
            switch (cxObj.ObjectType)
            {
                case EmObjectType.Arc:
                    ret = ReadArcPropChange(
                        ref id, ref data, tag, readValue);
                    break;
                // Plain Barcode objects share the field reader, so they also accept FieldNo,
                // Expire and URL.
                case EmObjectType.Barcode:
                case EmObjectType.BarcodeField:
                    ret = ReadBarcodeFieldPropChange(
                        ref id, ref data, tag, readValue);
                    break;
                case EmObjectType.Circle:
                    ret = ReadCirclePropChange(
                        ref id, ref data, tag, readValue);
                    break;
                case EmObjectType.DataField:
                    ret = ReadDataFieldPropChange(
                        ref id, ref data, tag, readValue);
                    break;
                case EmObjectType.Image:
                    ret = ReadImagePropChange(
                        ref id, ref data, tag, readValue);
                    break;
                case EmObjectType.ImageField:
                    ret = ReadImageFieldPropChange(
                        ref id, ref data, tag, readValue);
                    break;
                case EmObjectType.Label:
                    ret = ReadLabelPropChange(
                        ref id, ref data, tag, readValue);
                    break;
                case EmObjectType.LabelField:
                    ret = ReadLabelFieldPropChange(
                        ref id, ref data, tag, readValue);
                    break;
                case EmObjectType.Line:
                    ret = ReadLinePropChange(
                        ref id, ref data, tag, readValue);
                    break;
                // List is the only case that passes the object itself, because a URL tag writes
                // straight into its cells.
                case EmObjectType.List:
                    ret = ReadListPropChange(
                        (CxList)cxObj, ref id, ref data, tag, readValue);
                    break;
                case EmObjectType.PDF417Field:
                    ret = ReadPDF417PropChange(
                        ref id, ref data, tag, readValue);
                    break;
                case EmObjectType.RoundBox:
                    ret = ReadRoundBoxPropChange(
                        ref id, ref data, tag, readValue);
                    break;
                // Poly goes straight to the polygon reader. Line also reaches it, but only after
                // its own end-point and arrow tags.
                case EmObjectType.Poly:
                    ret = ReadPolygonPropChange(
                        ref id, ref data, tag, readValue);
                    break;
                // QR and QRField share the field reader, so a plain QR object also accepts FieldNo
                // and URL.
                case EmObjectType.QR:
                case EmObjectType.QRField:
                    ret = ReadQrFieldPropChange(
                        ref id, ref data, tag, readValue);
                    break;
                // Ole objects are read with the image-field reader, so they also accept URL and
                // OleImage.
                case EmObjectType.Ole:
                    ret = ReadImageFieldPropChange(
                        ref id, ref data, tag, readValue);
                    break;
                case EmObjectType.Group:
                    ret = ReadGroupPropChange(
                        ref id, ref data, tag, readValue);
                    break;
            }
            return ret;
        }
        #endregion

        #region 帳票円弧属性の更新
        /// <summary>
        /// 円弧属性の更新
        /// </summary>
        /// <param name="id">プロパティID</param>
        /// <param name="data">設定値</param>
        /// <param name="tag">読み込んだ属性</param>
        /// <param name="readValue">読み込んだデータ</param>
        /// <returns>true:正常 false:異常</returns>
        public bool ReadArcPropChange(ref EmPropertyId id, ref object data, 
            System.String tag, System.String readValue)
        {
            // Only the three arc tags are caught in this switch. Every other tag is delegated, and
            // the delegate catches its own conversion errors.
            try
            {
                switch (tag)
                {
                    // The arc type is an integer code turned into EmArcType. Non-numeric text is
                    // reported below.
                    case "ArcType":
                        id = EmPropertyId.ArcArcType;
                        data = readCom.ReadEnumValue(
                            typeof(EmArcType), 
                            System.Convert.ToInt32(readValue), 
                            (int)EmArcType.Arc);
                        break;
                    // Start and end angles are kept exactly as read, as Int64, with no division by
                    // 100 as text Angle has.
                    case "StartAngle":
                        id = EmPropertyId.ArcStartAngle;
                        data = System.Convert.ToInt64(readValue);
                        break;
                    case "EndAngle":
                        id = EmPropertyId.ArcEndAngle;
                        data = System.Convert.ToInt64(readValue);
                        break;
                    // Tags that are not arc-specific go through the circle reader, then border,
                    // graphic and object in that order.
                    default:
                        return ReadCirclePropChange(ref id, ref data, tag, readValue);
                }
                return true;
            }
            catch (System.FormatException)
            {
                readCom.XmlCom.XmlTagError("Alvovia.CxCommon.XmlInvalidElement", tag);
                goto ERROREND;
            }
            catch (System.InvalidCastException)
            {
                readCom.XmlCom.XmlTagError("Alvovia.CxCommon.XmlInvalidElement", tag);
                goto ERROREND;
            }
            ERROREND:
            {
                return false;
            }

        }
        #endregion

        #region 帳票バーコード情報属性の更新
        /// <summary>
        /// バーコード情報属性の更新
        /// </summary>
        /// <param name="id">プロパティID</param>
        /// <param name="data">設定値</param>
        /// <param name="tag">読み込んだ属性</param>
        /// <param name="readValue">読み込んだデータ</param>
        /// <returns>true:正常 false:異常</returns>
        private bool ReadBarPropChange(ref EmPropertyId id, ref object data, 
            System.String tag, System.String readValue)
        {
            // This reader is shared by the barcode and QR readers. Its chain ends directly at
            // ReadObjectPropChange, so border and graphic tags are not accepted for these objects.
            try
            {
                switch (tag)
                {
                    // FieldFlag must be True or False as a word. It marks whether the bar data
                    // comes from a field.
                    case "FieldFlag":
                        id = EmPropertyId.BarIsField;
                        data = System.Convert.ToBoolean(readValue);
                        break;
                    // Text, Data and InputData are aliases. All three are decoded as Base64 into
                    // the bar input bytes.
                    case "Text":
                    case "Data":
                    case "InputData":
                        id = EmPropertyId.BarInputData;
                        // Invalid Base64 text raises FormatException and is reported below. The
                        // decoded bytes, not the text, become the property value.
                        data = readCom.ConvBase64ToByte(readValue);
                        break;
                    // The declared input length is passed on as read. Nothing here compares it
                    // with the length of the decoded bytes.
                    case "InputDataLength":
                        id = EmPropertyId.BarInputDataLength;
                        data = System.Convert.ToInt32(readValue);
                        break;
                    // InputDataType and DataType both set the same property.
                    case "InputDataType":
                        id = EmPropertyId.BarInputDataType;
                        data = System.Convert.ToInt32(readValue);
                        break;
                    case "DataType":
                        id = EmPropertyId.BarInputDataType;
                        data = System.Convert.ToInt32(readValue);
                        break;
                    // The adjust type is an integer code turned into EmBarAdjustType. The Defalut
                    // member is passed alongside it.
                    case "AdjustType":
                        id = EmPropertyId.BarAdjustType;
                        data = readCom.ReadEnumValue(typeof(EmBarAdjustType),
                            System.Convert.ToInt32(readValue), (int)EmBarAdjustType.Defalut);
                        break;
                    // For bars, FillColor is the bar colour. It is caught here, and the graphic
                    // reader is not in this chain.
                    case "FillColor":
                        id = EmPropertyId.BarBarcodeColor;
                        data = readCom.ConvStringToColor(readValue);
                        break;
                    // Anything else ends at the object reader. A tag unknown there returns false
                    // with no message.
                    default:
                        return ReadObjectPropChange(
                            ref id, ref data, tag, readValue);
                }
                return true;
            }
            catch (System.FormatException)
            {
                readCom.XmlCom.XmlTagError("Alvovia.CxCommon.XmlInvalidElement", tag);
                goto ERROREND;
            }
            catch (System.InvalidCastException)
            {
                readCom.XmlCom.XmlTagError("Alvovia.CxCommon.XmlInvalidElement", tag);
                goto ERROREND;
            }
            catch (System.ArgumentNullException)
            {
                readCom.XmlCom.XmlTagError("Alvovia.CxCommon.XmlInvalidElement", tag);
                goto ERROREND;
            }
            ERROREND:
            {
                return false;
            }
        }

        /// <summary>
        /// バーコード属性情報の更新
        /// </summary>
        /// <param name="id">プロパティID</param>
        /// <param name="data">設定値</param>
        /// <param name="tag">読み込んだ属性</param>
        /// <param name="readValue">読み込んだデータ</param>
        /// <returns>true:正常 false:異常</returns>
        public bool ReadBarcodePropChange(ref EmPropertyId id, ref object data, 
            System.String tag, System.String readValue)
        {
            // Barcode-specific tags come first. Unknown tags continue to the shared bar reader and
            // then to the object reader.
            try
            {
                switch (tag)
                {
                    // The barcode type is an integer code turned into EmBarcodeType. The Code128
                    // member is passed alongside it.
                    case "BarcodeType":
                        id = EmPropertyId.BarcodeBarcodeType;
                        data = readCom.ReadEnumValue(
                            typeof(EmBarcodeType), 
                            System.Convert.ToInt32(readValue), 
                            (int) EmBarcodeType.Code128);
                        break;
                    case "CheckDigit":
                        id = EmPropertyId.BarcodeCheckDigit;
                        // CheckDigit accepts either a number or a boolean word. Any non-zero
                        // number means true. Example: "1" gives true, "0" gives false, and "True"
                        // is parsed as text.
                        if (readCom.IsNumeric(readValue))
                        {
                            data = System.Convert.ToBoolean
                                (System.Convert.ToInt32(readValue));
                        }
                        else
                        {
                            data = System.Convert.ToBoolean(readValue);
                        }
                        break;
                    // Bar width, bar adjust and the assumed length are Int64 values passed on
                    // unchanged.
                    case "BarWidth":
                        id = EmPropertyId.BarcodeBarWidth;
                        data = System.Convert.ToInt64(readValue);
                        break;
                    case "BarAdjust":
                        id = EmPropertyId.BarcodeBarAdjust;
                        data = System.Convert.ToInt64(readValue);
                        break;
                    case "SupposeLength":
                        id = EmPropertyId.BarcodeLength;
                        data = System.Convert.ToInt64(readValue);
                        break;
                    // StandardSize is a word boolean. "1" raises FormatException, because the
                    // numeric path is used only for CheckDigit.
                    case "StandardSize":
                        id = EmPropertyId.BarcodeStdSize;
                        data = System.Convert.ToBoolean(readValue);
                        break;
                    // VisibleText is read as an integer, not a boolean. The word "True" here is a
                    // FormatException.
                    case "VisibleText":
                        id = EmPropertyId.BarcodeVisibleText;
                        data = System.Convert.ToInt32(readValue);
                        break;
                    // The declared count of BarSize entries is only passed on. The slot for each
                    // BarSize comes from barSizeindex alone.
                    case "BarSizeCount":
                        id = EmPropertyId.BarcodeAdjustCount;
                        data = System.Convert.ToInt32(readValue);
                        break;
                    // The BarSize slot is chosen by barSizeindex, which is set from outside before
                    // each BarSize tag. data is assigned before the slot is resolved.
                    case "BarSize":
                        data = System.Convert.ToInt64(readValue);
                        // An index outside 0..7 sends this to the error path. No error message is
                        // reported and false is returned, even though data has already changed.
                        if (!GetBarSizeData(ref id))
                        {
                            goto ERROREND;
                        }
                        break;
                    default:
                        return ReadBarPropChange(
                            ref id, ref data, tag, readValue);
                }
                return true;
            }
            catch (System.FormatException)
            {
                readCom.XmlCom.XmlTagError("Alvovia.CxCommon.XmlInvalidElement", tag);
                goto ERROREND;
            }
            catch (System.InvalidCastException)
            {
                readCom.XmlCom.XmlTagError("Alvovia.CxCommon.XmlInvalidElement", tag);
                goto ERROREND;
            }
            ERROREND:
            {
                return false;
            }
        }

        /// <summary>
        /// Maps barSizeindex 0..7 to BarcodeAdjustData1..8. Any other index returns false, and id
        /// is left unchanged.
        /// </summary>
        private bool GetBarSizeData(ref EmPropertyId id)
        {
            // Example: barSizeindex 2 gives BarcodeAdjustData3, while 8 or -1 reaches the default
            // case and returns false.
            switch (barSizeindex)
            {
                case 0: id = EmPropertyId.BarcodeAdjustData1;
                    break;
                case 1: id = EmPropertyId.BarcodeAdjustData2; 
                    break;
                case 2: id = EmPropertyId.BarcodeAdjustData3; 
                    break;
                case 3: id = EmPropertyId.BarcodeAdjustData4; 
                    break;
                case 4: id = EmPropertyId.BarcodeAdjustData5; 
                    break;
                case 5: id = EmPropertyId.BarcodeAdjustData6;
                    break;
                case 6: id = EmPropertyId.BarcodeAdjustData7;
                    break;
                case 7: id = EmPropertyId.BarcodeAdjustData8;
                    break;
                // On false, id keeps whatever the caller passed in, which is why the BarSize case
                // leaves through the error exit.
                default: return false;
            }
            return true;
        }
        #endregion

        #region 帳票バーフィールドの更新
        /// <summary>
        /// バーフィールド属性情報の更新
        /// </summary>
        /// <param name="id">プロパティID</param>
        /// <param name="data">設定値</param>
        /// <param name="tag">読み込んだ属性</param>
        /// <param name="readValue">読み込んだデータ</param>
        /// <returns>true:正常 false:異常</returns>
        public bool ReadBarcodeFieldPropChange(ref EmPropertyId id, ref object data, 
            System.String tag, System.String readValue)
        {

//--->2015.06.17　URL対応
            switch (tag)
            {
                // The URL content is fetched as bytes when the tag is read. A failed fetch returns
                // false with no message and leaves id and data unchanged.
                case "URL":
                    if (!UpdateUrlByteData(ref id, ref data, readValue))
                    {
                        return false;
                    }
                    break;
                // A bad FieldNo value is reported by ReadFieldPropChange and then runs through the
                // barcode chain, where no reader knows FieldNo. The result is false with a single
                // message.
                default:
//<---
                    if (!ReadFieldPropChange(ref id, ref data, tag, readValue))
                    {
                        // Barcode tags come after the field tags. Unknown tags continue through
                        // bar, then object.
                        return ReadBarcodePropChange(ref id, ref data, tag, readValue);
                    }
//--->2015.06.17　URL対応
                    break;
            }
//<---
            return true;
        }
        #endregion

        #region 帳票罫線情報属性の更新

        /// <summary>
        /// 罫線情報属性の更新
        /// </summary>
        /// <param name="id">プロパティID</param>
        /// <param name="data">設定値</param>
        /// <param name="tag">読み込んだ属性</param>
        /// <param name="readValue">読み込んだデータ</param>
        /// <returns>true:終了タグ false:異常</returns>
        public bool ReadBorderPropChange(ref EmPropertyId id, ref object data, 
            System.String tag, System.String readValue)
        {
            // Reached from the circle, polygon and box readers. It maps the overall line settings
            // and the four per-edge settings before handing off to the graphic tags.
            try
            {
                switch (tag)
                {
                    // LineStyle sets the style shared by all edges. The Edge*LineStyle cases below
                    // set one edge each.
                    case "LineStyle":
                        id = EmPropertyId.BorderLineStyle;
                        data = readCom.ReadEnumValue(
                            typeof(EmLineStyle), 
                            System.Convert.ToInt32(readValue), 
                            (int)EmLineStyle.Solid);
                        break;
                    case "LineWidth":
                        id = EmPropertyId.BorderLineWidth;
                        data = System.Convert.ToInt64(readValue);
                        break;
                    case "LineColor":
                        id = EmPropertyId.BorderLineColor;
                        data = readCom.ConvStringToColor(readValue);
                        break;
                    // Each edge style is an integer code turned into EmLineStyle, with Solid
                    // passed alongside it, the same as the overall style.
                    case "EdgeTopLineStyle":
                        id = EmPropertyId.BorderTopLineStyle;
                        data = readCom.ReadEnumValue(
                            typeof(EmLineStyle), 
                            System.Convert.ToInt32(readValue), 
                            (int)EmLineStyle.Solid);
                        break;
                    case "EdgeBottomLineStyle":
                        id = EmPropertyId.BorderBottomLineStyle;
                        data = readCom.ReadEnumValue(
                            typeof(EmLineStyle), 
                            System.Convert.ToInt32(readValue), 
                            (int)EmLineStyle.Solid);
                        break;
                    case "EdgeLeftLineStyle":
                        id = EmPropertyId.BorderLeftLineStyle;
                        data = readCom.ReadEnumValue(
                            typeof(EmLineStyle), 
                            System.Convert.ToInt32(readValue), 
                            (int)EmLineStyle.Solid);
                        break;
                    case "EdgeRightLineStyle":
                        id = EmPropertyId.BorderRightLineStyle;
                        data = readCom.ReadEnumValue(
                            typeof(EmLineStyle), 
                            System.Convert.ToInt32(readValue), 
                            (int)EmLineStyle.Solid);
                        break;
                    // Edge widths are Int64 values. A non-numeric width is reported as an invalid
                    // element for that edge tag.
                    case "EdgeTopLineWidth":
                        id = EmPropertyId.BorderTopLineWidth;
                        data = System.Convert.ToInt64(readValue);
                        break;
                    case "EdgeBottomLineWidth":
                        id = EmPropertyId.BorderBottomLineWidth;
                        data = System.Convert.ToInt64(readValue);
                        break;
                    case "EdgeLeftLineWidth":
                        id = EmPropertyId.BorderLeftLineWidth;
                        data = System.Convert.ToInt64(readValue);
                        break;
                    case "EdgeRightLineWidth":
                        id = EmPropertyId.BorderRightLineWidth;
                        data = System.Convert.ToInt64(readValue);
                        break;
                    // Edge colours go through ConvStringToColor, the same as the overall
                    // LineColor.
                    case "EdgeTopLineColor":
                        id = EmPropertyId.BorderTopLineColor;
                        data = readCom.ConvStringToColor(readValue);
                        break;
                    case "EdgeBottomLineColor":
                        id = EmPropertyId.BorderBottomLineColor;
                        data = readCom.ConvStringToColor(readValue);
                        break;
                    case "EdgeLeftLineColor":
                        id = EmPropertyId.BorderLeftLineColor;
                        data = readCom.ConvStringToColor(readValue);
                        break;
                    case "EdgeRightLineColor":
                        id = EmPropertyId.BorderRightLineColor;
                        data = readCom.ConvStringToColor(readValue);
                        break;
                    // Any Edge*LineFrame tag that is false sets the shared BorderLineStyle to
                    // None, not one edge. A true value yields no property and returns false.
                    case "EdgeTopLineFrame":
                    case "EdgeBottomLineFrame":
                    case "EdgeLeftLineFrame":
                    case "EdgeRightLineFrame":
                        // Convert.ToBoolean accepts only "True" or "False" (case-insensitive)
                        // here. Other text raises FormatException and is reported.
                        if (!System.Convert.ToBoolean(readValue))
                        {
                            id = EmPropertyId.BorderLineStyle;
                            // The value is stored as the int of EmLineStyle.None, not as the enum
                            // member.
                            data = (int) EmLineStyle.None;
                        }
                        else
                        {
                            goto ERROREND;
                        }
                        break;
                    // Tags that are not border tags fall through to the graphic tags and then to
                    // the common object tags. The chain ends with false when no level knows the
                    // tag.
                    default:
//--->2015.06.12 描画属性が無くなりましたので修正
                        return ReadGraphicPropChange(
                            ref id, ref data, tag, readValue);
//<---
                }
                return true;
            }
            catch (System.FormatException)
            {
                readCom.XmlCom.XmlTagError("Alvovia.CxCommon.XmlInvalidElement", tag);
                goto ERROREND;
            }
            catch (System.InvalidCastException)
            {
                readCom.XmlCom.XmlTagError("Alvovia.CxCommon.XmlInvalidElement", tag);
                goto ERROREND;
            }
            ERROREND:
            {
                return false;
            }
        }
        #endregion

        #region 帳票ボックス属性の更新
        /// <summary>
        /// ボックス属性の更新
        /// </summary>
        /// <param name="id">プロパティID</param>
        /// <param name="data">設定値</param>
        /// <param name="tag">読み込んだ属性</param>
        /// <param name="readValue">読み込んだデータ</param>
        /// <returns>true:正常 false:異常</returns>
        private bool ReadBoxPropChange(ref EmPropertyId id, ref object data, 
            System.String tag, System.String readValue)
        {
            // A box adds no tags of its own. It enters the border chain, so Image, RoundBox, Text
            // and Group objects all accept the border, graphic and object tags.
            return ReadBorderPropChange(ref id, ref data, tag, readValue);

        }
        #endregion

        #region 帳票円属性の更新
        /// <summary>
        /// 円属性の更新
        /// </summary>
        /// <param name="id">プロパティID</param>
        /// <param name="data">設定値</param>
        /// <param name="tag">読み込んだ属性</param>
        /// <param name="readValue">読み込んだデータ</param>
        /// <returns>true:正常 false:異常</returns>
        public bool ReadCirclePropChange(ref EmPropertyId id, ref object data, 
            System.String tag, System.String readValue)
        {
            // Circle and arc geometry is read here. Unknown tags go on to the border reader.
            try
            {
                switch (tag)
                {
                    // StartX and StartY are taken as the centre here. For arcs and circles they
                    // never reach ObjectStartX or ObjectStartY.
                    case "StartX":
                    case "CenterX":
                        id = EmPropertyId.CircleCenterX;
                        data = System.Convert.ToInt64(readValue);
                        break;
                    case "StartY":
                    case "CenterY":
                        id = EmPropertyId.CircleCenterY;
                        data = System.Convert.ToInt64(readValue);
                        break;
                    // RadiusX and RadiusY are stored under the Hankei ids as Int64 values.
                    case "RadiusX":
                        id = EmPropertyId.CircleHankeiX;
                        data = System.Convert.ToInt64(readValue);
                        break;
                    case "RadiusY":
                        id = EmPropertyId.CircleHankeiY;
                        data = System.Convert.ToInt64(readValue);
                        break;
                    default:
                        return ReadBorderPropChange(
                            ref id, ref data, tag, readValue);
                }
                return true;
            }
            catch (System.FormatException)
            {
                readCom.XmlCom.XmlTagError("Alvovia.CxCommon.XmlInvalidElement", tag);
                goto ERROREND;
            }
            catch (System.InvalidCastException)
            {
                readCom.XmlCom.XmlTagError("Alvovia.CxCommon.XmlInvalidElement", tag);
                goto ERROREND;
            }
            ERROREND:
            {
                return false;
            }

        }
        #endregion

        #region 帳票データ設定情報属性の更新
        /// <summary>
        /// データ設定情報属性の更新
        /// </summary>
        /// <param name="id">プロパティID</param>
        /// <param name="data">設定値</param>
        /// <param name="tag">読み込んだ属性</param>
        /// <param name="readValue">読み込んだデータ</param>
        /// <returns>true:正常 false:異常</returns>
        public bool ReadDataPropChange(ref EmPropertyId id, ref object data, 
            System.String tag, System.String readValue)
        {
            // Used for DataField and List objects. The four data tags are plain strings, and every
            // other tag goes on to the text reader.
            try
            {
                switch (tag)
                {
                    case "ReplaceCharacter":
                        id = EmPropertyId.DataReplace;
                        data = readValue;
                        break;
                    case "BeforeString":
                        id = EmPropertyId.DataBeforeString;
                        data = readValue;
                        break;
                    case "AfterString":
                        id = EmPropertyId.DataAfterString;
                        data = readValue;
                        break;
                    // NullBlank is passed as text, not converted to a boolean, so any value is
                    // accepted.
                    case "NullBlank":
                        id = EmPropertyId.DataNullBlank;
                        data = readValue;
                        break;
                    default:
                        return ReadTextPropChange(
                            ref id, ref data, tag, readValue);
                }
                return true;
            }
            catch (System.FormatException)
            {
                readCom.XmlCom.XmlTagError("Alvovia.CxCommon.XmlInvalidElement", tag);
                goto ERROREND;
            }
            catch (System.InvalidCastException)
            {
                readCom.XmlCom.XmlTagError("Alvovia.CxCommon.XmlInvalidElement", tag);
                goto ERROREND;
            }
            ERROREND:
            {
                return false;
            }
        }

        /// <summary>
        /// データフィールド属性情報の更新
        /// </summary>
        /// <param name="id">プロパティID</param>
        /// <param name="data">設定値</param>
        /// <param name="tag">読み込んだ属性</param>
        /// <param name="readValue">読み込んだデータ</param>
        /// <returns>true:正常 false:異常</returns>
        public bool ReadDataFieldPropChange(ref EmPropertyId id, ref object data, 
            System.String tag, System.String readValue)
        {

//--->2015.06.17　URL対応
            switch (tag)
            {
                case "URL":
                    // On success the fetched text becomes TextText straight away, without going
                    // through the dataTmp buffer.
                    if (!UpdateUrlTextData(ref id, ref data, readValue))
                    {
                        return false;
                    }
                    break;
                // Field tags are tried before the data and text tags. An unknown field tag falls
                // through to ReadDataPropChange without any message.
                default:
//<---
                    if (!ReadFieldPropChange(ref id, ref data, tag, readValue))
                    {
                        return ReadDataPropChange(ref id, ref data, tag, readValue);
                    }
//--->2015.06.17　URL対応
                    break;
            }
//<---
            return true;

        }
        #endregion

        #region 帳票オブジェクトフィールド属性情報の更新
        /// <summary>
        /// オブジェクトフィールド属性情報の更新
        /// </summary>
        /// <param name="id">プロパティID</param>
        /// <param name="data">設定値</param>
        /// <param name="tag">読み込んだ属性</param>
        /// <param name="readValue">読み込んだデータ</param>
        /// <returns>true:正常 false:異常</returns>
        public bool ReadFieldPropChange(ref EmPropertyId id, ref object data, 
            System.String tag, System.String readValue)
        {
            // Only the two field tags are handled here. Anything else returns false without a
            // message.
            try
            {
                switch (tag)
                {
                    // Expire is accepted with no change to id or data. It returns true, so the id
                    // and data passed in are kept.
                    case "Expire":
                        break;
                    // FieldNo is an Int32. A non-numeric value is reported here, and the caller
                    // then still tries the type-specific chain.
                    case "FieldNo":
                        id = EmPropertyId.ObjectFieldNo;
                        data = System.Convert.ToInt32(readValue);
                        break;
                    // An unknown field tag returns false without reporting an error. Callers rely
                    // on this to fall back to the type-specific reader.
                    default:
                        goto ERROREND;
                }
                return true;
            }
            catch (System.FormatException)
            {
                readCom.XmlCom.XmlTagError("Alvovia.CxCommon.XmlInvalidElement", tag);
                goto ERROREND;
            }
            catch (System.InvalidCastException)
            {
                readCom.XmlCom.XmlTagError("Alvovia.CxCommon.XmlInvalidElement", tag);
                goto ERROREND;
            }
            ERROREND:
            {
                return false;
            }
        }
        #endregion

        #region 帳票グラフィック属性情報の更新
        /// <summary>
        /// グラフィック属性情報の更新
        /// </summary>
        /// <param name="id">プロパティID</param>
        /// <param name="data">設定値</param>
        /// <param name="tag">読み込んだ属性</param>
        /// <param name="readValue">読み込んだデータ</param>
        /// <returns>true:正常 false:異常</returns>
        private bool ReadGraphicPropChange(ref EmPropertyId id, ref object data, 
            System.String tag, System.String readValue)
        {
            // Graphic fill and frame settings are read here. This reader is reached from the
            // border reader and hands unknown tags on to the object reader.
            try
            {
                switch (tag)
                {
                    // This BackColor is the graphic's own. Layers use the layer reader for the
                    // same tag name.
                    case "BackColor":
                        id = EmPropertyId.GraphicBackColor;
                        data = readCom.ConvStringToColor(readValue);
                        break;
                    case "Transparent":
                        // The boolean is turned into a percentage: true gives 100 and false gives
                        // 0. Callers receive an int, not a bool.
                        if (System.Convert.ToBoolean(readValue))
                        {
                            id = EmPropertyId.GraphicTransparent;
                            data = 100;
                        }
                        else
                        {
                            id = EmPropertyId.GraphicTransparent;
                            data = 0;
                        }
                        break;
                    // The fill pattern is an integer code turned into EmFillPattern. The Solid
                    // member is passed alongside it.
                    case "FillPattern":
                        id = EmPropertyId.GraphicFillPattern;
                        data = readCom.ReadEnumValue(typeof(EmFillPattern),
                            System.Convert.ToInt32(readValue), (int)EmFillPattern.Solid);
                        break;
                    case "FillColor":
                        id = EmPropertyId.GraphicFillColor;
                        data = readCom.ConvStringToColor(readValue);
                        break;
                    // Frame must be the word True or False, unlike the Transparent case above,
                    // which turns its boolean into a percentage.
                    case "Frame":
                        id = EmPropertyId.GraphicFrame;
                        data = System.Convert.ToBoolean(readValue);
                        break;
                    default:
                        return ReadObjectPropChange(
                            ref id, ref data, tag, readValue);
                }
                return true;
            }
            catch (System.FormatException)
            {
                readCom.XmlCom.XmlTagError("Alvovia.CxCommon.XmlInvalidElement", tag);
                goto ERROREND;
            }
            catch (System.InvalidCastException)
            {
                readCom.XmlCom.XmlTagError("Alvovia.CxCommon.XmlInvalidElement", tag);
                goto ERROREND;
            }
            ERROREND:
            {
                return false;
            }
        }
        #endregion

        #region 帳票イメージ属性情報の更新
        /// <summary>
        /// イメージ属性情報の更新
        /// </summary>
        /// <param name="id">プロパティID</param>
        /// <param name="data">設定値</param>
        /// <param name="tag">読み込んだ属性</param>
        /// <param name="readValue">読み込んだデータ</param>
        /// <returns>true:正常 false:異常</returns>
        public bool ReadImagePropChange(ref EmPropertyId id, ref object data, 
            System.String tag, System.String readValue)
        {
            // Image file and size settings are read here. Unknown tags go on to the box reader
            // and, through it, to the border chain.
            try
            {
                switch (tag)
                {
                    case "DocumentFlag":
                        id = EmPropertyId.ImageDocumentFlag;
                        data = System.Convert.ToBoolean(readValue);
                        break;
                    // FileName and TempFile are taken as raw text. Whether the named file exists
                    // is not checked here.
                    case "FileName":
                        id = EmPropertyId.ImageFileName;
                        data = readValue;
                        break;
                    case "Embed":
                        id = EmPropertyId.ImageEmbed;
                        data = System.Convert.ToBoolean(readValue);
                        break;
                    // Bitmap width and height are Int64 values passed on unchanged.
                    case "BitmapWidth":
                        id = EmPropertyId.ImageImageWidth;
                        data = System.Convert.ToInt64(readValue);
                        break;
                    case "BitmapHeight":
                        id = EmPropertyId.ImageImageHeight;
                        data = System.Convert.ToInt64(readValue);
                        break;
                    case "KeepRatio":
                        id = EmPropertyId.ImageKeepRatio;
                        data = System.Convert.ToBoolean(readValue);
                        break;
                    // The bitmap type is an integer code turned into EmImageType. The Unknown
                    // member is passed alongside it.
                    case "BitmapType":
                        id = EmPropertyId.ImageImageType;
                        data = readCom.ReadEnumValue(typeof(EmImageType), 
                            System.Convert.ToInt32(readValue), (int)EmImageType.Unknown);
                        break;
                    // DataSize is unsigned, so a leading minus sign raises OverflowException
                    // rather than FormatException, and that exception is not caught here.
                    case "DataSize":
                        id = EmPropertyId.ImageDataSize;
                        data = System.Convert.ToUInt64(readValue);
                        break;
                    case "TempFile":
                        id = EmPropertyId.ImageTempFile;
                        data = readValue;
                        break;
                    case "Image":
                        // Image data can arrive in several pieces. The pieces are appended to
                        // dataTmp and nothing is produced yet, so this returns false.
                        // UpdateImageFile later writes the whole buffer and clears it.
                        dataTmp += readValue;
                        goto ERROREND;
                    // Tags that are not image tags enter the box chain, so images also accept
                    // border, graphic and object tags.
                    default:
                        return ReadBoxPropChange(
                            ref id, ref data, tag, readValue);
                }
                return true;
            }
            catch (System.FormatException)
            {
                readCom.XmlCom.XmlTagError("Alvovia.CxCommon.XmlInvalidElement", tag);
                goto ERROREND;
            }
            catch (System.InvalidCastException)
            {
                readCom.XmlCom.XmlTagError("Alvovia.CxCommon.XmlInvalidElement", tag);
                goto ERROREND;
            }
            ERROREND:
            {
                return false;
            }

        }
        #endregion

        #region 帳票イメージフィールドの更新
        /// <summary>
        /// イメージフィールド属性情報の更新
        /// </summary>
        /// <param name="id">プロパティID</param>
        /// <param name="data">設定値</param>
        /// <param name="tag">読み込んだ属性</param>
        /// <param name="readValue">読み込んだデータ</param>
        /// <returns>true:正常 false:異常</returns>
        public bool ReadImageFieldPropChange(
            ref EmPropertyId id, ref object data, System.String tag, System.String readValue)
        {
            // Each of these locals is set only in its own case: fileName for OleImage and
            // tmpFileName for URL.
            System.String fileName;
            System.String tmpFileName;

            // This method has no try block of its own. ReadFieldPropChange and ReadImagePropChange
            // each report format and cast errors themselves.
            switch (tag)
            {

//--->2015.06.11 URL対応
                case "URL":
                    tmpFileName = "";
                    // Only a result of 0 leads to ImageFileName. The value passed on is the name
                    // returned by GetUrlImage, not the image bytes.
                    if (getFile.GetUrlImage(workFile, readValue, out tmpFileName) == 0)
                    {
                        id = EmPropertyId.ImageFileName;
                        data = tmpFileName;
                    }
                    else
                    {
                        // A failed fetch returns false with no message and leaves id and data as
                        // they were.
                        return false;
                    }
                    break;
//<---
                case "OleImage":
                    fileName = "";
                    // Any Image pieces still waiting in dataTmp are written out together with this
                    // OleImage piece, because both use the same buffer.
                    dataTmp += readValue;
                    id = EmPropertyId.ImageFileName;
                    // SetBinaryFile fills fileName through ref. The file name, not the bytes,
                    // becomes the property value.
                    readCom.SetBinaryFile(ref fileName, dataTmp,workFile);
                    // The buffer is cleared right after writing, so the next Text or Image piece
                    // starts fresh.
                    dataTmp = "";
                    data =fileName;
                    break;
                default:
                    // Field tags are tried first. Everything else goes to the image reader,
                    // including Image pieces, which that reader buffers.
                    if (!ReadFieldPropChange(ref id, ref data, tag, readValue))
                    {
                        return ReadImagePropChange(ref id, ref data, tag, readValue);
                    }
                    break;
            }
            return true;
        }
        #endregion

        #region 帳票ラベル属性の更新
        /// <summary>
        /// ラベル属性の更新
        /// </summary>
        /// <param name="id">プロパティID</param>
        /// <param name="data">設定値</param>
        /// <param name="tag">読み込んだ属性</param>
        /// <param name="readValue">読み込んだデータ</param>
        /// <returns>true:正常 false:異常</returns>
        public bool ReadLabelPropChange(ref EmPropertyId id, 
            ref object data, System.String tag, System.String readValue)
        {
            // Labels add no tags of their own beyond the text chain.
            try
            {
                // The try block only guards the call. ReadTextPropChange already reports its own
                // format and cast errors.
                return ReadTextPropChange(ref id, ref data, tag, readValue);

            }
            catch (System.FormatException)
            {
                readCom.XmlCom.XmlTagError("Alvovia.CxCommon.XmlInvalidElement", tag);
                goto ERROREND;
            }
            catch (System.InvalidCastException)
            {
                readCom.XmlCom.XmlTagError("Alvovia.CxCommon.XmlInvalidElement", tag);
                goto ERROREND;
            }
            ERROREND:
            {
                return false;
            }
        }

        /// <summary>
        /// ラベルフィールド属性情報の更新 
        /// </summary>
        /// <param name="id">プロパティID</param>
        /// <param name="data">設定値</param>
        /// <param name="tag">読み込んだ属性</param>
        /// <param name="readValue">読み込んだデータ</param>
        /// <returns>true:正常 false:異常</returns>
        public bool ReadLabelFieldPropChange(
            ref EmPropertyId id, ref object data, System.String tag, System.String readValue)
        {

//--->2015.06.17　URL対応
            switch (tag)
            {
                // A URL sets the label text from the fetched content. A failed fetch returns false
                // with no message.
                case "URL":
                    if (!UpdateUrlTextData(ref id, ref data, readValue))
                    {
                        return false;
                    }
                    break;
                // After the field tags, label tags go through the text reader, then the box,
                // border, graphic and object readers.
                default:
//<---
                    if (!ReadFieldPropChange(ref id, ref data, tag, readValue))
                    {
                        return ReadLabelPropChange(ref id, ref data, tag, readValue);
                    }
//--->2015.06.17　URL対応
                    break;
            }
//<---
            return true;

        }
        #endregion

        #region 帳票直線属性の更新
        /// <summary>
        /// 直線属性の更新
        /// </summary>
        /// <param name="id">プロパティID</param>
        /// <param name="data">設定値</param>
        /// <param name="tag">読み込んだ属性</param>
        /// <param name="readValue">読み込んだデータ</param>
        /// <returns>true:正常 false:異常</returns>
        public bool ReadLinePropChange(ref EmPropertyId id, ref object data, 
            System.String tag, System.String readValue)
        {
            // Line end points and arrowheads are read here. The start point comes later in the
            // chain, from the object reader.
            try
            {
                switch (tag)
                {
                    // EndX and EndY go to the shared object end ids, not to line-specific ones.
                    case "EndX":
                        id = EmPropertyId.ObjectEndX;
                        data = System.Convert.ToInt64(readValue);
                        break;
                    case "EndY":
						id = EmPropertyId.ObjectEndY;
                        data = System.Convert.ToInt64(readValue);
                        break;
                    // Arrow extent, length and style are integer codes turned into their enums.
                    // The Middle and NoArrow members are passed alongside them.
                    case "StartArrowExtent":
                        id = EmPropertyId.StartArrowExtent;
                        data = readCom.ReadEnumValue(
                            typeof(EmArrowExtent), 
                            System.Convert.ToInt32(readValue), 
                            (int)EmArrowExtent.Middle);
                        break;
                    case "EndArrowExtent":
                        id = EmPropertyId.EndArrowExtent;
                        data = readCom.ReadEnumValue(
                            typeof(EmArrowExtent), 
                            System.Convert.ToInt32(readValue), 
                            (int)EmArrowExtent.Middle);
                        break;
                    case "StartArrowLength":
                        id = EmPropertyId.StartArrowLength;
                        data = readCom.ReadEnumValue(
                            typeof(EmArrowLength), 
                            System.Convert.ToInt32(readValue), 
                            (int)EmArrowLength.Middle);
                        break;
                    case "EndArrowLength":
                        id = EmPropertyId.EndArrowLength;
                        data = readCom.ReadEnumValue(
                            typeof(EmArrowLength), 
                            System.Convert.ToInt32(readValue), 
                            (int)EmArrowLength.Middle);
                        break;
                    case "StartArrowStyle":
                        id = EmPropertyId.StartArrowStyle;
                        data = readCom.ReadEnumValue(
                            typeof(EmArrowType), 
                            System.Convert.ToInt32(readValue), 
                            (int)EmArrowType.NoArrow);
                        break;
                    case "EndtArrowStyle":
                        id = EmPropertyId.EndArrowStyle;
                        data = readCom.ReadEnumValue(
                            typeof(EmArrowType), 
                            System.Convert.ToInt32(readValue), 
                            (int)EmArrowType.NoArrow);
                        break;
                    // Lines continue into the polygon reader, so a line also accepts the
                    // point-list tags before the border, graphic and object tags.
                    default:
                        return ReadPolygonPropChange(
                            ref id, ref data, tag, readValue);
                }
                return true;
            }
            catch (System.FormatException)
            {
                readCom.XmlCom.XmlTagError("Alvovia.CxCommon.XmlInvalidElement", tag);
                goto ERROREND;
            }
            catch (System.InvalidCastException)
            {
                readCom.XmlCom.XmlTagError("Alvovia.CxCommon.XmlInvalidElement", tag);
                goto ERROREND;
            }
            ERROREND:
            {
                return false;
            }
        }
        #endregion

        #region 帳票リストオブジェクト属性情報の更新
        /// <summary>
        /// リストオブジェクト属性情報の更新
        /// </summary>
        /// <param name="id">プロパティID</param>
        /// <param name="data">設定値</param>
        /// <param name="tag">読み込んだ属性</param>
        /// <param name="readValue">読み込んだデータ</param>
        public bool ReadListPropChange(CxList obj, ref EmPropertyId id, ref object data, 
            System.String tag, System.String readValue)
        {
            // List shape and merge tags are read here. Field tags are tried next and the data and
            // text chain last.
            try
            {
                switch (tag)
                {
                    case "Columns":
                        id = EmPropertyId.ListColumns;
                        // List sizes are read as Int16. Values outside the short range raise
                        // OverflowException, which these handlers do not catch.
                        data = System.Convert.ToInt16(readValue);
                        break;
                    case "Rows":
                        id = EmPropertyId.ListRows;
                        data = System.Convert.ToInt16(readValue);
                        break;
                    case "VisibleColumns":
                        id = EmPropertyId.ListVisibleColumns;
                        data = System.Convert.ToInt16(readValue);
                        break;
                    case "VisibleRows":
                        id = EmPropertyId.ListVisibleRows;
                        data = System.Convert.ToInt16(readValue);
                        break;
                    // Merge and release requests are passed on as raw text. Their format is not
                    // checked here.
                    case "MergeCell":
                        id = EmPropertyId.ListMergeCell;
                        data = readValue;
                        break;
                    case "ReleaseMergeCell":
                        id = EmPropertyId.ListReleaseMergeCell;
                        data = readValue;
                        break;

//--->2015.6.10　URL対応
                    case "URL":
                        // The fetched CSV fills the list cells directly. The tag then returns
                        // false even when the fetch worked, because there is no single property to
                        // apply.
                        UpdateUrlList(obj, readValue);
                        return false;
//<---
                    default:
                        // Field tags come before the data and text tags. A tag unknown to both
                        // ends in the box, border, graphic and object chain.
                        if (!ReadFieldPropChange(
                            ref id, ref data, tag, readValue))
                        {
                            return ReadDataPropChange(
                                ref id, ref data, tag, readValue);
                        }
                        break;
                }
                return true;
            }
            catch (System.FormatException)
            {
                readCom.XmlCom.XmlTagError("Alvovia.CxCommon.XmlInvalidElement", tag);
                goto ERROREND;
            }
            catch (System.InvalidCastException)
            {
                readCom.XmlCom.XmlTagError("Alvovia.CxCommon.XmlInvalidElement", tag);
                goto ERROREND;
            }
            ERROREND:
            {
                return false;
            }
        }
        #endregion

        #region 帳票共通属性情報の更新
        /// <summary>
        /// 帳票共通属性情報の更新
        /// </summary>
        /// <param name="id">プロパティID</param>
        /// <param name="data">設定値</param>
        /// <param name="tag">読み込んだ属性</param>
        /// <param name="readValue">読み込んだデータ</param>
        private bool ReadObjectPropChange(ref EmPropertyId id, ref object data, 
            System.String tag, System.String readValue)
        {

            // This is the end of every object chain. It handles position, size, visibility and
            // direction, and a tag not listed here is finally rejected.
            try
            {
                switch (tag)
                {
                    // Arc and circle objects never reach this StartX or StartY, because the circle
                    // reader claims both tags first.
                    case "StartX":
                        id = EmPropertyId.ObjectStartX;
                        data = System.Convert.ToInt64(readValue);
                        break;
                    case "StartY":
                        id = EmPropertyId.ObjectStartY;
                        data = System.Convert.ToInt64(readValue);
                        break;
                    case "Width":
                        id = EmPropertyId.ObjectWidth;
                        data = System.Convert.ToInt64(readValue);
                        break;
                    case "Height":
                        id = EmPropertyId.ObjectHeight;
                        data = System.Convert.ToInt64(readValue);
                        break;
                    // Visible must be the word True or False. Any other text is reported as an
                    // invalid element.
                    case "Visible":
                        id = EmPropertyId.ObjectVisible;
                        data = System.Convert.ToBoolean(readValue);
                        break;
                    // The direction is an integer code turned into EmDirection. The LeftToRight
                    // member is passed alongside it.
                    case "Direction":
                        id = EmPropertyId.ObjectDirection;
                        data = readCom.ReadEnumValue(typeof(EmDirection), 
                            System.Convert.ToInt32(readValue), 
                            (int)EmDirection.LeftToRight);
                        break;
                    // DirectionAngle is a plain Int32 with no conversion to EmAngle, unlike the
                    // text Angle tag.
                    case "DirectionAngle":
                        id = EmPropertyId.ObjectDirectionAngle;
                        data = System.Convert.ToInt32(readValue);
                        break;
                    // An unknown tag reaches the false exit with no message. This is the silent
                    // false that every chain finally returns.
                    default:
                        goto ERROREND;
                }
                return true;
            }
            catch (System.FormatException)
            {
                readCom.XmlCom.XmlTagError("Alvovia.CxCommon.XmlInvalidElement", tag);
                goto ERROREND;
            }
            catch (System.InvalidCastException)
            {
                readCom.XmlCom.XmlTagError("Alvovia.CxCommon.XmlInvalidElement", tag);
                goto ERROREND;
            }
            ERROREND:
            {
                return false;
            }

        }
        #endregion

        #region 帳票PDF属性情報の更新
        /// <summary>
        /// 帳票PDF属性情報の更新
        /// </summary>
        /// <param name="id">プロパティID</param>
        /// <param name="data">設定値</param>
        /// <param name="tag">読み込んだ属性</param>
        /// <param name="readValue">読み込んだデータ</param>
        public bool ReadPDF417PropChange(ref EmPropertyId id, ref object data, 
            System.String tag, System.String readValue)
        {
            // No PDF417 tag is recognised, so every tag for this type yields false.
            return false;

        }
        #endregion

        #region 帳票角丸ボックス属性の更新
        /// <summary>
        /// 角丸ボックス属性の更新
        /// </summary>
        /// <param name="id">プロパティID</param>
        /// <param name="data">設定値</param>
        /// <param name="tag">読み込んだ属性</param>
        /// <param name="readValue">読み込んだデータ</param>
        public bool ReadRoundBoxPropChange(ref EmPropertyId id, ref object data, 
            System.String tag, System.String readValue)
        {
            // RoundBox adds its two tags and hands everything else to the box chain.
            try
            {
                switch (tag)
                {
                    case "RoundSize":
                        id = EmPropertyId.RoundBoxRoundSize;
                        data = System.Convert.ToInt64(readValue);
                        break;
                    // RoundType is read as an Int64, not through ReadEnumValue, so any number is
                    // accepted.
                    case "RoundType":
                        id = EmPropertyId.RoundBoxRoundType;
                        data = System.Convert.ToInt64(readValue);
                        break;
                    default:
                        return ReadBoxPropChange(
                            ref id, ref data, tag, readValue);
                }
                return true;
            }
            catch (System.FormatException)
            {
                readCom.XmlCom.XmlTagError("Alvovia.CxCommon.XmlInvalidElement", tag);
                goto ERROREND;
            }
            catch (System.InvalidCastException)
            {
                readCom.XmlCom.XmlTagError("Alvovia.CxCommon.XmlInvalidElement", tag);
                goto ERROREND;
            }
            ERROREND:
            {
                return false;
            }

        }
        #endregion

        #region ポリゴン属性の更新

        /// <summary>
        /// ポリゴン属性の更新
        /// </summary>
        /// <param name="id">プロパティID</param>
        /// <param name="data">設定値</param>
        /// <param name="tag">読み込んだ属性</param>
        /// <param name="readValue">読み込んだデータ</param>
        public bool ReadPolygonPropChange(ref EmPropertyId id, ref object data,
            System.String tag, System.String readValue)
        {
            // Polygon point lists are built from a sequence of tags: Count, then Px, Py and Point
            // for each point, then PointList. The other tags go on to the border chain.
            try
            {
                switch (tag)
                {
                    // The polygon type is an integer code turned into EmPolyType. The Lines member
                    // is passed alongside it.
                    case "PolyType":
                        id = EmPropertyId.PolygonPolyType;
                        data = readCom.ReadEnumValue(typeof(EmPolyType),
                            System.Convert.ToInt32(readValue), (int)EmPolyType.Lines);
                        break;
                    // Px and Py write into the slot of the current point number. Point tags
                    // advance that number, so each point's coordinates must arrive before its
                    // closing Point tag.
                    case "Px":
                        // Coordinates past the declared Count are dropped without error. This
                        // guard also keeps SetPointLength from growing the array past pointCount.
                        if (pointNo < pointCount)
                        {
                            SetPointLength(pointNo);
                            // Only X is written here. The Y of the same slot keeps its earlier
                            // value, or 0 if that slot is new.
                            pointArray[pointNo].X = System.Convert.ToInt32(readValue);
                        }
                        // A coordinate produces no property of its own. It sets id to None and
                        // returns false so that nothing is applied for this tag.
                        id = EmPropertyId.None;
                        goto ERROREND;
                    case "Py":
                        if (pointNo < pointCount)
                        {
                            SetPointLength(pointNo);
                            pointArray[pointNo].Y = System.Convert.ToInt32(readValue);
                        }
                        id = EmPropertyId.None;
                        goto ERROREND;
                    // Count starts a new point list. It empties the buffer and resets the point
                    // number and the used high-water mark, so a later polygon never inherits
                    // earlier points.
                    case "Count":
                        {
                            // A value that is not a number is reported by the FormatException
                            // handler below, and the point state stays as it was.
                            int count = System.Convert.ToInt32(readValue);
                            // A negative count is reported as an invalid element, and the previous
                            // point state is kept.
                            if (count < 0)
                            {
                                readCom.XmlCom.XmlTagError("Alvovia.CxCommon.XmlInvalidElement", tag);
                                goto ERROREND;
                            }
                            pointCount = count;
                            // A zero-length array, not null, lets SetPointLength grow it step by
                            // step, and it also makes an empty PointList yield an empty array.
                            pointArray = new System.Drawing.Point[0];
                            pointNo = 0;
                            pointUsed = 0;
                        }
                        id = EmPropertyId.None;
                        goto ERROREND;
                    // Point only advances the index. A Point with no Px or Py still counts toward
                    // the final length, and its coordinates stay at (0,0).
                    case "Point":
                        // pointNo can pass pointCount when too many Point tags come in. Later Px
                        // and Py are then ignored, and PointList still caps the length at Count.
                        pointNo++;
                        id = EmPropertyId.None;
                        goto ERROREND;
                    // PointList is the only polygon tag that yields a property, and it hands over
                    // the collected array.
                    case "PointList":
                        id = EmPropertyId.PolygonPointList;
                        // With no Count read beforehand, pointArray is still null and null is
                        // passed on as the data.
                        if (pointArray != null)
                        {
                            // Final length is min(Count, max(points closed, highest slot written +
                            // 1)). Example: Count=3 with three Px/Py/Point groups gives pointNo=3
                            // and pointUsed=3, so the length is 3. Count=5 with only two groups
                            // gives length 2.
                            int length = Math.Min(pointCount, Math.Max(pointNo, pointUsed));
                            if (pointArray.Length != length)
                            {
                                // Array.Resize keeps the existing points and only trims or extends
                                // the tail. Extra slots are (0,0).
                                System.Array.Resize(ref pointArray, length);
                            }
                        }
                        // data receives the array itself. A later Count replaces the field with a
                        // new array, so an array already handed over is not changed by later tags.
                        data = pointArray;
                        break;
                    default:
                        return ReadBorderPropChange(
                            ref id, ref data, tag, readValue);
                }
                return true;
            }
            catch (System.FormatException)
            {
                readCom.XmlCom.XmlTagError("Alvovia.CxCommon.XmlInvalidElement", tag);
                goto ERROREND;
            }
            catch (System.InvalidCastException)
            {
                readCom.XmlCom.XmlTagError("Alvovia.CxCommon.XmlInvalidElement", tag);
                goto ERROREND;
            }
            ERROREND:
            {
                return false;
            }
        }
        #endregion

        /// <summary>
        /// Grows pointArray so that the given index fits. The array is never grown beyond
        /// pointCount. The method records the highest written slot in pointUsed.
        /// </summary>
        private void SetPointLength(int index)
        {
            // A Px or Py arriving before any Count finds the array still null. The preceding
            // pointNo < pointCount check stops that while pointCount is 0.
            if (pointArray == null)
            {
                // With a positive pointCount but no array, the growth below starts from length 0.
                pointArray = new System.Drawing.Point[0];
            }
            // Growth happens only when the index does not fit. Repeated Px and Py tags for the
            // same point do not resize.
            if (index >= pointArray.Length)
            {
                // Grows by doubling, and at least to index+1. The math is done in long so that
                // doubling a large length cannot overflow int before the cap.
                long length = Math.Max((long)index + 1, (long)pointArray.Length * 2);
                // Capped at pointCount. Example: Count=3 gives lengths 0→1→2→4, and the last step
                // is capped to 3. Callers check index < pointCount first, so the capped size still
                // holds the index.
                System.Array.Resize(ref pointArray, (int)Math.Min(length, (long)pointCount));
            }
            // pointUsed tracks one past the highest written slot, so trailing points without a
            // Point tag are still kept.
            if (index >= pointUsed)
            {
                // Example: with Count=4, writing only slots 0 and 2 leaves pointUsed at 3, so slot
                // 1 stays (0,0) but is part of the list.
                pointUsed = index + 1;
            }
        }

        #region QR属性情報の更新

        /// <summary>
        /// QR属性情報の更新
        /// </summary>
        /// <param name="id">プロパティID</param>
        /// <param name="data">設定値</param>
        /// <param name="tag">読み込んだ属性</param>
        /// <param name="readValue">読み込んだデータ</param>
        public bool ReadQrPropChange(ref EmPropertyId id, ref object data, 
            System.String tag, System.String readValue)
        {
            // QR-specific tags are read here. The rest go on to the shared bar reader and then the
            // object reader.
            try
            {
                switch (tag)
                {
                    // Divide and FixedCell are word booleans. A digit is reported as an invalid
                    // element.
                    case "Divide":
                        id = EmPropertyId.QrcodeDivide;
                        data = System.Convert.ToBoolean(readValue);
                        break;
                    // Model, Mask and EccLevel are integer codes turned into their enums, each
                    // with its own member passed alongside it.
                    case "Model":
                        id = EmPropertyId.QrcodeModel;
                        data = readCom.ReadEnumValue(typeof(EmQRModel),
                            System.Convert.ToInt32(readValue), (int)EmQRModel.Model2);
                        break;
                    case "Mask":
                        id = EmPropertyId.QrcodeMask;
                        data = readCom.ReadEnumValue(typeof(EmQRMask), 
                            System.Convert.ToInt32(readValue), (int)EmQRMask.Mask1);
                        break;
                    case "EccLevel":
                        id = EmPropertyId.QrcodeEccLevel;
                        data = readCom.ReadEnumValue(
                            typeof(EmEccLevel), 
                            System.Convert.ToInt32(readValue), 
                            (int)EmEccLevel.LevelL);
                        break;
                    // The QR version is a plain Int32 with no range check here.
                    case "QrVersion":
                        id = EmPropertyId.QrcodeVersion;
                        data = System.Convert.ToInt32(readValue);
                        break;
                    case "FixedCell":
                        id = EmPropertyId.QrcodeFixedCell;
                        data = System.Convert.ToBoolean(readValue);
                        break;
                    // ParentQR, ChildList and ChildName are passed on as raw text, naming linked
                    // QR objects.
                    case "ParentQR":
                        id = EmPropertyId.QrcodeParentQR;
                        data = readValue;
                        break;
                    // Cell width and height are Int64 values passed on unchanged.
                    case "CellWidth":
                        id = EmPropertyId.QrcodeCellWidth;
                        data = System.Convert.ToInt64(readValue);
                        break;
                    case "CellHeight":
                        id = EmPropertyId.QrcodeCellHeight;
                        data = System.Convert.ToInt64(readValue);
                        break;
                    case "DataDivide":
                        id = EmPropertyId.QrcodeDataDivide;
                        data = readCom.ReadEnumValue(typeof(EmDataDivide), 
                            System.Convert.ToInt32(readValue), (int)EmDataDivide.Auto);
                        break;
                    case "ChildList":
                        id = EmPropertyId.QrcodeChildList;
                        data = readValue;
                        break;
                    case "ChildName":
                        id = EmPropertyId.QrcodeChildName;
                        data = readValue;
                        break;
                    default:
                        return ReadBarPropChange(ref id, ref data,
                            tag, readValue);
                }
                return true;
            }
            catch (System.FormatException)
            {
                readCom.XmlCom.XmlTagError("Alvovia.CxCommon.XmlInvalidElement", tag);
                goto ERROREND;
            }
            catch (System.InvalidCastException)
            {
                readCom.XmlCom.XmlTagError("Alvovia.CxCommon.XmlInvalidElement", tag);
                goto ERROREND;
            }
            ERROREND:
            {
                return false;
            }
        }
        #endregion

        #region QRフィールド属性情報の更新
        /// <summary>
        /// QRフィールド属性情報の更新
        /// </summary>
        /// <param name="id">プロパティID</param>
        /// <param name="data">設定値</param>
        /// <param name="tag">読み込んだ属性</param>
        /// <param name="readValue">読み込んだデータ</param>
        public bool ReadQrFieldPropChange(ref EmPropertyId id, 
            ref object data, System.String tag, System.String readValue)
        {

//--->2015.06.17　URL対応
            switch (tag)
            {
                case "URL":
                    // A QR URL fills the bar input bytes, the same as for barcodes. A failed fetch
                    // returns false with no message.
                    if (!UpdateUrlByteData(ref id, ref data, readValue))
                    {
                        return false;
                    }
                    break;
                default:
//<---
                    if (!ReadFieldPropChange(ref id, ref data, tag, readValue))
                    {
                        // QR-specific tags come first. The shared bar tags come next, then the
                        // common object tags.
                        return ReadQrPropChange(ref id, ref data, tag, readValue);
                    }
//--->2015.06.17　URL対応
                    break;
            }
//<---
            return true;
        }
        #endregion

        /// <summary>
        /// テキスト属性情報の更新
        /// </summary>
        /// <param name="id">プロパティID</param>
        /// <param name="data">設定値</param>
        /// <param name="tag">読み込んだ属性</param>
        /// <param name="readValue">読み込んだデータ</param>
        private bool ReadTextPropChange(
            ref EmPropertyId id, ref object data, System.String tag, System.String readValue)
        {
            // Text layout, font and decoration tags for Label, DataField and List objects are read
            // here. Tags that are not text tags go on to the box chain.
            try
            {
                switch (tag)
                {
                    // Angle is handled here, so Label, DataField and List objects never reach the
                    // printer-level Angle case.
                    case "Angle":
                        id = EmPropertyId.TextAngle;
                        // The stored angle is divided by 100 in integer arithmetic before
                        // conversion. Example: 9000 gives 90, and 4550 gives 45.
                        data = (int)CxText.ConvNumberToEmAngle(System.Convert.ToInt64(readValue) / 100);
                        break;
                    // Horizontal and vertical alignment are integer codes turned into EmAlignment
                    // and EmVerAlign. The Left and Top members are passed alongside them.
                    case "Alignment":
                        id = EmPropertyId.TextAlignment;
                        data = readCom.ReadEnumValue(
                            typeof(EmAlignment), 
                            System.Convert.ToInt32(readValue), 
                            (int)EmAlignment.Left);
                        break;
                    // LinePitch is an Int64 line spacing with no scaling.
                    case "LinePitch":
                        id = EmPropertyId.TextLinePitch;
                        data = System.Convert.ToInt64(readValue);
                        break;
                    // The full-width and half-width ids share the same tags. FontZenkaku must be
                    // set before a font block is read, or the values land on the other font.
                    case "No":
                        if (fontZenkaku)
                        {
                            id = EmPropertyId.TextZenFontNo;
                        }
                        else
                        {
                            id = EmPropertyId.TextHanFontNo;
                        }
                        // The font number is converted after the id is chosen. A bad value is
                        // reported with id already set to the Zen or Han font id.
                        data = System.Convert.ToInt64(readValue);
                        break;
                    case "FontWidth":
                        if (fontZenkaku)
                        {
                            id = EmPropertyId.TextZenFontHorz;
                        }
                        else
                        {
                            id = EmPropertyId.TextHanFontHorz;
                        }
                        data = System.Convert.ToInt64(readValue);
                        break;
                    case "FontHeight":
                        if (fontZenkaku)
                        {
                            id = EmPropertyId.TextZenFontVert;
                        }
                        else
                        {
                            id = EmPropertyId.TextHanFontVert;
                        }
                        data = System.Convert.ToInt64(readValue);
                        break;
                    case "CharacterPitch":
                        if (fontZenkaku)
                        {
                            id = EmPropertyId.TextZenFontPitch;
                        }
                        else
                        {
                            id = EmPropertyId.TextHanFontPitch;
                        }
                        data = System.Convert.ToInt64(readValue);
                        break;
                    // The character ratio is an integer code turned into EmCharacterRatio. The
                    // 2-to-1 member is passed alongside it.
                    case "CharacterRatio":
                        id = EmPropertyId.TextCharacterRatio;
                        data = readCom.ReadEnumValue(
                            typeof(EmCharacterRatio), 
                            System.Convert.ToInt32(readValue), 
                            (int)EmCharacterRatio.CharacterRatio2to1);
                        break;
                    // Bold, Italic and the other flags in this reader are word booleans. "1"
                    // raises FormatException.
                    case "Bold":
                        id = EmPropertyId.TextBold;
                        data = System.Convert.ToBoolean(readValue);
                        break;
                    case "Italic":
                        id = EmPropertyId.TextItalic;
                        data = System.Convert.ToBoolean(readValue);
                        break;
                    case "TextColor":
                        id = EmPropertyId.TextColor;
                        data = readCom.ConvStringToColor(readValue);
                        break;
                    // Underline and strike-through both use EmDecorateLine. Their colours are
                    // separate tags read through ConvStringToColor.
                    case "UnderLine":
                        id = EmPropertyId.TextUnderLine;
                        data = readCom.ReadEnumValue(
                            typeof(EmDecorateLine), 
                            System.Convert.ToInt32(readValue), 
                            (int)EmDecorateLine.None);
                        break;
                    case "UnderLineColor":
                        id = EmPropertyId.TextUnderLineColor;
                        data = readCom.ConvStringToColor(readValue);
                        break;
                    case "DeleteLine":
                        id = EmPropertyId.TextDeleteLine;
                        data = readCom.ReadEnumValue(
                            typeof(EmDecorateLine), 
                            System.Convert.ToInt32(readValue), 
                            (int)EmDecorateLine.None);
                        break;
                    case "DeleteLineColor":
                        id = EmPropertyId.TextDeleteLineColor;
                        data = readCom.ConvStringToColor(readValue);
                        break;
                    // For objects these margins are text offsets. The same tag names in
                    // ReadPagePropChange set the page margins instead.
                    case "MarginLeft":
                        id = EmPropertyId.TextOffsetLeft;
                        data = System.Convert.ToInt64(readValue);
                        break;
                    case "MarginTop":
                        id = EmPropertyId.TextOffsetTop;
                        data = System.Convert.ToInt64(readValue);
                        break;
                    case "MarginRight":
                        id = EmPropertyId.TextOffsetRight;
                        data = System.Convert.ToInt64(readValue);
                        break;
                    case "MarginBottom":
                        id = EmPropertyId.TextOffsetBottom;
                        data = System.Convert.ToInt64(readValue);
                        break;
                    case "Text":
                        // Text content is gathered the same way. Pieces are appended to dataTmp
                        // and false is returned. UpdateTextData applies the joined text and resets
                        // the buffer.
                        dataTmp += readValue;
                        goto ERROREND;
                    case "DefaultPitch":
                        id = EmPropertyId.TextDefaultPitch;
                        data = System.Convert.ToBoolean(readValue);
                        break;
                    // Reverse and Invert are aliases that both set TextReverse.
                    case "Reverse":
                    case "Invert":
                        id = EmPropertyId.TextReverse;
                        data = System.Convert.ToBoolean(readValue);
                        break;
                    // The decoration is an integer code turned into EmTextEffects. Its colours
                    // come from ShadowColor and OutlineFillColor.
                    case "CharacterDecoration":
                        id = EmPropertyId.TextEffects;
                        data = readCom.ReadEnumValue(
                            typeof(EmTextEffects), 
                            System.Convert.ToInt32(readValue), 
                            (int)EmTextEffects.None);
                        break;
                    case "AlignVertical":
                        id = EmPropertyId.TextVerticalAlignment;
                        data = readCom.ReadEnumValue(
                            typeof(EmVerAlign), 
                            System.Convert.ToInt32(readValue), 
                            (int)EmVerAlign.Top);
                        break;
                    case "ShrinkToFit":
                        id = EmPropertyId.TextShrinkToFit;
                        data = System.Convert.ToBoolean(readValue);
                        break;
                    // AutoLineFeed, Wordwrap and Kinsoku set label ids, although every object that
                    // uses the text reader can send them.
                    case "AutoLineFeed":
                        id = EmPropertyId.LabelAutoLineFeed;
                        data = System.Convert.ToBoolean(readValue);
                        break;
                    case "ShadowColor":
                        id = EmPropertyId.TextShadowColor;
                        data = readCom.ConvStringToColor(readValue);
                        break;
                    case "OutlineFillColor":
                        id = EmPropertyId.TextOutLineFillColor;
                        data = readCom.ConvStringToColor(readValue);
                        break;
                    case "Wordwrap":
                        id = EmPropertyId.LabelWordwrap;
                        data = System.Convert.ToBoolean(readValue);
                        break;
                    case "Kinsoku":
                        id = EmPropertyId.LabelKinsoku;
                        data = System.Convert.ToBoolean(readValue);
                        break;
                    // Tags that are not text tags enter the box chain, so text objects also accept
                    // border, graphic and object tags.
                    default:
                        return ReadBoxPropChange(
                            ref id, ref data, tag, readValue);
                }
                return true;
            }
            catch (System.FormatException)
            {
                readCom.XmlCom.XmlTagError("Alvovia.CxCommon.XmlInvalidElement", tag);
                goto ERROREND;
            }
            catch (System.InvalidCastException)
            {
                readCom.XmlCom.XmlTagError("Alvovia.CxCommon.XmlInvalidElement", tag);
                goto ERROREND;
            }
            ERROREND:
            {
                return false;
            }
        }

        /// <summary>
        /// グループオブジェクト情報属性情報の更新
        /// </summary>
        /// <param name="id">プロパティID</param>
        /// <param name="data">設定値</param>
        /// <param name="tag">読み込んだ属性</param>
        /// <param name="readValue">読み込んだデータ</param>
        public bool ReadGroupPropChange(ref EmPropertyId id, 
            ref object data, System.String tag, System.String readValue)
        {
            try
            {
                // A group has no tags of its own. It accepts the box, border, graphic and object
                // tags only.
                return ReadBoxPropChange(ref id, ref data, tag, readValue);
            }
            catch (System.FormatException)
            {
                readCom.XmlCom.XmlTagError("Alvovia.CxCommon.XmlInvalidElement", tag);
                goto ERROREND;
            }
            catch (System.InvalidCastException)
            {
                readCom.XmlCom.XmlTagError("Alvovia.CxCommon.XmlInvalidElement", tag);
                goto ERROREND;
            }
            ERROREND:
            {
                return false;
            }
        }

        /// <summary>
        /// Records a pending reorder request under its sequence number. A key already in the list
        /// is kept and the later request is ignored, so the first one read wins.
        /// </summary>
        public void AddMoveList(int cnt, string name, string tag, bool layerFlg)
        {
            // Stored as "name,tag". UpdateMoveList splits at the last comma, so a name that itself
            // contains commas survives. Example: "Lay,1" with MoveTop is stored as
            // "Lay,1,MoveTop".
            string data = name + "," + tag;
            // layerFlg picks the list. Layer and object requests have separate key spaces, so the
            // same sequence number can be used in both.
            if (layerFlg)
            {
                // IndexOfKey returns -1 when the key is missing. Only then is the request added,
                // which keeps SortedList.Add from throwing on a duplicate key.
                if (moveLayerList.IndexOfKey(cnt) == -1)
                {
                    moveLayerList.Add(cnt, data);
                }
            }
            else
            {
                if (moveObjList.IndexOfKey(cnt) == -1)
                {
                    moveObjList.Add(cnt, data);
                }
            }
        }

        /// <summary>
        /// Applies the recorded reorders only on the first call. Layers are done before objects.
        /// The return value is true exactly when isFirst is false.
        /// </summary>
        public bool MoveUpdate(CxFedObject cxFedObj ,bool isFirst)
        {
            // On a call with isFirst false nothing is applied and the lists keep their entries.
            if (isFirst)
            {
                if (moveLayerList.Count > 0)
                {
                    // Layers are reordered first, so objects are then moved within the final layer
                    // order.
                    UpdateMoveList(cxFedObj, true);
                }
                if (moveObjList.Count > 0)
                {
                    UpdateMoveList(cxFedObj, false);
                }
            }
            return !isFirst;
        }

        /// <summary>
        /// Walks the requests in ascending sequence order. The SortedList sorts by the int key, so
        /// the order does not depend on the order of addition.
        /// </summary>
        public void UpdateMoveList(CxFedObject fedObj, bool layerFlg)
        {
            // These locals persist across loop passes. cxLayer and cxObj in particular act as a
            // cache of the last target that was looked up.
            int no =0;
            int spaceNo=0;
            string key;
            string data;
            string objMove="";
            CxLayer cxLayer = null;
            CxObject cxObj = null;
            EmPropertyId id = EmPropertyId.None;
            System.Collections.SortedList tmpList;
            // tmpList is the same SortedList as the field, not a copy, so the Clear at the end
            // empties the field's list.
            if(layerFlg)
            {
                tmpList = moveLayerList;
            }
            else
            {
                tmpList = moveObjList;
            }
            // The loop runs by position. The list is not changed inside the loop, so the positions
            // stay valid.
            for (int cnt = 0; cnt < tmpList.Count; cnt++)
            {
                // GetKey gives the sequence number stored at this sorted position. The indexer
                // below looks the entry up by that key, not by position.
                no =(int)tmpList.GetKey(cnt);
                // The key is a boxed int, so the indexer finds the entry by key. That gives the
                // same entry as position cnt.
                data = (String)tmpList[no];
                // LastIndexOf keeps any commas inside the name. Example: "Lay,1,MoveBottom" gives
                // key "Lay,1" and move "MoveBottom".
                spaceNo = data.LastIndexOf(",");
                // AddMoveList always puts a comma in, so spaceNo is at least the length of the
                // name for entries it created.
                key = data.Substring(0, spaceNo);
                spaceNo++;
                // The part after the last comma is the move tag. Example: "Lay,MoveTop" gives key
                // "Lay" and move "MoveTop".
                objMove = data.Substring(spaceNo, data.Length - spaceNo);

                switch (objMove)
                {
                    case "MoveTop":
                        if (layerFlg)
                        {
                            id = EmPropertyId.LayerPositionTop;
                        }
                        else
                        {
                            id = EmPropertyId.ObjectPositionTop;
                        }
                        break;
                    case "MoveBottom":
                        if (layerFlg)
                        {
                            id = EmPropertyId.LayerPositionBottom;
                        }
                        else
                        {
                            id = EmPropertyId.ObjectPositionBottom;
                        }
                        break;
                    // Any move tag other than MoveTop or MoveBottom is skipped, and the cached
                    // target is left as it was.
                    default:
                        continue;
                }

                if (layerFlg)
                {
                    // The layer lookup is reused while consecutive requests name the same layer.
                    // GetUpdateClass is only called when the name changes.
                    if (cxLayer == null || !key.Equals(cxLayer.Name))
                    {
                        // GetUpdateClass fills cxLayer and cxObj through ref for the named key.
                        // The next line calls ChangeProperty on the result without a null check.
                        readCom.GetUpdateClass(fedObj, ref cxLayer, ref cxObj, key, true, false);
                    }
                    // The value passed is the position in the sorted list (cnt), not the stored
                    // sequence number.
                    cxLayer.ChangeProperty(id, cnt);
                }
                else
                {
                    if (cxObj == null || !key.Equals(cxObj.Name))
                    {
                        // For objects the cached cxObj is compared by name, so requests for the
                        // same object in a row reuse one lookup.
                        readCom.GetUpdateClass(fedObj, ref cxLayer, ref cxObj, key, false, true);
                    }
                    cxObj.ChangeProperty(id, cnt);
                }

            }
            // The list is emptied after applying, so a second pass does nothing.
            tmpList.Clear();
        }

        #region 以下用途不明保留
        /// <summary>
        /// イメージファイル情報の更新
        /// </summary>
        /// <param name="img">CxImageクラス</param>
        public void UpdateImageFile(CxImage img)
        {
            // The buffer's Image pieces are written out in one go. This must run after all pieces
            // of an image have been read.
            String fileName = "";
            // SetBinaryFile's return value becomes ImageDataSize, and the same call fills fileName
            // through ref. ImageFileName can only be set after it.
            img.ChangeProperty(EmPropertyId.ImageDataSize, readCom.SetBinaryFile(ref fileName, dataTmp,workFile));
            img.ChangeProperty(EmPropertyId.ImageFileName, fileName);
            // Clearing the buffer keeps this image's data out of the next Text or image read.
            dataTmp = "";
        }

        /// <summary>
        /// テキスト情報の更新
        /// </summary>
        /// <param name="text">CxTextクラス</param>
        public void UpdateTextData(CxText text)
        {
            // All Text pieces gathered so far are applied as one property change. An empty buffer
            // sets empty text.
            text.ChangeProperty(EmPropertyId.TextText, dataTmp);
            // The buffer is reset so that the next object's Text pieces start fresh.
            dataTmp = "";
        }
        #endregion

        #region URL関連

        /// <summary>
        /// URLで取得したテキスト情報の更新
        /// </summary>
        /// <param name="id">プロパティID</param>
        /// <param name="data">設定値</param>
        /// <param name="readValue">パス情報を含むURL</param>
        /// <returns>true:正常 false:異常</returns>
        private bool UpdateUrlTextData(ref EmPropertyId id, 
            ref object data, System.String readValue)
        {
            // ret stays true only when the fetch result is 0.
            bool ret = true;
            // This local dataTmp hides the field of the same name. The Text and Image accumulation
            // buffer is therefore not touched by a URL read.
            string dataTmp = "";

            // Only a result of 0 sets TextText. Otherwise id and data stay as the caller passed
            // them.
            if (getFile.GetUrlText(workFile, readValue, out dataTmp) == 0)
            {
                id = EmPropertyId.TextText;
                data = dataTmp;
            }
            else
            {
                ret = false;
            }
            return ret;
        }

        /// <summary>
        /// URLで取得したバーフィールドとQRフィールドの情報更新
        /// CxBarクラスのInputDataに格納
        /// </summary>
        /// <param name="id">プロパティID</param>
        /// <param name="data">設定値</param>
        /// <param name="readValue">パス情報を含むURL</param>
        /// <returns>true:正常 false:異常</returns>
        private bool UpdateUrlByteData(ref EmPropertyId id,
            ref object data, System.String readValue)
        {
            // ret becomes false for any non-zero fetch result.
            bool ret = true;
            // Starts empty so that a non-null array is passed by ref. On failure the id and data
            // passed in are left as they were.
            byte[] dataTmp = new byte[0];

            // A result of 0 from GetUrlByte means success. The raw bytes go to BarInputData for
            // both barcode and QR fields.
            if (getFile.GetUrlByte(workFile, readValue, out dataTmp) == 0)
            {
                id = EmPropertyId.BarInputData;
                data = dataTmp;
            }
            else
            {
                ret = false;
            }
            return ret;
        }

        /// <summary>
        /// リストフィールドに読み込んだデータをセットする
        /// CxDataFieldクラスのroomTextData(テキストデータ)に格納
        /// </summary>
        private void UpdateUrlList(CxList list, System.String readValue)
        {
            // readData is filled through out by GetUrlText and then split as CSV.
            string readData = "";
            string[] dataArray;

            // A failed fetch (non-zero result) changes nothing, and no error is reported from this
            // method.
            if (getFile.GetUrlText(workFile, readValue, out readData) == 0)
            {
                // SplitCSVString splits the fetched text into cell values, which are then handed
                // out one per cell in order.
                dataArray = getFile.SplitCSVString(readData);

                // dataNo walks through the CSV values across both loops, row by row.
                int dataNo = 0;
                // Rows or Columns of 0 leave every cell untouched. Values beyond Rows*Columns are
                // ignored.
                for (short rowNo = 0; rowNo < list.Rows; rowNo++)
                {
                    // The data-exhaustion check is done in both loops, so filling stops as soon as
                    // the CSV runs out.
                    if (dataNo >= dataArray.Length)
                    {
                        break;
                    }
                    for (short colNo = 0; colNo < list.Columns; colNo++)
                    {
                        if (dataNo >= dataArray.Length)
                        {
                            break;
                        }
                        // Cells fill row by row, with the column index first in GetCellData.
                        // Example: with 2 rows, 3 columns and values a to e, row 0 gets a, b and
                        // c, row 1 gets d and e, and the last cell keeps its text.
                        CxDataField dataField = list.GetCellData(colNo, rowNo);
                        dataField.ChangeProperty(EmPropertyId.TextText,
                            dataArray[dataNo]);
                        // dataNo moves on only after a cell has been written, so skipped cells use
                        // up no values.
                        dataNo++;
                    }
                }
            }
        }
        #endregion

        /// <summary>
        /// Disposeメソッド
        /// </summary>
        public void Dispose()
        {
            // Only the ReadCommon reference is let go. Buffered text and image pieces and pending
            // reorders are left in place and never applied.
            readCom = null;
        }
        
    }
}
