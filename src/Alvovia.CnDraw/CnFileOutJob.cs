/*
 * Writes a job's document to a file, named either by a constructor argument or by
 * DocumentFileName, and reuses the document creation, start, print and end steps of
 * CnStreamOutJob. Each constructor builds the format-specific CnDocument through the inherited
 * CreateCnDocument. The file name is kept on that document, not on the job. StartJob puts a
 * directory check in front of the base start. Assigning a stream empties the stored file name.
 */
using System;
using Alvovia.CnDraw.Document;
using Alvovia.CnDraw.ExceptionInfo.Document;
using Alvovia.CnDraw.Constants;
using Alvovia.CnDraw.ExceptionInfo;
using System.IO;

namespace Alvovia.CnDraw
{
    /// <summary>
    /// ファイルを出力するジョブクラス
    /// CnDraw.CreateFileJob関数で生成する
    /// 出力するファイル名は指定コンストラクタ 又はDocumentFileNameプロパティにて指定
    /// </summary>
    public class CnFileOutJob : CnStreamOutJob
    {
        /// <summary>
        /// ストリームに出力するドキュメント種別、フォーマットを指定する
        /// </summary>
        /// <param name="type">ストリームに出力するドキュメント種別、フォーマット</param>
        public CnFileOutJob(ConFileType type)
        {
            CoReports.Logger.outLogFlg = false;
            CreateCnDocument(type);
            CoReports.WriteLogConstructor();
        }

        /// <summary>
        /// (コンストラクタ)CnFileOutJobクラスのインスタンスを初期化します。
        /// ファイルを出力するドキュメント種別、ファイル名、を指定する
        /// </summary>
        public CnFileOutJob(ConFileType type, string fileName)
        {
            CoReports.NullCheck(fileName);
            CoReports.Logger.outLogFlg = false;
            // The document has to exist before the file name is stored on it. cnDocument stays
            // null until CreateCnDocument assigns it.
            CreateCnDocument(type);
            cnDocument.documentFileName = fileName;
            CoReports.WriteLogConstructor();
        }

        #region 開始前処理
        /// <summary>
        /// ドキュメント出力開始
        /// </summary>
        internal override void StartJob(Alvovia.CnDraw.CnDraw draw, string outputName, string workPath)
         {
            // An empty DocumentPath skips the directory check. Any other path must name an
            // existing directory; otherwise the job is aborted and a CnCreateDocumentException
            // carrying the directory error key is reported instead of starting.
            if (draw.DocumentPath == string.Empty || Directory.Exists(draw.DocumentPath))
            {
                try
                {
                    base.StartJob(draw, outputName, workPath);
                }
                catch (Exception e)
                {
                    // Failures from the whole base start end here. That includes the CnJob start,
                    // which CnStreamOutJob.StartJob runs outside its own try. The job is aborted,
                    // a CnException goes back to the caller, and any other exception is passed to
                    // WriteLogMethod.
                    draw.AbortJob();
                    // 予想された例外はそのまま返す
                    if (e is Alvovia.CnDraw.ExceptionInfo.CnException)
                    {
                        throw e;
                    }
                    CoReports.WriteLogMethod(1, "", e);
                }
            }
            else
            {
                draw.AbortJob();
                CoReports.WriteLogMethod(draw.stackFrameNo + 1, "", new Alvovia.CnDraw.ExceptionInfo.Document.CnCreateDocumentException("Alvovia.CnDraw.Error.Directory"));
            }
            
        }
        #endregion

        

        #region プロパティ
        /// <summary>
        /// ストリーム情報を取得して、ファイルドキュメントのファイル名をクリアする
        /// </summary>
        public override System.IO.Stream Stream
        {
            get
            {
                CoReports.WriteLogProperty(1, this.outStream, null);
                return this.outStream;
            }
            set
            {
                CoReports.WriteLogProperty(1, this.outStream, null);
                this.outStream = value;
                //Streamに対してFileNameを使うことはないので情報があっては困る
                cnDocument.documentFileName = string.Empty;
            }
        }

        /// <summary>
        /// ドキュメントのファイル名を取得/設定する
        /// </summary>
        public string DocumentFileName
        {
            get
            {
                CoReports.WriteLogProperty(1, this.cnDocument.documentFileName, null);
                // The getter reads straight from the document, so after a stream has been assigned
                // through Stream it returns an empty string.
                return this.cnDocument.documentFileName;
            }
            set
            {
                CoReports.NullCheck(value);
                this.cnDocument.documentFileName = value;
                CoReports.WriteLogProperty(1, this.cnDocument.documentFileName, null);
            }
        }
        #endregion
    }
}
