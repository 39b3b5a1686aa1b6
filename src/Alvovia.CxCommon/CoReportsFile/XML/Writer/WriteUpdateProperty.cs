/*
 * Turns one recorded property change into XML elements on a caller-supplied XmlTextWriter. A
 * change is a ChangeData holding an ID and a boxed value, and the ID picks the element name.
 * Printer, form, page and layer changes have public writers. Object changes enter through
 * OrderWriteUpdateObj, which picks a per-type writer; each writer handles its own IDs and hands
 * the rest down a fallback chain such as text, box, border, graphic and object. Field variants try
 * FieldNo and URL first. Barcode adjust values are buffered in instance fields and written only by
 * WriteBarcodeBarSize, and WriteObjFontPropChange keeps a Font element open across calls through
 * ref flags the caller owns.
 */
using System;
using System.Collections;
using System.Drawing;
using System.IO;
using System.Xml;
using Alvovia.CxCommon.Change;
using Alvovia.CxCommon.Fed.Object;

namespace Alvovia.CxCommon.CoReportsFile.XML.Writer
{
    /// <summary>
	///
	///    Updateイベントのプロパティ値をﾌｧｲﾙへ書込むｸﾗｽです
	///
	/// </summary>
	internal class WriteUpdateProperty
    {
        #region バーコードのバー幅調整を格納する構造体

        /// <summary>
        /// One pending bar-width adjustment: the adjustment slot index (0 to 7) and its value as
        /// text.
        /// </summary>
        struct barSizeData
        {
            /// <summary>
            /// Set to the adjust data number minus one, so AdjustData1 gives 0 and AdjustData8
            /// gives 7. WriteBarcodeBarSize compares it with its outer loop counter and writes it
            /// as the Index attribute.
            /// </summary>
            public int index;
            /// <summary>
            /// Holds the change value's ToString text, written unchanged as the content of the
            /// BarSize element.
            /// </summary>
            public string data;
        }

        #endregion バーコードのバー幅調整を格納する構造体

        #region 変数宣言

        /// <summary>
        /// Supplies ConvColorToString for every Color-valued property and XmlCom.XmlError for
        /// reported failures. It is set only in the constructor and used by all the writers in this
        /// class.
        /// </summary>
        private WriteCommon writeCom;
        /// <summary>
        /// Filled by WriteBarcodePropChange and emptied by WriteBarcodeBarSize. It is shared by
        /// every barcode written through this instance.
        /// </summary>
        private barSizeData[] setData;
        /// <summary>
        /// The number of setData slots used since the last WriteBarcodeBarSize call.
        /// </summary>
        private int barSizeCount = 0;

        #endregion 変数宣言

        #region 初期処理実行メソッド

        /// <summary>
        ///
        ///    初期処理を実行します
        ///
        /// </summary>
        /// <param name="common">読込ｸﾗｽの共通ｸﾗｽ</param>
        public WriteUpdateProperty(ref WriteCommon common)
        {
            // Only the object is stored. The constructor never assigns to the ref parameter, so
            // the caller's variable is left as it was.
            writeCom = common;
        }

        #endregion メソッド説明

        #region プリンタのプロパティ変更イベントのプロパティ値XML書込メソッド

        /// <summary>
        ///
        ///    プリンタのプロパティ変更イベントのプロパティ値をﾌｧｲﾙへ書込みます
        ///
        /// </summary>
        /// <param name="writer">書込ﾌｧｲﾙｵﾌﾞｼﾞｪｸﾄ</param>
        /// <param name="change">変更ﾌﾟﾛﾊﾟﾃｨ情報</param>
        public long WritePrinterPropChange(ref XmlTextWriter writer, ChangeData change)
        {
            // rc is never reassigned, so this method returns 0 for every ID, including IDs that
            // write nothing.
            long rc = 0;
            Object data;

            // Data is used without a null check, so a null value for any ID that reaches a
            // ToString call raises NullReferenceException instead of writing an element.
            data = change.Data;




            // Each handled ID writes exactly one element whose text is the value's ToString. For
            // example, PrinterCopies with a boxed int 2 writes <Copies>2</Copies>. IDs not listed
            // leave the switch with no output.
            switch (change.ChangeId)
            {
                case EmPropertyId.PrinterOrientation:
                    writer.WriteElementString("Orientation", data.ToString());
                    break;
                case EmPropertyId.PrinterPaperSize:
                    writer.WriteElementString("PaperSize", data.ToString());
                    break;
                case EmPropertyId.PrinterPaperLength:
                    writer.WriteElementString("PaperLength", data.ToString());
                    break;
                case EmPropertyId.PrinterPaperWidth:
                    writer.WriteElementString("PaperWidth", data.ToString());
                    break;
                case EmPropertyId.PrinterPrintScale:
                    writer.WriteElementString("PrintScale", data.ToString());
                    break;
                case EmPropertyId.PrinterCopies:
                    writer.WriteElementString("Copies", data.ToString());
                    break;
                case EmPropertyId.PrinterPrintQuality:
                    writer.WriteElementString("PrintQuality", data.ToString());
                    break;
                case EmPropertyId.PrinterColorMode:
                    // PrinterColorMode is written under the shorter element name Color. ColorMode
                    // is the name the form writer gives FormColorMode.
                    writer.WriteElementString("Color", data.ToString());
                    break;
                case EmPropertyId.PrinterDuplex:
                    writer.WriteElementString("Duplex", data.ToString());
                    break;
                case EmPropertyId.PrinterYResolution:
                    writer.WriteElementString("YResolution", data.ToString());
                    break;
                case EmPropertyId.PrinterCollate:
                    writer.WriteElementString("Collate", data.ToString());
                    break;
                case EmPropertyId.PrinterPaperName:
                    writer.WriteElementString("PaperName", data.ToString());
                    break;
                case EmPropertyId.PrinterDefaultSource:
                    writer.WriteElementString("DefaultSource", data.ToString());
                    break;
                case EmPropertyId.TextAngle:
                    writer.WriteElementString("Angle", data.ToString());
                    break;
                // Bin name changes are accepted but not written to the file.
                case EmPropertyId.PrinterBinName:
                    break;
            }

            return rc;
        }

        #endregion プリンタのプロパティ変更イベントのプロパティ値XML書込メソッド

        #region フォームのプロパティ変更イベントのプロパティ値XML書込メソッド

        /// <summary>
        ///
        ///    フォームのプロパティ変更イベントのプロパティ値をﾌｧｲﾙへ書込みます
        ///
        /// </summary>
        /// <param name="writer">書込ﾌｧｲﾙｵﾌﾞｼﾞｪｸﾄ</param>
        /// <param name="change">変更ﾌﾟﾛﾊﾟﾃｨ情報</param>
        public long WriteFormPropChange(ref XmlTextWriter writer, ChangeData change)
        {
            // As in the printer writer, rc stays 0 whatever ID arrives, and unlisted IDs write
            // nothing.
            long rc = 0;
            object data;

            data = change.Data;


            switch (change.ChangeId)
            {
                // BaseName maps to Name here and also in the layer and object writers. The element
                // itself carries no marker of which kind of item was renamed.
                case EmPropertyId.BaseName:
                    writer.WriteElementString("Name", data.ToString());
                    break;
                case EmPropertyId.FormCreater:
                    writer.WriteElementString("Author", data.ToString());
                    break;
                case EmPropertyId.FormContents:
                    writer.WriteElementString("Contents", data.ToString());
                    break;
                case EmPropertyId.FormUpdateRevision:
                    writer.WriteElementString("UpdateRevision", data.ToString());
                    break;
                case EmPropertyId.FormEditorVersion:
                    // FormEditorVersion is written as FormVersion, and FormCreater above as
                    // Author. Element names do not follow the ID names, so the ID cannot be used
                    // to predict the element.
                    writer.WriteElementString("FormVersion", data.ToString());
                    break;
                case EmPropertyId.FormKinsoku:
                    writer.WriteElementString("Kinsoku", data.ToString());
                    break;
                case EmPropertyId.FormColorMode:
                    writer.WriteElementString("ColorMode", data.ToString());
                    break;
                case EmPropertyId.FormUnit:
                    writer.WriteElementString("PaperUnit", data.ToString());
                    // A single unit change sets both the paper unit and the object unit to the
                    // same value.
                    writer.WriteElementString("ObjectUnit", data.ToString());
                    break;

            }

            return rc;
        }

        #endregion フォームのプロパティ変更イベントのプロパティ値XML書込メソッド

        #region ページのプロパティ変更イベントのプロパティ値XML書込メソッド

