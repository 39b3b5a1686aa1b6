/*
 * Copies tag and value pairs from a form or document XML stream onto the in-memory printer, font,
 * header, page, layer and object models. OrderFormProp picks a handler from the section that the
 * shared ReadCommon reports in TermNo. For drawing objects, ReadObjects then picks a type handler
 * from TermObjNo. Each type handler sets the tags it knows and passes the rest to the handler for
 * a more general shape, and every such chain ends at ReadObject, which drops unknown tags. Values
 * that arrive in pieces are kept in fields of this class: encoded payloads, extended-character
 * lists, polygon points and list merge ranges. The After/Set methods turn them into object data
 * and clear the buffers, so the caller must run them when an element ends. A FormatException or
 * InvalidCastException is reported through readCom.XmlCom.XmlTagError and the tag is skipped,
 * while other exceptions leave the method.
 */
using System;
using System.Drawing;

using Alvovia.CxCommon.Fed;
using Alvovia.CxCommon.Fed.Object;
using Alvovia.CxCommon.Fed.Printer;
using Alvovia.CxCommon.Change;
using Alvovia.CxCommon.Util;
using Alvovia.CxCommon.Util.Cipher;

namespace Alvovia.CxCommon.CoReportsFile.XML.Reader
{
	/// <summary>
    /// XMLデータの属性を読み込むクラス
	/// </summary>
	internal class ReadProperty : IDisposable
	{
		/// <summary>
		/// Index into the decoded 24-byte product block of the byte that the Product tag compares
		/// with a version part. The value 4 selects the fifth byte.
		/// </summary>
		private const int VERSION_DIGIT = 4;
		/// <summary>
		/// Index of the version part, after the comma split in ReadHeader, that holds the 0/1 value
		/// checked against the product block. The value 2 selects the third part.
		/// </summary>
		private const int VERSION_PRODUCT_INDEX = 2;
		/// <summary>
		/// Shared reader state. TermNo and TermObjNo decide which handler runs, XmlCom receives
		/// errors and document metadata, and its helpers convert enums, colours and Base64 text.
		/// </summary>
		private ReadCommon readCom;                          // 読みこみ共通クラス
		/// <summary>
		/// Created only in document mode. The Update* cases of OrderFormProp call it, so those
		/// sections need an instance built with docFlg true.
		/// </summary>
		private ReadUpdateProperty updateProp;               // 変更読みこみクラス
		/// <summary>
		/// Passed to readCom.SetBinaryFile when embedded image data is written out to a temporary
		/// file.
		/// </summary>
		private WorkFile workFile;                           // 作業ファイル管理クラス

		/// <summary>
		/// Decides in ReadText whether incoming Text/TextData goes to an object's DummyData or to
		/// its Text. Init sets it to true, and the caller can change it through DummyClearFlg.
		/// </summary>
		private bool dummyClearFlg;                          // ダミーデータクリアフラグ
		/// <summary>
		/// Accumulates Base64 text across repeated Text, Image, BitmapData and InputData tags,
		/// because a value can arrive in several pieces. AfterBarAdjustSetting, SetImageTempFile,
		/// SetImageFieldDummyData and SetQrInputData consume it and reset it to "".
		/// </summary>
		internal string dataTmp;                             // データ一時ワーク
		/// <summary>
		/// Document option flags taken from the document header's Flag tag as a 64-bit number.
		/// </summary>
		private long optionFlag;                             // オプションフラグ
		private string documentName;                         // 文書名称
		/// <summary>
		/// Out slot that the updateProp readers fill with the property being changed. It is then
		/// passed to ChangeProperty on the target model and is reused for every change tag.
		/// </summary>
		private EmPropertyId propertyId;                     // プロパティ識別名
		/// <summary>
		/// Value paired with propertyId for ChangeProperty. Like propertyId, it is overwritten on
		/// each call of an updateProp reader.
		/// </summary>
		private object data;                                 // データ
		/// <summary>
		/// Holds barcode bar adjustment values. BeforeBarAdjustSetting allocates 100 entries, the
		/// Adjust and BarSize tags fill it, and AfterBarAdjustSetting copies it out and drops it.
		/// </summary>
		private long[] adjustData;                           // BAR調整データ配列
		/// <summary>
		/// Next free slot in adjustData, and after a barcode element the number of values read.
		/// AfterBarAdjustSetting resets it to 0.
		/// </summary>
		private int count;                                   // BAR調整カウント
		/// <summary>
		/// Number of bytes AfterBarAdjustSetting copies from the decoded dataTmp into the barcode's
		/// input data. A value of zero or less skips the copy.
		/// </summary>
		private int dataLength;                              // 入力データ長
		/// <summary>
		/// Border selector used by ReadBox. Values 0 to 3 address one border, and anything else,
		/// including Init's -1, targets the whole box.
		/// </summary>
		private int edge;                                    // 枠の辺番号
		/// <summary>
		/// When true, PDF417 and QR Name tags are added to the object's child list instead of
		/// naming the object itself.
		/// </summary>
		private bool childListFlg;                           // 子リストフラグ
		/// <summary>
		/// Receives the Expire value from ReadField. SetFieldInit clears it back to 0.
		/// </summary>
		private long limit;                                  // ﾌｨｰﾙﾄﾞの消去日データ
		/// <summary>
		/// Px and Py in ReadPolygon write here rather than into the polygon, so the caller reads
		/// the point through PolyPoint after each pair.
		/// </summary>
		private Point polyPoint = new Point();               // 座標データ
		/// <summary>
		/// Chooses whether ReadText's font tags go to the Zen* or the Han* properties of a text
		/// object.
		/// </summary>
		private bool fontZenkaku;                            // 旧フォントが全角か

		/// <summary>
		/// Scratch cell that ReadList fills with the StartColumn/StartRow/EndColumn/EndRow of a
		/// merge range. The caller takes it through MergeCell.
		/// </summary>
		private CxData mergeCell = new CxData();             // データオブジェクト

		/// <summary>
		/// Paired with ConvPaperSize by index. ReadPage looks up the read value here and takes the
		/// entry at the same index from ConvPaperSize.
		/// </summary>
		private int[] CfxPaperSize;                          //XMLからCfx用のPaperSize配列に変換するために使用
		/// <summary>
		/// Result table for the lookup in CfxPaperSize, with the same length and order.
		/// </summary>
		private int[] ConvPaperSize;                         //Cfx用配列からCosmiC2 PaperSize配列に変換するために使用
		/// <summary>
		/// ExtCharList values are appended here in ReadExtCharList. The result is exposed through
		/// BinExtChars.
		/// </summary>
		private string binExtChars;                          // 機種依存文字
        /// <summary>
        /// Keeps the docFlg passed to the constructor.
        /// </summary>
        private bool isDocFlg;		                         // 文書読込みかどうか.

		/// <summary>
		/// コンストラクタ
		/// </summary>
		/// <param name="common">共通データ</param>
		/// <param name="work">作業ファイル管理クラス</param>
		public ReadProperty( ref ReadCommon common, WorkFile work, bool docFlg)
		{
			// Only the reference is kept, so state changes that other readers make on the same
			// ReadCommon (TermNo, TermObjNo) are seen here.
			readCom = common;
			workFile = work;
            isDocFlg = docFlg;

			// Init runs before the mode branch, so the work fields have the same starting values
			// in both document and form mode.
			Init();

			// Only one of the two set-ups happens. Document mode gets the change reader used by
			// the Update* sections, and form mode gets the paper-size tables used by ReadPage's
			// PaperSize tag.
			if( docFlg == true)
			{
				// 文書である場合
				updateProp = new ReadUpdateProperty( ref common, work);
				// Starts the change slots empty; each successful updateProp read overwrites them.
				propertyId = EmPropertyId.None;
				data = null;
			}
			else
			{
				// setting data of Printer-Page Conversion.
				CfxPaperSize = new int[]{ 8,	11,	13,
					9,	12,	43,
					256}; 

				// Index-aligned with CfxPaperSize. For example, a read value of 11 is found at
				// index 1 of CfxPaperSize, so PaperNo becomes ConvPaperSize[1], which is 9.
				ConvPaperSize = new int[]{ 8,	9,	11,
					12,	13,	43,
					256};
			}
			
		}

		/// <summary>
		/// 作業変数の初期化を行なう
		/// </summary>
		private void Init()
		{
			// The defaults give half-width fonts, text routed to DummyData, whole-box borders
			// (edge -1) and empty buffers.
			fontZenkaku = false;
			dummyClearFlg = true;
			dataTmp = "";
			optionFlag = 0;
			childListFlg = false;
			// -1 falls outside 0..3, so ReadBox applies line tags to the whole box until the
			// caller sets Edge.
			edge = -1;
			limit = 0;
			binExtChars = "";
		}

		/// <summary>
		/// 変更ﾌﾟﾛﾊﾟﾃｨ情報
		/// </summary>
		internal ReadUpdateProperty UpdateProp
		{
			// Null for instances built with docFlg false.
			get { return updateProp; }
		}

		/// <summary>
		/// オプションフラグ
		/// </summary>
		public long OptionFlag
		{
			// Value of the document header's Flag tag, or 0 if none was read.
			get { return optionFlag; }
		}

		/// <summary>
		/// 文書名
		/// </summary>
		public string DocumentName
		{
			// Null until a document header Name tag has been read.
			get { return documentName; }
		}

		/// <summary>
		/// 変更端位置
		/// </summary>
		public int Edge
		{
			get { return edge; }
			// The caller sets this before a border's line tags and resets it afterwards. ReadBox
			// reads it on every LineStyle, LineWidth and LineColor tag.
			set { edge = value; }
		}

		/// <summary>
		/// 座標
		/// </summary>
		public Point PolyPoint
		{
			// Point is a struct, so this returns a copy. It must be read after Px and Py have been
			// processed to see the new values.
			get { return polyPoint; }
			set { polyPoint = value; }
		}

		/// <summary>
		/// 全角データ
		/// </summary>
		public bool FontZenkaku
		{
			get { return fontZenkaku; }
			// The caller sets this before the font tags of a text object to steer them to the
			// full-width (Zen) properties.
			set { fontZenkaku = value; }
		}

		/// <summary>
		/// ダミーデータ消去フラグ
		/// </summary>
		public bool DummyClearFlg
		{
			get { return dummyClearFlg; }
			// Read in ReadText on every Text/TextData tag, so changing it mid-element changes
			// where later pieces go.
			set { dummyClearFlg = value; }
		}

		/// <summary>
		/// ﾃﾞｰﾀ長
		/// </summary>
		public int DataLength
		{
			get { return dataLength; }
			// The caller sets this before AfterBarAdjustSetting. It is the byte count taken from
			// the decoded Text data.
			set { dataLength = value; }
		}

		/// <summary>
		/// カウント
		/// </summary>
		public int Count
		{
			get { return count; }
			// Also the write index for Adjust/BarSize values, so setting it moves where the next
			// value lands in adjustData.
			set { count = value; }
		}

		/// <summary>
		/// 子リストフラグ
		/// </summary>
		public bool ChildListFlg
		{
			// Write-only. It governs how ReadPDF417 and ReadQR treat Name tags.
			set { childListFlg = value; }
		}

		/// <summary>
		/// 結合情報
		/// </summary>
		public CxData MergeCell
		{
			// The same instance is returned each time and ReadList keeps writing into it, so the
			// caller should take its values before the next merge range is read.
			get { return mergeCell; }
		}

		/// <summary>
		/// 機種依存文字
		/// </summary>
		public string BinExtChars
		{
			// Concatenation of all ExtCharList values read so far, or "" after Init.
			get { return binExtChars; }
		}

