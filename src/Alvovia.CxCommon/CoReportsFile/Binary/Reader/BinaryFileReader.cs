/*
 * Loads a binary document and builds its pages on demand. DocReader checks the file ID and reads
 * the document header, printer header, form index and page index through one stream. It then has
 * RemoveData produce a temporary work file, which all later reads open in place of the original.
 * From that file it reads the extended-character list and fonts, and it returns a PreviewPageList
 * with one null slot per page-index record. PageRead fills a slot by cloning the page's form,
 * which is read once and cached by form number, and applying that page's update data. The shared
 * reader field is opened when needed and closed after each page unless ReadContinuousStart is in
 * effect; ReadContinuousEnd and Dispose close it.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using Alvovia.CxCommon.Change;
using Alvovia.CxCommon.ExtChar;
using Alvovia.CxCommon.Fed;
using Alvovia.CxCommon.Fed.Printer;

namespace Alvovia.CxCommon.CoReportsFile.Binary.Reader
{
    /// <summary>
    /// Documentファイルを読み込むクラスです。
    /// </summary>
    class BinaryFileReader : CoReportsFile.Binary.BinaryCommon, IDisposable
    {
        #region インスタンス変数

        /// <summary>
        /// Number of loaded pages at which DeleteHoldFedObject starts dropping pages before another
        /// is read.
        /// </summary>
        private const int FEDOBJECT_HOLD_MAX = 150;

        /// <summary>保存した帳票のディレクトリ名</summary>
        private string tempFile = "";

        /// <summary>読み込みストリーム</summary>
        private System.IO.BinaryReader reader;

        /// <summary>ページリスト</summary>
        private PreviewPageList pageList;

        /// <summary>現在、表示しているページ情報</summary>
        private PageInfo activePageInfo = new PageInfo();


        /// <summary>プリンタ情報</summary>
        private CxPrinter cxPrinter;

        /// <summary>保存したオブジェクトの更新情報の読み込み</summary>
        private ReadUpdate updateRead = new ReadUpdate();

        /// <summary>
        /// Reads a whole form object; FormReader and GetOriginalFed each hand it the current stream
        /// before use.
        /// </summary>
        private ReadForm formRead = new ReadForm();

        /// <summary>連続読み込みか</summary>
        bool continuous = false;

        /// <summary>
        /// Forms read so far, keyed by the form number held in IndexData.size, so each form is read
        /// from the file once. Dispose disposes every entry.
        /// </summary>
        private Hashtable fedDocList = new Hashtable();

        /// <summary>アノテーション描画用のフォーム(キー：フォーム番号)</summary>
        private Dictionary<int, CxFedObject> holdAnnotationForm;

        /// <summary>
        /// fedCount counts loaded page slots and fedHoldList holds their zero-based slot indexes in
        /// load order; PageRead adds to both and DeleteHoldFedObject removes from both together.
        /// </summary>
        private int fedCount = 0;
        private List<int> fedHoldList = new List<int>();

        #endregion

        #region プロパティ

        /// <summary>
        /// 現在表示中のページ情報
        /// </summary>
        public PageInfo ActivePageInfo
        {
            get { return activePageInfo; }
            set { activePageInfo = value; }
        }

        #endregion

        #region メソッド


        /// <summary>
        /// 帳票一時ファイルを読み込みます。
        /// </summary>
        /// <param name="fileName">ファイル名</param>
        /// <param name="workPath">ワークファイル格納パス</param>
        /// <returns>CxFedObject</returns>
        public CxFedObject FormReader(string fileName, string workPath)
        {
            // Reads a standalone form file on its own stream and leaves the page list and form
            // cache alone.
            reader = new BinaryReader(File.OpenRead(fileName));
            CxFedObject fed = new CxFedObject(workPath);
            formRead.SetBinaryReader(reader);
            if (!formRead.FedObjectRead(ref fed))
            {
                BinaryReadError();
            }
            reader.Close();
            reader = null;
            return fed;
        }

        /// <summary>
        /// Set by ReadExtCharList; stays null until a document with a nonzero extended-character
        /// offset has been read.
        /// </summary>
        public ExtCharManager ExtCharMng
        {
            get { return extCharMng; }
        }

        /// <summary>
        /// 拡張文字一覧の読み込み
        /// </summary>
        /// <param name="fileName">ファイル名</param>
        /// <param name="docHeader">ドキュメントヘッダー情報</param>
        private void ReadExtCharList(string fileName, DocumentHeader docHeader)
        {
            // An offset of zero means there is no extended-character list, and the current manager
            // is kept.
            if (docHeader.extCharListOffset == 0)
            {
                return;
            }

            // The offset is applied to the file passed in, which DocReader gives as the temporary
            // work file. Every byte from there to the end of that file goes to
            // ExtCharManager.BinaryRead.
            BinaryReader reader = new BinaryReader(File.OpenRead(fileName));

            reader.BaseStream.Position = docHeader.extCharListOffset;

            ExtCharManager extCharMng = new ExtCharManager();

            byte[] bin = new byte[reader.BaseStream.Length - reader.BaseStream.Position];
            reader.BaseStream.Read(bin, 0, bin.Length);

            reader.Close();



            extCharMng.BinaryRead(bin);

            this.extCharMng = extCharMng;
        }


        /// <summary>
        /// ドキュメントファイルを読み込みます。
        /// </summary>
        /// <param name="fileName">ファイル名</param>
        /// <param name="workPath">ワークのパス</param>
        /// <returns>PreviewPageList</returns>
        public PreviewPageList DocReader(string fileName, string workPath)
        {
            // Loads the first page straight away.
            return DocReader(fileName, workPath, true);
        }

        /// <summary>
        /// ドキュメントファイルを読み込みます。
        /// </summary>
        /// <param name="fileName">ファイル名</param>
        /// <param name="workPath">ワークのパス</param>
        /// <param name="readFirstPage">1ページ目を読み込むか。</param>
        /// <returns>PreviewPageList</returns>
        public PreviewPageList DocReader(string fileName, string workPath, bool readFirstPage)
        {
            // Caches from an earlier document are cleared so form numbers and slot indexes of a
            // new file do not mix with the old ones.
            fedDocList.Clear();
            fedHoldList.Clear();
            if (holdAnnotationForm != null)
            {
                holdAnnotationForm.Clear();
            }

            reader = new BinaryReader(File.OpenRead(fileName));
            ReadInformation readInfo = new ReadInformation(reader);

            // A file without the expected ID is not treated as an error: the stream is closed and
            // null returned.
            if (!readInfo.CheckBinaryDocumentId())
            {
                reader.Close();
                return null;
            }

            // All four reads go through readInfo's one stream in this fixed order; a failure
            // closes the stream and reports through BinaryReadError.
            if (!readInfo.DocumentHeaderRead(ref this.docHeader))
            {
                BinaryReadError();
            }
            if (!readInfo.DocumentPrinterRead(ref printerHeader))
            {
                BinaryReadError();
            }
            if (!readInfo.FormIndexRead(ref formIndex))
            {
                BinaryReadError();
            }
            if (!readInfo.PageIndexRead(ref pageIndex))
            {
                BinaryReadError();
            }


            //プリンタ情報の作成
            cxPrinter = GetCxPrinter();

            //ページリストの作成
            pageList = new PreviewPageList(workPath);
            pageList.DocumentName = docHeader.documentName;
            //一時ファイルをワークに移動
            this.tempFile = pageList.WorkFile.GetTemporaryFileName("");
            // The original file is read no further after this; pages, fonts and extended
            // characters come from tempFile, and the original's stream is closed just below.
            readInfo.RemoveData(tempFile, docHeader.compress, pageList.WorkFile);

            // 読み込み終了
            reader.Close();
            reader = null;

            // Runs after the stream is closed, since it opens tempFile itself.
            ReadExtCharList(tempFile, docHeader);

            pageList.ExtCharMng = extCharMng;

            // Fonts are read once here and cloned into each page as it is loaded.
            docFontList = GetFontList(tempFile);

            // One null slot per page-index record; PageRead(1) then reopens tempFile and fills
            // slot 0.
            if (pageIndex.recordCount > 0)
            {
                for (int pageCount = 0; pageCount < pageIndex.recordCount; pageCount++)
                {
                    pageList.Add(null);
                }
                if (readFirstPage)
                {
                    this.PageRead(1);
                }
            }
            pageList.NullBlank = docHeader.nullBlank;





            //ページ番号関連付けのリスト作成
            PageInfo pageInfo = null;

            // Groups consecutive index records with the same page number into one PageInfo from
            // startIndex to endIndex. Example: numbers 1, 1, 2 give page 1 over records 0 to 1 and
            // page 2 over record 2, while 1, 2, 1 gives three entries, because a returning number
            // starts a new one.
            int beforePageNo = 0;

            for (int intCount = 0; intCount < pageIndex.recordCount; intCount++)
            {


                IndexData pageData = this.pageIndex.dataList[intCount];

                if (beforePageNo != pageData.no)
                {
                    pageInfo = new PageInfo();
                    pageInfo.pageNo = pageData.no;
                    pageInfo.startIndex = intCount;
                    pageList.AddPageInfo(pageInfo);
                }

                pageInfo.endIndex = intCount;

                beforePageNo = pageData.no;
            }



            return pageList;
        }

        /// <summary>
        /// 後ろのページから消していき、現在表示中のページが残るようにする
        /// </summary>
        private void DeleteHoldFedObject()
        {
            // Acts only once the count has reached the limit. It walks the loaded slots from the
            // most recent back and disposes and clears each one outside the active page's
            // startIndex to endIndex range. It stops when one loaded slot is left or the list runs
            // out. Example: with 150 loaded and slots 4 and 5 active, 148 are dropped and the
            // count ends at 2.
            if (fedCount >= FEDOBJECT_HOLD_MAX)
            {
                for (int index = fedHoldList.Count - 1; index >= 0; index--)
                {
                    int holdPageNo = fedHoldList[index];
                    if (holdPageNo < activePageInfo.startIndex || holdPageNo > activePageInfo.endIndex)
                    {
                        // フォーム側の内容はオブジェクトが入ってないので消しても問題ない
                        pageList[holdPageNo].Dispose();
                        // The slot returns to null, so a later PageRead for it loads the page
                        // again.
                        pageList[holdPageNo] = null;
                        fedCount--;
                        fedHoldList.RemoveAt(index);
                        if (fedCount == 1)
                        {
                            break;
                        }
                    }
                }

            }

        }

        /// <summary>
        /// ページの呼び出し
        /// </summary>
        /// <param name="pageNo">ページ番号</param>
        public void PageRead(int pageNo)
        {
            // pageNo is one-based; a slot that already holds a page with content is left as it is,
            // without touching the stream.
            CxFedObject fedPage = pageList[pageNo - 1];
            if (fedPage != null && fedPage.PageList.Count > 0)
            {
                return;
            }


            // Opens tempFile unless a continuous read or ReadyPageReader left the stream open.
            if (reader == null)
            {
                reader = new BinaryReader(File.OpenRead(tempFile));
            }

            IndexData pageData = pageIndex.dataList[pageNo - 1];
            // Eviction runs before the new page is counted, so the page about to load is never
            // dropped.
            this.DeleteHoldFedObject();
            // The cached form is cloned so this page's updates leave the form shared by other
            // pages unchanged. GetOriginalFed moves the stream, so the page's own position is set
            // only afterwards.
            fedPage = GetOriginalFed(pageData).Clone();
            fedPage.CreateIndexList();
            reader.BaseStream.Position = pageData.pointer;

            //プリンター情報の設定
            if (cxPrinter != null)
            {
                // Each page gets its own printer copy; with no document printer, a default one
                // with scale 100 is used.
                fedPage.PrinterList.Add((CxPrinter)cxPrinter.Clone());
            }
            else
            {
                fedPage.PrinterList.Add(new CxPrinter());
                fedPage.PrinterList[0].PrintScale = 100;

            }

            // updateRead is shared by several methods that point it at different streams, so it is
            // re-aimed before every use.
            updateRead.SetBinaryReader(reader);
            updateRead.PageUpadateRead(ref fedPage, this.docHeader);



            // CreateDocumentFont also adds to docFontList, so pages loaded after such a call carry
            // the new font and pages already loaded do not.
            foreach (CxFont font in docFontList)
            {
                fedPage.FontList.Add((CxFont)font.Clone());
            }

            fedPage.Index = pageNo - 1;
            pageList[pageNo - 1] = fedPage;

            // Slot index recorded for DeleteHoldFedObject.
            fedHoldList.Add(pageNo - 1);
            fedCount++;



            // Outside continuous mode, each page read opens and closes tempFile.
            if (continuous == false)
            {
                // 読み込み終了
                reader.Close();
                reader = null;
            }
        }



        /// <summary>
        /// ページデータから元になっている、CxFedObjectを取得する
        /// </summary>
        /// <param name="pageData">ページデータ</param>
        /// <returns>CxFedObject</returns>
        public CxFedObject GetOriginalFed(IndexData pageData)
        {
            // フォーム番号のFedObjectを展開
            this.reader.BaseStream.Position = this.formIndex.dataList[pageData.size - 1].pointer;
            // The stream is positioned at the form's record, with IndexData.size as a one-based
            // form number, before the cache check, so it moves even on a cache hit. The cached
            // object itself is returned, not a copy, so callers clone it before changing it.
            if (IsRegisteredFormNo(pageData.size))
            {
                return (CxFedObject)this.fedDocList[pageData.size];
            }

            CxFedObject fed = new CxFedObject(pageList.WorkFile.WorkPath);

            formRead.SetBinaryReader(reader);
            if (!formRead.FedObjectRead(ref fed))
            {
                BinaryReadError();
            }

            // A form number already cached never reaches this Add, because the check above returns
            // first.
            this.fedDocList.Add(pageData.size, fed);

            return fed;
        }

        /// <summary>
        /// 既に、登録されているかを判定する
        /// </summary>
        /// <param name="formNo">フォーム番号</param>
        /// <returns>登録済みならtrue</returns>
        public bool IsRegisteredFormNo(int formNo)
        {
            if (fedDocList.ContainsKey(formNo))
            {
                return true;
            }
            return false;
        }

        /// <summary>
        /// ページ読み込み用のストリームを準備する
        /// </summary>
        public void ReadyPageReader()
        {
            // Lets GetRenewalData and GetFontList() run on an open stream; ReadContinuousEnd or
            // Dispose closes it afterwards.
            if (reader == null)
            {
                reader = new BinaryReader(File.OpenRead(tempFile));
            }
        }

        /// <summary>
        /// アノテーションを保存するためのオブジェクトを取得する
        /// </summary>
        /// <param name="pageIndex">ページのインデックス</param>
        /// <returns>OnLayerのオブジェクトは全て削除されたPage1のFedObjectを返す</returns>
        public CxFedObject GetPageForAnnotation(int pageIndex)
        {
            // Unlike PageRead, pageIndex here is zero-based, and the result is neither stored in
            // the page list nor counted for eviction.
            if (holdAnnotationForm == null)
            {
                holdAnnotationForm = new Dictionary<int, CxFedObject>();
            }

            if (reader == null)
            {
                reader = new BinaryReader(File.OpenRead(tempFile));
            }

            IndexData pageData = this.pageIndex.dataList[pageIndex];

            CxFedObject originalFed = this.GetOriginalFed(pageData);

            // One emptied copy is kept per form number: every layer of its first page loses its
            // objects, so the result starts with none of the form's objects there.
            if (holdAnnotationForm.ContainsKey(pageData.size) == false)
            {
                CxFedObject clone = originalFed.Clone();
                foreach (CxLayer layer in clone.PageList[0].LayerList)
                {
                    layer.ObjectList.Clear();
                }

                holdAnnotationForm.Add(pageData.size, clone);
            }

            // Cloned again so the kept copy stays empty across calls; no printer or fonts are
            // added, unlike PageRead.
            CxFedObject fedPage = holdAnnotationForm[pageData.size].Clone();

            fedPage.CreateIndexList();
            reader.BaseStream.Position = pageData.pointer;

            updateRead.SetBinaryReader(reader);
            updateRead.PageUpadateReadForAnnotation(ref fedPage, this.docHeader);

            fedPage.Index = pageIndex;

            if (continuous == false)
            {
                // 読み込み終了
                reader.Close();
                reader = null;
            }

            return fedPage;
        }

        /// <summary>
        /// 使用するフォントリストを取得する
        /// </summary>
        /// <returns>フォントリスト</returns>
        public CxFontList GetFontList()
        {
            CxFontList fontList = new CxFontList();

            // Uses the shared stream, which must already be open; the overload below opens its own
            // stream instead.
            updateRead.SetBinaryReader(reader);
            updateRead.AddFontList(fontList, this.docHeader);


            return fontList;
        }



        /// <summary>
        /// 使用するフォントリストを取得する
        /// </summary>
        /// <param name="fileName">読み込むファイル名</param>
        /// <returns>フォントリスト</returns>
        public CxFontList GetFontList(string fileName)
        {
            CxFontList fontList = new CxFontList();

            // A separate stream leaves the shared reader field untouched; updateRead keeps
            // pointing at this closed stream until its next SetBinaryReader call.
            BinaryReader readerTmp = new BinaryReader(File.OpenRead(fileName));

            updateRead.SetBinaryReader(readerTmp);
            updateRead.AddFontList(fontList, this.docHeader);

            readerTmp.Close();

            return fontList;
        }

        /// <summary>
        /// ページの更新データを取得する
        /// </summary>
        /// <returns>更新データ</returns>
        public RenewalData GetRenewalData(CxFedObject fedObject, IndexData pageData)
        {
            // Needs an open stream from ReadyPageReader or continuous mode; the form number is
            // copied from IndexData.size into the result.
            reader.BaseStream.Position = pageData.pointer;
            updateRead.SetBinaryReader(reader);
            RenewalData ret = updateRead.GetRenewalData(ref fedObject, this.docHeader);
            ret.FormNo = pageData.size;
            return ret;
        }

        /// <summary>
        /// 連続読み込み開始
        /// </summary>
        public void ReadContinuousStart()
        {
            // While set, PageRead and GetPageForAnnotation leave the stream open between calls.
            continuous = true;
        }

        /// <summary>
        /// 連続読み込み終了
        /// </summary>
        public void ReadContinuousEnd()
        {
            if (reader != null)
            {
                reader.Close();
                reader = null;
            }
            continuous = false;
        }

        /// <summary>
        /// 読み込みエラー表示
        /// </summary>
        private void BinaryReadError()
        {
            // The stream is closed and continuous mode ended before the key is passed on, so no
            // stream stays open whatever the error handling does next.
            if (reader != null)
            {
                reader.Close();
                reader = null;
            }
            continuous = false;
            base.BinarryError();
        }

        /// <summary>
        /// プリンタ情報の取得
        /// </summary>
        /// <returns>プリンタ情報</returns>
        public CxPrinter GetCxPrinter()
        {
            // Copies the printer header field by field; deviceName, size, tTOption, changeFlags
            // and directPrint are not carried over.
            CxPrinter cxPrinter = new CxPrinter();

            //プリンター名
            cxPrinter.Name = this.printerHeader.printerName;
            //縦横の向き
            cxPrinter.Orientation = this.printerHeader.orientation;
            //用紙サイズ
            cxPrinter.PaperSize = this.printerHeader.paperSize;
            //用紙長さ
            cxPrinter.PaperLength = this.printerHeader.height;
            //用紙幅
            cxPrinter.PaperWidth = this.printerHeader.width;
            //印刷倍率
            cxPrinter.PrintScale = this.printerHeader.scale;
            //印刷部数
            cxPrinter.Copies = this.printerHeader.copies;
            //印刷品質
            cxPrinter.PrintQuality = this.printerHeader.printQuality;
            //カラーモード
            cxPrinter.ColorMode = this.printerHeader.color;
            //両面印刷
            cxPrinter.Duplex = this.printerHeader.duplex;
            //印刷解像度
            cxPrinter.XResolution = this.printerHeader.xResolution;
            cxPrinter.YResolution = this.printerHeader.yResolution;
            //丁合
            cxPrinter.Collate = this.printerHeader.collate;
            //用紙名
            cxPrinter.PaperName = this.printerHeader.paperName;
            //用紙給紙トレイ
            cxPrinter.DefaultSource = this.printerHeader.defaultSource;

            return cxPrinter;
        }

        /// <summary>
        /// バイナリーファイルで使っている一時ファイル名を設定する
        /// </summary>
        /// <param name="tempFile">一時ファイル名</param>
        public void SetTempFile(string tempFile)
        {
            if (reader != null)
            {
                // The reader is closed and set to null, so the next read opens the new file.
                reader.Close();
                reader = null;
            }
            // The previous temporary file is removed from the work files before the new name is
            // stored; pageList must exist, so DocReader has to have run.
            this.pageList.WorkFile.RemoveAtWorkFile(this.tempFile);
            this.tempFile = tempFile;
        }
        public string TempFile
        {
            get
            {
                return this.tempFile;
            }
        }


        /// <summary>
        /// ドキュメントフォントを作成して、ドキュメントフォントリストに入れる
        /// </summary>
        /// <param name="fontName">フォント名</param>
        /// <returns>ドキュメントフォントを作成しドキュメントフォントリストに入れる</returns>
        public CxFont CreateDocumentFont(string fontName)
        {
            // A font with the same name is returned as it is. Otherwise the new font gets a
            // negative number from the list size, so with 3 fonts listed it becomes -4. It is
            // appended, so later PageRead calls copy it into pages.
            foreach (CxFont font in this.docFontList)
            {
                if (font.Name == fontName)
                {
                    return font;
                }
            }
            CxSystemFont systemFont = new CxSystemFont();
            CxFont newFont = systemFont.GetCxFont(fontName);
            newFont.FontNo = (this.docFontList.Count + 1) * -1;
            this.docFontList.Add(newFont);
            systemFont.Dispose();

            return newFont;
        }

        #region IDisposable メンバ

        /// <summary>
        /// 破棄
        /// </summary>
        public void Dispose()
        {
            // Closes the stream, disposes the page list and each cached form, then empties the
            // form cache.
            this.continuous = false;
            if (reader != null)
            {
                reader.Close();
                reader = null;
            }
            if (pageList != null)
            {
                pageList.Dispose();
            }
            foreach (int key in fedDocList.Keys)
            {
                CxFedObject fed = (CxFedObject)fedDocList[key];
                fed.Dispose();
            }
            fedDocList.Clear();
        }

        #endregion

        #endregion
    }










}
