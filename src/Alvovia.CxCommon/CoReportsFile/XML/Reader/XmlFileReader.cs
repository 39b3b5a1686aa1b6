/*
 * Streams an XML form or document file through an XmlTextReader and builds report objects from it.
 * FormReader returns one CxFedObject; DocReader returns a PreviewPageList holding one CxFedObject
 * per page, each cloned from a form template read earlier in the same file. FileAnalysis sorts
 * every node into a start, text or end event. StartElement creates or selects the current printer,
 * header, page, layer, font, object and list, all kept in shared fields. Text values go to
 * ReadProperty, which writes them onto those current objects, and EndElement attaches finished
 * objects to their parents and clears the fields. A field still set after the loop means an
 * unclosed structure, and the result is then null.
 */
using System;
using System.Xml;
using System.IO;
using System.Collections;
using System.Drawing;

using Alvovia.CxCommon.CoReportsFile;
using Alvovia.CxCommon.CoReportsFile.XML;
using Alvovia.CxCommon.Fed;
using Alvovia.CxCommon.Fed.Printer;
using Alvovia.CxCommon.Fed.Object;
using Alvovia.CxCommon.Util;
using Alvovia.CxCommon.Change;

namespace Alvovia.CxCommon.CoReportsFile.XML.Reader {
	/// <summary>
	/// XMLファイルリーダーを提供します。
	/// </summary>
	internal class XmlFileReader : IDisposable {
		#region メンバ変数
		/// <summary>XmlTextReader</summary>
		private XmlTextReader reader = null;
		/// <summary>フォーム/ドキュメントファイルリーダークラス</summary>
		private ReadCommon readCom;
		/// <summary>フォーム/ドキュメントファイルプロパティセット</summary>
		private ReadProperty readProp;
		/// <summary>ドキュメント読み込み判定フラグ</summary>
		private bool readDocFlg;
		/// <summary>プレビューデータリスト</summary>
		private PreviewPageList viewPageList = null;
		/// <summary>フォームファイルプリンタ情報（オリジナル）</summary>
		private CxPrinter orgPrinter = null;
		/// <summary>オリジナルオブジェクトリスト</summary>
		private PreviewPageList orgFedObjList = new PreviewPageList();
		/// <summary>帳票オブジェクト</summary>
		private CxFedObject cxFedObj = null;
		/// <summary>プリンタ情報</summary>
		private CxPrinter cxPrinter = null;
		/// <summary>用紙情報</summary>
		private CxHeader cxHeader = null;
		/// <summary>ページ情報</summary>
		private CxPage cxPage = null;
		/// <summary>フォント情報</summary>
		private CxFont cxFont = null;
		/// <summary>レイヤ情報</summary>
		private CxLayer cxLayer = null;
		/// <summary>オブジェクト情報</summary>
		private CxObject cxObj = null;
		/// <summary>オブジェクト判定フラグ</summary>
		private bool addViewPageFlg = false;
		/// <summary>フォーム番号</summary>
		private int formNo = -1;
		/// <summary>ページ番号リスト</summary>
		private ArrayList pageNoList = new ArrayList();
		/// <summary>リストオブジェクト情報</summary>
		private CxList cxList = null;
		/// <summary>リストセル編集判定フラグ</summary>
		private bool cellEdit = false;
		/// <summary>リスト列番号</summary>
		private short col = 0;
		/// <summary>リスト行番号</summary>
		private short row = 0;
		/// <summary>ファイル処理判定フラグ</summary>
		private bool firstAddFlg = false;
		/// <summary>ファイル取得クラス</summary>
		private GetFile getFile = new GetFile();
		#endregion

		#region コンストラクタ/デストラクタ
		/// <summary>
		/// XmlFileReaderクラスのインスタンスを初期化する。
		/// </summary>
		public XmlFileReader() {
			// Only the constructor calls init, so readDocFlg, once set by DocReader, stays true
			// for later calls on the same instance.
			init();
		}

		/// <summary>
		/// 初期化
		/// </summary>
		private void init() {
			// Resets the per-parse cursor fields and makes a new ReadCommon. readProp,
			// viewPageList, orgFedObjList and firstAddFlg are not reset here; each public reader
			// creates its own readProp.
			readCom = new ReadCommon();
			//
			readDocFlg = false;
			cxFedObj = null;
			cxPrinter = null;
			cxHeader = null;
			cxPage = null;
			cxFont = null;
			cxLayer = null;
			cxObj = null;
			orgPrinter = null;
			addViewPageFlg = false;
			formNo = -1;
			cxList = null;
			cellEdit = false;
			col = 0;
			row = 0;
			pageNoList.Clear();
		}
		#endregion

		#region 外部 Functions
		/// <summary>
		/// フォームファイルからフォーム情報を取得する
		/// </summary>
		/// <param name="formFileName">フォームファイルへのパス</param>
		/// <param name="workPath">作業フォルダへのパス</param>
		/// <param name="clearFlg">プロパティセットデータクリアフラグ</param>
		/// <returns>フォーム情報</returns>
		public CxFedObject FormReader(string formFileName, string workPath, bool clearFlg) {
			// An empty path returns null before any object or reader is created.
			if (formFileName.Equals("")) { return null; }
			//
			string tag = "";
			// tagEvent and tag are passed by value, so FileAnalysis overwrites them on every node
			// and these values only seed the first call.
			EmTagEvent tagEvent = EmTagEvent.TagNothing;
			//
			if (workPath.Equals("")) {
				cxFedObj = new CxFedObject();
			} else {
				cxFedObj = new CxFedObject(workPath);
			}
			// Unknown acts as a sentinel: if the parse never sets a product flag, the check after
			// FileAnalysis rejects the file as not a form.
			cxFedObj.Header.ProductFlags = EmProductFlags.Unknown;
			//
			readProp = new ReadProperty(ref readCom, cxFedObj.WorkFile, false);
			readProp.DummyClearFlg = clearFlg;
			//
			reader = new XmlTextReader(formFileName);
			// With no resolver, DTD and external entity references in the file are not fetched.
			reader.XmlResolver = null;
			//
			try {
				// FileAnalysis catches XmlException itself and only reports it, so the checks
				// below still run on whatever state the partial parse left.
				FileAnalysis(tagEvent, tag);
				//
				if (cxFedObj.Header == null || cxHeader != null || cxObj != null || cxFont != null || cxLayer != null || cxList != null) {
					return null;
				}
				//
				if (cxFedObj.Header.ProductFlags == EmProductFlags.Unknown) {
					readCom.XmlCom.XmlError("Alvovia.CxCommon.FromFileError");
					return null;
				}
				//
				return cxFedObj;
			} catch (IOException) {
				readCom.XmlCom.XmlError("Alvovia.CxCommon.OpenFile");
				return null;
			} finally {
				// Runs on every exit, including the early returns, closing the XmlTextReader and
				// disposing readProp.
				Dispose();
			}
		}

