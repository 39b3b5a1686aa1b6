/*
 * Builds a new CoReports binary file from an existing one that a BinaryFileReader has already
 * loaded. Rewrite first copies the source's form records, the listed pages and the font and
 * external-character data into one temporary body file, and records the new form and page indexes.
 * When a page has edit objects, they are merged into that page's data record. CreateReleaseFile
 * then writes the document header, printer header and both indexes, followed by the body, which is
 * Huffman-compressed when requested. When a password is set, the result goes to a second temporary
 * file and DocCipher writes the final encrypted file.
 */
using System;
using System.IO;
using System.Text;
using System.Drawing;
using System.Collections.Generic;
using System.Reflection;
using System.Diagnostics;

using Alvovia.CxCommon.Fed;
using Alvovia.CxCommon.Util;
using Alvovia.CxCommon.Util.Huffman;
using Alvovia.CxCommon.Fed.Object;
using Alvovia.CxCommon.CoReportsFile.Cipher;
using Alvovia.CxCommon.CoReportsFile.Binary.Reader;

namespace Alvovia.CxCommon.CoReportsFile.Binary.Writer
{
    /// <summary>
    /// Coreports（バイナリ）ファイルのレポートデータ作成クラス（帳票フォーム文、ページにオーバーライドする場合）
    /// </summary>
    internal class BinaryFileReWriter : BinaryCommon
    {
        /// <summary>
        /// Carries what WriteTempWriter produces to CreateReleaseFile: the header to write, plus
        /// the form and page indexes whose pointers refer to the new temporary body file.
        /// </summary>
        private class UpdateReader
        {
            public DocumentHeader docHeader;
            // インデックス情報
            private IndexInfo formIndex;
            private IndexInfo pageIndex;

            // 帳票フォームインデックス情報
            public IndexInfo FormIndex
            {
                get { return formIndex; }
                set { formIndex = value; }
            }
            // ページインデックス情報
            public IndexInfo PageIndex
            {
                get { return pageIndex; }
                set { pageIndex = value; }
            }
        }
        /// <summary>
        /// DataRecordの付加情報
        /// </summary>
        private class DataItemLists
        {
            /// <summary>
            /// Two parallel lists: entry i of indexDataList describes the bytes in entry i of
            /// binaryList, and Add and AddRange keep the two lists the same length.
            /// </summary>
            private List<IndexData> indexDataList = new List<IndexData>();
            private List<byte[]> binaryList = new List<byte[]>();

            /// <summary>
            /// 追加
            /// </summary>
            /// <param name="indexData">インデックスデータ</param>
            /// <param name="dataBinary">データのバイナリ</param>
            public void Add(IndexData indexData, byte[] dataBinary)
            {
                this.indexDataList.Add(indexData);
                this.binaryList.Add(dataBinary);
            }

            /// <summary>
            /// 追加
            /// </summary>
            /// <param name="lists">追加するデータ</param>
            public void AddRange(DataItemLists lists)
            {
                // Appends both of the other instance's lists in the same order, so the pairing by
                // position is kept.
                this.indexDataList.AddRange(lists.indexDataList);
                this.binaryList.AddRange(lists.binaryList);
            }

            /// <summary>
            /// インデックスデータリスト取得
            /// </summary>
            public List<IndexData> IndexDataList { get { return this.indexDataList; } }
            /// <summary>
            /// バイナリデータリスト取得
            /// </summary>
            public List<byte[]> BinaryList { get { return this.binaryList; } }
        }

        /// <summary>ファイルアクセスブロックサイズ</summary>
        private const int FILE_ACCESS_BLOCKSIZE = 4194304;

        // Coreportsバイナリファイルの読み込みUtil
        private BinaryFileReader reader = null;

        #region コンストラクタ
        /// <summary>
        /// コンストラクタ
        /// </summary>
        /// <param name="reader">入力Coreportsバイナリファイルの読み込みUtil</param>
        public BinaryFileReWriter(BinaryFileReader reader)
        {
            this.reader = reader;
        }
        #endregion


