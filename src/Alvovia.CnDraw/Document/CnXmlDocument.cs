/*
 * Writes report pages to an XML file or to the job's stream through an XmlDocWriter that Start
 * creates. Start builds the output path, fills the writer's metadata and opens the job with the
 * chosen encoding. Each PrintOut passes one form's original fed object and its data to the writer,
 * and End closes the job. The outputForm list records which forms were already sent, so the writer
 * knows about repeat pages; End and Abort clear it. A failure in PrintOut or End aborts the job
 * and removes the output file.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.ComponentModel;
using Alvovia.CxCommon.Fed;
using Alvovia.CxCommon.Fed.Printer;
using Alvovia.CxCommon.Util;

using Alvovia.CnDraw.ExceptionInfo;
using Alvovia.CnDraw.ExceptionInfo.Document;
using Alvovia.CnDraw.Constants;
using Alvovia.CxCommon.CoReportsFile.XML.Writer;

namespace Alvovia.CnDraw.Document
{
	/// <summary>
	/// XMLドキュメントを表すクラスです。
	/// </summary>
	public class CnXmlDocument : CnDocument
	{
        //---------------------------
        //定数
        //---------------------------
        private const long XMLOUTFLG_CORRECT_EXTCHAR = 256;

        //---------------------------
        //変数
        //---------------------------
		XmlDocWriter xmlWriter;
		private bool	embedURL = false;
        /// <summary>
        /// Encoding name that Start resolves with Encoding.GetEncoding. The default is the WebName
        /// of UTF-16 Unicode, "utf-16".
        /// </summary>
        private string encoding = System.Text.Encoding.Unicode.WebName;
        /// <summary>
        /// Forms already passed to PageOut during the current job. A form found here is sent with
        /// isRegisted set to true.
        /// </summary>
        private List<CnForm> outputForm = new List<CnForm>();

		//------------------------------------------
		// コンストラクタ
		//------------------------------------------

		/// <summary>
		/// コンストラクタです。
		/// </summary>
		internal CnXmlDocument(CnJob job)
        {
            this.cnJob = job;
        }

        ~CnXmlDocument()
        {
            outputForm.Clear();
        }

		//------------------------------------------
		// プロパティ
		//------------------------------------------

		/// <summary>
		/// ドキュメント出力時のURL埋め込みモードを取得または設定します。 
		/// </summary>
		/// <value>URL埋め込みモードを表す<see cref="System.Boolean" />。(デフォルトは <c>false</c>。)</value>
        [EditorBrowsable(EditorBrowsableState.Never)]
        [Obsolete("今後は各フィールドオブジェクトのLoadDataFileメソッドを使用してください。")]
        public bool EmbedURL
		{ 
			get 
			{ 
				CoReports.WriteLogProperty(1, embedURL, null);
				return embedURL; 
			} 
			set 
			{ 
				embedURL = value; 
				CoReports.WriteLogProperty(1, embedURL, null);
			} 
		}

		/// <summary>
		/// 文字エンコードを取得または設定します。 
		/// </summary>
		/// <value>文字エンコードを表す<see cref="System.String" />。(デフォルトは <c>Unicode</c>。)</value>
		public string Encoding
		{ 
			get 
			{ 
				CoReports.WriteLogProperty(1, encoding, null);
				return encoding; 
			} 
			set 
			{
                // Only null is rejected here. An unknown encoding name surfaces later, when Start
                // resolves it with Encoding.GetEncoding.
                CoReports.NullCheck(value);
				encoding = value;
				CoReports.WriteLogProperty(1, encoding, null);
			} 
		}

		/// <summary>
		/// ファイルの拡張子を取得します。
		/// </summary>
		/// <value>ファイルの拡張子を表す<see cref="System.String" />。</value>
		public override string FileExtension
		{
			get
			{
				CoReports.WriteLogProperty(1, GetFile.XML_DOCUMENT_EXT, null);
				return GetFile.XML_DOCUMENT_EXT;
			}
		}

        //------------------------------
        // オーバーライド
        //------------------------------

		//
		// 出力開始
		//
        internal override void Start (string documentPath, string outputName, string workPath)
        {
			string dstPath = "";
            // As with PDF output, a path is built only when the job has no stream. Only the -3
            // directory failure is checked here; a failed start shows up through StartJob's return
            // value.
            if (((CnStreamOutJob)cnJob).Stream == null)
            {
                long docreate = getFile.CreateDocumentFileName(out dstPath, documentFileName, documentPath, GetFile.XML_DOCUMENT_EXT);
                if (docreate == -3)
                {
                    CoReports.WriteLogMethod(2, documentPath, new CnException("Alvovia.CnDraw.Error.Directory" /*ディレクトリを作成できません。あるいは、ディレクトリアクセスが出来ません。*/));
                }
            }
			// XmlDocWriterをインスタンス化します
			xmlWriter = new XmlDocWriter();
            try
            {

                if (((CnStreamOutJob)cnJob).Stream == null && System.IO.Path.GetExtension(dstPath) == string.Empty)
                {
                    dstPath += GetFile.XML_DOCUMENT_EXT;
                }

                // XML出力オプション
                xmlWriter.Author = author;
                xmlWriter.Keywords = keywords;
                xmlWriter.DocumentName = cnJob.OutputName;
                xmlWriter.CreationTime = creationTime;
                xmlWriter.Stream = ((CnStreamOutJob)cnJob).Stream;

				
                // GetEncoding throws ArgumentException for an unknown name, which the first catch
                // reports as an encoding error. A non-zero StartJob result and any other exception
                // are reported as document-creation failures.
                long startret = xmlWriter.StartJob(dstPath, outputName, System.Text.Encoding.GetEncoding(encoding));
                if(startret != 0)
				{
					CoReports.WriteLogMethod(2, documentPath, new CnCreateDocumentException());
				}
            }
            catch (ArgumentException)
            {
                CoReports.WriteLogMethod(2, encoding, new CnException("Alvovia.CnDraw.Error.Encoding"));
            }
            catch
            {
                CoReports.WriteLogMethod(2, documentPath, new CnCreateDocumentException());
            }
            // documentFileName is updated even for stream output, where dstPath is still empty.
            documentFileName = dstPath;
		}

		//
		// 出力処理
		//
        internal override void PrintOut(CnForm outForm, long flags, bool pageBreak)
        {            
            long xFlags = flags;
            if (this.extCharMng != null && this.extCharMng.IsExtCharFile())
            {
                // The bit is added only when an external-character file is in use. For example,
                // flags 1 becomes 1 | 256 = 257.
                xFlags |= XMLOUTFLG_CORRECT_EXTCHAR;   
            }
			//
			// URL埋め込み
			//
			if(this.embedURL)
			{
				this.URLEmbed(outForm);
			}

            CxPrinter workPrinter = cnJob.cnPrinter.CxPrinter;
			if(workPrinter == null)
			{
				workPrinter = new CxPrinter();
			}
			
			try
			{
                // A form is recorded only after its PageOut call. Its first page therefore goes
                // out with isRegisted false and later pages with true. The form's original fed
                // object is passed, not a clone.
                bool isRegisted = outputForm.Contains(outForm);

				long put = xmlWriter.PageOut(outForm.FedObjectOrg, workPrinter.DefaultPrinter , xFlags ,outForm.DataCollection , outForm.CnDraw.AddFontList, isRegisted , extCharMng, pageBreak);

                if (!isRegisted)
                {
                    outputForm.Add(outForm);
                }

                // A non-zero result from PageOut is treated as a write failure and aborts the job.
                if (put != 0)
				{
					this.Abort();
					CoReports.WriteLogMethod(2, "", new CnWriteDocumentException());
				}
			}
			catch(Exception e)
			{
				this.Abort();
				CoReports.WriteLogMethod(2, "", new CnWriteDocumentException(e));
			}


			return;
	    }
		//
		// 出力中止
		//
        internal override void Abort()
        {
			// xmlWriter stays null until Start has run, so Abort checks it before cancelling the
			// job.
			if(this.xmlWriter != null)
            {
                xmlWriter.AbortJob();
			}
            if (workFile != null)
            {
                workFile.DeleteFile(documentFileName);
            }

            outputForm.Clear();
	
			return;
        }

		//
		// 出力終了
		//
        internal override bool End()
        {
            bool isSucceed = false;
			try
            {
				long ret;
				ret = xmlWriter.EndJob();
				// Only a zero result from EndJob counts as success. The form list is cleared
				// either way, unless EndJob throws, in which case Abort clears it.
				if(ret == 0)
				{
					isSucceed = true;
				}
                outputForm.Clear();
            }
            catch (Exception e)
            {
                this.Abort();
                CoReports.WriteLogMethod(2, "", new CnWriteDocumentException(e));
                return false;
            }

			return isSucceed;
		}

        /// <summary>
        /// ドキュメントのファイルの種類を取得します。
        /// </summary>
        /// <value>
        /// ファイルの種類を示す <see cref="Alvovia.CnDraw.Constants.ConFileType" />。
        /// </value>
        internal override ConFileType FileType
        {
            get
            {
                return ConFileType.Xml;
            }
        }

        internal override void Copy(CnDocument document)
        {
            // From another XML document, only the shared metadata and Encoding are copied;
            // EmbedURL is not.
            if (!(document is CnXmlDocument))
            {
                return;
            }

            CnXmlDocument xml_document = document as CnXmlDocument;

            this.Author = xml_document.Author;
            this.CreationTime = xml_document.CreationTime;
            this.DocumentName = xml_document.DocumentName;
            this.Encoding = xml_document.Encoding;
            this.Keywords = xml_document.Keywords;
        }
		
	}
}