		/// <summary>
		/// ドキュメントファイルからドキュメント情報を取得する。
		/// </summary>
		/// <param name="docFileName">ドキュメントファイルへのパス</param>
		/// <param name="workPath">作業フォルダへのパス</param>
		/// <returns>ドキュメント情報</returns>
		public PreviewPageList DocReader(string docFileName, string workPath) {
			if (docFileName.Equals("")) { return null; }
			//
			string tag = "";
			EmTagEvent tagEvent = EmTagEvent.TagNothing;
			//
			if (workPath.Equals("")) {
				viewPageList = new PreviewPageList();
			} else {
				viewPageList = new PreviewPageList(workPath);
			}
			//
			readProp = new ReadProperty(ref readCom, viewPageList.WorkFile, true);
			//
			readDocFlg = true;
			// Document mode changes how FileAnalysis, StartElement and EndElement treat empty
			// elements, fonts, pages and objects.
			reader = new XmlTextReader(docFileName);
			reader.XmlResolver = null;
			//
			try {
				FileAnalysis(tagEvent, tag);
				//
				if (viewPageList.Count == 0 || orgFedObjList.Count == 0 || addViewPageFlg == false || cxFedObj != null || cxFont != null || cxHeader != null || cxPage != null || cxLayer != null || cxObj != null || cxList != null) {
					return null;
				}
				//
				if (viewPageList[0].Header.ProductFlags == EmProductFlags.Unknown) {
					readCom.XmlCom.XmlError("Alvovia.CxCommon.DocumentFileError");
					return null;
				}
				//
				viewPageList.NullBlank = Convert.ToBoolean(readProp.OptionFlag & (long)Math.Pow(2, 26));
				//
				PageInfo pageInfo = null;
				// Each Page start tag appends its No to pageNoList, and each Page end tag appends
				// one page to viewPageList, so index i refers to the same Page element in both
				// lists.
				int pageNo = 0;
				for (int i = 0; i < pageNoList.Count; i++) {
					int wPageNo = (int)pageNoList[i];
					// Groups runs of equal consecutive page numbers into one PageInfo. For
					// pageNoList [1,1,2] this gives page 1 with indices 0..1 and page 2 with
					// indices 2..2.
					if (pageNo != wPageNo) {
						pageInfo = new PageInfo();
						pageInfo.pageNo = wPageNo;
						pageInfo.startIndex = i;
						viewPageList.AddPageInfo(pageInfo);
					}
					pageInfo.endIndex = i;
					pageNo = wPageNo;
				}
				return viewPageList;
			} catch (IOException) {
				readCom.XmlCom.XmlError("Alvovia.CxCommon.OpenFile");
				return null;
			} finally {
				Dispose();
			}
		}
		#endregion

		#region 内部 Functions
		/// <summary>
		/// マークアップ解析
		/// </summary>
		/// <param name="tagEvent">イベントタイプ no.</param>
		/// <param name="tag">タグ文字列</param>
		private void FileAnalysis(EmTagEvent tagEvent, string tag) {
			try {
				while (reader.Read()) {
					// GetNodeType returns the event kind and sets tag through the ref argument.
					tagEvent = readCom.GetNodeType(ref reader, ref tag);
					//
					if (reader.IsEmptyElement && readDocFlg) {
						tagEvent = EmTagEvent.TagText;
					}
					//
					if (tagEvent == EmTagEvent.TagNothing || tag.Equals("CoReportsDocument") == true || tag.Equals("ReportsStationDocument") == true) {
						continue;
					}
					//
					bool termFlg = readCom.OrderTagTermNo(tag);
					//
					switch (tagEvent) {
						case EmTagEvent.StartTag:
							StartElement(tag, termFlg);
							break;
						case EmTagEvent.TagText:
							if (termFlg == false) {
								// Non-structural text is a property value, applied to whichever
								// current objects are set. cxPrinter is passed by ref, so
								// ReadProperty may replace it.
								readProp.OrderFormProp(ref cxPrinter, cxFont, cxHeader, cxPage, cxLayer, cxObj, tag, reader.Value);
							} else if (readDocFlg && readCom.TermNo == EmTagTerm.Form) {
								// フォーム番号取得用
								formNo = Convert.ToInt32(reader.Value) - 1;
							} else if (readCom.TermNo == EmTagTerm.Product) {
								// Product text targets the form's own header, because cxHeader is
								// only set inside Form, FormInfo or UpdateForm.
								readProp.OrderFormProp(ref cxPrinter, cxFont, cxFedObj.Header, cxPage, cxLayer, cxObj, tag, reader.Value);
							} else if (readDocFlg && readCom.TermNo == EmTagTerm.ExtCharList) {
								readProp.ReadExtCharList(tag, reader.Value);
							}
							break;
						case EmTagEvent.EndTag:
							EndElement(tag, termFlg);
							break;
					}
				}
			} catch (XmlException) {
				// A malformed-XML exception ends the read loop. The public reader then judges the
				// partial state.
				readCom.XmlCom.XmlError("Alvovia.CxCommon.XmlReader");
			}
		}

