/*
 * Opens a report document, decrypting it into a work file first when it is encrypted, then reads
 * it as a binary document or, failing that, as XML, and exposes its forms, pages, header values
 * and per-page edit objects. Open disposes any earlier state, so one instance holds one document
 * at a time, and Dispose releases the reader, the page list and the work file. For binary
 * documents the indexer loads forms on demand, and Save and the PDF and TIFF conversions write the
 * document with its edit objects added; for XML documents Save does nothing and conversion uses
 * the opened file.
 */
using System;
using System.Collections;
using System.IO;
using System.Windows.Forms;
using Alvovia.CxCommon.Control;
using Alvovia.CxCommon.CoReportsFile.Binary.Reader;
using Alvovia.CxCommon.CoReportsFile.Binary.Writer;
using Alvovia.CxCommon.CoReportsFile.Cipher;
using Alvovia.CxCommon.CoReportsFile.XML.Reader;
using Alvovia.CxCommon.ExtChar;
using Alvovia.CxCommon.Fed;
using Alvovia.CxCommon.Fed.Object;
using Alvovia.CxCommon.PdfFile;
using Alvovia.CxCommon.TiffFile;
using Alvovia.CxCommon.Util;

namespace Alvovia.CxCommon.CoReportsFile
{
	/// <summary>
	///		ドキュメント入出力クラス
	/// </summary>
	/// <remarks>
	/// バイナリ文書 (BinaryFileReader) と XML 文書 (XmlFileReader) を開き、ページのフォームを
	/// 取り出します。暗号化文書は DocCipher で作業ファイルに復号してから開きます。
	/// バイナリ文書のフォームは必要になった時に読み込まれます。
	/// </remarks>
	public class DocumentIO : IDisposable
	{
		#region インスタンス変数

		/// <summary>作業フォルダ</summary>
		private string workPath;
		/// <summary>作業ファイル (復号した文書など)</summary>
		private WorkFile workFile;
		/// <summary>開いている文書ファイル (復号した場合は作業ファイル)</summary>
		private string documentFile;
		/// <summary>バイナリ文書のリーダー (XML文書の時は null)</summary>
		private BinaryFileReader binaryReader;
		/// <summary>ページリスト</summary>
		private PreviewPageList pageList;
		/// <summary>パスワードをダイアログで入力させるか</summary>
		private bool passwordDlg = true;
		/// <summary>印刷を許可するか</summary>
		private bool allowPrint = true;
		/// <summary>表示中のページ</summary>
		private int activePage;
		/// <summary>
		/// Header values copied from the reader in Open; they start empty, and compress is assigned
		/// only in the binary branch.
		/// </summary>
		private string author = "";
		private string keywords = "";
		private string application = "";
		private DateTime creationTime;
		private bool compress;

		#endregion

		#region コンストラクタ

		/// <summary>
		/// コンストラクタ (作業ファイルはシステムの一時フォルダ)
		/// </summary>
		public DocumentIO()
			: this("")
		{
		}

		/// <summary>
		/// コンストラクタ
		/// </summary>
		/// <param name="workPath">作業フォルダ</param>
		public DocumentIO(string workPath)
		{
			// An empty path, as the parameterless constructor passes, goes unchanged to WorkFile
			// and to both readers.
			this.workPath = workPath;
		}

		#endregion

		#region 文書を開く

		/// <summary>
		/// 文書を開きます。
		/// </summary>
		/// <param name="fileName">文書ファイル名</param>
		public void Open(string fileName)
		{
			// With a null password an encrypted document fails the first check, leading to the
			// dialog or to PasswordException.
			Open(fileName, null);
		}

