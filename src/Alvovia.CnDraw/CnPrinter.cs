using System;
using System.Collections;
using System.Drawing;
using System.Drawing.Printing;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;

using Alvovia.CnDraw.Constants;
using Alvovia.CxCommon;
using Alvovia.CxCommon.Change;
using Alvovia.CxCommon.Control.View;
using Alvovia.CxCommon.CoReportsFile;
using Alvovia.CxCommon.Draw;
using Alvovia.CxCommon.Fed;
using Alvovia.CxCommon.Fed.Object;
using Alvovia.CxCommon.Fed.Printer;
using Alvovia.CxCommon.Util;
using Alvovia.CnDraw.ExceptionInfo;
using Alvovia.CnDraw.ExceptionInfo.Document;
using Alvovia.CnDraw.ExceptionInfo.Job;
using Alvovia.CnDraw.ExceptionInfo.Security;

namespace Alvovia.CnDraw
{   

	/// <summary>
	///  印刷クラス
	/// </summary>
	/// <remarks>
	/// このクラスは印刷機能を提供し、印刷のターゲット指定や、条件設定、実行を行います
	/// </remarks>
	/// <example>
	/// このセクションでは、印刷クラスの動作確認用サンプルを紹介します。
	/// このサンプルは印刷対象をDocumentFileに指定しています。
	/// 印刷は既定のプリンタに対して、2部印刷を行います。
	/// <code>
	/// Dim draw As CnDocument
	/// Dim index As Integer
	/// With frmDraw
	///		cnDraw1.DocumentFileName = "c:\temp.rsd"
	///		cnDraw1.Printer.Copies = Val(txtCopy.Text)
	///		For index = 1 To CInt(txtRepeatCount.Text)
	///			cnDraw1.Printer.Print()
	///		Next
	///	End With
	/// </code>
	/// </example>

    public class CnPrinter
    {
        public delegate void PrintingEventHandler(object sender, PrintingEventArgs e);

        /// <summary>
        /// Does double duty: the scale passed to GdiDraw.Init and the default object scale (100
        /// means unscaled), and the number of pages between forced collections during a print job.
        /// </summary>
        private const int PRINTOUT_MAX = 100;

        [DllImport("kernel32.dll")]
        private static extern IntPtr GlobalFree(IntPtr hMem);

        #region // プライベートメンバ変数
        private CnDraw cnDraw = null;

        private PrintDocument printDoc = null;

        CxPrinter cxPrinter = null;

        GdiDraw gdiDraw = null;

        private PreviewPageList printPageList = null;

        private RenewalDataList updateDataList = new RenewalDataList();

        private List<bool> pageBreaks = null;
		
		private int currentIndex = -1;

        private int printScale = 100;

        private ConPrintMode outPrintMode = ConPrintMode.PrinterDefault;

        private bool docReadError = false;

        private bool synchronizing = true;
        #endregion

        #region /**** 印刷用メンバ ****/
        private DocumentIO printDocumentIO = null;    // 印刷対象Fed取得メンバ
		private List<string> printFileList = new List<string>();  // 印刷対象ファイルリスト
        private CxFedObject printFedObject = null;    // 印刷対象Fed
        private string openPassword;            // 印刷対象パスワード
        private int gc_run = 0;               // GarbageCollection実行回数
        private int currentFileIndex = -1;
        private int pritCount = 0;				// 印刷枚数カウント
        #endregion

        #region // デストラクタ
        internal CnPrinter()
        {
            printDoc = null;
            cnDraw = null;
        }

		~CnPrinter()
		{
            DeletePrintDocument();
		}

        internal void DeletePrintDocument()
        {
            if (printDoc != null)
            {
                printDoc.Dispose();
                printDoc = null;
            }
        }
        #endregion
	
		#region // property
        /// <summary>プリンタ名 （読み取り専用）</summary>
		public string PrinterName
		{
            get
            {
                return (string)GetProperty(EmPropertyId.BaseName);
            }
        }

        /// <summary>給紙トレイ名 （読み取り専用）</summary>
        public string BinName
        {
            get
            {
                String binName = "";
                // With a dummy printer there are no paper sources, and the name is empty.
                if (!this.cxPrinter.DummyPrinter)
                {
                    PaperSource paperSource = CxPrinter.CovPrinter.GetPaperSource((int)GetProperty(EmPropertyId.PrinterDefaultSource), printDoc.PrinterSettings);
                    if (paperSource != null)
                    {
                        binName = paperSource.SourceName;
                    }
                }
                return binName;
            }
        }

        /// <summary>部単位印刷 </summary>
		public ConCollate Collate
		{
            get
            {
                return EnumConv.CollateToEnum((EmCollate)GetProperty(EmPropertyId.PrinterCollate));
            }
            set
            {
                ChangeProperty(EmPropertyId.PrinterCollate, EnumConv.EnumToCollate(value));
            }
        }

        /// <summary>カラー印刷</summary>
        public ConColorMode Color
        {
            get
            {
                return EnumConv.ColorModeToEnum((EmColorMode)GetProperty(EmPropertyId.PrinterColorMode));
            }
            set
            {
                ChangeProperty(EmPropertyId.PrinterColorMode, EnumConv.EnumToColorMode(value));
            }
        }

        /// <summary>印刷部数</summary>
		public int Copies
		{
            get
            {
                return (int)GetProperty(EmPropertyId.PrinterCopies);
            }
            set
            {
                ChangeProperty(EmPropertyId.PrinterCopies, value);
            }
        }

        /// <summary>給紙トレイ</summary>
		public int DefaultSource
		{
            get
            {
                return (int)GetProperty(EmPropertyId.PrinterDefaultSource);
            }
            set
            {
                ChangeProperty(EmPropertyId.PrinterDefaultSource, value);
                

                // Changing the tray also stores that tray's name as BinName, when the printer
                // reports a matching source.
                CreatePrintDocument();
                if (!cxPrinter.DummyPrinter)
                {
                    PaperSource paperSource = CxPrinter.CovPrinter.GetPaperSource((int)GetProperty(EmPropertyId.PrinterDefaultSource), printDoc.PrinterSettings);
                    if (paperSource != null)
                    {
                        ChangeProperty(EmPropertyId.PrinterBinName, paperSource.SourceName);
                    }
                }
            }
        }

        /// <summary>両面印刷</summary>
		public ConDuplex Duplex
		{
            get
            {
                return EnumConv.DuplexToEnum((EmDuplex)GetProperty(EmPropertyId.PrinterDuplex));
            }
            set
            {
                ChangeProperty(EmPropertyId.PrinterDuplex, EnumConv.EnumToDuplex(value));
            }
        }

        /// <summary>用紙方向</summary>
		public ConOrientation Orientation
		{
            get
            {
                return EnumConv.OrientToEnum((EmOrientation)GetProperty(EmPropertyId.PrinterOrientation));
            }
            set
            {
                ChangeProperty(EmPropertyId.PrinterOrientation, EnumConv.EnumToOrientation(value));
            }
        }

