/*
 * Hosts a report document in an embedded view control and surrounds it with docked toolbars for
 * printing, page moves, zoom and rotation, plus a page tree and a three-panel status bar.
 * OpenDocument finds or downloads the file and hands it to the view control. It then sets
 * docOpened and refreshes scale, print settings, the tree and the toolbar state. Most public
 * members check docOpened first and return a ConError code, or raise a resource-keyed error, when
 * nothing is open. Every path that moves the page (buttons, page text box, tree, keys) ends in
 * UpdatePageInfo, which syncs the buttons, the "current/total" box and the status bar. Printing
 * runs through the private four-argument PrintOut, which picks a printer, attaches a print
 * controller and maps the view control's result to ConError.
 */
using System;

namespace Alvovia.CnView
{
	#region Using
	using System.ComponentModel;
	using System.Drawing;
	using System.Drawing.Printing;
	using System.Windows.Forms;
	using System.Reflection;
	using System.Text;
	using System.IO;
	using System.Text.RegularExpressions;

	using Alvovia.CxCommon;
	using Alvovia.CxCommon.Util;
	using Alvovia.CxCommon.Fed.Object;
	using Alvovia.CxCommon.Control;
	using Alvovia.CxCommon.Draw;
	using Alvovia.CxCommon.Fed.Printer;
	using Alvovia.CxCommon.CoReportsFile;
	using Alvovia.CxCommon.Control.View;
	using Alvovia.CxCommon.Control.DockingToolBar;
	using Alvovia.CxCommon.Fed;

	using Alvovia.CxCommon.CoReportsFile.Cipher;

	#endregion

	/// <summary>
	/// The toolbox image is read from the embedded bitmap resource named bmpIcon.bmp that sits next
	/// to the CnView type.
	/// </summary>
	[ToolboxBitmapAttribute(typeof(CnView), "bmpIcon.bmp")]
	public class CnView : System.Windows.Forms.UserControl
	{
		#region Constants
		//リソースの指定
		private const string BASENAME_DEFAULT = "Alvovia.CnView.res.StringTable";

		//全バー表示指定
		private const long ALL_BARS = 0x7;

		//ステータスバーテキスト仰仕様
		private const string STATUS_TABLE_VIEW = "Alvovia.CxCommon.res.StringTableView";
		/// <summary>
		/// Prefix that btn_MouseEnter joins with an EmSelectBotton member name to build the
		/// string-table key for a hover message.
		/// </summary>
		private const string STATUS_MASSAGE_VIEW = "Alvovia.CxCommon.View.StatusMsg.";

		//ドキュメントイメージアイコン
		private const int DOCUMENT_IMAGE_PRINT_OK = 15;
		/// <summary>
		/// treeView_AfterSelect treats a node as a page node when its image index is 15 or 16. The
		/// root node uses 17 and 18, so selecting it never moves the view.
		/// </summary>
		private const int DOCUMENT_IMAGE_PRINT_NO = 16;

		//ページツリー最小幅値
		private const int TREEVIEW_MINIMUM = 40;
		#endregion

		#region Members
		#region StatusBar
		/// <summary>
		/// Holds three panels. statusMessage (spring-sized) shows transient messages,
		/// statusPaperSize shows paper name and size, and statusPosition shows the page position.
		/// </summary>
		private System.Windows.Forms.StatusBar statusBar;
		private System.Windows.Forms.StatusBarPanel statusMessage;
		private System.Windows.Forms.StatusBarPanel statusPaperSize;
		private System.Windows.Forms.StatusBarPanel statusPosition;
		#endregion
		#region UserControl
        /// <summary>
        /// Created in the constructor rather than in InitializeComponent. It does the drawing,
        /// paging, scaling and printing, and most members here forward to it.
        /// </summary>
        internal Alvovia.CxCommon.Control.View.ViewControl viewCtl;

		/// <summary>
		/// Owns the image lists and the tooltip, and is disposed first in Dispose.
		/// </summary>
		private System.ComponentModel.IContainer components;
		#endregion
		#region Flag
		//ドキュメントオープンフラグ
		private bool docOpened;
		#endregion
		#region ImageList
		/// <summary>
		/// Tree icons and rotate-button images share this list: indexes 13 and 14 for the rotate
		/// buttons, 15 and 16 for page nodes, and 17 and 18 for the document root.
		/// </summary>
		private System.Windows.Forms.ImageList imageList;
		#endregion
		#region ToolBarPanel
		/// <summary>
		/// Main bar holding the print, page-setup and search buttons. It is enabled only while a
		/// document is open.
		/// </summary>
		private Alvovia.CxCommon.Control.DockingToolBar.ToolBarPanel plMain;
		private System.Windows.Forms.Button btnPrint;
		/// <summary>
		/// Page bar. UpdateToolBarEnable enables it only when the open document has more than one
		/// page.
		/// </summary>
		private Alvovia.CxCommon.Control.DockingToolBar.ToolBarPanel plPage;
		private System.Windows.Forms.Button btnLast;
		private System.Windows.Forms.Button btnNext;
		private System.Windows.Forms.Button btnPrev;
		/// <summary>
		/// Shows "current/total" such as "3/10". On Return, the digits before the slash are taken
		/// as the page to jump to.
		/// </summary>
		private System.Windows.Forms.TextBox txtPostion;
		/// <summary>
		/// Scale bar. It is disabled while a document is shown in any display other than single
		/// page.
		/// </summary>
		private Alvovia.CxCommon.Control.DockingToolBar.ToolBarPanel plScale;
		private System.Windows.Forms.RadioButton btScaleHeight;
		private System.Windows.Forms.RadioButton btScaleWidth;
		private System.Windows.Forms.RadioButton btScaleWhole;
		/// <summary>
		/// Holds percent strings. SetCmbScale clamps typed values to 7..500 and may insert one
		/// custom entry at the top of the list.
		/// </summary>
		private System.Windows.Forms.ComboBox cmbScale;

		#endregion
		#region ScrollableControl
		/// <summary>
		/// Fills the area beside the page tree and hosts viewCtl. Its Resize handler recomputes fit
		/// scales.
		/// </summary>
		private Alvovia.CxCommon.Control.DockingToolBar.ToolBarPanel panel1;
		#endregion
		#region ToolBar
		/// <summary>
		/// Created in the constructor after InitializeComponent, so UpdateToolBarEnable checks it
		/// for null.
		/// </summary>
		private Alvovia.CxCommon.Control.DockingToolBar.ToolBarManager toolBarManager;
		#endregion
		
		//ドキュメントファイル格納パス
		private string documentFileName = "";
		/// <summary>
		/// Base path handed, together with the requested file name, to GetFile.FindFile and
		/// GetNetFullPath when a document is located.
		/// </summary>
		private string documentPath = "";
		//ドキュメント
		private CnDocument document;

		//座標系単位
		private ConUnit unit = ConUnit.Mm100;

		//オプションフラグ
		private ConFlags flags;
		//印刷モード
		private ConPrintMode printMode;
		//プリンタリスト
		private CnPrinters printers;
		//アクティブプリンタ
		private CnPrinter activePrinter;

		//ステータスバー表示フラグ
		private bool showStatusBar;
		//ツールバー表示設定値
		private long showToolBars;

		#region Update 2005.06.02 : ワークパスの指定を認める
		/// <summary>
		/// Directory for the lazily created WorkFile, and also passed to viewCtl.OpenDocument.
		/// </summary>
		private string workPath = "";

		//作業ファイルディレクトリ
		private Alvovia.CxCommon.Util.WorkFile workFile;
		#endregion

		//印刷イベントフラグ
		private bool prnEventFlg;

		//ツールチップ
		private System.Windows.Forms.ToolTip toolTip;

		//オープンパスワード値
		private string openPassword = string.Empty;

		#region CHANGE 2005.02.27 : パスワード暗号化の真意が不明なので復活させる
		//パスワード暗号か必要かどうかのフラグ
		private bool passwordCrypto;
		#endregion
		/// <summary>
		/// Outcome of the locate/download step of the last open. The private PrintOut refuses to
		/// print while it equals ErrOpenDocument.
		/// </summary>
		private ConError retOpenURL;
		//UnitConv
		private Alvovia.CxCommon.Util.UnitConv unitConv = new Alvovia.CxCommon.Util.UnitConv();
		private System.Windows.Forms.Button btnSearch;
		//SearchString
		private SearchString searchDlg;
		private System.Windows.Forms.Button btnTop;
		/// <summary>
		/// IsJapanease picks Japanese or English status text, dialogs and tree labels, and
		/// GetString supplies localized messages.
		/// </summary>
		StringTable stringTable = new StringTable();

		private System.Windows.Forms.Button btnPageSetUp;
		/// <summary>
		/// Created on the first button hover and reused after that.
		/// </summary>
		private Alvovia.CxCommon.Util.StringTable statusMsg;
		/// <summary>
		/// Rotation bar. The constructor hides it and never registers it with the tool bar manager.
		/// </summary>
		private Alvovia.CxCommon.Control.DockingToolBar.ToolBarPanel plAngle;
		private System.Windows.Forms.Button btnCounterclockwise;
		private System.Windows.Forms.Button btnClockwise;
		/// <summary>
		/// Docked on the left and hidden until ShowPageTree is set. Dragging on its own exposed
		/// edge resizes it.
		/// </summary>
		private ToolBarPanel plTreeView;
		private TreeView treeView;
		/// <summary>
		/// Last mouse X seen during a tree-panel drag. Each move adds the difference to the panel
		/// width.
		/// </summary>
		private int beforePosX;
		#region Update 2004.11.12 No.2
		/// <summary>
		/// Toolbar icons, indexes 0 through 11, used by the main, page and scale buttons.
		/// </summary>
		private System.Windows.Forms.ImageList imageBtnList;
		#endregion
		/// <summary>
		/// A single dialog instance reused by ShowPrintDlg for every printer-settings prompt.
		/// </summary>
		private PrintDialog printDialog1;
		/// <summary>
		/// True from a left button press on the tree panel until mouse up, mouse leave, or the tree
		/// losing focus.
		/// </summary>
		private bool onMouseDown;
		#endregion

		#region Constructors
		/// <summary>
		/// The order of steps matters: controls must exist before viewCtl is added to panel1, and
		/// viewCtl must exist before the scale combo is given a selection.
		/// </summary>
		public CnView()
		{
			InitializeComponent();
			// viewCtl is created after InitializeComponent, so panel1's Resize handler may run
			// earlier while viewCtl is still null.
			this.viewCtl = new ViewControl(EmPrintMode.DocumentDefault);
			this.panel1.Controls.Add(this.viewCtl);
			this.viewCtl.Dock = DockStyle.Fill;
			// Print progress from the view control reaches the public Printing event only through
			// ViewControl_PrintingStatus.
			this.viewCtl.PrintingStatus += new Alvovia.CxCommon.Control.View.ViewControl.PrintingStatusEventHandler(this.ViewControl_PrintingStatus);
			this.viewCtl.Click += new System.EventHandler(this.ViewControl_Click);
			this.plMain.Text = "メイン";
			this.plPage.Text = "ページ";
			this.plScale.Text = "スケール";
			this.plAngle.Text = "回転";

			#region Update 2004.12.21
			// Index 3 is "100%". Setting it raises SelectedIndexChanged, which passes 100 to
			// viewCtl.SetScale, so viewCtl has to be created first.
			this.cmbScale.SelectedIndex = 3;

			// ALL_BARS is also the upper bound that the ShowToolBars setter accepts.
			this.showToolBars = ALL_BARS;
			this.showStatusBar = true;

			#endregion

			this.printers  = new CnPrinters();
			// The printer list is given this control before any printer is made active.
			this.printers.SetMember(this);
			if ( this.printers.Count > 0 )
			{
				// A default PrintDocument reports the system default printer name. If the list
				// indexer throws for that name, the first listed printer becomes active.
				if ( CxPrinterList.GetInstalledPrintersCount() > 0 ) 
				{
					PrintDocument printDoc = new PrintDocument();
					try
					{
                        this.Printer = this.printers[printDoc.PrinterSettings.PrinterName];
					}
					catch
					{
						this.Printer = this.printers[0];
					}
					printDoc.Dispose();
				}
			}
			//ツールチップ文字列の設定
			if (!stringTable.IsJapanease())
			{
				// For non-Japanese UI, each toolbar child gets a localized caption and tooltip,
				// and the four panels get captions with no tooltip.
				StringTableSetting s = new StringTableSetting();
				foreach (Control c in this.plMain.Controls)
				{
					s.SetControlString(c, this.toolTip);
				}
				foreach (Control c in this.plPage.Controls)
				{
					s.SetControlString(c, this.toolTip);
				}
				foreach (Control c in this.plScale.Controls)
				{
					s.SetControlString(c, this.toolTip);
				}
				foreach (Control c in this.plAngle.Controls)
				{
					s.SetControlString(c, this.toolTip);
				}
				s.SetControlString(this.plMain, null);
				s.SetControlString(this.plPage, null);
				s.SetControlString(this.plScale, null);
				s.SetControlString(this.plAngle, null);
			}
			//ツールバーマネージャの生成
			toolBarManager = new ToolBarManager(this,this);
			// plMain is docked first. The page bar is placed relative to it, and the scale bar
			// relative to the page bar, all along the top edge.
			toolBarManager.AddControl(this.plMain);
			toolBarManager.AddControl(this.plPage,DockStyle.Top,this.plMain,DockStyle.Top);
			toolBarManager.AddControl(this.plScale,DockStyle.Top,this.plPage,DockStyle.Top);
			this.plAngle.Visible = false;
			// The tool bar manager's context menu is disabled for this control.
			toolBarManager.ShowContextEnable=false;
			// No document is open yet, so this disables the main, page and scale bars.
			UpdateToolBarEnable();

			#region
			//各ツールバーのボタンスタイルをFlatにします
			this.SetButtonStyleToFlat(this.plPage);
			this.SetButtonStyleToFlat(this.plMain);
			this.SetButtonStyleToFlat(this.plScale);
			#endregion
		}

		
		/// <summary>
		/// ツールバーのボタンスタイルをFlatにします
		/// </summary>
		/// <param name="panel"></param>
		private void SetButtonStyleToFlat(Panel panel)
		{
			// Only direct children of the panel are restyled. Text boxes and combo boxes keep
			// their normal style.
			foreach (Control ctrl in panel.Controls)
			{
				if (ctrl is Button)
				{
					(ctrl as Button).FlatStyle = FlatStyle.Flat;
					(ctrl as Button).FlatAppearance.BorderSize = 0;
				}
				else if (ctrl is RadioButton)
				{
					(ctrl as RadioButton).FlatStyle = FlatStyle.Flat;
					(ctrl as RadioButton).FlatAppearance.BorderSize = 0;
				}
			}
		}

