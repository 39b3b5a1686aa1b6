/*
 * Writes report pages to a PDF file or to the job's stream through a PdfFileWriter created in the
 * constructor. Property setters push options straight into the writer's Control object. SetCMap
 * and SetEmbeddingFont fill two font tables keyed by font name. Start must run first: it settles
 * the output path, copies the document metadata into the writer and hands it both tables. Each
 * PrintOut call then sends one cloned page, and End finishes the job. Abort, which PrintOut and
 * End call on failure, cancels the writer and removes the output file, while Copy carries the
 * writer settings over from another PDF document.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using Alvovia.CxCommon.Fed;
using Alvovia.CxCommon.Fed.Object;
using Alvovia.CxCommon.Fed.Printer;
using Alvovia.CxCommon.PdfFile;
using Alvovia.CxCommon.Util;

using Alvovia.CnDraw.Constants;

using Alvovia.CnDraw.ExceptionInfo;
using Alvovia.CnDraw.ExceptionInfo.Document;
using Alvovia.CnDraw.ExceptionInfo.Supported;
using Alvovia.CnDraw.ExceptionInfo.Security;

namespace Alvovia.CnDraw.Document
{
	public class CnPdfDocument : CnDocument
	{
        //------------------------------
        // 変数
        //------------------------------
        PdfFileWriter pdfWriter;
        /// <summary>
        /// Work directory received by Start; it is kept here and forwarded to the writer's
        /// StartJob.
        /// </summary>
        string workFilePath = string.Empty;
		/// <summary>
		/// Maps a font name to a CMap name. Only non-empty CMap names are stored, so a key being
		/// present means a mapping exists. The table is handed to the writer in Start.
		/// </summary>
		private Hashtable cMaphashtable = new Hashtable();
		/// <summary>
		/// Maps a font name, as given and including any leading '@', to a font file path. An entry
		/// may hold an empty path, because only null removes an entry. The table is handed to the
		/// writer in Start.
		/// </summary>
		private Hashtable embeddingFonthashtable = new Hashtable();

        //------------------------------------------
        // コンストラクタ
        //------------------------------------------

        /// <summary>
        /// コンストラクタです。
        /// </summary>
		internal CnPdfDocument(CnJob job)
        {
 			// PdfFileWriterをインスタンス化します
            this.pdfWriter = new PdfFileWriter();

            // Start casts this job to CnStreamOutJob, so a job of any other type makes Start throw
            // InvalidCastException.
            this.cnJob = job;
        }

        ~CnPdfDocument()
        {
            this.pdfWriter = null;
            cMaphashtable.Clear();
            embeddingFonthashtable.Clear();
        }

        //------------------------------------------
        // プロパティ
        //------------------------------------------

        /// <summary>
        /// ファイルの拡張子を取得します。
        /// </summary>
        /// <value>ファイルの拡張子を表す<see cref="System.String" />。</value>
        public override string FileExtension
        {
            get
            {
                return WriteLogger(GetFile.PDF_DOCUMENT_EXT).ToString();
            }
        }

        /// <summary>
        ///  PDF ファイルの暗号化を許可する場合に設定するパスワードを設定する。
        /// </summary>
        /// <value>
        /// パスワードを表す<see cref="System.String" />。
        /// </value>
        public string SecurityPassword
        {
            get
            {
                return pdfWriter.Control.SecurityPassword;
            }
            set
            {
                // NullCheck runs before the Equals call, which would throw NullReferenceException
                // on null. An empty string skips the format check and is stored as it is. A
                // non-empty string is tested by the writer's CheckPassword, and a failure is
                // reported as CnInvalidPasswordException.
                CoReports.NullCheck(value);
                //パスワードの書式が正しいかチェック
                if (!(value.Equals(String.Empty)))
                {
                    if (!pdfWriter.CheckPassword(value))
                    {
                        CoReports.WriteLogMethod(1, "", new CnInvalidPasswordException());
                    }
                }
                pdfWriter.Control.SecurityPassword = value;
            }
        }

        /// <summary>
        /// カラー画像圧縮方式を取得または設定します。
        /// </summary>
        /// <value>
        /// カラー画像圧縮方式を表す <see cref="Alvovia.CnDraw.Constants.ConPdfColorImageCompMode" />。
        /// </value>
        public ConPdfColorImageCompMode ColorImageCompMode
        {
            get
            {
                // The writer's Control stores this option as an int. The getter casts the stored
                // int back to the enum, and the setter converts the enum with Convert.ToInt32,
                // with WriteLogger in between both ways. MonochroImageCompMode, JpegQuality,
                // CryptoType and Access use the same conversion.
                return (ConPdfColorImageCompMode)WriteLogger(pdfWriter.Control.ColorImageCompMode);
            }
            set
            {
                pdfWriter.Control.ColorImageCompMode = Convert.ToInt32(WriteLogger(value));
            }
        }

        
        /// <summary>
        /// 生成したアプリケーションを取得または設定します。
        /// </summary>
        /// <value>生成したアプリケーションを表す<see cref="System.String" />。</value>
        public string Creator
        {
            get
            {
                return WriteLogger(pdfWriter.Control.Creator).ToString();
            }
            set
            {
                pdfWriter.Control.Creator = WriteLogger(value).ToString();
            }
        }

        /// <summary>
        /// PDF ファイルの目的を取得または設定します。
        /// </summary>
        /// <value>PDF ファイルの目的を表す<see cref="System.String" />。</value>
        public string Subject
        {
            get
            {
                return WriteLogger(pdfWriter.Control.Subject).ToString();
            }
            set
            {
                pdfWriter.Control.Subject = WriteLogger(value).ToString();
            }
        }

        /// <summary>
        /// PDF を出力したアプリケーションを取得または設定します。
        /// </summary>
        /// <value>PDF を出力したアプリケーションを表す<see cref="System.String" />。</value>
        public string Producer
        {
            get
            {
                return WriteLogger(pdfWriter.Control.Producer).ToString();
            }
            set
            {
                pdfWriter.Control.Producer = WriteLogger(value).ToString();
            }
        }

        /// <summary>
        /// モノクロ画像圧縮方式を取得または設定します。
        /// </summary>
        /// <value>モノクロ画像圧縮方式を表す <see cref="Alvovia.CnDraw.Constants.ConPdfMonochroImageCompMode" />。</value>
        public ConPdfMonochroImageCompMode MonochroImageCompMode
        {
            get
            {
                return (ConPdfMonochroImageCompMode)WriteLogger(pdfWriter.Control.MonochroImageCompMode);
            }
            set
            {
                pdfWriter.Control.MonochroImageCompMode = Convert.ToInt32(WriteLogger(value));
            }
        }

        /// <summary>
        ///  カラー、モノクロ画像圧縮の品質を取得または設定します。
        /// </summary>
        /// <value>
        /// 画像圧縮の品質を表す <see cref="Alvovia.CnDraw.Constants.ConPdfJpegQuality" />。
        /// </value>
        public ConPdfJpegQuality JpegQuality
        {
            get
            {
                return (ConPdfJpegQuality)WriteLogger(pdfWriter.Control.JpegQuality);
            }
            set
            {
                pdfWriter.Control.JpegQuality = Convert.ToInt32(WriteLogger(value));
            }
        }

        /// <summary>
        /// 円記号の変換を行うか否かを取得または設定します。
        /// </summary>
        /// <value>
        /// 変換する場合は <c>true</c>、
        /// そうでない場合は <c>false</c>。
        /// </value>
        public bool YenConvert
        {
            get
            {
                return (bool)WriteLogger(pdfWriter.Control.YenConvert);
            }
            set
            {
                pdfWriter.Control.YenConvert = (bool)WriteLogger(value);
            }
        }

        /// <summary>
        ///  PDF ファイルを開くときに使用するパスワードを設定する。
        /// </summary>
        /// <value>
        /// パスワードを表す<see cref="System.String" />。
        /// </value>
        public string OpenPassword
        {
            get
            {
                return pdfWriter.Control.OpenPassword;
            }
            set
            {
                // Same rules as SecurityPassword: null is rejected, an empty string skips the
                // format check, and a non-empty string must pass CheckPassword.
                CoReports.NullCheck(value);
                //パスワードの書式が正しいかチェック
                if (!(value.Equals(String.Empty)))
                {
                    if (!pdfWriter.CheckPassword(value))
                    {
                        CoReports.WriteLogMethod(1, "", new CnInvalidPasswordException());
                    }
                }
                pdfWriter.Control.OpenPassword = value;
            }
        }

        /// <summary>
        /// PDF ファイルの暗号化手段を取得または設定します。
        /// </summary>
        /// <value>暗号化手段を表す<see cref="Alvovia.CnDraw.Constants.ConPdfCryptoType" />。</value>
        public ConPdfCryptoType CryptoType
        {
            get
            {
                return (ConPdfCryptoType)WriteLogger(pdfWriter.Control.CryptoType);
            }
            set
            {
                // 128-bit AES is accepted only when the writer reports support through
                // IsUsingAes128; otherwise a CnUnsupportedException with the crypto-type key is
                // reported. Other crypto types are not checked here. Copy assigns CryptoType from
                // the source document, so this check also runs there.
                if (value == ConPdfCryptoType.Crypto128bitAES && !pdfWriter.IsUsingAes128())
                {
                    CoReports.WriteLogMethod(1, "", new CnUnsupportedException("Alvovia.CnDraw.Error.InvalIdPdfCryptoType"));
                }

                pdfWriter.Control.CryptoType = Convert.ToInt32(WriteLogger(value));
            }
        }

        /// <summary>
        /// アクセス許可を取得または設定します。
        /// </summary>
        /// <value>アクセス許可を表す<see cref="Alvovia.CnDraw.Constants.ConPdfAccess" />。</value>
        public ConPdfAccess Access
        {
            get
            {
                return (ConPdfAccess)WriteLogger(pdfWriter.Control.Access);
            }
            set
            {
                pdfWriter.Control.Access = Convert.ToInt32(WriteLogger(value));
            }
        }

        /// <summary>
        /// 生成する PDF ファイルの解像度を取得または設定します。
        /// </summary>
        /// <value>
        /// 生成する PDF ファイルの解像度。
        /// </value>
        public long Resolution
        {
            get
            {
                return Convert.ToInt64(WriteLogger(pdfWriter.Control.Resolution));
            }
            set
            {
                // The writer keeps the resolution as an int while the property exposes a long. The
                // setter narrows it with Convert.ToInt32, and the getter widens it with
                // Convert.ToInt64.
                pdfWriter.Control.Resolution = Convert.ToInt32(WriteLogger(value));
            }
        }

        /// <summary>
        /// PDF ファイルを圧縮するかどうかを取得または設定します。
        /// </summary>
        /// <value>圧縮する場合は <c>true</c>、圧縮しない場合は <c>false</c>。</value>
        public bool Compress
        {
            get
            {
                return (bool)WriteLogger(pdfWriter.Control.Compress);
            }
            set
            {
                pdfWriter.Control.Compress = (bool)WriteLogger(value);
            }
        }

        /// <summary>
        /// 転送画像モードを取得または設定します。
        /// </summary>
        /// <value>
        /// 転送画像モードを使用する場合は <c>true</c>、そうでない場合は <c>false</c>。
        /// </value>
        public bool TransferImaging
        {
            get
            {
                return (bool)WriteLogger(pdfWriter.Control.TransferImaging);
            }
            set
            {
                pdfWriter.Control.TransferImaging = (bool)WriteLogger(value);
            }
        }

        /// <summary>
        /// 再変換するかどうかを取得または設定します。  
        /// </summary>
        /// <value>常に <c>false</c>。</value>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public bool RetryConvert
        {
            get
            {
                // The option is not stored: the getter returns false whatever was assigned, and
                // the setter discards its value.
                return false;
            }
            set
            {
            }
        }

		/// <summary>
		/// フォント名と使用するエンコードを設定します。
		/// </summary>
		public void SetCMap(string fontName, string cmap)
		{
			// Any existing entry is removed first, so the Add below cannot hit a duplicate key. A
			// null or empty cmap leaves the font with no entry. For example, SetCMap("FontA", "X")
			// followed by SetCMap("FontA", "") makes GetCMap("FontA") return null. fontName must
			// not be null, because Hashtable.ContainsKey throws ArgumentNullException for a null
			// key.
			if(this.cMaphashtable.ContainsKey(fontName))
			{
				this.cMaphashtable.Remove(fontName);
			}
			if(cmap != null && cmap != String.Empty)
			{
				this.cMaphashtable.Add(fontName, cmap);
			}
		}
		public void SetCMap(Hashtable hashtable)
		{
			// A null table clears every mapping. A non-null table is merged entry by entry, so
			// fonts not in it keep their current CMap. A value that is null or not a string
			// arrives as null through the 'as' cast, which removes that font's entry. Every key
			// must be a string, or the foreach cast throws InvalidCastException.
			if(hashtable == null)
			{
				this.cMaphashtable.Clear();
				return;
			}
			foreach(string key in hashtable.Keys)
			{
				this.SetCMap(key, hashtable[key] as string);
			}
			
		}
		public string GetCMap(string fontName)
		{
			// Returns null for a font with no mapping. Because SetCMap never stores null or empty
			// values, a non-null result is always a non-empty string.
			if(!(this.cMaphashtable.ContainsKey(fontName)))
			{
				return null;
			}
			return this.cMaphashtable[fontName] as string;
		}
		public void SetEmbeddingFont(string fontName, string fontFileName)
		{
            string embeddingFontName = fontName;
            // fontName must be non-empty, because its first character is read. A leading '@' is
            // removed only for the font lookup; the table key below keeps the name as given. For
            // example, "@FontA" is checked as "FontA" but stored under "@FontA".
            if (embeddingFontName[0] == '@')
            {
                embeddingFontName = fontName.Substring(1);
            }

			// System.Drawing substitutes another family when the requested one is not installed.
			// Comparing the resulting Font.Name with the requested name therefore detects an
			// unknown font. The size 10 only serves to build the Font.
			Font font = new Font(embeddingFontName, 10);
			if(font.Name != embeddingFontName)
			{
				CoReports.WriteLogMethod(1, fontName, new CnException("Alvovia.CnDraw.Error.InvalIdFontName" /*指定したフォント名が正しくありません。*/));
			}
			// The existence check runs only for a non-empty path; a null or empty path skips it.
			if(fontFileName != null && fontFileName.Length > 0 && !System.IO.File.Exists(fontFileName))
			{
				CoReports.WriteLogMethod(1, fontFileName, new CnException("Alvovia.CnDraw.Error.NotFile" /*指定したファイルは存在しないか、ファイルではありません。*/));
			}
			// The writer decides through IsUsingEmbeddingFont whether font embedding is available;
			// if it is not, the method is reported as unusable.
			if(!(this.pdfWriter.IsUsingEmbeddingFont()))
			{
				CoReports.WriteLogMethod(1, "", new CnUnsupportedException("Alvovia.CnDraw.Error.InvalIdMethods"/*利用できないメソッドです。*/));
			}
			// Removing before adding avoids a duplicate key. A null fontFileName removes the
			// font's entry, while an empty one is stored, unlike SetCMap, which drops empty
			// values.
			if(fontName != null && this.embeddingFonthashtable.ContainsKey(fontName))
			{
				this.embeddingFonthashtable.Remove(fontName);
			}

			if(fontName != null && fontFileName != null)
			{
				this.embeddingFonthashtable.Add(fontName, fontFileName);
			}
		}
		
		public void SetEmbeddingFont(Hashtable hashtable)
		{
			// Same merge rules as SetCMap(Hashtable): null clears the table, and otherwise each
			// entry goes through the single-font overload and its checks. Non-string values arrive
			// as null and remove that font's entry.
			if(hashtable == null)
			{
				this.embeddingFonthashtable.Clear();
				return;
			}
			foreach(string fontName in hashtable.Keys)
			{
				this.SetEmbeddingFont(fontName, hashtable[fontName] as string);
			}
			
		}
		public string GetEmbeddingFont(string fontName)
		{
			// Returns null when the font has no entry. A stored value can be an empty string,
			// because SetEmbeddingFont keeps empty paths.
			if(!(this.embeddingFonthashtable.ContainsKey(fontName)))
			{
				return null;
			}
			return this.embeddingFonthashtable[fontName] as string;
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
            // File output is chosen only when the job has no stream. CreateDocumentFileName then
            // builds the destination from documentFileName and documentPath; it returns -3 when
            // the directory cannot be created or accessed and -2 when the document cannot be
            // created. With a stream, dstPath stays empty and the writer gets the stream instead.
            if (((CnStreamOutJob)cnJob).Stream == null)
            {
                long docreate = getFile.CreateDocumentFileName(out dstPath, documentFileName, documentPath, GetFile.PDF_DOCUMENT_EXT);
                if (docreate == -3)
                {
                    CoReports.WriteLogMethod(2, documentPath, new CnException("Alvovia.CnDraw.Error.Directory" /*ディレクトリを作成できません。あるいは、ディレクトリアクセスが出来ません。*/));
                }
                else if (docreate == -2)
                {
                    CoReports.WriteLogMethod(2, documentPath, new CnCreateDocumentException());
                }
            }
            this.workFilePath = workPath;

            if (((CnStreamOutJob)cnJob).Stream == null)
            {
                // A name without an extension gets the PDF extension, so "report" becomes "report"
                // plus GetFile.PDF_DOCUMENT_EXT. documentFileName then holds the full path, which
                // Abort deletes on failure.
                if (System.IO.Path.GetExtension(dstPath) == string.Empty)
                {
                    dstPath += GetFile.PDF_DOCUMENT_EXT;
                }
                documentFileName = dstPath;
            }
			
			//--------------------
			// PDF出力オプション
			//--------------------
            pdfWriter.Control.Title = outputName;
            // The title written to the PDF is the job's OutputName, because this assignment
            // follows the one above. The outputName argument itself still goes to StartJob.
            pdfWriter.Control.Title = cnJob.OutputName;
			pdfWriter.Control.Author	= author;
            pdfWriter.Control.Keywords = keywords;
            pdfWriter.Control.CreationTime = creationTime;

            // Stream is null for file output. StartJob receives the font tables that SetCMap and
            // SetEmbeddingFont fill.
            pdfWriter.Stream = ((CnStreamOutJob)cnJob).Stream;
            pdfWriter.DrawLevel = cnJob.CnDraw.InDrawLevel;
            pdfWriter.StartJob(dstPath, outputName, this.workFilePath, this.cMaphashtable, this.embeddingFonthashtable);

        }

		//
		// 出力処理
		//
        internal override void PrintOut(CnForm outForm, long flags, bool pageBreak)
        {
			//
			// URL埋め込み
			//
			this.URLEmbed(outForm);

			try
            {
                // When the job's printer has no CxPrinter, a default CxPrinter is used. The form's
                // FedObject is cloned so that the draw objects added below do not change the form
                // itself. The printer is also cloned before it joins the page's PrinterList.
                CxPrinter workPrinter = cnJob.cnPrinter.CxPrinter;
				if(workPrinter == null)
				{
					workPrinter = new CxPrinter();
				}
				
				CxFedObject fedObjectWork	= outForm.FedObject.Clone();
				
                fedObjectWork.PrinterList.Add((CxPrinter)workPrinter.Clone());

			
                // DrawObjectList maps a layer index to an object list. Each list's objects are
                // cloned onto the first layer with the same Index on the first page of the clone,
                // and break stops the search there. A list whose index matches no layer is
                // dropped. For example, objects keyed 2 go only to the first layer whose Index is
                // 2.
                System.Collections.IEnumerator layerEnum = outForm.DataCollection.DrawObjectList.Keys.GetEnumerator(); 
				while(layerEnum.MoveNext())
				{
                    int index = (int)layerEnum.Current;
					CxObjectList xObjList =  (CxObjectList)outForm.DataCollection.DrawObjectList[index];
					foreach(CxLayer lay in fedObjectWork.PageList[0].LayerList)
					{
						if(lay.Index == index)
						{
                            foreach (CxObject fedObject in xObjList)
                            {
                                lay.ObjectList.Add((CxObject)fedObject.Clone());                                    
                            }
							break;
						}
					}                                               
				}

				// The writer draws the assembled page using the document's external-character
				// manager; the working clone is disposed afterwards.
				pdfWriter.PageOut(fedObjectWork, flags, this.extCharMng, pageBreak);

				fedObjectWork.Dispose();
			}
			catch(Exception e)
			{
				// On any failure the job is aborted, which also deletes the output file, before
				// the write error is reported.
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
            // The writer job is cancelled first. The output file is then deleted when workFile is
            // set; for stream output, Start leaves documentFileName unchanged.
            pdfWriter.AbortJob();

            if (workFile != null)
            {
                workFile.DeleteFile(documentFileName);
            }
            
            return;
        }

		//
		// 出力終了
		//
        internal override bool End()
        {
           
			try
            {
                // Returns true when EndJob completes. If EndJob throws, the job is aborted, the
                // error is reported and false is returned.
                pdfWriter.EndJob();

				return true;
            }
			catch(Exception e)
			{
				this.Abort();
				CoReports.WriteLogMethod(2, "", new CnWriteDocumentException(e));
				return false;
			}        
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
                return ConFileType.Pdf;
            }
        }

        internal override void Copy(CnDocument document)
        {
            // Only another CnPdfDocument is copied; any other document leaves this one unchanged.
            // Values go through the public setters, so the AES and password checks run again. The
            // CMap and embedding-font tables and RetryConvert are not copied.
            if (!(document is CnPdfDocument))
            {
                return;
            }

            CnPdfDocument pdf_document = document as CnPdfDocument;

            this.Access = pdf_document.Access;
            this.Author = pdf_document.Author;
            this.ColorImageCompMode = pdf_document.ColorImageCompMode;
            this.Compress = pdf_document.Compress;
            this.CreationTime = pdf_document.CreationTime;
            this.Creator = pdf_document.Creator;
            this.CryptoType = pdf_document.CryptoType;
            this.DocumentName = pdf_document.DocumentName;
            this.JpegQuality = pdf_document.JpegQuality;
            this.Keywords = pdf_document.Keywords;
            this.MonochroImageCompMode = pdf_document.MonochroImageCompMode;
            this.OpenPassword = pdf_document.OpenPassword;
            this.Producer = pdf_document.Producer;
            this.Resolution = pdf_document.Resolution;
            this.SecurityPassword = pdf_document.SecurityPassword;
            this.Subject = pdf_document.Subject;
            this.TransferImaging = pdf_document.TransferImaging;
            this.YenConvert = pdf_document.YenConvert;
        }
		
	}
}
