/*
 * Hosts the report drawing component that owns the opened forms, the printer list, the active
 * printer and the list of started jobs, and routes printing through them. Construction fills the
 * printer list and picks the system default printer, falling back to the list's first entry. Forms
 * are opened from a path or from a stream, which is first copied to a temporary work file, and
 * each opened form is registered in the form collection. Jobs are started, ended or aborted
 * through the job list, and PrintOut sends a form to every job in that list after checking that at
 * least one is started. Many public members switch off the shared logger flag while they work and
 * write one log entry at the end only when logging was on at entry.
 */
namespace Alvovia.CnDraw {
    using System;
    using System.ComponentModel;
    using System.Drawing;
    using System.Windows.Forms;
    using System.Drawing.Printing;
    using System.Collections.Generic;
    using System.IO;
    using System.Reflection;
    using system = System;
    using Alvovia.CxCommon.Fed;
    using Alvovia.CxCommon.Change;
    using Alvovia.CxCommon.Util;
    using Alvovia.CxCommon.Fed.Object;
    using Alvovia.CxCommon.Draw;
    using Alvovia.CxCommon.CoReportsFile;
    using Alvovia.CxCommon.Fed.Printer;
    using Alvovia.CnDraw.ExceptionInfo;
    using Alvovia.CnDraw.ExceptionInfo.Printer;
    using Alvovia.CnDraw.ExceptionInfo.Form;
    using Alvovia.CnDraw.ExceptionInfo.Job;
    using Alvovia.CxCommon.Control;
        /// <summary>
        /// CoReports帳票描画コンポーネントです。
        /// </summary>
        [ToolboxBitmap(typeof(CnDraw), "bmpIcon.bmp")]
        public class CnDraw : System.ComponentModel.Component {
            #region メンバ

            /// <summary>
            /// Static, so one converter is shared by every CnDraw instance and is created when the
            /// type is first used.
            /// </summary>
            internal static UnitConv unitConvert = new UnitConv();
            /// <summary>
            /// Defaults to hundredths of a millimetre, and Initialize puts it back to this value.
            /// </summary>
            Constants.ConUnit unit = Constants.ConUnit.Mm100; /*  単位  */
            #region 作業ディレクトリ
            /// <summary>
            /// Starts empty. It is passed to the WorkFile, to temporary file naming in
            /// OpenForm(Stream), to FormIO.Read and to each job when it starts.
            /// </summary>
            string workPath = ""; /*  作業ディレクトリ  */
            /// <summary>
            /// Used as the search directory by FindFile and FindUrlFile when OpenForm resolves a
            /// form name.
            /// </summary>
            string formPath = ""; /*  帳票定義ファイル格納ディレクトリ  */
            /// <summary>
            /// This value and documentPath are only stored and returned by their properties in this
            /// class.
            /// </summary>
            string dataPath = ""; /*  データファイル格納ディレクトリ  */
            string documentPath = ""; /*  ドキュメント作成ディレクトリ  */
            #endregion
            /// <summary>
            /// Holds every form registered by OpenForm. CloseForm removes single entries, and
            /// Initialize and Dispose close all of them.
            /// </summary>
            CnForms cnForms = new CnForms(); /*  CnForm  */
            GetFile getFile = new GetFile(); /*  ファイル取得  */
            private System.ComponentModel.Container components = null;
            CxFontList addFontList = new CxFontList(); /*  追加フォントリスト  */
            /// <summary>
            /// Fallback printer for ShowPrinterSetup(CnJob) when the job has no printer of its own.
            /// It is set by Init, Initialize, ShowPrinterSetup(string) and the ActivePrinter
            /// setter.
            /// </summary>
            internal CnPrinter activePrinter;  /*  現在選択されているプリンタ  */
            /// <summary>
            /// Takes the first job of a StartJob call when no active job is set yet, and is cleared
            /// when that job is ended or aborted.
            /// </summary>
            CnJob activeJob;   /*  アクティブなジョブ  */
            CnPrinters cnPrinters;  /*  プリンタ  */
            /// <summary>
            /// Created with an empty work path. The WorkPath setter updates it, and Dispose
            /// disposes it and sets it to null, which is why later uses check for null.
            /// </summary>
            WorkFile workFile = new WorkFile("");
            /// <summary>
            /// Created on first use and then reused by both ShowPrinterSetup overloads.
            /// </summary>
            System.Windows.Forms.PrintDialog printDialog;   /*  プリントダイアログ  */
            /// <summary>
            /// Frame count handed to WriteLogMethod for the already-started and not-started job
            /// reports.
            /// </summary>
            internal int stackFrameNo = 1; /*  スタックフレーム数  */
            /// <summary>
            /// Keeps its default value until SetTrial is called. OpenForm copies it into the header
            /// of each form it opens.
            /// </summary>
            EmProductFlags productFlags;
            /// <summary>
            /// Default printer name captured in Init. It stays empty when no printer is installed
            /// or the lookup failed, and Initialize uses it to restore the printer.
            /// </summary>
            private string defualtParinterName = string.Empty;
            /// <summary>
            /// Starts at Level2. DrawLevel converts it to and from the public enum, and InDrawLevel
            /// returns it unconverted.
            /// </summary>
            private EmDrawLevel emDrawLevel = EmDrawLevel.Level2;
            /// <summary>
            /// Jobs that were started and not yet ended or aborted. The parameterless EndJob and
            /// AbortJob work on a copied array, so removing entries while they loop is safe.
            /// </summary>
            private List<CnJob> cnJobs = new List<CnJob>(); /*  開始されているジョブ  */
        #endregion