        /// <summary>用紙名称 （読み取り専用）</summary>
		public string PaperName
		{
            get
            {
                return (string)GetProperty(EmPropertyId.PrinterPaperName);
            }
        }

        /// <summary>印刷回転角度を設定</summary>
		public ConAngle Angle
		{
            get
            {
                return EnumConv.AngleToEnum(cxPrinter.Angle);
            }
            set
            {
                cxPrinter.Angle = EnumConv.EnumToAngle(value);
            }
        }

        /// <exclude/>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public bool Synchronizing
        {
            get
            {
                return this.synchronizing;
            }
            set
            {
                this.synchronizing = value;
            }
        }

		public ConPaperSize PaperSize
		{
            get
            {
                return EnumConv.PaperSizeToEnum((EmPaperSize)GetProperty(EmPropertyId.PrinterPaperSize));
            }
            set
            {
                ChangeProperty(EmPropertyId.PrinterPaperSize, EnumConv.EnumToPaperSize(value));
                // Logging is paused for the internal property changes that follow and turned back
                // on at the end.
                CoReports.Logger.outLogFlg = false;

                CreatePrintDocument();
                PaperSize paperSize;

                if (cxPrinter.DummyPrinter)
                {
                    // Without a real printer, the size is looked up by paper kind alone.
                    paperSize = CxPrinter.CovPrinter.GetPaperSize(cxPrinter.GetPaperKind(), null);
                }
                else
                {
                    if (value == ConPaperSize.User)
                    {
                        paperSize = CxPrinter.CovPrinter.GetPaperSize(cxPrinter.PaperWidth, cxPrinter.PaperLength, printDoc.PrinterSettings);
                    }
                    else
                    {
                        paperSize = CxPrinter.CovPrinter.GetPaperSize(cxPrinter.GetPaperKind(), printDoc.PrinterSettings);
                    }
                }
                ChangeProperty(EmPropertyId.PrinterPaperName, paperSize.PaperName);
                
                // The printer reports sizes in its own unit, and these are converted to the
                // CoReports unit before being stored.
                long sizeMm10 = CnDraw.unitConvert.GetUnitToUnit(EmUnit.Mm10, paperSize.Height, EmUnit.Inch100);
                ChangeProperty(EmPropertyId.PrinterPaperLength, sizeMm10);

                sizeMm10 = CnDraw.unitConvert.GetUnitToUnit(EmUnit.Mm10, paperSize.Width, EmUnit.Inch100);
                ChangeProperty(EmPropertyId.PrinterPaperWidth, sizeMm10);
                CoReports.Logger.outLogFlg = true;
            }
		}

        /// <summary>用紙長さ</summary>
		public long PaperLength
		{
            get
            {
                return (long)GetProperty(EmPropertyId.PrinterPaperLength, Unit, EmUnit.Mm10);
            }
            set
            {
                ChangeProperty(EmPropertyId.PrinterPaperLength, value, cnDraw.Unit, EmUnit.Mm10);
            }
        }

        /// <summary>用紙幅</summary>
		public long PaperWidth
		{
            get
            {
                return (long)GetProperty(EmPropertyId.PrinterPaperWidth, Unit, EmUnit.Mm10);
            }
            set
            {
                ChangeProperty(EmPropertyId.PrinterPaperWidth, value, cnDraw.Unit, EmUnit.Mm10);
            }
        }

        /// <summary>印刷品質</summary>
		public long PrintQuality
		{
            get
            {
                return Convert.ToInt64(GetProperty(EmPropertyId.PrinterPrintQuality));
            }
            set
            {
                // Negative values are treated as ConPrintQuality constants and mapped through
                // EnumConv. Zero and positive values are stored as given.
                if (value < 0)
                {
                    ChangeProperty(EmPropertyId.PrinterPrintQuality, EnumConv.EnumToPrintQuality((ConPrintQuality)(int)value));

                }
                else
                {
                    ChangeProperty(EmPropertyId.PrinterPrintQuality, Convert.ToInt32(value));
                }
            }
        }

        /// <exclude/>
        [Obsolete("今後はCnForm.PrintScaleを使用してください。")]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public int PrintScale
        {
            get
            {
                return (int)GetProperty(EmPropertyId.PrinterPrintScale);
            }
            set
            {
                ChangeProperty(EmPropertyId.PrinterPrintScale, value);
            }
        }

        /// <summary>解像度</summary>
		public long YResolution
		{
            get
            {
                return (long)GetProperty(EmPropertyId.PrinterYResolution);
            }
            set
            {
                ChangeProperty(EmPropertyId.PrinterYResolution, value);
            }
        }
        #endregion

        #region **** public メソッド ****


        /// <summary>
        /// CnFormが持つプロパティの値をプリンタに設定します。
        /// </summary>
        /// <param name="form"></param>
        public void SetFormSize(CnForm form)
        {
            CoReports.NullCheck(form);
            CoReports.Logger.outLogFlg = false;
            long wkInsert = CnDraw.unitConvert.GetUnitToUnit(EmUnit.Mm10, form.PaperLength, EnumConv.EnumToUnit(cnDraw.Unit));
            ChangeProperty(EmPropertyId.PrinterPaperLength, wkInsert);
            wkInsert = CnDraw.unitConvert.GetUnitToUnit(EmUnit.Mm10, form.PaperWidth, EnumConv.EnumToUnit(cnDraw.Unit));
            ChangeProperty(EmPropertyId.PrinterPaperWidth, wkInsert);
            ChangeProperty(EmPropertyId.PrinterPaperSize, EnumConv.EnumToPaperSize(form.PaperSize));
            ChangeProperty(EmPropertyId.PrinterOrientation, form.Orientation);
            ChangeProperty(EmPropertyId.PrinterPaperName, form.PaperSize.ToString());
            CoReports.WriteLogMethod(Logger.CONTROL, "", null);
        }

        /// <overloads>
        ///  <summary>文書ファイルを指定したプリンタに印刷する。</summary>
        /// </overloads>
        /// <summary>
        ///  文書ファイルを指定したプリンタに印刷する。
        /// </summary>
        /// <param name="documentFileName">印刷する文書ファイル名を指定</param>
        /// <seealso cref="Alvovia.CnDraw.Constants.ConPrintMode" />
        public void PrintDocument(string documentFileName)
        {
            PrintDocument(documentFileName, "", ConPrintMode.PrinterDefault);
        }

        /// <summary>
        ///  文書ファイルを指定したプリンタに印刷する。
        /// </summary>
        /// <param name="documentFileName">印刷する文書ファイル名を指定</param>
        /// <param name="processDialog">プリンタ設定を表示するかどうか</param>
        /// <seealso cref="Alvovia.CnDraw.Constants.ConPrintMode" />
        public void PrintDocument(string documentFileName, bool processDialog)
        {
            PrintDocument(documentFileName, "", ConPrintMode.PrinterDefault, processDialog);
        }

