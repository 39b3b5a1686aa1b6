/*
 * Writes report documents (pages, layers, drawing objects, fonts and per-page update data) as XML
 * through one XmlTextWriter held in a field. A caller sets optional metadata and an optional
 * Stream, then calls StartJob to create the writer. It then calls PageOut one or more times, and
 * finishes with EndJob to close the root element, or with AbortJob to drop and delete a partial
 * file. The first PageOut writes the document and printer headers, and each PageOut writes one
 * Page element per page of the given object, holding either a full Form or a form number, followed
 * by that page's update sections. The private Output methods read the current document, page,
 * layer and option fields that PageOut sets. FirstElement and CloseElement open wrapper elements
 * only when the first child arrives, so empty collections produce no tags.
 */
namespace Alvovia.CxCommon.CoReportsFile.XML.Writer
{
	using System;
	using System.Drawing;
	using System.IO;
	using System.Xml;
	using System.Collections;
    using System.Reflection;
    using System.Diagnostics;
	using System.Text;

	using Alvovia.CxCommon.Fed;
	using Alvovia.CxCommon.Fed.Object;
	using Alvovia.CxCommon.Fed.Printer;
	using Alvovia.CxCommon.Change;
    using Alvovia.CxCommon.Util;
    using Alvovia.CxCommon.ExtChar;

	/// <summary>
	/// CoReportsドキュメントをXMLコンテイナ形式で受信するライタークラスです。読み込みはCoReportsReaderを使用します。<br/>
	/// </summary>
	public class XmlDocWriter : IDisposable
	{
		/// <summary>
		/// Written as the Version attribute of PrinterHeader, CoReportsForm, Information and
		/// Layers; the document header writes its own version value instead.
		/// </summary>
		private const string TAG_VERSION = "1.1";
		private const string TAG_OBJECT_VERSION = "2";
        /// <summary>
        /// Of these option bits, this class tests only FLAGS_NULL_BLANK and FLAGS_EXT_CHAR_EMBED,
        /// in OutputDocumentHeader, where they are mapped to other bit positions of the written
        /// Flag element.
        /// </summary>
        private const long FLAGS_COMPRESS = 0x01; // ドキュメント圧縮確認ビット
		private const long FLAGS_PRINTER_CHECK = 0x02; // プリンタサイズ一致確認ビット
        private const long FLAGS_NULL_BLANK = 0x10; // 存在しないﾊﾟﾗﾒｰﾀをｴﾗｰにするﾌﾗｸﾞ
        private const long FLAGS_NO_THROW_ITEM = 0x20; // 変換できなかったデータをｽﾙｰする
		private const long FLAGS_CRYPTO = 0x40; // 暗号化ﾌﾗｸﾞ
		private const long FLAGS_PRINT_NOT_PERMITTED = 0x80; // 印刷禁止ﾌﾗｸﾞ
        private const long FLAGS_EXT_CHAR_EMBED = 0x100; // 外字埋め込みフラグ

		/// <summary>
		/// ドキュメントファイルへの書き出し用XmlTextWriterオブジェクト
		/// </summary>
		internal XmlTextWriter writer;
		
		/// <summary>
		/// Holds the metadata (author, keywords, application, document name, creation time, file
		/// kind) that the header and object writers read; init replaces it, so values set through
		/// the properties are gone after EndJob, AbortJob or Dispose.
		/// </summary>
		private WriteCommon writeCom;
		/// <summary>
		/// writeProp is rebuilt on every PageOut, and updateProp is rebuilt for every page in
		/// OutputUpdates.
		/// </summary>
		private WriteProperty writeProp;
		private WriteUpdateProperty updateProp;
		/// <summary>
		/// Kept so AbortJob can delete the partial file; init does not clear it.
		/// </summary>
		private string fileName;
		private string docName;

		/// <summary>
		/// The current document, printer, page and layer, which the private Output methods read
		/// instead of taking parameters; PageOut moves cxPage through the page list.
		/// </summary>
		internal CxFedObject cxFedObj;
		internal CxPrinter cxPrinter;
		internal CxPage cxPage;
		internal CxLayer cxLayer;
		internal CxFontList fontList;
		/// <summary>
		/// Update data of the latest PageOut; its FormNo is assigned when a form is written in full
		/// and read back by pages that only reference the form.
		/// </summary>
		internal RenewalData renewalData;

		/// <summary>
		/// Value of each Page element's No attribute; it starts at 1 and advances after a page only
		/// when pageBreak is true.
		/// </summary>
		private int pageCnt;
		/// <summary>
		/// Counts forms written in full, so the first full form gets number 1.
		/// </summary>
		private int formNo;
		/// <summary>
		/// Moves from Start (set by StartJob) through the header states to Page (set by PageOut),
		/// then to ExtCharList and End (set by EndJob); PageOut writes headers only from Start, and
		/// EndJob writes the closing part only from Page.
		/// </summary>
		private EmXmlStatus writerStatus;
		/// <summary>
		/// False means the next page must write its form in full; OutputPage then sets it true, so
		/// later pages of the same PageOut call only reference the form number.
		/// </summary>
		private bool outputFormFlg;
		private long optionFlag;
        
        /// <summary>
        /// Set once by the constructor; every public job method returns ErrUnauthorized while it is
        /// false.
        /// </summary>
        private bool useFlg;

        // 外字情報管理のためのクラス
        ExtCharManager extCharMng;

        // ストリーム対応
        Stream stream;

		#region コンストラクタ ＆ デストラクタ
		/// <summary>
        /// このクラスの新しいインスタンスを初期化します
        /// </summary>
		public XmlDocWriter()
		{
			// init must run first so that writeCom exists before the application name is stored
			// below.
			this.init();

            // 認証キー確認のために、Assemblyを取得
            StackFrame sf = new StackFrame(1);
            // Frame 1 is the method that called this constructor, so the license check runs
            // against the assembly that declares the calling code, not against this library.
            MethodBase mb = sf.GetMethod();
            useFlg = UsingAuthorization.CheckUsingAuthorization(mb.DeclaringType.Assembly);

			this.pageCnt = 1;

            // アプリケーション取得
            this.writeCom.XmlCom.Appication = UsingAuthorization.GetProductName();
		}
		
		/// <summary>
		/// このクラスのデストラクタです。
		/// </summary>
		~XmlDocWriter()
		{
			// The writer's underlying stream may already be finalized, so the finalizer drops the
			// writer without closing it and Dispose only resets fields.
			this.writer = null;
			this.Dispose();
            stream = null;
		}
		#endregion