		/// <summary>
		/// 作成書式の変更情報を読み込む
		/// </summary>
		/// <param name="cxPrinter">作成プリンタ情報</param>
		/// <param name="cxFont">フォントクラス</param>
		/// <param name="cxHeader">ヘッダクラス</param>
		/// <param name="cxPage">作成ページクラス</param>
		/// <param name="cxLayer">レイヤクラス</param>
		/// <param name="cxObj">オブジェクトクラス</param>
		/// <param name="tag">読み込んだタグ</param>
		/// <param name="readValue">読み込んだ値</param>
		public void OrderFormProp( ref CxPrinter cxPrinter, CxFont cxFont, CxHeader cxHeader, CxPage cxPage, 
			CxLayer cxLayer, CxObject cxObj, string tag, string readValue)
		{
			// Dispatches on the section the shared reader is currently in. Sections not listed
			// here are ignored without an error.
			switch( readCom.TermNo)
			{
				case EmTagTerm.DocumentHeader :
					// 文書ﾍｯﾀﾞ
					ReadDocumentHeader( tag, readValue);
					break;
				case EmTagTerm.PrinterHeader :
					// 作成プリンタ情報
					ReadPrinterHeader( ref cxPrinter, tag, readValue);
					break;
				// Form falls through to Product, so both sections are read by ReadHeader.
				case EmTagTerm.Form :
					// ﾍｯﾀﾞ情報
				case EmTagTerm.Product :
					// 作成製品情報
                    ReadHeader(cxHeader, tag, readValue);				
					break;
				case EmTagTerm.FormInfo :
                    // Header and page tag sets do not overlap, so each tag lands on whichever of
                    // the two recognises it.
                    ReadFormInfo(cxHeader, cxPage, tag, readValue);
					break;
				case EmTagTerm.Font:
					// フォント情報
					ReadFont( cxFont, tag, readValue);
					break;
				case EmTagTerm.Page :
					// ページ情報
					ReadPage( cxPage, tag, readValue);
					break;
				case EmTagTerm.Layer :
					// レイヤ情報
					ReadLayer( cxLayer, tag, readValue);
					break;
				case EmTagTerm.Objects :
					// オブジェクト情報
					ReadObjects( cxObj, tag, readValue);
					break;
				case EmTagTerm.UpdatePrinter :
					// 変更プリンタ情報
					if( updateProp.ReadPrinterPropChange( ref cxPrinter, ref propertyId, ref data, tag, readValue))
					{
						cxPrinter.ChangeProperty( propertyId, data);
					}
					break;
				case EmTagTerm.UpdateForm :
					// 変更ヘッダ
					if( updateProp.ReadHeaderPropChange( ref propertyId, ref data, tag, readValue))
					{
						cxHeader.ChangeProperty( propertyId, data);
					}
					else if( updateProp.ReadPagePropChange( ref propertyId, ref data, tag, readValue))
					{
						cxPage.ChangeProperty( propertyId, data);
					}
					break;
				case EmTagTerm.UpdateLayer :
					// 変更レイヤ情報
					if( tag.Equals("MoveTop") || tag.Equals("MoveBottom"))
					{
						// The final argument is true for layers here and false for objects below.
						updateProp.AddMoveList( Convert.ToInt32(readValue), cxLayer.Name, tag, true);
					}
					else if( updateProp.ReadLayerPropChange( ref propertyId, ref data, tag, readValue))
					{
						cxLayer.ChangeProperty( propertyId, data);
					}
					break;
				case EmTagTerm.UpdateObject :
					// 変更オブジェクト情報（コントロール情報の順序付けも含む）
					if( tag.Equals("MoveTop") || tag.Equals("MoveBottom"))
					{
						updateProp.AddMoveList( Convert.ToInt32(readValue), cxObj.Name, tag, false);
					}
					else if( updateProp.OrderReadUpdateObj( cxObj, ref propertyId, ref data, tag, readValue))
					{
						// An object that refuses the property reports the tag as an invalid
						// element. Reading then carries on.
						if( !cxObj.ChangeProperty( propertyId, data))
						{
							readCom.XmlCom.XmlTagError( "Alvovia.CxCommon.XmlInvalidElement", tag);
						}
					}
					break;
				case EmTagTerm.AddObjects :
					// 追加オブジェクト情報
					ReadObjects( cxObj, tag, readValue);
					break;
			}
		}

		/// <summary>
		/// 文書ﾍｯﾀﾞ情報を読み込む
		/// </summary>
		/// <param name="tag">読み込んだタグ名</param>
		/// <param name="readValue">読み込んだタグ値</param>
		private void ReadDocumentHeader( string tag, string readValue)
		{
			try
			{
				// Unknown tags are ignored. Author, Keywords, Application and CreateTime go to
				// readCom.XmlCom rather than to fields of this class.
				switch ( tag)
				{
					case "Name" :
						// 文書名
						documentName = readValue;
						break;
					case "Flag" :
						// オプションフラグ
						optionFlag = Convert.ToInt64( readValue);
						break;
                    case "Author" :
                        readCom.XmlCom.Author = readValue;
                        break;
                    case "Keywords":
                        readCom.XmlCom.Keywords = readValue;
                        break;
                    case "Application":
                        readCom.XmlCom.Appication = readValue;
                        break;
                    case "CreateTime":
                        // The inner try swallows every parse failure, so a bad CreateTime leaves
                        // CreationTime as it was and reports nothing.
                        try
                        {
                            DateTime time = DateTime.Parse( readValue);
                            // For a value without zone information, DateTime.Parse yields an
                            // unspecified kind, which ToLocalTime treats as UTC. For example,
                            // "2000-01-01T00:00:00" is shifted by the local offset.
                            readCom.XmlCom.CreationTime = time.ToLocalTime();
                            break;
                        }
                        catch
                        {
                            break;
                        }
                    default :
						break;
				}
			}
			catch ( System.FormatException)
			{
				readCom.XmlCom.XmlTagError( "Alvovia.CxCommon.XmlInvalidElement", tag);
			} 
			catch ( System.InvalidCastException)
			{
				readCom.XmlCom.XmlTagError( "Alvovia.CxCommon.XmlInvalidElement", tag);
			}
		}

		/// <summary>
		/// 作成プリンタ情報を読み込む
		/// </summary>
		/// <param name="cxPrinter">作成プリンタ情報</param>
		/// <param name="tag">読み込んだタグ名</param>
		/// <param name="readValue">読み込んだタグ値</param>
		public void ReadPrinterHeader( ref CxPrinter cxPrinter, string tag, string readValue)
		{
			// Without a printer model, every printer tag is skipped.
			if( cxPrinter == null)
			{
				return;
			}

			try
			{
				switch ( tag)
				{
					case "PrinterName" :					// プリンタ名称
						cxPrinter.Name = readValue;
						break;
					case "Orientation" :					// 方向　(縦0,横1)
						// ReadEnumValue receives the enum type, the parsed number and a default
						// member. Its result is cast back to the enum.
						cxPrinter.Orientation = (EmOrientation)readCom.ReadEnumValue( typeof(EmOrientation), Convert.ToInt32( readValue), (int)EmOrientation.Horizontal);
						break;
					case "PaperSize" :						// 用紙ｻｲｽﾞ　(0:A4,1:B5,4:A3,5:B4,18:Legalhe,43:B4JIS,256:Userdef)
						// This uses the printer's own paper-size enum. ReadPage handles a
						// PaperSize tag through the lookup tables instead.
						cxPrinter.PaperSize = (Alvovia.CxCommon.Fed.Printer.EmPaperSize)readCom.ReadEnumValue( typeof(Alvovia.CxCommon.Fed.Printer.EmPaperSize), Convert.ToInt32( readValue), (int)Alvovia.CxCommon.Fed.Printer.EmPaperSize.User);			
						break;
                    case "PaperLength":						// 用紙の長さ
						// Convert.ToInt64 throws FormatException on non-numeric text, which the
						// catch below turns into a tag error.
						cxPrinter.PaperLength = Convert.ToInt64( readValue);
						break;
					case "PaperWidth" :						// 用紙の幅
						cxPrinter.PaperWidth = Convert.ToInt64( readValue);
						break;
					case "PrintScale" :						// 倍率 (%)
						cxPrinter.PrintScale = Convert.ToInt32( readValue);
						break;
					case "Copies" :							// 印刷部数
						cxPrinter.Copies = Convert.ToInt32 (readValue);
						break;
					case "PrintQuality" :					// 印刷品質　-4:Draft,-1:Low,-2:Medium,-3:High
						// Stored as a plain int, without enum handling.
						cxPrinter.PrintQuality = Convert.ToInt32 (readValue);
						break;
					case "Color" :							// カラー　1:Monochrome,2:Color
						cxPrinter.ColorMode = (EmColorMode)readCom.ReadEnumValue( typeof(EmColorMode), Convert.ToInt32( readValue), (int)EmColorMode.Color);
						break;
					case "Duplex" :							// 両面　1:Simplex,2:Horizontal,3:Vertica
						cxPrinter.Duplex = (EmDuplex)readCom.ReadEnumValue( typeof(EmDuplex), Convert.ToInt32( readValue), (int)EmDuplex.Simplex);
						break;
					case "YResolution" :					// 印刷解像度
						cxPrinter.YResolution = Convert.ToInt64 (readValue);
						break;
					case "Collate" :						// 部単位　0:Off,1:On
						cxPrinter.Collate = (EmCollate)readCom.ReadEnumValue( typeof(EmCollate), Convert.ToInt32( readValue), (int)EmCollate.False);
						break;
					case "PaperName" :						// 用紙名称
						cxPrinter.PaperName = readValue;
						break;
					case "DefaultSource" :					// 給紙方法 (手差し1, 上段給紙2, 下段給紙3)
						cxPrinter.DefaultSource = Convert.ToInt32 (readValue);
						break;

					default :
						break;
				}
			}
			catch ( System.FormatException)
			{
				readCom.XmlCom.XmlTagError( "Alvovia.CxCommon.XmlInvalidElement", tag);
			} 
			catch ( System.InvalidCastException)
			{
				readCom.XmlCom.XmlTagError( "Alvovia.CxCommon.XmlInvalidElement", tag);
			} 
		}

		/// <summary>
		/// ﾍｯﾀﾞ情報を読み込む
		/// </summary>
		/// <param name="cxHeader">ヘッダ情報</param>
		/// <param name="tag">読み込んだタグ名</param>
		/// <param name="readValue">読み込んだタグ値</param>
		public void ReadHeader( CxHeader cxHeader, string tag, string readValue)
		{
			// Without a header model, header and product tags are skipped.
			if( cxHeader == null)
			{
				return;
			}

			try
			{
                switch (tag)
                {
                    case "Name":							// 書式名称
                        cxHeader.Name = readValue;
                        break;
                    case "Author":							// 書式作成者
                        cxHeader.Creater = readValue;
                        break;
                    case "Contents":						// 書式内容
                        cxHeader.Contents = readValue;
                        break;
                    case "CreateTime":						// 書式作成日付
                        cxHeader.CreateTime = readValue;
                        break;
                    case "UpdateTime":						// 最終更新日付
                        cxHeader.UpdateTime = readValue;
                        break;
                    case "UpdateRevision":					// 最終更新版数
                        cxHeader.UpdateRevision = Convert.ToInt64(readValue);
                        break;
                    case "FormVersion":						// フォームバージョン
                        // FormVersion is stored in EditorVersion, which the Product case splits.
                        // The FormVersion tag therefore has to be read before Product for that
                        // check to use it.
                        cxHeader.EditorVersion = readValue;
                        break;
                    case "Kinsoku":							// 禁則処理詳細
                        cxHeader.Kinsoku = readValue;
                        break;
                    case "ObjectUnit":						// オブジェクト位置長さ単位 (0: 1/1440", 1: 1/2400", 2:mm, 5: 1/1200")
                        cxHeader.Unit = (Alvovia.CxCommon.Util.EmUnit)readCom.ReadEnumValue(typeof(Alvovia.CxCommon.Util.EmUnit), Convert.ToInt32(readValue), (int)Alvovia.CxCommon.Util.EmUnit.Mm);
                        break;
                    case "Flag":							// ﾌﾗｸﾞ情報
                        // The Product tag below can overwrite the flags set here.
                        cxHeader.ProductFlags = (Alvovia.CxCommon.Fed.EmProductFlags)readCom.ReadEnumValue(typeof(Alvovia.CxCommon.Fed.EmProductFlags), Convert.ToInt32(readValue), (int)Alvovia.CxCommon.Fed.EmProductFlags.Release);
                        break;
                    case "Product":							// 作成製品情報
                        // The Product value is Base64 text that must decode to exactly 24 bytes.
                        // Any other length leaves ProductFlags untouched.
                        byte[] arrByte = readCom.ConvBase64ToByte(readValue);

                        if (arrByte.Length != 24)
                        {
                            break;
                        }

                        // CnCipher.Decode fills result from arrByte. A false return ends the
                        // Product handling without change.
                        CnCipher cipher = new CnCipher();
                        byte[] result = new byte[24];
                        if (false == cipher.Decode(ref arrByte, ref result))
                        {
                            break;
                        }

                        // versionの分解
                        string version = cxHeader.EditorVersion.Replace(" ", "");
                        string[] verStr = version.Split(new char[] { ',' });
                        // Exactly four comma-separated parts are required. "1,2,0" or "1,2,0,5,6"
                        // ends the Product handling.
                        if (verStr.Length != 4)
                        {
                            break;
                        }

                        // バイナリの前半4バイトがversion情報
                        int i;
                        // Compares the leading bytes of the decoded block with the numeric version
                        // parts in order, stopping at the first difference. A part above 255
                        // throws OverflowException from Convert.ToByte.
                        for (i = 0; i < verStr.Length; i++)
                        {
                            if (result[i] != Convert.ToByte(verStr[i]))
                            {
                                break;
                            }
                        }

                        // 5バイト目の1.2フラグが等しいかどうかを求める
                        if (result[VERSION_DIGIT] == (1 - Convert.ToByte(verStr[VERSION_PRODUCT_INDEX])))
                        {
                            // 等しければflagを再設定
                            int flagText = Convert.ToByte(verStr[VERSION_PRODUCT_INDEX]) == 0 ? 1 : 0;
                            cxHeader.ProductFlags = (Alvovia.CxCommon.Fed.EmProductFlags)readCom.ReadEnumValue(typeof(Alvovia.CxCommon.Fed.EmProductFlags), Convert.ToInt32(flagText), (int)Alvovia.CxCommon.Fed.EmProductFlags.Release);
                        }
                        break;

                    default :
                        break;
                }
			}
			catch ( System.FormatException)
			{
				readCom.XmlCom.XmlTagError( "Alvovia.CxCommon.XmlInvalidElement", tag);
			} 
			catch ( System.InvalidCastException)
			{
				readCom.XmlCom.XmlTagError( "Alvovia.CxCommon.XmlInvalidElement", tag);
			}
		}