        /// <summary>
        ///  文書ファイルを指定したプリンタに印刷する。
        /// </summary>
        /// <param name="documentFileName">印刷する文書ファイル名を指定</param>
        /// <param name="password">印刷対象ドキュメントの起動パスワードを配列で指定</param>
        /// <param name="mode">印刷モードを指定</param>
        /// <seealso cref="Alvovia.CnDraw.Constants.ConPrintMode" />
        public void PrintDocument(string documentFileName, string password, ConPrintMode mode)
        {
            PrintDocument(documentFileName, password, mode, true);
        }

        /// <summary>
        ///  文書ファイルを指定したプリンタに印刷する。
        /// </summary>
        /// <param name="documentFileName">印刷する文書ファイル名を指定</param>
        /// <param name="password">印刷対象ドキュメントの起動パスワードを配列で指定</param>
        /// <param name="mode">印刷モードを指定</param>
        /// <param name="processDialog">プリンタ設定を表示するかどうか</param>
        /// <seealso cref="Alvovia.CnDraw.Constants.ConPrintMode" />
        public void PrintDocument(string documentFileName, string password, ConPrintMode mode, bool processDialog)
        {
            CoReports.NullCheck(documentFileName);
            CoReports.NullCheck(password);

            CoReports.Logger.outLogFlg = false;
            GetFile getFile = new GetFile();
            outPrintMode = mode;
            docReadError = false;
            string getFileName = "";

            // A non-zero status means the file was not found under DocumentPath or as given. That
            // is logged as CnOpenDocumentException.
            long status = getFile.FindFile(ref getFileName, cnDraw.DocumentPath, documentFileName, true);
            if (status != 0)
            {
                CoReports.WriteLogMethod(Logger.CONTROL, "", new CnOpenDocumentException());
            }
            printFileList.Clear();
            printFileList.Add(getFileName);
            openPassword = password;

            FileInfo fileInfo = new FileInfo(getFileName);
            PrintDocumentFiles("", processDialog);
        }

        /// <overloads>
        ///  <summary>指定したパス配下にある全ての文書ファイルを指定したプリンタに印刷する。</summary>
        /// </overloads>
        /// <summary>
        ///  指定したパス配下にある全ての文書ファイルを指定したプリンタに印刷する。
        /// </summary>
        /// <param name="documentPath">印刷する文書ファイルのパスを指定</param>
        /// <param name="documentName">全ての印刷対象を１ドキュメントとして印刷する場合に指定</param>
        /// <param name="processDialog">プリンタ設定を表示するかどうか</param>
        public void PrintAllDocuments(string documentPath, string documentName, bool processDialog)
        {
            PrintAllDocuments(documentPath, documentName, "", ConPrintMode.PrinterDefault, processDialog);
        }

        /// <summary>
        ///  指定したパス配下にある全ての文書ファイルを指定したプリンタに印刷する。
        /// </summary>
        /// <param name="documentPath">印刷する文書ファイルのパスを指定</param>
        /// <param name="documentName">全ての印刷対象を１ドキュメントとして印刷する場合に指定</param>
        public void PrintAllDocuments(string documentPath, string documentName)
        {
            PrintAllDocuments(documentPath, documentName, "", ConPrintMode.PrinterDefault);
        }

        /// <summary>
        ///  指定したパス配下にある全ての文書ファイルを指定したプリンタに印刷する。
        /// </summary>
        /// <param name="documentPath">印刷する文書ファイルのパスを指定</param>
        /// <param name="documentName">全ての印刷対象を１ドキュメントとして印刷する場合に指定</param>
        /// <param name="password">印刷対象ドキュメントの起動パスワードを配列で指定</param>
        /// <param name="mode">印刷モードを指定</param>
        /// <seealso cref="Alvovia.CnDraw.Constants.ConPrintMode" />

        public void PrintAllDocuments(string documentPath, string documentName, string password, ConPrintMode mode)
        {
            PrintAllDocuments(documentPath, documentName, password, mode, true);
        }

        /// <summary>
        ///  指定したパス配下にある全ての文書ファイルを指定したプリンタに印刷する。
        /// </summary>
        /// <param name="documentPath">印刷する文書ファイルのパスを指定</param>
        /// <param name="documentName">全ての印刷対象を１ドキュメントとして印刷する場合に指定</param>
        /// <param name="password">印刷対象ドキュメントの起動パスワードを配列で指定</param>
        /// <param name="mode">印刷モードを指定</param>
        /// <param name="processDialog">プリンタ設定を表示するかどうか</param>
        /// <seealso cref="Alvovia.CnDraw.Constants.ConPrintMode" />
        public void PrintAllDocuments(string documentPath, string documentName, string password, ConPrintMode mode, bool processDialog)
        {
            CoReports.NullCheck(documentPath);
            CoReports.NullCheck(documentName);
            CoReports.NullCheck(password);
            openPassword = password;
            CoReports.Logger.outLogFlg = false;
            outPrintMode = mode;
            docReadError = false;
			
            printFileList.Clear();
            printFileList = GetAllFileName(documentPath);
			
			// パフォーマンス向上のため暗号化状態に変換しておく
			foreach( string fileName in printFileList )
			{
				DocumentIO docIO = this.OpenDocument(fileName, this.openPassword);
				docIO.Dispose();
				docIO = null;
			}

            if (documentName.Length == 0)
            {
                // A folder print always has a job name. An empty name is replaced so that
                // PrintDocumentFiles does not take the name of the first file.
                documentName = "CoReports Document";
            }
			
            PrintDocumentFiles(documentName, processDialog);
        }

        #endregion

        #region **** internal プロパティ・メソッド ****
        internal System.Drawing.Printing.PrintDocument PrintDoc
        {
            get
            {
                CreatePrintDocument();
                return printDoc;
            }
            set
            {
                // Assigning null disposes the current print document. Any other value replaces it
                // without disposing the old one.
                if (value == null && printDoc != null)
                {
                    printDoc.Dispose();
                }
                printDoc = value;
            }
        }

        internal ArrayList UpdateDataList
        {
            get
            {
                return updateDataList;
            }
        }

        protected ConUnit Unit
        {
            get
            {
                return cnDraw.Unit;
            }
        }

        internal CxPrinter CxPrinter
        {
            get
            {
                return cxPrinter;
            }
        }

        internal int PrinterScale
        {
            get
            {
                return (int)GetProperty(EmPropertyId.PrinterPrintScale);
            }
            set
            {
                ChangeProperty(EmPropertyId.PrinterPrintScale, value);
            }
        }
        #endregion

        #region **** internal メソッド ****
        internal void SetMember(CnDraw draw, CxPrinter printer)
        {
            cxPrinter = printer;
            cnDraw = draw;
        }