            #region コンストラクタ

            /// <summary>
            /// CnDrawコンストラクタです。
            /// </summary>
            public CnDraw(System.ComponentModel.IContainer container) {
                ///
                /// Windows.Form コンポーネント デザイナ サポートに必要です。
                ///
                container.Add(this);
                // InitializeComponent has an empty body, so the container only registers this
                // component.
                InitializeComponent();

                // Both constructors end in Init, so the printer list and active printer are set
                // however the component is created.
                this.Init();
            }
            /// <summary>
            /// CnDrawデフォルトコンストラクタです。
            /// </summary>
            public CnDraw() {
                this.Init();
            }
            /// <summary>
            /// The finalizer calls Dispose(false), so the managed cleanup in Dispose(bool) is skipped
            /// on the finalizer thread when the component was never disposed.
            /// </summary>
            ~CnDraw() {
                this.Dispose(false);
            }

            /// <summary>
            /// 初期化処理
            /// </summary>
            private void Init() {
                // Logging is switched off while the printer list is built and the default printer
                // is looked up, and switched on again at the end of Init.
                CoReports.Logger.outLogFlg = false;
                #region プリンタ
                cnPrinters = new CnPrinters();
                // Hands this component to the printer collection before any printer is looked up.
                cnPrinters.SetMember(this);

                //システムの既定プリンタを設定
                if (CxPrinterList.GetInstalledPrintersCount() > 0) {
                    // A temporary PrintDocument is used only to read the system default printer
                    // name from its PrinterSettings, and it is disposed right after.
                    PrintDocument tmpPrinter = new PrintDocument();
                    try {
                        defualtParinterName = tmpPrinter.PrinterSettings.PrinterName;
                        activePrinter = cnPrinters.Item(defualtParinterName);
                    } catch {
                        // If reading the name or looking it up throws, the name is cleared, so
                        // Initialize later falls back to the first printer as well.
                        defualtParinterName = string.Empty;
                    }
                    tmpPrinter.Dispose();
                }

                //プリンタリストにプリンタが見つからなかった場合は最初のプリンタを設定
                if (activePrinter == null) {
                    // This is reached when no printer is installed or the default name was not
                    // resolved. For example, with two listed printers and an unresolved default,
                    // the first of them becomes active.
                    activePrinter = cnPrinters[0];
                }
                #endregion
                CoReports.Logger.outLogFlg = true;
            }

            #endregion

            #region デストラクタ
            /// <summary>
            /// リソース破棄処理
            /// </summary>
            protected override void Dispose(bool disposing) {
                // Managed members are touched only when disposing is true.
                if (disposing) {
                    if (components != null) {
                        components.Dispose();
                    }
                    // Forms and printers are released only when disposing is true, so this does
                    // not run from the finalizer.
                    cnForms.CloseAllForm();
                    cnPrinters.Clear();
                }
                // The work file is released on both paths and then set to null, so a second
                // Dispose skips it.
                if (workFile != null) {
                    workFile.Dispose();
                    workFile = null;
                }
                base.Dispose(disposing);
            }
            #endregion

            private void InitializeComponent() {
            }

            #region プロパティ

            /// <summary>
            /// 描画時の座標系単位です。
            /// </summary>
            [Description("描画時の座標系単位です。")]
            public Constants.ConUnit Unit {
                get {
                    // Each getter and setter in this region writes a property log entry carrying
                    // the current value.
                    CoReports.WriteLogProperty(1, unit, null);
                    return unit;
                }
                set {
                    unit = value;
                    CoReports.WriteLogProperty(1, unit, null);
                }
            }

            /// <summary>
            /// 指定された作業ディレクトリにテンポラリファイルを格納します。  
            /// </summary>
            [Description("指定された作業ディレクトリにテンポラリファイルを格納します。")]
            public string WorkPath {
                get {
                    CoReports.WriteLogProperty(1, this.workPath, null);
                    return this.workPath;
                }
                set {
                    CoReports.NullCheck(value);
                    this.workPath = value;
                    // Forwarded to the work file so that temporary files are created under the new
                    // directory.
                    workFile.WorkPath = this.workPath;
                    CoReports.WriteLogProperty(1, this.workPath, null);
                }
            }