        /// <summary>
        ///
        ///    ページのプロパティ変更イベントのプロパティ値をﾌｧｲﾙへ書込みます
        ///
        /// </summary>
        /// <param name="writer">書込ﾌｧｲﾙｵﾌﾞｼﾞｪｸﾄ</param>
        /// <param name="change">変更ﾌﾟﾛﾊﾟﾃｨ情報</param>
        public long WritePagePropChange(ref XmlTextWriter writer, ChangeData change)
        {
            long rc = 0;
            object data;

            data = change.Data;


            switch (change.ChangeId)
            {
                // PagePaperNo is written as FormNo, and the paper width and length below as
                // FormSizeX and FormSizeY.
                case EmPropertyId.PagePaperNo:
                    writer.WriteElementString("FormNo", data.ToString());
                    break;
                case EmPropertyId.PageOrientation:
                    // Casting to int writes the numeric value of the orientation. Calling ToString
                    // on a boxed enum would write the member name instead.
                    writer.WriteElementString("Orientation", ((int)data).ToString());
                    break;
                case EmPropertyId.PagePaperWidth:
                    writer.WriteElementString("FormSizeX", data.ToString());
                    break;
                case EmPropertyId.PagePaperLength:
                    writer.WriteElementString("FormSizeY", data.ToString());
                    break;
                case EmPropertyId.PageLeftMargin:
                    // The page margins use the same MarginLeft to MarginBottom names that
                    // WriteTextPropChange gives the text offsets.
                    writer.WriteElementString("MarginLeft", data.ToString());
                    break;
                case EmPropertyId.PageTopMargin:
                    writer.WriteElementString("MarginTop", data.ToString());
                    break;
                case EmPropertyId.PageRightMargin:
                    writer.WriteElementString("MarginRight", data.ToString());
                    break;
                case EmPropertyId.PageBottomMargin:
                    writer.WriteElementString("MarginBottom", data.ToString());
                    break;
                case EmPropertyId.PageOffsetX:
                    writer.WriteElementString("OffsetX", data.ToString());
                    break;
                case EmPropertyId.PageOffsetY:
                    writer.WriteElementString("OffsetY", data.ToString());
                    break;
            }


            return rc;
        }

        #endregion ページのプロパティ変更イベントのプロパティ値XML書込メソッド

        #region ﾚｲﾔのﾌﾟﾛﾊﾟﾃｨ変更ｲﾍﾞﾝﾄのﾌﾟﾛﾊﾟﾃｨ値XML書込ﾒｿｯﾄﾞ

        /// <summary>
        ///
        ///    ﾚｲﾔのﾌﾟﾛﾊﾟﾃｨ変更ｲﾍﾞﾝﾄのﾌﾟﾛﾊﾟﾃｨ値をﾌｧｲﾙへ書込みます
        ///
        /// </summary>
        /// <param name="writer">書込ﾌｧｲﾙｵﾌﾞｼﾞｪｸﾄ</param>
        /// <param name="change">変更ﾌﾟﾛﾊﾟﾃｨ情報</param>
        public long WriteLayerPropChange(ref XmlTextWriter writer, ChangeData change)
        {
            // Returns 0 for every ID. The two colour IDs are the only ones in this writer not
            // written with ToString.
            long rc = 0;
            object data;

            data = change.Data;



            switch (change.ChangeId)
            {
                // BaseIndex is written as No, the same element name the text writer uses for font
                // numbers.
                case EmPropertyId.BaseIndex:
                    writer.WriteElementString("No", data.ToString());
                    break;
                case EmPropertyId.BaseName:
                    writer.WriteElementString("Name", data.ToString());
                    break;
                case EmPropertyId.LayerVisibleAtDesing:
                    // The ID names are spelled with Desing, but the elements are written as
                    // VisibleAtDesign and TransparentAtDesign.
                    writer.WriteElementString("VisibleAtDesign", data.ToString());
                    break;
                case EmPropertyId.LayerVisibleAtPrint:
                    writer.WriteElementString("VisibleAtPrint", data.ToString());
                    break;
                case EmPropertyId.LayerTransparentAtDesing:
                    writer.WriteElementString("TransparentAtDesign", data.ToString());
                    break;
                case EmPropertyId.LayerTransparentAtPrint:
                    writer.WriteElementString("TransparentAtPrint", data.ToString());
                    break;
                // Grid spacing is written as GridCPI and GridLPI, and the print resolution below
                // as PrintDpiX and PrintDpiY, each as the ToString of the value.
                case EmPropertyId.LayerGridCpi:
                    writer.WriteElementString("GridCPI", data.ToString());
                    break;
                case EmPropertyId.LayerGridLpi:
                    writer.WriteElementString("GridLPI", data.ToString());
                    break;
                case EmPropertyId.LayerPrintDpiX:
                    writer.WriteElementString("PrintDpiX", data.ToString());
                    break;
                case EmPropertyId.LayerPrintDpiY:
                    writer.WriteElementString("PrintDpiY", data.ToString());
                    break;
                case EmPropertyId.LayerLayerMode:
                    writer.WriteElementString("LayerMode", data.ToString());
                    break;
                case EmPropertyId.LayerBackColor:
                    // The value must be a boxed Color before writeCom converts it to text. A
                    // different boxed type throws InvalidCastException, and null throws
                    // NullReferenceException.
                    writer.WriteElementString("BackColor", writeCom.ConvColorToString((Color)data));
                    break;
                case EmPropertyId.LayerGridColor:
                    writer.WriteElementString("GridColor", writeCom.ConvColorToString((Color)data));
                    break;
                case EmPropertyId.LayerGridMode:
                    // LayerGridMode is written under the element name GridType. LayerGridAttach
                    // below keeps its own name.
                    writer.WriteElementString("GridType", data.ToString());
                    break;
                case EmPropertyId.LayerGridAttach:
                    writer.WriteElementString("GridAttach", data.ToString());
                    break;
                case EmPropertyId.LayerOffsetX:
                    writer.WriteElementString("OffsetX", data.ToString());
                    break;
                case EmPropertyId.LayerOffsetY:
                    writer.WriteElementString("OffsetY", data.ToString());
                    break;
                case EmPropertyId.LayerPositionTop:
                    // Layer position changes use MoveTop and MoveBottom, the same names
                    // WriteObjectPropChange gives ObjectPositionTop and ObjectPositionBottom.
                    writer.WriteElementString("MoveTop", data.ToString());
                    break;
                case EmPropertyId.LayerPositionBottom:
                    writer.WriteElementString("MoveBottom", data.ToString());
                    break;
                // Guide changes are accepted for layers but produce no element.
                case EmPropertyId.LayerGuide:
                    break;
                case EmPropertyId.LayerGuideCount:
                    break;
            }


            return rc;
        }

        #endregion ﾚｲﾔのﾌﾟﾛﾊﾟﾃｨ変更ｲﾍﾞﾝﾄのﾌﾟﾛﾊﾟﾃｨ値XML書込ﾒｿｯﾄﾞ

        #region Updateイベントのプロパティ値XML書込みメソッド

        /// <summary>
        ///
        ///    オブジェクトタイプに対応したプロパティ XML書込み処理を委譲／呼出します
        ///
        /// </summary>
        /// <param name="writer">書込みファイルオブジェクト</param>
        /// <param name="obj">オブジェクト情報クラス</param>
        /// <param name="change">変更プロパティ情報</param>
        public long OrderWriteUpdateObj(ref XmlTextWriter writer, CxObject obj, ChangeData change)
        {
            long rc = 0;

            // Object types not listed here write nothing and still return 0. Return codes from the
            // writers are discarded, so a 4 from an image is not passed on.
            switch (obj.ObjectType)
            {
                // Lines share the polygon writer.
                case EmObjectType.Line:
                    this.WritePolygonPropChange(ref writer, change);
                    break;

                case EmObjectType.RoundBox:
                    this.WriteRoundBoxPropChange(ref writer, change);
                    break;

                case EmObjectType.Circle:
                    this.WriteCirclePropChange(ref writer, change);
                    break;

                case EmObjectType.Arc:
                    this.WriteArcPropChange(ref writer, change);
                    break;

                case EmObjectType.Poly:
                    this.WritePolygonPropChange(ref writer, change);
                    break;

                // A Label goes straight to the text writer, while Data adds its own formatting IDs
                // before falling back to the same text writer.
                case EmObjectType.Label:
                    this.WriteLabelPropChange(ref writer, change);
                    break;

                case EmObjectType.LabelField:
                    this.WriteLabelFieldPropChange(ref writer, change);
                    break;

                case EmObjectType.Data:
                    this.WriteDataPropChange(ref writer, change);
                    break;

                case EmObjectType.DataField:
                    this.WriteDataFieldPropChange(ref writer, change);
                    break;


                case EmObjectType.List:
                    this.WriteListPropChange(ref writer, change);
                    break;

                case EmObjectType.Image:
                    this.WriteImagePropChange(ref writer, change);
                    break;

                case EmObjectType.ImageField:
                    this.WriteImageFieldPropChange(ref writer, change);
                    break;

                case EmObjectType.Barcode:
                    // Only the two barcode writers receive obj, because WriteBarcodePropChange
                    // reads AdjustCount from it to size the adjust buffer.
                    this.WriteBarcodePropChange(ref writer, change, obj);
                    break;

                case EmObjectType.BarcodeField:
                    // BarcodeField passes the same object on, and WriteBarcodePropChange casts it
                    // to CxBarcode. An object of this type that is not a CxBarcode therefore
                    // throws InvalidCastException once the change reaches that writer.
                    this.WriteBarcodeFieldPropChange(ref writer, change, obj);
                    break;

                case EmObjectType.PDF417:
                    this.WritePDF417PropChange(ref writer, change);
                    break;

                // QR and QRField go to the QR writer, which falls back to the bar writer and not
                // to the barcode writer. QR changes therefore never touch the adjust buffer or
                // barSizeCount.
                case EmObjectType.QR:
                    this.WriteQRPropChange(ref writer, change);
                    break;
                case EmObjectType.QRField:
                    this.WriteQRFieldPropChange(ref writer, change);
                    break;

                case EmObjectType.Group:
                    this.WriteGroupPropChange(ref writer, change);
                    break;
            }

            return rc;
        }

