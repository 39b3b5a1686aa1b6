/*
 * Builds a document file in a binary layout in two phases. StartJob opens a temporary body file in
 * the work directory. Each PageOut appends a form, written only once per form, and the page's
 * update data to that file, and records their offsets in formIndex and pageIndex. EndJob appends
 * font and external-character data. It then writes the document header, printer header and both
 * indexes to the save file or to Stream, followed by the body, Huffman-compressed when Compress is
 * set; with a password the result goes to a temporary file that DocCipher encrypts into the
 * target. AbortJob releases everything. FormWriter and the job methods do nothing when the
 * constructor's authorization check fails.
 */
using System;
using System.Collections;
using System.IO;
using Alvovia.CxCommon.Fed;
using Alvovia.CxCommon.Util;
using Alvovia.CxCommon.Change;
using Alvovia.CxCommon.Fed.Printer;
using Alvovia.CxCommon.ExtChar;
using Alvovia.CxCommon.CoReportsFile.Cipher;
using Alvovia.CxCommon.Util.Huffman;

namespace Alvovia.CxCommon.CoReportsFile.Binary.Writer
{
	/// <summary>
	/// コプリ文書のバイナリ形式に出力するクラスです。
	/// </summary>
	public class BinaryFileWriter : BinaryCommon
	{
		#region クラス メンバ
		/// <summary>
		/// Points at the temporary body file during a job; EndJob closes it and replaces it with a
		/// writer on the final target or the encryption buffer file.
		/// </summary>
		private System.IO.BinaryWriter writer;
		/// <summary>
		/// Path of the body data; when compressing, EndJob redirects it to the compressed copy so
		/// the copy loop reads that instead.
		/// </summary>
		private string tempFile = "";
		/// <summary>
		/// 4 * 1024 * 1024 = 4,194,304 bytes, the chunk size EndJob uses to copy the body into the
		/// final output.
		/// </summary>
		private const int FILE_ACCESS_BLOCKSIZE = 4 * 1024 * 1024;
		/// <summary>
		/// Bit tested in PageOut's drawFlag; once any page carries it, docHeader.nullBlank stays
		/// true for the rest of the document.
		/// </summary>
		private const int FLAGS_NULL_BLANK = 0x0010;
		private string saveFileName;
		private WorkFile workFile;
		private CxFontList cxFontList = null;
		private CxPrinter cxPrinter = null;
		private string password = "";
		private bool allowPrint = true;
		/// <summary>
		/// ObjectIDs of forms already written, in record order, so entry i is form record number i
		/// + 1.
		/// </summary>
		private ArrayList formWriteList = new ArrayList();
		/// <summary>
		/// pageBreak of the most recent PageOut; EndJob counts one extra page when it is false.
		/// </summary>
		private bool bkPageBreak = true;
		protected bool useFlg = false;
		/// <summary>
		/// EndJob writes the document only when this has reached BinaryStatusPrintOut, which takes
		/// at least one PageOut after StartJob.
		/// </summary>
		private EmBinaryStatus writerStatus;
		/// <summary>
		/// When set, EndJob writes to this stream instead of saveFileName, and AbortJob then leaves
		/// the writer unclosed.
		/// </summary>
		private System.IO.Stream stream;
		
        #endregion

        #region コンストラクタ
        /// <summary>
		/// コンストラクタ
		/// </summary>
		public BinaryFileWriter()
		{
			workFile = null;
			writerStatus = EmBinaryStatus.BinaryStatusNone;

			// Frame 1 is the method that called this constructor; its declaring type's assembly
			// decides useFlg, which gates FormWriter and all job methods.
			System.Reflection.MethodBase method = new System.Diagnostics.StackFrame(1).GetMethod();
			this.useFlg = UsingAuthorization.CheckUsingAuthorization(method.DeclaringType.Assembly);
			docHeader.application = UsingAuthorization.GetProductName();
		}

		/// <summary>
		/// デストラクタ
		/// </summary>
		~BinaryFileWriter()
		{
			// Releases the work file, printer clone and writer if the object is collected without
			// EndJob having run.
			AbortJob();
		}
		#endregion