		#region 基本アクセッサ
		/// <summary>
		/// データの初期化を行います。
		/// </summary>
		private void init()
		{
			// Resets the per-job state only; writer, fileName, stream, cxPrinter, renewalData and
			// extCharMng are left as they are, and the new WriteCommon discards any metadata set
			// before.
			this.writeCom = new WriteCommon();
			this.docName = "";
			this.cxFedObj = null;
			this.cxPage = null;
			this.cxLayer = null;
            this.fontList = new CxFontList();
			this.pageCnt = 1;
			this.formNo = 0;
			this.writerStatus = EmXmlStatus.XmlStatusNone;
			this.outputFormFlg = true;
			this.optionFlag = 0;
        }
        #endregion

		#region 公開メソッド


        /// <summary>
		/// ドキュメント書き出し開始を指示します。<br/>
        /// 通常は、PageOut関数の前に１度だけ実行します。
		/// </summary>
		/// <param name="documentFileName">書き出し対象ドキュメントファイル</param>
		/// <param name="documentName">書き出し対象ドキュメント名</param>
        /// <param name="encode">xmlファイルのエンコード方式 -Encoding.Default:システム標準, -Encoding.Unicode:2バイト表記, -Encoding.UTF8:ユニコード, -Encoding.ASCII:asciiコード</param>
		/// <returns>エラー番号(0x00000000-ﾉｰｴﾗｰ, その他-ｴﾗｰ)</returns>
        public long StartJob(string documentFileName, string documentName, Encoding encode)
		{
            // ﾗｲｾﾝｽ認可確認
            if (useFlg == false)
            {
                return (long)EmDRError.ErrUnauthorized;
            }

            // 書き出しファイル名の確認
            if (documentFileName.Equals("") && this.stream == null)
            {
                return (long)EmDRError.ErrBadParam;
            }

            try
            {
                this.writerStatus = EmXmlStatus.XmlStatusStart;

                // Writer生成
                if (this.stream != null)
                {
                    // A stream set through the Stream property takes precedence over the file
                    // name; the name is still stored, and AbortJob deletes that path if it is not
                    // empty.
                    this.writer = new XmlTextWriter(this.stream, encode);
                }
                else
                {
                    this.writer = new XmlTextWriter(documentFileName, encode);
                }
                // ファイル名、書類名を退避
                this.fileName = documentFileName;
                this.docName = documentName;
            }
            catch (FileNotFoundException)
            {
                // Only FileNotFoundException is mapped to ErrOpenFile; other I/O exceptions raised
                // while opening the file leave this method.
                this.writeCom.XmlCom.XmlError("Alvovia.CnCommon.OpenFile");
                return (long)EmDRError.ErrOpenFile;
            }

            // Nothing has been written yet; the XML declaration and the root element come with the
            // first PageOut.
            return (long)EmDRError.NoError;
		}


        /// <summary>
		/// 1ページ分の帳票情報ＩＤを指示します。
        /// PageOut関数は、OpenDocument関数を実行した後に実行できます。<br/>
        /// 正しく実行された場合、OpenDocument関数実行後にCloseDocument関数を実行するまで何回でも実行できます。
		/// </summary>
		/// <param name="cxFedObjOrg">ページ情報</param>
		/// <param name="printer">プリンタ情報</param>
		/// <param name="drawFlag">印刷オプションフラグ</param>
		/// <param name="renewal">情報情報</param>
		/// <param name="addFontList">フォント情報</param>
		/// <param name="formWrote">フォーム情報有無</param>
		/// <returns>エラー番号(0x00000000-ﾉｰｴﾗｰ, その他-ｴﾗｰ).<br/>
		/// </returns>
		public long PageOut(CxFedObject cxFedObjOrg, CxPrinter printer, long drawFlag,
			RenewalData renewal, CxFontList addFontList, bool formWrote, ExtCharManager extManeger)
		{
			// Same as the full overload, with pageBreak true, so every page advances the page
			// number.
			return PageOut(cxFedObjOrg, printer, drawFlag, renewal, addFontList, formWrote, extManeger, true);
		}

		/// <summary>
		/// 1ページ分の帳票情報ＩＤを指示します。
		/// PageOut関数は、OpenDocument関数を実行した後に実行できます。<br/>
		/// 正しく実行された場合、OpenDocument関数実行後にCloseDocument関数を実行するまで何回でも実行できます。
		/// </summary>
		/// <param name="cxFedObjOrg">ページ情報</param>
		/// <param name="printer">プリンタ情報</param>
		/// <param name="drawFlag">印刷オプションフラグ</param>
		/// <param name="renewal">情報情報</param>
		/// <param name="addFontList">フォント情報</param>
		/// <param name="formWrote">フォーム情報有無</param>
		/// <param name="pageBreak">ページ改行有無</param>
		/// <returns>エラー番号(0x00000000-ﾉｰｴﾗｰ, その他-ｴﾗｰ).<br/>
		/// </returns>
		public long PageOut(CxFedObject cxFedObjOrg, CxPrinter printer, long drawFlag,
			RenewalData renewal, CxFontList addFontList, bool formWrote, ExtCharManager extManeger, bool pageBreak)
		{
            // ﾗｲｾﾝｽ認可確認
            if (useFlg == false)
            {
                return (long)EmDRError.ErrUnauthorized;
            }
            // A null page object or printer is reported with the same ErrUnauthorized code as a
            // failed license check.
            if (cxFedObjOrg == null || printer == null)
			{
				return (long)EmDRError.ErrUnauthorized;
			}
			long ulErrNo = (long)EmDRError.NoError;

			// グローバル変数に退避
			this.cxFedObj = cxFedObjOrg;
			this.cxPrinter = printer;
			this.optionFlag = drawFlag;
			this.renewalData = renewal;
			this.outputFormFlg = formWrote;
			this.fontList = addFontList;
            // A null manager keeps the one passed by an earlier call.
            if (extManeger != null)
            {
                this.extCharMng = extManeger;
            }

			this.writeProp = new WriteProperty(ref this.writeCom, false);

			try
			{
				// 新規開始か？
				if (this.writerStatus == EmXmlStatus.XmlStatusStart) 
				{
					// ドキュメントヘッダ情報書き出し
					this.writer.Formatting = Formatting.Indented;
					this.writerStatus = EmXmlStatus.XmlStatusXmlHeader;
					this.writer.WriteStartDocument();
					this.writerStatus = EmXmlStatus.XmlStatusDocument;
					// The CoReportsDocument root element stays open across all PageOut calls until
					// EndJob closes it.
					this.writer.WriteStartElement("CoReportsDocument");
					this.writerStatus = EmXmlStatus.XmlStatusDocumentHeader;
					ulErrNo = this.OutputDocumentHeader();

                    // プリンターヘッダ情報書き出し
					this.writerStatus = EmXmlStatus.XmlStatusPrinterHeader;
					// This result overwrites the document header's result, and the page loop below
					// overwrites it again.
					ulErrNo = this.OutputPrinterHeader();
				}
                					
				// ページ情報書き出し
				foreach (CxPage page in this.cxFedObj.PageList)
				{
					// Each page of the object gets one Page element; only the error code of the
					// last page is returned.
					this.writerStatus = EmXmlStatus.XmlStatusPage;
					this.cxPage = page;

					ulErrNo = this.OutputPage(pageBreak);
				}
				return ulErrNo;
			}
			catch (XmlException)
			{
				// Only XmlException is turned into an error code here, again ErrUnauthorized;
				// other exceptions, such as one from opening an image file, leave PageOut.
				this.writeCom.XmlCom.XmlError("Alvovia.CxCommon.XmlReader");
				return (long)EmDRError.ErrUnauthorized;
			}
		}