        #endregion Updateイベントのプロパティ値XML書込みメソッド

        #region 円弧変更イベントのプロパティ値XML書込みメソッド

        /// <summary>
        ///
        ///    変更円弧のプロパティ値をファイルへ書込みます
        ///
        /// </summary>
        /// <param name="writer">書き込みファイルオブジェクト</param>
        /// <param name="change">変更プロパティ情報</param>
        private long WriteArcPropChange(ref XmlTextWriter writer, ChangeData change)
        {
            // Returns 0 even when the circle chain below writes nothing for the ID.
            long rc = 0;
            Object data;

            data = change.Data;

            switch (change.ChangeId)
            {
                case EmPropertyId.ArcArcType:
                    writer.WriteElementString("ArcType", data.ToString());
                    break;
                case EmPropertyId.ArcStartAngle:
                    writer.WriteElementString("StartAngle", data.ToString());
                    break;
                case EmPropertyId.ArcEndAngle:
                    writer.WriteElementString("EndAngle", data.ToString());
                    break;

                // An arc is written as a circle plus its angles. Other IDs fall through to the
                // circle, border, graphic and object writers in that order.
                default:
                    this.WriteCirclePropChange(ref writer, change);
                    break;
            }

            return rc;
        }

        #endregion 円弧変更イベントのプロパティ値XML書込みメソッド

        #region バー変更イベントのプロパティ値XML書込みメソッド

        /// <summary>
        ///
        ///    変更バーのプロパティ値をファイルへ書込みます
        ///
        /// </summary>
        /// <param name="writer">書込みファイルオブジェクト</param>
        /// <param name="change">変更プロパティ情報</param>
        private long WriteBarPropChange(ref XmlTextWriter writer, ChangeData change)
        {
            // Serves barcodes through WriteBarcodePropChange and QR codes through
            // WriteQRPropChange, for the IDs those writers do not take themselves.
            long rc = 0;
            object data;

            data = change.Data;

            // Only ArgumentNullException is caught. Casting null to byte[] succeeds, so a null
            // BarInputData value reaches Convert.ToBase64String, which throws it. A null value for
            // any other ID fails in ToString with NullReferenceException, and that passes to the
            // caller.
            try
            {
                switch (change.ChangeId)
                {
                    case EmPropertyId.BarInputData:
                        // The input data is stored as a byte array and written in Base64 so that
                        // arbitrary bytes survive in XML text.
                        string strBase64 = Convert.ToBase64String((byte[])data);
                        // For example, the three bytes 0x41 0x42 0x43 become the text QUJD. An
                        // empty array writes an empty Text element.
                        writer.WriteElementString("Text", strBase64);
                        break;

                    case EmPropertyId.BarInputDataLength:
                        writer.WriteElementString("InputDataLength", data.ToString());
                        break;

                    case EmPropertyId.BarInputDataType:
                        writer.WriteElementString("DataType", data.ToString());
                        break;

                    case EmPropertyId.BarAdjustType:
                        writer.WriteElementString("AdjustType", data.ToString());
                        break;

                    case EmPropertyId.BarBarcodeColor:
                        // BarBarcodeColor is written under FillColor, the same element name the
                        // graphic writer uses for GraphicFillColor.
                        writer.WriteElementString("FillColor", writeCom.ConvColorToString((Color)data));
                        break;

                    default:
                        // The bar chain skips the border and graphic writers. A GraphicFillColor
                        // or BorderLineColor change on a bar therefore gets 6 from
                        // WriteObjectPropChange and writes nothing, and that 6 is not returned.
                        this.WriteObjectPropChange(ref writer, change);
                        break;
                }

                // Reached on every path that does not throw, so the method returns 0 even when the
                // object writer reported 6.
                return rc;
            }
            catch (ArgumentNullException)
            {
                //指定したキーがないとき
                writeCom.XmlCom.XmlError("Alvovia.CxCommon.InvalIdProperty");
                // 4 is this class's code for an error already reported through XmlError. The image
                // writer uses the same code for its failures.
                return 4;
            }
        }

        #endregion バー変更イベントのプロパティ値XML書込みメソッド

        #region バーコード変更イベントのプロパティ値XML書込みメソッド

        /// <summary>
        ///
        ///    変更バーコードのプロパティ値をファイルへ書込みます
        ///
        /// </summary>
        /// <param name="writer">書込みファイルオブジェクト</param>
        /// <param name="change">変更プロパティ情報</param>
        private long WriteBarcodePropChange(ref XmlTextWriter writer, ChangeData change, CxObject obj)
        {
            // rc stays 0, because the bar writer's result from the default branch is not stored.
            long rc = 0;
            object data;

            // setData is allocated for the first barcode change seen by this instance, and again
            // for a barcode with more adjust values than it holds; it is never cleared here. It is
            // enlarged whenever every slot is already in use.
            CxBarcode barcodeObj = (CxBarcode)obj;
            if (setData == null || setData.Length < barcodeObj.AdjustCount)
            {
                // Example: a first barcode with AdjustCount 3 allocates three slots. A later one
                // with AdjustCount 2 keeps those three, and one with AdjustCount 5 replaces the
                // array with five new slots.
                setData = new barSizeData[barcodeObj.AdjustCount];
            }
            // This check runs for every barcode change, not only adjust data, and grows the array
            // one slot at a time. With three slots all filled, the next call makes it four, so the
            // slot at barSizeCount exists whenever an AdjustData case writes to it. With a
            // zero-length array and nothing buffered, the first call grows it to one slot.
            if (barSizeCount >= setData.Length)
            {
                Array.Resize(ref setData, barSizeCount + 1);
            }
            // The value is read only after the buffer is sized. For the adjust cases it is kept as
            // text until WriteBarcodeBarSize runs.
            data = change.Data;


            switch (change.ChangeId)
            {
                case EmPropertyId.BarcodeBarcodeType:
                    writer.WriteElementString("BarcodeType", data.ToString());
                    break;
                case EmPropertyId.BarcodeCheckDigit:
                    writer.WriteElementString("CheckDigit", data.ToString());
                    break;
                case EmPropertyId.BarcodeBarWidth:
                    writer.WriteElementString("BarWidth", data.ToString());
                    break;
                case EmPropertyId.BarcodeBarAdjust:
                    writer.WriteElementString("BarAdjust", data.ToString());
                    break;
                case EmPropertyId.BarcodeLength:
                    writer.WriteElementString("SupposeLength", data.ToString());
                    break;
                case EmPropertyId.BarcodeStdSize:
                    writer.WriteElementString("StandardSize", data.ToString());
                    break;
                case EmPropertyId.BarcodeVisibleText:
                    writer.WriteElementString("VisibleText", data.ToString());
                    break;

                case EmPropertyId.BarcodeAdjustCount:
                    // The count is written immediately as BarSizeCount. The adjust values below
                    // produce no output until WriteBarcodeBarSize is called.
                    writer.WriteElementString("BarSizeCount", data.ToString());
                    break;
                case EmPropertyId.BarcodeAdjustData1:
                    // Each stored entry advances barSizeCount, and setData is first sized from the
                    // first barcode's AdjustCount and enlarged above when full, until
                    // WriteBarcodeBarSize resets the counter.
                    this.setData[barSizeCount].index = 0;
                    this.setData[barSizeCount].data = data.ToString();
                    barSizeCount++;
                    break;
                case EmPropertyId.BarcodeAdjustData2:
                    // Same pattern as AdjustData1. The slot used is the next free one, not the
                    // index, so entries are stored in arrival order and sorted only when written.
                    this.setData[barSizeCount].index = 1;
                    this.setData[barSizeCount].data = data.ToString();
                    barSizeCount++;
                    break;
                case EmPropertyId.BarcodeAdjustData3:
                    this.setData[barSizeCount].index = 2;
                    this.setData[barSizeCount].data = data.ToString();
                    barSizeCount++;
                    break;
                case EmPropertyId.BarcodeAdjustData4:
                    this.setData[barSizeCount].index = 3;
                    this.setData[barSizeCount].data = data.ToString();
                    barSizeCount++;
                    break;
                case EmPropertyId.BarcodeAdjustData5:
                    this.setData[barSizeCount].index = 4;
                    this.setData[barSizeCount].data = data.ToString();
                    barSizeCount++;
                    break;
                case EmPropertyId.BarcodeAdjustData6:
                    this.setData[barSizeCount].index = 5;
                    this.setData[barSizeCount].data = data.ToString();
                    barSizeCount++;
                    break;
                case EmPropertyId.BarcodeAdjustData7:
                    this.setData[barSizeCount].index = 6;
                    this.setData[barSizeCount].data = data.ToString();
                    barSizeCount++;
                    break;
                // AdjustData8 stores index 7, the highest index any case stores. It is written
                // only if setData has at least eight slots by then.
                case EmPropertyId.BarcodeAdjustData8:
                    this.setData[barSizeCount].index = 7;
                    this.setData[barSizeCount].data = data.ToString();
                    barSizeCount++;
                    break;
                default:
                    // Any other ID goes to the bar writer and from there to the object writer.
                    // Their return codes, including a 4 from the bar writer, are not passed on.
                    this.WriteBarPropChange(ref writer, change);
                    break;
            }

            return rc;
        }

