/*
 * Converts a stored document file into XML, PDF or TIFF output. The XML path decrypts the file
 * when needed into a work file, reads it with BinaryFileReader and sends each page entry through
 * PageOutXml to an XmlDocWriter. The PDF and TIFF paths open the file through DocumentIO and let
 * the shared PageOut loop pass each page object to a format-specific delegate. Every writer is
 * driven in the order StartJob, one PageOut per page entry, then EndJob, and only the last entry
 * of a logical page carries a true page-break flag. Document options reach the writers as a long
 * flag word.
 */
using System.Collections;
using System.IO;
using System.Text;

using Alvovia.CxCommon.CoReportsFile.XML.Writer;
using Alvovia.CxCommon.CoReportsFile.Cipher;
using Alvovia.CxCommon.Change;
using Alvovia.CxCommon.Draw;
using Alvovia.CxCommon.Fed.Printer;
using Alvovia.CxCommon.Fed;
using Alvovia.CxCommon.PdfFile;
using Alvovia.CxCommon.TiffFile;
using Alvovia.CxCommon.Util;
using Alvovia.CxCommon.CoReportsFile.Binary.Reader;
using Alvovia.CxCommon.CoReportsFile.Binary;

namespace Alvovia.CxCommon.CoReportsFile
{
	/// <summary>
	/// 文書ファイルコンバータクラス
	/// </summary>
	public class DocumentConverter
	{
		/// <summary>
		/// オプションフラグ：空白はナル
		/// </summary>
		private const long FLAGS_NULL_BLANK = 0x00000010L;

		/// <summary>
		/// オプションフラグ：拡張文字埋込
		/// </summary>
		private const long FLAGS_EXT_CHAR_EMBED = 0x00000100L;

		/// <summary>
		/// セキュリティパスワード
		/// </summary>
		private static readonly string SECURITY_PASSWORD = System.Guid.NewGuid().ToString("N");

		/// <summary>
		/// 文書XML出力コンバート(文字コード識別も考慮したタイプ)
		/// </summary>
		/// <param name="stream">出力ストリーム</param>
		/// <param name="documentFileName">文書ファイル名</param>
		/// <param name="password">パスワード(nullは無し)</param>
		public void ConvertToXml(Stream stream, string documentFileName, string password)
		{
			// Encoding.Unicode.WebName is "utf-16", so this overload writes UTF-16 XML; callers
			// needing another encoding use the four-argument overload.
			ConvertToXml(stream, documentFileName, password, System.Text.Encoding.GetEncoding(Encoding.Unicode.WebName));
		}

		/// <summary>
		/// 文書XML出力コンバート
		/// </summary>
		/// <param name="stream">出力ストリーム</param>
		/// <param name="documentFileName">文書ファイル名</param>
		/// <param name="password">パスワード(nullは無し)</param>
		/// <param name="encoding">エンコーディング</param>
		public void ConvertToXml(Stream stream, string documentFileName, string password, Encoding encoding)
		{
			// The work file holds the decrypted copy and the reader's working data, so all reading
			// must finish inside this block.
			using (WorkFile workFile = new WorkFile(""))
			{
				// Returns the original name for an unencrypted file, otherwise a decrypted
				// temporary file; a failed password check throws PasswordException before anything
				// reaches the stream.
				string targetDocumentFileName = DecryptDocument(documentFileName, password, workFile);

				BinaryFileReader reader = new BinaryFileReader();

				// previewPageList supplies the page ranges and the extended-character manager used
				// further down.
				PreviewPageList previewPageList = reader.DocReader(targetDocumentFileName, workFile.WorkPath, false);

				// Must run before the page loop, because PageOutXml reads page data through this
				// reader.
				reader.ReadyPageReader();

				// XML書き出し
				XmlDocWriter xmlDocWriter = CreateXmlDocWriter(reader);
				xmlDocWriter.Stream = stream;
				// The writer gets its stream and job metadata before any page is emitted, and
				// EndJob closes the job after the loop.
				xmlDocWriter.StartJob(documentFileName, reader.docHeader.documentName, encoding);

				CxPrinter cxPrinter = reader.GetCxPrinter();

				// Flags combine bitwise: a null-blank document with an embedded extended-character
				// file yields 0x10 | 0x100 = 0x110, one with neither yields 0.
				long optionFlags = reader.docHeader.nullBlank ? FLAGS_NULL_BLANK : 0;
				if (previewPageList.ExtCharMng != null && previewPageList.ExtCharMng.IsExtCharFile())
				{
					// 文書に拡張文字埋込
					optionFlags |= FLAGS_EXT_CHAR_EMBED;
				}

				// allPages counts logical pages, and each one maps to a range of page index
				// entries that may span several entries.
				for (int pageCount = 0; pageCount < reader.docHeader.allPages; pageCount++)
				{
					PageInfo pageInfo = previewPageList.GetPageInfo(pageCount);

					// Entries before endIndex are written without a page break; for startIndex 3
					// and endIndex 5 this writes entries 3 and 4 here and entry 5 below, so
					// endIndex is inclusive.
					for (int j = pageInfo.startIndex; j < pageInfo.endIndex; j++)
					{
						PageOutXml(j, reader, xmlDocWriter, cxPrinter, optionFlags, previewPageList, false);
					}

					// The final entry of each logical page carries pageBreak true, and it runs
					// even when startIndex equals endIndex, so a single-entry page still produces
					// output.
					PageOutXml(pageInfo.endIndex, reader, xmlDocWriter, cxPrinter, optionFlags, previewPageList, true);
				}

				xmlDocWriter.EndJob();
			}
		}