		/// <summary>
        /// 全ページコード変換が正常に終了した場合、ドキュメントフッター部を
        /// 書き込んだ後、ドキュメントファイルを閉じます。<br/>
		/// エラーが発生していた場合、ドキュメントファイルの削除を行います。<br/>
		/// この関数を実行した場合は、OpenDocument 関数を実行して新たにドキュメントを書き出すべきです。<br/>
        /// </summary>
		/// <returns>エラー番号(0x00000000-ﾉｰｴﾗｰ, その他-ｴﾗｰ).<br/>
        /// 注：コード変換がエラーを起こているままドキュメントの書き出しを終了させようとした場合、
        /// すなわちドキュメントファイルが正しくないままそのファイルを保存しようとした場合、
        /// 返り値にはそのエラーを返します。<br/>
        /// しかし、このエラーはドキュメントファイルの保存エラーを示すものではありませんので、ご注意下さい。<br/>
		/// </returns>
		public long EndJob()
		{
            // ﾗｲｾﾝｽ認可確認
            if (useFlg == false)
            {
                return (long)EmDRError.ErrUnauthorized;
            }
            long ulErrNo = (long)EmDRError.NoError;
            // オープンしていたかどうか確認
			if (this.IsStartJob() && this.writerStatus == EmXmlStatus.XmlStatusPage)
			{
				// This is the font list from the latest PageOut, written after all Page elements
				// as a document-level Fonts element.
				if (this.fontList.Count > 0)
				{
					ulErrNo = this.OutputFonts(this.fontList);
				}

				// 外字リスト書き込み
				if (ulErrNo == (long)EmDRError.NoError && this.extCharMng != null && this.extCharMng.GetExtCharList.Count > 0)
				{
                    this.writerStatus = EmXmlStatus.XmlStatusExtCharList;
					ulErrNo = this.OutputExtCharList();
				}
                
                this.writerStatus = EmXmlStatus.XmlStatusEnd;
                // Closes the CoReportsDocument root element; no separate end-of-document call is
                // made.
                this.writer.WriteEndElement();				
				// With a Stream target, Dispose does not close the writer, so this flush is what
				// pushes the buffered XML into the caller's stream.
				this.writer.Flush();
			}
            // Runs whether or not the closing part was written, so a job that never reached a page
            // is still reset.
            this.Dispose();
			this.init();
			return ulErrNo;
		}

		/// <summary>
		/// 作図を途中で中止した場合にこの関数が実行されます。 
		/// ドキュメントファイルを閉じた後、途中まで出来てしまったドキュメントファイル
		/// を削除します。
 		/// </summary>
		/// <returns>エラー番号(0x00000000-ﾉｰｴﾗｰ, その他-ｴﾗｰ).</returns>
		public long AbortJob()
		{
            // ﾗｲｾﾝｽ認可確認
            if (useFlg == false)
            {
                return (long)EmDRError.ErrUnauthorized;
            }
            // Dispose closes a file-backed writer first, so the file is no longer held open when
            // it is deleted.
            this.Dispose();
 
			// ドキュメントファイルを削除します。
			if (!string.IsNullOrEmpty(this.fileName))
			{
				File.Delete(this.fileName);
			}
			return (long)EmDRError.NoError;
		}
		
		/// <summary>
		/// 現在オープンしているかどうか調べます。 
		/// </summary>
		/// <returns>オープンしているなら true</returns>
		public bool IsStartJob()
		{
			return !(this.writer == null);
		}
		#endregion

		#region ---------- 以下プライベート関数 ----------
 		/// <summary>
		/// ドキュメントのヘッダ部分データを書き出します
		/// </summary>
		/// <returns>エラー番号(0x00000000-ﾉｰｴﾗｰ, その他-ｴﾗｰ).</returns>
		private long OutputDocumentHeader()
		{
            long errNo = (long)EmDRError.NoError;

			this.writer.WriteStartElement("Document-Header");
			// Formats 7 with one decimal digit, for example "7.0"; this header does not use
			// TAG_VERSION.
			this.writer.WriteAttributeString("Version", string.Format("{0:f1}", 7f));
			// Uses the name set through the DocumentName property, not the documentName passed to
			// StartJob.
			this.writeProp.WriteDocumentHeader(ref this.writer, this.writeCom.XmlCom.DocumentName, this.writeCom.XmlCom.CreationTime);

			// フラグ部作成
            long flag = 0;
            // Example: if optionFlag has both bits (0x10 | 0x100 = 0x110), Flag is 2^26 + 2^30 =
            // 67108864 + 1073741824 = 1140850688; with neither bit it is 0.
            if ((this.optionFlag & FLAGS_NULL_BLANK) == FLAGS_NULL_BLANK)
            {
                flag += (long)Math.Pow(2, 26);
            }

            if ((this.optionFlag & FLAGS_EXT_CHAR_EMBED) == FLAGS_EXT_CHAR_EMBED)
            {
                flag += (long)Math.Pow(2, 30);
            }

			this.writer.WriteElementString("Flag", flag.ToString());
			this.writer.WriteElementString("Author", this.writeCom.XmlCom.Author);
			this.writer.WriteElementString("Keywords", this.writeCom.XmlCom.Keywords);
			this.writer.WriteElementString("Application", this.writeCom.XmlCom.Appication);
			this.writer.WriteEndElement();

			return errNo;
		}
 