        #endregion バーコード変更イベントのプロパティ値XML書込みメソッド

        #region バーコードフィールド変更イベントのプロパティ値XML書込みメソッド

        /// <summary>
        ///
        ///    変更バーコードのプロパティ値をファイルへ書込みます
        ///
        /// </summary>
        /// <param name="writer">書込みファイルオブジェクト</param>
        /// <param name="change">変更プロパティ情報</param>
        private long WriteBarcodeFieldPropChange(ref XmlTextWriter writer, ChangeData change, CxObject obj)
        {
            // rc is the barcode writer's result when that writer runs, which is 0. It also stays 0
            // when the field writer handled the change.
            long rc = 0;


            // Field-only properties (FieldNo, URL) are tried first. The barcode writer runs only
            // when WriteFieldPropChange reports that it wrote nothing.
            if (!WriteFieldPropChange(ref writer, change))
            {
                rc = WriteBarcodePropChange(ref writer, change, obj);
            }
            return rc;
        }

        #endregion バーコードフィールド変更イベントのプロパティ値XML書込みメソッド

        #region バーコードのバー幅調整値をXMLファイルへ書き込み

        /// <summary>
        ///
        ///    バーの調整値の情報をXMLファイルへ書き込みます
        ///
        /// </summary>
        /// <param name="writer">書き込みファイルオブジェクト</param>
        ///
        internal void WriteBarcodeBarSize(ref XmlTextWriter writer)
        {
            int i;
            int j;

            // Writes at most one BarSize element per index, in ascending index order, whatever
            // order the changes arrived in. If the same index was stored twice, only the first
            // stored entry is written. Indexes at or beyond setData.Length are never written.
            if (this.setData != null)
            {
                // Example: three slots with two buffered entries, first {index 2, "5"} and then
                // {index 0, "3"}. The loop writes <BarSize Index="0">3</BarSize> at i = 0, nothing
                // at i = 1, and <BarSize Index="2">5</BarSize> at i = 2.
                for (i = 0; i < setData.Length; i++)
                {
                    // The scan costs setData.Length times barSizeCount comparisons, for example 64
                    // for eight slots holding eight entries.
                    for (j = 0; j < barSizeCount; j++)
                    {
                        if (setData[j].index == i)
                        {
                            writer.WriteStartElement("BarSize");
                            writer.WriteAttributeString("Index",
                            Convert.ToString(setData[j].index));
                            // WriteString escapes characters such as & and < in the stored text,
                            // so the value becomes element content rather than markup.
                            writer.WriteString(setData[j].data);

                            writer.WriteEndElement();
                            break;
                        }
                    }
                }
            }
            // Resetting the counter lets the next barcode's adjust entries start again at slot 0.
            // The array itself is kept, so stale slots past the new count are ignored by the inner
            // loop bound.
            this.barSizeCount=0;
        }

        #endregion バーのバー幅調整値情報をXMLファイルへ書き込みメソッド

        #region 枠線変更イベントのプロパティ値XML書込みメソッド

        /// <summary>
        ///
        ///    変更枠線のプロパティ値をファイルへ書込みます
        ///
        /// </summary>
        /// <param name="writer">書き込みファイルオブジェクト</param>
        /// <param name="change">変更プロパティ情報</param>
        private long WriteBorderPropChange(ref XmlTextWriter writer, ChangeData change)
        {
            // rc stays 0, because the graphic writer's result is discarded.
            long rc = 0;
            object data;

            data = change.Data;

            switch (change.ChangeId)
            {
                case EmPropertyId.BorderLineStyle:
                    writer.WriteElementString("LineStyle", data.ToString());
                    break;

                case EmPropertyId.BorderLineWidth:
                    writer.WriteElementString("LineWidth", data.ToString());
                    break;

                case EmPropertyId.BorderLineColor:
                    // Border line colour, like every colour in this class, goes through
                    // writeCom.ConvColorToString rather than Color.ToString.
                    writer.WriteElementString("LineColor", writeCom.ConvColorToString((Color)data));
                    break;

                default:
                    // Unmatched IDs continue to the graphic writer, and from there to the object
                    // writer.
                    this.WriteGraphicPropChange(ref writer, change);
                    break;
            }

            return rc;
        }

        #endregion 枠線変更イベントのプロパティ値XML書込みメソッド

        #region 矩形変更イベントのプロパティ値XML書込みメソッド

        /// <summary>
        ///
        ///    変更矩形のプロパティ値をファイルへ書込みます
        ///
        /// </summary>
        /// <param name="writer">書込みファイルオブジェクト</param>
        /// <param name="change">変更プロパティ情報</param>
        private long WriteBoxPropChange(ref XmlTextWriter writer, ChangeData change)
        {
            // A box has no IDs of its own, so it is exactly the border chain and returns that
            // chain's 0.
            return this.WriteBorderPropChange(ref writer, change);
        }

        #endregion 矩形変更イベントのプロパティ値XML書込みメソッド

        #region 円変更イベントのプロパティ値XML書込みメソッド

        /// <summary>
        ///
        ///    変更円のプロパティ値をファイルへ書込みます
        ///
        /// </summary>
        /// <param name="writer">書き込みファイルオブジェクト</param>
        /// <param name="change">変更プロパティ情報</param>
        private long WriteCirclePropChange(ref XmlTextWriter writer, ChangeData change)
        {
            // This writer also serves arcs, through the default branch of WriteArcPropChange.
            long rc = 0;
            object data;

            data = change.Data;

            switch (change.ChangeId)
            {
                case EmPropertyId.CircleCenterX:
                    // The centre is written under the StartX and StartY names that objects also
                    // use for their start point.
                    writer.WriteElementString("StartX", data.ToString());
                    break;

                case EmPropertyId.CircleCenterY:
                    writer.WriteElementString("StartY", data.ToString());
                    break;

                // The horizontal and vertical radii are written separately as RadiusX and RadiusY,
                // so an ellipse keeps both values.
                case EmPropertyId.CircleHankeiX:
                    writer.WriteElementString("RadiusX", data.ToString());
                    break;

                case EmPropertyId.CircleHankeiY:
                    writer.WriteElementString("RadiusY", data.ToString());
                    break;

                default:
                    // Anything else continues through the border, graphic and object writers in
                    // that order.
                    this.WriteBorderPropChange(ref writer, change);
                    break;
            }

            return rc;
        }

        #endregion 円変更イベントのプロパティ値XML書込みメソッド

        #region データ変更イベントのプロパティ値XML書込みメソッド

        /// <summary>
        ///
        ///    変更データのプロパティ値をファイルへ書込みます
        ///
        /// </summary>
        /// <param name="writer">書込みファイルオブジェクト</param>
        /// <param name="change">変更プロパティ情報</param>
        private long WriteDataPropChange(ref XmlTextWriter writer, ChangeData change)
        {
            long rc = 0;
            object data;

            data = change.Data;

            switch (change.ChangeId)
            {
                case EmPropertyId.DataBeforeString:
                    writer.WriteElementString("BeforeString", data.ToString());
                    break;
                case EmPropertyId.DataAfterString:
                    writer.WriteElementString("AfterString", data.ToString());
                    break;
                case EmPropertyId.DataFormat:
                    writer.WriteElementString("Format", data.ToString());
                    break;
                case EmPropertyId.DataReplace:
                    // DataReplace is written as ReplaceCharacter, and DataCommaFlag below as
                    // Comma.
                    writer.WriteElementString("ReplaceCharacter", data.ToString());
                    break;

                case EmPropertyId.DataCommaFlag:
                    writer.WriteElementString("Comma", data.ToString());
                    break;

                case EmPropertyId.DataNullBlank:
                    writer.WriteElementString("NullBlank", data.ToString());
                    break;

                default:
                    // Through this fallback, Data objects take every text and box property, down
                    // to the object writer.
                    this.WriteTextPropChange(ref writer, change);
                    break;
            }

            return rc;
        }

        #endregion データ変更イベントのプロパティ値XML書込みメソッド

        #region データフィールド変更イベントのプロパティ値XML書込みメソッド

        /// <summary>
        ///
        ///    変更データフィールドのプロパティ値をファイルへ書込みます
        ///
        /// </summary>
        /// <param name="writer">書込みファイルオブジェクト</param>
        /// <param name="change">変更プロパティ情報</param>
        private long WriteDataFieldPropChange(ref XmlTextWriter writer, ChangeData change)
        {
            // rc is the data writer's 0, or stays 0 when FieldNo or URL was written.
            long rc = 0;


            // The field writer takes both ObjectFieldNo and ObjectUrl. The FieldNo case in
            // WriteObjectPropChange is therefore reached only by types with no field wrapper in
            // front, such as List.
            if (!WriteFieldPropChange(ref writer, change))
            {
                rc = WriteDataPropChange(ref writer, change);
            }
            return rc;
        }

        #endregion データフィールド変更イベントのプロパティ値XML書込みメソッド