        #region 作成処理
        /// <summary>
        /// レポート作成
        /// </summary>
        /// <param name="fileName">出力ファイル名</param>
        /// <param name="pageList">登録ページリスト</param>
        /// <param name="binaryWriter">出力ファイルヘッダー情報定義用</param>
        /// <param name="docIO">ドキュメントIO</param>
        public void Rewrite(string fileName, PreviewPageList pageList, BinaryFileWriter binaryWriter, DocumentIO docIO)
        {
            // Does nothing at all, not even a temporary file, when the authorization check fails.
            if (!CheckUse()) { return; }

            // This temporary file receives the merged body: forms, pages, fonts and external
            // characters.
            string readWriteTempFile = pageList.WorkFile.GetTemporaryFileName();

            // Must run before the header fields are set, because WriteTempWriter fills in the font
            // and external-character offsets of the same header.
            UpdateReader updateReader = WriteTempWriter(readWriteTempFile, pageList, docIO);

            // 文書固有情報編集
            updateReader.docHeader.annotation = binaryWriter.docHeader.annotation;
            updateReader.docHeader.author = binaryWriter.Author;
            updateReader.docHeader.compress = binaryWriter.Compress;
            updateReader.docHeader.creationTime = binaryWriter.CreationTime;
            updateReader.docHeader.documentName = binaryWriter.DocumentName;
            updateReader.docHeader.keywords = binaryWriter.Keywords;
            updateReader.docHeader.productFlags = binaryWriter.ProductFlags;
            // The output header is always stamped version 7, whatever version the source file had.
            updateReader.docHeader.version = 7;   // version変更


            // An empty or null password means no encryption, so the release file is written
            // straight to fileName.
            if (string.IsNullOrEmpty(binaryWriter.Password))
            {
                // 暗号化なし
                updateReader.docHeader.crypto = false;
                CreateReleaseFile(fileName, updateReader, readWriteTempFile, binaryWriter.Compress, pageList.WorkFile);
            }
            else
            {
                // 暗号化あり
                updateReader.docHeader.crypto = true;
                // With a password, the plain release file goes to a second temporary file, which
                // DocCipher reads as its source.
                string cipherTempFile = pageList.WorkFile.GetTemporaryFileName();
                CreateReleaseFile(cipherTempFile, updateReader, readWriteTempFile, binaryWriter.Compress, pageList.WorkFile);

                DocCipher docCipher = new DocCipher(true);
                docCipher.SetPasswrd(binaryWriter.Password);
                // The print-not-permitted flag is only added when printing is disallowed, so the
                // default is to leave printing allowed.
                if (!binaryWriter.AllowPrint)
                {
                    //XPS印刷を不許可（FED印刷は未対応）
                    docCipher.AddFlag(EmDocCipherFlg.PrintNotPermitted);
                }

                // Writes the encrypted output to fileName from cipherTempFile, so both the
                // password and the flags must be set before this call.
                docCipher.Run(fileName, cipherTempFile);
            }
        }

        /// <summary>
        /// リリースファイル作成
        /// </summary>
        /// <param name="releaseFileName">リリースファイル名</param>
        /// <param name="updateReader">更新readerデータ</param>
        /// <param name="tempFile">処理一時ファイル</param>
        /// <param name="isCompress">データ圧縮するか</param>
        /// <param name="workFile">作業ファイル</param>
        private void CreateReleaseFile(string releaseFileName, UpdateReader updateReader, string tempFile, bool isCompress, WorkFile workFile)
        {
            // FileMode.Create truncates an existing file, so a rerun fully replaces the earlier
            // output.
            using (BinaryWriter releaseWriter = new BinaryWriter(File.Open(releaseFileName, FileMode.Create), Encoding.Default))
            {
                // 文書ヘッダ書き込み
                WriteInformation writr = new WriteInformation(releaseWriter);
                writr.DocumentHeaderWrite(updateReader.docHeader);
                // This changes the reader's own printerHeader, so any later use of the same reader
                // sees version 5.
                reader.printerHeader.version = 5;   //プリンタヘッダ情報も最新仕様に更新する
                writr.DocumentPrinterWtite(reader.printerHeader);

                // 帳票フォーム
                writr.FormIndexWrite(updateReader.FormIndex);

                // ページ
                writr.PageIndexWrite(updateReader.PageIndex);

                // The index blocks come before the body in both branches. When compressing, the
                // uncompressed size is written between the indexes and the compressed bytes.
                if (isCompress)
                {
                    // 圧縮
                    string huffTempFile = CompressFile(releaseWriter, tempFile, workFile);
                    // テンポラリをリリースファイルに追加
                    AddTempBinary(releaseWriter, huffTempFile);
                    // Only the Huffman temporary file is released here; the uncompressed temporary
                    // file passed in as tempFile is left alone.
                    workFile.RemoveAtWorkFile(huffTempFile);
                }
                else
                {
                    // テンポラリをリリースファイルに追加
                    AddTempBinary(releaseWriter, tempFile);
                }
            }
        }
        #endregion