        /// <summary>
        /// ﾌｫｰﾑ情報を読み込む
        /// </summary>
        /// <param name="cxHeader">ヘッダ情報</param>
        /// <param name="tag">読み込んだタグ名</param>
        /// <param name="readValue">読み込んだタグ値</param>
        public void ReadFormInfo(CxHeader cxHeader, CxPage cxPage, string tag, string readValue)
        {
            // Every tag is offered to both readers. Each ignores tags it does not know and returns
            // at once when its model is null.
            this.ReadHeader(cxHeader, tag, readValue);
            this.ReadPage(cxPage, tag, readValue);
        }

		/// <summary>
		/// フォント情報を読み込む
		/// </summary>
		/// <param name="cxFont">フォントクラス</param>
		/// <param name="tag">読み込んだタグ名</param>
		/// <param name="readValue">読み込んだタグ値</param>
		public void ReadFont( CxFont cxFont, string tag, string readValue)
		{
			// Without a font model, font tags are skipped.
			if( cxFont == null)
			{
				return;
			}

			try
			{
				switch ( tag)
				{
					case "FontNo" :							// フォント番号	
						cxFont.FontNo = Convert.ToInt32 (readValue);
						break;
					case "FontName" :						// フォント名称
						cxFont.Name = readValue;
						break;
					case "ExternFont" :						// 外字フォントフラグ
						// Convert.ToBoolean accepts only "True" or "False" in any letter case. "1"
						// throws FormatException and is reported as a tag error.
						cxFont.ExternFont = Convert.ToBoolean (readValue);
						break;
					case "CharacterSet" :					// 文字セット	1=漢字	2=英数
						cxFont.CharSet = (EmFontChar)readCom.ReadEnumValue( typeof(EmFontChar), Convert.ToInt32( readValue), (int)EmFontChar.ShiftJis);
						break;
					case "PitchAndFamily" :					// フォントビン・ファミリの値
						// Convert.ToByte accepts 0 to 255. A larger number throws
						// OverflowException, which these catch blocks do not handle.
						cxFont.PitchAndFamily = Convert.ToByte (readValue);
						break;
					case "FontType" :						// フォントタイプ	0=Display	4=DotMatrix	8=Raster
						cxFont.FontType = (EmFontType)readCom.ReadEnumValue( typeof(EmFontType), Convert.ToInt32( readValue), (int)EmFontType.Device);
						break;

					default :
						break;
				}
			}
			catch ( System.FormatException)
			{
				readCom.XmlCom.XmlTagError( "Alvovia.CxCommon.XmlInvalidElement", tag);
			} 
			catch ( System.InvalidCastException)
			{
				readCom.XmlCom.XmlTagError( "Alvovia.CxCommon.XmlInvalidElement", tag);
			}
		}

		/// <summary>
		/// ページ情報を読み込む
		/// </summary>
		/// <param name="cxPage">ページクラス</param>
		/// <param name="tag">読み込んだタグ名</param>
		/// <param name="readValue">読み込んだタグ値</param>
		public void ReadPage( CxPage cxPage, string tag, string readValue)
		{
			// Without a page model, page tags are skipped.
			if( cxPage == null)
			{
				return;
			}

			try
			{
				switch ( tag)
				{
					case "FormNo" :
						// FormNo writes PaperNo directly. If both FormNo and PaperSize appear, the
						// later tag decides.
						cxPage.PaperNo = Convert.ToInt32 (readValue);
						break;
					case "FormSizeX" :
						cxPage.PaperWidth = Convert.ToInt64 (readValue);
						break;
					case "FormSizeY" :
						cxPage.PaperLength = Convert.ToInt64 (readValue);
						break;
					case "PaperSize" :						// 用紙ｻｲｽﾞ
						// PaperNo starts at 256 and is replaced only if the value is found in
						// CfxPaperSize. For example, 11 gives 9, and a value such as 5 that is not
						// in the table keeps 256.
						cxPage.PaperNo = 256;
						int paperSize = Convert.ToInt32 (readValue);
						// Requires the tables built in form mode. The first match wins and ends
						// the search.
						for (int i = 0; i < CfxPaperSize.Length; i++)
						{
							if (CfxPaperSize[i] == paperSize)
							{
								cxPage.PaperNo = ConvPaperSize[i];
								break;
							}
						}
						break;
					case "Orientation" :					// 方向
						// Same orientation handling as the printer header, with Horizontal as the
						// default member.
						cxPage.Orientation = (EmOrientation)readCom.ReadEnumValue( typeof(EmOrientation), Convert.ToInt32( readValue), (int)EmOrientation.Horizontal);
						break;
					case "MarginLeft" :						// 余白左
						// The four margins are stored as 64-bit values in whatever unit the
						// header's ObjectUnit defines.
						cxPage.LeftMargin = Convert.ToInt64 (readValue);
						break;
					case "MarginTop" :						// 余白上
						cxPage.TopMargin = Convert.ToInt64 (readValue);
						break;
					case "MarginRight" :					// 余白右
						cxPage.RightMargin = Convert.ToInt64 (readValue);
						break;
					case "MarginBottom" :					// 余白下
						cxPage.BottomMargin = Convert.ToInt64 (readValue);
						break;

					default :
						break;
				}
			}
			catch ( System.FormatException)
			{
				readCom.XmlCom.XmlTagError( "Alvovia.CxCommon.XmlInvalidElement", tag);
			} 
			catch ( System.InvalidCastException)
			{
				readCom.XmlCom.XmlTagError( "Alvovia.CxCommon.XmlInvalidElement", tag);
			}
		}

		/// <summary>
		/// レイヤー情報を読みと込む
		/// </summary>
		/// <param name="cxLayer">レイヤ情報</param>
		/// <param name="tag">読み込んだタグ名</param>
		/// <param name="readValue">読み込んだタグ値</param>
		public void ReadLayer( CxLayer cxLayer, string tag, string readValue)
		{
			// Without a layer model, layer tags are skipped.
			if( cxLayer == null)
			{
				return;
			}

			try
			{
				switch ( tag)
				{
					case "VisibleAtDesign" :
						cxLayer.VisibleAtDesign = Convert.ToBoolean (readValue);
						break;
					case "VisibleAtPrint" :
						cxLayer.VisibleAtPrint = Convert.ToBoolean (readValue);
						break;
					case "TransparentAtDesign" :
						cxLayer.TransparentAtDesign = Convert.ToBoolean (readValue);
						break;
					case "TransparentAtPrint" :
						cxLayer.TransparentAtPrint = Convert.ToBoolean (readValue);
						break;
					case "GridCPI" :
						cxLayer.GridCpi = Convert.ToInt64 (readValue);
						break;
					case "GridLPI" :
						cxLayer.GridLpi = Convert.ToInt64 (readValue);
						break;
					case "LayerMode" :
						// ReadEnumValue gets Ap as the default member for the layer mode.
						cxLayer.LayerMode = (EmLayerMode)readCom.ReadEnumValue( typeof(EmLayerMode), Convert.ToInt32( readValue), (int)EmLayerMode.Ap);
						break;
					case "BackColor" :
						// Colours arrive as text and are converted by readCom.ConvStringToColor.
						cxLayer.BackColor = readCom.ConvStringToColor( readValue);
						break;
					case "GridColor" :
						cxLayer.GridColor = readCom.ConvStringToColor( readValue);
						break;
					case "GridType" :
						cxLayer.GridMode = (EmLayerGridMode)readCom.ReadEnumValue( typeof(EmLayerGridMode), Convert.ToInt32( readValue), (int)EmLayerGridMode.Line);
						break;
					case "GridAttach" :
						cxLayer.GridAttach = (EmLayerGridAttach)readCom.ReadEnumValue( typeof(EmLayerGridAttach), Convert.ToInt32( readValue), (int)EmLayerGridAttach.Off);
						break;
					case "PrintDpiX" :
						cxLayer.PrintDpiX = Convert.ToInt64 (readValue);
						break;
					case "PrintDpiY" :
						cxLayer.PrintDpiY = Convert.ToInt64 (readValue);
						break;

					default :
						break;
				}
			}
			catch ( System.FormatException)
			{
				readCom.XmlCom.XmlTagError( "Alvovia.CxCommon.XmlInvalidElement", tag);
			} 
			catch ( System.InvalidCastException)
			{
				readCom.XmlCom.XmlTagError( "Alvovia.CxCommon.XmlInvalidElement", tag);
			} 
		}

		/// <summary>
		/// オブジェクト情報を読み込む
		/// </summary>
		/// <param name="cxObj">オブジェクト情報</param>
		/// <param name="tag">読み込んだタグ名</param>
		/// <param name="readValue">読み込んだタグ値</param>
		public void ReadObjects( CxObject cxObj, string tag, string readValue)
		{
			// With no current object, nothing is read, including the field tags below.
			if( cxObj == null)
			{
				return;
			}

			// TermObjNo names the element type being read. The matching handler must agree with
			// the runtime type of cxObj, because each handler casts it.
			switch( readCom.TermObjNo)
			{
				case EmObjTagTerm.Arc :
					ReadArc( cxObj, tag, readValue);			// 円弧
					break;
                // Barcode falls through to BarcodeField, so both use the same reader. The same
                // applies to Data, Image, Pdf417 and QR below.
                case EmObjTagTerm.Barcode:
                    // バーコード
                case EmObjTagTerm.BarcodeField:
					ReadBarcodeField( cxObj, tag, readValue);	// バーコードフィールド
					break;
				case EmObjTagTerm.RoundBox :
					ReadRoundBox( cxObj, tag, readValue);		// 角丸四角
					break;
				case EmObjTagTerm.Circle :
					ReadCircle( cxObj, tag, readValue);			// 円
					break;
                case EmObjTagTerm.Data:
                    //　データ
                case EmObjTagTerm.DataField:
					ReadDataField( cxObj, tag, readValue);		//　データフィールド
					break;
				case EmObjTagTerm.Field :
					ReadField( cxObj, tag, readValue);			// フィールド
					break;
                case EmObjTagTerm.Image:
                    // イメージ
                case EmObjTagTerm.ImageField:
					ReadImageField( cxObj, tag, readValue);		// イメージフィールド
					break;
				case EmObjTagTerm.Line :
					ReadLine( cxObj, tag, readValue);			// 線
					break;
				case EmObjTagTerm.List :
					ReadList( cxObj, tag, readValue);			// リスト
					break;
				case EmObjTagTerm.MacroPdf417 :
					ReadMacroPdf( cxObj, tag, readValue);		// マクロPDF417
					break;
                case EmObjTagTerm.Pdf417:
                    // PDF417
                case EmObjTagTerm.Pdf417Field:
					ReadPDF417Field( cxObj, tag, readValue);	// PDF417
					break;
				case EmObjTagTerm.Polygon :
					ReadPolygon( cxObj, tag, readValue);		// 多角形
					break;
                case EmObjTagTerm.QR:
                    // QRコード
                case EmObjTagTerm.QRField:
                    // QRコード
                case EmObjTagTerm.QRSmall:
                    // QRコード
					ReadQRField( cxObj, tag, readValue);		// QRコード
					break;
				case EmObjTagTerm.Label :
					ReadLabel( cxObj, tag, readValue);			// ラベルフィールド
					break;
				case EmObjTagTerm.LabelField :
					ReadLabelField( cxObj, tag, readValue);		// ラベル
					break;
				case EmObjTagTerm.Ole :
					// Ole objects are read with the image reader, so cxObj must be castable to
					// CxImage. Otherwise the cast error is reported as a tag error.
					ReadImageField( cxObj, tag, readValue);		// Embedded OLE
					break;
                case EmObjTagTerm.Group:
                    // Groups accept only the common object tags.
                    ReadGroup(cxObj, tag, readValue);           // グループ
                    break;
			}
            
            // Objects marked as fields also see every tag in ReadField. FieldNo, URL and Expire
            // are handled there, whatever the object type.
            if (cxObj.IsFieldFlg)
            {
                ReadField(cxObj, tag, readValue);
            }
		}