        internal void CreatePrintDocument()
        {
            // In dummy-printer mode no PrintDocument is ever created, so members that read
            // printDoc must check DummyPrinter first.
            if (cxPrinter.DummyPrinter)
            {
                return;
            }

            if (printDoc == null)
            {
                try
                {
                    printDoc = new PrintDocument();
                    // PrinterName reads EmPropertyId.BaseName, which GetProperty exempts from
                    // CreatePrintDocument. This exemption avoids recursing while printDoc is still
                    // null.
                    printDoc.PrinterSettings.PrinterName = PrinterName;
                    cxPrinter.PrintDoc = printDoc;
                    IntPtr pDevMode = IntPtr.Zero;
                    IntPtr pDevNames = IntPtr.Zero;
                    try {
                        // The DEVMODE and DEVNAMES handles are copied into the page settings so
                        // that DefaultPageSettings and PrinterSettings describe the same device.
                        // The handles are global memory owned by the caller, so the finally block
                        // frees them.
                        pDevMode = printDoc.PrinterSettings.GetHdevmode();
                        pDevNames = printDoc.PrinterSettings.GetHdevnames();
                        printDoc.DefaultPageSettings.SetHdevmode(pDevMode);
                        printDoc.DefaultPageSettings.PrinterSettings.SetHdevnames(pDevNames);
                        printDoc.PrinterSettings.SetHdevmode(pDevMode);
                        printDoc.PrinterSettings.SetHdevnames(pDevNames);
                    }
                    catch { }
                    finally {
                        if (pDevMode != IntPtr.Zero) {
                            GlobalFree(pDevMode);
                        }
                        if (pDevNames != IntPtr.Zero) {
                            GlobalFree(pDevNames);
                        }
                    }
                }
                catch
                {
                    // If the print document cannot be created, the component switches to
                    // dummy-printer mode, and printDoc stays null from then on.
                    printDoc = null;
                    cxPrinter.DummyPrinter = true;
                }

            }
        }

        internal void SetPrinterInfo()
        {
            if (cxPrinter.DummyPrinter)
            {
                return;
            }
            // The printer information must be read back from the device before it is pushed into
            // the print document's settings.
            this.Synchronize();
            cxPrinter.SetInfoByPrinter();
            PrintDocument _printDoc = PrintDoc;
            cxPrinter.SetPrinterSettings(ref _printDoc);
        }

        internal void Initialize()
        {
            // This resets the printer to the default printer's values and drops the pending change
            // list.
            cxPrinter.Copy(cxPrinter.DefaultPrinter);
            updateDataList.Clear();

        }

        internal void Synchronize()
        {
            CreatePrintDocument();
            cxPrinter.SetInfoByPrinter();
        }

        #endregion

        #region // private create, dosposeメソッド
        object GetProperty(EmPropertyId changeId)
        {

            // Reading any property other than Name first makes sure the print document exists, so
            // the printer information behind it is loaded.
            if (this.synchronizing && changeId != EmPropertyId.BaseName)
            {
                CreatePrintDocument();
            }

            object result = null;
                
            result = PropertyControl.GetProperty(cxPrinter, changeId);
            CoReports.WriteLogProperty(Logger.GET_PROPERTY, result, null);
            return result;
        }

        object GetProperty(EmPropertyId changeId, ConUnit drawUnit, EmUnit emUnit)
        {
            if (this.synchronizing)
            {
                CreatePrintDocument();
            }

            object result = null;
            result = PropertyControl.GetProperty(cxPrinter, changeId, drawUnit, emUnit);
            CoReports.WriteLogProperty(Logger.GET_PROPERTY, result, null);
            return result;
        }

        void ChangeProperty(EmPropertyId changeId, object data)
        {
            PropertyControl.ChangeProperty(cxPrinter, changeId, data, UpdateDataList);
            CoReports.WriteLogProperty(Logger.GET_PROPERTY, data, null);
        }

        void ChangeProperty(EmPropertyId changeId, object data, ConUnit drawUnit, EmUnit emUnit)
        {
            PropertyControl.ChangeProperty(cxPrinter, changeId, data, UpdateDataList, drawUnit, emUnit);
            CoReports.WriteLogProperty(Logger.GET_PROPERTY, data, null);

        }
        #endregion

        #region // private printメソッド
        private void CreateGdidraw()
        {
            if (gdiDraw != null)
            {
                return;
            }

            gdiDraw = new GdiDraw();
            gdiDraw.Printing = true;
            gdiDraw.Dummy = false;
        }

        private int GetPrintOutIndex()
        {
            // Returns the first index at or after currentIndex whose break flag is true. That
            // entry decides the page setup for the sheet that starts at currentIndex. Without
            // break flags, or once currentIndex is past the list, it returns currentIndex itself.
            if (pageBreaks != null && currentIndex < pageBreaks.Count)
            {
                for (int i = currentIndex; i < pageBreaks.Count; i++)
                {
                    if (pageBreaks[i])
                    {
                        return i;
                    }
                }
            }
            return currentIndex;
        }

		internal void Print(PreviewPageList pageList)
		{
			CreateGdidraw();
			currentIndex = 0;
			gc_run = 0;
			gdiDraw.NullBlank = pageList.NullBlank;
            gdiDraw.DrawLevel = cnDraw.InDrawLevel;
			printPageList = pageList;
			printDoc.PrintPage += new PrintPageEventHandler(pd_PrintPage);
			printDoc.PrintController = new StandardPrintController();

            IntPtr pDevMode = IntPtr.Zero;
            IntPtr pDevNames = IntPtr.Zero;
            try {
                // The DEVMODE copy is a Win32 call; elsewhere (Mono, printing through CUPS) it is
                // not implemented, and the page settings already follow PrinterSettings.
                if (Environment.OSVersion.Platform == PlatformID.Win32NT) {
                    pDevMode = printDoc.PrinterSettings.GetHdevmode();
                    pDevNames = printDoc.PrinterSettings.GetHdevnames();
                    printDoc.DefaultPageSettings.SetHdevmode(pDevMode);
                    printDoc.DefaultPageSettings.PrinterSettings.SetHdevnames(pDevNames);
                    printDoc.PrinterSettings.SetHdevmode(pDevMode);
                    printDoc.PrinterSettings.SetHdevnames(pDevNames);
                }
                printDoc.DocumentName = printPageList.DocumentName;
                CxFedObject fObj = printPageList[GetPrintOutIndex()];
                printingCxPrinter = null;
                SetPrinterPageSize(fObj);
                // Each sheet's scale is taken from the entry at currentIndex, while paper and
                // orientation come from the break entry.
                printScale = printPageList[currentIndex].PrinterList[0].PrintScale;
                switch (fObj.PrinterList[0].Angle)
                {
                case EmAngle.Angle90:
                case EmAngle.Angle270:
                    printDoc.DefaultPageSettings.Landscape = !printDoc.DefaultPageSettings.Landscape;
                    break;
                }
                pritCount = 0;
                printingEventArgs.Cancel = false;
                cxPrinter.CovPrinter.SetDrawResolution(printDoc.DefaultPageSettings);
                // Print blocks until every page has gone through pd_PrintPage.
                printDoc.Print();
                printPageList = null;

                PrintDocument _printDoc = printDoc;
                // The printer's own settings are written back after the job, so page-by-page
                // changes do not carry over.
                cxPrinter.SetAllReflectingToPrinterSettings(ref _printDoc);
            }
            finally {
                printDoc.PrintPage -= new PrintPageEventHandler(pd_PrintPage);
                if (pDevMode != IntPtr.Zero) {
                    GlobalFree(pDevMode);
                }
                if (pDevNames != IntPtr.Zero) {
                    GlobalFree(pDevNames);
                }
                // ワーキングセット最小化のため解放済みのオブジェクトをメモリから消去する
                GC.GetTotalMemory(true);
            }
        }