        #region 私用メソッド
        /// <summary>
        /// ファイルをハフマン圧縮する
        /// </summary>
        /// <param name="releaseWriter">リリースファイルライター</param>
        /// <param name="targetFile">圧縮対象のファイル</param>
        private string CompressFile(BinaryWriter releaseWriter, string targetFile, WorkFile workFile)
        {
            // The encoder writes its output to a separate temporary file, and the caller removes
            // it after copying.
            string huffTargetFile = workFile.GetTemporaryFileName();
            HuffmanEncode he = new HuffmanEncode();
            // The value returned by encode is written just before the compressed data, so a reader
            // knows the size to decode to.
            int decodeSize = he.encode(huffTargetFile, targetFile);

            // デコードサイズ書き込み
            releaseWriter.Write(SWAP_ENDIAN_LONG(decodeSize));

            // The caller must append this file directly after the size that was just written,
            // keeping the size and the data next to each other.
            return huffTargetFile;
        }

        /// <summary>
        /// テンポラリデータのリリースデータへの結合処理
        /// </summary>
        /// <param name="releaseWriter">リリースデータ用のライター</param>
        /// <param name="tempFile">結合元テンポラリファイル名</param>
        private void AddTempBinary(BinaryWriter releaseWriter, string tempFile)
        {
            // テンポラリファイル設定
            using (BinaryReader tempReader = new BinaryReader(File.OpenRead(tempFile)))
            {
                // Copies in blocks of FILE_ACCESS_BLOCKSIZE (4,194,304 bytes), so a large body
                // never has to be held in memory all at once.
                byte[] buf = new byte[FILE_ACCESS_BLOCKSIZE];
                // The byte count is taken from the current position to the end of the stream; for
                // a freshly opened file that is the whole file.
                int size = (int)(tempReader.BaseStream.Length - tempReader.BaseStream.Position);
                int allReadedSize = 0;

                // Example: a 10,000,000-byte file is copied as 4,194,304, then 4,194,304, then the
                // remaining 1,611,392 bytes.
                while (allReadedSize < size)
                {
                    int readSize = FILE_ACCESS_BLOCKSIZE;
                    // Shortens the last block so that the loop reads exactly up to the end of the
                    // file.
                    if (size < allReadedSize + readSize)
                    {
                        readSize = size - allReadedSize;
                    }

                    tempReader.Read(buf, 0, readSize);

                    releaseWriter.Write(buf, 0, readSize);
                    // Flushes after each block, so the copied data reaches the release stream
                    // before the next block is read.
                    releaseWriter.Flush();

                    allReadedSize += readSize;
                }
            }
        }

        /// <summary>
        /// オーナーに登録されているコンポーネントからのCoReportsFile更新機能の使用可否
        /// </summary>
        /// <returns>可 true</returns>
        private bool CheckUse()
        {
            // Frame 1 is the method that called CheckUse, which here is Rewrite. The check is made
            // against the assembly that declares that method.
            StackFrame stackFrame = new StackFrame(1);  // 1つ上のメソッドを取得
            MethodBase mBase = stackFrame.GetMethod();

            // A false result makes Rewrite return without writing anything.
            return UsingAuthorization.CheckUsingAuthorization(mBase.DeclaringType.Assembly);   //呼び出し元アセンブリの使用権限をチェック
        }