        #region フィールド変更イベントのプロパティ値XML書込みメソッド

        /// <summary>
        ///
        ///    変更フィールドのプロパティ値をファイルへ書込みます
        ///
        /// </summary>
        /// <param name="writer">書込みファイルオブジェクト</param>
        /// <param name="change">変更プロパティ情報</param>
        public bool WriteFieldPropChange(ref XmlTextWriter writer, ChangeData change)
        {
            // True means an element was written. Field wrappers skip their type-specific writer on
            // true, so an ID listed here is never also written by the fallback.
            bool rc = true;
            object data;

            data = change.Data;

            switch (change.ChangeId)
            {
                case EmPropertyId.ObjectFieldNo:
                    writer.WriteElementString("FieldNo", data.ToString());
                    break;

                case EmPropertyId.ObjectUrl:
                    writer.WriteElementString("URL", data.ToString());
                    break;

                default:
                    // For every other ID nothing is written. Returning false makes each field
                    // wrapper run its type writer with the same change.
                    rc = false;
                    break;
            }

            return rc;
        }

        #endregion フィールド変更イベントのプロパティ値XML書込みメソッド

        #region 図形変更イベントのプロパティ値XML書込みメソッド

        /// <summary>
        ///
        ///    変更図形のプロパティ値をファイルへ書込みます
        ///
        /// </summary>
        /// <param name="writer">書込みファイルオブジェクト</param>
        /// <param name="change">変更プロパティ情報</param>
        private long WriteGraphicPropChange(ref XmlTextWriter writer, ChangeData change)
        {
            // rc stays 0, because the object writer's result is discarded.
            long rc = 0;
            object data;

            data = change.Data;

            switch (change.ChangeId)
            {
                // GraphicFillColor and GraphicBackColor must carry boxed Color values, or the
                // casts throw.
                case EmPropertyId.GraphicFillColor:
                    writer.WriteElementString("FillColor", writeCom.ConvColorToString((Color)data));
                    break;
                case EmPropertyId.GraphicFillPattern:
                    writer.WriteElementString("FillPattern", data.ToString());
                    break;
                case EmPropertyId.GraphicBackColor:
                    writer.WriteElementString("BackColor", writeCom.ConvColorToString((Color)data));
                    break;
                case EmPropertyId.GraphicTransparent:
                    bool checkFlg = true;

                    // The stored value is an int, and any non-zero value is written as True. A
                    // non-int boxed value throws an InvalidCastException here.
                    if ((int)data == 0)
                    {
                        checkFlg = false;
                    }
                    // bool.ToString yields True or False with a capital first letter. A stored 0
                    // writes <Transparent>False</Transparent>, and a stored 3 writes
                    // <Transparent>True</Transparent>.
                    writer.WriteElementString("Transparent", checkFlg.ToString());
                    break;
                case EmPropertyId.GraphicFrame:
                    writer.WriteElementString("Frame", data.ToString());
                    break;

                default:
                    // This is the last step of the border and graphic chain. IDs the object writer
                    // does not know end here with no output.
                    this.WriteObjectPropChange(ref writer, change);
                    break;
            }

            return rc;
        }

        #endregion 図形変更イベントのプロパティ値XML書込みメソッド

        #region 画像変更イベントのプロパティ値XML書込みメソッド

        /// <summary>
        ///
        ///    変更画像のプロパティ値をファイルへ書込みます
        ///
        /// </summary>
        /// <param name="writer">書込みファイルオブジェクト</param>
        /// <param name="change">変更プロパティ情報</param>
        private long WriteImagePropChange(ref XmlTextWriter writer, ChangeData change)
        {
            // rc changes only through the two early returns of 4. Every other path returns 0.
            long rc = 0;
            object data;

            data = change.Data;

            switch (change.ChangeId)
            {
                case EmPropertyId.ImageIsField:
                    writer.WriteElementString("FieldFlag", data.ToString());
                    break;

                case EmPropertyId.ImageEmbed:
                    writer.WriteElementString("Embed", data.ToString());
                    break;

                case EmPropertyId.ImageImageType:
                    // The image type and size IDs are written under Bitmap-prefixed names:
                    // BitmapType, BitmapWidth and BitmapHeight.
                    writer.WriteElementString("BitmapType", data.ToString());
                    break;

                case EmPropertyId.ImageImageWidth:
                    writer.WriteElementString("BitmapWidth", data.ToString());
                    break;

                case EmPropertyId.ImageImageHeight:
                    writer.WriteElementString("BitmapHeight", data.ToString());
                    break;

                case EmPropertyId.ImageKeepRatio:
                    writer.WriteElementString("KeepRatio", data.ToString());
                    break;

                case EmPropertyId.ImageDataSize:
                    writer.WriteElementString("DataSize", data.ToString());
                    break;

                case EmPropertyId.ImageDocumentFlag:
                    writer.WriteElementString("DocumentFlag", data.ToString());
                    break;

                // ImageImageAbjust is written under the element name ImageAdjust.
                case EmPropertyId.ImageImageAbjust:
                    writer.WriteElementString("ImageAdjust", data.ToString());
                    break;

                case EmPropertyId.ImageImageDpi:
                    writer.WriteElementString("ImageDpi", data.ToString());
                    break;

                case EmPropertyId.ImageFileName:
                // A temporary file name is handled exactly like the file name: it is written as
                // FileName and its bytes are embedded.
                case EmPropertyId.ImageTempFile:
                    //イメージファイル名

                    writer.WriteElementString("FileName", data.ToString());

                    // The FileName element is written before the try, so it stays in the output
                    // even when reading the file fails and 4 is returned.
                    try
                    {
                        // A null value has already thrown NullReferenceException in the ToString
                        // call on the FileName line. That line runs before this try, so the
                        // handlers below do not see it.
                        string fileName = data.ToString();

                        // An empty name means no image. The FileName element is still written, but
                        // no Image element follows.
                        if (fileName == string.Empty)
                        {
                            //画像無しの場合
                            break;
                        }

                        // The whole file is read into memory and embedded as Base64. A file over
                        // int.MaxValue bytes overflows the length cast. The stream is not closed
                        // if Read throws.
                        FileStream fs = new FileStream(fileName, FileMode.Open, FileAccess.Read);

                        // The buffer holds the whole file. A 1,024-byte file gives an Image
                        // element of 1,368 Base64 characters: four for every three bytes, rounded
                        // up to 342 groups.
                        byte[] image = new byte[fs.Length];

                        //イメージ情報取得
                        fs.Read(image, 0, (int)fs.Length);
                        fs.Close();

                        //イメージ情報を各プロパティに設定
                        string strBase64 = Convert.ToBase64String(image);
                        // Image directly follows FileName in the output, since nothing is written
                        // between them.
                        writer.WriteElementString("Image", strBase64);
                    }
                    catch (FileNotFoundException)
                    {
                        //指定したファイルが存在しないとき
                        writeCom.XmlCom.XmlError("Alvovia.CxCommon.NotFoundImage");
                        // A missing file returns 4 after reporting through XmlError. Other IO
                        // errors, such as a missing directory or access denial, are not caught
                        // here and reach the caller.
                        return 4;
                    }
                    catch (ArgumentNullException)
                    {
                        //指定したキーがないとき
                        writeCom.XmlCom.XmlError("Alvovia.CxCommon.InvalIdProperty");
                        return 4;
                    }
                    // Leaves the switch after a successful embed. The empty-name break inside the
                    // try also exits the switch, and both paths return 0.
                    break;
                default:
                    // Other image IDs go through the box, border, graphic and object writers.
                    // Their return codes are not passed on.
                    this.WriteBoxPropChange(ref writer, change);
                    break;
            }

            return rc;
        }

        #endregion 画像変更イベントのプロパティ値XML書込みメソッド

        #region 画像フィールド変更イベントのプロパティ値XML書込みメソッド

        /// <summary>
        ///
        ///    変更画像フィールドのプロパティ値をﾌｧｲﾙへ書込みます
        ///
        /// </summary>
        /// <param name="writer">書込みファイルオブジェクト</param>
        /// <param name="change">変更プロパティ情報</param>
        private long WriteImageFieldPropChange(ref XmlTextWriter writer, ChangeData change)
        {
            // An image field first offers FieldNo and URL to the field writer. Otherwise it
            // returns the image writer's result, which can be 4.
            long rc = 0;


            if (!WriteFieldPropChange(ref writer, change))
            {
                rc = WriteImagePropChange(ref writer, change);
            }
            return rc;
        }

        #endregion 画像フィールド変更イベントのプロパティ値XML書込みメソッド

        #region ラベル変更イベントのプロパティ値XML書込みメソッド

        /// <summary>
        ///
        ///    変更ラベルのプロパティ値をファイルへ書込みます
        ///
        /// </summary>
        /// <param name="writer">書込みファイルオブジェクト</param>
        /// <param name="change">変更プロパティ情報</param>
        private long WriteLabelPropChange(ref XmlTextWriter writer, ChangeData change)
        {
            long rc = 0;
            object data;

            data = change.Data;


            // Labels have no IDs of their own. Every label change goes to the text writer, and the
            // method returns 0 whatever that writer does.
            this.WriteTextPropChange(ref writer, change);

            return rc;
        }

        #endregion ラベル変更イベントのプロパティ値XML書込みメソッド