            /// <summary>
            /// フォームファイルが格納されているディレクトリです。
            /// </summary>
            [Description("フォームファイルが格納されているディレクトリです。")]
            public string FormPath {
                get {
                    CoReports.WriteLogProperty(1, this.formPath, null);
                    return this.formPath;
                }
                set {
                    CoReports.NullCheck(value);
                    this.formPath = value;
                    CoReports.WriteLogProperty(1, this.formPath, null);
                }
            }

            /// <summary>
            /// データファイルが格納されているディレクトリです。
            /// </summary>
            [Description("データファイルが格納されているディレクトリです。")]
            public string DataPath {
                get {
                    CoReports.WriteLogProperty(1, this.dataPath, null);
                    return this.dataPath;
                }
                set {
                    CoReports.NullCheck(value);
                    this.dataPath = value;
                    CoReports.WriteLogProperty(1, this.dataPath, null);
                }
            }

            /// <summary>
            /// ドキュメントを作成するディレクトリです。
            /// </summary>
            [Description("ドキュメントを作成するディレクトリです。")]
            public string DocumentPath {
                get {
                    CoReports.WriteLogProperty(1, this.documentPath, null);
                    return this.documentPath;
                }
                set {
                    CoReports.NullCheck(value);
                    this.documentPath = value;
                    CoReports.WriteLogProperty(1, this.documentPath, null);
                }
            }

            /// <summary>
            /// CnFormを取得します。
            /// </summary>            
            [Browsable(false)]
            public CnForms CnForms {
                get {
                    CoReports.WriteLogProperty(1, this.cnForms, null);
                    return this.cnForms;
                }
            }

            /// <summary>
            /// 現在の出力先プリンタ名を取得、設定します。
            /// </summary>
            [EditorBrowsable(EditorBrowsableState.Never)]
            [Browsable(false)]
            [Obsolete("今後はCnJob.CnPrinterを使用してください。")]
            public CnPrinter ActivePrinter {
                get {
                    CoReports.WriteLogProperty(1, this.activePrinter, null);
                    return this.activePrinter;
                }
                set {
                    // A null value is ignored and the current printer is kept, though the log
                    // still records the value that was passed.
                    if (value != null) {
                        this.activePrinter = value;
                    }
                    CoReports.WriteLogProperty(1, value, null);
                }
            }

            /// <summary>
            /// 現在のジョブを取得します。
            /// </summary>
            [EditorBrowsable(EditorBrowsableState.Never)]
            [Browsable(false)]
            [Obsolete("今後はCnDraw.ActiveJobsを使用してください。")]
            public CnJob ActiveJob {
                get {
                    CoReports.WriteLogProperty(1, this.activeJob, null);
                    return this.activeJob;
                }
            }

            /// <summary>
            /// 現在アクティブになっているジョブを取得します。
            /// </summary>
            [Browsable(false)]
            public CnJob[] ActiveJobs {
                get {
                    // ToArray returns a new array, so changing it does not affect the internal job
                    // list.
                    return cnJobs.ToArray();
                }
            }

            /// <summary>
            /// サポートしているプリンタの一覧を取得します。
            /// </summary>
            [Browsable(false)]
            public CnPrinters CnPrinters {
                get {
                    CoReports.WriteLogProperty(1, this.cnPrinters, null);
                    return this.cnPrinters;
                }
            }

            /// <summary>
            /// ManagedModeはサポート対象外です。
            /// </summary>
            [EditorBrowsable(EditorBrowsableState.Never)]
            [Browsable(false)]
            public bool ManagedMode {
                get {
                    // Always reports true, and the setter discards any value.
                    return true;
                }
                set {
                }
            }

            /// <summary>
            /// 描画レベルを指定します。
            /// </summary>
            [Description("描画レベルを指定します。")]
            public Constants.ConDrawLevel DrawLevel {
                get {
                    // Converted in both directions by EnumConv between the public ConDrawLevel and
                    // the internal EmDrawLevel.
                    return EnumConv.DrawLevelToEnum(emDrawLevel);
                }
                set {
                    emDrawLevel = EnumConv.EnumToDrawLevel(value);
                }
            }

            /// <summary>作業ファイル</summary>
            internal WorkFile WorkFile {
                get {
                    return workFile;
                }
            }

            /// <summary>ライブラリの項目レベル</summary>
            internal EmDrawLevel InDrawLevel {
                get {
                    return emDrawLevel;
                }
            }

            #endregion

            #region 全体処理