		#region StartElement/EndElementメソッド
		/// <summary>
		/// StartElementメソッド
		/// </summary>
		/// <param name="tag">タグ文字列</param>
		/// <param name="termFlg">タグ判定フラグ</param>
		private void StartElement(string tag, bool termFlg) {
			if (termFlg) {
				//
				#region 帳票情報属性取得
				//
				try {
					// readCom.TermNo holds the structural tag just classified by OrderTagTermNo.
					switch (readCom.TermNo) {
						#region FormFile
						case EmTagTerm.RSForm:    // 帳票
							// Starts a fresh form with the Unknown product sentinel, replacing any
							// CxFedObject held so far, including the one FormReader made with a
							// work path. In document mode it becomes a template that is cloned
							// into orgFedObjList at its end tag.
							cxFedObj = new CxFedObject();
							cxFedObj.Header.ProductFlags = EmProductFlags.Unknown;
							break;
						case EmTagTerm.PrinterHeader:    // プリンタ情報
							cxPrinter = new CxPrinter();
							break;
						case EmTagTerm.Form:    // 用紙情報
							// Needs an enclosing form. Without one, the Form attributes are
							// ignored.
							if (cxFedObj != null) {
								cxHeader = cxFedObj.Header;
								cxHeader.EditorVersion = reader.GetAttribute("Version");
								cxHeader.Name = reader.GetAttribute("Name");
								cxHeader.Creater = "";
							}
							break;
						case EmTagTerm.FormInfo:    // ページ情報
							if (cxFedObj != null) {
								cxPage = new CxPage();
								// The page's Index is whatever PageList.Add returns, so it stays
								// in step with its position in the list.
								cxPage.Index = cxFedObj.PageList.Add(cxPage);
								cxHeader = cxFedObj.Header;
								cxHeader.Creater = "";
							} else {
								// FormInfo outside a form is reported, and the rest of the start
								// handling is skipped.
								readCom.XmlCom.XmlError("Alvovia.CxCommon.XmlReader");
								return;
							}
							break;
						case EmTagTerm.Font:    // フォント
							// An existing font is reused, and it is cleared only at the Font end
							// tag. In document mode No and Name are not read here and come from
							// text values instead.
							if (cxFont == null) {
								cxFont = new CxFont();
							}
							if (readDocFlg == false) {
								cxFont.FontNo = Convert.ToInt64(reader.GetAttribute("No"));
								cxFont.Name = reader.GetAttribute("Name");
							}
							break;
						case EmTagTerm.Page:    // ページ
							// In form mode a page is created on demand. In document mode cxPage is
							// left alone, because the page comes from the template clone made at
							// the Form end tag.
							if (readDocFlg == false && cxPage == null) {
								cxPage = new CxPage();
								cxPage.Index = cxFedObj.PageList.Add(cxPage);
							}
							// Marks the page as open for the DocReader balance check and arms
							// firstAddFlg for the next MoveUpdate call.
							addViewPageFlg = false;
							firstAddFlg = true;
							// A missing No attribute converts to 0, since Convert.ToInt32 returns
							// 0 for a null string.
							int pageNo = Convert.ToInt32(reader.GetAttribute("No"));
							pageNoList.Add(pageNo);
							break;
						case EmTagTerm.Layer:    // レイヤ
							// cxPage must already be set, because the new layer is added to its
							// LayerList. A layer that is still open gets its Name overwritten
							// instead of a new layer being created.
							if (cxLayer == null) {
								cxLayer = new CxLayer();
								cxLayer.Index = cxPage.LayerList.Add(cxLayer);
							}
							cxLayer.Name = reader.GetAttribute("Name");
							break;
						case EmTagTerm.Objects:    // 帳票オブジェクト
							if (readDocFlg == false) {
								readCom.TermObjNo = EmObjTagTerm.Root;
							}
							break;
						#endregion
						#region ProductFile
						case EmTagTerm.UpdateForm:    // 帳票
							// Difference updates always target the form's first page.
							cxPage = cxFedObj.PageList[0];
							cxHeader = cxFedObj.Header;
							break;
						case EmTagTerm.UpdateLayer:    // レイヤ
							// Looks up the layer named by the Name attribute. If none is found,
							// the start handling stops with cxLayer null.
							readCom.GetUpdateClass(cxFedObj, ref cxLayer, ref cxObj, reader.GetAttribute("Name"), true, false);
							if (cxLayer == null) { return; }
							break;
						case EmTagTerm.UpdateObject:    // オブジェクト
							GetUpdateObj();
							break;
						case EmTagTerm.AddObjects:
							// MoveUpdate returns the flag to pass the next time, so only the first
							// AddObjects after a Page start sees true.
							firstAddFlg = readProp.UpdateProp.MoveUpdate(cxFedObj, firstAddFlg);
							readCom.GetUpdateClass(cxFedObj, ref cxLayer, ref cxObj, reader.GetAttribute("LayerName"), true, false);
							if (cxLayer == null) {
								// A missing or unknown LayerName puts the added objects on the
								// first layer of the first page.
								cxLayer = cxFedObj.PageList[0].LayerList[0];
							}
							break;
						#endregion
						#region DocumentFile
						case EmTagTerm.ExtCharList:
							viewPageList.ExtCharMng = new ExtChar.ExtCharManager();
							break;
						case EmTagTerm.DocumentHeader:
							// Documents above version 7 are refused: 7.0 passes and 7.5 is
							// reported. Parsing of later nodes still continues.
							double ver = Convert.ToDouble(reader.GetAttribute("Version"));
							if (7 < ver) {
								readCom.XmlCom.XmlError("Alvovia.CxCommon.Error.ReadDocumentVersion");
								return;
							}
							break;
						#endregion
					}
				} catch (FormatException) {
					// A bad attribute number or cast is reported with the tag name, and the parse
					// goes on.
					readCom.XmlCom.XmlTagError("Alvovia.CxCommon.XmlInvalidAttribute", tag);
				} catch (InvalidCastException) {
					readCom.XmlCom.XmlTagError("Alvovia.CxCommon.XmlInvalidAttribute", tag);
				}
				//
				#endregion

			} else {
				//
				#region オブジェクト情報/属性取得
				//
				if (readCom.TermNo == EmTagTerm.Objects || readCom.TermNo == EmTagTerm.AddObjects) {
					//
					readCom.OrderObjTagTermNo(tag);
					StartObjElement(ref cxObj, tag);

				} else if (readCom.TermNo == EmTagTerm.UpdateObject) {
					//
					UpdateStartElement(tag);
					// A QR ChildList inside a difference update is also cleared through the
					// document attribute reader, so the update supplies a fresh child list.
					if (tag == "ChildList" && cxObj != null && cxObj is CxQR) {
						ReadRsxObjAttr(ref cxObj, tag);
					}

				} else {
					//
					if (readDocFlg == false) { 
						// In form mode, tags outside objects carry page and layer attributes such
						// as Size, Margin and PrintDpi.
						ReadCfxFormAttr(tag);
					}
				}
				//
				#endregion

			}
		}