		#region パブリックメソッド
		/// <summary>
		/// フォームを出力します。
		/// </summary>
		/// <param name="fedObject">　出力フォーム</param>
		public void FormWriter( CxFedObject	fedObject, string fileName, string workPath )
		{
			if (!this.useFlg)
			{
				return;
			}
			// Writes one form to its own file, outside any job and without touching the indexes.
			writer = new BinaryWriter( System.IO.File.Open( fileName, System.IO.FileMode.Create ), System.Text.Encoding.Default );
			WriteForm wrtForm = new WriteForm( writer, false );
			wrtForm.FedObjectWrite( fedObject );
			writer.Close();
		}

		/// <summary>
		/// 出力を終了します。
		/// </summary>
		public void AbortJob()
		{
			// The writer is closed only when no external stream was given, so a caller's stream is
			// not closed through it.
			if( writer != null && writer != null && this.stream == null )
			{
				writer.Close();
			}
			
			if( workFile != null )
			{
				workFile.Dispose();
			}
			
			if( cxPrinter != null )
			{
				cxPrinter.Dispose();
			}

			writer = null;
			workFile = null;
			cxPrinter = null;
			extCharMng = null;	// 2005.01.20 Append. ※ 要求仕様書_外字登録.doc　より。
			// Clearing the form list and Stream resets the instance; Stream must be set again for
			// the next job.
			formWriteList.Clear();
			stream = null;
		}

		/// <summary>
		/// プリンタ情報の設定
		/// </summary>
		/// <param name="cxPrinter"></param>
		internal void SetPrinterHeader( CxPrinter cxPrinter )

		{
			// Fills printerHeader from the printer clone taken on the first page; EndJob writes it
			// right after the document header.
			printerHeader.printerName		= cxPrinter.Name;				//　プリンタ名(MAX256)
			printerHeader.deviceName		= cxPrinter.Name;				//　デバイス名(MAX256)
			printerHeader.orientation		= cxPrinter.Orientation;		//　印刷の向き
			printerHeader.paperSize			= cxPrinter.PaperSize;			//　用紙サイズ
			printerHeader.height			= (int)cxPrinter.PaperLength;	//　長さ
			printerHeader.width				= (int)cxPrinter.PaperWidth;	//　幅
			printerHeader.scale				= cxPrinter.PrintScale;			//　倍率
			printerHeader.copies			= cxPrinter.Copies;				//　部数
			printerHeader.printQuality		= cxPrinter.PrintQuality;		//　印刷品質
			printerHeader.color				= cxPrinter.ColorMode;			//　カラー/白黒
			printerHeader.duplex			= cxPrinter.Duplex;				//　片面/両面印刷
			printerHeader.xResolution		= (int)cxPrinter.YResolution;	//　解像度
			printerHeader.yResolution		= (int)cxPrinter.YResolution;	//　解像度
			printerHeader.collate			= cxPrinter.Collate;			//　部単位で印刷
			printerHeader.paperName			= cxPrinter.PaperName;			//　用紙名(MAX64)
			printerHeader.defaultSource		= cxPrinter.DefaultSource;		//　給紙方法
		}
	
		/// <summary>
		/// 出力開始処理
		/// </summary>
		/// <param name="documentFileName">出力ファイル名</param>
		/// <param name="documentName">文書名</param>
		/// <param name="workPath">作業領域のパス名</param>
		public void StartJob(string documentFileName, string documentName, string workPath)
		{
			if (!this.useFlg)
			{
				return;
			}
			writerStatus = EmBinaryStatus.BinaryStatusStart;

			formIndex.dataList = new System.Collections.Generic.List<IndexData>();

			pageIndex.dataList = new System.Collections.Generic.List<IndexData>();

			saveFileName = documentFileName;
			// FileMode.Create creates or truncates the target at job start; an empty name skips
			// this.
			if( saveFileName.Length > 0 )
			{
				System.IO.FileStream fs = System.IO.File.Open( saveFileName, System.IO.FileMode.Create );
				fs.Close();
			}
			docHeader.documentName = documentName;
			workFile = new WorkFile(workPath);
			tempFile = workFile.GetTemporaryFileName();
			// Body data goes to a temporary file first because the header and indexes written in
			// front of it need offsets and counts known only at EndJob.
			writer = new System.IO.BinaryWriter( System.IO.File.Open( tempFile, System.IO.FileMode.Create ), System.Text.Encoding.Default );
			formWriteList.Clear();
		}