        /// <summary>
        /// テンポラリファイルの最新情報へマージした情報を作成
        /// </summary>
        /// <param name="tempFile">書き込む情報を取得するファイル</param>
        /// <param name="pageList">ページ情報リスト</param>
        /// <param name="docIO">ドキュメントIO</param>
        private UpdateReader WriteTempWriter(string tempFile, PreviewPageList pageList, DocumentIO docIO)
        {
            // Both streams are closed in the finally block below, so the temporary file is
            // released even if the copy throws.
            BinaryWriter tempWriter = new BinaryWriter(File.Open(tempFile, FileMode.Create), Encoding.Default);
            // Reads the reader's existing temporary file, which holds the source body that the old
            // index pointers refer to.
            BinaryReader tempReader = new BinaryReader(File.OpenRead(reader.TempFile));

            UpdateReader updateReader = new UpdateReader();
            // The source header is the starting point; only the offsets below and the document
            // fields that Rewrite sets are changed.
            updateReader.docHeader = reader.docHeader;
            try
            {
                // Forms are written first and pages second; each index records the positions
                // reached in tempWriter at that time.
                updateReader.FormIndex = WriteForm(tempWriter, tempReader);
                updateReader.PageIndex = WriteUpdateData(tempWriter, tempReader, pageList, docIO);

                // The font block starts right after the last page record, and its start offset is
                // recorded in the header.
                updateReader.docHeader.fontInfoOffset = (int)tempWriter.BaseStream.Position;

                WriteForm write = new WriteForm(tempWriter, true);
                write.FontInfoWrite(reader.docFontList);
                // The external-character block and its offset are only written when the reader has
                // at least one entry. Otherwise the header keeps the source's extCharListOffset.
                if (reader.ExtCharMng != null && reader.ExtCharMng.GetExtCharList.Count > 0)
                {
                    updateReader.docHeader.extCharListOffset = (int)tempWriter.BaseStream.Position;
                    tempWriter.Write(reader.ExtCharMng.BinaryWrite());
                }
            }
            finally
            {
                // The reader stream is closed before the writer, and both close even when an
                // exception is thrown.
                tempReader.Close();
                tempWriter.Close();
            }

            return updateReader;
        }

        /// <summary>
        /// フォーム新規作成（置換用及び複写用のバイナリ作成）
        /// </summary>
        /// <param name="tempWriter">テンポラリライター</param>
        /// <param name="tempReader">テンポラリリーダー</param>
        /// <returns>インデックス情報</returns>
        private IndexInfo WriteForm(BinaryWriter tempWriter, BinaryReader tempReader)
        {
            // The record count and size come from the source form index unchanged; only the
            // pointers are new.
            IndexInfo indexInfo = new IndexInfo();
            // A form index version of 2 is how a reader recognises that forms were created here.
            indexInfo.version = 2;          // バージョン情報をフォーム用に変更（リーダーでフォーム作成を判断する為）
            indexInfo.recordCount = reader.formIndex.recordCount;
            indexInfo.size = reader.formIndex.size;
            indexInfo.dataList = new List<IndexData>();

            foreach (IndexData indexData in reader.formIndex.dataList)
            {
                // Seeks to each form record in the source body and copies exactly indexData.size
                // bytes.
                tempReader.BaseStream.Position = indexData.pointer;

                byte[] readedFormData = new byte[indexData.size];
                tempReader.Read(readedFormData, 0, readedFormData.Length);

                IndexData newIndexData = new IndexData();
                newIndexData.no = indexData.no;
                newIndexData.size = indexData.size;
                // The new pointer is the writer position before the copy, so it points to the
                // start of the copied record.
                newIndexData.pointer = (int)tempWriter.BaseStream.Position;
                tempWriter.Write(readedFormData);

                // Word/ExcelのWinActiveへの対応 --
                if (docHeader.productFlags)
                {
                    // ポインタを戻して４バイト分を整数１に変換して上書きする　---
                    tempWriter.BaseStream.Position -= 4;
                    // When productFlags is set, the writer steps back four bytes and overwrites
                    // the last four bytes of the copied form with the value 1. The position then
                    // ends where it was, so the next record follows directly.
                    tempWriter.Write(SWAP_ENDIAN_LONG(1));
                    // ポインタを戻して４バイト分を整数１に変換して上書きする　---
                }
                // Word/ExcelのWinActiveへの対応 --

                indexInfo.dataList.Add(newIndexData);
            }

            return indexInfo;
        }