		/// <summary>
		/// 円弧オブジェクトを読み込む
		/// </summary>
		/// <param name="cxObj">オブジェクトクラス</param>
		/// <param name="tag">読み込んだタグ名</param>
		/// <param name="readValue">読み込んだタグ値</param>
		public void ReadArc( CxObject cxObj, string tag, string readValue)
		{
			// A wrong object type throws InvalidCastException here, which the catch reports as a
			// tag error for this tag.
			CxArc setObj = (CxArc)cxObj;

			try
			{
				switch ( tag)
				{
					case "ArcType" :								// 円弧を施すﾀｲﾌﾟ　1=円弧 2=円ｸﾞﾗﾌ  3=扇形 4=弦
						setObj.ArcType = (EmArcType)readCom.ReadEnumValue( typeof(EmArcType), Convert.ToInt32( readValue), (int)EmArcType.Arc);
						break;
					case "StartAngle" :								// 開始角度
						setObj.StartAngle = Convert.ToInt64( readValue);
						break;
					case "EndAngle" :								// 終了角度
						setObj.EndAngle = Convert.ToInt64( readValue);
						break;
                    case "Kind" :                   // 旧バージョンのキータグ(ArcTypeと同等値)
                        // Kind sets the same property as ArcType. When both appear, the later tag
                        // wins.
                        setObj.ArcType = (EmArcType)readCom.ReadEnumValue(typeof(EmArcType), Convert.ToInt32(readValue), (int)EmArcType.Arc);
			        	break;
		
					default :
						// The remaining tags go to the circle reader, which casts the same object
						// to CxCircle.
						ReadCircle( cxObj, tag, readValue);			// CxCircleクラス情報を読み込む
						break;
				}
			}
			catch ( System.FormatException)
			{
				readCom.XmlCom.XmlTagError( "Alvovia.CxCommon.XmlInvalidElement", tag);
			} 
			catch ( System.InvalidCastException)
			{
				readCom.XmlCom.XmlTagError( "Alvovia.CxCommon.XmlInvalidElement", tag);
			}
		}

		/// <summary>
		/// BARｸﾗｽを読み込む
		/// </summary>
		/// <param name="cxObj">オブジェクトクラス</param>
		/// <param name="tag">読み込んだタグ名</param>
		/// <param name="readValue">読み込んだタグ値</param>
		public void ReadBar( CxObject cxObj, string tag, string readValue)
		{
			// Shared by the barcode, PDF417 and QR readers for the tags they do not handle
			// themselves.
			CxBar setObj = (CxBar)cxObj;

			try
			{
				switch ( tag)
				{
					case "FieldFlag" :								// フィールドフラグ
						bool fieldFlag;
						// Numeric text is read as an integer, where 0 means false and any other
						// integer means true. For example, "2" gives true. Non-numeric text must
						// be "True" or "False".
						if( readCom.IsNumeric(readValue))
						{
                            fieldFlag = Convert.ToBoolean(Convert.ToInt32(readValue));
							setObj.IsField = fieldFlag;
						}
						else
						{
							fieldFlag = Convert.ToBoolean(readValue);
							setObj.IsField = fieldFlag;
						}
						break;
					case "AdjustType" :								// 調整タイプ
						setObj.AdjustType = (EmBarAdjustType)readCom.ReadEnumValue( typeof(EmBarAdjustType), Convert.ToInt32( readValue), (int)EmBarAdjustType.Defalut);
						break;
					case "FillColor" :								// ﾊﾞｰｺｰﾄﾞカラーを含めて
						setObj.BarcodeColor = readCom.ConvStringToColor( readValue);
						break;
					case "Text" :												// データ列
						// Text pieces are concatenated in dataTmp. AfterBarAdjustSetting later
						// decodes them as Base64.
						dataTmp += readValue;
                        break;
					case "DataType" :
						setObj.InputDataType = (EmDataType)readCom.ReadEnumValue( typeof(EmDataType),
							Convert.ToInt32( readValue), (int)EmDataType.Text );
						break;

					default :
						// The end of the bar chain is the common object reader.
						ReadObject( cxObj, tag, readValue);		// CxObjectクラス情報を読み込む
						break;
				}
			}
			catch ( System.FormatException)
			{
				readCom.XmlCom.XmlTagError( "Alvovia.CxCommon.XmlInvalidElement", tag);
			} 
			catch ( System.InvalidCastException)
			{
				readCom.XmlCom.XmlTagError( "Alvovia.CxCommon.XmlInvalidElement", tag);
			}
		}

		/// <summary>
		/// CxBarcodeクラスを読み込む
		/// </summary>
		/// <param name="cxObj">オブジェクトクラス</param>
		/// <param name="tag">読み込んだタグ名</param>
		/// <param name="readValue">読み込んだタグ値</param>
		public void ReadBarcode( CxObject cxObj, string tag, string readValue)
		{
			// The object must be castable to CxBarcode, and ReadBar casts it again to CxBar for
			// the fall-through tags.
			CxBarcode setObj = (CxBarcode)cxObj;

			try
			{
				switch ( tag)
				{
					case "BarcodeType" :
						setObj.BarcodeType = (EmBarcodeType)readCom.ReadEnumValue( typeof(EmBarcodeType), Convert.ToInt32( readValue), (int)EmBarcodeType.Code128);
						break;
					case "CheckDigit" :							// ﾁｪｯｸﾃﾞｼﾞｯﾄ
						bool check;
						if( readCom.IsNumeric(readValue))
						{
                            check = Convert.ToBoolean(Convert.ToInt32(readValue));
							setObj.CheckDigit = check;
						}
						else
						{
							check = Convert.ToBoolean(readValue);
							setObj.CheckDigit = check;
						}
						break;
					case "BarWidth" :
						setObj.BarWidth = Convert.ToInt64( readValue);
						break;
					case "BarAdjust" :
						setObj.BarAdjust = Convert.ToInt64( readValue);
						break;
					case "SupposeLength" :
						setObj.Length = Convert.ToInt64( readValue);
						break;
					case "Adjust" :
					case "BarSize" :
						// Stores the value at the current count, then advances it.
						// BeforeBarAdjustSetting must have run first, and the 100-entry array
						// allows up to 100 values per barcode. For example, three BarSize tags
						// fill slots 0 to 2 and leave count at 3.
						adjustData[count++] = Convert.ToInt64( readValue);
						break;
					case "DummyData" :
						setObj.DummyData = readValue;
						break;
					case "StandardSize" :
                        if (this.readCom.IsNumeric(readValue))
                        {
                            // Same numeric-or-boolean rule as FieldFlag.
                            setObj.StdSize = Convert.ToBoolean(Convert.ToInt32(readValue));
                        }
                        else
                        {
                            setObj.StdSize = Convert.ToBoolean(readValue);
                        }

						break;

					default :
						// Tags not specific to barcodes continue into ReadBar.
						ReadBar( cxObj, tag, readValue);			// CxBarクラス情報を読む
						break;
				}
			}
			catch ( System.FormatException)
			{
				readCom.XmlCom.XmlTagError( "Alvovia.CxCommon.XmlInvalidElement", tag);
			} 
			catch ( System.InvalidCastException)
			{
				readCom.XmlCom.XmlTagError( "Alvovia.CxCommon.XmlInvalidElement", tag);
			}
		}

		/// <summary>
		/// CxBarcodeFieldクラスを読み込む
		/// </summary>
		/// <param name="cxObj">オブジェクトクラス</param>
		/// <param name="tag">読み込んだタグ名</param>
		/// <param name="readValue">読み込んだタグ値</param>
		public void ReadBarcodeField( CxObject cxObj, string tag, string readValue)
		{
			// Barcode fields have no tags of their own and use the barcode reader.
			ReadBarcode( cxObj, tag, readValue);
		}

		/// <summary>
		/// クラス境界線情報を読みこむ
		/// </summary>
		/// <param name="cxBorder">要素情報</param>
		/// <param name="tag">読み込んだタグ名</param>
		/// <param name="readValue">読み込んだタグ値</param>
		public bool ReadBorder( CxBorder cxBorder, string tag, string readValue)
		{
			// Returns true only when the tag is one of the three line tags and its value parsed.
			// Callers use false to pass the tag on to ReadGraphic.
			bool Ret = true;
			try
			{
				switch( tag)
				{
					case "LineStyle" :								// 線の種類
						cxBorder.LineStyle = (EmLineStyle)readCom.ReadEnumValue( typeof(EmLineStyle), Convert.ToInt32( readValue), (int)EmLineStyle.Solid);
						break;
					case "LineWidth" :								// 線幅
						cxBorder.LineWidth = Convert.ToInt64 (readValue);
						break;
					case "LineColor" :								// 枠色
						cxBorder.LineColor = readCom.ConvStringToColor( readValue);
						break;
					default :
						// A false result here means "not a border tag".
						Ret = false;
						break;
				}
			}
			catch ( System.FormatException)
			{
				readCom.XmlCom.XmlTagError( "Alvovia.CxCommon.XmlInvalidElement", tag);
				// After a parse error the result is also false. The caller then offers the same
				// tag to ReadGraphic, which for LineStyle parses it again and can report a second
				// error.
				Ret = false;
			} 
			catch ( System.InvalidCastException)
			{
				readCom.XmlCom.XmlTagError( "Alvovia.CxCommon.XmlInvalidElement", tag);
				Ret = false;
			}
			return Ret;
		}

