/*
 * Tracks where an XML reader is within a report-form document and turns XML values into form
 * objects and simple values. A caller classifies each reader node with GetNodeType. It then passes
 * element names to OrderTagTermNo to record the current section and to OrderObjTagTermNo to record
 * the current drawing object. After that, CreateWorkObj builds a matching CxObject and IsObjTag
 * tells whether a tag belongs to that object. The three state fields are shared between these
 * calls, so the calls must follow document order. The remaining helpers convert colors, Base64
 * data, numeric strings and enum values, and report bad input through the shared XmlCommon.
 */
using System;
using System.IO;
using System.Xml;
using System.Drawing;
using System.Text.RegularExpressions;
using Alvovia.CxCommon.Fed;
using Alvovia.CxCommon.Fed.Object;
using Alvovia.CxCommon.Util;

namespace Alvovia.CxCommon.CoReportsFile.XML.Reader
{
	/// <summary>
	/// XMLファイルを読み込む機能を提供する
	/// </summary>
	internal class ReadCommon
	{
        #region　Member
        /// <summary>
        /// XML共通
        /// </summary>
        private XmlCommon xmlCom;
		/// <summary>
		/// タグ
		/// </summary>
		private EmTagTerm termNo;
		/// <summary>
		/// オブジェクト
		/// </summary>
		private EmObjTagTerm termObjNo;
		/// <summary>
		/// オブジェクト(１つ前）
		/// </summary>
		private EmObjTagTerm termObjPrev;

		/// <summary>
		/// オブジェクトタグリスト
		/// </summary>
		private string[] TermObjTagList;
        #endregion

        #region Constructor
        /// <summary>
        /// termNo is not assigned here and keeps the enum's default value until OrderTagTermNo
        /// recognises a section tag; both object states start at Root so that OrderObjTagTermNo
        /// accepts the first object tag.
        /// </summary>
        public ReadCommon()
        {
            // This XmlCommon instance is where GetNodeType, SetBinaryFile and ConvBase64ToByte
            // report errors, and it is exposed through XmlCom.
            this.xmlCom = new XmlCommon();

            // タグ(オブジェクト)
            this.termObjNo = EmObjTagTerm.Root;
            this.termObjPrev = EmObjTagTerm.Root;

            // オブジェクトタグリスト
            this.TermObjTagList = new string[] {
                "",
                "Arc",
                "Barcode",
                "BarcodeField",
                "Box",
                "Circle",
                "Data",
                "DataField",
                "Field",
                "",
                "Image",
                "ImageField",
                "Line",
                "List",
                "MacroPdf",
                "",
                "Pdf417",
                "Pdf417Field",
                "Polygon",
                "QR",
                "QRField",
                "Label",
                "LabelField",
                "Border",
                "Qr",
                "Ole",
                "Group" };
        }
        #endregion

        #region Properties
        /// <summary>
		/// XMLCommonを取得のみ
		/// </summary>
		internal XmlCommon XmlCom
		{
			get { return this.xmlCom; }
		}
		/// <summary>
		/// 読み込んでいるタグを取得・設定
		/// </summary>
		internal EmTagTerm TermNo
		{
			get { return this.termNo; }
			set { this.termNo = value; }
		}
		/// <summary>
		/// 読み込んでいるオブジェクトを取得・設定
		/// </summary>
		internal EmObjTagTerm TermObjNo
		{
			get { return this.termObjNo; }
			set { this.termObjNo = value; }
		}
        /// <summary>
		/// 読み込んでいるオブジェクト(前の)を取得・設定
		/// </summary>
		internal EmObjTagTerm TermObjPrev
		{
			// Apart from this setter, only OrderObjTagTermNo writes the previous state, and it
			// stores only Root or Group there.
			get { return this.termObjPrev; }
			set { this.termObjPrev = value; }
		}
        #endregion