        /// <summary>
        /// update情報からインデックス情報、データ情報の入力
        /// </summary>
        /// <param name="tempWriter">テンポラリライター</param>
        /// <param name="tempReader">テンポラリリーダー</param>
        /// <param name="pageList">ページ情報リスト</param>
        /// <param name="docIO">ドキュメントIO</param>
        /// <returns>インデックスデータ</returns>
        private IndexInfo WriteUpdateData(BinaryWriter tempWriter, BinaryReader tempReader, PreviewPageList pageList, DocumentIO docIO)
        {
            // The page index version is fixed at 3.
            IndexInfo indexInfo = new IndexInfo();
            indexInfo.version = 3;  // フォーム-1
            // The record count is pageList.Count, while the loop below adds one entry for every
            // source index in each page's range.
            indexInfo.recordCount = pageList.Count;
            indexInfo.dataList = new List<IndexData>();

            try
            {
                // Continuous read mode is active for the whole page loop, and the finally block
                // always ends it.
                reader.ReadContinuousStart();                                  // 連続読込モードを開始

                // Each PageInfo covers the source page indexes startIndex through endIndex, and
                // every one of them becomes its own record tagged with pageInfo.pageNo.
                for (int i = 0; i < pageList.AllPages; i++)
                {
                    PageInfo pageInfo = pageList.GetPageInfo(i);
                    // Example: with startIndex 4 and endIndex 6, source pages 4, 5 and 6 are
                    // written, and only page 6 can receive edit objects.
                    for (int j = pageInfo.startIndex; j <= pageInfo.endIndex; j++)
                    {
                        IndexData indexData = new IndexData();                 // 書き込み用インデックスデータ
                        indexData.no = pageInfo.pageNo;                        // ページ番号
                        indexData.pointer = (int)tempWriter.BaseStream.Position; // 現在のポインタ取得

                        // Edit objects are only attached to the last source page of the range.
                        if (pageInfo.endIndex == j)
                        {
                            // 注釈データの取得
                            CxObjectList editObjList = pageList.GetEditObjectList(i);

                            // A null or empty edit list falls through to the plain copy below,
                            // with no FED object loaded.
                            if (editObjList != null && editObjList.Count > 0)
                            {
                                // The FED object supplies the layer list used to choose a target
                                // layer and offset. It is disposed as soon as the record is
                                // written.
                                using (CxFedObject fedObj = reader.GetPageForAnnotation(j))
                                {
                                    indexData.size = WritePageDataRecord(tempWriter, tempReader, j, fedObj, editObjList); // ページデータの記述
                                }
                                indexInfo.dataList.Add(indexData);
                                continue;
                            }
                        }
                        // A page without edits gets its source data record copied as it is.
                        indexData.size = WritePageDataRecord(tempWriter, tempReader, j, null, null);
                        indexInfo.dataList.Add(indexData);
                    }
                }
            }
            finally
            {
                reader.ReadContinuousEnd();                                    // 連続読込モードを終了
            }


            return indexInfo;
        }

        /// <summary>
        /// baseのデータレコードのインデックス取得
        /// </summary>
        /// <param name="tempReader">映し元Reader</param>
        /// <param name="basePageData">映し元ページインデックス</param>
        /// <returns>映し元データレコードのインデックス情報</returns>
        private IndexInfo GetBaseDataRecordIndex(BinaryReader tempReader, IndexData basePageData)
        {
            // Seeks to the page's data record in the source body; the record index is read from
            // that position.
            tempReader.BaseStream.Position = basePageData.pointer;

            ReadUpdate read = new ReadUpdate();
            read.SetBinaryReader(tempReader);

            IndexInfo indexInfo = new IndexInfo();
            indexInfo.dataList = new List<IndexData>();
            // If the data record index cannot be read, BinarryError is called, and the index is
            // returned as it stands.
            if (!read.DataRecordIndexRead(ref indexInfo))
            {
                BinarryError();
            }

            return indexInfo;
        }

        /// <summary>
        /// baseのデータレコードの詳細情報一覧を取得
        /// </summary>
        /// <param name="tempReader">映し元Reader</param>
        /// <param name="baseDataRecordIndex">映し元データレコードインデックス</param>
        /// <returns>映し元データの付加情報一覧</returns>
        private DataItemLists GetDataItemListsOfBaseRecord(BinaryReader tempReader, IndexInfo baseDataRecordIndex)
        {
            // Every record in the index becomes one item holding its raw bytes, in index order.
            DataItemLists dataItemLists = new DataItemLists();

            foreach (IndexData baseRecordData in baseDataRecordIndex.dataList)
            {
                ReadEnumValue(typeof(EmBinaryUpdateType), baseRecordData.no, -1);

                // 連続読込をしているので、pointerの先頭への移動は不要
                dataItemLists.AddRange(
                        GetDataItemLists(tempReader.BaseStream, baseRecordData.pointer, baseRecordData.size, baseRecordData.no));
            }

            return dataItemLists;
        }