		/// <summary>
		/// 文書を開きます。パスワードの入力が取り消された時はページのない状態になります。
		/// </summary>
		/// <param name="fileName">文書ファイル名</param>
		/// <param name="password">暗号化文書のパスワード</param>
		public void Open(string fileName, string password)
		{
			// Releasing the previous document first lets one instance be reopened without leaking
			// its reader, forms or work files.
			Dispose();
			// The work file must exist before DecryptDocument, which takes a temporary name from
			// it.
			workFile = new WorkFile(workPath);
			documentFile = DecryptDocument(fileName, password);
			// Null means the password dialog was cancelled; pageList stays null, so Count and
			// AllPages return 0.
			if (documentFile == null)
			{
				return;
			}

			BinaryFileReader reader = new BinaryFileReader();
			// The reader is kept only on success, because the indexer, Save and the font methods
			// treat a non-null binaryReader as meaning a binary document.
			pageList = reader.DocReader(documentFile, workPath);
			if (pageList != null)
			{
				binaryReader = reader;
				author = reader.docHeader.author;
				keywords = reader.docHeader.keywords;
				application = reader.docHeader.application;
				creationTime = reader.docHeader.creationTime;
				compress = reader.docHeader.compress;
				return;
			}

			// A file without the binary document id is read as an XML document.
			reader.Dispose();
			// The XML reader is not kept, so binaryReader stays null and forms come straight from
			// pageList.
			XmlFileReader xmlReader = new XmlFileReader();
			pageList = xmlReader.DocReader(documentFile, workPath);
			author = xmlReader.Author;
			keywords = xmlReader.Keywords;
			application = xmlReader.Application;
			creationTime = xmlReader.CreationTime;
		}

		/// <summary>
		/// 暗号化文書を作業ファイルに復号します。
		/// </summary>
		/// <returns>読み込む文書ファイル (入力が取り消された時 null)</returns>
		private string DecryptDocument(string fileName, string password)
		{
			// Reset so that a plain document opened after a print-protected one allows printing
			// again.
			allowPrint = true;
			DocCipher cipher = new DocCipher(false);
			if (!cipher.IsCryptoDocument(fileName))
			{
				// Plain documents are read in place, without a work file copy.
				return fileName;
			}
			// The given password is checked first, then each dialog entry, until one passes or the
			// dialog is cancelled; with passwordDlg false a wrong or null password throws at once.
			while (!cipher.IsPasswordCheck(password))
			{
				if (!passwordDlg)
				{
					throw new PasswordException();
				}
				using (PasswordDialog dialog = new PasswordDialog())
				{
					if (dialog.ShowDialog() != DialogResult.OK)
					{
						return null;
					}
					password = dialog.Password;
				}
			}
			// The decrypted copy lives in the work file, so Dispose removes it with the other
			// temporary files.
			string decryptedFile = workFile.GetTemporaryFileName();
			cipher.Run(decryptedFile, fileName);
			allowPrint = !cipher.IsFlag(EmDocCipherFlg.PrintNotPermitted);
			return decryptedFile;
		}

		/// <summary>
		/// 文書を閉じて作業ファイルを削除します。
		/// </summary>
		public void Dispose()
		{
			// Each member is nulled after disposal so repeated calls, as Open makes on every call,
			// do not dispose anything twice.
			if (binaryReader != null)
			{
				binaryReader.Dispose();
				binaryReader = null;
			}
			if (pageList != null)
			{
				pageList.Dispose();
				pageList = null;
			}
			if (workFile != null)
			{
				workFile.Dispose();
				workFile = null;
			}
		}

		#endregion

		#region ページ

		/// <summary>
		/// フォーム (バイナリ文書は必要な時に読み込む)
		/// </summary>
		public CxFedObject this[int index]
		{
			get
			{
				if (binaryReader != null)
				{
					// The reader numbers from 1, so form index 0 is passed as 1; after the call
					// the form is available in pageList.
					binaryReader.PageRead(index + 1);
				}
				// Throws when no document is open, since pageList is then null.
				return pageList[index];
			}
		}

		/// <summary>
		/// フォームの数
		/// </summary>
		public int Count
		{
			get { return pageList == null ? 0 : pageList.Count; }
		}

		/// <summary>
		/// ページ数
		/// </summary>
		public int AllPages
		{
			// Pages, not forms: one page covers the forms from startIndex to endIndex, so AllPages
			// can be smaller than Count.
			get { return pageList == null ? 0 : pageList.AllPages; }
		}