        internal void Print(PreviewPageList pageList, ConPrintMode mode, List<bool> pageBreakList)
        {
            outPrintMode = mode;
            pageBreaks = pageBreakList;
            this.Print(pageList);
        }
		
		private void pd_PrintPage(object sender, PrintPageEventArgs ev)
		{
			// 印刷進捗更新処理が無効な時は残りの印刷をしない
            if (this.currentIndex > -1)
            {
                // A cancel can come from the print system (ev.Cancel) or from PrintCancel/the
                // event handler (printingEventArgs.Cancel). Either one stops the job before the
                // page is drawn.
                if (ev.Cancel || this.printingEventArgs.Cancel)
                {
                    ev.Cancel = true;
                    ev.HasMorePages = false;
                    this.currentIndex = -1;
                    this.OnPrinting(true);
                    return;
                }
                CxFedObject fObj;
                try
                {
                    fObj = printPageList[GetPrintOutIndex()];
                    ev.Graphics.Save();
                    gdiDraw.Init(ev.Graphics, PRINTOUT_MAX);
                    gdiDraw.Printing = true;
                    gdiDraw.Preview = false;
                    gdiDraw.Desing = false;
                    gdiDraw.ExtCharManager = this.printPageList.ExtCharMng;
                    gdiDraw.Angle = fObj.PrinterList[0].Angle;
                    gdiDraw.ObjectScale = this.printPageList[currentIndex].PrinterList[0].PrintScale;
                    gdiDraw.Draw(this.printPageList[currentIndex]);
                    this.printPageList[currentIndex].ClearImageDatas();
                    if (pageBreaks != null)
                    {
                        // Keeps drawing onto the same sheet until it reaches an entry whose break
                        // flag is true, or the last entry. Each extra entry takes the paper size
                        // and orientation of the first entry so they all share one page geometry.
                        while (!pageBreaks[currentIndex] && currentIndex + 1 < pageBreaks.Count)
                        {
                            currentIndex++;
                            ev.Graphics.ResetTransform();
                            gdiDraw.Init(ev.Graphics, PRINTOUT_MAX);
                            gdiDraw.Printing = true;
                            gdiDraw.Preview = false;
                            gdiDraw.Desing = false;
                            gdiDraw.ExtCharManager = this.printPageList.ExtCharMng;
                            gdiDraw.Angle = fObj.PrinterList[0].Angle;

                            CxFedObject overlaidObj;
                            overlaidObj = this.printPageList[currentIndex];
                            overlaidObj.PageList[0].PaperLength = fObj.PageList[0].PaperLength;
                            overlaidObj.PageList[0].PaperWidth = fObj.PageList[0].PaperWidth;
                            overlaidObj.PageList[0].Orientation = fObj.PageList[0].Orientation;

                            gdiDraw.ObjectScale = overlaidObj.PrinterList[0].PrintScale;
                            gdiDraw.Draw(printPageList[currentIndex]);
                            this.printPageList[currentIndex].ClearImageDatas();
                        }
                    }

                    pritCount++;
                    currentIndex++;
                }
                catch
                {
                    ev.HasMorePages = false;
                    this.currentIndex = -1;
                    this.OnPrinting(true);
                    return;
                }

                bool hasMorePages = false;
                // currentIndex already points past every entry drawn on this sheet, so it is also
                // the index of the next sheet's first entry.
                if (this.currentIndex < printPageList.Count)
                {
                    hasMorePages = true;
                }
                if (hasMorePages)
                {
                    ev.HasMorePages = true;
                    // The next sheet's settings are prepared here, before this handler returns.
                    // The print system applies ev.PageSettings to the page it requests next.
                    CxFedObject nextObj = this.printPageList[GetPrintOutIndex()];
                    SetPrinterPageSize(nextObj);
                    printDoc.DocumentName = this.printPageList.DocumentName;
                    if (outPrintMode == ConPrintMode.DocumentDefault || outPrintMode == ConPrintMode.AllReflecting)
                    {
                        ev.PageSettings.Color = printDoc.DefaultPageSettings.Color;
                        ev.PageSettings.Landscape = printDoc.DefaultPageSettings.Landscape;
                        ev.PageSettings.PaperSize = printDoc.DefaultPageSettings.PaperSize;
                        ev.PageSettings.PaperSource = printDoc.DefaultPageSettings.PaperSource;
                        ev.PageSettings.PrinterResolution = printDoc.DefaultPageSettings.PrinterResolution;
                    }
                    if (outPrintMode == ConPrintMode.AutoAdjustment)
                    {
                        ev.PageSettings.Landscape = printDoc.DefaultPageSettings.Landscape;
                    }
                    // A rotation of 90 or 270 degrees flips the paper orientation so the rotated
                    // content fits the page. 0 and 180 leave it unchanged.
                    switch (nextObj.PrinterList[0].Angle)
                    {
                    case Alvovia.CxCommon.Fed.Object.EmAngle.Angle90:
                    case Alvovia.CxCommon.Fed.Object.EmAngle.Angle270:
                        ev.PageSettings.Landscape = !ev.PageSettings.Landscape;
                        break;
                    }

                    // Forces a full collection every PRINTOUT_MAX pages (100) to keep memory down
                    // on long jobs.
                    gc_run++;
                    if (gc_run >= PRINTOUT_MAX)
                    {
                        // ワーキングセット最小化のため解放済みのオブジェクトをメモリから消去する
                        GC.GetTotalMemory(true);
                        gc_run = 0;
                    }
                    OnPrinting(false);
                }
                else
                {
                    ev.HasMorePages = false;
                    this.currentIndex = -1;
                    OnPrinting(false);
                }
            }
		}
		
        protected void SetPrinterPageSize(CxFedObject fedObj)
        {
            bool equals = false;
            // Printer settings are applied again only when this page's printer information differs
            // from the previous page's. printingCxPrinter holds that previous value and is reset
            // to null at the start of each job, so the first page always applies its settings.
            if (printingCxPrinter != null)
            {
                equals = printingCxPrinter.Equals(fedObj.PrinterList[0]);
            }
            else
            {
                printingCxPrinter = new CxPrinter();
            }

            if (!equals)
            {
                SetPrintInfo(fedObj);
                printingCxPrinter.Copy((fedObj.PrinterList[0]));
            }

            // The paper size the printer actually ended up with is written back into the page,
            // converted to twips, so the drawing uses the real sheet rather than the stored size.
            System.Drawing.Printing.PaperSize paperSize = printDoc.DefaultPageSettings.PaperSize;
            long paperLength = CnDraw.unitConvert.GetUnitToTwips(paperSize.Height, EmUnit.Inch100, true);
            long paperWidth = CnDraw.unitConvert.GetUnitToTwips(paperSize.Width, EmUnit.Inch100, true);

            fedObj.PageList[0].PaperWidth = paperWidth;
            fedObj.PageList[0].PaperLength = paperLength;

            fedObj.PageList[0].Orientation = printDoc.DefaultPageSettings.Landscape ? EmOrientation.Horizontal : EmOrientation.Vertical;
        }