        /// <summary>
        /// 注釈用オブジェクトリストの付加情報一覧を取得
        /// </summary>
        /// <param name="layerIndex">レイヤのインデックス</param>
        /// <param name="cxObjectList">注釈データこみの編集オブジェクトリスト</param>
        /// <returns>編集オブジェクトリストの付加情報一覧</returns>
        private DataItemLists GetDataItemListsOfCxObjectList(int layerIndex, CxObjectList cxObjectList)
        {
            DataItemLists dataItemLists = new DataItemLists();
            // The edit objects are serialized into memory only to obtain their bytes; nothing is
            // written to the temporary file here.
            using (BinaryWriter writer = new BinaryWriter(new System.IO.MemoryStream()))
            {
                // 書き込みバイナリ作成
                WriteForm wForm = new WriteForm(writer, true);
                // An empty list yields an empty result, so no extra record is added.
                if (cxObjectList.Count > 0)
                {
                    //レイヤIndex値を書き込み
                    wForm.NumericWriteUint(layerIndex);
                    // The record starts with the layer index, followed by the serialized object
                    // list, which is the layout that the annotated GetDataItemLists checks.
                    wForm.ObjectListWrite(cxObjectList);
                    // The whole memory stream becomes one item with record type 4.
                    dataItemLists.AddRange(GetDataItemLists(writer.BaseStream, 0, (int)writer.BaseStream.Length, 4)); // DRtypeは4
                }
            }

            return dataItemLists;
        }

        /// <summary>
        /// baseのデータレコードの詳細情報一覧を取得（注釈付き）
        /// </summary>
        /// <param name="tempReader">映し元Reader</param>
        /// <param name="baseDataRecordIndex">映し元データレコードインデックス</param>
        /// <param name="fedObj">注釈追記後のFedObj</param>
        /// <param name="cxObjectList">注釈のオブジェクトリスト</param>
        /// <returns>映し元データの付加情報一覧</returns>
        private DataItemLists GetDataItemListsOfBaseRecord(BinaryReader tempReader, IndexInfo baseDataRecordIndex, CxFedObject fedObj, CxObjectList cxObjectList)
        {
            // Without edit objects, this is the same as a plain copy of the base record, with no
            // layer search or coordinate shift.
            if (cxObjectList == null || cxObjectList.Count == 0)
            {
                return GetDataItemListsOfBaseRecord(tempReader, baseDataRecordIndex);
            }
            // Stays 0 when no layer is visible at print time.
            int layerIndex = 0;
            Point pt = Point.Empty;
            {
                // 最上位の、表示されているレイヤに注釈レイヤーを書く

                //※とりあえず、１ページ目の最上位の、表示されているレイヤに
                if (cxObjectList.Count > 0)
                {
                    // Only the first page of the FED object is looked at when choosing a layer.
                    var layerList = fedObj.PageList[0].LayerList;
                    // Searches from the last layer backwards and stops at the first one that is
                    // visible at print time.
                    for (int i = layerList.Count - 1; i >= 0; i--)
                    {
                        if (layerList[i].VisibleAtPrint)
                        {
                            layerIndex = layerList[i].Index;
                            break;
                        }
                    }
                }
                // The layer's Index value is also used as its position in LayerList.
                CxLayer layer = fedObj.PageList[0].LayerList[layerIndex];
                // The shift is the negated sum of the layer and page offsets, truncated to int
                // before negation. Example: layer OffsetX 10 and page OffsetX 5.7 give (int)15.7 =
                // 15, so pt.X is -15.
                pt.X = (int)(layer.OffsetX + layer.Page.OffsetX) * (-1);
                pt.Y = (int)(layer.OffsetY + layer.Page.OffsetY) * (-1);
                // The objects are moved in place into the layer's coordinates. The finally block
                // moves them back by the opposite amount, so the caller's list keeps its original
                // positions.
                if (pt != Point.Empty)
                {
                    foreach (CxObject o in cxObjectList)
                    {
                        o.Offset(pt);
                    }
                }
            }
            // The try/finally makes sure the object shift is undone even when merging throws.
            try
            {
                var dataItemLists = new DataItemLists();
                // Tracks whether the objects were merged into an existing Draw record; if not, a
                // separate record is appended.
                bool hasAdd = false;
                foreach (var baseRecordData in baseDataRecordIndex.dataList)
                {
                    // Only Draw records are candidates for merging; all other types are copied as
                    // they are.
                    EmBinaryUpdateType type = (EmBinaryUpdateType)ReadEnumValue(
                            typeof(EmBinaryUpdateType), baseRecordData.no, -1);

                    if (type == EmBinaryUpdateType.Draw)
                    {
                        // This returns null when the record's layer index differs from the chosen
                        // one, or when building the merged bytes fails.
                        DataItemLists list = GetDataItemLists(tempReader.BaseStream, baseRecordData.pointer, baseRecordData.size, baseRecordData.no, layerIndex, cxObjectList);
                        // If several Draw records match the layer, each of them receives the edit
                        // objects.
                        if (list != null)
                        {
                            hasAdd = true;
                            dataItemLists.AddRange(list);
                        }
                        else
                        {
                            // A Draw record that does not match keeps its original bytes.
                            dataItemLists.AddRange(GetDataItemLists(tempReader.BaseStream, baseRecordData.pointer, baseRecordData.size, baseRecordData.no));
                        }
                    }
                    else
                    {
                        // 連続読込をしているので、pointerの先頭への移動は不要
                        dataItemLists.AddRange(GetDataItemLists(tempReader.BaseStream, baseRecordData.pointer, baseRecordData.size, baseRecordData.no));
                    }
                }
                // If no Draw record took the objects, they are added as their own record for the
                // chosen layer.
                if (!hasAdd)
                {
                    dataItemLists.AddRange(GetDataItemListsOfCxObjectList(layerIndex, cxObjectList));
                }
                return dataItemLists;
            }
            finally
            {
                // オブジェクトリストの座標を元に戻す
                {
                    // Negates the shift back. Example: -15 becomes 15, which restores each
                    // object's original X.
                    pt.X *= (-1);
                    pt.Y *= (-1);
                    if (pt != Point.Empty)
                    {
                        foreach (CxObject o in cxObjectList)
                        {
                            o.Offset(pt);
                        }
                    }
                }
            }
        }