        #region Method
        /// <summary>
        /// ノードの状態を取得
		/// </summary>
		internal EmTagEvent GetNodeType(ref XmlTextReader reader, ref string tag)
		{
			// Node types other than element, text and end element stay TagNothing unless the tab
			// case below applies.
			EmTagEvent tagEvent = EmTagEvent.TagNothing;
			try
			{
				switch (reader.NodeType)
				{
					case XmlNodeType.Element:
						//（開始タグ取得）
						tagEvent = EmTagEvent.StartTag;
						// tag is passed by reference, so the element name stays with the caller
						// for later calls; text and other nodes leave it unchanged.
						tag = reader.LocalName;
						break;
					case XmlNodeType.Text:
						//（テキスト取得）
						tagEvent = EmTagEvent.TagText;
						break;
					case XmlNodeType.EndElement:
						//（終了タグ取得）
						tagEvent = EmTagEvent.EndTag;
						tag = reader.LocalName;
						break;
					// Because tag still holds the last start or end element name, a node whose
					// value is a single tab counts as text only while that name is TextData, so a
					// TextData element holding just a tab yields TagText instead of being dropped.
					default :
						// TextDataタグ内のタブのみの値はテキストとして扱う
						if( tag == "TextData" && reader.Value == "\t" )
						{
							tagEvent = EmTagEvent.TagText;
						}
						break;
				}
				return tagEvent;
			}
			catch (XmlException)
			{
				//（例外エラー）
				this.xmlCom.XmlTagError("Alvovia.CxCommon.XmlReader", tag);
				// On an XmlException the error is logged with the last known tag and the node is
				// treated as carrying nothing.
				return EmTagEvent.TagNothing;
			}
		}
		
		/// <summary>
		/// タグ情報を覚え込む
		/// </summary>
		public bool OrderTagTermNo(string tag)
		{
			bool bResult = true;
			// Unknown tags return false and leave termNo as it was, so the caller can tell section
			// tags from other tags.
			switch(tag)
			{
                // ルートタグ
                case "CoRSForm":
                    termNo = EmTagTerm.CoRSForm;
                    break;
                // ドキュメント情報
                case "Document-Header":
                    termNo = EmTagTerm.DocumentHeader;
                    break;

                // プリンターオプション情報
                case "PrinterHeader":
                    termNo = EmTagTerm.PrinterHeader;
                    break;

                // タグ(フォーム)                
                case "Form":
				    this.termNo = EmTagTerm.Form;
                    break;

				// Both names select the same RSForm section.
				case "ReportsStationForm":
				case "CoReportsForm":
                    termNo = EmTagTerm.RSForm;
                    break;
				// フォームインフォメーション
				case "Information":
                    termNo = EmTagTerm.FormInfo;
					break;

				// フォント情報
				case "Fonts":
					this.termNo = EmTagTerm.Fonts;
					break;
				// A Font tag inside Objects, UpdateObject or AddObjects belongs to an object, so
				// termNo is kept and false is returned; e.g. with termNo at Objects, "Font"
				// returns false and termNo stays Objects, while under Fonts it moves to Font.
				case "Font":
					if( this.termNo != EmTagTerm.Objects &&
						this.termNo != EmTagTerm.UpdateObject && this.termNo != EmTagTerm.AddObjects )
                    {
						this.termNo = EmTagTerm.Font;
					}
					else
					{
						bResult = false;
					}
					break;
										
				// ページ情報
				case "Pages":
					this.termNo = EmTagTerm.Pages;
					break;
				case "Page":
					this.termNo = EmTagTerm.Page;
					break;

				// レイヤー情報
				case "Layers":
					this.termNo = EmTagTerm.Layers;
					break;
				case "Layer":
					this.termNo = EmTagTerm.Layer;
					break;

				// 個々のオブジェクト
				case "Objects":
					this.termNo = EmTagTerm.Objects;
					break;

				// 更新情報
				case "UpdatePrinter":
					this.termNo = EmTagTerm.UpdatePrinter;
					break;
				case "UpdateForm":
					this.termNo = EmTagTerm.UpdateForm;
					break;
				case "UpdateLayer":
					this.termNo = EmTagTerm.UpdateLayer;
					break;
				case "UpdateObject":
					this.termNo = EmTagTerm.UpdateObject;
					break;
				case "AddObjects":
					this.termNo = EmTagTerm.AddObjects;
					break;

				// プロダクトインフォメーション
				case "Product":
					this.termNo = EmTagTerm.Product;
					break;

				// 拡張文字コード16進数リスト
				case "ExtCharList":
					this.termNo = EmTagTerm.ExtCharList;
					break;

				default:
					bResult = false;
					break;
			}
			return bResult;
		}