		/// <summary>
		/// CxBoxクラスを読み込む
		/// </summary>
		/// <param name="cxObj">オブジェクトクラス</param>
		/// <param name="tag">読み込んだタグ名</param>
		/// <param name="readValue">読み込んだタグ値</param>
		public void ReadBox( CxObject cxObj, string tag, string readValue)
		{
			// Also reached from ReadImage, ReadRoundBox and ReadText, so it runs for all
			// box-shaped objects.
			CxBox setObj = (CxBox)cxObj;

			try
			{
				switch ( tag)
				{
					case "LineStyle" :								// 線種（1:実線、2:破線、・・・）
                        {
                            EmLineStyle lineStyle = (EmLineStyle)readCom.ReadEnumValue( typeof(EmLineStyle), Convert.ToInt32( readValue), (int)EmLineStyle.Solid);
                            // The current edge decides the target. Init's -1, or any value outside
                            // 0..3, sets the box-wide style, while for example Edge = 2 sets only
                            // GetBorder(2).
                            if( edge < 0 || edge > 3)
                            {
                                setObj.LineStyle = lineStyle;
                            }
                            else
                            {
                                setObj.GetBorder( edge).LineStyle = lineStyle;
                            }
                        }
                        break;
					case "LineWidth" :								// 線幅
                        if( edge < 0 || edge > 3)
                        {
                            setObj.LineWidth = Convert.ToInt64 (readValue);
                        }
                        else
                        {
                            setObj.GetBorder( edge).LineWidth = Convert.ToInt64 (readValue);
                        }
                        break;
					case "LineColor" :								// 線色
                        if( edge < 0 || edge > 3)
                        {
                            setObj.LineColor = readCom.ConvStringToColor( readValue);
                        }
                        else
                        {
                            setObj.GetBorder( edge).LineColor = readCom.ConvStringToColor( readValue);
                        }
                        break;
					// Only a false value changes anything: it turns that border off. A true value
					// leaves the border as it is. The four cases below use borders 0 to 3 for top,
					// bottom, left and right.
					case "EdgeTopLineFrame" :						// 枠（上辺）
						if( !Convert.ToBoolean (readValue))
						{
							setObj.GetBorder( 0).LineStyle = EmLineStyle.None;
						}
						break;
					case "EdgeBottomLineFrame" :						// 枠（下辺）
						if( !Convert.ToBoolean (readValue))
						{
							setObj.GetBorder( 1).LineStyle = EmLineStyle.None;
						}
						break;
					case "EdgeLeftLineFrame" :						// 枠（左辺）
						if( !Convert.ToBoolean (readValue))
						{
							setObj.GetBorder( 2).LineStyle = EmLineStyle.None;
						}
						break;
					case "EdgeRightLineFrame" :						// 枠（右辺）
						if( !Convert.ToBoolean (readValue))
						{
							setObj.GetBorder( 3).LineStyle = EmLineStyle.None;
						}
						break;

					default :
						// Non-box tags continue into the graphic reader.
						ReadGraphic( cxObj, tag, readValue);		// CxGraphicクラス情報を読み込む
						break;
				}
			}
			catch ( System.FormatException)
			{
				readCom.XmlCom.XmlTagError( "Alvovia.CxCommon.XmlInvalidElement", tag);
			} 
			catch ( System.InvalidCastException)
			{
				readCom.XmlCom.XmlTagError( "Alvovia.CxCommon.XmlInvalidElement", tag);
			}
		}

		/// <summary>
		/// CxCircleクラスを読み込む
		/// </summary>
		/// <param name="cxObj">オブジェクトクラス</param>
		/// <param name="tag">読み込んだタグ名</param>
		/// <param name="readValue">読み込んだタグ値</param>
		public void ReadCircle( CxObject cxObj, string tag, string readValue)
		{
			// Also used by ReadArc for the tags ReadArc does not handle, so the object must be
			// castable to CxCircle.
			CxCircle setObj = (CxCircle)cxObj;

			try
			{
				switch ( tag)
				{
					case "RadiusX" :								// 半径Ｘ
						setObj.HankeiX = Convert.ToInt64 (readValue);
						break;
					case "RadiusY" :								// 半径Ｙ
						setObj.HankeiY = Convert.ToInt64 (readValue);
						break;

					default :
				        // Border tags go to the circle's Border. Everything else goes on to the
				        // graphic reader.
				        if( !ReadBorder( setObj.Border, tag, readValue))
				        {
					        ReadGraphic( cxObj, tag, readValue);	// CxGraphicクラス情報を読み込む
				        }
                        break;
                }
			}
			catch ( System.FormatException)
			{
				readCom.XmlCom.XmlTagError( "Alvovia.CxCommon.XmlInvalidElement", tag);
			} 
			catch ( System.InvalidCastException)
			{
				readCom.XmlCom.XmlTagError( "Alvovia.CxCommon.XmlInvalidElement", tag);
			}
		}

		/// <summary>
		/// CxDataFieldクラスを読み込む
		/// </summary>
		/// <param name="cxObj">オブジェクトクラス</param>
		/// <param name="tag">読み込んだタグ名</param>
		/// <param name="readValue">読み込んだタグ値</param>
		public void ReadDataField( CxObject cxObj, string tag, string readValue)
		{
			// Data fields use the data reader.
			ReadData( cxObj, tag, readValue);
		}

		/// <summary>
		/// CxDataクラスを読み込む
		/// </summary>
		/// <param name="cxObj">オブジェクトクラス</param>
		/// <param name="tag">読み込んだタグ名</param>
		/// <param name="readValue">読み込んだタグ値</param>
		public void ReadData( CxObject cxObj, string tag, string readValue)
		{
			// List objects reach this method too, through ReadList's default case.
			CxData setObj = (CxData)cxObj;

			try
			{
				switch ( tag)
				{
					case "Format" :									// 基本形式
						setObj.Format = readValue;
						break;
					case "ReplaceCharacter" :						// 置換文字
						setObj.Replace = readValue;
						break;
					case "BeforeString" :
						setObj.BeforeString = readValue;
						break;
					case "AfterString" :
						setObj.AfterString = readValue;
						break;
					case "Comma" :
						// Must be "True" or "False"; other text raises a reported FormatException.
						setObj.CommaFlag = Convert.ToBoolean( readValue);
						break;

					default :
						// Formatting tags end here, and the text reader takes the rest.
						ReadText( cxObj, tag, readValue);			// CxTextクラス情報を読み込む
						break;
				}
			}
			catch ( System.FormatException)
			{
				readCom.XmlCom.XmlTagError( "Alvovia.CxCommon.XmlInvalidElement", tag);
			} 
			catch ( System.InvalidCastException)
			{
				readCom.XmlCom.XmlTagError( "Alvovia.CxCommon.XmlInvalidElement", tag);
			}
		}

		/// <summary>
		/// CxFieldクラスを読み込む
		/// </summary>
		/// <param name="cxObj">オブジェクトクラス</param>
		/// <param name="tag">読み込んだタグ名</param>
		/// <param name="readValue">読み込んだタグ値</param>
		public void ReadField( CxObject cxObj, string tag, string readValue)
		{
			// Works on any CxObject without a cast, and unknown tags are ignored with no
			// forwarding.
			try
			{
				switch ( tag)
				{
					case "FieldNo" :
						cxObj.FieldNo = Convert.ToInt32 (readValue);
						break;
					case "URL" :
						cxObj.Url = readValue;
						break;
					case "Expire" :
						// Expire is kept in this reader's limit field, not on the object.
						limit = Convert.ToInt64 (readValue);
						break;
				}
			}
			catch ( System.FormatException)
			{
				readCom.XmlCom.XmlTagError( "Alvovia.CxCommon.XmlInvalidElement", tag);
			} 
			catch ( System.InvalidCastException)
			{
				readCom.XmlCom.XmlTagError( "Alvovia.CxCommon.XmlInvalidElement", tag);
			}
		}

		/// <summary>
		/// CxGraphicクラスを読み込む
		/// </summary>
		/// <param name="cxObj">オブジェクトクラス</param>
		/// <param name="tag">読み込んだタグ名</param>
		/// <param name="readValue">読み込んだタグ値</param>
		public void ReadGraphic( CxObject cxObj, string tag, string readValue)
		{
			// Shared end point for circle, line, polygon and box readers before ReadObject.
			CxGraphic setObj = (CxGraphic)cxObj;

			try
			{
				switch ( tag)
				{
					case "FillPattern" :							// 塗りﾊﾟﾀｰﾝ
						setObj.FillPattern = (EmFillPattern)readCom.ReadEnumValue( typeof(EmFillPattern), Convert.ToInt32( readValue), (int)EmFillPattern.None);
						break;
					case "FillColor" :								// 塗り前色
						setObj.FillColor = readCom.ConvStringToColor( readValue);
						break;
					case "BackColor" :								// 塗り後色
						setObj.BackColor = readCom.ConvStringToColor( readValue);
						break;
					case "LineStyle" :								// 線種（グラフィックの）
						// In this method the default member is None, while ReadBorder and ReadBox
						// use Solid for the same tag.
						setObj.LineStyle = (EmLineStyle)readCom.ReadEnumValue( typeof(EmLineStyle), Convert.ToInt32( readValue), (int)EmLineStyle.None);
						break;

					case "Transparent" :							// 透明フラグ
						// The boolean is mapped onto a percentage, where true becomes 100 and
						// false becomes 0.
						if( Convert.ToBoolean (readValue))
						{
							setObj.Transparent = 100;
						}
						else
						{
							setObj.Transparent = 0;
						}
						break;

					case "Frame" :
						setObj.Frame = Convert.ToBoolean (readValue);
						break;

					default :
						// Anything not graphic-specific goes to the common object reader.
						ReadObject( cxObj, tag, readValue);		// CxObjectクラス情報を読み込む
						break;
				}
			}
			catch ( System.FormatException)
			{
				readCom.XmlCom.XmlTagError( "Alvovia.CxCommon.XmlInvalidElement", tag);
			} 
			catch ( System.InvalidCastException)
			{
				readCom.XmlCom.XmlTagError( "Alvovia.CxCommon.XmlInvalidElement", tag);
			}
		}

		/// <summary>
		/// CxImageクラスを読み込む
		/// </summary>
		/// <param name="cxObj">オブジェクトクラス</param>
		/// <param name="tag">読み込んだタグ名</param>
		/// <param name="readValue">読み込んだタグ値</param>
		public void ReadImage( CxObject cxObj, string tag, string readValue)
		{
			// Also used for image fields and embedded OLE objects.
			CxImage setObj = (CxImage)cxObj;

			try
			{
				switch ( tag)
				{
					case "FileName" :								// ＢＭＰファイル名
						setObj.FileName = readValue;
						break;
					case "Embed" :									// 添付フラグ
						setObj.Embed = Convert.ToBoolean (readValue);
						break;
					case "KeepRatio" :								// 原寸大フラグ
						setObj.KeepRatio = Convert.ToBoolean (readValue);
						break;
					case "BitmapType" :								// BMPﾌｧｲﾙﾌｫｰﾏｯﾄ  1=1bit  4=4bit  8=8bit  24=24bit
						// The default passed to ReadEnumValue here is -1, not a named member.
						setObj.ImageType = (EmImageType)readCom.ReadEnumValue( typeof(EmImageType), Convert.ToInt32( readValue), -1);
						break;
					case "Image" :
					case "BitmapData" :
						// Image and BitmapData pieces are concatenated in dataTmp.
						// SetImageTempFile or SetImageFieldDummyData consumes them afterwards.
						dataTmp += readValue;
						break;
					case "ImageAdjust" :							// 画像調整(1:On,0:Off)
                        // An integer value sets the flag only when it is 1, so for example "0" or
                        // "2" gives false. Non-numeric text lands in the inner catch and is read
                        // as a boolean. If that also fails, the FormatException reaches the outer
                        // catch and is reported.
                        try
                        {
                            int type = Convert.ToInt32(readValue);
                            if (type == 1)
                            {
                                setObj.ImageAbjust = true;
                            }
                            else
                            {
                                setObj.ImageAbjust = false;
                            }
                            break;
                        }
                        catch
                        {
						    setObj.ImageAbjust = Convert.ToBoolean (readValue);
						    break;
                        }

					case "ImageDpi" :
						setObj.ImageDpi = Convert.ToInt64 (readValue);
						break;
					case "DocumentFlag" :
						setObj.DocumentFlag = Convert.ToBoolean (readValue);
						break;
					case "BitmapWidth" :
						setObj.ImageWidth = Convert.ToInt64 (readValue);
						break;
					case "BitmapHeight" :
						setObj.ImageHeight = Convert.ToInt64 (readValue);
						break;
					case "DataSize" :								// 添付時のみ ヘッダデータサイズを登録
						// Convert.ToUInt64 rejects negative text such as "-1" with an
						// OverflowException, which these catch blocks do not handle.
						setObj.DataSize = Convert.ToUInt64( readValue);
						break;

					default :
						// The remaining tags go to the box reader, which handles borders, then
						// graphics, then common properties.
						ReadBox( cxObj, tag, readValue);			// CxBoxクラス情報を読み込む
						break;
				}
			}
			catch ( System.FormatException)
			{
				readCom.XmlCom.XmlTagError( "Alvovia.CxCommon.XmlInvalidElement", tag);
			} 
			catch ( System.InvalidCastException)
			{
				readCom.XmlCom.XmlTagError( "Alvovia.CxCommon.XmlInvalidElement", tag);
			}
		}

		/// <summary>
		/// CxImageFieldクラスを読み込む
		/// </summary>
		/// <param name="cxObj">オブジェクトクラス</param>
		/// <param name="tag">読み込んだタグ名</param>
		/// <param name="readValue">読み込んだタグ値</param>
		public void ReadImageField( CxObject cxObj, string tag, string readValue)
		{
			// Image fields use the image reader.
			ReadImage( cxObj, tag, readValue);
		}