        #region ラベルフィールド変更イベントのプロパティ値XML書込みメソッド

        /// <summary>
        ///
        ///    変更ラベルフィールドのプロパティ値をﾌｧｲﾙへ書込みます
        ///
        /// </summary>
        /// <param name="writer">書込みファイルオブジェクト</param>
        /// <param name="change">変更プロパティ情報</param>
        private long WriteLabelFieldPropChange(ref XmlTextWriter writer, ChangeData change)
        {
            long rc = 0;


            // A label field differs from a label only in FieldNo and URL, which the field writer
            // takes first.
            if (!WriteFieldPropChange(ref writer, change))
            {
                rc = WriteLabelPropChange(ref writer, change);
            }
            return rc;
        }

        #endregion ラベルフィールド変更イベントのプロパティ値XML書込みメソッド

        #region リスト変更イベントのプロパティ値XML書込みメソッド

        /// <summary>
        ///
        ///    変更リストのプロパティ値をファイルへ書込みます
        ///
        /// </summary>
        /// <param name="writer">書込みファイルオブジェクト</param>
        /// <param name="change">変更プロパティ情報</param>
        private long WriteListPropChange(ref XmlTextWriter writer, ChangeData change)
        {
            // rc stays 0 on every path, whatever the called writers return.
            long rc = 0;
            object data;

            data = change.Data;

            switch (change.ChangeId)
            {
                case EmPropertyId.ListColumns:
                    writer.WriteElementString("Columns", data.ToString());
                    break;

                case EmPropertyId.ListRows:
                    writer.WriteElementString("Rows", data.ToString());
                    break;

                case EmPropertyId.ListVisibleColumns:
                    writer.WriteElementString("VisibleColumns", data.ToString());
                    break;

                case EmPropertyId.ListVisibleRows:
                    writer.WriteElementString("VisibleRows", data.ToString());
                    break;

                case EmPropertyId.ListMergeCell:
                    //セルの結合
                    writer.WriteElementString("MergeCell", data.ToString());
                    break;

                case EmPropertyId.ListReleaseMergeCell:
                    //セルの結合解除
                    writer.WriteElementString("ReleaseMergeCell", data.ToString());

                    break;

                default:
                    // WriteObjectPropChange returns 6 for IDs it does not write, and only then is
                    // the data-field writer tried. Codes such as ObjectType and
                    // ObjectDirectionAngle return 0 and are silently dropped, not passed on.
                    if (WriteObjectPropChange(ref writer, change) != 0)
                    {
                        // Example: ObjectStartX is written by the first WriteObjectPropChange
                        // call, which returns 0, so nothing else runs. TextText gets 6 there,
                        // passes the field writer and the data writer's default, and is written as
                        // Text by the text writer. ObjectRow gets 6, goes all the way down to
                        // WriteObjectPropChange a second time, and writes nothing.
                        this.WriteDataFieldPropChange(ref writer, change);
                    }
                    break;
            }

            return rc;
        }

        #endregion リスト変更イベントのプロパティ値XML書込みメソッド

        #region オブジェクト変更イベントのプロパティ値XML書込みメソッド

        /// <summary>
        ///
        ///    変更オブジェクトのプロパティ値をﾌｧｲﾙへ書込みます
        ///
        /// </summary>
        /// <param name="writer">書込みファイルオブジェクト</param>
        /// <param name="change">変更プロパティ情報</param>
        private long WriteObjectPropChange(ref XmlTextWriter writer, ChangeData change)
        {
            // This is the last link in every object chain. It returns 0 when it wrote an element,
            // or for ObjectType and ObjectDirectionAngle, and 6 otherwise. Only
            // WriteListPropChange reads this value.
            long rc = 0;
            object data;

            data = change.Data;

            switch (change.ChangeId)
            {
                case EmPropertyId.ObjectStartX:
                    writer.WriteElementString("StartX", data.ToString());
                    break;

                case EmPropertyId.ObjectStartY:
                    writer.WriteElementString("StartY", data.ToString());
                    break;

                case EmPropertyId.ObjectEndX:
                    writer.WriteElementString("EndX", data.ToString());
                    break;

                case EmPropertyId.ObjectEndY:
                    writer.WriteElementString("EndY", data.ToString());
                    break;

                case EmPropertyId.BaseName:
                    writer.WriteElementString("Name", data.ToString());
                    break;

                case EmPropertyId.ObjectVisible:
                    writer.WriteElementString("Visible", data.ToString());
                    break;

                case EmPropertyId.ObjectWidth:

                    writer.WriteElementString("Width", data.ToString());
                    break;

                case EmPropertyId.ObjectHeight:
                    writer.WriteElementString("Height", data.ToString());
                    break;


                case EmPropertyId.ObjectDirection:
                    writer.WriteElementString("Direction", data.ToString());
                    break;

                case EmPropertyId.ObjectFieldNo:
                    writer.WriteElementString("FieldNo", data.ToString());
                    break;
                case EmPropertyId.ObjectPositionTop:
                    // change.Data is the same value as data. Both position IDs write the value's
                    // ToString under MoveTop or MoveBottom.
                    writer.WriteElementString("MoveTop", change.Data.ToString());
                    break;

                case EmPropertyId.ObjectPositionBottom:
                    writer.WriteElementString("MoveBottom", change.Data.ToString());
                    break;

                case EmPropertyId.ObjectId:
                case EmPropertyId.ObjectDrawSeq:
                case EmPropertyId.ObjectColumn:
                case EmPropertyId.ObjectColumnWidth:
                case EmPropertyId.ObjectRow:
                case EmPropertyId.ObjectRowHeight:
                    // Return code 6 means "not written here". WriteListPropChange uses it to
                    // decide whether to fall through to the data-field writer.
                    rc = 6;
                    break;
                case EmPropertyId.ObjectType:
                case EmPropertyId.ObjectDirectionAngle:
                    // These IDs return 0 with no output, so callers treat them as handled and do
                    // not fall back to another writer.
                    break;
                default:
                    rc = 6;
                    break;
            }

            return rc;
        }

        #endregion オブジェクト変更イベントのプロパティ値XML書込みメソッド

        #region PDF417変更イベントのプロパティ値XML書込みメソッド

        /// <summary>
        ///
        ///    変更PDF417のプロパティ値をファイルへ書込みます
        ///
        /// </summary>
        /// <param name="writer">書込みファイルオブジェクト</param>
        /// <param name="change">変更プロパティ情報</param>
        private long WritePDF417PropChange(ref XmlTextWriter writer, ChangeData change)
        {
            long rc = 0;
            object data;

            data = change.Data;

            // No PDF417 property is written, and the method always returns 0.
            return rc;
        }

        #endregion PDF417変更イベントのプロパティ値XML書込みメソッド

        #region 多角形変更イベントのプロパティ値XML書込みメソッド

        /// <summary>
        ///
        ///    変更多角形のプロパティ値をファイルへ書込みます
        ///
        /// </summary>
        /// <param name="writer">書込みファイルオブジェクト</param>
        /// <param name="change">変更プロパティ情報</param>
        private long WritePolygonPropChange(ref XmlTextWriter writer, ChangeData change)
        {
            // rc stays 0, because the border writer's result is discarded.
            long rc = 0;
            object data;

            data = change.Data;


            switch (change.ChangeId)
            {
                // PolygonCount writes a Count element directly, separate from the Count nested
                // inside PointList below.
                case EmPropertyId.PolygonCount:
                    writer.WriteElementString("Count", data.ToString());
                    break;

                case EmPropertyId.PolygonPolyType:
                    writer.WriteElementString("PolyType", data.ToString());
                    break;

                case EmPropertyId.StartArrowExtent:
                    writer.WriteElementString("StartArrowExtent", data.ToString());
                    break;

                case EmPropertyId.EndArrowExtent:
                    writer.WriteElementString("EndArrowExtent", data.ToString());
                    break;

                case EmPropertyId.StartArrowLength:
                    writer.WriteElementString("StartArrowLength", data.ToString());
                    break;

                case EmPropertyId.EndArrowLength:
                    writer.WriteElementString("EndArrowLength", data.ToString());
                    break;

                case EmPropertyId.StartArrowStyle:
                    writer.WriteElementString("StartArrowStyle", data.ToString());
                    break;

                case EmPropertyId.EndArrowStyle:
                    // The element name is spelled "EndtArrowStyle". Readers of saved files match
                    // this exact name, so changing it affects compatibility.
                    writer.WriteElementString("EndtArrowStyle", data.ToString());
                    break;

                case EmPropertyId.PolygonPointList:

                    // The value must be a Point array, or the cast throws InvalidCastException. A
                    // null value passes the cast and then throws NullReferenceException at
                    // pl.Length.
                    Point[] pl = (Point[])data;

                    // The point count is written explicitly before the points so that a reader can
                    // size its array first. An empty array writes Count 0 and no Point elements.
                    writer.WriteStartElement("PointList");
                    writer.WriteElementString("Count", pl.Length.ToString());

                    // Example: points (1,2) and (3,4) give a PointList holding Count 2, then a
                    // Point with Px 1 and Py 2, then a Point with Px 3 and Py 4.
                    for (int i = 0; i < pl.Length; i++)
                    {
                        writer.WriteStartElement("Point");
                        writer.WriteElementString("Px", pl[i].X.ToString());
                        writer.WriteElementString("Py", pl[i].Y.ToString());
                        writer.WriteEndElement();
                    }
                    writer.WriteEndElement();

                    break;

                default:
                    // Remaining IDs go through the border, graphic and object writers. Lines and
                    // polygons get line style, fill and position from there.
                    this.WriteBorderPropChange(ref writer, change);
                    break;
            }

            return rc;
        }