		/// <summary>
		/// オブジェクトタグ情報を覚え込む
		/// </summary>
		public void OrderObjTagTermNo(string tag)
		{
			// オブジェクト外またはグループ内の場合のみ設定する
			if( this.termObjNo != EmObjTagTerm.Root && this.termObjNo != EmObjTagTerm.Group )
			{
				// While an object other than a group is open, tags nested inside it are ignored so
				// the open object is not replaced.
				return;
			}

			// Each recognised tag first copies the current state, which the guard limits to Root
			// or Group, into termObjPrev so the enclosing context is kept; unrecognised tags
			// change neither field.
			switch(tag)
			{
				case "Arc":
					// 現在のオブジェクトを前オブジェクトに設定し、新規オブジェクトを設定
					this.termObjPrev = this.termObjNo;
					this.termObjNo = EmObjTagTerm.Arc;
					break;
				case "Barcode":
					this.termObjPrev = this.termObjNo;
					this.termObjNo = EmObjTagTerm.Barcode;
					break;
				case "BarcodeField":
					this.termObjPrev = this.termObjNo;
					this.termObjNo = EmObjTagTerm.BarcodeField;
					break;
				// The Box tag selects the RoundBox state.
				case "Box":
					this.termObjPrev = this.termObjNo;
					this.termObjNo = EmObjTagTerm.RoundBox;
					break;
				case "Circle":
					this.termObjPrev = this.termObjNo;
					this.termObjNo = EmObjTagTerm.Circle;
					break;
				case "Data":
					this.termObjPrev = this.termObjNo;
					this.termObjNo = EmObjTagTerm.Data;
					break;
				case "DataField":
					this.termObjPrev = this.termObjNo;
					this.termObjNo = EmObjTagTerm.DataField;
					break;
				case "Field":
					this.termObjPrev = this.termObjNo;
					this.termObjNo = EmObjTagTerm.Field;
					break;
				// Picture, ListField, Text and TextField are accepted as alternative names for
				// Image, List, Label and LabelField; IsObjTag applies the same mapping.
				case "Picture":
				case "Image":
					this.termObjPrev = this.termObjNo;
					this.termObjNo = EmObjTagTerm.Image;
					break;
				case "ImageField":
					this.termObjPrev = this.termObjNo;
					this.termObjNo = EmObjTagTerm.ImageField;
					break;
				case "Line":
					this.termObjPrev = this.termObjNo;
					this.termObjNo = EmObjTagTerm.Line;
					break;
				case "ListField":
				case "List":
					this.termObjPrev = this.termObjNo;
					this.termObjNo = EmObjTagTerm.List;
					break;
				case "MacroPdf":
					this.termObjPrev = this.termObjNo;
					this.termObjNo = EmObjTagTerm.MacroPdf417;
					break;
				case "Pdf417":
					this.termObjPrev = this.termObjNo;
					this.termObjNo = EmObjTagTerm.Pdf417;
					break;
				case "Pdf417Field":
					this.termObjPrev = this.termObjNo;
					this.termObjNo = EmObjTagTerm.Pdf417Field;
					break;
				case "Polygon":
					this.termObjPrev = this.termObjNo;
					this.termObjNo = EmObjTagTerm.Polygon;
					break;
				case "QR":
					this.termObjPrev = this.termObjNo;
					this.termObjNo = EmObjTagTerm.QR;
					break;
				// The switch is case-sensitive, so "Qr" selects QRSmall while "QR" selects QR.
				case "Qr":
					this.termObjPrev = this.termObjNo;
					this.termObjNo = EmObjTagTerm.QRSmall;
					break;
                case "QRField":
					this.termObjPrev = this.termObjNo;
					this.termObjNo = EmObjTagTerm.QRField;
					break;
				case "Text":
				case "Label":
					this.termObjPrev = this.termObjNo;
					this.termObjNo = EmObjTagTerm.Label;
					break;
				case "TextField":
				case "LabelField":
					this.termObjPrev = this.termObjNo;
					this.termObjNo = EmObjTagTerm.LabelField;
					break;
				case "Border":
					this.termObjPrev = this.termObjNo;
					this.termObjNo = EmObjTagTerm.Border;
					break;
				case "Ole":
					this.termObjPrev = this.termObjNo;
					this.termObjNo = EmObjTagTerm.Ole;
					break;
				case "Group":
					this.termObjPrev = this.termObjNo;
					this.termObjNo = EmObjTagTerm.Group;
					break;
                
				default:
					break;
			}
		}