		/// <summary>
		/// CxLabelクラスを読み込む
		/// </summary>
		/// <param name="cxObj">オブジェクトクラス</param>
		/// <param name="tag">読み込んだタグ名</param>
		/// <param name="readValue">読み込んだタグ値</param>
		public void ReadLabel( CxObject cxObj, string tag, string readValue)
		{
			// The cast checks that the object is a CxLabel. All tags then go to the text reader.
			CxLabel setObj = (CxLabel)cxObj;

			try
			{
				// ReadText catches its own parse errors, so these catch blocks rarely fire.
				ReadText( cxObj, tag, readValue);				// CxTextクラス情報を読み込む
			}
			catch ( System.FormatException)
			{
				readCom.XmlCom.XmlTagError( "Alvovia.CxCommon.XmlInvalidElement", tag);
			} 
			catch ( System.InvalidCastException)
			{
				readCom.XmlCom.XmlTagError( "Alvovia.CxCommon.XmlInvalidElement", tag);
			}
		}

		/// <summary>
		/// CxLabelFieldクラスを読み込む
		/// </summary>
		/// <param name="cxObj">オブジェクトクラス</param>
		/// <param name="tag">読み込んだタグ名</param>
		/// <param name="readValue">読み込んだタグ値</param>
		public void ReadLabelField( CxObject cxObj, string tag, string readValue)
		{
			// Label fields use the label reader.
			ReadLabel( cxObj, tag, readValue);
		}

		/// <summary>
		/// CxLineクラスを読み込む
		/// </summary>
		/// <param name="cxObj">オブジェクトクラス</param>
		/// <param name="tag">読み込んだタグ名</param>
		/// <param name="readValue">読み込んだタグ値</param>
		public void ReadLine( CxObject cxObj, string tag, string readValue)
		{
			// Lines are stored as a CxPolygon whose first two points are the start and end.
			CxPolygon setObj = (CxPolygon)cxObj;

			try
			{
				switch ( tag)
				{
					case "StartX" :									// 始点Ｘ座標
						// StartX and StartY are taken here, so for lines they never reach
						// ReadObject's StartX/StartY.
						setObj.PointArray[0].X = Convert.ToInt32 (readValue);
						break;
					case "StartY" :									// 始点Ｙ座標
						setObj.PointArray[0].Y = Convert.ToInt32 (readValue);
						break;
					case "EndX" :									// 終点Ｘ座標
						setObj.PointArray[1].X = Convert.ToInt32 (readValue);
						break;
					case "EndY" :									// 終点Ｙ座標
						setObj.PointArray[1].Y = Convert.ToInt32 (readValue);
						break;
					case "StartArrowStyle" :						// 矢印の種類（始点）
						// Arrow properties all fall back to NoArrow or Middle through
						// ReadEnumValue.
						setObj.StartArrowStyle = (EmArrowType)readCom.ReadEnumValue( typeof(EmArrowType), Convert.ToInt32( readValue), (int)EmArrowType.NoArrow);
						break;
					case "EndtArrowStyle" :							// 矢印の種類（終点）
						setObj.EndArrowStyle = (EmArrowType)readCom.ReadEnumValue( typeof(EmArrowType), Convert.ToInt32( readValue), (int)EmArrowType.NoArrow);
						break;
					case "StartArrowExtent" :						// 矢印の大きさ（始点）
						setObj.StartArrowExtent = (EmArrowExtent)readCom.ReadEnumValue( typeof(EmArrowExtent), Convert.ToInt32( readValue), (int)EmArrowExtent.Middle);
						break;
					case "EndArrowExtent" :							// 矢印の大きさ（終点）
						setObj.EndArrowExtent = (EmArrowExtent)readCom.ReadEnumValue( typeof(EmArrowExtent), Convert.ToInt32( readValue), (int)EmArrowExtent.Middle);
						break;
					case "StartArrowLength" :							// 矢印の長さ（始点）
						setObj.StartArrowLength = (EmArrowLength)readCom.ReadEnumValue( typeof(EmArrowLength), Convert.ToInt32( readValue), (int)EmArrowLength.Middle);
						break;
					case "EndArrowLength" :							// 矢印の長さ（終点）
						setObj.EndArrowLength = (EmArrowLength)readCom.ReadEnumValue( typeof(EmArrowLength), Convert.ToInt32( readValue), (int)EmArrowLength.Middle);
						break;

					default :
						// Border tags go to the line's Border. Anything else goes to the graphic
						// reader.
						if( !ReadBorder( setObj.Border, tag, readValue))
						{
							ReadGraphic( cxObj, tag, readValue);	// CxGraphicクラス情報を読み込む
						}
						break;
				}
			}
			catch ( System.FormatException)
			{
				readCom.XmlCom.XmlTagError( "Alvovia.CxCommon.XmlInvalidElement", tag);
			} 
			catch ( System.InvalidCastException)
			{
				readCom.XmlCom.XmlTagError( "Alvovia.CxCommon.XmlInvalidElement", tag);
			}
		}

		/// <summary>
		/// リスト情報を読み込む
		/// </summary>
		/// <param name="cxObj">リスト情報</param>
		/// <param name="tag">読み込んだタグ名</param>
		/// <param name="readValue">読み込んだタグ値</param>
		public void ReadList( CxObject cxObj, string tag, string readValue)
		{
			// The object must be castable to CxList. Tags not handled here fall through to the
			// data and text readers.
			CxList setObj = (CxList)cxObj;

			try
			{
				switch ( tag)
				{
					case "Columns" :
						// Setting the column count also resets the visible column count to the
						// same value. Rows below work the same way.
						setObj.Columns = Convert.ToInt16(readValue);
						setObj.VisibleColumns = setObj.Columns;
						break;
					case "Rows" :
						setObj.Rows = Convert.ToInt16(readValue);
						setObj.VisibleRows = setObj.Rows;
						break;
					case "StartColumn" :
						// Merge range values go into the shared mergeCell rather than into the
						// list. The caller collects them through MergeCell.
						mergeCell.Column= Convert.ToInt16(readValue);
						break;
					case "StartRow" :
						mergeCell.Row = Convert.ToInt16(readValue);
						break;
					case "EndColumn" :
						mergeCell.MergeColumn = Convert.ToInt16(readValue);
						break;
					case "EndRow" :
						mergeCell.MergeRow = Convert.ToInt16(readValue);
						break;

					default :
						// Remaining tags are read as data, then text properties.
						ReadData( cxObj, tag, readValue);			// CxDataクラス情報を読み込む
						break;
				}
			}
			catch ( System.FormatException)
			{
				readCom.XmlCom.XmlTagError( "Alvovia.CxCommon.XmlInvalidElement", tag);
			} 
			catch ( System.InvalidCastException)
			{
				readCom.XmlCom.XmlTagError( "Alvovia.CxCommon.XmlInvalidElement", tag);
			}
		}

		/// <summary>
		/// CxObjectクラスを読み込む
		/// </summary>
		/// <param name="cxObj">オブジェクトクラス</param>
		/// <param name="tag">読み込んだタグ名</param>
		/// <param name="readValue">読み込んだタグ値</param>
		public void ReadObject( CxObject cxObj, string tag, string readValue)
		{
			// End of every object reader chain. Tags that reach here unrecognised are dropped
			// without an error.
			try
			{
				switch ( tag)
				{
					case "Name" :									// オブジェクト名称
						cxObj.Name = readValue;
						break;
					case "DrawSeq" :								// 描画順
						cxObj.DrawSeq = Convert.ToInt64 (readValue);
						break;
					case "Visible" :								// 表示フラグ
						cxObj.Visible = Convert.ToBoolean (readValue);
						break;
					case "StartX" :									// start座標Ｘ
						cxObj.StartX = Convert.ToInt64 (readValue);
						break;
					case "StartY" :									// start座標Ｙ
						cxObj.StartY = Convert.ToInt64 (readValue);
						break;
					case "Width" :									// 要素の横幅
						cxObj.Width = Convert.ToInt64 (readValue);
						break;
					case "Height" :									// 要素の高さ
						cxObj.Height = Convert.ToInt64 (readValue);
						break;
					case "Direction" :								// 向き
						// The default member passed to ReadEnumValue is LeftToRight.
						cxObj.Direction = (EmDirection)readCom.ReadEnumValue(typeof(EmDirection), Convert.ToInt32( readValue), (int)EmDirection.LeftToRight);
						break;
					case "DirectionAngle" :							// 向き
						cxObj.DirectionAngle = Convert.ToInt32( readValue);
						break;

					default :
						break;
				}
			}
			catch ( System.FormatException)
			{
				readCom.XmlCom.XmlTagError( "Alvovia.CxCommon.XmlInvalidElement", tag);
			} 
			catch ( System.InvalidCastException)
			{
				readCom.XmlCom.XmlTagError( "Alvovia.CxCommon.XmlInvalidElement", tag);
			}
		}

		/// <summary>
		/// CxMacroPdf417クラスを読み込む
		/// </summary>
		/// <param name="cxObj">オブジェクトクラス</param>
		/// <param name="tag">読み込んだタグ名</param>
		/// <param name="readValue">読み込んだタグ値</param>
		public void ReadMacroPdf( CxObject cxObj, string tag, string readValue)
		{
			// The cast only checks the type. Reading continues as a PDF417 field.
			CxPdf417Field setObj = (CxPdf417Field)cxObj;

			try
			{
				ReadPDF417Field( cxObj, tag, readValue);			// CxPdf417Fieldクラス情報を読み込む
			}
			catch ( System.FormatException)
			{
				readCom.XmlCom.XmlTagError( "Alvovia.CxCommon.XmlInvalidElement", tag);
			} 
			catch ( System.InvalidCastException)
			{
				readCom.XmlCom.XmlTagError( "Alvovia.CxCommon.XmlInvalidElement", tag);
			}
		}

		/// <summary>
		/// CxPDF417クラスを読む
		/// </summary>
		/// <param name="cxObj">オブジェクトクラス</param>
		/// <param name="tag">読み込んだタグ名</param>
		/// <param name="readValue">読み込んだタグ値</param>
		public void ReadPDF417( CxObject cxObj, string tag, string readValue)
		{
			// Reached for Pdf417, Pdf417Field and MacroPdf417 elements.
			CxPdf417 setObj = (CxPdf417)cxObj;

			try
			{
				switch ( tag)
				{
					case "FixedModule" :
						setObj.DimType = Convert.ToBoolean( readValue);
						break;
					case "AutoCols" :
						setObj.AutoCols = Convert.ToBoolean( readValue);
						break;
					case "Cols" :
						setObj.Cols = Convert.ToInt32( readValue);
						break;
					case "AutoRows" :
						setObj.AutoRows = Convert.ToBoolean( readValue);
						break;
					case "Rows" :
						setObj.Rows = Convert.ToInt32( readValue);
						break;
					case "Reserved" :
						setObj.Reserved = Convert.ToInt32( readValue);
						break;
					case "FixedElement" :
						setObj.AspectMode = Convert.ToInt32( readValue);
						break;
					case "EccSelect" :
						setObj.EccSelect = Convert.ToInt32( readValue);
						break;
					case "EccLevel" :
						setObj.EccLevel = Convert.ToInt32( readValue);
						break;
					case "EccPercent" :
						setObj.EccPercent = Convert.ToInt32( readValue);
						break;
					case "Flip" :
						setObj.Flip = Convert.ToInt32( readValue);
						break;
					case "Invert" :
						setObj.Invert = Convert.ToBoolean( readValue);
						break;
					case "Truncate" :
						setObj.Truncate = Convert.ToBoolean( readValue);
						break;
					case "ParentMacroPdf" :
						setObj.ParentMPdf = readValue;
						break;
					case "InputData" :
						// InputData pieces are concatenated in dataTmp for later decoding.
						dataTmp += readValue;
						break;
					case "DummyInput" :
						setObj.DummyInput = Convert.ToBoolean(readValue);
						break;
					case "DummyDataType" :							// 入力ﾃﾞｰﾀ
						setObj.DummyDataType = (EmDummyType)readCom.ReadEnumValue( typeof(EmDummyType), Convert.ToInt32( readValue), (int)EmDummyType.Ascii);
						break;
					case "DummyData" :
						// DummyData is appended on the object itself, so repeated DummyData tags
						// are joined in order.
						setObj.DummyData += readValue;
						break;
					case "DummyLength" :
						setObj.DummyLength = Convert.ToInt32 (readValue);
						break;
					case "DummyCalcSize" :
						setObj.DummyCalcSize = Convert.ToBoolean (readValue);
						break;
					case "Name" :
						// Inside a child list, each Name is added as a child entry. Otherwise it
						// is the object's own name, read by ReadObject through ReadBar.
						if( childListFlg)
						{
							setObj.ChildList.Add( (object)readValue);
						}
						else
						{
							ReadBar( cxObj, tag, readValue);		// CxBarクラス情報を読み込む
						}
						break;

					default :
						// Everything else goes to the bar reader and from there to ReadObject.
						ReadBar( cxObj, tag, readValue);			// CxBarクラス情報を読み込む
						break;
				}
			}
			catch ( System.FormatException)
			{
				readCom.XmlCom.XmlTagError( "Alvovia.CxCommon.XmlInvalidElement", tag);
			} 
			catch ( System.InvalidCastException)
			{
				readCom.XmlCom.XmlTagError( "Alvovia.CxCommon.XmlInvalidElement", tag);
			}
		}