        /// <summary>
        /// データレコードを利用した付加情報一覧を取得（注釈付き）
        /// </summary>
        /// <param name="baseStream">映し元Reader</param>
        /// <param name="readStartPosition">映し元ストリームの開始位置</param>
        /// <param name="readSize">映し元ストリームの読み込むバイト数</param>
        /// <param name="recordDataNo">映し元データレコードからのデータ種別</param>
        /// <param name="layerIndex">レイヤのインデックス</param>
        /// <param name="cxObjectList">注釈のオブジェクトリスト</param>
        /// <returns>付加情報一覧</returns>
        private DataItemLists GetDataItemLists(
                Stream baseStream,
                int readStartPosition,
                int readSize,
                int recordDataNo,
                int layerIndex,
                CxObjectList cxObjectList)
        {
            // The first four bytes of the record are read as the record's layer index.
            baseStream.Position = readStartPosition;
            byte[] readed = new byte[4];
            baseStream.Read(readed, 0, readed.Length);
            // The four bytes are turned into an int with BitConverter and then SWAP_ENDIAN_LONG,
            // the same conversion used for the count at offset 4.
            int i_layerIndex = BinaryCommon.SWAP_ENDIAN_LONG(BitConverter.ToInt32(readed, 0));
            // A record on another layer is left for the caller to copy unchanged.
            if (i_layerIndex != layerIndex)
            {
                return null;
            }
            // Rewinds to the start so that the full record, including the layer index, is read
            // into readed.
            baseStream.Position = readStartPosition;

            readed = new byte[readSize];
            baseStream.Read(readed, 0, readed.Length);

            // The existing object count is kept at byte offset 4, right after the layer index.
            int objectCount = SWAP_ENDIAN_LONG(BitConverter.ToInt32(readed, 4));
            try
            {
                using (BinaryWriter writer = new BinaryWriter(new System.IO.MemoryStream()))
                {
                    // 書き込みバイナリ作成
                    WriteForm wForm = new WriteForm(writer, true);
                    // Serializes the edit objects so their bytes can be appended to the existing
                    // record.
                    wForm.ObjectListWrite(cxObjectList);
                    byte[] formData = new byte[writer.BaseStream.Length];
                    writer.BaseStream.Position = 0;
                    writer.BaseStream.Read(formData, 0, formData.Length);

                    // The new count is the old count plus the edit objects. Example: 3 existing
                    // and 2 added give 5, which is written back at offset 4.
                    objectCount = SWAP_ENDIAN_LONG(cxObjectList.Count + objectCount);
                    byte[] objectCountBytes = BitConverter.GetBytes(objectCount);
                    objectCountBytes.CopyTo(readed, 4);

                    using (var ms = new System.IO.MemoryStream())
                    {
                        ms.Write(readed, 0, readed.Length);
                        // The merged record is the original bytes followed by the serialized list
                        // without its first four bytes.
                        ms.Write(formData, 4, formData.Length - 4);
                        ms.Position = 0;
                        readed = new byte[ms.Length];
                        ms.Read(readed, 0, (int)ms.Length);
                        ms.Dispose();
                    }
                    writer.Close();
                }
            }
            catch
            {
                // Any failure while building the merged bytes is reported as null, and the caller
                // then copies the record unchanged.
                return null;
            }
            // The size is the merged length, so it is larger than the original readSize.
            IndexData newData = new IndexData();
            newData.no = recordDataNo;
            newData.size = readed.Length;

            var itmLists = new DataItemLists();
            itmLists.Add(newData, readed);
            return itmLists;
        }