		/// <summary>
		/// プリンターヘッダ部を書き出します
		/// </summary>
		/// <returns>エラー番号(0x00000000-ﾉｰｴﾗｰ, その他-ｴﾗｰ).</returns>
		private long OutputPrinterHeader()
		{
            long errNo = (long)EmDRError.NoError;

			// Written once per document, from the printer passed to the first PageOut.
			this.writer.WriteStartElement("PrinterHeader");
			this.writer.WriteAttributeString("Version", TAG_VERSION);
			this.writeProp.WritePrinterHeader(ref this.writer, this.cxPrinter);
			this.writer.WriteEndElement();

			return errNo;
		}

        /// <summary>
		/// ページ情報を書き出します
		/// </summary>
		/// <returns>エラー番号(0x00000000-ﾉｰｴﾗｰ, その他-ｴﾗｰ).</returns>
		private long OutputPage(bool pageBreak)
		{
            long errNo = (long)EmDRError.NoError;

			// フォーム有無確認
			this.writer.WriteStartElement("Page");
			this.writer.WriteAttributeString("No", this.pageCnt.ToString());
			// Example: with formWrote false and two pages, the first page raises formNo to 1,
			// stores it in renewalData.FormNo and writes Form No="1" in full, and the second page
			// writes <Form>1</Form>; with formWrote true, every page writes whatever FormNo the
			// passed RenewalData holds.
			if (this.outputFormFlg == false)
			{
				this.formNo++;
				this.renewalData.FormNo = this.formNo;
				this.outputFormFlg = true;
				this.OutputForm();
			}
			else
			{
				this.writer.WriteElementString("Form", this.renewalData.FormNo.ToString());
			}
			// The update sections follow the form inside the same Page element.
			errNo = OutputUpdates(this.renewalData);
			this.writer.WriteEndElement();
			// With pageBreak false the counter stays, so the next Page element repeats this
			// number; for example, two pages written with false at count 1 both get No="1".
			if (pageBreak)
			{
				this.pageCnt++;
			}

			return errNo;
		}

		/// <summary>
		/// CoReportsフォーマット
		/// </summary>
		/// <returns>エラー番号(0x00000000-ﾉｰｴﾗｰ, その他-ｴﾗｰ).</returns>
		private long OutputForm()
		{
            long errNo = (long)EmDRError.NoError;
			
			// The Form element wraps a CoReportsForm holding, in this order, Information, the
			// document's own font list and the current page's layers; each step's error code
			// overwrites the previous one.
			this.writer.WriteStartElement("Form");
			this.writer.WriteAttributeString("No", this.formNo.ToString());

			// CoReportsフォーマット
			this.writer.WriteStartElement("CoReportsForm");
			this.writer.WriteAttributeString("Version", TAG_VERSION);

			// インフォメーション
			errNo = this.OutputImformation();

			// フォント情報書き出し
			errNo = this.OutputFonts(this.cxFedObj.FontList);

			// レイヤー情報
			errNo = this.OutputLayers(this.cxPage.LayerList);

			// Closes CoReportsForm and then Form, the reverse of the order in which they were
			// opened.
			this.writer.WriteEndElement();	//CoReportsForm
			this.writer.WriteEndElement();	//Form
			return errNo;
		}

		/// <summary>
		/// ヘッダー部の書き出し
		/// </summary>
		/// <returns>エラー番号(0x00000000-ﾉｰｴﾗｰ, その他-ｴﾗｰ).</returns>
		private long OutputImformation()
		{
			long errNo = (long)EmDRError.NoError;
			// Combines the document-wide header with the current page set by PageOut.
			CxHeader header = this.cxFedObj.Header;
			CxPage page = this.cxPage;
			
			this.writer.WriteStartElement("Information");
			this.writer.WriteAttributeString("Version", TAG_VERSION);
			this.writeProp.WriteImformation(ref this.writer, header, page);
			this.writer.WriteEndElement();

			return errNo;
		}

		/// <summary>
		/// フォント情報を書き出します。
		/// フォントをオープンしていなければ(ReadInformationを実行していなければ)、
		/// 実行できないという制約があります。
		/// </summary>
		/// <param name="fontList">フォント情報</param>
		/// <returns>エラー番号(0x00000000-ﾉｰｴﾗｰ, その他-ｴﾗｰ).</returns>
		private long OutputFonts(CxFontList fontList)
		{
			long errNo = (long)EmDRError.NoError;
	
			bool firstElement = false;
			// The Fonts wrapper is opened before the first font only, so an empty list writes
			// nothing; the final CloseElement closes it only if it was opened.
			foreach (CxFont font in fontList)
			{
				// Returns true once the wrapper is open, so later iterations do not open it again.
				firstElement = this.FirstElement("Fonts", "", "", firstElement, false);
				errNo = this.OutputFont(this.writer, font);
			}
			CloseElement(ref firstElement, false);
			return errNo;
		}

		/// <summary>
		/// フォントデータの書き出しです。
		/// </summary>
		/// <param name="writer">XmlTextWriter</param>
		/// <param name="font">フォント情報</param>
		/// <returns>エラー番号(0x00000000-ﾉｰｴﾗｰ, その他-ｴﾗｰ).</returns>
		private long OutputFont(XmlTextWriter writer, CxFont font)
		{
			long errNo = (long)EmDRError.NoError;

			writer.WriteStartElement("Font");
			// Uses the writer passed in, which every caller here passes as this.writer.
			this.writeProp.WriteFont(ref writer, font);
			writer.WriteEndElement();
			return errNo;
		}

        /// <summary>
		/// レイヤー列情報の書き出しです。
		/// </summary>
		/// <param name="layerList">CxLayerListﾚｲﾔｰ列情報</param>
		/// <returns>エラー番号(0x00000000-ﾉｰｴﾗｰ, その他-ｴﾗｰ).</returns>
		private long OutputLayers(CxLayerList layerList)
		{
			long errNo = (long)EmDRError.NoError;

			bool firstElement = false;
			foreach (CxLayer layer in layerList)
			{
				// Unlike Fonts and Objects, the Layers wrapper carries a Version attribute.
				firstElement = this.FirstElement("Layers", "Version", TAG_VERSION, firstElement, true);
				// cxLayer points to a layer only while that layer is being written and is null
				// afterwards, so internal code reading it sees the layer currently being written.
				this.cxLayer = layer;
				errNo = this.OutputLayer(this.cxLayer); // レイヤー書き出し
				this.cxLayer = null;
			}

			CloseElement(ref firstElement, false);
			return errNo;
		}