		/// <summary>
		/// CxPdf417Fieldクラスを読む
		/// </summary>
		/// <param name="cxObj">オブジェクトクラス</param>
		/// <param name="tag">読み込んだタグ名</param>
		/// <param name="readValue">読み込んだタグ値</param>
		public void ReadPDF417Field( CxObject cxObj, string tag, string readValue)
		{
			// The cast only checks the type. The actual reading happens in ReadPDF417.
			CxPdf417Field setObj = (CxPdf417Field)cxObj;

			try
			{
				ReadPDF417( cxObj, tag, readValue);			// CxPdfクラス情報を読み込む
			}
			catch ( System.FormatException)
			{
				readCom.XmlCom.XmlTagError( "Alvovia.CxCommon.XmlInvalidElement", tag);
			} 
			catch ( System.InvalidCastException)
			{
				readCom.XmlCom.XmlTagError( "Alvovia.CxCommon.XmlInvalidElement", tag);
			}
		}

		/// <summary>
		/// CxPolygonクラスを読み込む
		/// </summary>
		/// <param name="cxObj">オブジェクトクラス</param>
		/// <param name="tag">読み込んだタグ名</param>
		/// <param name="readValue">読み込んだタグ値</param>
		public void ReadPolygon( CxObject cxObj, string tag, string readValue)
		{
			// The object must be castable to CxPolygon. Border and graphic tags are handled in the
			// default case.
			CxPolygon setObj = (CxPolygon)cxObj;

			try
			{
				switch ( tag)
				{
					case "PolyType" :							// 多角形の種類
                    // PolygonType is accepted with the same meaning as PolyType.
                    case "PolygonType":                         // 旧バージョンのキー
						setObj.PolyType = (EmPolyType)readCom.ReadEnumValue( typeof(EmPolyType), Convert.ToInt32( readValue), (int)EmPolyType.Polygon);
						break;
					case "Px" :									// x座標
						// Points are collected in polyPoint one coordinate at a time. The
						// polygon's point list is not changed here.
						polyPoint.X = Convert.ToInt32 (readValue);
						break;
					case "Py" :									// y座標
						polyPoint.Y = Convert.ToInt32 (readValue);
						break;

					default :
						// Same border-then-graphic order as lines and circles.
						if( !ReadBorder( setObj.Border, tag, readValue))
						{
							ReadGraphic( cxObj, tag, readValue);	// CxGraphicクラス情報を読み込む
						}
						break;
				}
			}
			catch ( System.FormatException)
			{
				readCom.XmlCom.XmlTagError( "Alvovia.CxCommon.XmlInvalidElement", tag);
			} 
			catch ( System.InvalidCastException)
			{
				readCom.XmlCom.XmlTagError( "Alvovia.CxCommon.XmlInvalidElement", tag);
			}
		}

		/// <summary>
		/// CxQRFieldクラスを読み込む
		/// </summary>
		/// <param name="cxObj">オブジェクトクラス</param>
		/// <param name="tag">読み込んだタグ名</param>
		/// <param name="readValue">読み込んだタグ値</param>
		public void ReadQRField( CxObject cxObj, string tag, string readValue)
		{
			// QR, QRField and QRSmall elements all end up in ReadQR.
			ReadQR( cxObj, tag, readValue);						// CxQRクラス情報を読み込む
		}

		/// <summary>
		/// CxQRクラスを読み込む
		/// </summary>
		/// <param name="cxObj">オブジェクトクラス</param>
		/// <param name="tag">読み込んだタグ名</param>
		/// <param name="readValue">読み込んだタグ値</param>
		public void ReadQR( CxObject cxObj, string tag, string readValue)
		{
			CxQR setObj = (CxQR)cxObj;

			try
			{
				switch ( tag)
				{
					case "Divide" :
						setObj.Divide = Convert.ToBoolean ( readValue);
						break;
					case "Model" :
						setObj.Model = (EmQRModel)readCom.ReadEnumValue( typeof(EmQRModel), Convert.ToInt32( readValue), (int)EmQRModel.Model2);
						break;
					case "EccLevel" :
						setObj.EccLevel = (EmEccLevel)readCom.ReadEnumValue( typeof(EmEccLevel), Convert.ToInt32( readValue), (int)EmEccLevel.LevelM);
						break;
					case "Mask" :
						setObj.Mask = (EmQRMask)readCom.ReadEnumValue( typeof(EmQRMask), Convert.ToInt32( readValue), (int)EmQRMask.MaskNone);
						break;
					case "QrVersion" :
						setObj.Version = Convert.ToInt32( readValue);
						break;
					case "InputData" :
						// QR input arrives as Base64 pieces in dataTmp. SetQrInputData decodes
						// them.
						dataTmp += readValue;
						break;
					case "DummyInput" :
						setObj.DummyInput = Convert.ToBoolean(readValue);
						break;
					case "DummyDataType" :							// 入力ﾃﾞｰﾀ
						setObj.DummyDataType = (EmDummyType)readCom.ReadEnumValue( typeof(EmDummyType), Convert.ToInt32( readValue), (int)EmDummyType.Ascii);
						break;
					case "DummyData" :
						// Appended on the object, so DummyData split across several tags is
						// joined.
						setObj.DummyData += readValue;
						break;
					case "DummyLength" :
						setObj.DummyLength = Convert.ToInt32 (readValue);
						break;
					case "Reserved" :
						setObj.Reserved = Convert.ToInt32( readValue);
						break;
					case "CellWidth" :
						setObj.CellWidth = Convert.ToInt32( readValue);
						break;
					case "CellHeight" :
						setObj.CellHeight = Convert.ToInt32( readValue);
						break;
					case "CorrectWidth" :
						setObj.CorrectWidth = Convert.ToInt32( readValue);
						break;
					case "CorrectHeight" :
						setObj.CorrectHeight = Convert.ToInt32( readValue);
						break;
					case "FixedCell" :
						// 1 means a fixed cell and 2 means not fixed.
						switch ( Convert.ToInt32( readValue))
						{
							case  1 :
								setObj.FixedCell = true;
								break;
							case  2 :
								setObj.FixedCell = false;
								break;
							default :
								new ThrowError();
								break;
						}
						break;
					case "DummyCalcSize" :
						setObj.DummyCalcSize = Convert.ToBoolean (readValue);
						break;
					case "DataDivide" :
						setObj.DataDivide = (EmDataDivide)readCom.ReadEnumValue( typeof(EmDataDivide), Convert.ToInt32( readValue), (int)EmDataDivide.OneByOne);
						break;
					case "ParentQR" :
						setObj.ParentQR = readValue;
						break;
					case "ChildName" :
						// ChildName always adds to the child list, unlike Name, which depends on
						// childListFlg.
						setObj.ChildList.Add( (object)readValue);
						break;
					case "Name" :
						// Same Name rule as ReadPDF417.
						if( childListFlg)
						{
							setObj.ChildList.Add( (object)readValue);
						}
						else
						{
							ReadBar( cxObj, tag, readValue);		// CxBarクラス情報を読み込む
						}
						break;

					default :
						ReadBar( cxObj, tag, readValue);			// CxBarクラス情報を読み込む
						break;
				}
			}
			catch ( System.FormatException)
			{
				readCom.XmlCom.XmlTagError( "Alvovia.CxCommon.XmlInvalidElement", tag);
			} 
			catch ( System.InvalidCastException)
			{
				readCom.XmlCom.XmlTagError( "Alvovia.CxCommon.XmlInvalidElement", tag);
			} 
		}

		/// <summary>
		/// CxRoundBoxクラスを読む
		/// </summary>
		/// <param name="cxObj">オブジェクトクラス</param>
		/// <param name="tag">読み込んだタグ名</param>
		/// <param name="readValue">読み込んだタグ値</param>
		public void ReadRoundBox( CxObject cxObj, string tag, string readValue)
		{
			// Round boxes add two tags on top of the box reader.
			CxRoundBox setObj = (CxRoundBox)cxObj;

			try
			{
				switch ( tag)
				{
					case "RoundSize" :
						setObj.RoundSize = Convert.ToInt64 (readValue);
						// A positive RoundSize forces RoundType to 15, so a RoundType tag that
						// comes later overrides it. For example, RoundSize "20" sets type 15,
						// while "0" leaves the type as it was.
						if (setObj.RoundSize > 0) {
							setObj.RoundType = 15;
						}
						break;
					case "RoundType" :
						setObj.RoundType = Convert.ToInt64 (readValue);
						break;

					default :
						ReadBox( cxObj, tag, readValue);		// CxBoxクラス情報を読み込む
						break;
				}
			}
			catch ( System.FormatException)
			{
				readCom.XmlCom.XmlTagError( "Alvovia.CxCommon.XmlInvalidElement", tag);
			} 
			catch ( System.InvalidCastException)
			{
				readCom.XmlCom.XmlTagError( "Alvovia.CxCommon.XmlInvalidElement", tag);
			}
		}

