/*
 * Holds the state of one report print job and drives it through a CnDraw. Start checks its
 * arguments and hands the job to CnDraw.StartJob. The internal StartJob opens any
 * external-character file, resets the page counter, marks the status Start and picks a printer.
 * Each internal PrintOut registers external characters for a form's objects and, with a page
 * break, counts a page. End and Abort go back through the stored CnDraw. Final and AbortJob return
 * the status to Stop, and Final also handles a job that produced no page.
 */
using System;
using Alvovia.CnDraw.Constants;
using Alvovia.CnDraw.ExceptionInfo;
using Alvovia.CnDraw.ExceptionInfo.ExtChar;
using Alvovia.CnDraw.ExceptionInfo.Job;
using Alvovia.CxCommon.ExtChar;
using Alvovia.CxCommon.Fed.Object;
using Alvovia.CxCommon.Util;

namespace Alvovia.CnDraw
{
    /// <summary>
    /// 帳票印刷プロセスの実行者を表すクラスです。
    /// </summary>
    /// <remarks>
    ///   帳票印刷においては次の手順でジョブを行います。<br/> 
    ///   CnDrawクラスをインスタンス化後、StartJobメソッドまたはStartFileOutJobメソッドでジョブを開始し、 PrintOutメソッドで帳票の印刷を行います。<br/> 
    ///   印刷後はEndJobメソッドでジョブを終了します。<br/> 
    ///   また、緊急時にはAbortJobメソッドで印刷ジョブを中止することが可能です。
    /// </remarks>
    public class CnJob
    {
        /// <summary>
        /// Print name used when none is given; Start also substitutes it for this call when an
        /// empty string is passed.
        /// </summary>
        private const string DEFAULT_OUTPUT_NAME = "CoReports Document";
        private bool printerCheck = false;
        private bool nullBlank = false;
        /// <summary>
        /// Zero while no job runs: StartJob sets it to 1, each page-break PrintOut adds one, and
        /// Final sets it back to 0.
        /// </summary>
        private int currentPage = 0;
        /// <summary>
        /// Becomes Start only in StartJob and returns to Stop in Final or AbortJob.
        /// </summary>
        private ConJobStatus status = ConJobStatus.Stop;
        private string outputName = DEFAULT_OUTPUT_NAME;
        /// <summary>
        /// Set by StartJob to the CnDraw running the job. End and the logging in Final read it, and
        /// Abort skips the job call while it is still null.
        /// </summary>
        protected CnDraw cnDraw = null;
        /// <summary>
        /// An empty string means no external-character file. Final clears it after a job that used
        /// one, so it has to be set again before each such job.
        /// </summary>
        private string extCharFile = "";
        /// <summary>
        /// Created and opened in StartJob only when extCharFile is set; PrintOut does no
        /// external-character work while it is null.
        /// </summary>
        protected ExtCharManager extCharMng = null;
        /// <summary>
        /// Turns true on the first page-break PrintOut of a job; Final uses it to detect a job that
        /// produced no page.
        /// </summary>
        private bool isPrintOut = false;
        /// <summary>
        /// If still null when StartJob runs, the CnDraw's active printer is taken and stays
        /// assigned afterwards.
        /// </summary>
        internal CnPrinter cnPrinter = null;
        /// <summary>
        /// Copy of NullBlank taken at StartJob, so changing NullBlank during a running job does not
        /// change what the job uses.
        /// </summary>
        private bool outputNullBlank = false;

        internal CnJob()
        {
        }

        /// <summary>
        /// プリンタのチェック方法を取得または設定します。
        /// </summary>
        /// <value>
        /// <see langword="true"/>：プリンタがアクティブかどうかで印刷可能かをチェックします。<br/>
        /// <see langword="false"/>：プリンタが存在するかどうかチェックします。
        /// </value>
        /// <remarks>
        ///   デフォルト値はfalseです。
        /// </remarks>
        public bool PrinterCheck
        {
            get
            {
                CoReports.WriteLogProperty(1, this.printerCheck, null);
                return this.printerCheck;
            }
            set
            {
                this.printerCheck = value;
                CoReports.WriteLogProperty(1, this.printerCheck, null);
            }
        }