		/// <summary>
		/// CreateXmlDocWriter メソッド
		/// </summary>
		/// <param name="reader">BinaryFileReader</param>
		/// <returns>Xmlドキュメント書込処理</returns>
		private XmlDocWriter CreateXmlDocWriter(BinaryFileReader reader)
		{
			// Name, author and keywords come from the document header; the caller assigns the
			// stream afterwards.
			XmlDocWriter xmlDocWriter = new XmlDocWriter();

			xmlDocWriter.DocumentName = reader.docHeader.documentName;
			xmlDocWriter.Author = reader.docHeader.author;
			xmlDocWriter.Keywords = reader.docHeader.keywords;

			return xmlDocWriter;
		}

		/// <summary>
		/// XML PageOut メソッド
		/// </summary>
		/// <param name="pageIndex">ページindex</param>
		/// <param name="reader">BinaryFileReader</param>
		/// <param name="xmlDocWriter">XmlDocWriter</param>
		/// <param name="cxPrinter">ドキュメントプリンタ情報</param>
		/// <param name="optionFlags">オプションフラグ</param>
		/// <param name="previewPageList">プレビューページリスト</param>
		/// <param name="pageBreak">ページブレイクフラグ</param>
		private void PageOutXml(int pageIndex, BinaryFileReader reader, XmlDocWriter xmlDocWriter, CxPrinter cxPrinter, long optionFlags, PreviewPageList previewPageList, bool pageBreak)
		{
			// dataList is indexed by entry number, not by logical page number.
			IndexData data = reader.pageIndex.dataList[pageIndex];

			// The entry's size value decides whether its form number counts as registered, and the
			// result is passed to the writer unchanged.
			bool registedFormNo = reader.IsRegisteredFormNo(data.size);
			CxFedObject cxFedObj = reader.GetOriginalFed(data).Clone();
			// Both lists are built on the clone before GetRenewalData, which receives this
			// prepared clone together with the index entry.
			cxFedObj.CreateIndexList();
			cxFedObj.CreateObjectIdList();

			CxFontList fontList = reader.GetFontList();
			RenewalData renewalData = reader.GetRenewalData(cxFedObj, data);

			// The printer info is resolved once per document by the caller, while fonts, renewal
			// data and form registration are resolved for each entry.
			xmlDocWriter.PageOut(cxFedObj, cxPrinter, optionFlags, renewalData, fontList, registedFormNo, previewPageList.ExtCharMng, pageBreak);
		}

		/// <summary>
		/// pdfファイルコンバータ
		/// </summary>
		/// <param name="stream">出力ストリーム</param>
		/// <param name="documentFileName">文書ファイル名</param>
		/// <param name="password">パスワード(nullは無し)</param>
		public void ConvertToPdf(Stream stream, string documentFileName, string password)
		{
			// The document is opened before the writer is created because the writer's
			// compression, author, keywords and security settings are taken from it.
			DocumentIO documentIO = CreateDocumentIO(documentFileName, password);
			PdfFileWriter pdfFileWriter = CreatePdfFileWriter(documentIO, password);
			pdfFileWriter.Stream = stream;

			using (WorkFile workFile = new WorkFile(""))
			{
				// The work path is handed to the PDF writer and is valid only within this using
				// block.
				pdfFileWriter.StartJob(documentFileName, documentIO.DocumentName, workFile.WorkPath);

				// Only the null-blank bit is set for PDF; the extended-character manager is passed
				// to the writer directly instead.
				long optionFlags = documentIO.NullBlank ? FLAGS_NULL_BLANK : 0;

				try
				{
					// ReadContinuousStart is paired with ReadContinuousEnd in the finally block,
					// which also disposes documentIO when a page fails.
					documentIO.ReadContinuousStart();
					// The anonymous delegate captures the writer and optionFlags, so PageOut stays
					// independent of the output format.
					PageOut(documentIO, delegate(CxFedObject cxFedObj, bool pageBreak)
					{
						pdfFileWriter.PageOut(cxFedObj, optionFlags, documentIO.ExtCharManager, pageBreak);
					});

					// EndJob runs only after every page succeeded; on an exception the finally
					// block still closes the document but EndJob is skipped.
					pdfFileWriter.EndJob();
				}
				finally
				{
					documentIO.ReadContinuousEnd();
					documentIO.Dispose();
				}
			}
		}