		/// <summary>
		/// オブジェクトクラスを生成する
		/// </summary>
		/// <param name="cxObj">オブジェクトクラス</param>
		/// <param name="name">名称</param>
		public void CreateWorkObj(ref CxObject cxObj, string name)
		{
			// An object already passed in is kept as it is; a new one is created only when cxObj
			// is null.
			if( cxObj == null )
			{
				// オブジェクトによって分岐する
				switch(this.termObjNo)
				{
					case EmObjTagTerm.Arc:
                        cxObj = new CxArc();
						break;
					case EmObjTagTerm.Barcode:
                        cxObj = new CxBarcode();
						break;
					case EmObjTagTerm.BarcodeField:
                        cxObj = new CxBarcodeField();
						break;
					case EmObjTagTerm.RoundBox:
                        cxObj = new CxRoundBox();
						break;
					case EmObjTagTerm.Circle:
                        cxObj = new CxCircle();
						break;
					// Data and DataField both produce a CxDataField.
					case EmObjTagTerm.Data:
					case EmObjTagTerm.DataField:
                        cxObj = new CxDataField();
						break;
					case EmObjTagTerm.Image:
                        cxObj = new CxImage();
						break;
					case EmObjTagTerm.ImageField:
                        cxObj = new CxImageField();
						break;
					// A line is built as a CxPolygon of type Line.
					case EmObjTagTerm.Line:
                        cxObj = new CxPolygon(EmObjectType.Line);
						break;
					case EmObjTagTerm.List:
                        cxObj = new CxList();
						break;
					// MacroPdf417 passes true to the same class that Pdf417 and Pdf417Field create
					// without an argument.
					case EmObjTagTerm.MacroPdf417:
                        cxObj = new CxPdf417Field(true);
						break;
					case EmObjTagTerm.Pdf417:
					case EmObjTagTerm.Pdf417Field:
                        cxObj = new CxPdf417Field();
						break;
					case EmObjTagTerm.Polygon:
                        cxObj = new CxPolygon();
						break;
					case EmObjTagTerm.QR:
                        cxObj = new CxQR();
						break;
					// QRSmall and QRField both produce a CxQRField.
					case EmObjTagTerm.QRSmall:
						cxObj = new CxQRField();
						break;
					case EmObjTagTerm.QRField:
                        cxObj = new CxQRField();
						break;
					case EmObjTagTerm.Label:
                        cxObj = new CxLabel();
						break;
					case EmObjTagTerm.LabelField:
                        cxObj = new CxLabelField();
						break;
					case EmObjTagTerm.Ole:
                        cxObj = new CxOle();
						break;
					case EmObjTagTerm.Group:
						cxObj = new CxGroup();
						break;
				}
                // States without a case here, such as Root and Border, leave cxObj null, and then
                // no name is set; an empty name is also skipped, and name must not be null once an
                // object was created because Equals is called on it.
                if (cxObj != null && !name.Equals(""))
                {
                    // 名称を設定
                    cxObj.Name = name;
                }
			}
		}