        private void SetPrintInfo(CxFedObject fedObj)
        {
            PrintDocument _printDoc = printDoc;
            // This is the document's own scale. It stays in effect unless AutoScaling or
            // AutoAdjustment recomputes it below, or no printer is installed.
            printScale = fedObj.PrinterList[0].PrintScale;

            // With no printers installed, only the scale is taken and no settings are applied.
            if (CxPrinterList.GetInstalledPrintersCount() == 0)
            {
                return;
            }
            bool savLand = false;
            switch (outPrintMode)
            {
                case ConPrintMode.DocumentDefault:
                case ConPrintMode.AllReflecting:

                    // DocFedに保存されてる印刷情報で設定する
                    if(outPrintMode == ConPrintMode.DocumentDefault)
                        fedObj.PrinterList[0].SetDefaultInfoToPrinterSettings(ref _printDoc);
                    else
                        fedObj.PrinterList[0].SetAllReflectingToPrinterSettings(ref _printDoc);
                    printDoc = _printDoc;
                    break;
                case ConPrintMode.PrinterDefault:
                case ConPrintMode.AutoScaling:
                case ConPrintMode.AutoAdjustment:
                    // プリンタの設定で印刷する

                    // 該当プリンタの情報をあてはめる
                    cxPrinter.SetAllReflectingToPrinterSettings(ref _printDoc);
                    printDoc = _printDoc;
                    savLand = _printDoc.DefaultPageSettings.Landscape;
                    if (outPrintMode != ConPrintMode.PrinterDefault)
                    {
                        PrintDocument printDocWk = new PrintDocument();
                        fedObj.PrinterList[0].SetDefaultInfoToPrinterSettings(ref printDocWk);
                        int DocPaperWidth = printDocWk.DefaultPageSettings.PaperSize.Width;
                        int DocPaperLength = printDocWk.DefaultPageSettings.PaperSize.Height;
                        if (outPrintMode == ConPrintMode.AutoAdjustment)
                        {
                            // AutoAdjustment keeps the document's orientation instead of the
                            // printer's. The value is written back to printDoc after the switch.
                            savLand = printDocWk.DefaultPageSettings.Landscape;
                        }
                        else if (printDoc.DefaultPageSettings.Landscape != printDocWk.DefaultPageSettings.Landscape)
                        {
                            // In AutoScaling, when the printer and document orientations differ,
                            // the document width and height are swapped so each ratio compares
                            // matching sides.
                            DocPaperWidth = printDocWk.DefaultPageSettings.PaperSize.Height;
                            DocPaperLength = printDocWk.DefaultPageSettings.PaperSize.Width;
                        }
                        // The scale is the smaller of the width ratio and the height ratio, so the
                        // whole document page fits on the printer paper. For example, printer
                        // paper 850x1100 against a document page of 827x1169 gives 102 for the
                        // width and 94 for the height, so the scale is 94. The casts truncate
                        // rather than round.
                        printScale = (int)((double)_printDoc.DefaultPageSettings.PaperSize.Width / DocPaperWidth * 100);
                        if (printScale > (int)((double)_printDoc.DefaultPageSettings.PaperSize.Height / DocPaperLength * 100))
                        {
                            printScale = (int)((double)_printDoc.DefaultPageSettings.PaperSize.Height / DocPaperLength * 100);
                        }
                    }
                    break;
                default:
                    break;
            }
            // In the printer-driven modes, the orientation saved above is applied again. This is
            // because the settings pass can have changed Landscape.
            if (outPrintMode != ConPrintMode.DocumentDefault && outPrintMode != ConPrintMode.AllReflecting)
            {
                printDoc = _printDoc;
                printDoc.DefaultPageSettings.Landscape = savLand;
                printDoc.PrinterSettings.DefaultPageSettings.Landscape = savLand;
            }
        }
        #endregion

        #region **** private メソッド ****
        private void PrintDocumentFiles(string documentName)
        {
            PrintDocumentFiles(documentName, true);
        }

        private void PrintDocumentFiles(string documentName, bool processDialog)
        {
            printFedObject = null;
			// With an empty file list, no document is opened and printFedObject stays null, which
			// leads to the CnNoPageException log below.
			if(printFileList.Count > 0) {
				currentIndex = 0;
				currentFileIndex = 0;
				gc_run = 0;
				// The post-increment leaves currentFileIndex pointing at the next file, which
				// GetNextFedObject opens when this one is finished.
				printDocumentIO = OpenDocument(printFileList[currentFileIndex++], this.openPassword);
				if(documentName == string.Empty){
					documentName = printDocumentIO.DocumentName;
				}
				printFedObject = GetNextFedObject(this.openPassword);
			}

            if (printFedObject == null)
            {
                CoReports.WriteLogMethod(Logger.CONTROL, "", new CnNoPageException());
            }
            try
            {
                CreateGdidraw();
                // The print document must exist and match the printer before any event handler is
                // attached or any page setting is made.
                Synchronize();
                gdiDraw.NullBlank = printDocumentIO.NullBlank;
                gdiDraw.DrawLevel = cnDraw.InDrawLevel;
                printDoc.PrintPage += new PrintPageEventHandler(this.printDocument_PrintPage);
                // When the dialog is off, StandardPrintController prints with no progress UI. When
                // it is on, ViewPrintController wraps it to show one, and that UI can cancel the
                // job.
                if (!processDialog)
                {
                    printDoc.PrintController = new StandardPrintController();
                }
                else
                {
                    printDoc.PrintController = new Alvovia.CxCommon.Control.View.ViewPrintController(new System.Drawing.Printing.StandardPrintController());
                }
                
                printingCxPrinter = null;
                SetPrinterPageSize(printFedObject);
                switch (cxPrinter.Angle)
                {
                case EmAngle.Angle90:
                case EmAngle.Angle270:
                    printDoc.DefaultPageSettings.Landscape = !printDoc.DefaultPageSettings.Landscape;
                    break;
                }
                printDoc.DocumentName = documentName;
                if (documentName.Length == 0)
                {
                    printDoc.DocumentName = printDocumentIO.DocumentName;
                }
                try
                {
                    printingEventArgs.Cancel = false;
                    pritCount = 0;
                    cxPrinter.CovPrinter.SetDrawResolution(printDoc.DefaultPageSettings);
                    this.printDoc.Print();
                    // A cancel made from the progress UI does not pass through printingEventArgs.
                    // The ended event is therefore raised here, unless a cancel already raised it.
                    if (this.printDoc.PrintController is Alvovia.CxCommon.Control.View.ViewPrintController &&
                        (this.printDoc.PrintController as Alvovia.CxCommon.Control.View.ViewPrintController).IsCancel() && 
                        !this.printingEventArgs.Cancel)
                    {
                        this.OnPrinting(true);
                    }
                }
                catch (Win32Exception wf)
                {
                    switch (wf.ErrorCode)
                    {
                    // Every Win32 error code has the same outcome: the job is reported as ended
                    // and the error is logged.
                    case 14:
                        this.OnPrinting(true);
                        break;
                    case 84:// 0x54
                    case 112:
                        this.OnPrinting(true);
                        break;
                    default:
                        this.OnPrinting(true);
                        break;
                    }
                    CoReports.WriteLogMethod(Logger.CONTROL, "", wf);
                }
                catch (Exception ex)
                {
                    this.OnPrinting(true);
                    if (ex is CnException)
                    {
                        // CnException goes on to the caller. Any other exception is logged after
                        // the ended event.
                        throw ex;
                    }
                    CoReports.WriteLogMethod(Logger.CONTROL, "", ex);
                }
                finally
                {
                    // The handler is detached and the printer's own settings are restored even
                    // when Print fails, so the next job starts from the printer state.
                    printDoc.PrintPage -= new PrintPageEventHandler(this.printDocument_PrintPage);
                    PrintDocument _printDoc = printDoc;
                    cxPrinter.SetAllReflectingToPrinterSettings(ref _printDoc);
                    CoReports.WriteLogMethod(Logger.CONTROL, "", null);
                }
            }
            catch (Exception ex)
            {
                // Read failures on a later file are reported as CnReadDocumentException, whatever
                // exception reached this point.
                if (docReadError)
                {
                    throw new CnReadDocumentException();
                }
                else
                {
                    if (ex is CnException)
                    {
                        throw ex;
                    }
                    CoReports.WriteLogMethod(Logger.CONTROL, "", ex);
                }
            }
            finally
            {
                // The open document, the file list and the current object are always released.
                // This means each PrintDocument or PrintAllDocuments call builds its list anew.
                if (printDocumentIO != null)
                {
                    printDocumentIO.Dispose();
                }
                this.printDocumentIO = null;
                this.printFileList.Clear();
                this.printFedObject = null;
                // ワーキングセット最小化のため解放済みのオブジェクトをメモリから消去する
                GC.GetTotalMemory(true);
            }
        }