		/// <summary>
		/// pdfファイルコンバータ
		/// </summary>
		/// <param name="stream">出力ストリーム</param>
		/// <param name="documentFileName">文書ファイル名</param>
		/// <param name="password">パスワード(nullは無し)</param>
		/// <param name="pdfFileWriter">Pdfファイル書込処理</param>
		/// <param name="cMap">Hashtable</param>
		/// <param name="embedingFont">Hashtable</param>
		public void ConvertToPdf(Stream stream, string documentFileName, string password, PdfFileWriter pdfFileWriter, Hashtable cMap, Hashtable embedingFont)
		{
			// The caller supplies an already configured writer, so unlike the three-argument
			// overload no compression, author or security settings are copied from the document.
			DocumentIO documentIO = CreateDocumentIO(documentFileName, password);
			pdfFileWriter.Stream = stream;

			using (WorkFile workFile = new WorkFile(""))
			{
				// cMap and embedingFont go to StartJob unchanged; everything else matches the
				// three-argument overload.
				pdfFileWriter.StartJob(documentFileName, documentIO.DocumentName, workFile.WorkPath, cMap, embedingFont);

				long optionFlags = documentIO.NullBlank ? FLAGS_NULL_BLANK : 0;

				try
				{
					documentIO.ReadContinuousStart();
					PageOut(documentIO, delegate(CxFedObject cxFedObj, bool pageBreak)
					{
						pdfFileWriter.PageOut(cxFedObj, optionFlags, documentIO.ExtCharManager, pageBreak);
					});

					pdfFileWriter.EndJob();
				}
				finally
				{
					documentIO.ReadContinuousEnd();
					documentIO.Dispose();
				}
			}
		}

		/// <summary>
		/// Pdfファイル書込処理生成
		/// </summary>
		/// <param name="documentIO">DocumentIO</param>
		/// <param name="password">パスワード(nullは無し)</param>
		/// <returns>Pdfファイル書込処理</returns>
		private PdfFileWriter CreatePdfFileWriter(DocumentIO documentIO, string password)
		{
			PdfFileWriter pdfFileWriter = new PdfFileWriter();

			pdfFileWriter.Control.Compress = documentIO.Compress;
			pdfFileWriter.Control.Author = documentIO.Author;
			pdfFileWriter.Control.Keywords = documentIO.Keywords;
			// SECURITY_PASSWORD is a GUID in format "N" created once when the class is
			// initialised, so it differs between processes and is never returned to callers.
			if (!documentIO.AllowPrint)
			{
				// 印刷不可の場合、セキュリティ設定付きで保存
				pdfFileWriter.Control.SecurityPassword = SECURITY_PASSWORD;
				// Printing is withheld by passing -2 as the access value together with the
				// security password, so the PDF opens freely but carries the print restriction.
				pdfFileWriter.Control.Access = -2;
			}
			// When printing is blocked and a password is given, both branches run: the same
			// SecurityPassword is set again, Access stays -2 and OpenPassword is added; a null or
			// empty password adds no open password.
			if (!string.IsNullOrEmpty(password))
			{
				// パスワードが設定されている場合、セキュリティ設定付きで保存
				pdfFileWriter.Control.SecurityPassword = SECURITY_PASSWORD;
				pdfFileWriter.Control.OpenPassword = password;
			}

			return pdfFileWriter;
		}