		/// <summary>
		/// EndElementメソッド
		/// </summary>
		/// <param name="tag">タグ文字列</param>
		/// <param name="termFlg">タグ判定フラグ</param>
		private void EndElement(string tag, bool termFlg) {
			if (termFlg) {
				//
				#region 帳票情報取得
				//
				switch (readCom.TermNo) {
					#region FormFile
					// These structural end tags need no action. They are listed so that only the
					// cases below change state.
					case EmTagTerm.CoRSForm:
						break;
					case EmTagTerm.Document:
						break;
					case EmTagTerm.PrinterHeader:
						break;
					case EmTagTerm.FormInfo:
						break;
					case EmTagTerm.Fonts:
						break;
					case EmTagTerm.Pages:
						break;
					case EmTagTerm.Layers:
						break;
					case EmTagTerm.Objects:
						break;
					#endregion
					#region ProductFile
					case EmTagTerm.UpdatePrinter:
						break;
					#endregion
					#region DocumentFile
					case EmTagTerm.Product:
						break;
					case EmTagTerm.DocumentHeader:
						viewPageList.DocumentName = readProp.DocumentName;
						break;
					#endregion
					case EmTagTerm.RSForm:    // 帳票情報
						// Only the first form's printer is kept. Every completed form then leaves
						// a clone of it in cxPrinter, replacing any later PrinterHeader values.
						if (orgPrinter == null) {
							orgPrinter = cxPrinter;
						}
						cxPrinter = (CxPrinter)orgPrinter.Clone();
						//
						SetUrlData(cxFedObj);
						orgFedObjList.Add(cxFedObj.Clone());
						break;
					case EmTagTerm.Form:    // 用紙情報
						// In document mode the Form end tag turns the form number read earlier
						// into a fresh clone of that template for the next page. If no number was
						// read, cxFedObj is left unchanged.
						if (readDocFlg) {
							if (formNo > -1 && orgFedObjList.Count > 0) {
								cxFedObj = orgFedObjList[formNo].Clone();
							}
							cxPage = null;
							formNo = -1;
						}
						cxHeader = null;
						break;
					case EmTagTerm.Font:    // フォント情報
						// After a page has been added, a font applies to every page built so far.
						// A font whose name is already in a page's list is not added again.
						if (addViewPageFlg) {
							foreach (CxFedObject viewFedObj in viewPageList) {
								if (viewFedObj.FontList[cxFont.Name] == null) {
									viewFedObj.FontList.Add(cxFont);
								}
							}
						} else {
							cxFedObj.FontList.Add(cxFont);
						}
						cxFont = null;
						break;
					case EmTagTerm.Page:    // ページ情報
						// Completes the page: pending updates are moved, a printer clone is
						// attached, and the page is appended with Index equal to its list
						// position. cxFedObj is then cleared, so the next page needs another Form
						// end tag to get a template clone.
						if (readDocFlg) {
							readProp.UpdateProp.MoveUpdate(cxFedObj, firstAddFlg);
							cxFedObj.PrinterList.Add((CxPrinter)cxPrinter.Clone());
							cxFedObj.Index = viewPageList.Count;
							viewPageList.Add(cxFedObj);
							addViewPageFlg = true;
							cxFedObj = null;
						}
						cxPage = null;
						break;
					case EmTagTerm.Layer:    // レイヤ情報
						cxLayer = null;
						break;
					case EmTagTerm.UpdateForm:
						cxPage = null;
						cxHeader = null;
						break;
					case EmTagTerm.UpdateLayer:
						cxLayer = null;
						break;
					case EmTagTerm.UpdateObject:
						// Resets the cell address that GetUpdateObj set to -1 or to a Column and
						// Row pair.
						col = 0;
						row = 0;
						cxObj = null;
						cxLayer = null;
						break;
					case EmTagTerm.AddObjects:
						if (readDocFlg) {
							cxLayer = null;
						}
						break;
					#region DocumentFile
					case EmTagTerm.ExtCharList:
						AddExtCharList();
						break;
					#endregion
				}
				//
				#endregion

			} else {
				//
				#region オブジェクト情報/属性取得
				//
				if (readCom.TermNo == EmTagTerm.Objects || readCom.TermNo == EmTagTerm.AddObjects) {
					EndObjElement(ref cxObj, tag);

				} else if (readCom.TermNo == EmTagTerm.UpdateObject) {
					UpdateEndElement(ref cxObj, tag);
				} 
				//
				#endregion

			}
		}
		#endregion

		#region CoRDファイル
		/// <summary>
		/// オブジェクト情報/属性取得
		/// </summary>
		/// <param name="cxObj">オブジェクト情報</param>
		/// <param name="tag">タグ文字列</param>
		private void StartObjElement(ref CxObject cxObj, string tag) {
			// No current object means this tag may begin a new object. Otherwise it is a child
			// element of the current object.
			if (cxObj == null) {
				//
				if (readCom.IsObjTag(tag)) {
					string name = "";
					// Only document files name objects through the Name attribute. Form objects
					// get an empty name.
					if (readDocFlg) {
						name = reader.GetAttribute("Name");
					}
					readCom.CreateWorkObj(ref cxObj, name);
					switch (readCom.TermObjNo) {
						case EmObjTagTerm.Barcode:
						case EmObjTagTerm.BarcodeField:
							readProp.BeforeBarAdjustSetting();
							break;
						case EmObjTagTerm.List:
							cxList = (CxList)cxObj;
							break;
					}
					// Objects are added to the current layer except cell data inside a list, a
					// document Text element, and a form Field element, which instead marks the
					// enclosing object as a field.
					if (cellEdit == false && cxObj != null && ((readDocFlg && tag.Equals("Text") == false) || (readDocFlg == false && readCom.TermObjNo != EmObjTagTerm.Field))) {
						cxObj.Index = cxLayer.ObjectList.Add(cxObj);
					}
				}
				//
			} else {
				//
				if (tag.Equals("Field")) {
					// The object state is saved so that EndObjElement can restore it when the
					// Field element closes.
					readCom.TermObjPrev = readCom.TermObjNo;
					readCom.TermObjNo = EmObjTagTerm.Field;
				} else if (readDocFlg) {
					ReadRsxObjAttr(ref cxObj, tag);
				} else {
					ReadCfxObjAttr(ref cxObj, tag);
				}
			}
		}

		/// <summary>
		/// オブジェクト情報/終端
		/// </summary>
		/// <param name="cxObj">オブジェクト情報</param>
		/// <param name="tag">タグ文字列</param>
		private void EndObjElement(ref CxObject cxObj, string tag) {
			//
			if (cxObj == null && cxList == null) {
				//
				if (readCom.IsObjTag(tag)) {
					readCom.TermObjNo = EmObjTagTerm.Root;
				}
				//
			} else if (readCom.IsObjTag(tag)) {
				//
				switch (readCom.TermObjNo) {
					case EmObjTagTerm.ImageField:
						readProp.SetImageFieldDummyData((CxImageField)cxObj);
						break;
					case EmObjTagTerm.Image:
						readProp.SetImageTempFile((CxImage)cxObj);
						break;
					case EmObjTagTerm.Arc:
					case EmObjTagTerm.Circle:
						// オブジェクトポジションセット
						SetCirclePosition((CxCircle)cxObj);
						break;
					case EmObjTagTerm.Barcode:
					case EmObjTagTerm.BarcodeField:
						readProp.AfterBarAdjustSetting((CxBarcode)cxObj);
						break;
					case EmObjTagTerm.List:
						// マージ項目設定
						SetListMarge(ref cxList);
						col = 0;
						row = 0;
						cxList = null;
						break;
					case EmObjTagTerm.Data:
						// In form-mode list cells each Data element becomes the next cell, and
						// cxObj is cleared so the following Data starts a new object.
						if (readDocFlg == false && cellEdit) {
							AddListCell();
							cxObj = null;
						}
						break;
					case EmObjTagTerm.Field:
						readProp.SetFieldInit();
						break;
					case EmObjTagTerm.QR:
					case EmObjTagTerm.QRField:
					case EmObjTagTerm.QRSmall:
						readProp.SetQrInputData((CxQR)cxObj);
						break;
					default:
						readProp.dataTmp = "";
						break;
				}
				//
				if (cellEdit == false && ((readDocFlg && tag.Equals("Text") == false) || (readDocFlg == false && readCom.TermObjNo != EmObjTagTerm.Field))) {
					cxObj = cxObj.group;
					if (cxObj is CxGroup) {
						readCom.TermObjNo = EmObjTagTerm.Group;
					} else {
						readCom.TermObjNo = EmObjTagTerm.Root;
					}
				}
				// Leaving a form Field element restores the object state saved in StartObjElement.
				if (readDocFlg == false && readCom.TermObjNo == EmObjTagTerm.Field) {
					readCom.TermObjNo = readCom.TermObjPrev;
				}
				//
			} else if (readDocFlg) {
				RsxOtherEndElement(ref cxObj, tag);
			} else {
				CfxOtherEndElement(ref cxObj, tag);
			}
		}