		/// <summary>
		/// 出力ページを作成します。
		/// </summary>
		/// <param name="cxFedObjOrg"></param>
		/// <param name="printer"></param>
		/// <param name="drawFlag"></param>
		/// <param name="renewal"></param>
		/// <param name="addFontList"></param>
		/// <param name="formWrote"></param>
		/// <param name="extManeger"></param>
		public void PageOut(CxFedObject cxFedObjOrg, CxPrinter printer, long drawFlag, RenewalData renewal, CxFontList addFontList, bool formWrote, ExtCharManager extManeger)
		{
			// Same as the full overload with pageBreak set to true.
			PageOut(cxFedObjOrg, printer, drawFlag, renewal, addFontList, formWrote, extManeger, true);
		}

		/// <summary>
		/// 出力ページを作成します。
		/// </summary>
		/// <param name="cxFedObjOrg">フォーム情報</param>
		/// <param name="printer">プリンタ情報</param>
		/// <param name="drawFlag"></param>
		/// <param name="renewal">ページ作成状態</param>
		/// <param name="addFontList">フォント情報</param>
		/// <param name="formWrote">フォーム出力したか</param>
		/// <param name="extManeger">外字管理データ</param>
		/// <param name="pageBreak">改ページ有無</param>
		public void PageOut(CxFedObject cxFedObjOrg, CxPrinter printer, long drawFlag, RenewalData renewal, CxFontList addFontList, bool formWrote, ExtCharManager extManeger, bool pageBreak)
		{
			if (!this.useFlg)
			{
				return;
			}

			if ((drawFlag & FLAGS_NULL_BLANK) == FLAGS_NULL_BLANK)
			{
				docHeader.nullBlank = true;
			}

			cxFontList = addFontList;
			// Only the first page's printer is cloned; printers passed on later pages do not
			// affect the printer header.
			if (cxPrinter == null)
			{
				cxPrinter = (CxPrinter)printer.Clone();
			}
			extCharMng = extManeger;

			// 1-based form record number; if formWrote is true but the ObjectID is not in
			// formWriteList, it stays 1.
			int frmLink = 1;
			if (!formWrote)
			{
				//フォームライト
				WriteForm wrtForm = new WriteForm(writer, true);

				formIndex.recordCount++;

				IndexData indexData = new IndexData();

				// Offset within the temporary body file, not within the final file.
				indexData.pointer = (int)writer.BaseStream.Position;

				indexData.no = formIndex.recordCount;

				int strPos = (int)writer.BaseStream.Position;

				//フォームの書き込み
				wrtForm.FedObjectWrite(cxFedObjOrg);

				//フォームの長さ
				indexData.size = (int)(writer.BaseStream.Position - strPos);

				formIndex.dataList.Add(indexData);

				formWriteList.Add(cxFedObjOrg.Header.ObjectID);

				frmLink = indexData.no;

				writer.Flush();
			}
			else
			{
				for (int i = 0; i < formWriteList.Count; i++)
				{
					// Entries are boxed ulong values; a match at i = 2 links the page to form
					// record 3.
					if (cxFedObjOrg.Header.ObjectID == (ulong)formWriteList[i])
					{
						frmLink = i + 1;
						break;
					}
				}
			}

			//ページデータの書き込み
			WriteUpdate wrtData = new WriteUpdate(writer);

			pageIndex.recordCount++;

			IndexData indexDataPage = new IndexData();

			// For page records this field holds the linked form number rather than a byte length.
			indexDataPage.size = frmLink;

			// Computed before allPages is incremented: with allPages 4 and pageBreak false, this
			// page gets 5 and allPages stays 4, so the next page also gets 5.
			indexDataPage.no = docHeader.allPages + 1;

			indexDataPage.pointer = (int)writer.BaseStream.Position;

			//改ページ機能
			if (pageBreak)
			{
				docHeader.allPages++;
			}
			bkPageBreak = pageBreak;

			pageIndex.dataList.Add(indexDataPage);

			// Written after the pointer was taken, so the pointer marks the start of this page's
			// update data.
			wrtData.PageUpadateWrite(cxFedObjOrg, renewal, docHeader);

			writerStatus = EmBinaryStatus.BinaryStatusPrintOut;

			writer.Flush();
		}