		/// <summary>
		/// Textを読み込む
		/// </summary>
		/// <param name="cxObj">オブジェクトクラス</param>
		/// <param name="tag">読み込んだタグ名</param>
		/// <param name="readValue">読み込んだタグ値</param>
		public void ReadText( CxObject cxObj, string tag, string readValue)
		{
			// Reached for labels, data fields and lists. The object must be castable to CxText.
			CxText setObj = (CxText)cxObj;

			try
			{
				switch ( tag)
				{
					case "Angle" :
						// The value is divided by 100 with integer division before the angle
						// conversion. For example, "9000" gives 90 and "4550" gives 45.
						setObj.Angle = CxText.ConvNumberToEmAngle( Convert.ToInt32( readValue) / 100);
						break;
					case "Alignment" :
						setObj.Alignment = (EmAlignment)readCom.ReadEnumValue( typeof(EmAlignment), Convert.ToInt32( readValue), (int)EmAlignment.Right);
						break;
					case "LinePitch" :
						setObj.LinePitch = Convert.ToInt64( readValue);
						break;
					case "CharacterRatio" :							// 文字間隔
						setObj.CharacterRatio = (EmCharacterRatio)readCom.ReadEnumValue( typeof(EmCharacterRatio), Convert.ToInt32( readValue), (int)EmCharacterRatio.CharacterRatio2to1);
						break;
					case "Bold" :									// 太字の有無
						setObj.Bold = Convert.ToBoolean( readValue);
						break;
					case "Italic" :									// イタリック
						setObj.Italic = Convert.ToBoolean( readValue);
						break;
					case "TextColor" :								// 文字色
						setObj.TextColor = readCom.ConvStringToColor( readValue);
						break;
					case "UnderLine" :								// アンダーライン
						setObj.UnderLine = (EmDecorateLine)readCom.ReadEnumValue( typeof(EmDecorateLine), Convert.ToInt32( readValue), (int)EmDecorateLine.None);
						break;
					case "UnderLineColor" :							// アンダーライン色
						setObj.UnderLineColor = readCom.ConvStringToColor( readValue);
						break;
					case "DeleteLine" :								// 打ち消し線
						setObj.DeleteLine = (EmDecorateLine)readCom.ReadEnumValue( typeof(EmDecorateLine), Convert.ToInt32( readValue), (int)EmDecorateLine.None);
						break;
					case "DeleteLineColor" :						// 打ち消し線色
						setObj.DeleteLineColor = readCom.ConvStringToColor( readValue);
						break;
					case "Text" :									// 文字列
					case "TextData" :
						// Text goes to DummyData while dummyClearFlg is true, except for labels,
						// which always take real Text. Pieces are appended, so "AB" followed by
						// "CD" gives "ABCD".
						if( dummyClearFlg && setObj.ObjectType != EmObjectType.Label)
                        {
							setObj.DummyData += readValue;
                        }
						else
                        {
							setObj.Text += readValue;
                        }
						break;
					case "DefaultPitch" :							// 標準ﾋﾟｯﾁ使用
						setObj.DefaultPitch = Convert.ToBoolean (readValue);
						break;
					case "Invert":									// 文字色の反転(1:On,0:Off)
					case "Reverse" :
						// Invert and Reverse set the same property, with the numeric-or-boolean
						// rule used elsewhere.
						if( readCom.IsNumeric(readValue))
						{
							// 前期Ver1.1以前で1/0の数値で出力されていた場合（コードは弊社サイト向け外字コードしか作成できなかったはずなので問題ないはず）
                            setObj.Reverse = Convert.ToBoolean(Convert.ToInt32(readValue));
						}
						else
						{
							// 今後通常通りbool型が入力されていた場合、かつVer1.3以前で出力した数値が"-1"の場合(bool型としては"-1"はTrueの解釈される)
							setObj.Reverse = Convert.ToBoolean (readValue);
						}
						break;
					case "CharacterDecoration" :					// 文字の装飾
                    case "TextEffects":                             // 旧キータグ
						// CharacterDecoration and TextEffects share one property, and the later
						// tag wins.
						setObj.Effects = (EmTextEffects)readCom.ReadEnumValue( typeof(EmTextEffects), Convert.ToInt32( readValue), (int)EmTextEffects.None);
						break;
					case "AlignVertical" :							// 　垂直方向の揃え方向
						setObj.VerticalAlignment = (EmVerAlign)readCom.ReadEnumValue( typeof(EmVerAlign), Convert.ToInt32( readValue), (int)EmVerAlign.Top);
						break;
					case "No" :							// フォント番号　全角
                    case "FontNo":                      //　Ver1.3対応（キータグの変更）
						// fontZenkaku, set by the caller before these tags, routes font number,
						// size and pitch to the Zen or the Han properties.
						if( fontZenkaku)
						{
							setObj.ZenFontNo = Convert.ToInt64 (readValue);
						}
						else
						{
							setObj.HanFontNo = Convert.ToInt64 (readValue);
						}
						break;
					case "FontWidth" :								// フォント横倍率　全角
						if( fontZenkaku)
						{
							setObj.ZenFontHorz = Convert.ToInt64 (readValue);
						}
						else
						{
							setObj.HanFontHorz = Convert.ToInt64 (readValue);
						}
						break;
					case "FontHeight" :								// フォント縦倍率　全角
						if( fontZenkaku)
						{
							setObj.ZenFontVert = Convert.ToInt64 (readValue);
						}
						else
						{
							setObj.HanFontVert = Convert.ToInt64 (readValue);
						}
						break;
					case "CharacterPitch" :							// フォントピッチ　全角
                    case "FontPitch":                               //　Ver1.3対応（キータグの変更）
						if( fontZenkaku)
						{
							setObj.ZenFontPitch = Convert.ToInt64 (readValue);
						}
						else
						{
							setObj.HanFontPitch = Convert.ToInt64 (readValue);
						}
						break;
					case "MarginLeft" :								// 余白左
						// Text margins go to the object's Offset properties, separate from page
						// margins.
						setObj.OffsetLeft = Convert.ToInt64 (readValue);
						break;
					case "MarginTop" :								// 余白上
						setObj.OffsetTop = Convert.ToInt64 (readValue);
						break;
					case "MarginRight" :							// 余白右
						setObj.OffsetRight = Convert.ToInt64 (readValue);
						break;
					case "MarginBottom" :							// 余白下
						setObj.OffsetBottom = Convert.ToInt64 (readValue);
						break;
					case "ShrinkToFit" :							// 縮小して長さに収める
						setObj.ShrinkToFit = Convert.ToBoolean (readValue);
						break;
					case "AutoLineFeed" :							// 自動改行
						setObj.AutoLineFeed = Convert.ToBoolean (readValue);
						break;
					case "Wordwrap" :								// 繰り返し
						if( readCom.IsNumeric(readValue))
						{
                            setObj.Wordwrap = Convert.ToBoolean(Convert.ToInt32(readValue));
						}
						else
						{
							setObj.Wordwrap = Convert.ToBoolean (readValue);
						}
						break;
					case "Kinsoku" :								// 禁則
						setObj.Kinsoku = Convert.ToBoolean (readValue);
						break;

					default :
						// Box-level tags such as borders and fills continue in the box reader.
						ReadBox( cxObj, tag, readValue);			// CxBoxクラス情報を読み込む
						break;
				}
			}
			catch ( System.FormatException)
			{
				readCom.XmlCom.XmlTagError( "Alvovia.CxCommon.XmlInvalidElement", tag);
			} 
			catch ( System.InvalidCastException)
			{
				readCom.XmlCom.XmlTagError( "Alvovia.CxCommon.XmlInvalidElement", tag);
			}
		}

		/// <summary>
		/// 機種依存文字コードリストを読み込む
		/// </summary>
		/// <param name="tag">読み込んだタグ名</param>
		/// <param name="readValue">読み込んだタグ値</param>
		public void ReadExtCharList( string tag, string readValue)
		{
			try
			{
                string t = tag;
				switch (t)
				{
					case "ExtCharList":							// 機種依存文字コードリスト
						// Each ExtCharList value is appended, so a list split over several tags is
						// joined. Other tags are ignored.
						binExtChars += readValue;
						break;

					default :
						break;
				}
			}
			catch ( System.FormatException)
			{
				readCom.XmlCom.XmlTagError( "Alvovia.CxCommon.XmlInvalidElement", tag);
			} 
			catch ( System.InvalidCastException)
			{
				readCom.XmlCom.XmlTagError( "Alvovia.CxCommon.XmlInvalidElement", tag);
			}
		}

        /// <summary>
        /// CxGroupクラスを読み込む
        /// </summary>
        /// <param name="cxObj">オブジェクトクラス</param>
        /// <param name="tag">読み込んだタグ名</param>
        /// <param name="readValue">読み込んだタグ値</param>
        public void ReadGroup(CxObject cxObj, string tag, string readValue)
        {
            // The cast checks for CxGroup. Groups accept only the common object tags.
            CxGroup setObj = (CxGroup)cxObj;

            try
            {
                this.ReadObject(cxObj, tag, readValue);
            }
            catch (System.FormatException)
            {
                this.readCom.XmlCom.XmlTagError("Alvovia.CxCommon.XmlInvalidElement", tag);
            }
            catch (System.InvalidCastException)
            {
                this.readCom.XmlCom.XmlTagError("Alvovia.CxCommon.XmlInvalidElement", tag);
            }
        }

		/// <summary>
		/// 一次元ﾊﾞｰの調整配列を初期化する
		/// </summary>
		public void BeforeBarAdjustSetting()
		{
			// Allocates a fresh 100-entry buffer for one barcode's adjustment values. It must run
			// before that barcode's Adjust/BarSize tags.
			adjustData = new long[100];
			for ( int cnt = 0; cnt < 100; cnt++)
			{
				adjustData[cnt] = 0;
			}
		}

		/// <summary>
		/// 一次元ﾊﾞｰの調整配列を設定する
		/// </summary>
        /// <param name="barcode">1次元バーコードクラス</param>
		public void AfterBarAdjustSetting( CxBarcode barcode)
		{
			// Marks the barcode as not a field and hands over exactly count values. For example,
			// count 3 gives a three-element AdjustData.
			barcode.IsField = false;
			barcode.AdjustCount = count;
			barcode.AdjustData = new long[(count)];
			for ( int cnt = 0; cnt < count; cnt++)
			{
				barcode.AdjustData[cnt] = adjustData[cnt];
			}
			// Dropping the buffer and zeroing count means the next barcode needs
			// BeforeBarAdjustSetting again.
			adjustData = null;
			count = 0;

			// 入力データ設定(Ver1.3.0Beta)
			if( dataLength > 0)
			{
				// The Base64 text gathered from Text tags is decoded once the element has ended.
				byte[] byteTmp = readCom.ConvBase64ToByte ( dataTmp);

				// Only the first dataLength bytes are copied. For example, dataLength 5 with 8
				// decoded bytes keeps 5, while 3 decoded bytes are too few and are reported as an
				// invalid Text element.
				if( dataLength <= byteTmp.Length)
				{
					barcode.InputData = new Byte[dataLength];
					for( int cnt = 0; cnt < dataLength; cnt++)
					{
						barcode.InputData[cnt] = byteTmp[cnt];
					}
					barcode.InputDataLength = dataLength;
				}
				else
				{
					// データ長が設定値に満たない場合
					readCom.XmlCom.XmlTagError( "Alvovia.CxCommon.XmlInvalidElement", "Text");
				}

				// dataTmp is cleared only inside this branch. With dataLength zero or less it is
				// left as it is.
				dataTmp = "";
			}
		}

		/// <summary>
		/// 読み込み後のﾌｨｰﾙﾄﾞ情報を設定する
		/// </summary>
		public void SetFieldInit()
		{
			// Clears the Expire value read for the previous field.
			limit = 0;
		}

		/// <summary>
		/// ｲﾒｰｼﾞｸﾗｽの一時ﾌｧｲﾙ設定
		/// </summary>
		/// <param name="image">設定クラス</param>
		public void SetImageTempFile( CxImage image)
		{
			string imagePath = "";

			if( image.Embed)
			{
				// For embedded images, the gathered Base64 data is written through
				// readCom.SetBinaryFile into a work file. The returned size goes to DataSize and
				// the path to TempFile.
				image.DataSize = readCom.SetBinaryFile( ref imagePath, dataTmp, workFile);
				image.TempFile = imagePath;
			}

			// Cleared whether or not the image was embedded, so the next image starts with an
			// empty buffer.
			dataTmp = "";
		}

		/// <summary>
		/// ｲﾒｰｼﾞﾌｨｰﾙﾄﾞの一時ﾌｧｲﾙ設定
		/// </summary>
		/// <param name="imageField">設定クラス</param>
		public void SetImageFieldDummyData( CxImageField imageField)
		{
			string imagePath = "";

			// For an embedded field image, DummyData gets the temporary file's path. Otherwise it
			// gets the referenced file name.
			if( imageField.Embed)
			{
				readCom.SetBinaryFile( ref imagePath, dataTmp, workFile);
				imageField.DummyData = imagePath;
			}
			else
			{
				imageField.DummyData = imageField.FileName;
			}

			// After this, the field carries its image only as dummy data, with no file name,
			// temporary file or embed flag of its own.
			imageField.TempFile = String.Empty;
			imageField.FileName = String.Empty;
			imageField.Embed = false;

			dataTmp = "";
		}

        /// <summary>
        /// 2次元データを設定
        /// </summary>
        /// <param name="qr">2次元バーコード</param>
        public void SetQrInputData(CxQR qr)
        {
            byte[] rawData;

            try
            {
                // A null buffer returns early, and the finally block still resets dataTmp to "".
                if (dataTmp == null)
                {
                    return;
                }

                // Decodes all gathered pieces at once. Invalid Base64 raises FormatException,
                // which is reported as an invalid property.
                rawData = Convert.FromBase64String(dataTmp);
                qr.InputData = rawData;
                qr.InputDataLength = Convert.ToInt32(rawData.Length);
            }
            catch (FormatException)
            {
                readCom.XmlCom.XmlError("Alvovia.CxCommon.InvalIdProperty");
            }
            catch (ArgumentNullException)
            {
                readCom.XmlCom.XmlError("Alvovia.CxCommon.InvalIdProperty");
            }
            finally
            {
                // Runs on every path, including errors and the early return, so the next QR object
                // starts with an empty buffer.
                dataTmp = "";
            }
        }

		/// <summary>
		/// Disposeメソッド
		/// </summary>
		public void Dispose()
		{
			// Releases the change reader, if one was created, and drops the shared reader
			// reference. This instance cannot read further tags afterwards.
			if( updateProp != null)
			{
				updateProp.Dispose();
				updateProp = null;
			}
			readCom = null;			
		}
	}
}