        /// <summary>
        /// データレコードを利用した付加情報一覧を取得
        /// </summary>
        /// <param name="baseStream">映し元Reader</param>
        /// <param name="readStartPosition">映し元ストリームの開始位置</param>
        /// <param name="readSize">映し元ストリームの読み込むバイト数</param>
        /// <param name="recordDataNo">映し元データレコードからのデータ種別</param>
        /// <returns>付加情報一覧</returns>
        private DataItemLists GetDataItemLists(Stream baseStream, int readStartPosition, int readSize, int recordDataNo)
        {
            // Copies exactly readSize bytes from readStartPosition as a single item; the record
            // type number stays the same.
            DataItemLists dataItemLists = new DataItemLists();

            // ページイメージまでのポインタ位置に移動
            baseStream.Position = readStartPosition;

            // Byte配列確保
            byte[] readBytes = new byte[readSize];
            // The record bytes are taken as they are, and the new size is the length of this
            // buffer.
            baseStream.Read(readBytes, 0, readBytes.Length);

            IndexData newData = new IndexData();
            newData.no = recordDataNo;
            newData.size = readBytes.Length;
            dataItemLists.Add(newData, readBytes);

            return dataItemLists;
        }

        /// <summary>
        /// DataRecord書き込み（ページオーバーライド用）
        /// </summary>
        /// <param name="tempWriter">テンポラリライター</param>
        /// <param name="tempReader">テンポラリリーダー</param>
        /// <param name="pageIndex">置き換える（オーバーライドする）ページインデックス</param>
        /// <param name="fedObj">映し元のFEDオブジェクト</param>
        /// <param name="cxObjectList">注釈のオブジェクトリスト</param>
        /// <returns>ページデータのサイズ</returns>
        private int WritePageDataRecord(BinaryWriter tempWriter, BinaryReader tempReader, int pageIndex, CxFedObject fedObj, CxObjectList cxObjectList)
        {
            // pageIndex is the position of the source page in the reader's page index, not a page
            // number.
            IndexData basePageData = reader.pageIndex.dataList[pageIndex];

            // 元データレコードのインデックス取得
            IndexInfo baseDataRecordIndex = GetBaseDataRecordIndex(tempReader, basePageData);

            // 元データレコードの一覧取得
            DataItemLists baseDataRecordItems = new DataItemLists();
            // Passing a null fedObj and a null list gives a plain copy of all items of the base
            // record.
            baseDataRecordItems.AddRange(GetDataItemListsOfBaseRecord(tempReader, baseDataRecordIndex, fedObj, cxObjectList));

            // The source page's index size is what gets passed to WriteDataRecord as its formNo
            // argument.
            WriteDataRecord(tempWriter, baseDataRecordItems, basePageData.size);

            // The size returned for the new page index entry is the source page's indexed size,
            // not the number of bytes written.
            return basePageData.size;
        }

        /// <summary>
        /// DataRecord書き込み（ページオーバーライド用）
        /// </summary>
        /// <param name="tempWriter">テンポラリライター</param>
        /// <param name="dataItemLists">DataRecordの付加情報</param>
        /// <param name="formNo">帳票番号</param>
        private void WriteDataRecord(BinaryWriter tempWriter, DataItemLists dataItemLists, int formNo)
        {
            // The index entries come straight from the item list and carry only number and size;
            // their order matches BinaryList.
            IndexInfo indexInfo = new IndexInfo();
            indexInfo.recordCount = dataItemLists.IndexDataList.Count;
            indexInfo.dataList = dataItemLists.IndexDataList;

            // 書き込みバイナリ作成
            WriteUpdate write = new WriteUpdate(tempWriter);
            // WriteUpdate writes the record at the current tempWriter position, which
            // WriteUpdateData has already stored as this page's pointer.
            write.WriteDataRecord(formNo, indexInfo, dataItemLists.BinaryList);
        }
        #endregion
    }
}