        /// <summary>
        /// データを印刷しない値がnullの時、空白を表示するかどうかを取得または設定します。
        /// </summary>
        /// <value>
        /// <see langword="true"/>：印刷しない値がnullの時、null値を空白に変換し、
        /// FORM定義に掛かれているオブジェクトを配置します。<br/>
        /// <see langword="false"/>：印刷しない値がnullの時、null値を空白に変換しますが、 
        /// オブジェクトは配置しません。
        /// </value>
        /// <remarks>
        ///   デフォルト値は<see langword="false"/>です。
        /// </remarks>
        public bool NullBlank
        {
            get
            {
                CoReports.WriteLogProperty(1, this.nullBlank, null);
                return this.nullBlank;
            }
            set
            {
                this.nullBlank = value;
                CoReports.WriteLogProperty(1, this.nullBlank, null);
            }
        }

        /// <summary>
        /// 印刷名を取得または設定します。
        /// </summary>
        /// <value>
        /// 任意の印刷名。<br/> 
        /// ジョブ開始時にOutputName指定していない場合、"CoReports Document"が設定されます。
        /// </value>
        /// <exception cref="CnNullException">
        ///   印刷名にNullが設定された場合。
        /// </exception>
        public string OutputName
        {
            get
            {
                CoReports.WriteLogProperty(1, this.outputName, null);
                return this.outputName;
            }
            set
            {
                CoReports.NullCheck(value);
                this.outputName = value;
                CoReports.WriteLogProperty(1, this.outputName, null);
            }
        }

        /// <summary>
        /// 印刷ジョブ実行状態を取得します。
        /// </summary>
        /// <value>
        ///   <see cref="ConJobStatus"/>の有効な値(<see cref="ConJobStatus.Start"/>または、
        ///   <see cref="ConJobStatus.Stop"/>)
        /// </value>
        public ConJobStatus Status
        {
            get
            {
                CoReports.WriteLogProperty(1, this.status, null);
                return this.status;
            }
        }

        /// <summary>
        ///   現在処理中のページイメージのページ番号を取得します。
        /// </summary>
        /// <value>
        ///   ページ番号
        /// </value>
        public int CurrentPage
        {
            get
            {
                CoReports.WriteLogProperty(1, this.currentPage, null);
                return this.currentPage;
            }
        }

        /// <summary>
        /// 外字定義ファイルパス名を取得または設定します。
        /// </summary>
        /// <value>
        /// 外字定義ファイルパス名 <br/>
        /// </value>
        /// <remarks>
        /// Nullは設定できません。
        /// </remarks>
        /// <exception cref="CnNullException">
        /// 外字定義ファイルパス名にNullが設定された場合。
        /// </exception>
        public string ExtCharFile
        {
            get
            {
                CoReports.WriteLogProperty(1, this.extCharFile, null);
                return this.extCharFile;
            }
            set
            {
                CoReports.NullCheck(value);
                this.extCharFile = value;
                CoReports.WriteLogProperty(1, this.extCharFile, null);
            }
        }

        /// <summary>
        /// 使用するCnPrinterクラスのインスタンスを取得または設定します。
        /// </summary>
        /// <value>
        ///使用するCnPrinterクラスインスタンス
        /// </value>
        /// <remarks>
        /// 印刷するプリンタを設定します。<br/>
        /// ジョブ開始後にプリンタを変更することは、できません。<br/>
        /// </remarks>
        /// <exception cref="CnNullException">
        /// 使用するCnPrinterにnullが指定された場合
        /// </exception>
        /// <exception cref="CnJobAlreadyStartedException">
        /// ジョブが開始している状態でCnPrinterプロパティを変更した場合
        /// </exception>
        public CnPrinter CnPrinter
        {
            get
            {
                CoReports.WriteLogProperty(1, this.cnPrinter, null);
                return this.cnPrinter;
            }
            set
            {
                // While the status is Start, a CnJobAlreadyStartedException is handed to
                // WriteLogMethod before the assignment line.
                if (this.status == ConJobStatus.Start)
                {
                    CoReports.WriteLogMethod(1, "", new CnJobAlreadyStartedException());
                }
                cnPrinter = value;
                CoReports.WriteLogProperty(1, this.cnPrinter, null);
            }
        }

        internal bool OutputNullBlank
        {
            get
            {
                return this.outputNullBlank;
            }
        }

        internal CnDraw CnDraw
        {
            get
            {
                return this.cnDraw;
            }
        }