		/// <summary>
		/// 表示中のページ (このページのフォームは読み込んだまま保持される)
		/// </summary>
		public int ActivePage
		{
			get { return activePage; }
			set
			{
				// The value is stored even when out of range; the reader is then not told, because
				// GetPageInfo returns null.
				activePage = value;
				PageInfo pageInfo = GetPageInfo(value);
				if (binaryReader != null && pageInfo != null)
				{
					binaryReader.ActivePageInfo = pageInfo;
				}
			}
		}

		/// <summary>
		/// ページ情報を取得します。
		/// </summary>
		/// <param name="pageIndex">ページのインデックス</param>
		/// <returns>ページ情報 (ないときは null)</returns>
		public PageInfo GetPageInfo(int pageIndex)
		{
			return pageList == null ? null : pageList.GetPageInfo(pageIndex);
		}

		/// <summary>
		/// 連続読み込み開始 (ReadContinuousEnd までバイナリ文書を開いたままにする)
		/// </summary>
		public void ReadContinuousStart()
		{
			// Binary documents only; calls should be paired with ReadContinuousEnd, and both do
			// nothing for XML documents.
			if (binaryReader != null)
			{
				binaryReader.ReadContinuousStart();
			}
		}

		/// <summary>
		/// 連続読み込み終了
		/// </summary>
		public void ReadContinuousEnd()
		{
			if (binaryReader != null)
			{
				binaryReader.ReadContinuousEnd();
			}
		}

		#endregion

		#region 文書情報

		public string DocumentName
		{
			get { return pageList == null ? "" : pageList.DocumentName; }
		}

		public string Author
		{
			get { return author; }
		}

		public string Keywords
		{
			get { return keywords; }
		}

		public string Application
		{
			get { return application; }
		}

		public DateTime CreationTime
		{
			get { return creationTime; }
		}

		public bool Compress
		{
			get { return compress; }
		}

		public bool AllowPrint
		{
			get { return allowPrint; }
		}

		public bool NullBlank
		{
			get { return pageList != null && pageList.NullBlank; }
		}

		/// <summary>
		/// 暗号化文書のパスワードが違う時にダイアログで入力させるか (false は PasswordException)
		/// </summary>
		public bool PasswordDlg
		{
			get { return passwordDlg; }
			// Must be set before Open to take effect for that document.
			set { passwordDlg = value; }
		}

		public ExtCharManager ExtCharManager
		{
			get { return pageList == null ? null : pageList.ExtCharMng; }
		}

		#endregion

		#region 保存・変換

		/// <summary>
		/// 編集オブジェクトを加えたバイナリ文書を保存します。
		/// </summary>
		/// <param name="fileName">保存ファイル名</param>
		/// <param name="binaryWriter">保存する文書の設定 (パスワード、圧縮、文書名など)</param>
		public void Save(string fileName, BinaryFileWriter binaryWriter)
		{
			if (binaryReader == null)
			{
				// XML documents and a closed instance are not saved.
				return;
			}
			new BinaryFileReWriter(binaryReader).Rewrite(fileName, pageList, binaryWriter, this);
		}

		/// <summary>
		/// 編集オブジェクトを加えた文書をPDFファイルに変換します。
		/// </summary>
		/// <param name="fileName">PDFファイル名</param>
		/// <param name="password">文書のパスワード</param>
		/// <param name="pdfWriter">PDFの設定</param>
		/// <param name="cMap">CMap</param>
		/// <param name="embeddingFont">埋め込みフォント</param>
		public void ConvertToPdf(string fileName, string password, PdfFileWriter pdfWriter, Hashtable cMap, Hashtable embeddingFont)
		{
			// The source is prepared before the PDF file is created, so a failure here leaves no
			// empty output file.
			string source = SaveForConvert();
			using (FileStream stream = File.Create(fileName))
			{
				new DocumentConverter().ConvertToPdf(stream, source, password, pdfWriter, cMap, embeddingFont);
			}
		}

		/// <summary>
		/// 編集オブジェクトを加えた文書をTIFFファイルに変換します。
		/// </summary>
		/// <param name="fileName">TIFFファイル名</param>
		/// <param name="password">文書のパスワード</param>
		/// <param name="tiffWriter">TIFFの設定</param>
		public void ConvertToTiff(string fileName, string password, TiffFileWriter tiffWriter)
		{
			new DocumentConverter().ConvertToTiff(fileName, SaveForConvert(), password, tiffWriter);
		}