            /// <summary>
            /// すべてのプロパティ、メソッド、イベント、定義情報等を初期化します。
            /// </summary>
            /// <remarks>
            /// <para>動作条件：ジョブなし、印刷中のフォームなしの状態時こメソッドを実行できます。</para>
            /// <para>不正な用法：ジョブを開始した状態、印刷中状態等でメソッドを実行する。</para>
            /// </remarks>
            public void Initialize() {
                // Logging stays off while the reset steps run, and one method log entry is written
                // at the end.
                CoReports.Logger.outLogFlg = false;

                // Aborts every job in the job list that is not already stopped before the forms
                // are closed.
                this.AbortJob();
                cnForms.CloseAllForm();
                activeJob = null;
                unit = Constants.ConUnit.Mm100;

                //システムの既定プリンタを設定
                if (defualtParinterName != string.Empty) {
                    activePrinter = cnPrinters.Item(defualtParinterName);                    
                } else {
                    activePrinter = cnPrinters[0];
                }

                // Each printer's own settings are reset as well as the active choice.
                foreach (CnPrinter cnPr in cnPrinters) {
                    cnPr.Initialize();
                }

                if (workFile != null) {
                    // Removes the temporary files created through the work file; this step is
                    // skipped after Dispose has nulled the work file.
                    workFile.RemoveAllWorkFile();
                }
                CoReports.WriteLogMethod(1, "", null);
            }

            /// <summary>
            /// バージョンを表示するダイアログを表示させます。
            /// </summary>
            public void AboutBox() {
                AboutBox aboutbox = new AboutBox();
                System.Drawing.ToolboxBitmapAttribute tbba = new System.Drawing.ToolboxBitmapAttribute(this.GetType());
                Assembly thisAssembly = Assembly.GetExecutingAssembly();
                // The icon and logo come from resources embedded in this assembly, and both
                // streams are closed after the dialog has been shown and disposed.
                Stream iconStream = thisAssembly.GetManifestResourceStream("Alvovia.CnDraw.App.ico");
                aboutbox.Icon = new Icon(iconStream);
                Stream LogoStream = thisAssembly.GetManifestResourceStream("Alvovia.CnDraw.aboutIcon.bmp");
                aboutbox.SetMember(Assembly.GetExecutingAssembly(), Image.FromStream(LogoStream));
                aboutbox.ShowDialog();
                aboutbox.Dispose();
                iconStream.Close();
                LogoStream.Close();
            }

            #endregion

            #region フォーム

            /// <summary>
            /// フォームを開きます。
            /// </summary>
            /// <param name="stream">オープンするストリーム</param>
            /// <returns>指定されたファイルを表すCnForm</returns>
            /// <remarks>
            /// <para>動作条件：なし</para>
            /// <para>不正な用法：なし</para>
            /// </remarks>
            public CnForm OpenForm(Stream stream) {
                CoReports.NullCheck(stream);
                string formFilePath = "";

                try {
                    // The buffer is sized from the stream's Length, and the count returned by a
                    // single Read call decides how many bytes are written. For a 2048-byte stream
                    // that is read fully, all 2048 bytes are copied.
                    byte[] ary = new byte[stream.Length];
                    int size = stream.Read(ary, 0, ary.Length);

                    // The copy goes to a temporary file under workPath so that the path-based
                    // overload can open it.
                    formFilePath = workFile.GetTemporaryFileName(workPath);
                    StreamWriter outputFile = new StreamWriter(formFilePath);
                    // Writing through BaseStream stores the raw bytes without any text encoding.
                    outputFile.BaseStream.Write(ary, 0, size);
                    outputFile.Close();
                } catch (Exception ex) {
                    // Any failure while copying is logged and the method returns null without
                    // trying to open the form.
                    CoReports.WriteLogMethod(1, "OpenForm(Stream formFileStream)", ex);
                    return null;
                }


                try {
                    // The finally block deletes the temporary copy whether opening succeeds or
                    // throws.
                    return this.OpenForm(formFilePath);
                } finally {
                    workFile.DeleteFile(formFilePath);
                }
            }