		/// <summary>
		/// オブジェクト以外の要素の終端
		/// </summary>
		/// <param name="cxObj">オブジェクト情報</param>
		/// <param name="tag">タグ文字列</param>
		private void CfxOtherEndElement(ref CxObject cxObj, string tag) {
			switch (tag) {
				case "ListCell":
					// Leaving the cell block makes the list the current object again, so later
					// tags apply to the list.
					cxObj = cxList;
					cellEdit = false;
					readCom.TermObjNo = EmObjTagTerm.List;
					break;
				case "QRList":
				case "Pdf417List":
					readProp.ChildListFlg = false;
					break;
				case "MergeCell":
					cxList.SetMergeCell(readProp.MergeCell.Column, readProp.MergeCell.Row, readProp.MergeCell.MergeColumn, readProp.MergeCell.MergeRow);
					// -1 marks the merge-cell buffer as empty before the next MergeCell element.
					readProp.MergeCell.Column = -1;
					readProp.MergeCell.Row = -1;
					readProp.MergeCell.MergeColumn = -1;
					readProp.MergeCell.MergeRow = -1;
					break;
			}
		}
		#endregion

		#region RSX(RsdromOx)ファイル
		/// <summary>
		/// オブジェクトの終端/オブジェクト以外の要素の終端
		/// </summary>
		/// <param name="cxObj">オブジェクト情報</param>
		/// <param name="tag">タグ文字列</param>
		private void RsxOtherEndElement(ref CxObject cxObj, string tag) {
			switch (tag) {
				case "Point":
					// PolyPoint is reset at the Point start tag in ReadRsxObjAttr and filled in
					// before this end tag adds it to the polygon.
					CxPolygon wPoly = (CxPolygon)cxObj;
					wPoly.AddPoint(readProp.PolyPoint);
					break;
				case "Font":
					readProp.FontZenkaku = false;
					break;
				case "EdgeTop":
				case "EdgeBottom":
				case "EdgeLeft":
				case "EdgeRight":
					// -1 means no edge is selected. The start tags set 0 to 3 for top, bottom,
					// left and right.
					readProp.Edge = -1;
					break;
				case "ListCell":
					// In document files the cell object is the CxDataField created at the ListCell
					// start tag. It is stored at the current col and row, and the list becomes
					// current again.
					AddListCell();
					cellEdit = false;
					cxObj = cxList;
					readCom.TermObjNo = EmObjTagTerm.List;
					break;
				case "ChildList":
					readProp.ChildListFlg = false;
					break;
				case "MergeCell":
					cxList.SetMergeCell(readProp.MergeCell.Column, readProp.MergeCell.Row, readProp.MergeCell.MergeColumn, readProp.MergeCell.MergeRow);
					readProp.MergeCell.Column = -1;
					readProp.MergeCell.Row = -1;
					readProp.MergeCell.MergeColumn = -1;
					readProp.MergeCell.MergeRow = -1;
					break;
			}
		}
		#endregion

		#region 差分ファイル
		/// <summary>
		/// UpdateObject開始タグ
		/// </summary>
		/// <param name="tag">タグ文字列</param>
		private void UpdateStartElement(string tag) {
			try {
				switch (tag) {
					case "Font":
						// Only a Type of "Zenkaku" switches the update to full-width font values.
						// The Font end tag in UpdateEndElement switches it back.
						string zenkFlg = reader.GetAttribute("Type");
						if (zenkFlg == "Zenkaku") {
							readProp.UpdateProp.FontZenkaku = true;
						}
						break;
					case "BarSize":
						readProp.UpdateProp.barSizeindex = Convert.ToInt32(reader.GetAttribute("Index"));
						break;
				}
			} catch (FormatException) {
				readCom.XmlCom.XmlTagError("Alvovia.CxCommon.XmlInvalidAttribute", tag);
			} catch (InvalidCastException) {
				readCom.XmlCom.XmlTagError("Alvovia.CxCommon.XmlInvalidAttribute", tag);
			}
		}

		/// <summary>
		/// UpdateObject終了タグ
		/// </summary>
		/// <param name="cxObj">オブジェクト情報</param>
		/// <param name="tag">タグ文字列</param>
		internal void UpdateEndElement(ref CxObject cxObj, string tag) {
			// Nothing happens when GetUpdateObj found no target object.
			if (cxObj == null) return;
			//
			switch (cxObj.ObjectType) {
				case EmObjectType.Label:
				case EmObjectType.LabelField:
				case EmObjectType.List:
				case EmObjectType.Data:
				case EmObjectType.DataField:
					if (tag.Equals("Font")) {
						readProp.UpdateProp.FontZenkaku = false;
					} else if (tag.Equals("Text")) {
						readProp.UpdateProp.UpdateTextData((CxText)cxObj);
					}
					break;
				case EmObjectType.Image:
				case EmObjectType.ImageField:
					if (tag.Equals("Image")) {
						readProp.UpdateProp.UpdateImageFile((CxImage)cxObj);
					}
					break;
				case EmObjectType.QR:
				case EmObjectType.QRField:
					// QR updates reuse the normal object end handling so that input data is
					// finalized the same way.
					EndObjElement(ref cxObj, tag);
					break;
				case EmObjectType.Poly:
					if (tag == "Point" || tag == "PointList") {
						if (readCom.OrderTagTermNo(tag) == false) {
							// At an end tag the reader's Value is empty, so OrderFormProp receives
							// an empty value here.
							readProp.OrderFormProp(ref cxPrinter, cxFont, cxHeader, cxPage, cxLayer, cxObj, tag, reader.Value);
						}
					}
					break;
			}
		}
		#endregion