		/// <summary>
		/// レイヤーデータの書き出しです。
		/// </summary>
		/// <param name="layer">CxLayerレイヤー情報</param>
		/// <returns>エラー番号(0x00000000-ﾉｰｴﾗｰ, その他-ｴﾗｰ).</returns>
		private long OutputLayer(CxLayer layer)
		{
			long errNo = (long)EmDRError.NoError;

			this.writer.WriteStartElement("Layer");
			this.writer.WriteAttributeString("Name", layer.Name);
			this.writeProp.WriteLayer(ref this.writer, layer);
			// A layer's objects are nested inside its Layer element, after the layer's own
			// properties.
			errNo = this.OutputObjects(layer.ObjectList);
			this.writer.WriteEndElement();	//Layer
			return errNo;
		}

		/// <summary>
		/// 描画物情報の書き出します。
		/// </summary>
		/// <param name="objectList">CxObjectList描画物列情報</param>
		/// <returns>エラー番号(0x00000000-ﾉｰｴﾗｰ, その他-ｴﾗｰ).</returns>
		private long OutputObjects(CxObjectList objectList)
		{
			long errNo = (long)EmDRError.NoError;

			bool firstElement = false;
			foreach (CxObject obj in objectList)
			{
				// The Objects wrapper opens with the first object; OutputGroup calls back into
				// this method, so a group's members get their own nested Objects element.
				firstElement = this.FirstElement("Objects", "", "", firstElement, false);
				errNo = this.OutputObject(obj); // 描画物ごとオブジェクトごとに呼び出し
			}
			CloseElement(ref firstElement, false);
			return errNo;
		}

 		/// <summary>
		/// オブジェクトごとに各描画物データ処理を分岐します。
		/// </summary>
		/// <param name="obj">描画物</param>
		/// <returns>エラー番号(0x00000000-ﾉｰｴﾗｰ, その他-ｴﾗｰ).</returns>
		private long OutputObject(CxObject obj)
		{
			EmXmlError error = EmXmlError.NoError;

			// Each known type opens its element through StartObjTag. Barcode and BarcodeField
			// share the tag "Barcode", and QR and QRField share "Qr"; LabelField is written as
			// "TextField", List as "ListField", RoundBox as "Box" and Image as "Picture".
			switch (obj.ObjectType)
			{
				case EmObjectType.Arc:                   // 弧
					error = this.writeProp.StartObjTag(ref this.writer, "Arc", obj);
					if (error == EmXmlError.NoError)
					{
						writeProp.WriteArc(ref this.writer, (CxArc)obj);
					}
					break;
				case EmObjectType.Barcode:               // バーコード
				case EmObjectType.BarcodeField:          // バーコードﾌｨｰﾙﾄﾞ
					error = this.writeProp.StartObjTag(ref this.writer, "Barcode", obj);
					if (error == EmXmlError.NoError)
					{
						writeProp.WriteBarcode(ref this.writer, (CxBarcode)obj);
					}
					break;
				case EmObjectType.RoundBox:              // 枠
					error = this.writeProp.StartObjTag(ref this.writer, "Box", obj);
					if (error == EmXmlError.NoError)
					{
						writeProp.WriteRoundBox(ref this.writer, (CxRoundBox)obj);
					}
					break;
				case EmObjectType.Circle:                // 円
					error = this.writeProp.StartObjTag(ref this.writer, "Circle", obj);
					if (error == EmXmlError.NoError)
					{
						writeProp.WriteCircle(ref this.writer, (CxCircle)obj);
					}
					break;
				case EmObjectType.DataField:             // ﾃﾞｰﾀﾌｨｰﾙﾄﾞ
					error = this.writeProp.StartObjTag(ref this.writer, "DataField", obj);
					if (error == EmXmlError.NoError)
					{
						writeProp.WriteData(ref this.writer, (CxData)obj, false);
					}
					break;
				case EmObjectType.Image:                 // 画像
					error = this.writeProp.StartObjTag(ref this.writer, "Picture", obj);
					if (error == EmXmlError.NoError)
					{
						CxImage imageObj = (CxImage)obj;
						// When FileKind is 0 and the image is not embedded, the passed object
						// itself is changed: TempFile takes FileName, DataSize takes the file's
						// length, and Embed becomes true, so a later write of the same object
						// skips this step.
						if (this.writeCom.XmlCom.FileKind == 0 && !imageObj.Embed)
						{
							imageObj.TempFile = imageObj.FileName;
							// Opening a missing file throws an exception that PageOut's
							// XmlException handler does not catch.
							FileStream fs = new FileStream(imageObj.TempFile, FileMode.Open, FileAccess.Read); 
							imageObj.DataSize = (ulong)fs.Length;
							fs.Close();
							imageObj.Embed = true;
						}
						this.writeProp.WriteImage(ref this.writer, (CxImage)obj);
					}
					break;
				case EmObjectType.ImageField:            // 画像ﾌｨｰﾙﾄﾞ
					error = this.writeProp.StartObjTag(ref this.writer, "ImageField", obj);
					if (error == EmXmlError.NoError)
					{
						writeProp.WriteImageField(ref this.writer, (CxImageField)obj);
					}
					break;
				case EmObjectType.Label:                 // ﾗﾍﾞﾙ文
					error = this.writeProp.StartObjTag(ref this.writer, "Label", obj);
					if (error == EmXmlError.NoError)
					{
						writeProp.WriteLabel(ref this.writer, (CxLabel)obj);
					}
					break;
				case EmObjectType.LabelField:            // ﾗﾍﾞﾙﾌｨｰﾙﾄﾞ
					error = this.writeProp.StartObjTag(ref this.writer, "TextField", obj);
					if (error == EmXmlError.NoError)
					{
						writeProp.WriteLabelField(ref this.writer, (CxLabelField)obj);
					}
					break;
				case EmObjectType.Line:                  // 線分
					error = this.writeProp.StartObjTag(ref this.writer, "Line", obj);
					if (error == EmXmlError.NoError)
					{
						writeProp.WriteLine(ref this.writer, (CxPolygon)obj);
					}
					break;
				case EmObjectType.List:                  // 一覧表
					error = this.writeProp.StartObjTag(ref this.writer, "ListField", obj);
					if (error == EmXmlError.NoError)
					{
						writeProp.WriteList(ref this.writer, (CxList)obj);
					}
					break;
				case EmObjectType.Poly:                // ﾎﾟﾘｺﾞﾝ
					error = this.writeProp.StartObjTag(ref this.writer, "Polygon", obj);
					if (error == EmXmlError.NoError)
					{
						this.writeProp.WritePolygon(ref this.writer, (CxPolygon)obj);
					}
					break;
				case EmObjectType.QR:
					// QRコード
					error = this.writeProp.StartObjTag(ref this.writer, "Qr", obj);
					if (error == EmXmlError.NoError)
					{
						this.writeProp.WriteQr(ref this.writer, (CxQR)obj);
					}
					break;
				case EmObjectType.QRField:
					// QRコードフィールド
					error = this.writeProp.StartObjTag(ref this.writer, "Qr", obj);
					if (error == EmXmlError.NoError)
					{
						this.writeProp.WriteQrField(ref this.writer, (CxQRField)obj);
					}
					break;
				case EmObjectType.Group:
					// グループ
					error = this.writeProp.StartObjTag(ref this.writer, "Group", obj);
					if (error == EmXmlError.NoError)
					{
						OutputGroup((CxGroup)obj);
					}
					break;
				// Unknown types return before any element is opened, so no end element is written
				// for them; the code returned here is NoError.
				default:
					return (long)error;
			}
			// Every known-type case arrives here and closes one element, the one its StartObjTag
			// call was expected to open.
			this.writer.WriteEndElement();

			return (long)error;
        }