		/// <summary>
		/// 入力された文字列が対象オブジェクト名称と同じかどうかチェック
		/// </summary>
		/// <param name="tag">チェック文字列</param>
		/// <returns>チェック結果(true:同じ, false:違う)</returns>
		public bool IsObjTag(string tag)
		{
            // Alias tags are changed to the names stored in TermObjTagList, so that, for example,
            // a "Text" tag matches an open Label object.
            switch (tag)
            {
                case "Text":
                    tag = "Label";
                    break;
                case "TextField":
                    tag = "LabelField";
                    break;
                case "Picture":
                    tag = "Image";
                    break;
                case "ListField":
                    tag = "List";
                    break;
            }

            // The tag list is indexed by the integer value of termObjNo, so each string's position
            // must equal the value of its EmObjTagTerm member; empty entries match only an empty
            // tag, and the comparison is case-sensitive.
            return (tag.Equals(this.TermObjTagList[(int)this.termObjNo]));
		}

		/// <summary>
		/// オブジェクトクラスを取得する
		/// </summary>
		/// <param name="fedObj">フォームオブジェクトクラス</param>
		/// <param name="cxLayer">レイヤークラス</param>
		/// <param name="cxObj">オブジェクトクラス</param>
		/// <param name="name">名称</param>
		/// <param name="layerFlg">レイヤーフラグ</param>
		/// <param name="objFlg">オブジェクトフラグ</param>
		public void GetUpdateClass(CxFedObject fedObj, ref CxLayer cxLayer,
            ref CxObject cxObj, string name, bool layerFlg, bool objFlg)
		{
			// With no form object both outputs keep their incoming values; otherwise both are
			// cleared first, so a failed search leaves them null.
			if( fedObj == null ) { return; }

			cxLayer = null;
			cxObj = null;

			// オブジェクトを探索
			if( objFlg )
			{
				// objFlg takes precedence over layerFlg; when neither is set both outputs stay
				// null.
				cxObj = fedObj.FindObjectByName(name);
			}
			// レイヤーを探索
			else if( layerFlg )
			{
                CxPageList pl = fedObj.PageList;
                // Pages and their layers are scanned in list order, and the first layer whose name
                // equals name is returned.
                foreach( CxPage page in pl)
                {
                    foreach (CxLayer layer in page.LayerList)
                    {
                        if (name.Equals(layer.Name))
                        {
                            cxLayer = layer;
                            return;
                        }
                    }
                }
			}
		}

		/// <summary>
		/// 入力された文字列色に変換した結果を取得する
		/// </summary>
		/// <param name="color">入力文字列</param>
		/// <returns>変換した文字列色</returns>
		public Color ConvStringToColor(string color)
		{
            // Null or empty text falls back to black.
            if (color == null || color.Equals(""))
            {
                return Color.Black;
            }

			Color color_t = new Color();

            // The first two characters are treated as a prefix and replaced by "#", so "0x00FF00"
            // becomes "#00FF00", which FromHtml reads as green; a one-character string makes
            // Remove throw.
            string tColor = "#" + color.Remove(0, 2);

            color_t = System.Drawing.ColorTranslator.FromHtml(tColor);

			return color_t;
		}

		/// <summary>
		/// バイナリーファイルに変換する
		/// </summary>
		/// <param name="tmpFileName">一時ファイル名</param>
		/// <param name="data">文字列データ</param>
		/// <param name="workFile">作業ファイルクラス</param>
		/// <returns>バイナリーデータサイズ</returns>
		public ulong SetBinaryFile(ref string tmpFileName, string data, WorkFile workFile)
		{
			// Invalid Base64 or null data is logged and returns 0, leaving tmpFileName unchanged.
			try
			{
				// Base64からバイナリーに変換
				byte[] bin = System.Convert.FromBase64String(data);
				// The size is the decoded byte count, not the length of the Base64 text; e.g.
				// "QQ==" gives 1.
				ulong size = System.Convert.ToUInt64(bin.Length);

				// 一時ファイル作成
                if (size > 0)
                {
                    // Only non-empty data gets a temporary file, whose name is returned through
                    // tmpFileName; for zero bytes tmpFileName is untouched and 0 is returned, so
                    // callers should check the size before using the name.
                    tmpFileName = workFile.GetTemporaryFileName("");
                    using (BinaryWriter w = new BinaryWriter(File.OpenWrite(tmpFileName)))
                    {
                        w.Write(bin);

                        w.Close();
                    }

                    bin.Initialize();
                }

				return size;
			}
			catch(FormatException)
			{
				xmlCom.XmlError("Alvovia.CxCommon.InvalIdProperty");
				return 0;
			}
			catch(ArgumentNullException)
			{
				xmlCom.XmlError("Alvovia.CxCommon.InvalIdProperty");
				return 0;
			}
		}