		/// <summary> 
		/// 使用されているリソースに後処理を実行します。
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			// Managed cleanup runs only on an explicit Dispose, not from the finalizer path.
			if( disposing )
			{
				if ( components != null ) 
					components.Dispose();

				if (workFile != null)
					workFile.Dispose();

				// Must run before viewCtl is disposed, because it calls CloseViewPage and Refresh
				// on it. When nothing is open it just returns ErrNotOpenDocument, which is ignored
				// here.
				CloseDocument();
				this.viewCtl.Dispose();
				this.toolBarManager.Close();
				this.printers.Clear();
			}
			base.Dispose( disposing );
		}
		#region コンポーネント デザイナで生成されたコード 
		/// <summary> 
		/// デザイナ サポートに必要なメソッドです。この部分のメソッドの内容を 
		/// コード エディタで変更しないでください。
		/// </summary>
		private void InitializeComponent() 
		{
			this.components = new System.ComponentModel.Container();
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(CnView));
			this.statusBar = new System.Windows.Forms.StatusBar();
			this.statusMessage = new System.Windows.Forms.StatusBarPanel();
			this.statusPaperSize = new System.Windows.Forms.StatusBarPanel();
			this.statusPosition = new System.Windows.Forms.StatusBarPanel();
			this.imageList = new System.Windows.Forms.ImageList(this.components);
			this.plMain = new Alvovia.CxCommon.Control.DockingToolBar.ToolBarPanel();
			this.btnSearch = new System.Windows.Forms.Button();
			this.imageBtnList = new System.Windows.Forms.ImageList(this.components);
			this.btnPageSetUp = new System.Windows.Forms.Button();
			this.btnPrint = new System.Windows.Forms.Button();
			this.plPage = new Alvovia.CxCommon.Control.DockingToolBar.ToolBarPanel();
			this.btnLast = new System.Windows.Forms.Button();
			this.btnNext = new System.Windows.Forms.Button();
			this.btnPrev = new System.Windows.Forms.Button();
			this.btnTop = new System.Windows.Forms.Button();
			this.txtPostion = new System.Windows.Forms.TextBox();
			this.plScale = new Alvovia.CxCommon.Control.DockingToolBar.ToolBarPanel();
			this.btScaleHeight = new System.Windows.Forms.RadioButton();
			this.btScaleWidth = new System.Windows.Forms.RadioButton();
			this.btScaleWhole = new System.Windows.Forms.RadioButton();
			this.cmbScale = new System.Windows.Forms.ComboBox();
			this.panel1 = new Alvovia.CxCommon.Control.DockingToolBar.ToolBarPanel();
			this.toolTip = new System.Windows.Forms.ToolTip(this.components);
			this.btnCounterclockwise = new System.Windows.Forms.Button();
			this.btnClockwise = new System.Windows.Forms.Button();
			this.plAngle = new ToolBarPanel();
			this.plTreeView = new ToolBarPanel();
			this.treeView = new System.Windows.Forms.TreeView();
			this.printDialog1 = new System.Windows.Forms.PrintDialog();
			((System.ComponentModel.ISupportInitialize)(this.statusMessage)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.statusPaperSize)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.statusPosition)).BeginInit();
			this.plMain.SuspendLayout();
			this.plPage.SuspendLayout();
			this.plScale.SuspendLayout();
			this.panel1.SuspendLayout();
			this.plAngle.SuspendLayout();
			this.plTreeView.SuspendLayout();
			this.SuspendLayout();
			// 
			// statusBar
			// 
			this.statusBar.Location = new System.Drawing.Point(0, 352);
			this.statusBar.Name = "statusBar";
			this.statusBar.Panels.AddRange(new System.Windows.Forms.StatusBarPanel[] {
																						 this.statusMessage,
																						 this.statusPaperSize,
																						 this.statusPosition});
			this.statusBar.RightToLeft = System.Windows.Forms.RightToLeft.No;
			this.statusBar.ShowPanels = true;
			this.statusBar.Size = new System.Drawing.Size(712, 24);
			this.statusBar.TabIndex = 6;
			// 
			// statusMessage
			// 
			this.statusMessage.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring;
			this.statusMessage.Name = "statusMessage";
			this.statusMessage.Width = 495;
			// 
			// statusPaperSize
			// 
			this.statusPaperSize.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents;
			this.statusPaperSize.MinWidth = 100;
			this.statusPaperSize.Name = "statusPaperSize";
			// 
			// statusPosition
			// 
			this.statusPosition.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents;
			this.statusPosition.MinWidth = 100;
			this.statusPosition.Name = "statusPosition";
			// 
			// imageList
			// 
			this.imageList.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("imageList.ImageStream")));
			this.imageList.TransparentColor = System.Drawing.Color.Transparent;
			this.imageList.Images.SetKeyName(0, "");
			this.imageList.Images.SetKeyName(1, "");
			this.imageList.Images.SetKeyName(2, "");
			this.imageList.Images.SetKeyName(3, "");
			this.imageList.Images.SetKeyName(4, "");
			this.imageList.Images.SetKeyName(5, "");
			this.imageList.Images.SetKeyName(6, "");
			this.imageList.Images.SetKeyName(7, "");
			this.imageList.Images.SetKeyName(8, "");
			this.imageList.Images.SetKeyName(9, "");
			this.imageList.Images.SetKeyName(10, "");
			this.imageList.Images.SetKeyName(11, "");
			this.imageList.Images.SetKeyName(12, "");
			this.imageList.Images.SetKeyName(13, "");
			this.imageList.Images.SetKeyName(14, "");
			this.imageList.Images.SetKeyName(15, "");
			this.imageList.Images.SetKeyName(16, "");
			this.imageList.Images.SetKeyName(17, "");
			this.imageList.Images.SetKeyName(18, "");
			// 
			// plMain
			// 
			this.plMain.Controls.Add(this.btnSearch);
			this.plMain.Controls.Add(this.btnPageSetUp);
			this.plMain.Controls.Add(this.btnPrint);
			this.plMain.Location = new System.Drawing.Point(286, 176);
			this.plMain.Margin = new System.Windows.Forms.Padding(0);
			this.plMain.Name = "plMain";
			this.plMain.Size = new System.Drawing.Size(97, 33);
			this.plMain.TabIndex = 18;
			// 
			// btnSearch
			// 
			this.btnSearch.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control;
			this.btnSearch.ImageIndex = 4;
			this.btnSearch.ImageList = this.imageBtnList;
			this.btnSearch.Location = new System.Drawing.Point(64, 0);
			this.btnSearch.Margin = new System.Windows.Forms.Padding(0);
			this.btnSearch.Name = "btnSearch";
			this.btnSearch.Size = new System.Drawing.Size(32, 32);
			this.btnSearch.TabIndex = 2;
			this.toolTip.SetToolTip(this.btnSearch, "検索");
			this.btnSearch.MouseLeave += new System.EventHandler(this.btn_MouseLeave);
			this.btnSearch.Click += new System.EventHandler(this.btnFind_Click);
			this.btnSearch.MouseEnter += new System.EventHandler(this.btn_MouseEnter);
			// 
			// imageBtnList
			// 
			this.imageBtnList.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("imageBtnList.ImageStream")));
			this.imageBtnList.TransparentColor = System.Drawing.Color.White;
			this.imageBtnList.Images.SetKeyName(0, "Open file.bmp");
			this.imageBtnList.Images.SetKeyName(1, "Delete.bmp");
			this.imageBtnList.Images.SetKeyName(2, "Print.bmp");
			this.imageBtnList.Images.SetKeyName(3, "Book.bmp");
			this.imageBtnList.Images.SetKeyName(4, "Search.bmp");
			this.imageBtnList.Images.SetKeyName(5, "First.bmp");
			this.imageBtnList.Images.SetKeyName(6, "Back.bmp");
			this.imageBtnList.Images.SetKeyName(7, "Forward.bmp");
			this.imageBtnList.Images.SetKeyName(8, "Last.bmp");
			this.imageBtnList.Images.SetKeyName(9, "ScaleHeight.bmp");
			this.imageBtnList.Images.SetKeyName(10, "ScaleWhole.bmp");
			this.imageBtnList.Images.SetKeyName(11, "ScaleWidth.bmp");
			// 
			// btnPageSetUp
			// 
			this.btnPageSetUp.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control;
			this.btnPageSetUp.ImageIndex = 3;
			this.btnPageSetUp.ImageList = this.imageBtnList;
			this.btnPageSetUp.Location = new System.Drawing.Point(32, 0);
			this.btnPageSetUp.Margin = new System.Windows.Forms.Padding(0);
			this.btnPageSetUp.Name = "btnPageSetUp";
			this.btnPageSetUp.Size = new System.Drawing.Size(32, 32);
			this.btnPageSetUp.TabIndex = 1;
			this.toolTip.SetToolTip(this.btnPageSetUp, "ページ設定");
			this.btnPageSetUp.MouseLeave += new System.EventHandler(this.btn_MouseLeave);
			this.btnPageSetUp.Click += new System.EventHandler(this.btnPageSet_Click);
			this.btnPageSetUp.MouseEnter += new System.EventHandler(this.btn_MouseEnter);
			// 
			// btnPrint
			// 
			this.btnPrint.ImageIndex = 2;
			this.btnPrint.ImageList = this.imageBtnList;
			this.btnPrint.Location = new System.Drawing.Point(0, 0);
			this.btnPrint.Margin = new System.Windows.Forms.Padding(0);
			this.btnPrint.Name = "btnPrint";
			this.btnPrint.Size = new System.Drawing.Size(32, 32);
			this.btnPrint.TabIndex = 0;
			this.toolTip.SetToolTip(this.btnPrint, "印刷");
			this.btnPrint.MouseLeave += new System.EventHandler(this.btn_MouseLeave);
			this.btnPrint.Click += new System.EventHandler(this.btnPrint_Click);
			this.btnPrint.MouseEnter += new System.EventHandler(this.btn_MouseEnter);
			// 
			// plPage
			// 
			this.plPage.Controls.Add(this.btnLast);
			this.plPage.Controls.Add(this.btnNext);
			this.plPage.Controls.Add(this.txtPostion);
			this.plPage.Controls.Add(this.btnPrev);
			this.plPage.Controls.Add(this.btnTop);
			this.plPage.Location = new System.Drawing.Point(368, 104);
			this.plPage.Margin = new System.Windows.Forms.Padding(0);
			this.plPage.Name = "plPage";
			this.plPage.Size = new System.Drawing.Size(257, 33);
			this.plPage.TabIndex = 19;
			// 
			// btnLast
			// 
			this.btnLast.ImageIndex = 8;
			this.btnLast.ImageList = this.imageBtnList;
			this.btnLast.Location = new System.Drawing.Point(223, 0);
			this.btnLast.Margin = new System.Windows.Forms.Padding(0);
			this.btnLast.Name = "btnLast";
			this.btnLast.Size = new System.Drawing.Size(32, 32);
			this.btnLast.TabIndex = 4;
			this.toolTip.SetToolTip(this.btnLast, "最終ページ");
			this.btnLast.MouseLeave += new System.EventHandler(this.btn_MouseLeave);
			this.btnLast.Click += new System.EventHandler(this.btnPage_Click);
			this.btnLast.MouseEnter += new System.EventHandler(this.btn_MouseEnter);
			// 
			// btnNext
			// 
			this.btnNext.ImageIndex = 7;
			this.btnNext.ImageList = this.imageBtnList;
			this.btnNext.Location = new System.Drawing.Point(191, 0);
			this.btnNext.Margin = new System.Windows.Forms.Padding(0);
			this.btnNext.Name = "btnNext";
			this.btnNext.Size = new System.Drawing.Size(32, 32);
			this.btnNext.TabIndex = 3;
			this.toolTip.SetToolTip(this.btnNext, "次ページ");
			this.btnNext.MouseLeave += new System.EventHandler(this.btn_MouseLeave);
			this.btnNext.Click += new System.EventHandler(this.btnPage_Click);
			this.btnNext.MouseEnter += new System.EventHandler(this.btn_MouseEnter);
			// 
			// btnPrev
			// 
			this.btnPrev.ImageIndex = 6;
			this.btnPrev.ImageList = this.imageBtnList;
			this.btnPrev.Location = new System.Drawing.Point(32, 0);
			this.btnPrev.Margin = new System.Windows.Forms.Padding(0);
			this.btnPrev.Name = "btnPrev";
			this.btnPrev.Size = new System.Drawing.Size(32, 32);
			this.btnPrev.TabIndex = 1;
			this.toolTip.SetToolTip(this.btnPrev, "前ページ");
			this.btnPrev.MouseLeave += new System.EventHandler(this.btn_MouseLeave);
			this.btnPrev.Click += new System.EventHandler(this.btnPage_Click);
			this.btnPrev.MouseEnter += new System.EventHandler(this.btn_MouseEnter);
			// 
			// btnTop
			// 
			this.btnTop.ImageIndex = 5;
			this.btnTop.ImageList = this.imageBtnList;
			this.btnTop.Location = new System.Drawing.Point(0, 0);
			this.btnTop.Margin = new System.Windows.Forms.Padding(0);
			this.btnTop.Name = "btnTop";
			this.btnTop.Size = new System.Drawing.Size(32, 32);
			this.btnTop.TabIndex = 0;
			this.toolTip.SetToolTip(this.btnTop, "先頭ページ");
			this.btnTop.MouseLeave += new System.EventHandler(this.btn_MouseLeave);
			this.btnTop.Click += new System.EventHandler(this.btnPage_Click);
			this.btnTop.MouseEnter += new System.EventHandler(this.btn_MouseEnter);
			// 
			// txtPostion
			// 
			this.txtPostion.Font = new System.Drawing.Font("MS UI Gothic", 11F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(128)));
			this.txtPostion.Location = new System.Drawing.Point(65, 5);
			this.txtPostion.Margin = new System.Windows.Forms.Padding(0);
			this.txtPostion.MaxLength = 50;
			this.txtPostion.Name = "txtPostion";
			this.txtPostion.Size = new System.Drawing.Size(125, 22);
			this.txtPostion.TabIndex = 2;
			this.txtPostion.Text = "0/0";
			this.txtPostion.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			this.toolTip.SetToolTip(this.txtPostion, "指定ページ");
			this.txtPostion.MouseLeave += new System.EventHandler(this.btn_MouseLeave);
			this.txtPostion.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtPostion_KeyDown);
			this.txtPostion.Leave += new System.EventHandler(this.txtPostion_Leave);
			this.txtPostion.MouseEnter += new System.EventHandler(this.btn_MouseEnter);
			// 
			// plScale
			// 
			this.plScale.Controls.Add(this.btScaleWhole);
			this.plScale.Controls.Add(this.btScaleWidth);
			this.plScale.Controls.Add(this.btScaleHeight);
			this.plScale.Controls.Add(this.cmbScale);
			this.plScale.Location = new System.Drawing.Point(36, 33);
			this.plScale.Margin = new System.Windows.Forms.Padding(0);
			this.plScale.Name = "plScale";
			this.plScale.Size = new System.Drawing.Size(166, 33);
			this.plScale.TabIndex = 0;
			// 
			// btScaleHeight
			// 
			this.btScaleHeight.Appearance = System.Windows.Forms.Appearance.Button;
			this.btScaleHeight.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter;
			this.btScaleHeight.ImageIndex = 9;
			this.btScaleHeight.ImageList = this.imageBtnList;
			this.btScaleHeight.Location = new System.Drawing.Point(68, 0);
			this.btScaleHeight.Margin = new System.Windows.Forms.Padding(0);
			this.btScaleHeight.Name = "btScaleHeight";
			this.btScaleHeight.Size = new System.Drawing.Size(32, 32);
			this.btScaleHeight.TabIndex = 1;
			this.toolTip.SetToolTip(this.btScaleHeight, "縦に合わせる");
			this.btScaleHeight.MouseLeave += new System.EventHandler(this.btn_MouseLeave);
			this.btScaleHeight.MouseEnter += new System.EventHandler(this.btn_MouseEnter);
			this.btScaleHeight.Click += new System.EventHandler(this.btScale_CheckedChanged);
			// 
			// btScaleWidth
			// 
			this.btScaleWidth.Appearance = System.Windows.Forms.Appearance.Button;
			this.btScaleWidth.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter;
			this.btScaleWidth.ImageIndex = 11;
			this.btScaleWidth.ImageList = this.imageBtnList;
			this.btScaleWidth.Location = new System.Drawing.Point(100, 0);
			this.btScaleWidth.Margin = new System.Windows.Forms.Padding(0);
			this.btScaleWidth.Name = "btScaleWidth";
			this.btScaleWidth.Size = new System.Drawing.Size(32, 32);
			this.btScaleWidth.TabIndex = 2;
			this.toolTip.SetToolTip(this.btScaleWidth, "横に合わせる");
			this.btScaleWidth.MouseLeave += new System.EventHandler(this.btn_MouseLeave);
			this.btScaleWidth.MouseEnter += new System.EventHandler(this.btn_MouseEnter);
			this.btScaleWidth.Click += new System.EventHandler(this.btScale_CheckedChanged);
			// 
			// btScaleWhole
			// 
			this.btScaleWhole.Appearance = System.Windows.Forms.Appearance.Button;
			this.btScaleWhole.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter;
			this.btScaleWhole.ImageIndex = 10;
			this.btScaleWhole.ImageList = this.imageBtnList;
			this.btScaleWhole.Location = new System.Drawing.Point(132, 0);
			this.btScaleWhole.Margin = new System.Windows.Forms.Padding(0);
			this.btScaleWhole.Name = "btScaleWhole";
			this.btScaleWhole.Size = new System.Drawing.Size(32, 32);
			this.btScaleWhole.TabIndex = 3;
			this.toolTip.SetToolTip(this.btScaleWhole, "画面サイズに合わせる");
			this.btScaleWhole.MouseLeave += new System.EventHandler(this.btn_MouseLeave);
			this.btScaleWhole.MouseEnter += new System.EventHandler(this.btn_MouseEnter);
			this.btScaleWhole.Click += new System.EventHandler(this.btScale_CheckedChanged);
			// 
			// cmbScale
			// 
			this.cmbScale.Font = new System.Drawing.Font("MS UI Gothic", 11F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(128)));
			this.cmbScale.ImeMode = System.Windows.Forms.ImeMode.Off;
			this.cmbScale.ItemHeight = 15;
			this.cmbScale.Items.AddRange(new object[] {
														  "25%",
														  "50%",
														  "75%",
														  "100%",
														  "125%",
														  "150%",
														  "175%",
														  "200%",
														  "400%"});
			this.cmbScale.Location = new System.Drawing.Point(1, 5);
			this.cmbScale.Margin = new System.Windows.Forms.Padding(0);
			this.cmbScale.MaxLength = 3;
			this.cmbScale.Name = "cmbScale";
			this.cmbScale.Size = new System.Drawing.Size(66, 23);
			this.cmbScale.TabIndex = 0;
			this.toolTip.SetToolTip(this.cmbScale, "拡大縮小率");
			this.cmbScale.SelectionChangeCommitted += new System.EventHandler(this.cmbScale_SelectionChangeCommitted);
			this.cmbScale.SelectedIndexChanged += new System.EventHandler(this.cmbScale_SelectedIndexChanged);
			this.cmbScale.MouseEnter += new System.EventHandler(this.btn_MouseEnter);
			this.cmbScale.MouseLeave += new System.EventHandler(this.btn_MouseLeave);
			this.cmbScale.KeyDown += new System.Windows.Forms.KeyEventHandler(this.cmbScale_KeyDown);
			this.cmbScale.DropDown += new System.EventHandler(this.btn_MouseLeave);
			// 
			// panel1
			// 
			this.panel1.Controls.Add(this.plScale);
			this.panel1.Dock = System.Windows.Forms.DockStyle.Fill;
			this.panel1.Location = new System.Drawing.Point(128, 0);
			this.panel1.Name = "panel1";
			this.panel1.Size = new System.Drawing.Size(584, 352);
			this.panel1.TabIndex = 2;
			this.panel1.Resize += new System.EventHandler(this.panel1_Resize);
			// 
			// btnCounterclockwise
			// 
			this.btnCounterclockwise.ImageIndex = 14;
			this.btnCounterclockwise.ImageList = this.imageList;
			this.btnCounterclockwise.Location = new System.Drawing.Point(32, 0);
			this.btnCounterclockwise.Margin = new System.Windows.Forms.Padding(0);
			this.btnCounterclockwise.Name = "btnCounterclockwise";
			this.btnCounterclockwise.Size = new System.Drawing.Size(32, 32);
			this.btnCounterclockwise.TabIndex = 1;
			this.toolTip.SetToolTip(this.btnCounterclockwise, "左90°回転");
			this.btnCounterclockwise.Click += new System.EventHandler(this.btnCounterclockwise_Click);
			// 
			// btnClockwise
			// 
			this.btnClockwise.ImageIndex = 13;
			this.btnClockwise.ImageList = this.imageList;
			this.btnClockwise.Location = new System.Drawing.Point(0, 0);
			this.btnClockwise.Margin = new System.Windows.Forms.Padding(0);
			this.btnClockwise.Name = "btnClockwise";
			this.btnClockwise.Size = new System.Drawing.Size(32, 32);
			this.btnClockwise.TabIndex = 0;
			this.toolTip.SetToolTip(this.btnClockwise, "右90°回転");
			this.btnClockwise.Click += new System.EventHandler(this.btnClockwise_Click);
			// 
			// plAngle
			// 
			this.plAngle.Controls.Add(this.btnCounterclockwise);
			this.plAngle.Controls.Add(this.btnClockwise);
			this.plAngle.Location = new System.Drawing.Point(440, 184);
			this.plAngle.Margin = new System.Windows.Forms.Padding(0);
			this.plAngle.Name = "plAngle";
			this.plAngle.Size = new System.Drawing.Size(65, 33);
			this.plAngle.TabIndex = 31;
			// 
			// plTreeView
			// 
			this.plTreeView.Controls.Add(this.treeView);
			this.plTreeView.Dock = System.Windows.Forms.DockStyle.Left;
			this.plTreeView.Location = new System.Drawing.Point(0, 0);
			this.plTreeView.Name = "plTreeView";
			this.plTreeView.Size = new System.Drawing.Size(128, 352);
			this.plTreeView.TabIndex = 32;
			this.plTreeView.Visible = false;
			this.plTreeView.MouseLeave += new System.EventHandler(this.plTreeView_MouseLeave);
			this.plTreeView.MouseMove += new System.Windows.Forms.MouseEventHandler(this.plTreeView_MouseMove);
			this.plTreeView.MouseDown += new System.Windows.Forms.MouseEventHandler(this.plTreeView_MouseDown);
			this.plTreeView.Resize += new System.EventHandler(this.plTreeView_Resize);
			this.plTreeView.MouseUp += new System.Windows.Forms.MouseEventHandler(this.plTreeView_MouseUp);
			// 
			// treeView
			// 
			this.treeView.HideSelection = false;
			this.treeView.ImageIndex = 0;
			this.treeView.ImageList = this.imageList;
			this.treeView.Location = new System.Drawing.Point(0, 0);
			this.treeView.Name = "treeView";
			this.treeView.SelectedImageIndex = 0;
			this.treeView.Size = new System.Drawing.Size(120, 512);
			this.treeView.TabIndex = 22;
			this.treeView.AfterSelect += new System.Windows.Forms.TreeViewEventHandler(this.treeView_AfterSelect);
			this.treeView.Leave += new System.EventHandler(this.treeView_Leave);
			// 
			// printDialog1
			// 
			this.printDialog1.UseEXDialog = true;
			// 
			// CnView
			// 
			this.CausesValidation = false;
			this.Controls.Add(this.plAngle);
			this.Controls.Add(this.plPage);
			this.Controls.Add(this.plMain);
			this.Controls.Add(this.panel1);
			this.Controls.Add(this.plTreeView);
			this.Controls.Add(this.statusBar);
			this.Name = "CnView";
			this.Size = new System.Drawing.Size(712, 376);
			((System.ComponentModel.ISupportInitialize)(this.statusMessage)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.statusPaperSize)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.statusPosition)).EndInit();
			this.plMain.ResumeLayout(false);
			this.plPage.ResumeLayout(false);
			this.plPage.PerformLayout();
			this.plScale.ResumeLayout(false);
			this.panel1.ResumeLayout(false);
			this.plAngle.ResumeLayout(false);
			this.plTreeView.ResumeLayout(false);
			this.ResumeLayout(false);
		}
		#endregion

		#endregion

		#region Events
		/// <summary>
		/// Raised by OpenDocument only for documents fetched from a network path, to report
		/// download success or the kind of failure.
		/// </summary>
		public delegate void DownloadedEventHandler(object sender, DownloadedEventArgs e);
		public event DownloadedEventHandler Downloaded;

		/// <summary>
		/// Standard raise helper. It does nothing when no handler is attached.
		/// </summary>
		protected virtual void OnDownloaded(DownloadedEventArgs e)
		{
			if (this.Downloaded != null)
			{
				this.Downloaded(this, e);
			}
		}

		/// <summary>
		/// Raised per page while printing, but only when PrintOut ran without the ProgressDialog
		/// option.
		/// </summary>
		public delegate void PrintingEventHandler(object sender, PrintingEventArgs e);
		public event PrintingEventHandler Printing;

		protected virtual void OnPrinting(PrintingEventArgs e)
		{
			if (this.Printing != null)
			{
				this.Printing(this, e);
			}
		}

		/// <summary>
		/// Raised when the page shown in the position box changes, and after a page typed into it
		/// is selected.
		/// </summary>
		public delegate void PageChangedEventHandler(object sender, System.EventArgs e);
		public event PageChangedEventHandler PageChanged;

		/// <summary>
		/// prnEventFlg is set by the private PrintOut when the ProgressDialog bit is clear. Until
		/// then, view-control status is not forwarded.
		/// </summary>
		internal void ViewControl_PrintingStatus(PrintingStatusEventArgs e)
		{
			if ( !this.prnEventFlg ) return;

			PrintingEventArgs p = new PrintingEventArgs(
				e.Cancel, EnumConv.PrintingStatusToEnum(e.Status), e.Page, this
				);
			this.OnPrinting(p);
			// Copying Cancel back lets a Printing handler stop the print job in progress.
			e.Cancel = p.Cancel;
		}

		#endregion

		#region Properties
		#region Method1
		/// <summary>
		/// 現在オープンしているドキュメントが取得できます。
		/// </summary>
		[Browsable(false)]
		public CnDocument Document 
		{
			// Returns the wrapper built by the last successful OpenDocument, or null if none has
			// succeeded.
			get 
			{ 
				if ( this.document != null ) return document;
				return null;
			}
		}
		#endregion

		#region Method1
		/// <summary>
		/// オープンするシーオーリポーツドキュメントのファイル名です。
		/// </summary>
		[Description("オープンするシーオーリポーツドキュメントのファイル名です。")]
		public string DocumentFileName
		{
			get { return this.documentFileName; }
			// A non-empty name closes any open document and opens the new one. A failed open is
			// turned into a resource-keyed error.
			set 
			{
				string fileName = value;
				// Null becomes empty. An empty name is only stored and leaves the current document
				// untouched.
				if ( fileName == null ) fileName = string.Empty;
				if ( fileName != string.Empty )
				{
					ConError ce = this.CloseDocument();
					ce = this.OpenDocument( fileName );
					if ( ce != ConError.NoError )
						ThrowError("Alvovia.CnView.Error.OpenDocument");
				}
				// Stores the caller's name. This overwrites the resolved path that OpenDocument
				// wrote into documentFileName through FindFile.
				this.documentFileName = fileName;
			}
		}
		#endregion

		#region Method1
		/// <summary>
		/// ドキュメントファイル格納パスです。
		/// </summary>
		[Description("ドキュメントファイル格納パスです。")]
		public string DocumentPath
		{
			get { return this.documentPath; }
			set { documentPath = value; }
		}
		#endregion

		#region Method1
		/// <summary>
		/// 座標系単位です。
		/// </summary>
		[Description("座標系単位です。")]
		public ConUnit Unit
		{
			get { return this.unit; }
			// The Conv* helpers read the unit field on every call, so changing it affects later
			// conversions immediately.
			set 
			{ 
				this.unit = value;
				EnumConv.EnumToUnit(this.unit);
			}
		}
		#endregion

		#region Method1
		/// <summary>
		/// ビューコントロールのオプションフラグです。
		/// </summary>
		[Description("ビューコントロールのオプションフラグです。")]
		public ConFlags Flags
		{
			get { return this.flags; }
			set { this.flags = value; }
		}
		#endregion

		#region Method1
		/// <summary>
		/// 用紙枠色です。	　
		/// </summary>
		[Description("用紙枠色です。")]
		public Color FormFrameColor
		{
			get { return this.viewCtl.PaperFrameColor; }
			set { viewCtl.PaperFrameColor = value; }
		}
		#endregion

		#region Method1
		/// <summary>
		/// 印刷モードです。
		/// </summary>
		[Description("印刷モードです。")]
		public ConPrintMode PrintMode
		{
			get { return this.printMode; }
			// Pushes the mode to the view, recomputes the print scale (which does nothing while
			// closed), and re-lays out the current page under the new mode.
			set 
			{ 
				printMode = value;
				viewCtl.PrintMode = EnumConv.EnumToPrintMode(this.printMode);
				this.SetPrintScale();
				// A ViewIndex of -1 means no page is shown. Assigning the index to itself makes
				// the view rebuild that page.
				if ( viewCtl.ViewIndex != -1 )
					viewCtl.ViewIndex = viewCtl.ViewIndex;
				SetStatusBar();
				viewCtl.Refresh();
			}
		}
		#endregion

		#region Method1
		/// <summary>
		/// プリンタリストです。
		/// </summary>
		[Browsable(false)]
		public CnPrinters Printers 
		{
			get { return this.printers; }
		}
		#endregion

		#region Method1
		/// <summary>
		/// アクティブプリンタです。
		/// </summary>
		[Browsable(false)]
		public CnPrinter Printer 
		{
			// A null value is ignored, so there is always a previously chosen printer or none at
			// all.
			get { return this.activePrinter; }
			set 
			{ 
				if ( value != null )
				{
					this.activePrinter = value;
					this.SetPrintScale();
					// While closed, only the field changes. OpenDocument binds the printer to the
					// view when a document is opened later.
					if ( this.docOpened )
					{
						this.viewCtl.Printer = activePrinter.PrintDoc;
						this.SetPrintProp();
					}
				}
			}

		}
		#endregion

		#region Method1
		/// <summary>
		/// 用紙枠を表示します。
		/// </summary>
		[Browsable(false)]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool ShowFormFrame
		{
			get { return this.viewCtl.PrintFrame; }
			set { viewCtl.PrintFrame = value; }
		}
		#endregion

		#region Method1
		/// <summary>
		/// プレビュー時の編集レイヤ表示有無です。
		/// </summary>
		[Description("プレビュー時の編集レイヤ表示有無です。")]
		public bool PreviewAtDesignLayer
		{
			get { return this.viewCtl.PreviewAtDesignLayer; }
			set { viewCtl.PreviewAtDesignLayer = value;  }
		}
		#endregion

		#region Method1
		/// <summary>
		/// ステータスバー表示フラグです。
		/// </summary>
		[Description("ステータスバー表示フラグです。")]
		public bool ShowStatusBar
		{
			get { return this.showStatusBar; }
			set 
			{
				// Same-value writes return early, so Show and Hide run only on a real change.
				if ( this.showStatusBar == value ) return;
				this.showStatusBar = value;
				if ( this.showStatusBar )
				{
					this.statusBar.Show();
				}
				else
				{
					this.statusBar.Hide();
				}
			}
		}
		#endregion

		#region Method1
		/// <summary>
		/// ツールバー表示設定値です。
		/// </summary>
		[Description("ツールバー表示設定値です。")]
		public long ShowToolBars
		{
			get { return this.showToolBars; }
			set 
			{
				// Values outside 0..ALL_BARS are rejected. Within range, each bar flag is tested
				// separately, so any subset of the three bars can be shown.
				if ( value < 0 || value > ALL_BARS )
				{
					ThrowError("Alvovia.CnView.Error.InvalIdShowToolBars");
					return;
				}

				this.showToolBars = value;
				#region  Update 2004.09.24
				bool showMain = false, showPage = false, showScale = false;
				#endregion

				if ( (this.showToolBars & (long)ConToolBars.MainBar) == (long)ConToolBars.MainBar ) showMain = true;
				if ( (this.showToolBars & (long)ConToolBars.PageBar) == (long)ConToolBars.PageBar ) showPage = true;
				if ( (this.showToolBars & (long)ConToolBars.ScaleBar) == (long)ConToolBars.ScaleBar ) showScale = true;
				// Each bar's visibility comes from its own bit. Tab stops are recomputed
				// afterwards so hidden bars drop out of the tab order.
				toolBarManager.ShowControl(this.plMain, showMain, showMain);
				toolBarManager.ShowControl(this.plPage, showPage, showPage);
				toolBarManager.ShowControl(this.plScale, showScale, showScale);
				toolBarManager.SetTabStop();
			}
		}
		#endregion

		#region Method1
		/// <summary>
		/// ページ位置です。
		/// </summary>
		[Browsable(false)]
		public int Page 
		{ 
			// The view control uses 0-based indexes while this property is 1-based. Index 0
			// reports page 1, and -1 (no page) is passed through unchanged.
			get
			{
				if ( this.viewCtl.ViewIndex == -1 ) return this.viewCtl.ViewIndex;
				return this.viewCtl.ViewIndex + 1;
			}
			// -1 is ignored. Other values go to SelectPage as given, which reports failure for
			// pages that do not exist.
			set
			{
				if ( value != -1 )
				{
					if ( this.docOpened )
					{
						if ( this.viewCtl.SelectPage(value) )
						{
							// Writing the mode to itself refits a fit-to-width, height or whole
							// view to the newly selected page.
							ViewScaleMode = this.ViewScaleMode;
							UpdatePageInfo();
						}
						else
							ThrowError("Alvovia.CnView.Error.NotPage");
					}
					else
						ThrowError("Alvovia.CnView.Error.NotOpenDocument");
				}
			}
		}
		#endregion

		#region Method1
		/// <summary>
		/// 拡大縮小率です。
		/// </summary>
		[Description("拡大縮小率です。")]
		public int ViewScale 
		{ 
			get { return viewCtl.GetScale(); }
			set 
			{
				// The combo shows values such as "150%", so a request for the scale already shown
				// returns at once.
				if ( cmbScale.Text.Equals(value.ToString() + "%") ) return;
				cmbScale.Text = value.ToString();
				// Simulating Return sends the value through the same path as typing: the mode
				// switches to a fixed value, then SetCmbScale clamps the number and applies it.
				KeyEventArgs e = new KeyEventArgs(Keys.Return);
				cmbScale_KeyDown(cmbScale, e);
			}
		}
		#endregion

		#region Method1
		/// <summary>
		/// 表示モードです。
		/// </summary>
		[Description("表示モードです。")]
		public ConScaleMode ViewScaleMode
		{ 
			get { return EnumConv.ScaleModeToEnum(viewCtl.ViewScaleMode); }
			// The fit modes go through ChangeSaleEvent, which computes the fitting scale and
			// updates the combo. A fixed value only refreshes the fit buttons.
			set 
			{
				viewCtl.ViewScaleMode = EnumConv.EnumToScaleMode(value);
				switch( value )
				{
					case ConScaleMode.FitToWidth:
						ChangeSaleEvent(this.btScaleWidth);
						break;
					case ConScaleMode.FitToHeight:
						ChangeSaleEvent(this.btScaleHeight);
						break;
					case ConScaleMode.FitToWhole:
						ChangeSaleEvent(this.btScaleWhole);
						break;
					default:
						this.btnScaleCheck();
						break;
				}

			}
		}
		#endregion

		#region Method1
		/// <summary>
		/// 作業ファイル格納パスです。
		/// </summary>
		[Description("作業ファイル格納パスです。")]
		public string WorkPath
		{
			get { return this.workPath; }
			set { workPath = value; }
		}
		#endregion

		#region Method1
		/// <summary>
		/// 印刷不可領域です。
		/// </summary>
		[Description("印刷不可領域です。")]
		public bool ShowHardwareOffset
		{
			get { return this.viewCtl.PrintHeadOffSet; }
			set { viewCtl.PrintHeadOffSet = value; }
		}
		#endregion

		#region Method1
		/// <summary>
		/// 印刷不可領域色です。
		/// </summary>
		[Description("印刷不可領域色です。")]
		public Color HardwareOffsetColor
		{
			get { return this.viewCtl.PhysicalMarginColor; }
			set 
			{
				// Color.Empty is ignored, so the previous margin color stays.
				if ( !value.Equals(Color.Empty) )
					this.viewCtl.PhysicalMarginColor = value;
			}
		}
		#endregion

		#region Method1
		/// <summary>
		/// 暗号化されたドキュメントファイル(バイナリ形式)のオープンパスワードです。
		/// </summary>
		[Description("暗号化されたドキュメントファイル(バイナリ形式)のオープンパスワードです。")]
		public string Password 
		{
			get { return this.openPassword; }
			set 
			{
				// Null is treated as empty, and an empty value clears the password without
				// validation.
				if ( value == null ) value = string.Empty;
				if ( !value.Equals(string.Empty) )
				{
					//パスワード検証
					Password password = new Password(value);
					//検証エラー
					if ( !password.IsValid() ) ThrowError("Alvovia.CnView.Error.InvalidPassword");
				}
				this.openPassword = value;
			}
		}
		#endregion

		#region Method1
		#region CHANGE 2005.02.28 : パスワード暗号化を見直す
		/// <summary>
		/// パスワードを暗号化するかどうかを指定します。
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		[Browsable(false)]
		public bool PasswordCrypto
		{
			// When true, OpenDocument decodes the stored password through
			// DocumentControl.PasswordDecode before passing it to the view.
			get { return this.passwordCrypto; }
			set { this.passwordCrypto = value; }
		}
		#endregion
		#endregion

		#region Method1
		/// <summary>
		/// 描画レベルです。
		/// </summary>
		[Description("描画レベルです。")]
		public ConDrawLevel DrawLevel 
		{
			get 
			{
				// Any view level outside the three known values is reported as Level2.
				switch ( viewCtl.DrawLevel )
				{
					case EmDrawLevel.Level1:
						return ConDrawLevel.Level1;
					case EmDrawLevel.Level2:
						return ConDrawLevel.Level2;
					case EmDrawLevel.Level3:
						return ConDrawLevel.Level3;
					default :
						return ConDrawLevel.Level2;
				}
			}
			set 
			{
				// Values outside the three known levels are ignored and leave the view unchanged.
				switch ( value )
				{
					case ConDrawLevel.Level1:
						this.viewCtl.DrawLevel = EmDrawLevel.Level1;
						break;
					case ConDrawLevel.Level2:
						this.viewCtl.DrawLevel = EmDrawLevel.Level2;
						break;
					case ConDrawLevel.Level3:
						this.viewCtl.DrawLevel = EmDrawLevel.Level3;
						break;
				}
			}
		}
		#endregion

		#region Method1
		/// <summary>
		/// ページツリー表示フラグです。
		/// </summary>
		[Description("ページツリー表示フラグです。")]
		public bool ShowPageTree
		{
			get { return this.plTreeView.Visible; }
			set { 
				// Nodes are built only when the tree is shown and still empty, and CloseDocument
				// clears them, so each document builds its tree at most once.
				this.plTreeView.Visible = value;
				if ( value ) SetFedToTreeView();
				} 
		}
		#endregion

		#region Method1
		/// <summary>
		/// ページツリーの幅です。
		/// </summary>
		[Description("ページツリーの幅です。")]
		public int PageTreeWidth
		{
			get { return this.plTreeView.Width; }
			set { this.plTreeView.Width = value; }
		}
		#endregion

		#region Method1
		/// <summary>
		/// このドキュメントの作成者の名前を表します。
		/// </summary>
		[Browsable(false)]
		public string Author
		{
			get 
			{ 
				// Checked before DocumentIO is touched, so calling this with no document gives a
				// resource-keyed error instead of a null dereference.
				if ( !docOpened ) ThrowError("Alvovia.CnView.Error.NotOpenDocument");
				return this.viewCtl.DocumentIO.Author; 
			}
		}
		#endregion

		#region Method1
		/// <summary>
		/// 検索に役立つドキュメントと関連したキーワードのカンマ区切りリストを表します。
		/// </summary>
		[Browsable(false)]
		public string Keywords
		{
			get 
			{ 
				if ( !docOpened ) ThrowError("Alvovia.CnView.Error.NotOpenDocument");
				return this.viewCtl.DocumentIO.Keywords; 
			}
		}
		#endregion

		#region Method1
		/// <summary>
		/// ドキュメント名を表します。
		/// </summary>
		[Browsable(false)]
		public string DocumentName
		{
			get 
			{ 
				if ( !docOpened ) ThrowError("Alvovia.CnView.Error.NotOpenDocument");
				return this.viewCtl.DocumentIO.DocumentName; 
			}
		}
		#endregion

		#region Method1
		/// <summary>
		/// ドキュメントが最初に保存された日付と時刻を表します。
		/// </summary>
		[Browsable(false)]
		public DateTime CreationTime
		{
			get 
			{ 
				if ( !docOpened ) ThrowError("Alvovia.CnView.Error.NotOpenDocument");
				return this.viewCtl.DocumentIO.CreationTime; 
			}
		}
		#endregion

		#endregion

		#region Methods
		#region Method1
		/// <summary>
		/// このコンポーネントのバーション情報を表示します。
		/// </summary>
		public void AboutBox()
		{
			// The dialog's Closed and Move events repaint the view, so areas it covered are
			// redrawn.
			AboutBox dlg = new AboutBox();
			dlg.Closed += new System.EventHandler(this.Dialog_Closed);
			dlg.Move += new System.EventHandler(this.Dialog_Move);

			ToolboxBitmapAttribute attribute=new ToolboxBitmapAttribute(this.GetType());
			Assembly myAssembly  = Assembly.GetExecutingAssembly() ;
			// Icon and image come from manifest resources embedded in this assembly. Both streams
			// are closed only after the modal dialog has been disposed.
			Stream myStream = myAssembly.GetManifestResourceStream("Alvovia.CnView.App.ico") ;
			dlg.Icon = new System.Drawing.Icon(myStream);

			Stream imStream = myAssembly.GetManifestResourceStream("Alvovia.CnView.aboutIcon.bmp") ;

			dlg.SetMember(Assembly.GetExecutingAssembly(), Image.FromStream(imStream));
			dlg.ShowDialog();
			dlg.Dispose();
			myStream.Close();
			imStream.Close();
		}
		#endregion

		#region Method1
		/// <summary>
		/// ドキュメントをオープンします。
		/// </summary>
		/// <param name="fileName">オープンする、シーオーリポーツオブジェクトのファイル名。</param>
		/// <returns>評価結果。</returns>
		public ConError OpenDocument(string fileName)
		{
			// A second open without CloseDocument is refused, so the caller has to close first.
			if ( docOpened ) return ConError.ErrAlreadyOpenDocument;
			string tmpDocFilename = string.Empty;
			this.Cursor = Cursors.WaitCursor;
			this.statusMessage.Text = this.stringTable.GetString("Alvovia.CxCommon.LoadingMessage");

			GetFile get = new GetFile();

			DownloadedEventArgs de = new DownloadedEventArgs();
			retOpenURL = ConError.NoError;
			// FindFile resolves the name against documentPath and writes the result into
			// documentFileName. -1 means not found, and -2 means the document must be downloaded.
			// Other values continue as a local file.
			long status  = get.FindFile(ref documentFileName, this.documentPath, fileName, false );

			if ( status == -1 )
			{
				this.Cursor = Cursors.Default;
				this.statusMessage.Text = this.stringTable.GetString("Alvovia.CxCommon.Error.OpenDocument");
				return ConError.ErrOpenDocument;
			}
			else if (status == -2)
			{
				// The work-file directory is created only when a first download or temporary copy
				// needs it.
				if (this.workFile == null)
					this.workFile = new CxCommon.Util.WorkFile(this.workPath);

				this.retOpenURL = ConError.ErrReadDocument;

				#region Update 2004.08.02
				string orgURLName = null;
				get.GetNetFullPath(ref orgURLName, this.documentPath, fileName);
				long ret =  get.GetNetFile(this.workFile, ref tmpDocFilename, orgURLName);

				// The view opens the downloaded temporary copy. The finally block deletes that
				// copy once the view has loaded it.
				this.documentFileName = tmpDocFilename;
				// The download result decides the outcome: 0 succeeds, -6 is an invalid URL, and
				// every other code is a read error. Each failure also sets a status message.
				switch(ret)
				{
					case 0:
						de.Status = ConDownloadedStatus.NoError;
						this.retOpenURL = ConError.NoError;
						break;
					case -6:
						de.Status = ConDownloadedStatus.InvalidURL;
						this.statusMessage.Text = this.stringTable.GetString("Alvovia.CxCommon.Error.WrongURL");
						this.retOpenURL = ConError.ErrInvalidURL;
						break;
					default:
						de.Status = ConDownloadedStatus.ReadError;
						this.statusMessage.Text = this.stringTable.GetString("Alvovia.CxCommon.Error.DownloadURL");
						this.retOpenURL = ConError.ErrReadError;
						break;
				}
			}
			#endregion
			// Local files leave retOpenURL at NoError. A failed download raises Downloaded with
			// its status and returns that error without touching the view.
			if ( this.retOpenURL != ConError.NoError ) 
			{
				this.OnDownloaded(de);
				this.Cursor = Cursors.Default;
				return retOpenURL;
			}
			try
			{
				// Print mode and printer are set before opening so the first layout already uses
				// the current paper settings.
				viewCtl.PrintMode = EnumConv.EnumToPrintMode(this.printMode);
				if ( this.activePrinter != null ) 
                    this.viewCtl.Printer = this.activePrinter.PrintDoc;

				//パスワードが暗号かされている場合は復号する
				string password = this.openPassword;
				// An empty password is never decoded. It is passed through as is.
				if (this.passwordCrypto && password.Length > 0)
				{
					using (DocumentControl docCtrl = new DocumentControl())
					{
						password = docCtrl.PasswordDecode(password);
					}
				}

				viewCtl.OpenDocument(this.documentFileName, password, this.workPath);
				// A null DocumentIO after the call is reported as a cancel. docOpened stays false,
				// and the finally block still resets the cursor and removes any temporary file.
				if ( viewCtl.DocumentIO == null ) return ConError.IdCancel;
				docOpened = true;
				// In single-page display, a fit mode is reapplied for the new page size. Otherwise
				// the current scale is pushed through ViewScale so the combo matches the view.
				if ( viewCtl.PageDisplay == EmPageDisplay.SinglePage)
				{
					switch( this.ViewScaleMode )
					{
						case ConScaleMode.FitToWidth:
						case ConScaleMode.FitToHeight:
						case ConScaleMode.FitToWhole:
							this.ViewScaleMode = this.ViewScaleMode;
							break;
						default :
							ViewScale = viewCtl.GetScale();
							break;
					}
					viewCtl.SetScrollSize();
				}
				document = new CnDocument(this, viewCtl.DocumentIO);

				viewCtl.Refresh();

				// A download is reported as successful only after the view has actually loaded the
				// file.
				if (status == -2)
				{
					de.Status = ConDownloadedStatus.NoError;
					retOpenURL = ConError.NoError;
					this.OnDownloaded(de);
				}

				// These helpers do nothing while docOpened is false, which is why they run only
				// after it is set.
				SetPrintScale();
				SetPrintProp();
				SetFedToTreeView();
			}
			catch  ( System.ArgumentNullException ae )
			{
				docOpened = false;
				FileInfo finfo = new FileInfo(fileName);
				MessageBox.Show(
					ae.Message + ((finfo == null) ? "" : "(" + finfo.Name + ")"),
					Assembly.GetEntryAssembly().GetName().Name,
					MessageBoxButtons.OK, MessageBoxIcon.Warning);
				statusMessage.Text = ae.Message;
				return ConError.ErrReadDocument;				
			}
			catch ( System.Exception e )
			{
				// A downloaded file that fails to load is reported through Downloaded as an
				// invalid file. A local file returns ErrOpenDocument, with the message shown in
				// the status bar.
				docOpened = false;
				if ( status == -2 )
				{
					de.Status = ConDownloadedStatus.InvalidFile;
					statusMessage.Text = e.Message;
					this.OnDownloaded(de);
					return ConError.ErrInvalidFile;
				}
				FileInfo fileInfo = new FileInfo(fileName);
				statusMessage.Text = e.Message;
				return ConError.ErrOpenDocument;
			}
			finally
			{
				#region Update 2004.08.02
				this.Cursor = Cursors.Default;
				if (tmpDocFilename != string.Empty)
					workFile.RemoveAtWorkFile(tmpDocFilename);
				#endregion
			}
			// Reached only on success, so the page box, buttons and status text describe the new
			// document.
			UpdatePageInfo();
			UpdateToolBarEnable();
			this.statusMessage.Text = this.stringTable.GetString("Alvovia.CxCommon.FinishOpenDocument");
			return ConError.NoError;
		}
		#endregion
		#region Method1
		/// <summary>
		/// ドキュメントをオープンします
		/// </summary>
		/// <param name="documentStream">オープンする、シーオーリポーツドキュメントのストリーム</param>
		/// <returns>評価結果</returns>
		public ConError OpenDocument(Stream documentStream)
		{
			string fileName;

			// Unreadable streams are rejected at once. The copy below also sets Position and reads
			// Length, so the stream must be seekable.
			if ( !documentStream.CanRead ) return ConError.ErrReadDocument;
			ConError retErr = ConError.ErrOpenDocument;

			if (this.workFile == null)
				this.workFile = new CxCommon.Util.WorkFile(this.workPath);
			
			//一時ファイル名を取得
			fileName = this.workFile.GetTemporaryFileName(this.WorkPath);

			try
			{
				// The whole stream is copied into a temporary file, opened by path through the
				// string overload, and deleted in finally whatever the result.
				using (BinaryWriter tmpStream = new BinaryWriter(File.OpenWrite(fileName), Encoding.Default))
				{
					documentStream.Position = 0;
					Byte[] bytes = new Byte[documentStream.Length];
					documentStream.Read(bytes, 0x00, bytes.Length);
					tmpStream.Write(bytes);
					tmpStream.Close();

					// The writer was closed just above, so the file is complete and released
					// before the view opens it.
					retErr = this.OpenDocument(fileName);
				}
			}
			finally
			{
				this.workFile.DeleteFile(fileName);
			}

			return retErr;
		}
		#endregion
		#region Method1
		/// <summary>
		/// Base64形式のドキュメントファイルをBLOBファイルに書き込むドキュメントをオープンします
		/// </summary>
		/// <param name="base64DocumentString">オープンする、シーオーリポーツドキュメント(Base64形式フィール)文字列</param>
		/// <returns>評価結果</returns>
		public ConError OpenBase64Document(string base64DocumentString)
		{
			// Same temporary-file route as the stream overload. Invalid Base64 throws from
			// Convert.FromBase64String after the temporary file has already been named, and
			// finally still deletes it.
			ConError retErr = ConError.ErrOpenDocument;

			if (this.workFile == null)
				this.workFile = new CxCommon.Util.WorkFile(this.workPath);
			
			//一時ファイル名を取得
			string fileName = this.workFile.GetTemporaryFileName(this.WorkPath);

			try
			{
				using (BinaryWriter tmpStream = new BinaryWriter(File.OpenWrite(fileName), Encoding.Default))
				{
					Byte[] bytes = Convert.FromBase64String(base64DocumentString);
					tmpStream.Write(bytes);
					tmpStream.Close();

					retErr = this.OpenDocument(fileName);
				}
			}
			finally
			{
				this.workFile.DeleteFile(fileName);
			}

			return retErr;
		}
		#endregion

		#region Method1
		/// <summary>
		/// シーオーリポーツドキュメントをクローズします。
		/// </summary>
		/// <returns>評価結果。</returns>
		public ConError CloseDocument()
		{
			// Nothing is opened twice and nothing is closed twice: a call with no document returns
			// ErrNotOpenDocument without touching the view.
			if ( this.docOpened ) 
			{
				this.viewCtl.CloseViewPage();
				docOpened = false;

				// The search dialog is detached from the view, and the tree is emptied so the next
				// document rebuilds it.
				if ( searchDlg != null ) searchDlg.View = null;
				this.treeView.Nodes.Clear();
				UpdatePageInfo();
				UpdateToolBarEnable();
				viewCtl.Refresh();
				this.statusMessage.Text = "";

			}
			else 
				return ConError.ErrNotOpenDocument;
			return ConError.NoError;
		}
		#endregion

		#region Method1
		/// <summary>
		/// ドキュメントをデフォルトプリンタで印刷します。
		/// </summary>
		/// <returns>評価結果</returns>
		public ConError PrintOut()
		{
			if ( !docOpened ) return  ConError.ErrNotOpenDocument;
			// ProgressDialog alone prints with no printer dialog and no Printing events.
			return PrintOut("", viewCtl.DocumentIO.DocumentName, (long)ConPrintOut.ProgressDialog);
		}
		#endregion

		#region Method1
		/// <summary>
		/// ドキュメントを指定したプリンタで印刷します。
		/// </summary>
		/// <param name="printerName">印刷プリンタ名。</param>
		/// <returns>評価結果</returns>
		public ConError PrintOut(string printerName)
		{
			// Prints on the named printer with the document's own name as the spool name and the
			// progress-dialog option.
			if ( !docOpened ) return ConError.ErrNotOpenDocument;
			return PrintOut(printerName, viewCtl.DocumentIO.DocumentName, (long)ConPrintOut.ProgressDialog);
		}
		#endregion

		#region Method1
		/// <summary>
		/// ドキュメントを指定したプリンタで印刷します。
		/// </summary>
		/// <param name="printerName">印刷プリンタ名。</param>
		/// <param name="spoolName">印刷時のスプール名</param>
		/// <returns>評価結果</returns>
		public ConError PrintOut(string printerName, string spoolName)
		{
			// Open-state checks are left to the private overload, which returns ErrNotOpenDocument
			// itself.
			return PrintOut(printerName, spoolName, (long)ConPrintOut.ProgressDialog);
		}
		#endregion

		#region Method1
		/// <summary>
		/// ドキュメントを指定したプリンタで印刷します。
		/// </summary>
		/// <param name="printerName">印刷プリンタ名。</param>
		/// <param name="spoolName">印刷時のスプール名</param>
		/// <param name="printFlags">印刷時のオプション</param>
		/// <returns>評価結果</returns>
		public ConError PrintOut(string printerName, string spoolName, long printFlags)
		{
			// Printing moves the view's page index, so the page shown before printing is restored
			// in finally. Skipped when it was -1.
			int backIndex = viewCtl.ViewIndex;
			try
			{
				//印刷処理
				return PrintOut(printerName, spoolName, printFlags, true);
			}
			catch( Exception e )
			{
				throw e;
			}
			finally
			{
				if (backIndex > -1)
					viewCtl.ViewIndex = backIndex;
			}
		}
		#endregion

		#region Method1
		/// <summary>
		/// ドキュメントの印刷秩序を行います内部はこの印刷事になる
		/// </summary>
		/// <param name="printerName"></param>
		/// <param name="spoolName"></param>
		/// <param name="option"></param>
		/// <param name="retValue"></param>
		/// <returns></returns>
		private ConError PrintOut(string printerName, string spoolName, Int64 option, bool retValue)
		{
			// Checks run in order: failed open, no document, printing not allowed, no page shown,
			// no installed printer, bad option. The first failure decides the code.
			if ( retOpenURL == ConError.ErrOpenDocument )	return ConError.ErrNotPermittedPrint;

			if ( !docOpened ) return ConError.ErrNotOpenDocument;
			if ( !viewCtl.DocumentIO.AllowPrint ) return ConError.ErrNotPermittedPrint;
			if ( viewCtl.ViewIndex < 0 ) return ConError.ErrNoPrintPages;
			if ( CxPrinterList.GetInstalledPrintersCount() == 0 )
			{	
				this.statusMessage.Text = this.stringTable.GetString("Alvovia.CxCommon.Error.NoPrinter");
				return ConError.ErrNoPrinter;
			}
			// Option values below 0 or above 3 are rejected before any printer is touched.
			if ( option < 0 || option > 3 )  return ConError.ErrInvalidOption;

			CnPrinter cnPrinter = null;
			//printerNameがブランク->印刷処理に入る時に指定したprintterNameで
			//作成するので、この処理中で変更された値を使用する。
			if ( !printerName.Equals(string.Empty) )
			{
				// The printer indexer throws for unknown names, which becomes ErrPrinterNotExists.
				try
				{
					cnPrinter = this.printers[printerName];
				}
				catch
				{
				return ConError.ErrPrinterNotExists;
				}
			}
			else
				cnPrinter = activePrinter;

			//印刷時のプリンタ設定を画面で指定する
			PrintDocument printDoc = null;
			// With the PrintDialog bit, the chosen printer's stored settings are refreshed into
			// its PrintDocument first. Otherwise the view is bound straight to that printer's
			// document.
			if ((option & (long)ConPrintOut.PrintDialog) == (long)ConPrintOut.PrintDialog)
				printDoc = GetPrintDocumentInfo(cnPrinter);
			else
			{
				this.viewCtl.Printer = cnPrinter.PrintDoc;
				printDoc = this.viewCtl.Printer;
			}

			//印刷イベント発生指示処理の決定
			if ((option & (long)ConPrintOut.ProgressDialog) != (long)ConPrintOut.ProgressDialog) 
			{
				printDoc.PrintController = new StandardPrintController();
				this.prnEventFlg = true;
			}
			else
			{
				ViewPrintController ctl = new ViewPrintController(new StandardPrintController());
				printDoc.PrintController = ctl;
			}

			// A cancelled print dialog returns IdCancel before anything is sent to the printer.
			if ((option & (long)ConPrintOut.PrintDialog) == (long)ConPrintOut.PrintDialog)
				if ( this.ShowPrintDlg(printDoc) == ConError.IdCancel )
					return ConError.IdCancel;

			if (spoolName == null) spoolName = string.Empty;
			// The spool name is set on whatever document the view holds now, which is the dialog's
			// document when the print dialog was shown.
			this.viewCtl.Printer.DocumentName = spoolName;
			try
			{
				viewCtl.RetValue        = retValue;
				// The print angle comes from the active printer's CxPrinter.
				viewCtl.PrintAngle      = Printer.CxPrinter.Angle;
				EmPrintError retError   = viewCtl.PrintOut(false);
				// Only these three results map to errors. Any other value from the view falls
				// through to NoError.
				switch( retError )
				{
					case  EmPrintError.Cancel:
						return ConError.ErrUserCancel;
					case  EmPrintError.NoPrintPages:
						return ConError.ErrNoPrintPages;
					case  EmPrintError.ObjectDraw:
						return ConError.ErrObjectDraw;
				}
			}
			catch ( System.ComponentModel.Win32Exception winErr )
			{
				// Spooler and driver failures arrive as Win32Exception. They are shown in a box
				// and reported as ErrPrinterControl.
				MessageBox.Show(this,winErr.Message,"CnView");
				return ConError.ErrPrinterControl;
			}
			return ConError.NoError;
		}
		#endregion

		#region Method1
		public ConError ShowPageSetup (string printerName)
		{
			PrintDocument printDoc = null;
			CnPrinter cnPrint = null;

			// An empty name uses the active printer. With none, a null document is handed to the
			// page-setup dialog.
			if ( printerName.Length == 0)
			{
				if ( this.activePrinter != null )
					cnPrint = this.activePrinter;
			}
			else
			{
				try
				{
					cnPrint = this.printers.Item(printerName);
				}
				catch
				{
					return ConError.ErrPrinterNotExists;
				}
			}
			if ( cnPrint != null )	printDoc = this.GetPrintDocumentInfo(cnPrint);
			return this.ShowPageSetDlg(printDoc);
		}
		#endregion

		#region Method1
		public ConError ShowPrinterSetup(string printerName)
		{
			// Checked before any name lookup, so a machine with no printers always gets
			// ErrNoPrinter.
			if ( CxPrinterList.GetInstalledPrintersCount() == 0 )
			{	
				this.statusMessage.Text = this.stringTable.GetString("Alvovia.CxCommon.Error.NoPrinter");
				return ConError.ErrNoPrinter;
			}
			PrintDocument printDoc = null;
			CnPrinter printr = null;
			if ( printerName == string.Empty )
				printr = this.Printer;
			else
			{
				try
				{
					printr = this.Printers[printerName];
				}
				catch
				{
					return ConError.ErrPrinterNotExists;
				}
			}
			// The printer's stored settings are copied into its PrintDocument before the dialog
			// opens, so the dialog starts from them.
			if ( printr != null )	printDoc = this.GetPrintDocumentInfo(printr);
			return this.ShowPrintDlg(printDoc);
		}


		#endregion

		#region Method1
		/// <summary>
		/// ステータスバーの情報を更新します。(ツールバーによります。)
		/// </summary>
		internal void UpdatePageInfo()
		{
			// Button states come first, then the page box (which may raise PageChanged), then the
			// status bar.
			this.UpdateBottonEnable();
			this.UpdateTextPostion();
			this.SetStatusBar();
		}
		#endregion

		#region Method1
		public ConError FirstPage()
		{
			if ( docOpened )
			{
				// CheckPrev guards the jump. On the first page this returns ErrNoPreviousPage
				// rather than doing nothing.
				if ( viewCtl.CheckPrev() ) 
					ChangePageEvent(this.btnTop);
				else
					return ConError.ErrNoPreviousPage;
			}
			else 
				return ConError.ErrNotOpenDocument;
			return ConError.NoError;
		}
		#endregion

		#region Method1
		public ConError LastPage()
		{
			if ( docOpened )
			{
				// On the last page CheckNext is false and ErrNoNextPage is returned.
				if ( viewCtl.CheckNext() ) 
					ChangePageEvent(this.btnLast);
				else
					return ConError.ErrNoNextPage;
			}
			else 
				return ConError.ErrNotOpenDocument;
			return ConError.NoError;
		}
		#endregion

		#region Method1
		public ConError PreviousPage()
		{
			if ( docOpened )
			{
				if ( viewCtl.CheckPrev() ) 
					ChangePageEvent(this.btnPrev);
				else
					return ConError.ErrNoPreviousPage;
			}
			else 
				return ConError.ErrNotOpenDocument;
			return ConError.NoError;
		}
		#endregion

		#region Method1
		public ConError NextPage()
		{
			if ( docOpened )
			{
				if ( viewCtl.CheckNext() ) 
					ChangePageEvent(this.btnNext);
				else
					return ConError.ErrNoNextPage;
			}
			else 
				return ConError.ErrNotOpenDocument;
			return ConError.NoError;
		}
		#endregion

		#region Method1
		/// <summary>
		/// シーオーリポーツドキュメントの検索ダイアログを表示します。
		/// </summary>
		/// <returns></returns>
		public ConError ShowFindDialog()
		{
			if ( !docOpened ) return ConError.ErrNotOpenDocument;
			if ( viewCtl != null )
			{
				// The dialog is created once and re-attached to the view on each call.
				CreateSearchDialog();
				searchDlg.ShowDialog(this) ;
			}
			return ConError.NoError;
		}
		#endregion

		#region Method1
		/// <summary>
		/// 検索文字列を次方向に検索します。
		/// </summary>
		/// <returns></returns>
		public ConError FindNext()
		{
			if ( !docOpened ) return ConError.ErrNotOpenDocument;
			if ( viewCtl != null )
			{
				CreateSearchDialog();
				// With no search text entered yet, the dialog opens instead of searching.
				if ( searchDlg.FindStringLength == 0 )
				{
					searchDlg.ShowDialog(this) ;
				}
				else
				{
					searchDlg.Next();
				}
			}
			return ConError.NoError;
		}
		#endregion

		#region Method1
		/// <summary>
		/// 検索文字列を前方向に検索します。
		/// </summary>
		/// <returns></returns>
		public ConError FindPrev()
		{
			if ( !docOpened ) return ConError.ErrNotOpenDocument;
			if ( viewCtl != null )
			{
				CreateSearchDialog();
				if ( searchDlg.FindStringLength == 0 )
				{
					searchDlg.ShowDialog(this) ;
				}
				else
				{
					searchDlg.Prev();
				}
			}
			return ConError.NoError;
		}
		#endregion

		#region Method1
		/// <summary>
		/// キー押下動作を決まられた機能に割り当てるかを設定します。
		/// </summary>
		/// <param name="keyData">システムキー。</param>
		/// <param name="assign">true がキー割り当て、反対が解除です。</param>
		public void SetDefaultKeyAssign(Keys keyData, bool assign)
		{
			// ProcessCmdKey checks CheckKeyAssign, so a key unassigned here no longer triggers the
			// search shortcuts.
			viewCtl.SetKeyAssign (keyData,  assign );
		}
		#endregion
		#region Method1
		/// <summary>
		/// ステーブルの情報を設定します。
		/// </summary>
		private void SetStatusBar()
		{
			// The page's object is found through the end index of its page info. Its first page
			// entry supplies the paper size in twips, converted for display.
			if ( this.docOpened )
			{
				PageInfo pi = viewCtl.DocumentIO.GetPageInfo(viewCtl.ViewIndex);
				CxFedObject fed = viewCtl.DocumentIO[pi.endIndex];
				StringBuilder sb = new StringBuilder();
				// Japanese text shows millimetres and "3/10ページ" style positions. English shows
				// inches and "Page 3/10".
				if ( this.stringTable.IsJapanease() )
				{
					this.statusPosition.Text = (viewCtl.ViewIndex + 1).ToString() 
						+ "/" + viewCtl.DocumentIO.AllPages.ToString() + "ページ";
					sb.Append(viewCtl.GetPaperName());
					sb.Append(" (");
					sb.Append(this.ConvTwipsToUnit(fed.PageList[0].PaperWidth, EmUnit.Mm));
					sb.Append("×");
					sb.Append(this.ConvTwipsToUnit(fed.PageList[0].PaperLength, EmUnit.Mm));
					sb.Append("mm");
					sb.Append("：");
					sb.Append((fed.PageList[0].Orientation == EmOrientation.Vertical) ? "縦" : "横");
					sb.Append(")");
				}
				else
				{
					this.statusPosition.Text = "Page " + (viewCtl.ViewIndex + 1).ToString()
						+ "/" + viewCtl.DocumentIO.AllPages.ToString();
					sb.Append(viewCtl.GetPaperName());
					sb.Append(" (");
					sb.Append(this.ConvTwipsToUnit(fed.PageList[0].PaperWidth, EmUnit.Inch));
					sb.Append(" x ");
					sb.Append(this.ConvTwipsToUnit(fed.PageList[0].PaperLength, EmUnit.Inch));
					sb.Append(" inch");
					sb.Append(" : ");
					sb.Append(fed.PageList[0].Orientation.ToString());
					sb.Append(")");

				}
					
				this.statusPaperSize.Text = sb.ToString();
			}

			else
			{
				statusPosition.Text = "";
				statusPaperSize.Text = "";
			}
		}
		#endregion

		#region Method1
		/// <summary>
		/// 印刷ボタンクリック
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void btnPrint_Click(object sender, System.EventArgs e)
		{
			// Printing moves the view through pages, so the shown page is saved here and restored
			// in finally.
			int idx = this.viewCtl.ViewIndex;
			try
			{
				#region
				//プリンタ設定ダイアログを表示するように変更
				if ((this.Flags & ConFlags.ShowPrintDialog) == ConFlags.ShowPrintDialog
					&& this.ShowPrinterSetup("") != ConError.IdOk)
				{
					// With the ShowPrintDialog flag, any answer other than OK from the printer
					// dialog cancels printing.
					viewCtl.Focus();
					return;
				}

				//印刷処理
				ConError err = PrintOut("", viewCtl.DocumentIO.DocumentName, (long)ConPrintOut.ProgressDialog, false);
				// Only three errors get a message box. A cancel and all other codes end silently.
				string msgKey = string.Empty;
				switch (err)
				{
					case ConError.ErrNoPrintPages:
						msgKey = "Alvovia.CxCommon.Error.NoPrintPages";
						break;
					case ConError.ErrObjectDraw:
						msgKey = "Alvovia.CxCommon.Error.ObjectDraw";
						break;
					case ConError.ErrNoPrinter:
						msgKey = "Alvovia.CxCommon.Error.NoPrinter";
						break;
				}

				if (msgKey != string.Empty)
					MessageBox.Show(this.stringTable.GetString(msgKey), "CnView", MessageBoxButtons.OK, MessageBoxIcon.Warning);
				#endregion
			}
			catch ( System.ComponentModel.Win32Exception winErr )
			{
				MessageBox.Show(this,winErr.Message,"CnView");
				return;
			}
			finally
			{
				this.viewCtl.ViewIndex = idx;
			}
		}
		#endregion

		#region Method1
		/// <summary>
		/// ページ設定ボタンクリック
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void btnPageSet_Click(object sender, System.EventArgs e)
		{
			//アクティブプリンタが取得できない場合は引数に　"" をわたす
			string printerName = "";
			// An empty name makes ShowPageSetup fall back to the active printer, or to no printer
			// at all.
			if ( this.activePrinter != null ) 
				printerName = Printer.PrinterName;

			ShowPageSetup(printerName);
			viewCtl.Focus();
		}
		#endregion

		#region Method1
		/// <summary>
		/// ツールバー有効性の更新
		/// </summary>
		private void UpdateBottonEnable()
		{
			// First and previous follow CheckPrev, next and last follow CheckNext. Print also
			// needs an installed printer and a document that allows printing.
			btnTop.Enabled  = this.viewCtl.CheckPrev();
			btnPrev.Enabled = this.viewCtl.CheckPrev();
			btnNext.Enabled = this.viewCtl.CheckNext();
			btnLast.Enabled = this.viewCtl.CheckNext();
			btnPrint.Enabled = false;
			if ( CxPrinterList.GetInstalledPrintersCount() > 0 
				&& this.viewCtl.DocumentIO != null)
				btnPrint.Enabled = this.viewCtl.DocumentIO.AllowPrint;
		}
		#endregion

		#region Method1
		/// <summary>
		/// ページ移動ボタン押下処理 : ボタン部割り込み処理
		/// </summary>
		/// <param name="sender"></param>
		private void ChangePageEvent(object sender)
		{
			this.Cursor = Cursors.WaitCursor;

			// The sender's identity picks the move. Any other sender only refits the scale and
			// refreshes.
			if ( sender == this.btnLast ) 
				this.viewCtl.Last();
			else if ( sender == this.btnNext ) 
				this.viewCtl.Next();
			else if ( sender == this.btnPrev ) 
				this.viewCtl.Prev();
			else if ( sender == this.btnTop ) 
				this.viewCtl.First();

			// Writing the mode to itself refits a fit mode to the new page. Multi-page display
			// also needs an explicit Refresh.
			ViewScaleMode = ViewScaleMode;

			if ( this.viewCtl.PageDisplay != EmPageDisplay.SinglePage) viewCtl.Refresh();

			UpdatePageInfo();
			this.Cursor = Cursors.Default;
		}
		#endregion

		#region Method1
		/// <summary>
		/// ページ移動ボタンイベント
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void btnPage_Click(object sender, System.EventArgs e)
		{
			ChangePageEvent(sender);
			viewCtl.Focus();
		}
		#endregion
		#region Method1
		/// <summary>
		/// ページボックスの割り込みイベント
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void txtPostion_Leave(object sender, System.EventArgs e)
		{
			// Leaving the box rewrites it from the real position, discarding any unfinished
			// typing.
			UpdateTextPostion();
		}
		#endregion

		#region Method1
		/// <summary>
		/// ページ位置の情報の設定
		/// </summary>
		private void UpdateTextPostion()
		{
			// The position is 1-based: index 2 of a 10-page document shows "3/10". PageChanged is
			// raised only when that text actually changes.
			if ( this.docOpened )
			{
				string str;
				int page = this.viewCtl.ViewIndex+1;
				str = page.ToString()
					+ "/" + this.viewCtl.DocumentIO.AllPages.ToString();
				if ( this.PageChanged != null && txtPostion.Text != str )
					this.PageChanged(this, new EventArgs());
				txtPostion.Text = str;
			}
			else
				txtPostion.Text = "0/0";
		}
		#endregion
		#region Method1
		/// <summary>
		/// ページ選択イベント
		/// </summary>
		private void SetSelectPage()
		{
			// Reached from ProcessDialogKey on Return. "4/10" yields "4", text without a slash is
			// taken whole, and text starting with "/" selects nothing.
			if ( !txtPostion.Text.Equals(string.Empty) )
			{
				string idx = string.Empty;
				int odx = txtPostion.Text.IndexOf("/");
				if ( odx != 0 )
				{
					if ( odx > 0 )
						idx = txtPostion.Text.Substring(0,odx);
					else 
						idx = txtPostion.Text;

					// Only plain digits are accepted, so signs, spaces and letters never reach
					// the page number conversion.
					System.Text.RegularExpressions.Regex reg = new Regex("^[0-9]+$");
					Match m = reg.Match(idx);

					int pageNo;
					// TryParse also rejects digit strings too large for an int, such as
					// "99999999999", so they never reach SelectPage.
					if ( m.Success && int.TryParse(idx, out pageNo) )
					{
						viewCtl.SelectPage(pageNo);
						if ( this.PageChanged != null )
							this.PageChanged(this, new EventArgs());
					}
				}
			}
			// Runs even when nothing was selected, so the box is always rewritten with the real
			// position.
			UpdatePageInfo();
		}
		#endregion
		#region Method1
		/// <summary>
		/// スケールボタンクリック処理
		/// </summary>
		/// <param name="sender"></param>
		private void ChangeSaleEvent(object sender)
		{
			// Any sender other than the whole and height buttons falls through to fit-to-width.
			long scale = 100;
			if ( sender == this.btScaleWhole )
			{
				scale = viewCtl.GetWholeScale();
				viewCtl.ViewScaleMode = EmScaleMode.FitToWhole;
			}
			else if ( sender == this.btScaleHeight )
			{
				scale = viewCtl.GetHeightScale();
				viewCtl.ViewScaleMode = EmScaleMode.FitToHeight;
			}
			else 
			{
				scale = viewCtl.GetWidthScale();
				viewCtl.ViewScaleMode = EmScaleMode.FitToWidth;
			}
			statusMessage.Text = "";
			// The computed fit scale goes through SetCmbScale, so it is clamped and shown like a
			// typed value.
			SetCmbScale(scale.ToString());
			btnScaleCheck();
		}
		#endregion

		#region Method1
		/// <summary>
		/// スケールラジオボタンクリックイベント
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void btScale_CheckedChanged(object sender, System.EventArgs e)
		{
			ChangeSaleEvent(sender);
			viewCtl.Focus();
		}
		#endregion

		#region Method1 Changed
		/// <summary>
		/// スケールコンボボックスのキー押下イベント
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void cmbScale_KeyDown(object sender, System.Windows.Forms.KeyEventArgs e)
		{
			// Return first switches to fixed-value mode, which also clears the fit buttons, then
			// applies the typed text.
			if ( e.KeyCode == Keys.Return )
			{
				cmbScale_SelectionChangeCommitted(sender, e);
				SetCmbScale(cmbScale.Text);
			}
		}
		#endregion

		#region Method1
		/// <summary>
		/// コンボ 拡大縮小率変更
		/// </summary>
		/// <param name="scale"></param>
		private void SetCmbScale(string scale)
		{
			// Flow: an empty entry takes the view's scale, a trailing "%" is removed, and the
			// value is clamped to 7..500. It is then either matched to a list entry or inserted as
			// a new one.
			try
			{
				this.cmbScale.Text = scale;
				if (this.cmbScale.Text == string.Empty)
				{
					this.cmbScale.Text = this.viewCtl.GetScale().ToString();
				}

				if (this.cmbScale.Text.EndsWith("%"))
				{
					this.cmbScale.Text = this.cmbScale.Text.TrimEnd('%');
				}
				// Example: "3" becomes "7" and "800" becomes "500". Text such as "abc" makes
				// Convert throw FormatException, handled below.
				if (Convert.ToInt32(this.cmbScale.Text) < 7)
				{
					this.cmbScale.Text = "7";
				}
				else if (Convert.ToInt32(this.cmbScale.Text) > 500)
				{
					this.cmbScale.Text = "500";
				}

				// A list match, such as "150" matching "150%", simply selects that entry.
				int idx = this.cmbScale.Items.IndexOf(this.cmbScale.Text + "%");
				if (idx != -1)
				{
					this.cmbScale.SelectedIndex = idx;

					// With the scale bar hidden, the change handler is called directly so the view
					// still receives the scale.
					if (!this.plScale.Visible)
					{
						this.cmbScale_SelectedIndexChanged(this, null);
					}
					// The shown text is reset to the list string, such as "150%", with its percent
					// sign.
					this.cmbScale.Text = this.cmbScale.Items[idx].ToString();
					return;
				}
				// Convert accepts a leading sign or spaces, as in "+50". Such text is not a list
				// entry and is dropped here, not inserted.
				for( int i=0; i < this.cmbScale.Text.Length ; i++ )
				{
					if ( this.cmbScale.Text[i] < '0' || 
						 this.cmbScale.Text[i] > '9' ) 
						return;
				}
				// Custom entries go to the top of the list. The base list has 9 entries, so the
				// first custom value makes 10, and each later one removes the previous custom
				// entry at index 1.
				this.cmbScale.Items.Insert(0, this.cmbScale.Text + "%");
				if ( this.cmbScale.Items.Count > 10 ) 
					this.cmbScale.Items.RemoveAt(1);
				// Mono leaves index 0 selected after the insert and raises no change for it below.
				bool selected = this.cmbScale.SelectedIndex == 0;
				this.cmbScale.SelectedIndex = 0;

				if (!this.plScale.Visible || selected)
				{
					this.cmbScale_SelectedIndexChanged(this, null);
				}
				}
			catch (System.FormatException fe)
			{
				MessageBox.Show(this,fe.Message,this.Name,MessageBoxButtons.OK,MessageBoxIcon.Warning);
				// After the warning, the combo is reset to the view's current scale through the
				// same method.
				if ( viewCtl != null ) SetCmbScale(viewCtl.GetScale().ToString());
			}
			catch (System.OverflowException oe)
			{
				MessageBox.Show(this,oe.Message,this.Name,MessageBoxButtons.OK,MessageBoxIcon.Warning);
				if ( viewCtl != null ) SetCmbScale(viewCtl.GetScale().ToString());
			}
		}
		#endregion

		#region Method1
		/// <summary>
		/// スケールコンボボックスの選択変更イベント
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void cmbScale_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			// "125%" becomes 125 before it reaches SetScale. Text without a percent sign is
			// converted as it stands.
			string scale = this.cmbScale.Text;
			int idx = scale.IndexOf("%");
			if (idx > -1) scale = scale.Substring(0, idx);
			viewCtl.SetScale(Convert.ToInt32(scale));
		}
		#endregion

		#region Method1
		/// <summary>
		/// ツールバー(UserControll)の設定
		/// </summary>
		private void UpdateToolBarEnable()
		{
			#region Changed
			// Example: an open single-page document in single-page display enables the main and
			// scale bars but disables the page bar.
			this.plMain.Enabled = docOpened;
			if ( docOpened && this.viewCtl.PageDisplay != EmPageDisplay.SinglePage )
				this.plScale.Enabled = false;
			else
				this.plScale.Enabled = docOpened;
			if ( docOpened && this.viewCtl.DocumentIO != null && viewCtl.DocumentIO.AllPages > 1 )
				this.plPage.Enabled = true;
			else
				this.plPage.Enabled = false;

			// Tab stops follow the enabled bars, so disabled bars leave the tab order.
			if ( this.toolBarManager != null ) this.toolBarManager.SetTabStop();
			#endregion
		}
		#endregion

		#region Method1
		/// <summary>
		/// キー入力処理
		/// </summary>
		/// <param name="keyData"></param>
		/// <returns></returns>
		protected override bool ProcessDialogKey(Keys keyData)
		{
			if ( this.docOpened )
			{
				// Return anywhere in the control jumps to the page typed into the position box.
				if ( keyData == Keys.Return )
					this.SetSelectPage();
				else
				{
					switch (keyData)
					{
						// The view handles the movement itself. Page info is refreshed afterwards
						// and focus goes back to the view.
						case Keys.PageUp:
						case Keys.PageDown:
						case Keys.Left:
						case Keys.Up:
						case Keys.Right:
						case Keys.Down:
							UpdatePageInfo();
							viewCtl.Focus();
							break;
					}
				}
			}

			// The key always goes on to the base class, so this only reacts and never consumes it.
			return base.ProcessDialogKey (keyData);
		}
		#endregion
		#region Method1
		/// <summary>
		/// プリントモードによって印刷イベントを作る
		/// </summary>
		internal void SetPrintProp()
		{
			// Only modes other than AllReflecting and DocumentDefault rebind the active printer
			// and re-lay out the current page.
			if ( this.printMode != ConPrintMode.AllReflecting && this.printMode != ConPrintMode.DocumentDefault )
			{
				viewCtl.Printer = this.Printer.PrintDoc;
				if ( viewCtl.ViewIndex != -1 )
					viewCtl.ViewIndex = viewCtl.ViewIndex;
				SetStatusBar();
			}
		}
		#endregion

		#region Method1
		/// <summary>
		/// 仮想スクロールのリセット処理
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void panel1_Resize(object sender, System.EventArgs e)
		{
			// Resize fires during InitializeComponent, before viewCtl exists, hence the null
			// check.
			if ( viewCtl != null )
			{
				int scale = viewCtl.GetScale();
				// Fit modes get a scale recomputed for the new panel size. A fixed scale keeps its
				// current value.
				switch( viewCtl.ViewScaleMode )
				{
					case EmScaleMode.FitToWhole :
						scale = viewCtl.GetWholeScale();
						break;
					case EmScaleMode.FitToHeight :
						scale = viewCtl.GetHeightScale();
						break;
					case EmScaleMode.FitToWidth :
						scale = viewCtl.GetWidthScale();
						break;
				}
				statusMessage.Text = "";
				SetCmbScale(scale.ToString());
			}
		}
		#endregion

		#region Method1
		/// <summary>
		/// 検索ボタン検索処理
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void btnFind_Click(object sender, System.EventArgs e)
		{
			if ( viewCtl != null )
			{
				CreateSearchDialog();
				searchDlg.View = viewCtl;
				// A dialog cancelled while a search message is still shown clears that message, so
				// it does not linger.
				if ( searchDlg.ShowDialog(this) == System.Windows.Forms.DialogResult.Cancel && this.statusMessage.Text == this.searchDlg.SearchingMessage  )
				{
					this.statusMessage.Text = "";
				}
				viewCtl.Focus();
			}
		}
		#endregion

		#region Method1
		/// <summary>
		/// ProcessCmdKey
		/// </summary>
		protected override bool	ProcessCmdKey(ref Message msg,Keys keyData)
		{
			// With no document open, or a key not assigned through SetDefaultKeyAssign, the key
			// goes straight to the base class.
			if ( !this.docOpened ) return base.ProcessCmdKey(ref msg, keyData);
			if ( !this.viewCtl.CheckKeyAssign(keyData) ) return base.ProcessCmdKey(ref msg,keyData);

			Keys key = keyData & Keys.KeyCode;
			// Ctrl+F opens the search dialog, F3 searches forward and F2 backward. F3 and F2 open
			// the dialog instead when no search text exists yet.
			if ( (keyData & Keys.Control) == Keys.Control && key == Keys.F ) 
			{
				this.btnFind_Click(this,new EventArgs());
			}
			else if ( key == Keys.F3 )
			{
				this.CreateSearchDialog();
				if ( searchDlg.FindStringLength == 0 )
				{
					this.btnFind_Click(this, new EventArgs());
				}
				else
				{
					this.searchDlg.Next();
				}
			}
			else if ( key == Keys.F2 )
			{
				this.CreateSearchDialog();
				if ( searchDlg.FindStringLength == 0 )
				{
					this.btnFind_Click(this, new EventArgs());
				}
				else
				{
					this.searchDlg.Prev();
				}
			}
			return base.ProcessCmdKey(ref msg, keyData);
		}
		#endregion

		#region Method1
		/// <summary>
		/// twips単位での値をこのコントロールの単位値に変換します。
		/// </summary>
		/// <param name="twips"></param>
		/// <returns></returns>
		internal long ConvTwipsToUnit(long twips)
		{
			// The Twips start value is always replaced by the control's configured unit.
			EmUnit thisUnit = EmUnit.Twips;
			thisUnit = EnumConv.EnumToUnit(this.unit);
			return unitConv.GetTwipsToUnit(twips, thisUnit, true);
		}

		/// <summary>
		/// このコントロールの単位での値をtwips単位での値に変換します。
		/// </summary>
		/// <param name="unitValue"></param>
		/// <returns></returns>
		internal long ConvUnitToTwips(long unitValue)
		{
			EmUnit thisUnit = EmUnit.Twips;
			thisUnit = EnumConv.EnumToUnit(this.unit);
			return unitConv.GetUnitToTwips((double)unitValue, thisUnit, true);
		}

		/// <summary>
		/// 新メートル単位(0.1mm)での値を、このコントロールの単位値に変換します。
		/// </summary>
		/// <param name="mm10"></param>
		/// <returns></returns>
		internal long ConvMm10ToUnit(long mm10)
		{
			EmUnit thisUnit = EmUnit.Twips;
			thisUnit = EnumConv.EnumToUnit(this.unit);
			// The two Mm10 methods call GetUnitToUnit with the units swapped, giving one
			// conversion in each direction. The Inch100 pair below follows the same pattern.
			return unitConv.GetUnitToUnit(thisUnit, mm10, EmUnit.Mm10);
		}

		/// <summary>
		/// このコントロールの単位での値を新メートル単位(0.1mm)での値に変換します。
		/// </summary>
		/// <param name="unitValue"></param>
		/// <returns></returns>
		internal long ConvUnitToMm10(long unitValue)
		{
			EmUnit thisUnit = EmUnit.Twips;
			thisUnit = EnumConv.EnumToUnit(this.unit);
			return unitConv.GetUnitToUnit(EmUnit.Mm10, unitValue, thisUnit);
		}

		/// <summary>
		/// インチ単位(1/100インチ)での値を、このコントロールの単位値に変換します。
		/// </summary>
		/// <param name="inch100"></param>
		/// <returns></returns>
		internal long ConvInch100ToUnit(long inch100)
		{
			EmUnit thisUnit = EmUnit.Twips;
			thisUnit = EnumConv.EnumToUnit(this.unit);
			return unitConv.GetUnitToUnit(thisUnit, inch100, EmUnit.Inch100);
		}

		/// <summary>
		/// このコントロールの単位での値をインチ単位(1/100インチ)での値に変換します。
		/// </summary>
		/// <param name="unitValue"></param>
		/// <returns></returns>
		internal long ConvUnitToInch100(long unitValue)
		{
			EmUnit thisUnit = EmUnit.Twips;
			thisUnit = EnumConv.EnumToUnit(this.unit);
			return unitConv.GetUnitToUnit(EmUnit.Inch100, unitValue, thisUnit);
		}

		/// <summary>
		/// Uses an explicit unit and ignores the Unit property. SetStatusBar calls it to show paper
		/// sizes in mm or inches whatever the configured unit is.
		/// </summary>
		private long ConvTwipsToUnit(long twips, EmUnit unit)
		{
			return this.unitConv.GetTwipsToUnit(twips, unit, true);
		}
		#endregion

		#region Method1
		internal static void ThrowError(string key)
		{
			// Keys are looked up in this assembly's string-table resource. ShowToolBars still
			// returns after calling it.
			CxCommon.Util.ThrowError thError = new CxCommon.Util.ThrowError(BASENAME_DEFAULT, Assembly.GetExecutingAssembly());
			thError.ThrowKey(key);
		}
		#endregion

		#region Method1
		private void btn_MouseEnter(object sender, System.EventArgs e)
		{
			// The message is cleared first, so a control with no entry below leaves the status
			// panel empty.
			statusMessage.Text = "";
			#region
			if (this.statusMsg == null)
				this.statusMsg = new Alvovia.CxCommon.Util.StringTable(CnView.STATUS_TABLE_VIEW);
			if ( sender == btnPrint )
				statusMessage.Text = this.statusMsg.GetString(CnView.STATUS_MASSAGE_VIEW + Alvovia.CxCommon.Control.View.EmSelectBotton.Print.ToString() );
			else if ( sender == btnPageSetUp )
				statusMessage.Text = this.statusMsg.GetString(CnView.STATUS_MASSAGE_VIEW + Alvovia.CxCommon.Control.View.EmSelectBotton.PageSetUp.ToString() );
			else if ( sender == txtPostion )
				statusMessage.Text = this.statusMsg.GetString(CnView.STATUS_MASSAGE_VIEW + Alvovia.CxCommon.Control.View.EmSelectBotton.Position.ToString() );
			else if ( sender == btnTop )
				statusMessage.Text = this.statusMsg.GetString(CnView.STATUS_MASSAGE_VIEW + Alvovia.CxCommon.Control.View.EmSelectBotton.FirstPage.ToString() );
			else if ( sender == btnPrev )
				statusMessage.Text = this.statusMsg.GetString(CnView.STATUS_MASSAGE_VIEW + Alvovia.CxCommon.Control.View.EmSelectBotton.PrevPage.ToString() );
			else if ( sender == btnNext )
				statusMessage.Text = this.statusMsg.GetString(CnView.STATUS_MASSAGE_VIEW + Alvovia.CxCommon.Control.View.EmSelectBotton.NextPage.ToString() );
			else if ( sender == btnLast )
				statusMessage.Text = this.statusMsg.GetString(CnView.STATUS_MASSAGE_VIEW + Alvovia.CxCommon.Control.View.EmSelectBotton.LastPage.ToString() );
			else if ( sender == cmbScale )
				statusMessage.Text = this.statusMsg.GetString(CnView.STATUS_MASSAGE_VIEW + Alvovia.CxCommon.Control.View.EmSelectBotton.Scale.ToString() );
			else if ( sender == btScaleHeight )
				statusMessage.Text = this.statusMsg.GetString(CnView.STATUS_MASSAGE_VIEW + Alvovia.CxCommon.Control.View.EmSelectBotton.FitHeight.ToString() );
			else if ( sender == btScaleWidth )
				statusMessage.Text = this.statusMsg.GetString(CnView.STATUS_MASSAGE_VIEW + Alvovia.CxCommon.Control.View.EmSelectBotton.FitWidth.ToString() );
			else if ( sender == this.btScaleWhole )
				statusMessage.Text = this.statusMsg.GetString(CnView.STATUS_MASSAGE_VIEW + Alvovia.CxCommon.Control.View.EmSelectBotton.Whole.ToString() );
			else if ( sender == this.btnSearch )
				statusMessage.Text = this.statusMsg.GetString(CnView.STATUS_MASSAGE_VIEW + Alvovia.CxCommon.Control.View.EmSelectBotton.SearchString.ToString() );
			#endregion
		}
		#endregion

		#region Method1
		private void btn_MouseLeave(object sender, System.EventArgs e)
		{
			statusMessage.Text = "";
		}
		#endregion

		#region Method1
		private void cmbScale_SelectionChangeCommitted(object sender,System.EventArgs e)
		{
			// A scale picked from the list, or typed and confirmed with Return, drops any fit mode
			// so the fit buttons clear.
			this.ViewScaleMode = ConScaleMode.Value;
		}
		#endregion

		#region Method1
		private void btnScaleCheck()
		{
			// All three buttons are cleared first, so a fixed-value mode leaves none checked.
			this.btScaleWidth.Checked = false;
			this.btScaleHeight.Checked = false;
			this.btScaleWhole.Checked = false;
			switch ( viewCtl.ViewScaleMode )
			{
				case EmScaleMode.FitToWhole :
					this.btScaleWhole.Checked = true;
					break;
				case EmScaleMode.FitToWidth :
					this.btScaleWidth.Checked = true;
					break;
				case EmScaleMode.FitToHeight :
					this.btScaleHeight.Checked = true;
					break;
			}

		}
		#endregion

		#region Method1
		internal void SetPrintScale()
		{
			// Does nothing while closed. The three listed modes use the view's original print
			// scale, and any other mode prints at 100.
			if ( !docOpened ) return;
			int pScale = 100;
			switch( printMode )
			{	
				case ConPrintMode.DocumentDefault:
				case ConPrintMode.PrinterDefault:
				case ConPrintMode.AllReflecting   :
					pScale = viewCtl.OrgPrintScale;
					break;
			}
			viewCtl.PrintMode  = EnumConv.EnumToPrintMode(printMode);
			viewCtl.PrintScale = pScale;
		}
		#endregion

		#region Method1
		private void CreateSearchDialog()
		{
			// Created once, in Japanese or English. Its events are wired only at creation, so
			// handlers are never attached twice.
			if ( this.searchDlg == null ) 
			{
				this.searchDlg  = (this.stringTable.IsJapanease()) ?
					new SearchString(this) : new SearchStringEN(this);
				this.searchDlg.Closed += new System.EventHandler(this.Dialog_Closed);
				this.searchDlg.Move += new System.EventHandler(this.Dialog_Move);
				this.searchDlg.Searched += new Alvovia.CxCommon.Control.SearchDialog.SearchedEventHandler(SearchDlg_Searched);
				this.searchDlg.Searching += new Alvovia.CxCommon.Control.SearchDialog.SearchingEventHandler(SearchDlg_Searching);
			}
			// Re-attached on every call because CloseDocument sets View to null.
			this.searchDlg.View = viewCtl;

		}
		#endregion

		#region Method1
		/// <summary>
		/// イベント:【回転ボタン】
		/// 回転指示ボタンを押すと右に９０度回転させます。
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void btnClockwise_Click(object sender, System.EventArgs e)
		{
			if (this.viewCtl != null)
			{
				// The view switches to a fixed scale before rotating, so the fit buttons are all
				// cleared by btnScaleCheck.
				this.viewCtl.ViewScaleMode = EmScaleMode.Value;
				// Turns one quarter step: 0 to 90, 90 to 180, 180 to 270, and 270 back to 0.
				switch (this.viewCtl.Angle)
				{
					case EmAngle.Angle0:
						this.viewCtl.Angle = EmAngle.Angle90;
						break;
					case EmAngle.Angle90:
						this.viewCtl.Angle = EmAngle.Angle180;
						break;
					case EmAngle.Angle180:
						this.viewCtl.Angle = EmAngle.Angle270;
						break;
					case EmAngle.Angle270:
						this.viewCtl.Angle = EmAngle.Angle0;
						break;
				}
				btnScaleCheck();
			}
		}
		#endregion

		#region Method1
		/// <summary>
		/// イベント:【回転ボタン】
		/// 回転指示ボタンを押すと左に９０度回転させます。
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void btnCounterclockwise_Click(object sender, System.EventArgs e)
		{
			if (this.viewCtl != null)
			{
				// The counterclockwise cycle runs the other way: 0 to 270, 270 to 180, 180 to 90,
				// and 90 back to 0.
				this.viewCtl.ViewScaleMode = EmScaleMode.Value;
				switch (this.viewCtl.Angle)
				{
					case EmAngle.Angle0:
						this.viewCtl.Angle = EmAngle.Angle270;
						break;
					case EmAngle.Angle90:
						this.viewCtl.Angle = EmAngle.Angle0;
						break;
					case EmAngle.Angle180:
						this.viewCtl.Angle = EmAngle.Angle90;
						break;
					case EmAngle.Angle270:
						this.viewCtl.Angle = EmAngle.Angle180;
						break;
				}
				btnScaleCheck();
			}
		}
		#endregion

		#region Method1
		/// <summary>
		/// Fedコントロールに設定されたドキュメントをページツリーに表示します。
		/// </summary>
		private void SetFedToTreeView()
		{
			// Builds the tree only when the panel is visible, the tree is empty and a document is
			// loaded, so repeated calls are cheap.
			if ( this.plTreeView.Visible && this.treeView.Nodes.Count == 0 
				&& this.viewCtl.DocumentIO != null )
			{
				TreeNode rootNode = new TreeNode(this.viewCtl.DocumentIO.DocumentName, 17, 18);
				// An untitled document gets a fixed root label.
				if ( rootNode.Text.Length == 0)
					rootNode.Text = "CoReports Document";
				//条件：ページ数が50,000ページまで
				const int MAX_LOAD_PAGE = 50000;

				// At most 50,000 page nodes are added. A 3-page document gets "1ページ" to "3ページ" (or
				// "1Page" and so on), and each child's Index equals its 0-based page index.
				int docPages = (this.viewCtl.DocumentIO.AllPages < MAX_LOAD_PAGE) ? this.viewCtl.DocumentIO.AllPages : MAX_LOAD_PAGE;
				for ( int i = 1 ; i <= docPages ; i++ )
				{
					if ( this.stringTable.IsJapanease() )
						rootNode.Nodes.Add(new TreeNode(i.ToString() + "ページ", DOCUMENT_IMAGE_PRINT_OK, DOCUMENT_IMAGE_PRINT_OK));
					else
						rootNode.Nodes.Add(new TreeNode(i.ToString() + "Page", DOCUMENT_IMAGE_PRINT_OK, DOCUMENT_IMAGE_PRINT_OK));
				}
				rootNode.Expand();
				this.treeView.Nodes.Add(rootNode);
			}
		}
		#endregion
		
		#region Method1
		private void plTreeView_Resize(object sender, System.EventArgs e)
		{
			// The panel never gets narrower than 40. The tree is drawn 5 pixels narrower, leaving
			// a strip of the panel exposed where its mouse handlers receive the resize drag.
			if ( this.plTreeView.Width < TREEVIEW_MINIMUM )
				this.plTreeView.Width = TREEVIEW_MINIMUM;
			this.treeView.Height = this.plTreeView.Height;
			this.treeView.Width = this.plTreeView.Width - 5;
		}
		#endregion

		#region Method1
		private void plTreeView_MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			// Only the left button starts a resize, and the starting X is recorded for the first
			// move.
			if ( e.Button == MouseButtons.Left )
			{
				this.onMouseDown = true;
				this.beforePosX = e.X;
			}
		}
		#endregion
		#region Method1
		private void plTreeView_MouseMove(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			this.Cursor = Cursors.SizeWE;
			// Example: a drag from X=120 to X=150 widens the panel by 30. Positions left of 40 are
			// ignored, and the Resize handler enforces the same minimum.
			if ( this.onMouseDown && e.X >= TREEVIEW_MINIMUM )
			{
				this.plTreeView.Width += e.X - this.beforePosX;
				this.beforePosX = e.X;
			}
		}
		#endregion
		#region Method1
		private void plTreeView_MouseLeave(object sender, System.EventArgs e)
		{
			// Leaving the panel ends any drag, so a release outside it cannot leave resizing stuck
			// on.
			this.onMouseDown = false;
			this.Cursor = Cursors.Default;
		}
		#endregion
		#region Method1
		private void plTreeView_MouseUp(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			this.onMouseDown = false;
		}
		#endregion

		#region Method1
		private void treeView_Leave(object sender, System.EventArgs e)
		{
			this.onMouseDown = false;
			this.Cursor = Cursors.Default;
		}
		#endregion

		#region Method1
		private void treeView_AfterSelect(object sender, System.Windows.Forms.TreeViewEventArgs e)
		{
			if ( !docOpened ) return;
			this.Cursor = Cursors.WaitCursor;
			// Only page nodes move the view. Selecting the root just refocuses the tree.
			if ( this.treeView.SelectedNode.ImageIndex == DOCUMENT_IMAGE_PRINT_OK || 
				this.treeView.SelectedNode.ImageIndex == DOCUMENT_IMAGE_PRINT_NO )
			{
				// Two-up display sets the index through SetViewIndex. Other displays assign
				// ViewIndex directly. The node index is the 0-based page.
				if ( this.viewCtl.PageDisplay == EmPageDisplay.TwoUp )
				{
					int oldDispPage = this.viewCtl.ViewIndex;
					this.viewCtl.SetViewIndex(this.treeView.SelectedNode.Index);
				}
				else
					this.viewCtl.ViewIndex = this.treeView.SelectedNode.Index;

				// Writing the mode to itself refits a fit mode to the newly shown page.
				ViewScaleMode = this.ViewScaleMode;

			}
			this.treeView.Select();
			this.Cursor = Cursors.Default;
			this.UpdatePageInfo();
		}
		#endregion
		#region Method1
		internal bool UpdateSelectedNode()
		{
			if ( this.treeView.Nodes.Count > 0 )
			{
				// The current 0-based page index selects the matching child of the root node.
				System.Windows.Forms.TreeNode tn = this.treeView.Nodes[0].Nodes[viewCtl.ViewIndex];
				if ( tn != treeView.SelectedNode )
				{
					// Setting the selection raises AfterSelect, which shows the same page and
					// refreshes page info. The return value tells callers whether the selection
					// moved.
					treeView.SelectedNode = tn;
					return true;
				}
			}
			return false;
		}
		#endregion

		#region Method1
		private System.Drawing.Printing.PrintDocument GetPrintDocumentInfo(CnPrinter cnPrinter)
		{
			// The PrintDocument is created on demand. The printer's stored settings are refreshed
			// and then written into it by reference.
			if (cnPrinter.PrintDoc == null)
				cnPrinter.CreatePrintDocument();
			PrintDocument printDoc = cnPrinter.PrintDoc;
			#region REVAL.2005/03/04
			cnPrinter.CxPrinter.SetInfoByPrinter();
			#endregion

			#region REVAL.2005/3/4
			cnPrinter.CxPrinter.SetPrinterSettings(ref printDoc);
			#endregion
			return printDoc;
		}
		#endregion

		#region Method1
		private ConError ShowPrintDlg(System.Drawing.Printing.PrintDocument printDoc)
		{
			ConError err = ConError.NoError;
			try
			{
				#region
				#region  Update 2004.09.13.
				// The dialog offers a page range of 1 to the page count (1 when nothing is open),
				// with the full range preselected.
				this.printDialog1.AllowSomePages = true;
				this.printDialog1.AllowCurrentPage = true;
				#endregion
				this.printDialog1.Document = printDoc;
				#region
				if (this.docOpened)
				{
					this.printDialog1.Document.PrinterSettings.MaximumPage = this.viewCtl.DocumentIO.AllPages;
				}
				else
					this.printDialog1.Document.PrinterSettings.MaximumPage = 1;
				this.printDialog1.Document.PrinterSettings.MinimumPage = 1;
				this.printDialog1.Document.PrinterSettings.ToPage = this.printDialog1.Document.PrinterSettings.MaximumPage;
				this.printDialog1.Document.PrinterSettings.FromPage = this.printDialog1.Document.PrinterSettings.MinimumPage;

				if (printDialog1.ShowDialog(this) == DialogResult.OK)
				{
					// When the user picks another printer, the previous active printer's PrintDoc
					// is reset and given its own stored settings again, so the dialog's edits stay
					// with the chosen printer.
					if (activePrinter.PrinterName != printDialog1.PrinterSettings.PrinterName)
					{
						activePrinter.PrintDoc = null;
						PrintDocument pd = activePrinter.PrintDoc;
						activePrinter.CxPrinter.SetPrinterSettings(ref pd);
						pd = null;
					}

					// The chosen printer adopts the dialog's document and settings and becomes the
					// active printer bound to the view.
					CnPrinter cPrinter = printers.Item(printDialog1.PrinterSettings.PrinterName);
					cPrinter.CxPrinter.ResetInfoByPrinter(printDialog1.Document);
					cPrinter.PrintDoc = printDialog1.Document;
					
					activePrinter = cPrinter;
					this.viewCtl.Printer = printDialog1.Document;
					if ( this.docOpened )
					{
						// "Current page" prints only the page shown: with ViewIndex 4, both
						// FromPage and ToPage become 5.
						if (printDialog1.PrinterSettings.PrintRange == PrintRange.CurrentPage)
						{
							viewCtl.FromPage = viewCtl.ViewIndex + 1;
							viewCtl.ToPage = viewCtl.ViewIndex + 1;
						}
						else
						{
							this.viewCtl.FromPage = printDialog1.PrinterSettings.FromPage;
							this.viewCtl.ToPage = printDialog1.PrinterSettings.ToPage;
						}
						this.viewCtl.ViewIndex = this.viewCtl.ViewIndex;
					}
					this.SetStatusBar();
					err = ConError.IdOk;
				}
				else
				{
					err = ConError.IdCancel;
				}
				#endregion
				#endregion
				return err;
			}
			catch( Exception ex )
			{
				throw ex;
			}
		}
		#endregion
		#region Method1
		private ConError ShowPageSetDlg(PrintDocument printDoc)
		{
			ConError err = ConError.NoError;

			// Japanese or English page-setup dialog. Its Closed and Move events repaint the view.
			PageSetUp dlg = (this.stringTable.IsJapanease()) ? new PageSetUp() : new PageSetUpEN();

			dlg.Closed += new System.EventHandler(this.Dialog_Closed);
			dlg.Move += new System.EventHandler(this.Dialog_Move);

			dlg.PrintDocument = printDoc;
			dlg.DocumentIO = viewCtl.DocumentIO;
			dlg.PrintMode = viewCtl.PrintMode;

			if (dlg.ShowDialog(this) == DialogResult.OK) 
			{
				if (this.activePrinter != null)
				{
					// If the dialog switched printers, the old active printer gets a fresh
					// PrintDocument carrying its own stored settings before the new printer takes
					// over.
					if (this.activePrinter.PrinterName != dlg.PrintDocument.PrinterSettings.PrinterName)
					{
						PrintDocument pd = new PrintDocument();
						pd.PrinterSettings.PrinterName = this.activePrinter.PrinterName;
						this.activePrinter.CxPrinter.SetPrinterSettings(ref pd);
						this.activePrinter.PrintDoc	= pd;
					}

					CnPrinter cPrinter = this.printers.Item(dlg.PrintDocument.PrinterSettings.PrinterName);
					cPrinter.CxPrinter.ResetInfoByPrinter(dlg.PrintDocument);
					cPrinter.PrintDoc = dlg.PrintDocument;
					this.activePrinter = cPrinter;
					this.viewCtl.Printer = dlg.PrintDocument;
				}

				// The dialog's print mode is applied through the PrintMode property, so the scale
				// and layout are recomputed. Single-page display also re-lays out the current
				// page.
				if ( this.docOpened ) 
				{
					viewCtl.Printer = dlg.PrintDocument;
					viewCtl.PrintMode = dlg.PrintMode;
					this.PrintMode = EnumConv.PrintModeToEnum(viewCtl.PrintMode);

					SetPrintScale();
					if ( viewCtl.PageDisplay == EmPageDisplay.SinglePage )
						viewCtl.ViewIndex = viewCtl.ViewIndex;
					SetStatusBar();
				}
				err = ConError.IdOk;
			}
			else
			{
				err = ConError.IdCancel;
			}
			// The dialog is disposed on both OK and cancel paths.
			dlg.Dispose();
			return err;
		}
		#endregion
		#region Method1
		private void txtPostion_KeyDown(object sender, System.Windows.Forms.KeyEventArgs e)
		{
			// Uses the same "digits before the slash" split as SetSelectPage, but sends the text
			// through SelectMovePage, which reports bad input in a message box.
			if ( e.KeyCode.Equals(Keys.Return) )
			{
				if ( !this.txtPostion.Text.Equals(string.Empty) )
				{
					string idx = string.Empty;
					int odx = txtPostion.Text.IndexOf("/");
					if ( odx != 0 )
					{
						if ( odx > 0 )
							idx = txtPostion.Text.Substring(0,odx);
						else 
							idx = txtPostion.Text;
						SelectMovePage(idx);
					}
				}
				UpdatePageInfo();
			}
		}
		#endregion

		#region Method1
		private void SelectMovePage(string idx)
		{
			try
			{
				if ( this.viewCtl == null ) return;
				if ( !this.docOpened ) return;

				#region Change 2004.11.08
				// Input with more digits than the page count is ignored. With 10 pages, "123" is
				// dropped, while "99" still reaches SelectPage.
				if ( this.viewCtl.DocumentIO.AllPages.ToString().Length < idx.Length ) return;
				viewCtl.SelectPage(System.Convert.ToInt32(idx));
				viewCtl.Focus();
				return;
				#endregion
			}
			catch (System.FormatException fe)
			{
				// Non-numeric text such as "x" is shown as a warning. Page info is refreshed by
				// the caller afterwards.
				MessageBox.Show(this,fe.Message,this.Name,MessageBoxButtons.OK,MessageBoxIcon.Warning);
				return;
			}
			catch (System.OverflowException oe)
			{
				MessageBox.Show(this,oe.Message,this.Name,MessageBoxButtons.OK,MessageBoxIcon.Warning);
				return;
			}
		}
		#endregion

		#region Method1
		private void Dialog_Closed(object sender, System.EventArgs e)
		{
			// Repaints the view after a dialog closes or moves, so areas it covered are redrawn.
			if ( this.viewCtl != null ) this.viewCtl.Refresh();
		}
		#endregion
		#region Method1
		private void Dialog_Move(object sender, System.EventArgs e)
		{
			this.Dialog_Closed(sender, e);
		}
		#endregion
		#region Method1
		private void SearchDlg_Searched(object sender, System.EventArgs e)
		{
			// The dialog's result text replaces the searching message once a search finishes.
			this.statusMessage.Text = this.searchDlg.ResultMessage;
		}
		#endregion
		#region Method1
		private void SearchDlg_Searching(object sender, System.EventArgs e)
		{
			this.statusMessage.Text = this.searchDlg.SearchingMessage;
		}
		#endregion
		#region Method1
		private void ViewControl_Click(object sender, System.EventArgs e)
		{
			// Clicking the page clears any hover or search message.
			this.statusMessage.Text = "";
		}
		#endregion

		#region Method1
		private System.Windows.Forms.Control ToolButtonToControl(ConToolButton toolButton)
		{
			System.Windows.Forms.Control c = null;
			// Values without a case give null, which both public callers pass on or dereference.
			switch( toolButton )
			{
				case ConToolButton.PageSetUp:
					c = this.btnPageSetUp;
					break;
				case ConToolButton.Print:
					c = this.btnPrint;
					break;
				case ConToolButton.Search:
					c = this.btnSearch;
					break;
				case  ConToolButton.PageNo:
					c = this.txtPostion;
					break;
				case  ConToolButton.FirstPage:
					c = this.btnTop;
					break;
				case ConToolButton.PrevPage:
					c = this.btnPrev;
					break;
				case ConToolButton.NextPage:
					c = this.btnNext;
					break;
				case ConToolButton.LastPage:
					c = this.btnLast;
					break;
				case  ConToolButton.Scale:
					c = this.cmbScale;
					break;
				case ConToolButton.ScaleWhole:
					c = this.btScaleWhole;
					break;
				case ConToolButton.ScaleWidth:
					c = this.btScaleWidth;
					break;
				case  ConToolButton.ScaleHeight:
					c = this.btScaleHeight;
					break;
			}
			return c;
		}
		#endregion
		#region Method1
		public void SetToolButtonVisible(ConToolButton toolButton, bool visible)
		{
			// Visibility changes go through the tool bar manager so its layout follows the change.
			this.toolBarManager.SetControlVisible(this.ToolButtonToControl(toolButton), visible);
		}
		#endregion
		#region Method1
		public bool GetToolButtonVisible(ConToolButton toolButton)
		{
			// Reads the control's own Visible flag.
			return this.ToolButtonToControl(toolButton).Visible;
		}
		#endregion
		#endregion
	}
}