            /// <summary>
            /// フォームを開きます。
            /// </summary>
            /// <param name="formFileName">オープンするファイル名</param>
            /// <returns>指定されたファイルを表すCnForm</returns>
            /// <remarks>
            /// <para>なし</para>
            /// </remarks>
            public CnForm OpenForm(string formFileName) {
                CoReports.NullCheck(formFileName);

                // An empty name is reported as a form that was not found.
                if (formFileName.Length == 0) {
                    CoReports.WriteLogMethod(1, formFileName, new CnFormNotFoundException());
                }

                CnForm cnForm = null;/*  CoReportsForm  */
                string formFilePath = ""; /*  フォームパス  */
                bool LogFlg = CoReports.Logger.outLogFlg;
                // FindFile searches formPath. Any nonzero result leads to the URL attempt below,
                // and -1 or -2 then pick the report.
                long rtn = this.getFile.FindFile(ref formFilePath, this.formPath, formFileName, false);

                // This local WorkFile hides the field. It exists only for a URL download and is
                // disposed in the finally block.
                WorkFile workFile = null;
                if (rtn != 0) {
                    //フォームをURLから取得する
                    workFile = new WorkFile(this.workPath);
                    if (this.getFile.FindUrlFile(workFile, ref formFilePath, this.formPath, formFileName) == 0) {
                        // A successful URL fetch resets the result to 0, so the switch below
                        // reports nothing.
                        rtn = 0;
                    }
                }

                // -1 means the form was not found and -2 means the character code file version is
                // too old. Other nonzero values fall through without a report.
                switch (rtn) {
                    case -1:
                        //フォームが指定されたパスに見つからない場合
                        CoReports.WriteLogMethod(1, formFileName, new CnFormNotFoundException());
                        break;
                    case -2:
                        //文字コードファイルのバージョンが古い
                        CoReports.WriteLogMethod(1, formFileName, new CnOpenFormException());
                        break;
                    default:
                        break;
                }

                try {
                    FormIO formIO = new FormIO();
                    CxFedObject cxFedObj = formIO.Read(formFilePath, this.workPath);

                    if (cxFedObj == null) {
                        CoReports.WriteLogMethod(1, formFileName, new CnFormException());
                    }
                    // The object indexes are recalculated right after reading and before the
                    // object is wrapped.
                    cxFedObj.RecalcObjectIndex();

                    // Stamps the form with the component's product flags, so forms opened after
                    // SetTrial carry the trial flag.
                    cxFedObj.Header.ProductFlags = this.productFlags;

                    cnForm = new CnForm(this);
                    cnForm.SetMember(cxFedObj);

                    // The caller's logging flag is restored before the form is registered and the
                    // final log entry is decided.
                    CoReports.Logger.outLogFlg = LogFlg;
                    cnForms.Add(cnForm);
                    // Set only after the form is in the collection; CloseForm sets it back to
                    // false.
                    cnForm.FormOpened = true;
                    if (CoReports.Logger.outLogFlg) {
                        CoReports.WriteLogMethod(1, "", null);
                    }
                } catch {
                    // Any exception while reading or wrapping is reported as an invalid form. The
                    // method then returns whatever cnForm holds, which is null when the failure
                    // came before the wrapper was created.
                    CoReports.WriteLogMethod(1, formFileName, new CnInvalIdFormException());
                } finally {
                    if (workFile != null) {
                        workFile.Dispose();
                    }
                }
                return cnForm;
            }

            /// <summary>
            /// フォームを閉じます。
            /// </summary>
            /// <param name="form">閉じるCnForm</param>
            /// <returns>指定されたフォームを閉じます。</returns>
            /// <remarks>
            /// <para>動作条件：なし</para>
            /// <para>不正な用法：なし</para>
            /// </remarks>
            public void CloseForm(CnForm form) {

                bool LogFlg = CoReports.Logger.outLogFlg;
                CoReports.Logger.outLogFlg = false;
                CoReports.NullCheck(form);
                // The form's own CloseCheck runs before the collection is searched.
                form.CloseCheck();

                int n = 0;
                // Matching is by reference, and n counts positions so that Remove(n) removes the
                // matched entry. The loop stops right after the removal. A form that is not in the
                // collection is neither closed nor marked.
                foreach (CnForm cnForm in this.cnForms) {
                    if ((object)form == (object)cnForm) {
                        cnForm.FormClose();
                        cnForms.Remove(n);
                        form.FormOpened = false;
                        break;
                    }
                    n++;
                }
                if (LogFlg) {
                    CoReports.WriteLogMethod(1, "", null);
                }
            }

            #endregion

            #region プリンタ