        #endregion 多角形変更イベントのプロパティ値XML書込みメソッド

        #region QRコードフィールド変更イベントのプロパティ値XML書込みメソッド

        /// <summary>
        ///
        ///    変更QRコードフィールドのプロパティ値をﾌｧｲﾙへ書込みます
        ///
        /// </summary>
        /// <param name="writer">書込みファイルオブジェクト</param>
        /// <param name="change">変更プロパティ情報</param>
        private long WriteQRFieldPropChange(ref XmlTextWriter writer, ChangeData change)
        {
            long rc = 0;


            if (!WriteFieldPropChange(ref writer, change))
            {
                // rc is the QR writer's result, which is always 0.
                rc = WriteQRPropChange(ref writer, change);
            }
            return rc;
        }

        #endregion QRコードフィールド変更イベントのプロパティ値XML書込みメソッド

        #region QRコード変更イベントのプロパティ値XML書込みメソッド

        /// <summary>
        ///
        ///    変更QRコードのプロパティ値をファイルへ書込みます
        ///
        /// </summary>
        /// <param name="writer">書込みファイルオブジェクト</param>
        /// <param name="change">変更プロパティ情報</param>
        private long WriteQRPropChange(ref XmlTextWriter writer, ChangeData change)
        {
            // rc stays 0, because the bar writer's result in the default branch is discarded.
            long rc = 0;
            object data;

            data = change.Data;


            switch (change.ChangeId)
            {
                case EmPropertyId.QrcodeDivide:
                    writer.WriteElementString("Divide", data.ToString());
                    break;

                case EmPropertyId.QrcodeModel:
                    writer.WriteElementString("Model", data.ToString());
                    break;

                case EmPropertyId.QrcodeEccLevel:
                    writer.WriteElementString("EccLevel", data.ToString());
                    break;

                case EmPropertyId.QrcodeMask:
                    writer.WriteElementString("Mask", data.ToString());
                    break;

                case EmPropertyId.QrcodeVersion:

                    // QrcodeVersion is written under the element name QrVersion.
                    writer.WriteElementString("QrVersion", data.ToString());
                    break;

                // Handled here as well as in WriteBarPropChange, with the same element name, so QR
                // output does not depend on the fallback.
                case EmPropertyId.BarAdjustType:
                    writer.WriteElementString("AdjustType", data.ToString());
                    break;
                case EmPropertyId.QrcodeReserved:

                    writer.WriteElementString("Reserved", data.ToString());
                    break;
                case EmPropertyId.QrcodeFixedCell:
                    // The flag is written as 1 for true and 2 for false, not as True/False;
                    // readers of the file must use the same mapping.
                    bool f = (bool)data;
                    int fixcell = f ? 1 : 2; ;


                    // The value is written as an int, so the element holds the digit 1 or 2. A
                    // value that is not a boxed bool has already thrown InvalidCastException at
                    // the cast.
                    writer.WriteElementString("FixedCell", fixcell.ToString());
                    break;
                case EmPropertyId.QrcodeCellWidth:
                    writer.WriteElementString("CellWidth", data.ToString());
                    break;

                case EmPropertyId.QrcodeCellHeight:
                    writer.WriteElementString("CellHeight", data.ToString());
                    break;
                case EmPropertyId.QrcodeCorrectWidth:
                    writer.WriteElementString("CorrectWidth", data.ToString());
                    break;

                case EmPropertyId.QrcodeCorrectHeight:
                    writer.WriteElementString("CorrectHeight", data.ToString());
                    break;

                case EmPropertyId.QrcodeDummyCalcSize:
                    writer.WriteElementString("DummyCalcSize", data.ToString());

                    break;

                case EmPropertyId.QrcodeParentQR:
                    writer.WriteElementString("ParentQR", data.ToString());


                    break;
                case EmPropertyId.QrcodeDataDivide:
                    writer.WriteElementString("DataDivide", data.ToString());
                    break;
                // A QR code writes its input bytes as "Data", while WriteBarPropChange writes the
                // same ID as "Text". Because this case comes first, a QR code never reaches the
                // bar writer for it.
                case EmPropertyId.BarInputData:
                    // As in the bar writer, the bytes 0x41 0x42 0x43 become QUJD. This writer has
                    // no try block, so a null value throws ArgumentNullException straight to the
                    // caller.
                    string strBase64 = Convert.ToBase64String((byte[])data);
                    writer.WriteElementString("Data", strBase64);
                    break;
                case EmPropertyId.QrcodeChildList:
                    writer.WriteStartElement("ChildList");
                    // The data must be an ArrayList. Each entry is written through ToString as one
                    // ChildName, in list order, and an empty list gives an empty ChildList
                    // element.
                    for (int i = 0; i < ((ArrayList)data).Count; i++)
                    {
                        // Each pass casts data again, and a null entry throws
                        // NullReferenceException at ToString. Entries A and B give a ChildList
                        // holding ChildName A followed by ChildName B.
                        writer.WriteElementString("ChildName", ((ArrayList)data)[i].ToString());
                    }
                    writer.WriteEndElement();
                    break;

                default:
                    // Remaining IDs, such as BarInputDataType or BarBarcodeColor, are written by
                    // the bar writer. Anything the bar writer does not take goes to the object
                    // writer, and neither result is passed on.
                    this.WriteBarPropChange(ref writer, change);
                    break;
            }

            return rc;
        }

        #endregion QRコード変更イベントのプロパティ値XML書込みメソッド

        #region 角丸矩形変更イベントのプロパティ値XML書込みメソッド

        /// <summary>
        ///
        ///    変更角丸矩形のプロパティ値をファイルへ書込みます
        ///
        /// </summary>
        /// <param name="writer">書込みファイルオブジェクト</param>
        /// <param name="change">変更プロパティ情報</param>
        private long WriteRoundBoxPropChange(ref XmlTextWriter writer, ChangeData change)
        {
            // rc stays 0, because the box writer's result is discarded.
            long rc = 0;
            object data;

            data = change.Data;

            switch (change.ChangeId)
            {
                case EmPropertyId.RoundBoxRoundSize:
                    writer.WriteElementString("RoundSize", data.ToString());
                    break;

                case EmPropertyId.RoundBoxRoundType:
                    writer.WriteElementString("RoundType", data.ToString());
                    break;

                default:
                    // A round box is a box plus two corner IDs, so everything else follows the box
                    // chain.
                    WriteBoxPropChange(ref writer, change);
                    break;
            }

            return rc;
        }

        #endregion 角丸矩形変更イベントのプロパティ値XML書込みメソッド

        #region テキスト変更イベントのプロパティ値XML書込みメソッド