        /// <summary>
        /// ジョブを開始します。
        /// </summary>
        /// <param name="draw">
        ///   <see cref="CnDraw"/>クラス
        /// </param>
        /// <exception cref="CnJobAlreadyStartedException">
        ///   既にジョブが開始されている場合
        /// </exception>
        /// <exception cref="CnNullException">
        ///   drawにnullが指定された場合
        /// </exception>
        public void Start(CnDraw draw)
        {
            // The logger's outLogFlg is cleared, and the current OutputName is passed on as the
            // print name.
            CoReports.Logger.outLogFlg = false;
            this.Start(draw, this.OutputName);
        }

        /// <summary>
        /// 印刷名を指定してジョブを開始します。
        /// </summary>
        /// <param name="draw">
        ///   <see cref="CnDraw"/>クラス
        /// </param>
        /// <param name="outputName">
        ///  印刷名(DEFAULT_OUTPUT_NAME)
        /// </param>
        /// <exception cref="CnJobAlreadyStartedException">
        ///   既にジョブが開始されている場合
        /// </exception>
        /// <exception cref="CnNullException">
        ///   draw、または、outputNameにnullが指定された場合
        /// </exception>
        public void Start(CnDraw draw, string outputName)
        {
            CoReports.Logger.outLogFlg = false;

            CoReports.NullCheck(draw);
            CoReports.NullCheck(outputName);

            // An empty name is replaced by the default only for this call and OutputName keeps its
            // previous value; a non-empty name is also stored in OutputName.
            if (outputName == "")
            {
                outputName = DEFAULT_OUTPUT_NAME;
            }
            else
            {
                this.OutputName = outputName;
            }
            // stackFrameNo is 2 while StartJob runs and is set back to 1 afterwards; log calls
            // such as those in the internal StartJob and Final add 2 to it.
            draw.stackFrameNo = 2;
            draw.StartJob(this, outputName);
            draw.stackFrameNo = 1;
            CoReports.WriteLogMethod(1, "", null);
        }

        /// <summary>
        /// 現在のジョブを中止します。
        /// </summary>
        public void Abort()
        {
            // While cnDraw is null, which holds until the first StartJob, only the log call runs.
            if (this.cnDraw != null)
            {
                CoReports.Logger.outLogFlg = false;
                this.cnDraw.AbortJob(this);
            }
            CoReports.WriteLogMethod(1, "", null);
        }

        /// <summary>
        /// ジョブを終了して、<see cref="CnDraw"/>がコントロールしている
        /// すべてのドキュメントデータをメモリの解放と、出力デバイスへのアウトプットを行います。
        /// </summary>
        /// <exception cref="CnNoPageException">
        ///   印刷ページが0の状態でEndJobした場合。
        /// </exception>
        public void End()
        {
            // Requires a job started through StartJob, the only place cnDraw is set; stackFrameNo
            // is raised around EndJob the same way as in Start.
            CoReports.Logger.outLogFlg = false;
            this.cnDraw.stackFrameNo = 2;
            this.cnDraw.EndJob(this);
            this.cnDraw.stackFrameNo = 1;
            CoReports.WriteLogMethod(1, "", null);
        }

        /// <summary>
        /// OutForm出力を実行します。(改ページあり)
        /// </summary>
        /// <param name="outForm">帳票データ</param>
        internal virtual void PrintOut(CnForm outForm)
        {
            this.PrintOut(outForm, true);
        }

        /// <summary>
        /// OutForm出力を実行します。
        /// </summary>
        /// <param name="outForm">帳票データ</param>
        /// <param name="pageBreak">改ページのON/OFF<br/>
        /// trueだったら改ページあり、falseだったら改ページ無し</param>
        internal virtual void PrintOut(CnForm outForm, bool pageBreak)
        {
            // External characters are handled only when StartJob opened a definition file. The
            // form's own FedObject is processed first, then every object in every layer of the
            // form's DrawObjectList.
            try
            {
                // 外字定義ファイルの読み込みチェック
                if (this.extCharMng != null)
                {
                    if (this.extCharMng.IsExtCharFile() == true)
                    {
                        // The font lists go to the manager before any external-character list is
                        // built.
                        extCharMng.SetFontList(outForm.FedObject.FontList, outForm.CnDraw.AddFontList);
                        extCharMng.CreateExtCharList(outForm.FedObject);

                        // objectListの中身
                        //   →　キー　レイヤNo(p)、レイヤ内オブジェクトリスト
                        foreach (int p in outForm.DataCollection.DrawObjectList.Keys)
                        {
                            CxObjectList objectList = (CxObjectList)outForm.DataCollection.DrawObjectList[p];

                            foreach (CxObject obj in objectList)
                            {
                                extCharMng.CreateExtCharList(obj);
                            }
                        }
                    }
                }
            }
            catch (Exception e)
            {
                // ジョブ中断
                this.Abort();
                // After Abort has stopped the job, the exception is handed to WriteLogMethod with
                // frame level 2.
                CoReports.WriteLogMethod(2, "", e);
            }

            // 改ページ有の場合
            if (pageBreak == true)
            {
                // Only page-break calls count pages. Starting from 1 after StartJob, two such
                // calls leave CurrentPage at 3. Calls with pageBreak false leave both the count
                // and isPrintOut unchanged.
                this.currentPage++;
                this.isPrintOut = true;
            }
        }

