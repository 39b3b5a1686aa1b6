/*
 * Writes report forms to a binary document file, or to a caller-supplied stream, through
 * BinaryFileWriter. Compression, password, print permission, annotation and the base-class
 * metadata are held in fields until Start. Start builds the output name when the job has no
 * stream, creates the writer and copies those settings into it. PrintOut then sends each form to
 * the writer, remembering in outputForm which forms were already written, and End finishes the
 * job; a failure in PrintOut or End calls Abort, which stops the writer and deletes the document.
 * Start must run before PrintOut and End, because the writer only exists after it.
 */
using System;
using System.Collections.Generic;
using System.IO;

using Alvovia.CxCommon.CoReportsFile.Binary.Writer;
using Alvovia.CxCommon.Fed.Printer;
using Alvovia.CxCommon.Util;
using Alvovia.CxCommon.CoReportsFile.Cipher;

using Alvovia.CnDraw.Constants;
using Alvovia.CnDraw.ExceptionInfo;
using Alvovia.CnDraw.ExceptionInfo.Security;
using Alvovia.CnDraw.ExceptionInfo.Document;

namespace Alvovia.CnDraw.Document
{
	/// <summary>
	/// バイナリファイル（属性付き）形式の文書の出力に関する情報格納するクラスです。
	/// </summary>
	public class CnBinaryDocument : CnDocument
	{
		// バイナリファイル出力クラス
		private BinaryFileWriter binaryWriter;

		// 縮小出力可
		private bool compress;

		// 操作制限用パスワード
		private string password;

		// 印刷の許可設定
		private ConBinaryAccess access;

		//注釈機能を使用する場合の有無
		private bool annotation;

		// ページ(関数構造体内)出力したかどうかチェック
		private List<CnForm> outputForm = new List<CnForm>();

		/// <summary>
		///  CnDocument オブジェクトを初期化し、新しいインスタンスを生成します。
		/// </summary>
		/// <param name="job">出力帳票生成クラス</param>
		internal CnBinaryDocument(CnJob job)
		{
			// These values reach the writer only when Start copies them, so changing a property
			// after Start does not affect the job in progress.
			this.binaryWriter = null;

			this.compress = true;
			this.password = string.Empty;
			this.access = ConBinaryAccess.AllowPrinting;
			this.cnJob = job;
			this.annotation = false;
		}

		/// <summary>
		/// デストラクタです。
		/// </summary>
		~CnBinaryDocument()
		{			
			outputForm.Clear();
		}

		/// <summary>
		/// 拡張子取得処理
		/// </summary>
		public override string FileExtension
		{
			get { CoReports.WriteLogProperty(1, GetFile.BINARY_DOCUMENT_EXT); return GetFile.BINARY_DOCUMENT_EXT; }
		}

		/// <summary>
		///  圧縮可能な場合 TRUE 取得・設定処理
		/// </summary>
		public bool Compress
		{
			get
			{
				CoReports.WriteLogProperty(1, this.compress);
				return this.compress;
			}
			set
			{
				this.compress = value;
				CoReports.WriteLogProperty(1, this.compress);
			}
		}

		/// <summary>
		///  操作制限用パスワード 取得・設定処理
		/// </summary>
		public string Password
		{
			get
			{
				// The log receives the masked value, never the password text.
				CoReports.WriteLogProperty(1, MaskPassword(this.password));
				return this.password;
			}
			set
			{
				// An empty string clears the password without validation; a non-empty value is
				// checked by Password.IsValid, and a failed check is reported as
				// CnInvalidPasswordException through WriteLogMethod.
				CoReports.NullCheck(value);
				if (!value.Equals(string.Empty))
				{
					Password passData = new Password(value);
					if (passData.IsValid() == false)
					{
						CoReports.WriteLogMethod(1, "", new CnInvalidPasswordException());
					}
				}
				this.password = value;
				CoReports.WriteLogProperty(1, MaskPassword(this.password));
			}
		}