        private DocumentIO OpenDocument(string documentFileName, string password)
        {
            DocumentIO docIO = new DocumentIO(cnDraw.WorkPath);
            // No password prompt is shown. A wrong password is reported as
            // CnInvalidPasswordException instead.
            docIO.PasswordDlg = false;
            try
            {
                // Opening the file also encrypts the print target.
                docIO.Open(documentFileName, password);    // 印刷対象の暗号化
            }
            catch (Alvovia.CxCommon.CoReportsFile.Cipher.PasswordException)
            {
                docIO.Dispose();
                CoReports.WriteLogMethod(Logger.CONTROL, "", new CnInvalidPasswordException());
            }
            catch
            {
                docIO.Dispose();
                CoReports.WriteLogMethod(Logger.CONTROL, documentFileName, new CnReadDocumentException());
            }
            return docIO;
        }

        private List<string> GetAllFileName(string documentPath)
        {
            List<string> fileNames = new List<string>();
			string[] allFiles;

			// All .rsx files come first, then all .rsi files. Only the top level of documentPath
			// is searched, because Directory.GetFiles defaults to the top directory only.
			foreach(string filter in new string[]{"*.rsx","*.rsi"})
			{
				allFiles = Directory.GetFiles(documentPath,filter);

				foreach(string file in allFiles)
				{
					fileNames.Add(file);
				}
			}
            return fileNames;
        }

        private CxFedObject GetNextFedObject(string password)
        {
            // The page counter advances before the object is returned. For that reason
            // printDocument_PrintPage reads the current page's info at currentIndex - 1. The
            // object returned is the last entry of the page's range.
            if (currentIndex < printDocumentIO.AllPages)
            {
                PageInfo pageInfo = printDocumentIO.GetPageInfo(currentIndex++);
                return this.printDocumentIO[pageInfo.endIndex];
            }
            // Once this file runs out of pages, it is disposed and the next file in printFileList
            // is opened. The recursion also skips files that have zero pages. The method returns
            // null only after every file is used up.
            printDocumentIO.Dispose();
            printDocumentIO = null;
            currentIndex = 0;

            if (currentFileIndex < printFileList.Count)
            {
                try
                {
                    docReadError = false;
					this.printDocumentIO = OpenDocument(printFileList[currentFileIndex++], password);
                    return GetNextFedObject(password);
                }
                catch
                {
                    // docReadError makes the outer handler in PrintDocumentFiles report
                    // CnReadDocumentException instead of the underlying error.
                    docReadError = true;
                    throw new CnReadDocumentException();
                }
            }
            else 
            {
                return null;
            }
        }

        internal void PrintCancel()
        {
            // The flag is checked at the start of the next PrintPage call, so the page currently
            // being drawn still completes.
            printingEventArgs.Cancel = true;
        }