        /// <summary>
        /// Empty in this class; derived job types may override it.
        /// </summary>
        internal virtual void OverlappedPrintOut(CnForm outForm, bool pageBreak)
        {
        }

        internal virtual void StartJob(CnDraw draw, string outputName, string workPath)
        {
            if (((this.extCharFile != null) && (!this.extCharFile.Equals("")))) //外字定義ファイルを使用する場合
            {
                string filePath = "";

                GetFile getFile = new GetFile();
                // FindFile searches draw.DataPath for the file name and fills filePath through
                // ref. A result of -1 counts as not found and is logged as a NotFile CnException.
                long fileSearch = getFile.FindFile(ref filePath, draw.DataPath, this.extCharFile, true);
                if (fileSearch == -1)
                {
                    CoReports.WriteLogMethod(2, this.extCharFile, new CnException("Alvovia.CnDraw.Error.NotFile"));
                }

                // A new ExtCharManager is made for every job that names a file. If opening fails,
                // a CnExtCharFileException is logged with frame level stackFrameNo plus 2.
                this.extCharMng = new ExtCharManager();
                if (this.extCharMng.ExtFileOpen(filePath) == false)
                {
                    CoReports.WriteLogMethod(draw.stackFrameNo + 2, "", new CnExtCharFileException());
                }
            }

            // Job state is reset: page 1, nothing printed yet, status Start, the CnDraw stored,
            // and the NullBlank setting captured for this job.
            this.currentPage = 1;
            this.isPrintOut = false;
            this.status = ConJobStatus.Start;
            this.cnDraw = draw;
            this.outputNullBlank = nullBlank;

            // A printer assigned through CnPrinter before the job takes precedence over the
            // CnDraw's active printer.
            if (cnPrinter == null)
            {
                cnPrinter = cnDraw.activePrinter;
            }
            if (cnPrinter != null)
            {
                try
                {
                    // Synchronize runs only when the printer's Synchronizing flag is set. Its
                    // exceptions are rethrown for a CnPrintOutJob and ignored for every other job
                    // type.
                    if (cnPrinter.Synchronizing)
                    {
                        cnPrinter.Synchronize();
                    }
                }
                catch (Exception e)
                {
                    if (this is CnPrintOutJob)
                    {
                        throw e;
                    }
                }
            }
        }

        internal virtual void EndJob()
        {
            this.Final();
        }

        internal void Final()
        {
            // The status goes to Stop first; then the external-character file is released and the
            // page count reset.
            this.status = ConJobStatus.Stop;

            if ((this.extCharFile != null) && (!this.extCharFile.Equals("")))   //外字定義ファイルを使用する場合
            {
                // The file name is cleared even if no manager exists, and the manager is closed
                // only when it reports an open file.
                this.extCharFile = "";

                if (this.extCharMng != null)
                {
                    if (this.extCharMng.IsExtCharFile() == true)
                    {
                        this.extCharMng.ExtFileClose();
                    }
                }
            }

            this.currentPage = 0;

            // A job without any page-break PrintOut counts as a no-page job. For a CnFileOutJob
            // with no Stream, the file named by its Document is deleted; then a CnNoPageException
            // is logged with frame level stackFrameNo plus 2.
            if (!this.isPrintOut)
            {
                if (this is CnFileOutJob && (this as CnFileOutJob).Stream == null)
                {
                    System.IO.File.Delete(((CnFileOutJob)this).Document.documentFileName);
                }

                CoReports.WriteLogMethod(this.cnDraw.stackFrameNo + 2, "", new CnNoPageException());
            }
        }

        internal virtual void AbortJob()
        {
            // Unlike Final, this only changes the status; the external-character file name, the
            // manager and the page count stay as they are.
            this.status = ConJobStatus.Stop;
        }
    }
}