            /// <summary>
            /// アクティブになっているプリンタのセットアップダイアログを表示します。
            /// </summary>
            public Constants.ConDialogResult ShowPrinterSetup(CnJob job) {
                // The no-printer report comes before the null check on job.
                if (CxPrinterList.GetInstalledPrintersCount() == 0) {
                    CoReports.WriteLogMethod(1, job, new CnNoPrinterException());
                }
                CoReports.NullCheck(job);
                // The printer is chosen in this order: the job's own printer, then for a
                // CnPrintOutJob its non-empty PrinterName, then activePrinter.
                CnPrinter tmpCnPrinter = job.cnPrinter;
                if (tmpCnPrinter == null) {
                    if (job is CnPrintOutJob && ((CnPrintOutJob)job).PrinterName.Length > 0) {
                        tmpCnPrinter = cnPrinters[((CnPrintOutJob)job).PrinterName];
                    } else {
                        tmpCnPrinter = this.activePrinter;
                    }
                }
                // The printer's PrintDocument is created on first use.
                if (tmpCnPrinter.PrintDoc == null) {
                    tmpCnPrinter.CreatePrintDocument();
                }
                PrintDocument tmpPrintDoc = tmpCnPrinter.PrintDoc;
                // Printer info is refreshed first and then copied into the document, so the dialog
                // opens with the current settings.
                tmpCnPrinter.CxPrinter.SetInfoByPrinter();
                tmpCnPrinter.CxPrinter.SetPrinterSettings(ref tmpPrintDoc);

                if (printDialog == null) {
                    printDialog = new PrintDialog();
                    printDialog.UseEXDialog = true;
                }
                printDialog.Document = tmpPrintDoc;
                Constants.ConDialogResult cnRslt = Constants.ConDialogResult.Cancel;
                if (printDialog.ShowDialog() == DialogResult.OK) {
                    // When the user picked a different printer, the originally chosen printer's
                    // document is reset and its settings applied again, because the dialog's
                    // document now belongs to the newly picked printer.
                    if (tmpCnPrinter.PrinterName != printDialog.PrinterSettings.PrinterName) {
                        tmpCnPrinter.PrintDoc = null;
                        PrintDocument tmpPD = tmpCnPrinter.PrintDoc;
                        tmpCnPrinter.CxPrinter.SetPrinterSettings(ref tmpPD);
                    }
                    // The dialog's selected name is resolved against the supported printer list,
                    // and a name that is not in the list is reported as not found.
                    tmpCnPrinter = cnPrinters.Item(printDialog.PrinterSettings.PrinterName);
                    if (tmpCnPrinter == null) {
                        CoReports.WriteLogMethod(1, job, new CnPrinterNotFoundException());
                    }
                    tmpCnPrinter.PrintDoc = printDialog.Document;
                    tmpCnPrinter.CxPrinter.ResetInfoByPrinter(tmpCnPrinter.PrintDoc);
                    // Only the job's printer changes here, and activePrinter is left alone. On
                    // Cancel the job is not changed at all.
                    job.cnPrinter = tmpCnPrinter;
                    cnRslt = Constants.ConDialogResult.Ok;
                }
                return cnRslt;
            }

            /// <summary>
            /// アクティブになっているプリンタのセットアップダイアログを表示します。
            /// </summary>
            [EditorBrowsable(EditorBrowsableState.Never)]
            [Browsable(false)]
            public Constants.ConDialogResult ShowPrinterSetup(string printerName) {
                if (CxPrinterList.GetInstalledPrintersCount() == 0) {
                    CoReports.WriteLogMethod(1, printerName, new CnNoPrinterException());
                }
                CoReports.NullCheck(printerName);
                CnPrinter tmpCnPrinter = null;

                // An empty name means the current activePrinter.
                if (printerName.Length == 0) {
                    tmpCnPrinter = this.activePrinter;
                } else {
                    tmpCnPrinter = cnPrinters.Item(printerName);
                }
                if (tmpCnPrinter == null) {
                    CoReports.WriteLogMethod(1, printerName, new CnPrinterNotFoundException());
                }
                if (tmpCnPrinter.PrintDoc == null) {
                    tmpCnPrinter.CreatePrintDocument();
                }
                PrintDocument tmpPrintDoc = tmpCnPrinter.PrintDoc;
                tmpCnPrinter.CxPrinter.SetInfoByPrinter();
                tmpCnPrinter.CxPrinter.SetPrinterSettings(ref tmpPrintDoc);

                if (printDialog == null) {
                    printDialog = new PrintDialog();
                    printDialog.UseEXDialog = true;
                }
                printDialog.Document = tmpPrintDoc;
                Constants.ConDialogResult cnRslt = Constants.ConDialogResult.Cancel;
                if (printDialog.ShowDialog() == DialogResult.OK) {
                    // Unlike the job overload, this comparison and reset act on activePrinter.
                    if (this.activePrinter.PrinterName != printDialog.PrinterSettings.PrinterName) {
                        this.activePrinter.PrintDoc = null;
                        PrintDocument tmpPD = this.activePrinter.PrintDoc;
                        this.activePrinter.CxPrinter.SetPrinterSettings(ref tmpPD);
                    }
                    CnPrinter selectedPrinter = cnPrinters.Item(printDialog.PrinterSettings.PrinterName);
                    if (selectedPrinter == null) {
                        CoReports.WriteLogMethod(1, printerName, new CnPrinterNotFoundException());
                    }
                    // This overload changes the component-wide activePrinter, which later
                    // fallbacks then use.
                    this.activePrinter = selectedPrinter;
                    this.activePrinter.PrintDoc = printDialog.Document;
                    this.activePrinter.CxPrinter.ResetInfoByPrinter(this.activePrinter.PrintDoc);
                    cnRslt = Constants.ConDialogResult.Ok;
                }
                return cnRslt;
            }

            #endregion