		/// <summary>
		/// ログ出力用にパスワードを伏せ字にする
		/// </summary>
		private static string MaskPassword(string value)
		{
			// Null and empty pass through so the log still shows that no password is set; any
			// other value becomes eight asterisks whatever its length.
			return string.IsNullOrEmpty(value) ? value : "********";
		}

		/// <summary>
		/// 印刷の許可設定 取得・設定処理
		/// </summary>
		public ConBinaryAccess Access
		{
			get
			{
				CoReports.WriteLogProperty(1, this.access);
				return this.access;
			}
			set
			{
				this.access = value;
				CoReports.WriteLogProperty(1, this.access);
			}
		}

		/// <summary>
		///  注釈機能を使用する場合の有無 取得・設定処理
		/// </summary>
		public bool Annotation
		{
			get
			{
				CoReports.WriteLogProperty(1, this.annotation);
				return this.annotation;
			}
			set
			{
				this.annotation = value;
				CoReports.WriteLogProperty(1, this.annotation);
			}
		}

		/// <summary>
		/// Job 開始処理
		/// </summary>
		/// <param name="documentPath">文書ファイル格納パス</param>
		/// <param name="outputName">文書内ファイル名</param>
		/// <param name="workPath">ワークディレクトリのパス</param>
		internal override void Start(string documentPath, string outputName, string workPath)
		{
			//出力文書ファイル名が指定されていない場合は、入力文書ファイルに「.crb」を付けて
			//出力文書ファイル名を生成する。
			string outDocumentFileName = "";

			// Only file output needs a name: with no stream, CreateDocumentFileName derives it
			// from documentFileName and documentPath with the binary extension, and with a stream
			// outDocumentFileName stays empty.
			if (((CnStreamOutJob)this.cnJob).Stream == null)
			{
				long result = getFile.CreateDocumentFileName(out outDocumentFileName, documentFileName, documentPath, GetFile.BINARY_DOCUMENT_EXT);
				switch (result)
				{
					case -3:
						//ファイル名が不正
						CoReports.WriteLogMethod(2, documentPath, new CnException("Alvovia.CnDraw.Error.Directory"));
						break;
					case -2:
						//その他エラー
						CoReports.WriteLogMethod(2, documentPath, new CnCreateDocumentException());
						break;
					default:
						break;
				}
			}

			//binary出力オブジェクトを作成する。
			this.binaryWriter = new BinaryFileWriter();

			//バイナリライター設定を行
			this.binaryWriter.Compress = this.compress;
			this.binaryWriter.Password = this.password;
			// Bitwise test: AllowPrint is true when access shares a set bit with AllowPrinting,
			// e.g. access == AllowPrinting gives a non-zero mask and therefore true.
			this.binaryWriter.AllowPrint = Convert.ToBoolean((this.access & ConBinaryAccess.AllowPrinting));
			this.binaryWriter.Author = this.author;
			this.binaryWriter.Keywords = this.keywords;
			this.binaryWriter.DocumentName = this.cnJob.OutputName;
			this.binaryWriter.CreationTime = this.creationTime;
			this.binaryWriter.Stream = ((CnStreamOutJob)this.cnJob).Stream;
			this.binaryWriter.Annotation = this.annotation;

			try
			{
				// The extension is appended only for file output, e.g. a derived name "report"
				// gains BINARY_DOCUMENT_EXT, while a name with any extension is kept.
				if (((CnStreamOutJob)this.cnJob).Stream == null)
				{
					//ファイル拡張子がない場合は拡張子をつける
					if (Path.GetExtension(outDocumentFileName) == string.Empty)
					{
						outDocumentFileName += GetFile.BINARY_DOCUMENT_EXT;
					}
				}
				//Binary 出力準備
				this.binaryWriter.StartJob(outDocumentFileName, outputName, workPath);

				//出力文書ファイル名を設定する。
				documentFileName = outDocumentFileName;
			}
			catch
			{
				// Removes whatever StartJob may have created; for stream output the name is empty,
				// so nothing is deleted.
				if (outDocumentFileName.Length != 0)
				{
					File.Delete(outDocumentFileName);
				}
				CoReports.WriteLogMethod(2, documentPath, new CnDocumentException());
			}
		}

