/*
 * Holds the state and lifecycle shared by report output documents: the job, author, keywords,
 * creation time, output file name, external-character manager and work-file holder, plus the
 * abstract Start, PrintOut, End, Abort, FileType and Copy that each format implements. Every
 * public property logs its reads and writes, mostly through WriteLogger. URLEmbed, called by the
 * format PrintOut implementations before a page is written, replaces URL-backed field contents
 * with data fetched through GetFile. The two-argument PrintOut forwards to the format's PrintOut
 * with page breaking enabled.
 */
using System;
using System.ComponentModel;

using Alvovia.CxCommon.Util;
using Alvovia.CxCommon.Fed;
using Alvovia.CxCommon.Fed.Printer;
using Alvovia.CxCommon.Fed.Object;
using Alvovia.CxCommon.ExtChar;

using Alvovia.CnDraw.Constants;
using Alvovia.CnDraw.Object;

namespace Alvovia.CnDraw.Document
{
	/// <summary>
	/// 帳票文書の抽象基本クラスです。
	/// </summary>
	public abstract class CnDocument
	{
		// 出力文書ファイル名
		internal string documentFileName;
		// 拡張文字設定クラス
		protected ExtCharManager extCharMng;
		// ワークパス格納クラス
		protected WorkFile workFile;
		// CnJobクラス
		protected CnJob cnJob;
		// 作成者
		protected string author;
		// キーワード
		protected string keywords;
		// 作成日
		protected DateTime creationTime;
		// ファイル情報取得クラス
		protected GetFile getFile = new GetFile();
		// 入力文書ファイル名
		internal string inDocumentFileName = "";

		/// <summary>
		/// Lifecycle: Start prepares the output, PrintOut is called per form, End finishes and
		/// returns false on failure, and Abort discards the partial output.
		/// </summary>
		internal abstract void Start(string documentPath, string outputName, string workPath);
		internal abstract void PrintOut(CnForm outForm, long flags, bool pageBreak);
		internal abstract void Abort();
		internal abstract bool End();

		internal abstract ConFileType FileType { get; }
		/// <summary>
		/// The shown implementations return without change when the source document is a different
		/// subclass.
		/// </summary>
		internal abstract void Copy(CnDocument document);

		/// <summary>
		/// コンストラクタです。
		/// </summary>
		protected CnDocument()
		{
			// Empty strings keep the Author and Keywords getters, which call ToString on the
			// stored value, from failing on a new object; creation time stays DateTime.MinValue
			// until set.
			this.documentFileName = "";
			this.author = "";
			this.keywords = "";
			
			this.creationTime = DateTime.MinValue;
		}

		~CnDocument()
		{
			// Disposes the holder only if one was assigned through the WorkFile property.
			if (this.workFile != null)
			{
				workFile.Dispose();
			}
		}

		/// <summary>
		/// 出力文書ファイル名取得・設定処理
		/// </summary>
		[Obsolete("今後はCnFileOutJob.DocumentFileNameを使用してください。", false)]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public string DocumentFileName
		{
			get { CoReports.WriteLogProperty(1, this.documentFileName); return this.documentFileName; }
			// cnJob must be a CnStreamOutJob or the cast below throws InvalidCastException; after
			// storing the name the setter sets the job's outStream to null.
			set
			{
				CoReports.NullCheck(value);
				this.documentFileName = value;
				CoReports.WriteLogProperty(1, this.documentFileName);

				((CnStreamOutJob)cnJob).outStream = null;
			}
		}

		/// <summary>
		/// 拡張子取得処理
		/// </summary>
		public virtual string FileExtension
		{
			get { CoReports.WriteLogProperty(1, ""); return ""; }
		}

		/// <summary>
		/// 作成者取得・設定処理
		/// </summary>
		public string Author
		{
			// WriteLogger returns its argument unchanged, so ToString yields the same string; a
			// null value reaching ToString here throws NullReferenceException.
			get { return WriteLogger(author).ToString(); }
			set { author = WriteLogger(value).ToString(); }
		}

		/// <summary>
		/// キーワード取得・設定処理
		/// </summary>
		public string Keywords
		{
			get { return WriteLogger(keywords).ToString(); }
			set { keywords = WriteLogger(value).ToString(); }
		}