		#region 各種処理メソッド
		/// <summary>
		/// 用紙情報属性取得
		/// </summary>
		/// <param name="tag">タグ文字列</param>
		private void ReadCfxFormAttr(string tag) {
			try {
				switch (tag) {
					case "Size":    // 用紙サイズ
						// A missing attribute converts to 0, because Convert.ToInt64 returns 0 for
						// a null string.
						cxPage.PaperWidth = Convert.ToInt64(reader.GetAttribute("Width"));
						cxPage.PaperLength = Convert.ToInt64(reader.GetAttribute("Height"));
						break;
					case "Margin":    // 用紙外余白
						cxPage.LeftMargin = Convert.ToInt64(reader.GetAttribute("Left"));
						cxPage.TopMargin = Convert.ToInt64(reader.GetAttribute("Top"));
						cxPage.RightMargin = Convert.ToInt64(reader.GetAttribute("Right"));
						cxPage.BottomMargin = Convert.ToInt64(reader.GetAttribute("Bottom"));
						break;
					case "PrintDpi":    // プリント解像度
						// PrintDpi needs a current layer.
						cxLayer.PrintDpiX = Convert.ToInt64(reader.GetAttribute("Width"));
						cxLayer.PrintDpiY = Convert.ToInt64(reader.GetAttribute("Height"));
						break;
				}
			} catch (FormatException) {
				readCom.XmlCom.XmlTagError("Alvovia.CxCommon.XmlInvalidAttribute", tag);
			} catch (InvalidCastException) {
				readCom.XmlCom.XmlTagError("Alvovia.CxCommon.XmlInvalidAttribute", tag);
			}
		}

		/// <summary>
		/// 作成帳票オブジェクト属性取得
		/// </summary>
		/// <param name="cxObj">オブジェクト情報</param>
		/// <param name="tag">タグ文字列</param>
		private void ReadCfxObjAttr(ref CxObject cxObj, string tag) {
			try {
				switch (tag) {
					case "Size":
						cxObj.Width = Convert.ToInt64(reader.GetAttribute("Width"));
						cxObj.Height = Convert.ToInt64(reader.GetAttribute("Height"));
						break;
					case "Start":
						cxObj.StartX = Convert.ToInt64(reader.GetAttribute("X"));
						cxObj.StartY = Convert.ToInt64(reader.GetAttribute("Y"));
						break;
					case "Radius":
						CxCircle wCir = (CxCircle)cxObj;
						wCir.HankeiX = Convert.ToInt64(reader.GetAttribute("X"));
						wCir.HankeiY = Convert.ToInt64(reader.GetAttribute("Y"));
						break;
					case "Point":
						CxPolygon wPly = (CxPolygon)cxObj;
						Point wPt = new Point(0, 0);
						wPt.X = Convert.ToInt32(reader.GetAttribute("X"));
						wPt.Y = Convert.ToInt32(reader.GetAttribute("Y"));
						wPly.AddPoint(wPt);
						break;
					case "End":
						CxPolygon wEnd = (CxPolygon)cxObj;
						// A two-point line keeps its start in PointArray[0] and its end in
						// PointArray[1], so PointArray must hold at least two elements.
						wEnd.PointArray[0].X = Convert.ToInt32(wEnd.StartX);
						wEnd.PointArray[0].Y = Convert.ToInt32(wEnd.StartY);
						wEnd.PointArray[1].X = Convert.ToInt32(reader.GetAttribute("X"));
						wEnd.PointArray[1].Y = Convert.ToInt32(reader.GetAttribute("Y"));
						break;
					case "BitmapSize":
						CxImage wBit = (CxImage)cxObj;
						wBit.ImageWidth = Convert.ToInt64(reader.GetAttribute("Width"));
						wBit.ImageHeight = Convert.ToInt64(reader.GetAttribute("Height"));
						break;
					#region テキスト
					case "FontZenkaku":
						readProp.FontZenkaku = true;
						break;
					case "FontHankaku":
						readProp.FontZenkaku = false;
						break;
					case "FontSize":
						// Font sizes go to the full-width or half-width pair, depending on the
						// last FontZenkaku or FontHankaku tag. Lists are skipped, because they are
						// not CxText.
						if (cxObj.ObjectType != EmObjectType.List) {
							CxText wTxt = (CxText)cxObj;
							if (readProp.FontZenkaku) {
								wTxt.ZenFontHorz = Convert.ToInt64(reader.GetAttribute("Width"));
								wTxt.ZenFontVert = Convert.ToInt64(reader.GetAttribute("Height"));
							} else {
								wTxt.HanFontHorz = Convert.ToInt64(reader.GetAttribute("Width"));
								wTxt.HanFontVert = Convert.ToInt64(reader.GetAttribute("Height"));
							}
						}
						break;
					case "Margin":
						if (cxObj.ObjectType != EmObjectType.List) {
							CxText wMar = (CxText)cxObj;
							wMar.OffsetTop = Convert.ToInt64(reader.GetAttribute("Top"));
							wMar.OffsetLeft = Convert.ToInt64(reader.GetAttribute("Left"));
							wMar.OffsetRight = Convert.ToInt64(reader.GetAttribute("Right"));
							wMar.OffsetBottom = Convert.ToInt64(reader.GetAttribute("Bottom"));
						}
						break;
					#endregion
					case "ListCell":    // 列数データ
						// Sets the grid size, then enters cell mode with no current object. Each
						// following Data element becomes a cell through AddListCell, filled row by
						// row from 0,0.
						cxList.Columns = Convert.ToInt16(reader.GetAttribute("Cols"));
						cxList.Rows = Convert.ToInt16(reader.GetAttribute("Rows"));
						cellEdit = true;
						cxObj = null;
						col = 0;
						row = 0;
						readCom.TermObjNo = EmObjTagTerm.Root;
						break;
					case "CellSize":    // マス目サイズ
						CxQR wQR1 = (CxQR)cxObj;
						wQR1.CellWidth = Convert.ToInt32(reader.GetAttribute("Width"));
						wQR1.CellHeight = Convert.ToInt32(reader.GetAttribute("Height"));
						break;
					case "ElementSize":
						CxPdf417 wPdf1 = (CxPdf417)cxObj;
						wPdf1.ElementWidth = Convert.ToInt32(reader.GetAttribute("Width"));
						wPdf1.ElementHeight = Convert.ToInt32(reader.GetAttribute("Height"));
						break;
					case "ElementRatioSize":
						CxPdf417 wPdf2 = (CxPdf417)cxObj;
						wPdf2.AspectWidth = Convert.ToInt32(reader.GetAttribute("Width"));
						wPdf2.AspectHeight = Convert.ToInt32(reader.GetAttribute("Height"));
						break;
					case "CorrectSize":    // 補正サイズ
						if (cxObj is CxQR) {
							CxQR wQR2 = (CxQR)cxObj;
							wQR2.CorrectWidth = Convert.ToInt32(reader.GetAttribute("Width"));
							wQR2.CorrectHeight = Convert.ToInt32(reader.GetAttribute("Height"));
						} else if (cxObj is CxPdf417) {
							CxPdf417 wPdf3 = (CxPdf417)cxObj;
							wPdf3.BlotCorrectWidth = Convert.ToInt32(reader.GetAttribute("Width"));
							wPdf3.BlotCorrectHeight = Convert.ToInt32(reader.GetAttribute("Height"));
						}
						break;
					case "BarcodeRatioSize":
						CxPdf417 wPdf4 = (CxPdf417)cxObj;
						wPdf4.BarcodeRatioWidth = Convert.ToInt32(reader.GetAttribute("Width"));
						wPdf4.BarcodeRatioHeight = Convert.ToInt32(reader.GetAttribute("Height"));
						break;
					case "ChildList":
					case "QRList":
						if (cxObj is CxQR) {
							CxQR wQR3 = (CxQR)cxObj;
							// An existing child list is emptied before the file's entries are read
							// into it, so entries are not appended twice.
							wQR3.ChildList.RemoveRange(0, wQR3.ChildList.Count);
							readProp.ChildListFlg = true;
						} else if (cxObj is CxPdf417) {
							CxPdf417 wPdf6 = (CxPdf417)cxObj;
							wPdf6.ChildList.RemoveRange(0, wPdf6.ChildList.Count);
							readProp.ChildListFlg = true;
						}
						break;
					case "Pdf417List":
						CxPdf417 wPdf5 = (CxPdf417)cxObj;
						wPdf5.ChildList.RemoveRange(0, wPdf5.ChildList.Count);
						readProp.ChildListFlg = true;
						break;
					case "AdjustList":
						// Restarts the counter that ReadProperty uses for the adjust entries that
						// follow.
						readProp.Count = 0;
						break;
				}
			} catch (FormatException) {
				readCom.XmlCom.XmlTagError("Alvovia.CxCommon.XmlInvalidAttribute", tag);
			} catch (InvalidCastException) {
				readCom.XmlCom.XmlTagError("Alvovia.CxCommon.XmlInvalidAttribute", tag);
			}
		}