		/// <summary>
		/// 任意の文字列が数値かどうかをチェックする
		/// </summary>
		/// <param name="s">文字列</param>
		/// <returns>チェック結果[0 : 存在しない  1 : 存在する]</returns>
		public bool IsNumeric(string s)
		{
			// Accepts one or more ASCII digits only: "0123" is true, while "", "-1", "1.5" and "
			// 1" are false, and a null s throws from Match; because "$" also matches before a
			// final newline, "12\n" is true.
			Regex re = new Regex(@"^[0-9]+$");
			Match m = re.Match(s);
			if(m.Success)
				return true;
			else
				return false;
		}

		
		/// <summary>
		/// Base64形式の文字列から符号なし8ビット整数の配列に変換する
		/// </summary>
		/// <param name="data">変換するバイナリ（Base64エンコードされていなければならない）</param>
		/// <returns>Base64形式データを符号化したバイナリデータ</returns>
		public byte[] ConvBase64ToByte(string data)
		{
			// bin is replaced only on a successful decode, so every failing path returns an empty
			// array.
			byte[] bin = new byte[0];

			if(data.Length == 0)
				return bin;

			string work = data;
			int index;

			// The loop makes at most data.Length attempts, and each failed attempt removes at
			// least one trailing character.
			for(int i = 0; i < data.Length; i++)
			{
				try
				{
					bin = System.Convert.FromBase64String(work);
					return bin;
				}
				catch
				{
					// Base64文字列から最後の文字を削除する
					work = work.Remove(work.Length - 1, 1);
					// Base64文字列から最後のイコール(=)を削除する
					index = work.LastIndexOf("=");
					// If an "=" remains after position 0, everything after the last one is cut so
					// the padding ends the string; e.g. "QQ==xy" fails, loses "y" to become
					// "QQ==x", is cut to "QQ==", and the next attempt decodes one byte.
					if(index > 0)
					{
						work = work.Substring(0, index + 1);
					}
				}
			}

			// Reached only when no trimmed form decoded; if trimming empties the string before the
			// attempts run out, the empty string decodes and an empty array is returned without
			// this error.
			XmlCom.XmlError("Alvovia.CxCommon.InvalIdProperty");

			return bin;
		}

		/// <summary>
		/// 列挙型の値を読み込み、有効なものでなければデフォルト値を返す
		/// </summary>
		/// <param name="enumType">列挙型の型</param>
		/// <param name="getValue">読み込んだ値</param>
		/// <param name="defaultValue">デフォルト値</param>
		/// <returns>有効な値、デフォルト値</returns>
		public int ReadEnumValue(System.Type enumType, int getValue, int defaultValue)
		{
			int value = defaultValue;

			// A value equal to the default is returned without checking the enum.
			if(getValue != defaultValue)
			{
				System.Array values = System.Enum.GetValues(enumType);
				// enumType must have int as its underlying type, because each boxed value is
				// unboxed to int here; for an enum with values 0, 1 and 2 and default 0, getValue
				// 2 is returned as 2 and getValue 5 falls back to 0.
				foreach(int enumValue in values)
				{
					if(enumValue == getValue)
					{
						value = getValue;

						break;
					}
				}
			}
			return value;
		}
        #endregion
    }
}