            #region ジョブ

            /// <summary>
            /// ジョブを開始します。
            /// </summary>
            [EditorBrowsable(EditorBrowsableState.Never)]
            [Browsable(false)]
            public void StartJob(CnJob job) {
                // Wraps the single job in an array so that all validation and starting happen in
                // the params overload.
                CnJob[] jobArray = new CnJob[1];
                jobArray[0] = job;
                this.StartJob(jobArray);
            }

            /// <summary>
            /// ジョブを開始します。
            /// </summary>
            public void StartJob(params CnJob[] jobs) {
                bool LogFlg = CoReports.Logger.outLogFlg;
                CoReports.Logger.outLogFlg = false;

                // A null or empty argument is reported as a job error.
                if (jobs == null || jobs.Length == 0) {
                    CoReports.WriteLogMethod(1, "", new CnJobException());
                }
                // Every job is checked for null and for an already started state before any of
                // them is started.
                foreach (CnJob tmpJob in jobs) {
                    if (tmpJob == null) {
                        CoReports.WriteLogMethod(1, "", new CnJobException());
                    }
                    if (tmpJob.Status == Constants.ConJobStatus.Start) {
                        CoReports.WriteLogMethod(stackFrameNo, "", new CnJobAlreadyStartedException());
                    }
                }

                try {
                    // activeJob is set only when it is empty, and then it takes the first job of
                    // this call.
                    if (activeJob == null) {
                        activeJob = jobs[0];
                    }
                    foreach (CnJob tmpJob in jobs) {
                        // Each job starts with its own OutputName and the component's workPath,
                        // and is added to the list only after its start call returns.
                        tmpJob.StartJob(this, tmpJob.OutputName, this.workPath);
                        cnJobs.Add(tmpJob);
                    }
                    if (LogFlg) {
                        CoReports.WriteLogMethod(1, "", null);
                    }
                } catch (Exception ex) {
                    // CnException instances are rethrown. Any other exception is only logged.
                    if (ex is CnException) {
                        throw ex;
                    }
                    CoReports.WriteLogMethod(1, "", ex);
                }
            }

            /// <summary>
            /// ジョブを開始します。
            /// </summary>
            public void StartJob(CnJob job, string outputName) {
                CoReports.NullCheck(outputName);

                // An empty outputName keeps the job's existing OutputName. A null job is passed
                // through so that the array overload reports it.
                if (job != null && outputName != "") {
                    job.OutputName = outputName;
                }
                this.StartJob(job);
            }

            /// <summary>
            /// ジョブを中止します。
            /// </summary>
            public void AbortJob() {
                // Uses a snapshot of the list, because AbortJob(params) removes entries from it.
                AbortJob(cnJobs.ToArray());
            }

            /// <summary>
            /// ジョブを中止します。
            /// </summary>
            public void AbortJob(params CnJob[] jobs) {
                bool LogFlg = CoReports.Logger.outLogFlg;
                CoReports.Logger.outLogFlg = false;

                try {
                    foreach (CnJob tmpJob in jobs) {
                        // Stopped jobs are skipped. Others are aborted and removed, and activeJob
                        // is cleared when it is one of them. A job that is not in the list is
                        // still aborted.
                        if (tmpJob.Status != Constants.ConJobStatus.Stop) {
                            tmpJob.AbortJob();
                            cnJobs.Remove(tmpJob);
                            if (activeJob == tmpJob) {
                                activeJob = null;
                            }
                        }
                    }

                    if (LogFlg) {
                        CoReports.WriteLogMethod(1, "", null);
                    }
                } catch (Exception ex) {
                    if (ex is CnException) {
                        throw ex;
                    }
                    CoReports.WriteLogMethod(1, "", ex);
                }
            }

            /// <summary>
            /// ジョブを終了します。
            /// </summary>
            public void EndJob() {
                EndJob(cnJobs.ToArray());
            }

            /// <summary>
            /// ジョブを終了します。
            /// </summary>
            public void EndJob(params CnJob[] jobs) {
                bool LogFlg = CoReports.Logger.outLogFlg;
                CoReports.Logger.outLogFlg = false;
                // With no jobs, for example EndJob() called while none is started, a not-started
                // report is written.
                if (jobs.Length == 0) {
                    CoReports.WriteLogMethod(stackFrameNo, "", new CnJobNotStartedException());
                }
                // All jobs are checked for a stopped state before any of them is ended.
                foreach (CnJob tmpJob in jobs) {
                    if (tmpJob.Status == Constants.ConJobStatus.Stop) {
                        CoReports.WriteLogMethod(stackFrameNo, "", new CnJobNotStartedException());
                    }
                }
                try {
                    foreach (CnJob tmpJob in jobs) {
                        tmpJob.EndJob();
                        cnJobs.Remove(tmpJob);
                        if (activeJob == tmpJob) {
                            activeJob = null;
                        }
                    }
                    if (LogFlg) {
                        CoReports.WriteLogMethod(1, "", null);
                    }
                } catch (Exception ex) {
                    // On any failure, every job still in the list that is not stopped is aborted
                    // and the exception is thrown again. For three jobs where the second fails,
                    // the first is already ended and removed, and the second and third are aborted
                    // if they are not stopped.
                    this.AbortJob();
                    throw ex;
                }
            }
            #endregion