        /// <summary>
        ///
        ///    変更テキストのプロパティ値をファイルへ書込みます
        ///
        /// </summary>
        /// <param name="writer">書込みファイルオブジェクト</param>
        /// <param name="change">変更プロパティ情報</param>
        private long WriteTextPropChange(ref XmlTextWriter writer, ChangeData change)
        {
            // rc stays 0 on every path.
            long rc = 0;
            object data;
            data = change.Data;

            switch (change.ChangeId)
            {
                // TextText is written with ToString, and WriteElementString escapes it. Unlike
                // BarInputData, it is not Base64-encoded.
                case EmPropertyId.TextText:
                    writer.WriteElementString("Text", data.ToString());
                    break;

                // Half-width and full-width font IDs write the same element names. They are told
                // apart only by the enclosing Font element that WriteObjFontPropChange opens with
                // its Type attribute.
                case EmPropertyId.TextHanFontNo:
                    writer.WriteElementString("No", data.ToString());
                    break;
                case EmPropertyId.TextZenFontNo:
                    writer.WriteElementString("No", data.ToString());
                    break;
                case EmPropertyId.TextHanFontHorz:
                    writer.WriteElementString("FontWidth", data.ToString());
                    break;
                case EmPropertyId.TextHanFontVert:
                    writer.WriteElementString("FontHeight", data.ToString());
                    break;
                case EmPropertyId.TextZenFontHorz:
                    writer.WriteElementString("FontWidth", data.ToString());
                    break;
                case EmPropertyId.TextZenFontVert:
                    writer.WriteElementString("FontHeight", data.ToString());
                    break;
                case EmPropertyId.TextZenFontPitch:
                    writer.WriteElementString("CharacterPitch", data.ToString());
                    break;
                case EmPropertyId.TextHanFontPitch:
                    writer.WriteElementString("CharacterPitch", data.ToString());
                    break;
                case EmPropertyId.TextLinePitch:
                    writer.WriteElementString("LinePitch", data.ToString());
                    break;
                case EmPropertyId.TextDefaultPitch:
                    writer.WriteElementString("DefaultPitch", data.ToString());
                    break;

                case EmPropertyId.TextBold:
                    writer.WriteElementString("Bold", data.ToString());
                    break;

                case EmPropertyId.TextItalic:
                    writer.WriteElementString("Italic", data.ToString());
                    break;

                case EmPropertyId.TextEffects:
                    writer.WriteElementString("CharacterDecoration", data.ToString());
                    break;

                case EmPropertyId.TextShadowColor:
                    // Every colour ID in this writer must carry a boxed Color, or the cast throws
                    // InvalidCastException.
                    writer.WriteElementString("ShadowColor", writeCom.ConvColorToString((Color)data));
                    break;

                case EmPropertyId.TextCharacterRatio:
                    writer.WriteElementString("CharacterRatio", data.ToString());
                    break;

                case EmPropertyId.TextColor:
                    writer.WriteElementString("TextColor", writeCom.ConvColorToString((Color)data));
                    break;

                case EmPropertyId.TextUnderLine:
                    writer.WriteElementString("UnderLine", data.ToString());
                    break;

                case EmPropertyId.TextUnderLineColor:
                    writer.WriteElementString("UnderLineColor", writeCom.ConvColorToString((Color)data));
                    break;

                case EmPropertyId.TextDeleteLine:
                    writer.WriteElementString("DeleteLine", data.ToString());
                    break;

                case EmPropertyId.TextDeleteLineColor:
                    writer.WriteElementString("DeleteLineColor", writeCom.ConvColorToString((Color)data));
                    break;

                case EmPropertyId.TextAngle:
                    // Text angles go through ConvAngleToString. The printer writer instead writes
                    // ToString of the same ID, so the two produce different forms.
                    writer.WriteElementString("Angle", this.ConvAngleToString((EmAngle)data));
                    break;

                case EmPropertyId.TextReverse:
                    writer.WriteElementString("Reverse", data.ToString());
                    break;

                case EmPropertyId.TextAlignment:
                    writer.WriteElementString("Alignment", data.ToString());
                    break;

                case EmPropertyId.TextVerticalAlignment:
                    writer.WriteElementString("AlignVertical", data.ToString());
                    break;

                case EmPropertyId.TextOffsetLeft:
                    // The text offsets use the same Margin element names that the page writer uses
                    // for page margins.
                    writer.WriteElementString("MarginLeft", data.ToString());
                    break;

                case EmPropertyId.TextOffsetTop:
                    writer.WriteElementString("MarginTop", data.ToString());
                    break;

                case EmPropertyId.TextOffsetRight:
                    writer.WriteElementString("MarginRight", data.ToString());
                    break;

                case EmPropertyId.TextOffsetBottom:
                    writer.WriteElementString("MarginBottom", data.ToString());
                    break;

                case EmPropertyId.TextShrinkToFit:
                    writer.WriteElementString("ShrinkToFit", data.ToString());
                    break;
                // LabelAutoLineFeed, LabelWordwrap and LabelKinsoku are handled in the text
                // writer. Data and DataField objects also reach this writer, so they write these
                // elements too.
                case EmPropertyId.LabelAutoLineFeed:
                    writer.WriteElementString("AutoLineFeed", data.ToString());
                    break;
                case EmPropertyId.TextOutLineFillColor:
                    writer.WriteElementString("OutlineFillColor", writeCom.ConvColorToString((Color)data));
                    break;
                case EmPropertyId.LabelWordwrap:
                    writer.WriteElementString("Wordwrap", data.ToString());
                    break;
                case EmPropertyId.LabelKinsoku:
                    writer.WriteElementString("Kinsoku", data.ToString());
                    break;

                // These shadow and other text IDs are consumed here so that they do not fall
                // through to the box and border writers.
                case EmPropertyId.TextShadowOffset:
                    //書き込みは発生しない
                    break;
                case EmPropertyId.TextShadowOffsetX:
                    //書き込みは発生しない
                    break;
                case EmPropertyId.TextShadowOffsetY:
                    //書き込みは発生しない
                    break;
                case EmPropertyId.TextHukuroTransparent:
                    break;
                case EmPropertyId.TextHukuroColor:
                    break;
                case EmPropertyId.TextBaikaku:
                    break;
                // Properties not specific to text fall through Box, then Border, Graphic and
                // finally Object.
                default:
                    WriteBoxPropChange(ref writer, change);
                    break;
            }

            return rc;
        }

        #endregion テキスト変更イベントのプロパティ値XML書込みメソッド

        #region オブジェクトのフォント変更のプロパティ値XML書込みメソッド

        /// <summary>
        ///
        ///    変更のプロパティ値をファイルへ書込みます
        ///
        /// </summary>
        /// <param name="writer">書込みファイルオブジェクト</param>
        /// <param name="change">変更プロパティ情報</param>
        public void WriteObjFontPropChange(ref XmlTextWriter writer,
                                            ChangeData change,
                                            ref int fontType,
                                            ref bool fontFlg)
        {
            //前がFont情報記述中
            if (fontFlg)
            {
                // A Font element left open by an earlier change stays open only while changes keep
                // the same half-width or full-width type. Any other property, or the other font
                // type, closes it first so that the element below is not nested inside Font.
                switch (change.ChangeId)
                {
                    // Example, starting with fontFlg false: TextHanFontNo opens <Font
                    // Type="Hankaku">, and TextHanFontHorz keeps it open. TextZenFontNo closes it
                    // and opens <Font Type="Zenkaku">. TextBold closes that one and opens nothing,
                    // leaving fontFlg false.
                    case EmPropertyId.TextHanFontNo:
                    case EmPropertyId.TextHanFontHorz:
                    case EmPropertyId.TextHanFontVert:
                    case EmPropertyId.TextHanFontPitch:
                        if (fontType != 1)
                        {
                            writer.WriteEndElement();
                            fontFlg = false;
                        }
                        break;
                    case EmPropertyId.TextZenFontNo:
                    case EmPropertyId.TextZenFontHorz:
                    case EmPropertyId.TextZenFontVert:
                    case EmPropertyId.TextZenFontPitch:
                        if (fontType != 2)
                        {
                            writer.WriteEndElement();
                            fontFlg = false;
                        }
                        break;
                    default:
                        // A non-font ID closes the open Font element here. Nothing is reopened
                        // below, because the second switch has no default case.
                        writer.WriteEndElement();
                        fontFlg = false;
                        break;
                }
            }

            // A new Font element is opened only for font IDs. The caller must keep fontType and
            // fontFlg across consecutive changes and close the element itself if fontFlg is still
            // true after the last change.
            if (!fontFlg)
            {
                // This method writes only the Font start and end tags, never the element for the
                // change itself. An element the caller writes after this call for a font ID
                // therefore lands inside the Font element.
                switch (change.ChangeId)
                {
                    case EmPropertyId.TextHanFontNo:
                    case EmPropertyId.TextHanFontHorz:
                    case EmPropertyId.TextHanFontVert:
                    case EmPropertyId.TextHanFontPitch:
                        writer.WriteStartElement("Font");
                        writer.WriteAttributeString("Type", "Hankaku");
                        // 1 marks an open half-width (Hankaku) Font element and 2 a full-width
                        // (Zenkaku) one. The checks above compare against these values.
                        fontType = 1;
                        fontFlg = true;
                        break;
                    case EmPropertyId.TextZenFontNo:
                    case EmPropertyId.TextZenFontHorz:
                    case EmPropertyId.TextZenFontVert:
                    case EmPropertyId.TextZenFontPitch:
                        writer.WriteStartElement("Font");
                        writer.WriteAttributeString("Type", "Zenkaku");
                        fontType = 2;
                        fontFlg = true;
                        break;
                }
            }
        }

        #endregion オブジェクトのフォント変更のプロパティ値XML書込みメソッド

        #region 176度形式を360度形式に修正メソッド

        /// <summary>
        ///
        ///    176度形式を360度形式に修正
        ///
        /// </summary>
        /// <param name="angle">角度情報</param>
        private string ConvAngleToString(EmAngle angle)
        {
            // "0" is returned unchanged only for Angle0.
            string res = "0";
            // angle.ToString gives the member name. A non-zero member whose name is shorter than
            // five characters would make Remove throw ArgumentOutOfRangeException.
            string data = angle.ToString();

            // Angle0 is written as "0" rather than "000", so it is kept out of the
            // prefix-stripping path.
            if (!angle.Equals(EmAngle.Angle0))
            {
                // Strips the first five characters of the enum name and appends "00", so a member
                // named like "Angle9" becomes "900". This relies on every non-zero EmAngle member
                // name starting with a five-character prefix; renaming a member changes the
                // written angle.
                res = data.Remove(0, 5) + "00";
            }
            return res;
        }

        #endregion 176度形式を360度形式に修正メソッド

        #region グループ変更イベントのプロパティ値XML書込みメソッド

        /// <summary>
        ///
        ///    変更グループのプロパティ値をファイルへ書込みます
        ///
        /// </summary>
        /// <param name="writer">書込みファイルオブジェクト</param>
        /// <param name="change">変更プロパティ情報</param>
        private long WriteGroupPropChange(ref XmlTextWriter writer, ChangeData change)
        {
            // A group has no properties of its own and is written like a box.
            return this.WriteBoxPropChange(ref writer, change);
        }

        #endregion グループ変更イベントのプロパティ値XML書込みメソッド
    }
}