		/// <summary>
		/// Tiffファイルコンバータ
		/// </summary>
		/// <param name="stream">出力ストリーム</param>
		/// <param name="documentFileName">文書ファイル名</param>
		/// <param name="password">パスワード(nullは無し)</param>
		public void ConvertToTiff(Stream stream, string documentFileName, string password)
		{
			// ドキュメントobjの生成
			DocumentIO documentIO = CreateDocumentIO(documentFileName, password);

			// ドキュメント書込処理生生
			TiffFileWriter tiffFileWriter = CreateTiffFileWriter(documentIO);
			// The stream is assigned after the writer is configured and before StartJob.
			tiffFileWriter.Stream = stream;

			// 書込処理開始
			tiffFileWriter.StartJob(documentFileName, documentIO.DocumentName, Alvovia.CxCommon.Draw.EmDrawLevel.Level2);

			// オプションフラグ
			long optionFlags = documentIO.NullBlank ? FLAGS_NULL_BLANK : 0;
			// Unlike the PDF paths, the TIFF paths also signal an embedded extended-character file
			// through 0x100 in optionFlags.
			if (documentIO.ExtCharManager != null && documentIO.ExtCharManager.IsExtCharFile())
			{
				// 文書に拡張文字埋込
				optionFlags |= FLAGS_EXT_CHAR_EMBED;
			}

			// 各ページ出力
			try
			{
				documentIO.ReadContinuousStart();

				PageOut(documentIO, delegate(CxFedObject cxFedObj, bool pageBreak)
				{
					// The writer receives the result of Clone while PageOut disposes the object it
					// passed right after this delegate returns; PrinterList[0] takes the first
					// printer entry, so each page object needs at least one.
					tiffFileWriter.PageOut(cxFedObj.Clone(), cxFedObj.PrinterList[0], optionFlags, documentIO.ExtCharManager, pageBreak);
				});

				tiffFileWriter.EndJob();
			}
			finally
			{
				documentIO.ReadContinuousEnd();
				documentIO.Dispose();
			}

		}

		/// <summary>
		/// Tiffファイルコンバータ
		/// </summary>
		/// <param name="stream">出力ストリーム</param>
		/// <param name="documentFileName">文書ファイル名</param>
		/// <param name="password">パスワード(nullは無し)</param>
		/// <param name="tiffFileWriter">Tiffファイル書込処理</param>
		public void ConvertToTiff(Stream stream, string documentFileName, string password, TiffFileWriter tiffFileWriter)
		{
			// ドキュメントobjの生成
			DocumentIO documentIO = CreateDocumentIO(documentFileName, password);

			// The caller's writer keeps its own settings; only the stream is replaced.
			tiffFileWriter.Stream = stream;

			// 書込処理開始
			tiffFileWriter.StartJob(documentFileName, documentIO.DocumentName, Alvovia.CxCommon.Draw.EmDrawLevel.Level2);

			// オプションフラグ
			long optionFlags = documentIO.NullBlank ? FLAGS_NULL_BLANK : 0;
			if (documentIO.ExtCharManager != null && documentIO.ExtCharManager.IsExtCharFile())
			{
				// 文書に拡張文字埋込
				optionFlags |= FLAGS_EXT_CHAR_EMBED;
			}

			// 各ページ出力
			try
			{
				documentIO.ReadContinuousStart();

				PageOut(documentIO, delegate(CxFedObject cxFedObj, bool pageBreak)
				{
					tiffFileWriter.PageOut(cxFedObj.Clone(), cxFedObj.PrinterList[0], optionFlags, documentIO.ExtCharManager, pageBreak);
				});

				tiffFileWriter.EndJob();
			}
			finally
			{
				documentIO.ReadContinuousEnd();
				documentIO.Dispose();
			}

		}

		/// <summary>
		/// Tiffファイルコンバータ
		/// </summary>
		/// <param name="saveFileName">保存ファイル名</param>
		/// <param name="documentFileName">文書ファイル名</param>
		/// <param name="password">パスワード(nullは無し)</param>
		/// <param name="tiffFileWriter">Tiffファイル書込処理</param>
		public void ConvertToTiff(string saveFileName, string documentFileName, string password, TiffFileWriter tiffFileWriter)
		{
			// ドキュメントobjの生成
			DocumentIO documentIO = CreateDocumentIO(documentFileName, password);

			// 書込処理開始
			tiffFileWriter.StartJob(saveFileName, documentIO.DocumentName, Alvovia.CxCommon.Draw.EmDrawLevel.Level2);

			// オプションフラグ
			long optionFlags = documentIO.NullBlank ? FLAGS_NULL_BLANK : 0;
			if (documentIO.ExtCharManager != null && documentIO.ExtCharManager.IsExtCharFile())
			{
				// 文書に拡張文字埋込
				optionFlags |= FLAGS_EXT_CHAR_EMBED;
			}

			// 各ページ出力
			try
			{
				// This overload assigns no Stream, and its StartJob call receives saveFileName
				// where the stream overloads pass documentFileName.
				documentIO.ReadContinuousStart();

				PageOut(documentIO, delegate(CxFedObject cxFedObj, bool pageBreak)
				{
					tiffFileWriter.PageOut(cxFedObj.Clone(), cxFedObj.PrinterList[0], optionFlags, documentIO.ExtCharManager, pageBreak);
				});

				tiffFileWriter.EndJob();
			}
			finally
			{
				documentIO.ReadContinuousEnd();
				documentIO.Dispose();
			}
		}