        /// <summary>
        /// グループ情報の書き出しを行う
        /// </summary>
        private long OutputGroup(CxGroup cxGroup)
        {
            long errNo = (long)EmDRError.NoError;
            // The group's own properties come first, then its members; nested groups recurse
            // through OutputObjects and OutputObject. The members' error code is not used, so this
            // method returns NoError.
            this.writeProp.WriteObject(ref this.writer, cxGroup);

            // グループ内のオブジェクトを出力する
            this.OutputObjects(cxGroup.ObjectList);
            return errNo;
        }

		/// <summary>
		/// 外字情報の書き出し
		/// </summary>
		/// <returns>エラー番号(0x00000000-ﾉｰｴﾗｰ, その他-ｴﾗｰ)</returns>
		private long OutputExtCharList()
		{
			EmXmlError error = EmXmlError.NoError;
			// Called only by EndJob, so the external-character list sits at document level after
			// all pages and fonts.
			this.writeProp.WriteExtCharList(ref this.writer, this.extCharMng);
            return (long)error;
		}
		#endregion

        #region 帳票情報修正情報のコード
		/// <summary>
		/// Writes the update sections in a fixed order: printer, form, layer, object, then added
		/// objects. errNo is reassigned by each step, so the value returned is the result of
		/// OutputAddObjects.
		/// </summary>
		public long OutputUpdates(RenewalData renewal)
		{
			long errNo = (long)EmXmlError.NoError;

			// A new WriteUpdateProperty is built for each page's update sections.
			this.updateProp = new WriteUpdateProperty(ref this.writeCom);
			// プリンタ情報の書き出し
			errNo = OutputUpdatePrinter(renewal.PrintersList);

			// フォーマット情報の書き出し (UpdateFormタグ)
			errNo = OutputUpdateForm(renewal.FormsList, renewal.PageList);

			// 描画物情報格納部の書き出し (UpdateLayerタグ)
			errNo = OutputUpdateLayer(renewal.LayersList);

			// 初回ページ用描画物情報格納部の書き出し (UpdateObjectタグ)
			errNo = OutputUpdateObject(renewal.ObjectsList);

			// 追加描画物情報格納部の書き出し (AddObjectsタグ)
			errNo = OutputAddObjects(renewal.DrawObjectList);

			return errNo;
		}

		/// <summary>
		/// プリンタ情報格納部の書き出し
		/// </summary>
		/// <returns>エラー番号(0x00000000-ﾉｰｴﾗｰ, その他-ｴﾗｰ)</returns>
		private long OutputUpdatePrinter(ArrayList printersList)
		{
			long errNo = (long)EmXmlError.NoError;

			// An empty list writes no UpdatePrinter element at all.
			if (printersList.Count == 0)
			{
				return errNo;
			}

			bool firstElement = false;

			// One UpdatePrinter element wraps the changes of every entry; it opens at the first
			// entry even if that entry's ChangeList is empty.
			for (int i = 0; i < printersList.Count; i++)
			{
				firstElement = this.FirstElement("UpdatePrinter", "", "", firstElement, false);
				PropChange prop = (PropChange)printersList[i];
				for(int j = 0; j < prop.ChangeList.Count; j++)
				{
					ChangeData change = prop.ChangeList[j];
                    errNo = this.updateProp.WritePrinterPropChange(ref this.writer, change);
				}
			}
			CloseElement(ref firstElement, false);
			return errNo;
		}

		/// <summary>
		/// フォーマット情報格納部の書き出し
		/// </summary>
		/// <param name="formsList">フォーマット用更新情報更新用配列</param>
		/// <param name="pagesList">現在帳票用更新情報更新用配列</param>
		/// <returns>エラー番号(0x00000000-ﾉｰｴﾗｰ, その他-ｴﾗｰ)</returns>
		private long OutputUpdateForm(ArrayList formsList, ArrayList pagesList)
		{
			long errNo = (long)EmXmlError.NoError;

			// With both lists empty nothing is written; otherwise one UpdateForm holds all form
			// changes first, then all page changes.
			if (formsList.Count == 0 && pagesList.Count == 0)
			{
				return errNo;
			}

			bool firstElement = false;
			if (formsList.Count != 0 || pagesList.Count != 0)
			{
				firstElement = FirstElement("UpdateForm", "", "", firstElement, false);

				for (int i = 0; i < formsList.Count; i++)
				{
					PropChange prop = (PropChange)formsList[i];
					for(int j = 0; j < prop.ChangeList.Count; j++)
					{
						ChangeData change = prop.ChangeList[j];
                        errNo = this.updateProp.WriteFormPropChange(ref this.writer, change);
					}
				}

				for (int i = 0; i < pagesList.Count; i++)
				{
					PropChange prop = (PropChange)pagesList[i];
					for(int j = 0; j < prop.ChangeList.Count; j++)
					{
						ChangeData change = prop.ChangeList[j];
                        errNo = this.updateProp.WritePagePropChange(ref this.writer, change);
					}
				}
			}

			CloseElement(ref firstElement, false);
			return errNo;
		}