		/// <summary>
		/// 出力終了処理
		/// </summary>
		public void EndJob()
		{
			if (!this.useFlg)
			{
				return;
			}

			if (writerStatus == EmBinaryStatus.BinaryStatusPrintOut)
			{
				// A final page output without a break has not been counted yet, so it is counted
				// here.
				if( bkPageBreak == false )
				{
					docHeader.allPages++;
				}
					

				//フォント情報のオフセット
				docHeader.fontInfoOffset = (int)writer.BaseStream.Position;

				//フォント情報の書き込み
				WriteForm wrtForm = new WriteForm(writer, true);

				wrtForm.FontInfoWrite(cxFontList);

				//外字情報のオフセット
				if (extCharMng != null && extCharMng.GetExtCharList.Count > 0)
				{
					// Written only when the manager holds entries; otherwise extCharListOffset
					// keeps its earlier value.
					docHeader.extCharListOffset = (int)writer.BaseStream.Position;

					//外字情報の書き込み
					writer.Write(extCharMng.BinaryWrite());
				}

				//フォーム及び更新情報の書き込み終了
				writer.Close();

				//非圧縮ファイルのバッファファイル
				string canvasFile = "";

				//暗号化ファイル保存
				if( password != null && password.Length > 0 )
				{
					//文書内部ヘッダの暗号化フラグ
					docHeader.crypto = true;

					//暗号化設定
					canvasFile = workFile.GetTemporaryFileName();
					//バイナリ出力用

					//出力ファイルの作成
					writer = new BinaryWriter( System.IO.File.Open( canvasFile, System.IO.FileMode.Create ), System.Text.Encoding.Default );
				}
				else
				{
					//文書内部ヘッダの暗号化フラグ
					docHeader.crypto = false;

					// Plain output goes to the external stream if one was set, otherwise it
					// overwrites saveFileName.
					if( this.stream != null )
					{
						//外部へのストリームで出力
						writer = new BinaryWriter( this.stream, System.Text.Encoding.Default );
					}
					else
					{
						//出力ファイルの作成
						writer = new BinaryWriter( System.IO.File.Open( saveFileName, System.IO.FileMode.Create ), System.Text.Encoding.Default );
					}
				}
				//バイナリ出力用
				WriteInformation wrtInfo = new WriteInformation(writer);

				//プリンタ固有ヘッダの取得
				SetPrinterHeader(cxPrinter);

				//文書ヘッダの出力
				wrtInfo.DocumentHeaderWrite(docHeader);

				//プリンタ固有ヘッダの出力
				wrtInfo.DocumentPrinterWtite(printerHeader);

				//フォームインデックスの出力
				wrtInfo.FormIndexWrite(formIndex);

				//ページインデックスの出力
				wrtInfo.PageIndexWrite(pageIndex);
				
				//作業ファイルの一時名
				string outFile;
				
				// When compressing, HuffmanEncode writes the body to a new temp file and returns
				// its size, which goes after the page index, byte-swapped, before the body.
				int fileSize;
				
				//圧縮処理
				if (docHeader.compress)
				{
					outFile = workFile.GetTemporaryFileName();
					
					//圧縮
					fileSize = HuffmanEncode(tempFile, outFile);
					
					//バイナリファイルのため、リトルエンディアンに変更
					writer.Write( SWAP_ENDIAN_LONG(fileSize));
					
					// Subsequent reading now copies the compressed data instead of the raw body.
					this.tempFile = outFile;
				}
				
				// Copies the body in chunks; a 10 MiB body is copied as 4 MiB, 4 MiB, then 2 MiB.
				System.IO.BinaryReader reader = new System.IO.BinaryReader( System.IO.File.OpenRead( this.tempFile ));
				byte[] bts = new byte[FILE_ACCESS_BLOCKSIZE];

                int rdsize = (int)(reader.BaseStream.Length - reader.BaseStream.Position);
                int bs = 0;
                while (bs < rdsize)
                {
                    int bsize = FILE_ACCESS_BLOCKSIZE;
                    if( rdsize < bs + bsize )
                    {
                        bsize = rdsize - bs;
                    }
					reader.Read( bts, 0, bsize );
					writer.Write( bts, 0, bsize );
					writer.Flush();
					bs += bsize;
				}

				reader.Close();

				//フォーム及び更新情報は暗号化する場合
				if( canvasFile.Length > 0 )
				{

					//バイナリファイエルのクローズ
					writer.Close();

					//暗号化情報
					DocCipher cipher = new DocCipher(true);
					//パスワードの設定
					cipher.SetPasswrd(Password);
					//プリントフラグの設定（プリントの不許可）
					if (!allowPrint)
					{
						// The no-print flag is added only with a password, so AllowPrint has no
						// effect on unencrypted output.
						cipher.AddFlag(EmDocCipherFlg.PrintNotPermitted);
					}

					//パスワードの確認
					if (cipher.IsPasswordValid())
					{
						// Nothing reaches the target when IsPasswordValid is false; the save file
						// remains as StartJob left it.
						if (stream != null)
						{
							//外部へのストリームで出力
							cipher.Run(stream, canvasFile);
						}
						else
						{
							//エンコード
							cipher.Run(saveFileName, canvasFile);
						}
					}
				}
			}

			// Runs on every path, including when no page was output, releasing the work file and
			// resetting state.
			AbortJob();
		}