		/// <summary>
		/// Tiffファイル書込処理生成
		/// </summary>
		/// <param name="documentIO">DocumentIO</param>
		/// <returns>Tiffファイル書込処理</returns>
		private TiffFileWriter CreateTiffFileWriter(DocumentIO documentIO)
		{
			// Application, author and keywords are copied from the opened document, and multi-page
			// output is switched on.
			TiffFileWriter tiffFileWriter = new TiffFileWriter();

			tiffFileWriter.Appication = documentIO.Application;
			tiffFileWriter.Author = documentIO.Author;
			tiffFileWriter.Keywords = documentIO.Keywords;
			tiffFileWriter.MultiPage = true;

			return tiffFileWriter;
		}

		/// <summary>
		/// ドキュメントオブジェクト生成
		/// </summary>
		/// <param name="documentFileName">文書ファイル名</param>
		/// <param name="password">パスワード(nullは無し)</param>
		/// <returns>DocumentIO</returns>
		private DocumentIO CreateDocumentIO(string documentFileName, string password)
		{
			// ドキュメントobjの生成
			DocumentIO documentIO = new DocumentIO();
			documentIO.PasswordDlg = false;
			// A null or an empty password both select the one-argument Open; any other value goes
			// to the two-argument Open.
			if (string.IsNullOrEmpty(password))
			{
				documentIO.Open(documentFileName);
			}
			else
			{
				documentIO.Open(documentFileName, password);
			}

			return documentIO;
		}

		/// <summary>
		/// 各ページ出力
		/// </summary>
		/// <param name="documentIO">DocumentIO</param>
		/// <param name="writerPageOut">CxFedObject、出力ストリーム、改ページフラグ</param>
		private void PageOut(DocumentIO documentIO, WriterPageOut writerPageOut)
		{
			// AllPages counts logical pages, each covering entries startIndex through endIndex
			// inclusive.
			for (int pageCount = 0; pageCount < documentIO.AllPages; pageCount++)
			{
				PageInfo pageInfo = documentIO.GetPageInfo(pageCount);
				for (int index = pageInfo.startIndex; index < pageInfo.endIndex; index++)
				{
					// Each entry is disposed through the indexer right after the delegate returns,
					// so a writer must finish with the object it received during the call.
					writerPageOut(documentIO[index], false);
					documentIO[index].Dispose();
				}
				// The last entry of each page gets pageBreak true, following the same inclusive
				// endIndex rule as the XML loop.
				writerPageOut(documentIO[pageInfo.endIndex], true);
				documentIO[pageInfo.endIndex].Dispose();
			}
		}

		/// <summary>
		/// デクリプト
		/// </summary>
		/// <param name="documentFileName">暗号化ファイル名</param>
		/// <param name="password">パスワード</param>
		/// <param name="workFile">WorkFile</param>
		/// <returns>復号化ファイル(暗号化されていない場合は暗号化ファイル名)</returns>
		private string DecryptDocument(string documentFileName, string password, WorkFile workFile)
		{
			DocCipher cipher = new DocCipher(false);
			// An unencrypted file is used in place, with no temporary file and no password check,
			// so the password is ignored for it.
			if (!cipher.IsCryptoDocument(documentFileName))
			{
				return documentFileName;
			}

			// For an encrypted file the password is checked before any decryption, and a failed
			// check throws PasswordException.
			if (!cipher.IsPasswordCheck(password))
			{
				throw new PasswordException();
			}

			// The decrypted output goes to a temporary name obtained from workFile, so it belongs
			// to the caller's work file.
			string decryptedFileName = workFile.GetTemporaryFileName();
			// Run takes the destination name first and the encrypted source second.
			cipher.Run(decryptedFileName, documentFileName); // 暗号ファイル=>文書ファイル

			return decryptedFileName;
		}

		/// <summary>
		/// 各ページ出力を呼び出すための delegate
		/// </summary>
		/// <param name="cxFedObj">CxFedObject</param>
		/// <param name="pageBreak">次ページが別頁の場合 true</param>
		private delegate void WriterPageOut(CxFedObject cxFedObj, bool pageBreak);
	}
}