        private void printDocument_PrintPage(object sender, PrintPageEventArgs ev)
        {
            // 印刷進捗更新処理が無効な時は残りの印刷をしない
            if (this.currentIndex > -1)
            {
                if (ev.Cancel || this.printingEventArgs.Cancel)
                {
                    ev.Cancel = true;
                    ev.HasMorePages = false;
                    this.currentIndex = -1;
					this.currentFileIndex = -1;
                    this.printFedObject = null;
                    this.OnPrinting(true);
                    return;
                }
                try
                {
                    gdiDraw.Init(ev.Graphics, PRINTOUT_MAX);
                    gdiDraw.Printing = true;
                    gdiDraw.Preview = false;
                    gdiDraw.Desing = false;
                    gdiDraw.ObjectScale = printScale;
                    gdiDraw.ExtCharManager = printDocumentIO.ExtCharManager;
                    // This assignment replaces the printScale set two lines above. The scale that
                    // takes effect is the one chosen by the print mode.
                    gdiDraw.ObjectScale = GetPrintScaleByMode();
                    gdiDraw.Angle = cxPrinter.Angle;

                    // A page can span several entries, from startIndex to endIndex. When the two
                    // are equal, the object already fetched is drawn directly.
                    PageInfo pageInfo = printDocumentIO.GetPageInfo(currentIndex - 1);
                    if (pageInfo.startIndex == pageInfo.endIndex)
                    {
                        gdiDraw.Draw(printFedObject);
                    }
                    else
                    {
                        // 途中に体験版切れの時は体験版切れの表記を最後に印刷する。
                        bool isTrial = cnDraw.ProductFlags == Alvovia.CxCommon.Fed.EmProductFlags.Trial;
                        // In the trial state, the trial marking is turned off for the first
                        // entries and switched on only for the last entry of the range, so it is
                        // printed once, at the end.
                        if (isTrial)
                        {
                            gdiDraw.SetTrial(false);
                        }
                        CxPage pageInfoSav = printFedObject.PageList[0];
                        for (int i = pageInfo.startIndex; i <= pageInfo.endIndex; i++)
                        {
                            if (i == pageInfo.endIndex)
                            {
                                if (isTrial)
                                {
                                    gdiDraw.SetTrial(isTrial);
                                }
                            }

                            printFedObject = this.printDocumentIO[i];
                            // Every entry in the range takes its orientation and paper size from
                            // the first entry, and those already hold the printer's actual sheet
                            // set by SetPrinterPageSize.
                            printFedObject.PageList[0].Orientation = pageInfoSav.Orientation;
                            printFedObject.PageList[0].PaperWidth = pageInfoSav.PaperWidth;
                            printFedObject.PageList[0].PaperLength = pageInfoSav.PaperLength;

                            gdiDraw.ObjectScale = GetPrintScaleByMode();
                            gdiDraw.Draw(this.printFedObject);

                            gdiDraw.PrintPageBack = false;
                            this.printFedObject.ClearImageDatas();
                        }
                    }

                    pritCount++;
                    // This fetches the object for the next page. A null result means the last page
                    // of the last file has been printed.
                    printFedObject = GetNextFedObject(this.openPassword);
                }
                catch (Exception ex)
                {
                    // A failure tears down the whole multi-file job. CnException is rethrown to
                    // the caller, and any other exception is only logged.
                    if (printDocumentIO != null)
                    {
                        printDocumentIO.Dispose();
                        printDocumentIO = null;
                    }
                    this.printFileList.Clear();
                    this.printFedObject = null;
                    ev.HasMorePages = false;
                    this.currentIndex = -1;
                    this.currentFileIndex = -1;
                    if (ex is CnException)
                    {
                        throw ex;
                    }
                    CoReports.WriteLogMethod(Logger.CONTROL, "", ex);
                }
                if (printFedObject != null)
                {
                    ev.HasMorePages = true;
                    SetPrinterPageSize(printFedObject);
                    if (outPrintMode == ConPrintMode.DocumentDefault || outPrintMode == ConPrintMode.AllReflecting)
                    {
                        ev.PageSettings.Color = printDoc.DefaultPageSettings.Color;
                        ev.PageSettings.Landscape = printDoc.DefaultPageSettings.Landscape;
                        ev.PageSettings.PaperSize = printDoc.DefaultPageSettings.PaperSize;
                        ev.PageSettings.PaperSource = printDoc.DefaultPageSettings.PaperSource;
                        ev.PageSettings.PrinterResolution = printDoc.DefaultPageSettings.PrinterResolution;
                        switch (cxPrinter.Angle)
                        {
                        case EmAngle.Angle90:
                        case EmAngle.Angle270:
                            ev.PageSettings.Landscape = !ev.PageSettings.Landscape;
                            break;
                        }
                    }
                    if (outPrintMode == ConPrintMode.AutoAdjustment)
                    {
                        ev.PageSettings.Landscape = printDoc.DefaultPageSettings.Landscape;
                    }
                    gc_run++;
                    if (gc_run >= PRINTOUT_MAX)
                    {
                        // ワーキングセット最小化のため解放済みのオブジェクトをメモリから消去する
                        GC.GetTotalMemory(true);
                        gc_run = 0;
                    }
                    OnPrinting(false);
                }
                else
                {
                    ev.HasMorePages = false;
                    this.currentIndex = -1;
                    this.currentFileIndex = -1;
                    OnPrinting(false);
                }
            }
        }

        private int GetPrintScaleByMode()
        {
            // PrinterDefault, and any mode not listed, prints at 100 (PRINTOUT_MAX). The document
            // modes use the page's stored scale, and the auto modes use the value computed in
            // SetPrintInfo.
            int objectScale = PRINTOUT_MAX;
            switch (outPrintMode)
            {
                case ConPrintMode.DocumentDefault:
                case ConPrintMode.AllReflecting:
                    objectScale = printFedObject.PrinterList[0].PrintScale;
                    break;
                case ConPrintMode.AutoScaling:
                case ConPrintMode.AutoAdjustment:
                    objectScale = printScale;
                    break;
            }
            return objectScale;

        }
        #endregion
        #region // 印刷状態変更イベント
        // 印刷状態変更イベント
        private CnPrinter.PrintingEventHandler m_event_printing;
        public event CnPrinter.PrintingEventHandler Printing
        {
            // Synchronized add and remove keep subscriptions from different threads from losing
            // each other's handlers.
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                m_event_printing += value;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                m_event_printing -= value;
            }
        }
        /// <summary>
        /// 印刷状態変更イベントを発生さる
        /// </summary>
        /// <param name="cance">終了有無</param>
        private void OnPrinting(bool cance)
        {
            if (m_event_printing != null)
            {
                PrintingEventArgs printingEvent = new PrintingEventArgs(cance, this.pritCount, this);
                // A cancel in the new arguments is added to the shared flag before handlers run; a
                // handler that sets Cancel cancels through PrintingEventArgs.Cancel. The flag is read
                // again on the next PrintPage call.
                this.printingEventArgs.Cancel = this.printingEventArgs.Cancel || printingEvent.Cancel;
                m_event_printing(this, printingEvent);
            }
        }
        #endregion
        #region **** PrintingEventArgs用メンバ ****
        private Alvovia.CxCommon.Control.View.PrintingStatusEventArgs printingEventArgs = new PrintingStatusEventArgs();
        private Alvovia.CxCommon.Fed.Printer.CxPrinter printingCxPrinter = null;
        #endregion
    }

    #region /**** 印刷状態変更イベントクラス ****/
#if false // Another version of PrintingEventArgs.cs (on CxCommon's PrintingEventArgs, with a CnPrinter property); PrintingEventArgs.cs is the one built, this one stays out of the build.
    /// <summary>
    /// 印刷状態変更イベントクラス
    /// </summary>
    public class PrintingEventArgs : Alvovia.CxCommon.Control.View.PrintingEventArgs
    {
        #region /**** コンストラクタ ****/
        /// <summary>
        ///  コンストラクタ
        /// </summary>
        public PrintingEventArgs()
            : base()
        {
        }
        /// <summary>
        ///  コンストラクタ
        /// </summary>
        /// <param name="destructed">オブジェクトが破壊されているかどうか</param>
        /// <param name="printedCount">印刷されたドキュメント件数</param>
        /// <param name="printer">印刷オブジェクト</param>
        public PrintingEventArgs(bool destructed, int printedCount, CnPrinter printer)
        {
            // destructed is passed as the ended flag, which is true for a cancel or a failure.
            // printedCount is the number of sheets finished so far.
            Initalize(destructed, printedCount);
            CnPrinter = printer;
        }
        #endregion
        #region **** プロパティ ****
        /// <summary>
        /// 印刷インスタンス
        /// </summary>
        public CnPrinter CnPrinter
        {
            get;
            set;
        }
        #endregion
    }
#endif
    #endregion
}