		/// <summary>
		/// 圧縮処理
		/// </summary>
		/// <param name="inFileName">圧縮ファイルのパス</param>
		/// <param name="outFileName">出力圧縮ファイルのパス</param>
		/// <returns></returns>
		private int HuffmanEncode(string inFileName, string outFileName)
		{

			HuffmanEncode huffmanEncode = new HuffmanEncode();
			// encode takes the output path first and the input path second.
			return huffmanEncode.encode(outFileName, inFileName);

		}

		#endregion

		#region パブリックプロパティ
	
		/// <summary>
		/// 圧縮出力プロパティ
		/// true		圧縮する
		/// false	圧縮しない
		/// </summary>
		public bool Compress
		{
			// Kept in docHeader, which is both written to the file and read by EndJob to choose
			// compression.
			get{ return docHeader.compress; }
			set{ docHeader.compress = value; }
		}

		/// <summary>
		/// パスワードプロパティ
		/// </summary>
		public string Password
		{
			get{ return password; }
			// A non-null, non-empty value makes EndJob encrypt the output; null or empty gives
			// plain output.
			set{ password = value; }
		}

		/// <summary>
		/// プリントの不許可プロパティ
		/// true		プリント許可
		/// false	プリント不許可
		/// </summary>
		public bool AllowPrint
		{
			get{ return allowPrint; }
			set{ allowPrint = value; }
		}

		/// <summary>
		/// 修正不可の設定
		/// </summary>
		public bool ProductFlags
		{
			// Like the other docHeader properties, this only reaches the file if set before EndJob
			// writes the header.
			get{ return docHeader.productFlags; }
			set{ docHeader.productFlags = value; }
		}
		
		/// <summary>
		/// 文書作成者のプロパティ
		/// </summary>
		public string Author
		{
			set{ docHeader.author = value; }
			get{ return docHeader.author; }
		}

		/// <summary>
		/// 文書検索キーのプロパティ
		/// </summary>
		public string Keywords
		{
			set{ docHeader.keywords = value; }
			get{ return docHeader.keywords; }
		}

		///<summary>
		///文書作成日時
		///</summary>
		public DateTime CreationTime
		{
			set { docHeader.creationTime = value; }
			get { return docHeader.creationTime; }
		}

		/// <summary>
		/// 文書名 
		/// </summary>
		public string DocumentName
		{
			// StartJob overwrites this with its documentName argument, so a value set earlier is
			// lost.
			set{ docHeader.documentName = value; }
			get{ return docHeader.documentName; }
		}

        /// <summary>
        /// プログラムから文書を出力する先のストリームをセットします。
        /// 初期では出力先はファイルです。
        /// </summary>
        public System.IO.Stream Stream
        {
            // Write-only; must be set before EndJob, and AbortJob clears it after each job.
            set { this.stream = value; }
        }
        #endregion

        public bool Annotation
        {
            get
            {
                // Stored in docHeader and written with the document header in EndJob.
                return docHeader.annotation;
            }

            set
            {
                docHeader.annotation = value;
            }
        }
    }
}