            #region 未無応

            /// <summary>
            /// トライアル版の処理
            /// </summary>
            [EditorBrowsable(EditorBrowsableState.Never)]
            public void SetTrial() {
                // Only forms opened after this call are stamped with the trial flag, since
                // OpenForm copies the flags when a form is opened.
                productFlags = EmProductFlags.Trial;
            }
            #endregion

            #region アクセサ

            internal CxFontList AddFontList {
                get {
                    return addFontList;
                }
            }
            internal EmProductFlags ProductFlags {
                get {
                    return productFlags;
                }
            }
            #endregion

            internal void PrintOut(CnForm cnForm) {
                // Checks that a job is started and that its printer is valid before anything is
                // drawn.
                CheckBeforePrintout();
                int tmpPrinterScale = 100;
                // Objects are marked for renewal once before the loop over all jobs and cleared
                // once after it.
                cnForm.SetDrawObjectsToRenewal();
                foreach (CnJob job in cnJobs) {
                    // When the form has its own print scale, each job's printer scale is swapped
                    // for the form's scale and then restored. For example, a printer at 100 and a
                    // form at 80 print at 80, and the printer goes back to 100.
                    if (cnForm.IsUsingPrintScale()) {
                        tmpPrinterScale = job.CnPrinter.PrinterScale;
                        job.CnPrinter.PrinterScale = cnForm.PrintScale;
                    }
                    job.PrintOut(cnForm);
                    if (cnForm.IsUsingPrintScale()) {
                        job.CnPrinter.PrinterScale = tmpPrinterScale;
                    }
                }
                cnForm.ClearDrawObjectsToRenewal();
            }
            internal void OverlappedPrintOut(CnForm cnForm, bool pageBreak) {
                // Works like PrintOut, including the scale swap, but calls the job's overlapped
                // printing and passes pageBreak through.
                CheckBeforePrintout();
                int tmpPrinterScale = 100;
                cnForm.SetDrawObjectsToRenewal();
                foreach (CnJob job in cnJobs) {
                    if (cnForm.IsUsingPrintScale()) {
                        tmpPrinterScale = job.CnPrinter.PrinterScale;
                        job.CnPrinter.PrinterScale = cnForm.PrintScale;
                    }
                    job.OverlappedPrintOut(cnForm, pageBreak);
                    if (cnForm.IsUsingPrintScale()) {
                        job.CnPrinter.PrinterScale = tmpPrinterScale;
                    }
                }
                cnForm.ClearDrawObjectsToRenewal();
            }

            private void CheckBeforePrintout() {
                // Stays false unless some job in the list has the Start status.
                bool isStarted = false;
                CxPrinter cxPrinter;
                System.Drawing.Printing.PrinterSettings ps;
                foreach (CnJob job in cnJobs) {
                    if (job.Status == Constants.ConJobStatus.Start) {
                        isStarted = true;
                        // Only jobs with PrinterCheck set and a real printer, not a dummy one,
                        // have their printer checked.
                        if (job.PrinterCheck && job.cnPrinter.CxPrinter.DummyPrinter == false) {
                            cxPrinter = job.cnPrinter.CxPrinter;
                            ps = job.cnPrinter.PrintDoc.PrinterSettings;
                            if (CxPrinterList.GetInstalledPrintersCount() == 0) {
                                CoReports.WriteLogMethod(2, "", new CnNoPrinterException());
                            }
                            try {
                                // Paper size, length, width and orientation are checked against
                                // the job's PrinterSettings, and any exception from these checks
                                // is reported as a CnPrinterException wrapping it.
                                cxPrinter.CheckPrinter(EmPropertyId.PrinterPaperSize, ps, true);
                                cxPrinter.CheckPrinter(EmPropertyId.PrinterPaperLength, ps, true);
                                cxPrinter.CheckPrinter(EmPropertyId.PrinterPaperWidth, ps, true);
                                cxPrinter.CheckPrinter(EmPropertyId.PrinterOrientation, ps, true);
                            } catch (Exception ex) {
                                CoReports.WriteLogMethod(2, "", new CnPrinterException(ex));
                            }
                        }
                    }
                }
                // With an empty list or no started job, the print is reported as having no started
                // job.
                if (isStarted == false) {
                    CoReports.WriteLogMethod(2, "", new CnJobNotStartedException());
                }
            }
        }
}