		/// <summary>
		/// 文書ファイル出力処理
		/// </summary>
		/// <param name="outForm"></param>
		/// <param name="flags"></param>
		/// <param name="pageBreak"></param>
		internal override void PrintOut(CnForm outForm, long flags, bool pageBreak)
		{
			long outFlags = flags;
			//拡張文字があるファイルの場合は拡張文字の画像を使用する
			if (this.extCharMng != null && this.extCharMng.IsExtCharFile())
			{
				outFlags |= 256;
			}

			//URL埋め込み処理
			URLEmbed(outForm);

			// URLEmbed runs before this try, so only the printer lookup and PageOut failures lead
			// to Abort here.
			try
			{
				//印刷形式設定
				CxPrinter printer = cnJob.cnPrinter.CxPrinter;
				if (printer == null)
				{
					// Falls back to a new CxPrinter so printer is not null when PageOut reads
					// DefaultPrinter.
					printer = new CxPrinter();
				}

				// The first output of a form gives false and adds it to outputForm; later outputs
				// of the same form give true, which PageOut uses for repeat-page handling.
				bool isOutPage = outputForm.Contains(outForm);

				//リピートページ判定を行うため引数に印刷状態を渡す
				binaryWriter.PageOut(outForm.FedObjectOrg, printer.DefaultPrinter, outFlags, outForm.DataCollection, outForm.CnDraw.AddFontList, isOutPage, this.extCharMng, pageBreak);

				//CnFormに印刷フラグを追加
				if (isOutPage == false)
				{
					outputForm.Add(outForm);
				}
			}
			catch (Exception ex)
			{
				// Abort stops the writer, deletes the document and clears outputForm before the
				// failure is reported as CnWriteDocumentException wrapping ex.
				Abort();
				CoReports.WriteLogMethod(2, "", new CnWriteDocumentException(ex));
			}
		}

		/// <summary>
		/// 出力処理を異常終了する。
		/// </summary>
		internal override void Abort()
		{
			//AbortJobでライターからもファイルストリームを閉じ一部ファイルを削除する A0052
			if (this.binaryWriter != null)
			{
				this.binaryWriter.AbortJob();
			}

			//ワークファイル（ドキュメントファイル）を削除する。
			if (this.workFile != null)
			{
				// For stream output Start set documentFileName to the empty name.
				this.workFile.DeleteFile(this.documentFileName);
			}

			this.outputForm.Clear();
		}

		/// <summary>
		/// 文書ファイル出力処理終了
		/// </summary>
		internal override bool End()
		{
			try
			{
				// On failure Abort cleans up and false is returned.
				binaryWriter.EndJob();
				outputForm.Clear();
				return true;
			}
			catch (Exception ex)
			{
				Abort();
				CoReports.WriteLogMethod(2, "", new CnWriteDocumentException(ex));
				return false;
			}
		}

		/// <summary>
		/// 出力種別
		/// </summary>
		internal override ConFileType FileType
		{
			get { return ConFileType.Binary; }
		}

		/// <summary>
		/// コピー処理
		/// </summary>
		/// <param name="document"></param>
		internal override void Copy(CnDocument document)
		{
			// A document of another type is ignored; values go through the public setters, so each
			// is logged and the password is validated again.
			if (!(document is CnBinaryDocument))
			{
				return;
			}

			CnBinaryDocument inDocument = document as CnBinaryDocument;

			this.Access = inDocument.Access;
			this.Author = inDocument.Author;
			this.CreationTime = inDocument.CreationTime;
			this.Compress = inDocument.Compress;
			this.DocumentName = inDocument.DocumentName;
			this.Keywords = inDocument.Keywords;
			this.Password = inDocument.Password;
		}

	}
}