		/// <summary>
		/// 出力文書名取得・設定処理
		/// </summary>
		public string DocumentName
		{
			// The name is stored on the job as OutputName, which Start hands to the writer as
			// DocumentName.
			get { return WriteLogger(this.cnJob.OutputName).ToString(); }
			set { this.cnJob.OutputName = WriteLogger(value).ToString(); }
		}

		/// <summary>
		/// 作成日取得・設定処理
		/// </summary>
		public DateTime CreationTime
		{
			// Only the date's string form is logged; the DateTime itself is returned or stored.
			get { WriteLogger(this.creationTime.ToString()); return this.creationTime; }
			set { WriteLogger(value.ToString()); this.creationTime = value; }
		}

		/// <summary>
		/// 拡張文字処理クラス取得・設定処理
		/// </summary>
		internal ExtCharManager ExtCharMng
		{
			get
			{
				return this.extCharMng;
			}
			set
			{
				this.extCharMng = value;
			}
		}

		/// <summary>
		/// URL埋め込み処理
		/// </summary>
		/// <param name="outForm"></param>
		internal void URLEmbed(CnForm outForm)
		{
			// Walks every CnObject of the form; only field objects with a non-empty Url are
			// processed, each by its object type, and types without a case keep their URL.
			long result = 0;
			string imagePath = "";
			string textData = "";
			foreach (CnObject cnObj in outForm.CnObjects)
			{
				if (cnObj.cxObject.IsFieldFlg)
				{
					//URLが指定されていれば
					if (cnObj.cxObject.Url.Length != 0)
					{
						imagePath = string.Empty;
						textData = string.Empty;

						//逐一出力時のエラーメッセージをすべて出力にしているため抑制する
						CoReports.Logger.outLogFlg = false;
						switch (cnObj.cxObject.ObjectType)
						{
							// Each case follows one pattern: fetch with the form's WorkFile, and
							// on result 0 store the data and clear the field's URL with
							// SetURL(""); -7 is reported as CnURLInvalidDataException, and any
							// other result as CnURLException with the URL left set. The cast
							// throws InvalidCastException if type and class disagree.
							case EmObjectType.List:
								CnListField listField = (CnListField)cnObj;
								// List data arrives as text and is loaded as CSV through
								// SetCSVTextData.
								result = getFile.GetUrlText(outForm.FedObject.WorkFile, listField.GetURL(), out textData);
								if (result == 0)
								{
									listField.SetCSVTextData(textData);
									listField.SetURL("");
								}
								else if (result == -7)
								{
									//URL情報が不正
									CoReports.WriteLogMethod(2, listField.GetURL(), new Alvovia.CnDraw.ExceptionInfo.URL.CnURLInvalidDataException());
								}
								else
								{
									//URL情報が不正
									CoReports.WriteLogMethod(2, listField.GetURL(), new Alvovia.CnDraw.ExceptionInfo.URL.CnURLException());
								}
								break;
							// Data and DataField share one branch; the fetched text replaces the
							// field's Text.
							case EmObjectType.Data:
							case EmObjectType.DataField:
								CnDataField dataField = (CnDataField)cnObj;
								result = getFile.GetUrlText(outForm.FedObject.WorkFile, dataField.GetURL(), out textData);
								if (result == 0)
								{
									dataField.Text = textData;
									dataField.SetURL("");
								}
								else if (result == -7)
								{
									//URL情報が不正
									CoReports.WriteLogMethod(2, dataField.GetURL(), new Alvovia.CnDraw.ExceptionInfo.URL.CnURLInvalidDataException());
								}
								else
								{
									//URL情報が不正
									CoReports.WriteLogMethod(2, dataField.GetURL(), new Alvovia.CnDraw.ExceptionInfo.URL.CnURLException());
								}
								break;
							case EmObjectType.LabelField:
								CnTextField textField = (CnTextField)cnObj;
								result = getFile.GetUrlText(outForm.FedObject.WorkFile, textField.GetURL(), out textData);
								if (result == 0)
								{
									textField.Text = textData;
									textField.SetURL("");
								}
								else if (result == -7)
								{
									//URL情報が不正
									CoReports.WriteLogMethod(2, textField.GetURL(), new Alvovia.CnDraw.ExceptionInfo.URL.CnURLInvalidDataException());
								}
								else
								{
									//URL情報が不正
									CoReports.WriteLogMethod(2, textField.GetURL(), new Alvovia.CnDraw.ExceptionInfo.URL.CnURLException());
								}
								break;
							case EmObjectType.ImageField:
								CnImageField imageField = (CnImageField)cnObj;
								// Images are fetched to a local file, and the field is pointed at
								// the returned path.
								result = getFile.GetUrlImage(outForm.FedObject.WorkFile, imageField.GetURL(), out imagePath);
								if (result == 0)
								{
									imageField.SetFileName(imagePath);
									imageField.SetURL("");
								}
								else if (result == -7)
								{
									//URL情報が不正
									CoReports.WriteLogMethod(2, imageField.GetURL(), new Alvovia.CnDraw.ExceptionInfo.URL.CnURLInvalidDataException());
								}
								else
								{
									//URL情報が不正
									CoReports.WriteLogMethod(2, imageField.GetURL(), new Alvovia.CnDraw.ExceptionInfo.URL.CnURLException());
								}
								break;
							case EmObjectType.BarcodeField:
								CnBarcodeField barField = (CnBarcodeField)cnObj;
								result = getFile.GetUrlText(outForm.FedObject.WorkFile, barField.GetURL(), out textData);
								if (result == 0)
								{
									// The fetched text becomes the barcode's data through
									// URLBarData.
									barField.URLBarData(textData);
									barField.SetURL("");
								}
								else if (result == -7)
								{
									//URL情報が不正
									CoReports.WriteLogMethod(2, barField.GetURL(), new Alvovia.CnDraw.ExceptionInfo.URL.CnURLInvalidDataException());
								}
								else
								{
									//URL情報が不正
									CoReports.WriteLogMethod(2, barField.GetURL(), new Alvovia.CnDraw.ExceptionInfo.URL.CnURLException());
								}
								break;
							case EmObjectType.QR:
							case EmObjectType.QRField:
								CnQRField qrField = (CnQRField)cnObj;
								// QR content is fetched as raw bytes instead of text; the empty
								// array is only the value before the out parameter assigns it.
								byte[] textByte = new byte[0];
								result = getFile.GetUrlByte(outForm.FedObject.WorkFile, qrField.GetURL(), out textByte);
								if (result == 0)
								{
									qrField.URLDataByte(textByte);
									qrField.SetURL("");
								}
								else if (result == -7)
								{
									//URL情報が不正
									CoReports.WriteLogMethod(2, qrField.GetURL(), new Alvovia.CnDraw.ExceptionInfo.URL.CnURLInvalidDataException());
								}
								else
								{
									//URL情報が不正
									CoReports.WriteLogMethod(2, qrField.GetURL(), new Alvovia.CnDraw.ExceptionInfo.URL.CnURLException());
								}
								break;
							default:
								break;
						}
					}
				}
			}
		}

		/// <summary>
		/// ロガー出力
		/// </summary>
		/// <param name="val"></param>
		/// <returns></returns>
		internal object WriteLogger(object val)
		{
			//ロガー出力
			// Logs the value and returns it unchanged, so property accessors can wrap reads and
			// writes in one expression.
			CoReports.WriteLogProperty(2, val);

			return val;
		}

		/// <summary>
		/// ワークパス格納クラス
		/// </summary>
		internal WorkFile WorkFile
		{
			// Write-only; Abort uses this holder to delete the document file and the finalizer
			// disposes it.
			set
			{
				this.workFile = value;
			}
		}

		/// <summary>
		/// フォームの印刷処理です。(改ページ処理あり)
		/// </summary>
		/// <param name="outForm">帳票オブジェクト</param>
		/// <param name="flags">出力フラグ</param>
		internal void PrintOut(CnForm outForm, long flags)
		{
			// Same as the three-argument PrintOut with pageBreak true.
			this.PrintOut(outForm, flags, true);
		}
	}
}