		/// <summary>
		/// RsxOxファイル属性取得
		/// </summary>
		/// <param name="cxObj">オブジェクト情報</param>
		/// <param name="tag">タグ文字列</param>
		private void ReadRsxObjAttr(ref CxObject cxObj, string tag) {
			try {
				switch (tag) {
					case "Point":
						readProp.PolyPoint = new Point(0, 0);
						break;
					case "Font":
						string zenkFlg = reader.GetAttribute("Type");
						if (zenkFlg == "Zenkaku") {
							readProp.FontZenkaku = true;
						}
						break;
					case "ListCell":    // 列数データ
						// Document cells are built as a CxDataField, which RsxOtherEndElement
						// stores into the list at the ListCell end tag.
						cxObj = new CxDataField();
						cellEdit = true;
						readCom.TermObjNo = EmObjTagTerm.DataField;
						break;
					case "CellSize":    // マス目サイズ
						CxQR wQR1 = (CxQR)cxObj;
						wQR1.CellWidth = Convert.ToInt32(reader.GetAttribute("Width"));
						wQR1.CellHeight = Convert.ToInt32(reader.GetAttribute("Height"));
						break;
					case "CorrectSize":    // 補正サイズ
						CxQR wQR2 = (CxQR)cxObj;
						wQR2.CorrectWidth = Convert.ToInt32(reader.GetAttribute("Width"));
						wQR2.CorrectHeight = Convert.ToInt32(reader.GetAttribute("Height"));
						break;
					case "ChildList":
					case "QRList":
					case "Pdf417List":
						if (cxObj is CxQR) {
							CxQR wQR3 = (CxQR)cxObj;
							wQR3.ChildList.RemoveRange(0, wQR3.ChildList.Count);
						} else if (cxObj is CxPdf417) {
							CxPdf417 wPdf5 = (CxPdf417)cxObj;
							wPdf5.ChildList.RemoveRange(0, wPdf5.ChildList.Count);
						}
						break;
					case "EdgeTop":
						readProp.Edge = 0;
						break;
					case "EdgeBottom":
						readProp.Edge = 1;
						break;
					case "EdgeLeft":
						readProp.Edge = 2;
						break;
					case "EdgeRight":
						readProp.Edge = 3;
						break;
					case "Text":
						if (reader.HasAttributes) {
							// The Length attribute is read only when present. Otherwise the
							// previous DataLength is kept.
							readProp.DataLength = Convert.ToInt32(reader.GetAttribute("Length"));
						}
						break;
				}
			} catch (FormatException) {
				readCom.XmlCom.XmlTagError("Alvovia.CxCommon.XmlInvalidAttribute", tag);
			} catch (InvalidCastException) {
				readCom.XmlCom.XmlTagError("Alvovia.CxCommon.XmlInvalidAttribute", tag);
			}
		}

		/// <summary>
		/// 円オブジェクトポジションをセットします
		/// </summary>
		/// <param name="circle">円オブジェクト</param>
		internal void SetCirclePosition(CxCircle circle) {
			// The file stores the center in Start plus the radii. This turns them into a bounding
			// box. For Start (100,50) and radius (20,10) the result is center (100,50), Start
			// (80,40), Width 40 and Height 20.
			circle.CenterX = circle.StartX;
			circle.CenterY = circle.StartY;
			circle.StartX = circle.CenterX - circle.HankeiX;
			circle.StartY = circle.CenterY - circle.HankeiY;
			circle.Width = circle.HankeiX * 2;
			circle.Height = circle.HankeiY * 2;
		}

		/// <summary>
		/// リストオブジェクトデータ設定
		/// </summary>
		/// <param name="list">リストオブジェクト</param>
		private void SetListMarge(ref CxList list) {
			// マージ項目設定
			for (short i = 0; i < list.Rows; i++) {
				// Every Rows × Columns cell must exist, because UpdateMerge is called on each
				// GetCellData result.
				for (short j = 0; j < list.Columns; j++) {
					CxDataField clm = list.GetCellData(j, i);
					clm.UpdateMerge();
				}
			}
		}