		/// <summary>
		/// 描画物情報格納部の書き出し
		/// </summary>
		/// <param name="layersList">描画物ID用更新情報更新用配列</param>
		/// <returns>エラー番号(0x00000000-ﾉｰｴﾗｰ, その他-ｴﾗｰ)</returns>
		private long OutputUpdateLayer(ArrayList layersList)
		{
			long errNo = (long)EmXmlError.NoError;

            if (layersList.Count == 0)
            {
                return errNo;
			}

			bool firstElement = false;
            int cntUpdate = 0;
			int saveIdx = 0;
			bool saveIdxFlag = false;

			// Walks the page's layers in order and matches each against the update list, starting
			// each layer's scan at saveIdx. Example: with list IDs [5,5,7] and layers with IDs 5
			// then 7, layer 5 matches entries 0 and 1 (count 2), misses entry 2 and sets saveIdx
			// to 2; layer 7 then starts at 2, matches it, and the count reaches 3.
			foreach(CxLayer layer in this.cxPage.LayerList)
			{
				// Stops once every list entry has been matched, so later layers are not scanned.
				if (cntUpdate >= layersList.Count)
				{
					break;
				}
				
                // Closes the UpdateLayer element of the previous layer, if one was opened, so each
                // layer with matches gets its own element named after it.
                this.CloseElement(ref firstElement, false);
                saveIdxFlag = true;
				
                for(int i = saveIdx; i < layersList.Count; i++)
				{
					if (cntUpdate >= layersList.Count)
					{
						// IDListのアイテム数が1つでもあった場合に、ここで抜ける
						break;
					}
					PropChange prop = (PropChange)layersList[i];
					// On the first mismatch of this layer's scan, saveIdxFlag is still true, so
					// saveIdx is set there; the flag is then cleared, so later mismatches keep
					// that start point for the next layer.
					if(!IsChangeID(ref cntUpdate, ref saveIdx, i, (long)layer.ObjectID, prop.Id, saveIdxFlag))
					{
						saveIdxFlag = false;
						continue;
					}

				    firstElement = this.FirstElement("UpdateLayer", "Name", layer.Name, firstElement, true);
				    for(int j = 0; j < prop.ChangeList.Count; j++)
				    {
					    ChangeData change = prop.ChangeList[j];
                        errNo = this.updateProp.WriteLayerPropChange(ref this.writer, change);
                    }
				}
			}
			CloseElement(ref firstElement, false);
			return errNo;
		}

		/// <summary>
		/// 初回ページの情報格納部の書き出し
		/// </summary>
		/// <param name="objectsList">描画物 更新情報格納用配列</param>
		/// <returns>エラー番号(0x00000000-ﾉｰｴﾗｰ, その他-ｴﾗｰ)</returns>
		private long OutputUpdateObject(System.Collections.ArrayList objectsList)
		{
			long errNo = (long)EmXmlError.NoError;

			if (objectsList.Count == 0)
			{
				return errNo;
			}

			bool firstElement = false;
			bool close = false;
			int cnt = 0;

			foreach (PropChange prop in objectsList)
			{
				// The object is found by its ID anywhere in the document, not only on the current
				// page.
				CxObject obj = (CxObject)this.cxFedObj.FindObjectIdClass((ulong)prop.Id);
				// close is reset to false at the end of every iteration, so each PropChange entry
				// gets its own UpdateObject element.
				if (close == false)
				{
					bool listFlg = false;
					short col = 0;
					short row = 0;
					firstElement = false;
					string name = obj.Name;
					// A data field that sits in a list is named by its parent list, with the
					// cell's position added; for example, a cell at column 2, row 3 of list "L"
					// gives Name="L" Column="2" Row="3".
					if (obj is CxDataField && ((obj as CxDataField).ParentList != null))
					{
						CxData list = (CxData)obj;
						name = list.ParentList.Name;
						col = list.Column;
						row = list.Row;
						listFlg = true;
					}
					this.writer.WriteStartElement("UpdateObject");
					this.writer.WriteAttributeString("Name", name);
					if (listFlg)
					{
						this.writer.WriteAttributeString("Column", col.ToString());
						this.writer.WriteAttributeString("Row", row.ToString());
					}
					close = true;
				}

				foreach (ChangeData change in prop.ChangeList)
				{
					// cnt and firstElement are passed by reference across all changes of this
					// object; firstElement true means an extra element was opened inside
					// UpdateObject.
					this.updateProp.WriteObjFontPropChange(ref this.writer, change, ref cnt, ref firstElement);
					errNo = this.updateProp.OrderWriteUpdateObj(ref this.writer, obj, change);
				}
				// The barcode bar sizes go inside the object's UpdateObject, where the reader takes
				// them.
				updateProp.WriteBarcodeBarSize(ref writer);
				// If firstElement is true, that inner element is closed first, then UpdateObject
				// is closed; close becomes false, and the return value is false whenever anything
				// was closed.
				firstElement = CloseElement(ref close, firstElement);
			}

			// close is already false after every iteration, so this call writes nothing.
			firstElement = CloseElement(ref close, firstElement);
			return errNo;
		}

		/// <summary>
		/// 描画物追加情報格納部の書き出し
		/// </summary>
		/// <param name="drawObjList">レイヤー別描画物 追加情報格納用配列</param>
		/// <returns>エラー番号(0x00000000-ﾉｰｴﾗｰ, その他-ｴﾗｰ)</returns>
		private long OutputAddObjects(System.Collections.SortedList drawObjList)
		{
			long errNo = (long)EmXmlError.NoError;

			if (drawObjList.Count == 0)
			{
				return errNo;
			}

			bool firstElement = false;

			// The whole page list is walked only to find the current page, by reference.
			CxPageList pageList = this.cxFedObj.PageList;
			CxObjectList objList = null;
			
			foreach(CxPage page in pageList)
			{
				if (page != this.cxPage)
				{
					continue;
				}
				foreach(CxLayer layer in page.LayerList)
				{
					// drawObjList is keyed by layer index; layers without a key, or whose value is
					// null, add nothing.
					int index = drawObjList.IndexOfKey(layer.Index);
					if (index < 0)
					{
						continue;
					}
					objList = (CxObjectList)drawObjList.GetByIndex(index);
					if (objList == null)
					{
						continue;
					}
					foreach (CxObject obj in objList)
					{
						// Each layer with added objects gets one AddObjects element carrying its
						// LayerName, and the objects are written the same way as on a normal
						// layer.
						firstElement = FirstElement("AddObjects", "LayerName", layer.Name, firstElement, true);
                        OutputObject(obj);
					}
					// The element is closed after each layer, so the next layer opens its own.
					if (firstElement)
					{
                        this.writer.WriteEndElement();
						firstElement = false;
					}
				}
			}
			return errNo;
		}