		/// <summary>
		/// 変換元の文書を用意します。バイナリ文書は編集オブジェクトを加えて作業ファイルに保存します。
		/// </summary>
		/// <returns>変換元の文書ファイル</returns>
		private string SaveForConvert()
		{
			if (binaryReader == null)
			{
				// For an encrypted XML document this is the decrypted work file, not the original.
				return documentFile;
			}
			// Written into the work file, so it is removed when the document is disposed.
			string tempFile = workFile.GetTemporaryFileName();
			BinaryFileWriter binaryWriter = new BinaryFileWriter();
			// Only name, author, keywords and creation time are copied; other writer settings keep
			// their BinaryFileWriter defaults.
			binaryWriter.DocumentName = DocumentName;
			binaryWriter.Author = author;
			binaryWriter.Keywords = keywords;
			binaryWriter.CreationTime = creationTime;
			Save(tempFile, binaryWriter);
			return tempFile;
		}

		#endregion

		#region 編集オブジェクト

		/// <summary>
		/// ページの編集オブジェクトを取得します。
		/// </summary>
		/// <param name="pageIndex">ページのインデックス</param>
		/// <returns>編集オブジェクト (ないときは null)</returns>
		public CxObjectList GetEditObjectList(int pageIndex)
		{
			return pageList == null ? null : pageList.GetEditObjectList(pageIndex);
		}

		/// <summary>
		/// ページの編集オブジェクトの数を取得します。
		/// </summary>
		/// <param name="pageIndex">ページのインデックス</param>
		/// <returns>編集オブジェクトの数</returns>
		public int GetEditObjectsCount(int pageIndex)
		{
			CxObjectList objects = GetEditObjectList(pageIndex);
			// 0 both when no document is open and when the page has no edit objects.
			return objects == null ? 0 : objects.Count;
		}

		/// <summary>
		/// ページの編集オブジェクトを登録します。
		/// </summary>
		/// <param name="pageIndex">ページのインデックス</param>
		/// <param name="objects">編集オブジェクト</param>
		public void AddEditObjectList(int pageIndex, CxObjectList objects)
		{
			// Replaces any list already registered for the page; throws when no document is open.
			pageList.AddEditObjectList(pageIndex, objects);
		}

		/// <summary>
		/// 編集オブジェクトに使うフォントを取得します。文書にないフォントは文書のフォントに加えます。
		/// </summary>
		/// <param name="fontName">フォント名</param>
		/// <returns>フォント (バイナリ文書以外は null)</returns>
		public CxFont GetEditCxFont(string fontName)
		{
			// A font missing from the document is added to the document's fonts.
			return binaryReader == null ? null : binaryReader.CreateDocumentFont(fontName);
		}

		/// <summary>
		/// 文書のフォントを番号で取得します。
		/// </summary>
		/// <param name="fontNo">フォント番号</param>
		/// <returns>フォント (ないときは null)</returns>
		public CxFont GetEditCxFont(long fontNo)
		{
			return binaryReader == null ? null : binaryReader.docFontList.GetCxFont(fontNo);
		}

		/// <summary>
		/// 編集オブジェクトのフォントをページのフォームに加えます。
		/// </summary>
		/// <param name="pageIndex">ページのインデックス</param>
		/// <param name="font">フォント</param>
		public void AddEditCxFont(int pageIndex, CxFont font)
		{
			if (font == null)
			{
				return;
			}
			// The font goes into the page's last form, loaded first through the indexer; an
			// out-of-range page throws because GetPageInfo's null is not checked.
			CxFedObject fed = this[GetPageInfo(pageIndex).endIndex];
			// Fonts are matched by number, so a duplicate is skipped, and a clone is added so the
			// form holds its own copy.
			if (fed.FontList.GetCxFont(font.FontNo) == null)
			{
				fed.FontList.Add((CxFont)font.Clone());
			}
		}

		#endregion
	}
}