		/// <summary>
		/// リストオブジェクトデータ追加
		/// </summary>
		internal void AddListCell() {
			// Fills cells row by row. With 3 columns and 2 rows, the third cell wraps col to 0 and
			// row to 1. The sixth sets row to 2, and row stops rising at Rows.
			cxList.AddData(col, row, (CxDataField)cxObj);
			col++;
			if (cxList.Columns <= col) {
				col = 0;
				if (row < cxList.Rows) {
					row++;
				}
			}
			// The visible area is set to the full grid after every cell.
			cxList.VisibleColumns = cxList.Columns;
			cxList.VisibleRows = cxList.Rows;
		}

		/// <summary>
		/// 差分ファイル属性取得
		/// </summary>
		private void GetUpdateObj() {
			try {
				col = -1;
				row = -1;
				int attrCount = reader.AttributeCount;
				// Exactly three attributes are read as Name, Column and Row. Any other count
				// leaves col and row at -1, meaning the target is the whole object.
				if (attrCount == 3) {
					col = Convert.ToInt16(reader.GetAttribute("Column"));
					row = Convert.ToInt16(reader.GetAttribute("Row"));
				}
				readCom.GetUpdateClass(cxFedObj, ref cxLayer, ref cxObj, reader.GetAttribute("Name"), false, true);
				// For a list with a valid cell address, the update targets that cell's data field
				// instead of the list.
				if (cxObj != null && col > -1 && row > -1 && cxObj.ObjectType == EmObjectType.List) {
					CxList list = (CxList)cxObj;
					cxObj = list.GetCellData(col, row);					
				}
				if (cxObj == null) return;

			} catch (FormatException) {
				readCom.XmlCom.XmlTagError("Alvovia.CxCommon.XmlInvalidAttribute", "UpdateObject");
			} catch (InvalidCastException) {
				readCom.XmlCom.XmlTagError("Alvovia.CxCommon.XmlInvalidAttribute", "UpdateObject");
			}
		}

		/// <summary>
		/// 外字情報をコントローラにセットする。
		/// </summary>
		private void AddExtCharList() {
			//
			if (readProp.BinExtChars != null && !readProp.BinExtChars.Equals("")) {
				//
				byte[] bytes;
				// The accumulated text is base64; its decoded bytes are handed to the document's
				// external-character manager.
				bytes = Convert.FromBase64String(readProp.BinExtChars);
				viewPageList.ExtCharMng.BinaryRead(bytes);
			}
		}

		/// <summary>
		/// リソースリストを解放する。
		/// </summary>
		public void Dispose() {
			if (reader != null) {
				// Document mode drops the form templates and disposes the original printer. In
				// form mode orgFedObjList keeps its clones.
				if (readDocFlg) {
					orgFedObjList.Clear();
					if (orgPrinter != null) { orgPrinter.Dispose(); }
				}
				//
				reader.Close();
			}
			// readProp is nulled so that a second Dispose does not dispose it again.
			if (readProp != null) {
				readProp.Dispose();
				readProp = null;
			}
		}

		/// <summary>
		/// CSVテキストデータをリストのセルに設定する
		/// </summary>
		/// <param name="textData">テキストデータ</param>
		/// <param name="cxList">リストオブジェクト</param>
		private void SetCSVTextData(string textData, CxList cxList) {
			// Values fill the cells row by row and stop when either the values or the cells run
			// out. For a 2×2 list and three values, cell (0,0) gets the first, (1,0) the second
			// and (0,1) the third, and (1,1) is unchanged.
			string[] wstrVal = getFile.SplitCSVString(textData);
			int pos = 0;
			for (short i = 0; i < cxList.Rows; i++) {
				if (pos >= wstrVal.Length) break;
				for (short j = 0; j < cxList.Columns; j++) {
					if (pos >= wstrVal.Length) break;
					cxList.GetCellData(j, i).ChangeProperty(EmPropertyId.TextText, wstrVal[pos]);
					pos++;
				}
			}
		}

		/// <summary>
		/// 帳票オブジェクトデータ取得
		/// </summary>
		/// <param name="fedObj">帳票データ</param>
		private void SetUrlData(CxFedObject fedObj) {
			//
			string imageFile = "";
			string textData = "";
			//
			foreach (CxPage page in fedObj.PageList) {
				foreach (CxLayer layer in page.LayerList) {
					// オブジェクトチェック
					foreach (CxObject obj in layer.ObjectList) {
						// Only field objects with a non-empty Url fetch content. A return value of
						// 0 from GetFile means the fetch succeeded.
						if (obj.IsFieldFlg && obj.Url.Length != 0) {
							imageFile = string.Empty;
							textData = string.Empty;
							try {
								switch (obj.ObjectType) {
									case EmObjectType.List:
										CxList cxList = (CxList)obj;
										if (getFile.GetUrlText(fedObj.WorkFile, obj.Url, out textData) == 0) {
											SetCSVTextData(textData, cxList);
										}
										break;
									case EmObjectType.LabelField:
									case EmObjectType.Data:
									case EmObjectType.DataField:
										if (getFile.GetUrlText(fedObj.WorkFile, obj.Url, out textData) == 0) {
											obj.ChangeProperty(EmPropertyId.TextText, textData);
										}
										break;
									case EmObjectType.ImageField:
										if (getFile.GetUrlImage(fedObj.WorkFile, obj.Url, out imageFile) == 0) {
											obj.ChangeProperty(EmPropertyId.ImageFileName, imageFile);
										}
										break;
									case EmObjectType.Barcode:
									case EmObjectType.BarcodeField:
									case EmObjectType.QR:
									case EmObjectType.QRField:
										// Barcode and QR content is stored as raw bytes and marked
										// as text input.
										byte[] byteData = new byte[0];
										if (getFile.GetUrlByte(fedObj.WorkFile, obj.Url, out byteData) == 0) {
											obj.ChangeProperty(EmPropertyId.BarInputData, byteData);
											obj.ChangeProperty(EmPropertyId.BarInputDataType, EmDataType.Text);
										}
										break;
								}
							} catch { }
						}
					}
				}
			}
		}
		#endregion
		#endregion

		#region プロパティ
		/// <summary>
		/// アプリケーションの作成者
		/// </summary>
		public string Author {
			// These properties pass through values gathered by readCom during the parse, so they
			// are meaningful only after a reader call.
			get { return readCom.XmlCom.Author; }
		}
		/// <summary>
		/// アプリケーションに関するキーワード
		/// </summary>
		public string Keywords {
			get { return readCom.XmlCom.Keywords; }
		}
		/// <summary>
		/// アプリケーション名
		/// </summary>
		public string Application {
			get { return readCom.XmlCom.Appication; }
		}
		/// <summary>
		/// ドキュメント名
		/// </summary>
		public string DocumentName {
			get { return readCom.XmlCom.DocumentName; }
		}
		/// <summary>
		/// アプリケーションの作成日
		/// </summary>
		public DateTime CreationTime {
			get { return readCom.XmlCom.CreationTime; }
		}
		#endregion

	}
}