		/// <summary>
		/// 描画物 更新情報格納用配列のIDと描画物IDが等しいかを判断
		/// </summary>
		/// <param name="updateCnt">格納IDリストの更新件数</param>
		/// <param name="saveIdx">次回の格納IDリストの開始位置</param>
		/// <param name="idx">格納IDリストの現位置</param>
		/// <param name="id">レイヤー描画物IDリスト</param>
		/// <param name="changeId">格納IDリストの描画物ID</param>
		/// <param name="save">格納IDリストの開始位置を更新するかのフラグ</param>
		private bool IsChangeID(ref int updateCnt, ref int saveIdx, int idx, long id, long changeId, bool save)
		{
			// Example: with id 5 and changeId 5, updateCnt goes up by one and the result is true;
			// with changeId 7 and save true, saveIdx becomes idx and the result is false.
			if (id == changeId)
			{
				updateCnt++;
				return true;
			}
			if (save)
			{
				saveIdx = idx;
			}
			return false;
		}

		/// <summary>
		/// SaveIDListに描画物IDが含まれているかを判定
		/// </summary>
		/// <param name="saveList">SaveIDList</param>
		/// <param name="id">描画物ID</param>
		private bool IsSaveIdList(System.Collections.ArrayList saveList, long id)
		{
			bool save = false;
			for (int i = 0; i < saveList.Count; i++)
			{
				// Each entry is unboxed as long, so an entry of any other type throws
				// InvalidCastException; the search stops at the first match.
				if ((long)saveList[i] == id)
				{
					save = true;
					break;
				}
			}
			return save;
		}
		#endregion

		#region Reader.XmlDocReaderからの移動
		/// <summary>
		/// 指定したタグの書き出し
		/// </summary>
		/// <param name="tag">指定タグ</param>
		/// <param name="attrtag">属性指定タグ</param>
		/// <param name="attr">属性指定タグの内容</param>
		/// <param name="firstFlg">最初の要素かどうか</param>
		/// <param name="attrFlg">属性をセットするかどうか</param>
		/// <returns>最初の要素かどうか</returns>
		private bool FirstElement(string tag, string attrtag, string attr, bool firstFlg, bool attrFlg)
		{
			// Opens the element only while firstFlg is false and returns true, so calling it once
			// per item in a loop opens the wrapper exactly once; the attribute is written only
			// when attrFlg is set.
			if (firstFlg == false)
			{
				this.writer.WriteStartElement(tag);
				if (attrFlg)
				{
					this.writer.WriteAttributeString(attrtag, attr);
				}
				firstFlg = true;
			}
			return firstFlg;
		}

		/// <summary>
		/// 単一タグのクローズ処理
		/// </summary>
		/// <param name="firstFlg">最初の要素かどうか</param>
		/// <param name="fontFlg">フォントタグなどかどうか</param>
		private bool CloseElement(ref bool firstFlg, bool fontFlg)
		{
			// When firstFlg is set, this closes one element, or two when fontFlg is also set, and
			// clears firstFlg. It returns false after closing two elements and otherwise returns
			// fontFlg unchanged.
			bool fonts = fontFlg;
			if (firstFlg)
			{
				if (fontFlg)
				{
					this.writer.WriteEndElement();
					fonts = false;
				}
				this.writer.WriteEndElement();
				firstFlg = false;
			}
			return fonts;
		}
		#endregion
        /// <summary>
        /// 更新リストから、オブジェクトを取得する
        /// </summary>
        private bool GetUpdateListCell(ref short col, ref short row, ref CxObject obj, ref CxList list, ref int cnt, bool mode)
        {
            // Steps through a list's cells row by row within each column, one cell per call.
            // Example: for 2 rows by 2 columns, calls return the cells at (col,row) (0,0), (0,1),
            // (1,0) and (1,1). After the last cell, col reaches Columns, so col resets, list
            // becomes null, the result is false and cnt gets back the unit it lost. When not in
            // list mode and obj is a List, the method enters list mode at cell (0,0).
            bool rtnFlg = mode;
            if(rtnFlg && list != null) 
            {
                cnt--;
                obj = list.GetCellData(col, row);
                row++;
                if (row == list.Rows)
                {
                    row = 0;
                    col++;
                }
                
                if (col == list.Columns)
                {
                    col = 0;
                    rtnFlg = false;
                    cnt++;
                    list = null;

                }
            }
            else if (obj.ObjectType == EmObjectType.List)
            {
                cnt--;
                row = 0;
                col = 0;
                list = (CxList)obj;
                rtnFlg = true;
            }
			return rtnFlg;
		}

		#region Dispose
		/// <summary>
		/// 書き込みオブジェクトのDisposeを行います。
		/// </summary>
		public void Dispose()
		{
			// A writer built over a file is closed here; a writer built over a Stream is not
			// closed, so that stream stays open and the caller must close it.
			if (this.IsStartJob() && this.stream == null)
			{
				this.writer.Close();
			}
			this.writeProp = null;
			this.updateProp = null;
			this.init();

            // 外字情報のインスタンスも破棄する
            if (this.extCharMng != null)
            {
                // extCharMng is cleared here, because init does not reset it.
                this.extCharMng = null;
            }
		}
		#endregion

		#region プロパティ
		/// <summary>
		/// 作成者を設定します。
		/// </summary>
		public string Author
		{
			// Read when the first PageOut writes the document header, so it must be set before
			// that call; init discards it once the job ends.
			set
			{
				writeCom.XmlCom.Author = value;
			}
		}

		/// <summary>
		/// 文書の特徴を説明する場合に使用するキーワードを設定します。
		/// </summary>
		public string Keywords
		{
			set
			{
				// Follows the same rule as Author: set it before the first PageOut, and it is gone
				// after the job ends.
				writeCom.XmlCom.Keywords = value;
			}
		}

		/// <summary>
		/// ドキュメントを作ったアプリケーション名を設定します。
		/// </summary>
		public string Appication
		{
			set
			{
				// Overrides the product name that the constructor stored; like the other metadata,
				// it is lost when init replaces writeCom.
				writeCom.XmlCom.Appication = value;
			}
		}

		/// <summary>
		/// ドキュメント名を設定します。
		/// </summary>
		public string DocumentName
		{
			set
			{
				// This value, not the documentName passed to StartJob, is written into the
				// document header.
				writeCom.XmlCom.DocumentName = value;
			}
		}

		/// <summary>
		/// ドキュメントの作成日時を設定します。
		/// </summary>
		public DateTime CreationTime
		{
			set
			{
				// Written into the document header by the first PageOut, so it must be set before
				// that call.
				writeCom.XmlCom.CreationTime = value;
			}
		}

        /// <summary>
        /// 書き込み対象のストリームをセットします
        /// </summary>
        public Stream Stream
        {
            // Must be set before StartJob to take effect; init and Dispose leave it in place, so
            // later jobs on the same instance write to the same stream unless it is replaced.
            set
            {
                stream = value;
            }
        }
		#endregion
    }
}
