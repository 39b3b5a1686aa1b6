/*
 * Renders forms into a format-specific CnDocument that writes to a stream, and serves as the base
 * for CnFileOutJob. CreateCnDocument maps ConFileType to the Xml, Binary, Pdf or Tiff document
 * class and passes this job to it. In the job lifecycle, StartJob hands the draw control's work
 * file, output name and paths to the document. Each PrintOut or OverlappedPrintOut then sends one
 * form together with the current printer changes and any extended character manager. EndJob closes
 * the document and reports a failed write, and AbortJob aborts the document before the CnJob
 * abort.
 */
using System;
using System.IO;
using Alvovia.CxCommon.Fed;
using Alvovia.CxCommon.Fed.Object;
using Alvovia.CxCommon.Util;
using Alvovia.CnDraw.Constants;
using Alvovia.CnDraw.Document;

namespace Alvovia.CnDraw
{
    /// <summary>
    /// ストリームにドキュメントを出力するクラスです。
    /// ストリームへ出力するときはこのクラスを使用します。
    /// </summary>
    public class CnStreamOutJob : CnJob
    {
        /// <summary>
        /// Receives every page. Created by CreateCnDocument; the protected constructor leaves it
        /// null until a subclass calls CreateCnDocument.
        /// </summary>
        internal CnDocument cnDocument;
        /// <summary>
        /// Output stream, set by the public constructor or the Stream setter. CnFileOutJob empties
        /// its file name when a stream is assigned here.
        /// </summary>
        internal Stream outStream;
        

        /// <summary>
        /// CnStreamOutJobオブジェクトのデフォルトコンストラクタ
        /// コンストラクタで生成されるモノを使用するときのみ、使用する
        /// </summary>
        protected CnStreamOutJob()
            : base()
        {
        }
        /// <summary>
        /// (コンストラクタ)CnStreamOutJobクラスのインスタンスを初期化します。
        /// </summary>
        public CnStreamOutJob(ConFileType type, Stream stream)
            : base()
        {
            CoReports.NullCheck(stream);
            CoReports.Logger.outLogFlg = false;
            // An unknown type is reported as unsupported by CreateCnDocument.
            this.CreateCnDocument(type);
            CoReports.WriteLogConstructor();
            this.outStream = stream;
        }

        /// <summary>
        /// ドキュメントファイルを取得する
        /// </summary>
        public CnDocument Document
        {
            get
            {
                CoReports.WriteLogProperty(1, this.cnDocument, null);
                return this.cnDocument;
            }
        }

        /// <summary>
        /// 取得する書き込みストリーム
        /// </summary>
        public virtual Stream Stream
        {
            get
            {
                CoReports.WriteLogProperty(1, this.outStream, null);
                return this.outStream;
            }
            set
            {
                CoReports.NullCheck(value);
                CoReports.WriteLogProperty(1, this.outStream, null);
                this.outStream = value;
            }
        }


        /// <summary>
        /// CnDocumentオブジェクトを作成する
        /// </summary>
        protected void CreateCnDocument(ConFileType type)
        {
            // Any value outside the four handled types leaves cnDocument as it was (null in a new
            // job) and reports CnUnsupportedException.
            switch (type)
            {
                case ConFileType.Xml:
                    this.cnDocument = new CnXmlDocument(this);
                    break;
                case ConFileType.Binary:
                    this.cnDocument = new CnBinaryDocument(this);
                    break;
                case ConFileType.Pdf:
                    this.cnDocument = new CnPdfDocument(this);
                    break;
                case ConFileType.Tiff:
                    this.cnDocument = new CnTiffDocument(this);
                    break;
                default:
                    // Frame 2 is the constructor that was given the type.
                    CoReports.WriteLogMethod(2, type, new Alvovia.CnDraw.ExceptionInfo.Supported.CnUnsupportedException());
                    break;
            }
        }



        #region 開始前処理
        /// <summary>
        /// ドキュメント出力開始
        /// </summary>
        /// <param name="draw">コントロール</param>
        /// <param name="outputName">書き込みストリーム名</param>
        /// <param name="workPath">ワークストリーム名</param>
        internal override void StartJob(CnDraw draw, string outputName, string workPath)
        {
            // The CnJob start runs first and outside the try below, so its exceptions are not
            // handled by this method.
            base.StartJob(draw, outputName, workPath);

            try
            {
                // The work file manager is given to the document before Start, which then receives
                // the document path, the output name and the work path.
                this.cnDocument.WorkFile = draw.WorkFile;
                // An empty outputName leaves the document's existing DocumentName unchanged.
                if (outputName.Length > 0)
                {
                    this.cnDocument.DocumentName = outputName;
                }
                // ドキュメントパスを渡す
                cnDocument.Start(draw.DocumentPath, outputName, workPath);
            }
            catch (Exception e)
            {
                // Any failure aborts the whole job through the draw control. A CnException is
                // rethrown to the caller; any other exception is passed to WriteLogMethod with
                // frame 1.
                draw.AbortJob();
                // 予想された例外はそのまま返す
                if (e is Alvovia.CnDraw.ExceptionInfo.CnException)
                {
                    throw e;
                }
                CoReports.WriteLogMethod(1, "", e);
            }
        }
        #endregion

        #region 終了処理
        /// <summary>
        /// ジョブキャンセル
        /// </summary>
        internal override void AbortJob()
        {
            // The document is aborted before CnJob's own abort runs.
            cnDocument.Abort();
            base.AbortJob();
        }

        /// <summary>
        /// ドキュメント出力終了
        /// </summary>
        internal override void EndJob()
        {
            // The result of End is kept while base.EndJob runs, so the base cleanup happens even
            // when End reports failure. A false result is then reported as
            // CnWriteDocumentException.
            bool isNotWriteEnd = cnDocument.End();
            base.EndJob();

            if (isNotWriteEnd == false)
            {
                CoReports.WriteLogMethod(2, "", new Alvovia.CnDraw.ExceptionInfo.Document.CnWriteDocumentException());
            }
        }

        #endregion

        #region プリント
        /// <summary>
        /// １ページ出力
        /// </summary>
        /// <param name="outForm"></param>
        internal override void PrintOut(CnForm outForm)
        {
            // A single page is printed as an overlapped print with a page break.
            OverlappedPrintOut(outForm, true);
        }
        /// <summary>
        /// １フォーム内ページ出力
        /// </summary>
        /// <param name="outForm"></param>
        /// <param name="pageBreak"></param>
        internal override void OverlappedPrintOut(CnForm outForm, bool pageBreak)
        {
            // After the CnJob print step, the form's printer list is cleared and refilled only
            // from cnPrinter.UpdateDataList, so with no printer the form goes out with an empty
            // list.
            base.PrintOut(outForm, pageBreak);

            outForm.DataCollection.PrintersList.Clear();
            if (cnPrinter != null)
            {
                foreach (Alvovia.CxCommon.Change.PropChange prop in cnPrinter.UpdateDataList)
                {
                    outForm.DataCollection.PrintersList.Add(prop);
                }
            }

            /* 拡張文字 */
            if ((this.extCharMng != null) && (this.extCharMng.IsExtCharFile() == true))
            {
                // The document gets the extended character manager only when one exists and it
                // reports an extended character file; otherwise the document keeps whatever
                // manager it had.
                cnDocument.ExtCharMng = this.extCharMng;
            }

            // OutputNullBlank selects 16 instead of 0 as the second argument to the document's
            // PrintOut.
            cnDocument.PrintOut(outForm, OutputNullBlank ? 16 : 0, pageBreak);
        }
        #endregion
    }
}
