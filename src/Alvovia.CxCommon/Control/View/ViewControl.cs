/*
 * Shows a multi-page report document on screen and prints a chosen page range from it.
 * OpenDocument loads the document into a DocumentIO, and SetViewIndex makes one page current: its
 * last FED object becomes fedObj, and its paper size is fitted to the installed printer. The
 * ViewIndex setter then applies the fit-scale mode and SetScrollSize sizes the child DrawControl,
 * so AutoScroll can pan it. view_Paint centres the page, maps the clip rectangle back through the
 * rotation, and DrawPage overlays every FED object of the page. PrintOut collects the flagged
 * pages, and printDocument_PrintPage draws them one per callback, advancing printCnt and calling
 * SetPrinterPageSize. The view path and the print path share fedObj, viewIndex, printDocument,
 * printScale and paperSize, so after printing the page settings of the active page are restored.
 */
using System;
using System.IO;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Printing;
using System.Diagnostics;
using Alvovia.CxCommon;
using Alvovia.CxCommon.Draw;
using Alvovia.CxCommon.Fed;
using Alvovia.CxCommon.Fed.Object;
using Alvovia.CxCommon.Util;
using Alvovia.CxCommon.Fed.Printer;
using Alvovia.CxCommon.WordSearch;
using Alvovia.CxCommon.CoReportsFile;
using System.ComponentModel;
using System.Resources;
using System.Reflection;

namespace Alvovia.CxCommon.Control.View
{
	/// <summary>
	/// ビュー コントロールクラス
	/// </summary>
	public class ViewControl : System.Windows.Forms.ScrollableControl
	{
		/// <summary>
		/// Pixel margin kept around the page; the scale and size calculations use it doubled (8
		/// px), once for each side.
		/// </summary>
		private const int VIEW_FRAME_MARGIN = 4;
		/// <summary>
		/// Pixels set aside for a scroll bar when the page overflows the other axis, so that both
		/// bars do not appear.
		/// </summary>
		private const int VIEW_SCROL_SIZE = 17;
		/// <summary>
		/// Manifest resource names of the two cursors that Init loads; they must match the embedded
		/// resource names exactly.
		/// </summary>
		private const string CURSOR_MOUSHAND_OPEN = "Alvovia.CxCommon.Control.res.Cursor.MousHand.cur";
		private const string CURSOR_MOUSHAND_CLOSE = "Alvovia.CxCommon.Control.res.Cursor.MousHandClose.cur";
		/// <summary>印刷最大ページ数</summary>
		private const int PRINTOUT_MAX = 100;

		/// <summary>
		/// Child control the page is painted into; ViewControl_Resize sets its bounds to the
		/// scrollable extent of the page, which gives AutoScroll something to scroll.
		/// </summary>
		public DrawControl view;

		/// <summary>
		/// プリンタ情報クラス
		/// </summary>
		CovPrinterInfo covPrinter = new CovPrinterInfo();

		/// <summary>
		/// Assembly the hand cursor resources are read from in Init.
		/// </summary>
		System.Reflection.Assembly assy = System.Reflection.Assembly.GetExecutingAssembly();

		StringTable statusMsg = new StringTable("Alvovia.CxCommon.res.StringTableView", System.Reflection.Assembly.GetExecutingAssembly());

		/// <summary>
		/// handCursor is shown while idle and handCloseCursor during a left-button drag; Dispose
		/// releases both.
		/// </summary>
		private Cursor handCursor;//hand cursor (mouse cursor)
		private Cursor handCloseCursor;

		/// <summary>
		/// ビューのサイズ
		/// </summary>
		private System.Drawing.Size viewSize = new System.Drawing.Size();

		/// <summary>
		/// 現在表示しているページ
		/// </summary>
		private int viewIndex = -1;

		/// <summary>
		/// パブリック袷描画クラス
		/// </summary>
		private GdiDraw gdiDraw = new GdiDraw();

		/// <summary>
		/// コンポーネント デザイナ変数
		/// </summary>
		private System.ComponentModel.Container components = null;
		/// <summary>
		/// The open document; null before OpenDocument, after CloseViewPage or after opening a file
		/// with no pages, so navigation methods test it first.
		/// </summary>
		CoReportsFile.DocumentIO documentIO;

		#region 情報
		#region ||FED情報

		/// <summary>
		/// ドキュメント情報
		/// 帳票情報
		/// </summary>
		private Alvovia.CxCommon.Fed.CxFedObject fedObj;

		/// <summary>
		/// サイズ単位変換情報クラス
		/// </summary>
		private Alvovia.CxCommon.Util.Calc calc;

		/// <summary>
		/// 表示倍率
		/// </summary>
		private int scale = 100;

		/// <summary>
		/// 印刷倍率
		/// </summary>
		private int printScale = 100;
		#endregion
		#region ||印刷

		/// <summary>ドキュメント印刷クラス</summary>
		private System.Drawing.Printing.PrintDocument printDocument;

		/// <summary>
		/// 印刷クラス情報
		/// </summary>
		private System.Drawing.Graphics printerGraphics;
		#endregion
		#region ||倍率
		/// <summary>
		/// Chooses which fit calculation the ViewIndex setter applies; Value keeps the current
		/// scale unchanged.
		/// </summary>
		private EmScaleMode viewScaleMode = EmScaleMode.Value;
		#endregion
		#endregion

		#region 設定値
		#region ||印刷モード
		/// <summary>
		/// Written through the PrintMode property, so the printer-dependent modes are refused when
		/// no printer is installed.
		/// </summary>
		private EmPrintMode printMode;
		/// <summary>
		/// 印刷枚数
		/// </summary>
		private int printCnt = 0;
		/// <summary>
		/// 印刷枚数
		/// </summary>
		private System.Collections.Generic.List<int> printPageList = new System.Collections.Generic.List<int>();
		/// <summary>
		/// 用紙情報
		/// </summary>
		private System.Drawing.Printing.PaperSize paperSize;

		/// <summary>用紙の枠表示</summary>
		private bool printFrame = false;

		/// <summary>用紙の枠の色</summary>
		private System.Drawing.Color paperFrameColor = Color.Red;

		/// <summary> 印刷ヘッドオフセット表示（ドラフト）</summary>
		private bool printHeadOffSet = false;
		#endregion
		#region ||Unit


		/// <summary>
		/// サイズ単位の変換
		/// </summary>
		Alvovia.CxCommon.Util.UnitConv conv = new Alvovia.CxCommon.Util.UnitConv();
		#endregion
		#region ||印刷物情報
		/// <summary>物理余白の色</summary>
		private System.Drawing.Color physicalMarginColor = Color.FromArgb(200, 255, 200);
		/// <summary>印刷エラー</summary>
		private EmPrintError printError = EmPrintError.NoError;
		#endregion
		#region ||PageDisplay情報
		/// <summary>
		/// 使用権限の設定
		/// 前クラスのアセンブリ名でアカウントチェック
		/// </summary>
		private bool useFlg = false;
		#endregion
		#region ||附属情報
		/// <summary>
		/// 透かし文字の使用
		/// </summary>
		protected bool trialFlg = false;

		/// <summary>
		/// When true, PrintOut raises no message for a range that has no printable pages.
		/// </summary>
		private bool retValue = false;

		/// <summary>
		/// Passed to gdiDraw.Desing on every paint.
		/// </summary>
		private bool previewAtDesignLayer = false;
		#region ||印刷スタートクラス
		/// <summary>
		/// Print scale of the first object of the document, captured when the document is opened;
		/// it is read-only afterwards.
		/// </summary>
		int orgPrintScale = 100;
		/// <summary>印刷状態</summary>
		public delegate void PrintingStatusEventHandler(PrintingStatusEventArgs e);
		/// <summary>
		///印刷状態取得設定
		/// </summary>
		public event PrintingStatusEventHandler PrintingStatus;

		/// <summary>印刷状態</summary>
		private PrintingStatusEventArgs prnstsEventArgs;


		/// <summary>開始ページ</summary>
		private int fromPage = -1;
		/// <summary>終了ページ</summary>
		private int toPage = -1;
		#endregion
		//印刷用紙が正常に取得出来ない問題対応
		/// <summary>ガベージコレクタ実施数</summary>
		private int gc_run;

		#region 左右上下回転

		/// <summary>
		/// 方向
		/// </summary>
		private EmAngle angle;

		/// <summary>
		/// 印刷方向
		/// </summary>
		private EmAngle printAngle;
		#endregion

		/// <summary>
		/// キーアサインを解除したキーの一覧
		/// </summary>
		private List<Keys> keyAssignList = new List<Keys>();
		#endregion
		#endregion

		#region 追加変数
		#region ||PageDisplay情報
		/// <summary>ページ表示位置</summary>
		private EmPageDisplay pageDisplay;
		#endregion
		#region ||マウス移動情報
		/// <summary>
		/// マウス移動
		/// </summary>
		protected System.Drawing.Point movePos = new System.Drawing.Point();
		/// <summary>
		/// 描画位置の移動量
		/// </summary>
		protected System.Drawing.Size moveSize = new System.Drawing.Size();
		#endregion
		#endregion

		#region || 印刷プロパティ ||
		/// <summary>
		/// ドキュメント印刷クラス取得
		/// </summary>
		public System.Drawing.Printing.PrintDocument Printer
		{
			// With no printer installed the assignment is ignored, and the previous PrintDocument
			// stays in place.
			set
			{
				//印刷できるプリンタがない場合はデフォルト用紙リストでの描画
				if (CxPrinterList.GetInstalledPrintersCount() == 0)
				{
					return;
				}

				if (value != null)
				{
					printDocument = value;
					// Printer measurement graphics are a Win32 call; elsewhere (Mono) the page is drawn without head offset, as with no gdi32.
					if (Environment.OSVersion.Platform == PlatformID.Win32NT)
					{
						// The measurement graphics later become gdiDraw.PrintGraphic in
						// view_Paint; on other platforms printerGraphics keeps its earlier value,
						// which is null after Init.
						printerGraphics = printDocument.PrinterSettings.CreateMeasurementGraphics();
					}
				}
			}
			get
			{
				return printDocument;
			}
		}

		/// <summary>印刷モード取得設定</summary>
		public Alvovia.CxCommon.Control.View.EmPrintMode PrintMode
		{
			get
			{
				return printMode;
			}
			set
			{
				switch (value)
				{
					// These three modes take paper and orientation from the printer's default page
					// settings, so without a printer the previous mode is kept.
					case EmPrintMode.PrinterDefault:
					case EmPrintMode.AutoScaling:
					case EmPrintMode.AutoAdjustment:

						//接続プリンタが無い場合のエラー対応
						if (CxPrinterList.GetInstalledPrintersCount() > 0)
							printMode = value;
						break;
					default:
						printMode = value;
						break;
				}
			}
		}

		/// <summary>倍率の取得設定</summary>
		public EmScaleMode ViewScaleMode
		{
			get
			{
				return viewScaleMode;
			}
			set
			{
				viewScaleMode = value;
			}
		}

		/// <summary>ページ選択</summary>
		public virtual int ViewIndex
		{
			get
			{
				return viewIndex;
			}
			// The order matters: SetViewIndex loads the new fedObj and adjusts its paper size
			// before the fit scale is computed from it, and SetScrollSize then sizes the view at
			// the resulting scale. documentIO must not be null here.
			set
			{
				SetViewIndex(value);
				switch (ViewScaleMode)
				{
					case EmScaleMode.FitToWhole:
						SetScale(GetWholeScale());
						break;
					case EmScaleMode.FitToHeight:
						SetScale(GetHeightScale());
						break;
					case EmScaleMode.FitToWidth:
						SetScale(GetWidthScale());
						break;
					default:
						break;
				}
				SetScrollSize();
				documentIO.ActivePage = viewIndex;
				this.Refresh();
			}
		}

		/// <summary>印刷時の倍率</summary>
		public int PrintScale
		{
			get
			{
				return printScale;
			}
			set
			{
				printScale = value;
			}
		}

		/// <summary>
		/// 倍率設定の更新
		/// </summary>
		/// <param name="value">倍率[%]</param>
		public void SetScale(int value)
		{
			// Returning early on an unchanged value avoids a needless resize and repaint; the
			// value itself is not range-checked here, and only the fit calculations clamp it to at
			// least 7.
			if (scale == value) { return; }

			scale = value;
			SetScrollSize();
			this.Refresh();
		}

		/// <summary>
		/// 倍率取得
		/// </summary>
		/// <returns>倍率[%]</returns>
		public int GetScale()
		{
			return scale;
		}

		/// <summary>
		/// 印刷された用紙サイズ取得
		/// </summary>
		/// <returns>用紙サイズ</returns>
		public string GetPaperName()
		{
			// Without a printer the name comes from the first printer entry of the current fedObj,
			// so a page must be loaded. Otherwise paperSize, set by SetViewPageSize or
			// SetPrintInfo, gives the custom paper name or the PaperKind enum name.
			string paperName = "";
			if (CxPrinterList.GetInstalledPrintersCount() == 0)
				paperName = fedObj.PrinterList[0].PaperSize.ToString();
			else if (paperSize.Kind == PaperKind.Custom)
				paperName = paperSize.PaperName;
			else
				paperName = paperSize.Kind.ToString();
			return paperName;
		}

		#region プロパティ ||表示用||

		/// <summary>
		/// 用紙枠の取得設定
		/// </summary>
		public bool PrintFrame
		{
			get
			{
				return printFrame;
			}
			set
			{
				printFrame = value;
			}
		}

		/// <summary>
		/// 用紙枠色の取得設定
		/// </summary>
		public Color PaperFrameColor
		{
			get
			{
				return paperFrameColor;
			}
			set
			{
				paperFrameColor = value;
			}
		}

		/// <summary>
		/// 印刷ヘッドオフセット表示の取得設定
		/// </summary>
		public bool PrintHeadOffSet
		{
			get
			{
				return printHeadOffSet;
			}
			set
			{
				printHeadOffSet = value;
			}
		}

		/// <summary>
		/// 物理余白色の取得設定
		/// </summary>
		public Color PhysicalMarginColor
		{
			get
			{
				return physicalMarginColor;
			}
			set
			{
				physicalMarginColor = value;
			}
		}
		#endregion


		/// <summary>印刷タイトル設定</summary>
		public string Subtitle
		{
			set
			{
				gdiDraw.SubTitle = value;
			}
		}

		/// <summary>
		/// 透き文字設定
		/// </summary>
		public void SetTrial()
		{
			gdiDraw.SetTrial();
			trialFlg = true;
		}

		/// <summary>
		/// サーチデータを取得・設定する
		/// </summary>
		internal SearchData SearchData
		{
			get
			{
				if (gdiDraw != null)
				{
					return gdiDraw.SearchData;
				}
				else
				{
					return null;
				}
			}
			// Stores the hit in gdiDraw so that it is highlighted. A non-null value also switches
			// to the page of the hit and scrolls it into view; setting null only clears the
			// highlight.
			set
			{
				if (gdiDraw != null)
				{
					gdiDraw.SearchData = value;
				}

				if (value != null && calc != null)
				{
					if (this.ViewIndex != value.PageNo)
					{
						this.ViewIndex = value.PageNo;
					}

					//探したものをビューに表示
					int SearchView_Position = 8;			//探したオブジェクトをビューに表示中の上下左右のスペース

					// The object's rectangle is relative to its layer. Layer and page offsets
					// (twips) are added first, then the page's offset within the document, and
					// only then is the result converted to pixels at the current scale.
					CxLayer layer = value.Object.layer;
					Rectangle searchRect = value.Object.GetRectangle();

					//検索オブジェクトのレイヤ／ページ上での位置を確定
					searchRect.Offset(
						(int)(layer.Page.OffsetX + layer.OffsetX),
						(int)(layer.Page.OffsetY + layer.OffsetY));

					//検索オブジェクトの上記（文書／書類上での）位置を確定
					searchRect.Offset(documentIO.GetPageInfo(value.PageNo).offset);

					//検索オブジェクトの座標に変換
					searchRect = calc.TwipsToPixel(searchRect);

					//スクロールバー位置を取得
					Rectangle viewRect = new Rectangle(Location, Size);
					// AutoScrollPosition reads back as negative values, so negating it gives the
					// visible area in content coordinates. For example, a scroll position of
					// (-120,-300) at location (0,0) yields a visible rectangle starting at
					// (120,300).
					viewRect.X += this.AutoScrollPosition.X * (-1);
					viewRect.Y += this.AutoScrollPosition.Y * (-1);

					//スクロールバーに含まれているかどうか
					if (!viewRect.Contains(searchRect))
					{
						// Setting AutoScrollPosition takes positive content coordinates; the hit
						// is placed 8 px inside the top-left corner, and only when it is not
						// already fully visible.
						this.AutoScrollPosition = new Point(searchRect.X - SearchView_Position, searchRect.Y - SearchView_Position);
					}

					this.Refresh();
				}
			}
		}

		public bool RetValue
		{
			set
			{
				retValue = value;
			}
		}

		/// <summary>印刷開始ページ</summary>
		public int FromPage
		{
			get
			{
				return fromPage;
			}
			set
			{
				fromPage = value;
			}
		}

		/// <summary>印刷終了ページ</summary>
		public int ToPage
		{
			get
			{
				return toPage;
			}
			set
			{
				toPage = value;
			}
		}

		/// <summary>
		/// ファイルから取得した倍率取得
		/// </summary>
		public int OrgPrintScale
		{
			get
			{
				return orgPrintScale;
			}
		}

		/// <summary>ページ表示位置</summary>
		public EmPageDisplay PageDisplay
		{
			get
			{
				return pageDisplay;
			}
			set
			{
				pageDisplay = value;
			}
		}

		/// <summary>
		/// 描画物レベルの設定
		/// </summary>
		public EmDrawLevel DrawLevel
		{
			set
			{
				gdiDraw.DrawLevel = value;
			}
			get
			{
				return gdiDraw.DrawLevel;
			}
		}

		protected Cursor HandCursor
		{
			get { return handCursor; }
		}

		protected Cursor HandCloseCursor
		{
			get { return handCloseCursor; }
		}
		#endregion
		#region ||サイズ単位変換情報クラス
		/// <summary>
		/// サイズ単位変換情報
		/// </summary>
		internal Alvovia.CxCommon.Util.Calc Calc
		{
			get
			{
				return calc;
			}
		}
		#endregion
		#region ||情報取得クラス
		/// <summary>
		/// FED情報
		/// </summary>
		protected Alvovia.CxCommon.Fed.CxFedObject FedObject
		{
			get { return fedObj; }
		}

		/// <summary>
		/// 描画クラスを取得
		/// </summary>
		protected GdiDraw GdiDraw
		{
			get { return gdiDraw; }
		}
		#endregion
		#region イベントプロシージャ
		#region ||ビュー表示
		/// <summary>
		/// ビューページの作成
		/// </summary>
		/// <param name="cxFedObj">FED情報</param>
		private void SetViewPageSize(CxFedObject cxFedObj)
		{
			//印刷できるプリンタがない場合はデフォルト用紙リストでの描画
			if (CxPrinterList.GetInstalledPrintersCount() == 0)
			{
				// Without a printer, the orientation and size of the first printer entry
				// (converted from EmUnit.Mm10 to twips) replace the page's own paper. This happens
				// only when both dimensions are non-zero; otherwise the page keeps its own size.
				if (cxFedObj.PrinterList[0].PaperWidth != 0 && cxFedObj.PrinterList[0].PaperLength != 0)
				{
					cxFedObj.PageList[0].Orientation = cxFedObj.PrinterList[0].Orientation;
					cxFedObj.PageList[0].PaperWidth = conv.GetUnitToTwips(cxFedObj.PrinterList[0].PaperWidth, EmUnit.Mm10);
					cxFedObj.PageList[0].PaperLength = conv.GetUnitToTwips(cxFedObj.PrinterList[0].PaperLength, EmUnit.Mm10);
				}
			}
			else
			{
				// The installed paper is looked up by kind, or by the custom width and length for
				// custom paper; the result need not match the document's own dimensions exactly.
				PaperKind targetPaper = cxFedObj.PrinterList[0].GetPaperKind();
				// FedObject.PrinterList[0].PaperWidth, FedObject.PrinterList[0].PaperLength
				// 　に設定した用紙サイズは、PrintDocumentのPaperSizeと必ずしも一致しない。
				// [修正 2010/9/21]
				if (targetPaper == PaperKind.Custom)
				{
					paperSize = covPrinter.GetPaperSize(cxFedObj.PrinterList[0].PaperWidth, cxFedObj.PrinterList[0].PaperLength, printDocument.PrinterSettings);
				}
				else
				{
					paperSize = covPrinter.GetPaperSize(targetPaper, printDocument.PrinterSettings);
				}
				// Modes not listed in this switch leave the page unchanged after the paper lookup.
				switch (printMode)
				{
					// The document modes keep the document's orientation and take the size of the
					// matched printer paper; PaperSize is in hundredths of an inch and is
					// converted to twips.
					case EmPrintMode.DocumentDefault:
					case EmPrintMode.AllReflecting:
						//用紙サイズを再設定
						cxFedObj.PageList[0].Orientation = cxFedObj.PrinterList[0].Orientation;
						cxFedObj.PageList[0].PaperWidth = conv.GetUnitToTwips(paperSize.Width, Alvovia.CxCommon.Util.EmUnit.Inch100, true);
						cxFedObj.PageList[0].PaperLength = conv.GetUnitToTwips(paperSize.Height, Alvovia.CxCommon.Util.EmUnit.Inch100, true);
						break;

					// The printer-default modes print on the printer's default paper.
					// AutoAdjustment keeps the document's orientation, while the other modes
					// follow the printer's Landscape flag (2 for landscape, 1 for portrait).
					case EmPrintMode.PrinterDefault:
					case EmPrintMode.AutoScaling:
					case EmPrintMode.AutoAdjustment:
						//用紙サイズを再設定
						cxFedObj.PageList[0].PaperWidth =
							conv.GetUnitToTwips(printDocument.DefaultPageSettings.PaperSize.Width,
							Alvovia.CxCommon.Util.EmUnit.Inch100, true);
						cxFedObj.PageList[0].PaperLength =
							conv.GetUnitToTwips(printDocument.DefaultPageSettings.PaperSize.Height,
							Alvovia.CxCommon.Util.EmUnit.Inch100, true);
						//印刷方向を向きを変更（自動調整以外）
						if (printMode == EmPrintMode.AutoAdjustment)
						{
							cxFedObj.PageList[0].Orientation = cxFedObj.PrinterList[0].Orientation;
						}
						else
						{
							cxFedObj.PageList[0].Orientation =
								(EmOrientation)(printDocument.DefaultPageSettings.Landscape ? 2 : 1);
						}
						//倍率
						if (printMode != EmPrintMode.PrinterDefault)
						{
							PaperSize targetPaperSize = printDocument.DefaultPageSettings.PaperSize;
							int organPaperWidth = targetPaperSize.Width;
							int organPaperLength = targetPaperSize.Height;
							// When the orientation changed, the printer paper's width and height
							// are swapped so that both sides are compared in the same direction.
							if (cxFedObj.PrinterList[0].Orientation != cxFedObj.PageList[0].Orientation)
							{
								organPaperWidth = targetPaperSize.Height;
								organPaperLength = targetPaperSize.Width;
							}

							// Example: printer paper 827x1169 against document paper 1169x1654
							// gives 70 for the width ratio and 70 for the height ratio, so
							// printScale becomes 70.
							printScale = (int)((double)organPaperWidth / paperSize.Width * 100);
							if (printScale > (int)((double)organPaperLength / paperSize.Height * 100))
							{
								printScale = (int)((double)organPaperLength / paperSize.Height * 100);
							}
						}
						// From here on paperSize reports the printer's default paper, for instance
						// to GetPaperName.
						paperSize = printDocument.DefaultPageSettings.PaperSize;
						break;

				}
			}
		}

		/// <summary>
		/// 印刷用ページ情報の設定
		/// </summary>
		/// <param name="index">ページ情報</param>
		protected void SetPrinterPageSize(int index)
		{
			// Prepares a page for printing. Negative indexes are ignored.
			if (index < 0) { return; }

			//ページデータのセット
			viewIndex = index;
			// Makes the page current without repainting; fedObj becomes the last FED object of the
			// page, which SetPrintInfo reads to configure printDocument.
			PageInfo pi = documentIO.GetPageInfo(viewIndex);
			fedObj = documentIO[pi.endIndex];

			//印刷情報の設定
			SetPrintInfo();

			PageSettings ps = printDocument.DefaultPageSettings;
			long height = conv.GetUnitToTwips(ps.PaperSize.Height,
				EmUnit.Inch100, true);
			long width = conv.GetUnitToTwips(ps.PaperSize.Width,
				EmUnit.Inch100, true);

			// The page then takes the paper size and orientation that printDocument ended up with,
			// so that DrawPage prints on the real paper. This runs before each page and again
			// after printing, to restore the active page.
			fedObj.PageList[0].PaperWidth = width;
			fedObj.PageList[0].PaperLength = height;
			fedObj.PageList[0].Orientation =
				(EmOrientation)(ps.Landscape ? 2 : 1);
		}
		#endregion
		#endregion



		#region ||文章読込ストリーム
		/// <summary>文書ファイルの情報</summary>
		public Alvovia.CxCommon.CoReportsFile.DocumentIO DocumentIO
		{
			get
			{
				return documentIO;
			}
		}
		#endregion

		#region ||角度に対するプロパティ
		#region ||左右上下回転情報

		/// <summary>
		/// 左右上下回転を設定
		/// </summary>
		public EmAngle Angle
		{
			get
			{
				return angle;
			}
			set
			{
				//高さと幅を調べなおす
				angle = value;
				SetScrollSize();
				this.Refresh();
			}
		}

		/// <summary>
		/// 左右上下回転情報を設定
		/// </summary>
		/// <param name="value"></param>
		public void SetAngle(EmAngle value)
		{
			angle = value;
		}

		/// <summary>
		/// 印刷回転情報を設定
		/// </summary>
		public EmAngle PrintAngle
		{
			get
			{
				return printAngle;
			}
			set
			{
				printAngle = value;
			}
		}
		#endregion
		#endregion
        
        #region ||キーアサイン情報
		/// <summary>
		/// キーデータを指定の状態にする
		/// </summary>
		/// <param name="keyData">キーアサイン対象キー</param>
		/// <returns>true:設定あり false:設定なし</returns>
		public bool CheckKeyAssign(Keys keyData)
		{
			// The list holds keys whose assignment has been released; true means the key is still
			// handled by ProcessDialogKey.
			int index = keyAssignList.IndexOf(keyData);
			if (index != -1)
			{
				return false;
			}
			return true;
		}

		/// <summary>
		/// キーアサイン
		/// </summary>
		/// <param name="keyData">キーアサイン対象キー</param>
		/// <param name="assgin">キーアサイン状況</param>
		public void SetKeyAssign(Keys keyData, bool assgin)
		{
			// Returns when the key is already in the requested state, so this method never adds a
			// key to the list twice.
			if (CheckKeyAssign(keyData) == assgin) {
				return;
			}

			if (assgin == true)
			{
				// Assigning removes the key from the released list, and releasing adds it.
				keyAssignList.Remove(keyData);
			}
			else
			{
				keyAssignList.Add(keyData);
			}
		}
        #endregion

		#region ||D&Dプレビュー設定
		/// <summary>ロードしたオブジェクトが描画クラスに取得されるか</summary>
		public bool PreviewAtDesignLayer
		{
			get
			{
				return previewAtDesignLayer;
			}
			set
			{
				previewAtDesignLayer = value;
			}
		}
		#endregion

		#region 帳票閉じメソッド
		/// <summary>
		/// 帳票初期化
		/// </summary>
		public void CloseViewPage()
		{
			// Only the document, the page and viewIndex are reset; calc, scale and the view size
			// keep their values.
			if (documentIO != null)
			{
				documentIO.Dispose();
				documentIO = null;
			}
			fedObj = null;
			viewIndex = -1;
		}
		#endregion

		#region 初期化
		/// <summary>
		/// 帳票の初期化
		/// </summary>
		public ViewControl()
		{
			Init(EmPrintMode.DocumentDefault);
		}

		/// <summary>
		/// インスタンスの初期化
		/// </summary>
		/// <param name="mode">印刷モード</param>
		public ViewControl(EmPrintMode mode)
		{
			Init(mode);
		}

		/// <summary>
		/// 帳票の初期化
		/// </summary>
		/// <param name="mode">印刷モード</param>
		public void Init(EmPrintMode mode)
		{
			//基本初期設定
			InitializeComponent();
			// Set through the property, so a printer-dependent mode is refused here when no
			// printer is installed.
			PrintMode = mode;
			printFrame = false;
			paperFrameColor = Color.Red;

			printHeadOffSet = false;
			physicalMarginColor = Color.FromArgb(200, 255, 200);
			// Stays null until the Printer setter creates measurement graphics.
			printerGraphics = null;
			viewScaleMode = EmScaleMode.Value;

			fromPage = -1;
			toPage = -1;

			//ハンドカーソル登録
			Stream st = assy.GetManifestResourceStream(CURSOR_MOUSHAND_OPEN);
			// The cursors are always created here, and Dispose relies on that.
			handCursor = new Cursor(st);

			st = assy.GetManifestResourceStream(CURSOR_MOUSHAND_CLOSE);
			handCloseCursor = new Cursor(st);

			// The open hand is the default cursor over the control.
			this.Cursor = handCursor;

			//呼出し元クラスのアセンブリ名で認証判断
			StackFrame stackFrame = new StackFrame(1);
			System.Reflection.MethodBase mBase = stackFrame.GetMethod();
			useFlg = Alvovia.CxCommon.Util.UsingAuthorization.CheckUsingAuthorization(
				mBase.DeclaringType.Assembly);
		}

		/// <summary>インスタンス破棄メソッド</summary>
		/// <param name="disposing">マネージオブジェクト終了判別フラグ</param>
		protected override void Dispose(bool disposing)
		{
			if (disposing)
			{
				if (components != null)
				{
					components.Dispose();
				}
				if (documentIO != null)
				{
					documentIO.Dispose();
				}

				// Safe to dispose without a null check, because Init always assigns both cursors.
				handCursor.Dispose();
				handCloseCursor.Dispose();
			}
			base.Dispose(disposing);
		}

		/// <summary>
		/// フォームデザイナのサポートに必要なメソッドです。このメソッドの内容をコード エディタで変更しないでください。
		/// </summary>
		private void InitializeComponent()
		{
			this.printDocument = new System.Drawing.Printing.PrintDocument();
			this.view = new DrawControl();
			this.SuspendLayout();
			// 
			// view
			// 
			this.view.BackColor = System.Drawing.SystemColors.AppWorkspace;
			this.view.Location = new System.Drawing.Point(17, 17);
			this.view.Name = "view";
			this.view.Size = new System.Drawing.Size(112, 96);
			this.view.TabIndex = 0;
			this.view.Paint += new System.Windows.Forms.PaintEventHandler(this.view_Paint);
			this.view.Leave += new System.EventHandler(this.view__Leave);
			this.view.Enter += new System.EventHandler(this.view__Enter);
			// 
			// ViewControl
			// 
			this.AutoScroll = true;
			this.Controls.Add(this.view);
			this.Dock = System.Windows.Forms.DockStyle.Fill;
			this.DoubleClick += new System.EventHandler(this.ViewControl_DoubleClick);
			this.MouseMove += new System.Windows.Forms.MouseEventHandler(this.ViewControl_MouseMove);
			this.Click += new System.EventHandler(this.ViewControl_Click);
			this.Scroll += new System.Windows.Forms.ScrollEventHandler(this.ViewControl_Scroll);
			this.MouseDown += new System.Windows.Forms.MouseEventHandler(this.ViewControl_MouseDown);
			this.Resize += new System.EventHandler(this.ViewControl_Resize);
			this.Enter += new System.EventHandler(this.ViewControl_Enter);
			this.MouseUp += new System.Windows.Forms.MouseEventHandler(this.ViewControl_MouseUp);
			this.ResumeLayout(false);

		}
		#endregion

		#region ||コマンド実行メソッド
		#region ||次ページへ移動・最終ページへ移動

		/// <summary>
		/// ページ移動判断
		/// 前ページへ移動
		/// </summary>
		/// <returns></returns>
		public bool CheckPrev()
		{
			//ドキュメントがNULL時
			if (documentIO == null || documentIO.AllPages == 0) { return false; }
			//表示番号が0以下の場合
			if (this.pageDisplay == EmPageDisplay.TwoUp)
			{
				// In two-up mode, indexes 0 and 1 both belong to the first spread, so there is
				// nothing before them.
				if (viewIndex - 1 <= 0) { return false; }
			}
			else
			{
				if (viewIndex == 0) { return false; }
			}
			return true;
		}

		/// <summary>
		/// ページ移動（前ページへ移動）
		/// </summary>
		public void Prev()
		{
			if (documentIO == null) { return; }

			if (this.pageDisplay == EmPageDisplay.TwoUp)
			{
				// Two-up mode steps back by a whole spread through SetViewIndex alone, so the fit
				// scale, scroll size and repaint that the ViewIndex setter performs are not run
				// here. Example: index 3 moves to 1, while index 1 would give -1 and is ignored.
				int cnt = viewIndex - 2;

				if (cnt >= 0)
				{
					//カーソルを砂時計に
					this.Cursor = Cursors.WaitCursor;
					SetViewIndex(cnt);
					this.Cursor = handCursor;
				}
			}
			else
			{
				if (viewIndex > 0)
				{
					this.Cursor = Cursors.WaitCursor;
					this.ViewIndex = this.viewIndex - 1;
					this.Cursor = handCursor;
				}
			}
		}

		/// <summary>
		/// 先頭ページに移動
		/// </summary>
		public void First()
		{
			//ドキュメントがない、もしくは先頭ページ場合
			if (CheckPrev())
			{
				//カーソルを砂時計に
				this.Cursor = Cursors.WaitCursor;
				// Reached only when CheckPrev allows it; in two-up mode at index 1 this therefore
				// does nothing.
				this.ViewIndex = 0;
				this.Cursor = handCursor;
			}
		}

		/// <summary>
		/// ページ移動判断
		/// 次ページへ移動
		/// </summary>
		public bool CheckNext()
		{
			//ドキュメントがない場合、終知時のフラグを返す
			if (documentIO == null || documentIO.AllPages == 0) { return false; }

			if (this.pageDisplay == EmPageDisplay.TwoUp)
			{
				// Two-up needs a full spread after the current one. Example: with 6 pages, index 3
				// gives 4 < 5 (true, so it moves on to 5), while index 4 gives 5 < 5 (false).
				if (viewIndex + 1 < documentIO.AllPages - 1)
				{
					return true;
				}
			}
			else
			{
				if (viewIndex < documentIO.AllPages - 1)
				{
					return true;
				}
			}
			return false;
		}

		/// <summary>
		/// 次ページへ移動
		/// </summary>
		public void Next()
		{
			//ドキュメントがない、もしくは最終頁の場合
			if (CheckNext())
			{
				//カーソルを砂時計に
				this.Cursor = Cursors.WaitCursor;
				if (this.pageDisplay == EmPageDisplay.TwoUp)
				{
					// Advances by a spread through SetViewIndex, without refitting the scale or
					// repainting.
					this.SetViewIndex(this.viewIndex + 2);
				}
				else
				{
					this.ViewIndex = this.viewIndex + 1;
				}
				this.Cursor = handCursor;
			}
		}

		/// <summary>
		/// 最終ページへ移動
		/// </summary>
		public void Last()
		{
			//ドキュメントがないか、最終頁の場合は無視
			if (CheckNext())
			{
				//カーソルを砂時計に
				this.Cursor = Cursors.WaitCursor;
				this.ViewIndex = documentIO.AllPages - 1;
				this.Cursor = handCursor;
			}
		}

		/// <summary>
		/// ページ選択
		/// </summary>
		/// <param name="page">選択ページ</param>
		/// <returns>true:選択完了</returns>
		public bool SelectPage(int page)
		{
			if (documentIO == null || documentIO.AllPages == 0) { return false; }

			// page is 1-based; for example, page 3 selects index 2. The method also returns true
			// when that page is already shown, and false when the page is out of range.
			if (page > 0 && documentIO.AllPages >= page)
			{
				if (viewIndex != page - 1)
				{
					int pageIndex = page - 1;
					this.ViewIndex = pageIndex;
				}
				return true;
			}
			return false;
		}
		#endregion
		#region ||ビューページＨＶ倍率取得メソッド
		#region ||倍率実行メソッド
		/// <summary>
		/// 全域倍率の取得
		/// </summary>
		/// <returns></returns>
		public int GetWholeScale()
		{
			//画面情報取得
			if (calc == null)
			{
				// Before the first paint there is no calc yet, so one is built from the screen
				// DPI, using a temporary form's graphics at 100%.
				System.Windows.Forms.Form frm1 = new System.Windows.Forms.Form();
				Graphics frmGL = frm1.CreateGraphics();
				calc = new Alvovia.CxCommon.Util.Calc((long)frmGL.DpiX,
					(long)frmGL.DpiY,
					PRINTOUT_MAX);
				frmGL.Dispose();
				frm1.Dispose();

			}

			// Without a page the current scale is returned unchanged; otherwise the smaller of the
			// width fit and the height fit is used, so the whole page fits.
			int scale = this.scale;
			if (fedObj != null)
			{

				//幅の倍率を取得
				scale = GetWidthScale();
				//高さの倍率を取得
				int heightScale = GetHeightScale();

				if (scale > heightScale)
				{
					scale = heightScale;
				}
			}
			return scale;
		}

		/// <summary>
		/// 高さの倍率を取得
		/// </summary>
		/// <returns></returns>
		public int GetHeightScale()
		{
			//画面情報取得
			if (calc == null)
			{
				System.Windows.Forms.Form frm1 = new System.Windows.Forms.Form();
				Graphics frmGL = frm1.CreateGraphics();

				calc = new Alvovia.CxCommon.Util.Calc((long)frmGL.DpiX,
					(long)frmGL.DpiY,
					PRINTOUT_MAX);
				frmGL.Dispose();
				frm1.Dispose();
			}

			int scale = this.scale;

			//倍率を100のサイズにする
			calc.SetScale(PRINTOUT_MAX);

			// Leaves VIEW_FRAME_MARGIN on each side: 4 + 4 = 8 px.
			int balanceSize = VIEW_FRAME_MARGIN * 2;
			if (fedObj != null)
			{
				// 見開き表示の場合は2ページ分の高さで倍率を求める
				System.Drawing.Size paperSize = GetSpreaPaperSizeMOVE();

				// The paper height is taken at 100% and converted with TwipsToPixelX. Example:
				// height 1000 px, A4 height 16838 twips at 96 DPI (about 1122 px) gives (1000 - 8)
				// / 1122 * 100, which is 88.
				scale = (int)((double)(this.Height - balanceSize) / calc.TwipsToPixelX(paperSize.Height) * 100);

				//倍率によって変えた場合、幅が画面より大きいかどうか
				calc.SetScale(scale);

				// Checking if more display space is available for width from 100%
				if (this.Width - balanceSize < calc.TwipsToPixelX(paperSize.Width))
				{
					//倍率を100のサイズにする
					calc.SetScale(PRINTOUT_MAX);
					// At the height-fit scale the page is wider than the control, so a horizontal
					// bar will appear; the height is recomputed with those 17 px left out.
					scale = (int)((double)(this.Height - balanceSize - VIEW_SCROL_SIZE) / calc.TwipsToPixelX(paperSize.Height) * 100);
				}

			}
			//倍率をもとに戻す
			calc.SetScale(this.scale);

			// Scales below 7% are raised to 7, which also covers a control collapsed to almost
			// nothing.
			if (scale < 7)
			{
				scale = 7;
			}
			return scale;
		}

		/// <summary>
		/// 幅の倍率を取得
		/// </summary>
		/// <returns></returns>
		public int GetWidthScale()
		{
			//画面情報取得
			if (calc == null)
			{
				System.Windows.Forms.Form frm1 = new System.Windows.Forms.Form();
				Graphics frmGL = frm1.CreateGraphics();

				calc = new Alvovia.CxCommon.Util.Calc((long)frmGL.DpiX,
					(long)frmGL.DpiY,
					PRINTOUT_MAX);
				frmGL.Dispose();
				frm1.Dispose();
			}

			int scale = this.scale;

			//倍率を100のサイズにする
			calc.SetScale(PRINTOUT_MAX);

			int balanceSize = VIEW_FRAME_MARGIN * 2;

			if (fedObj != null)
			{
				System.Drawing.Size paperSize = GetSpreaPaperSizeMOVE();

				// Width fit at 100%. Example: width 900 px and A4 width 11906 twips (about 794 px
				// at 96 DPI) give (900 - 8) / 794 * 100, which is 112.
				scale = (int)((double)(this.Width - balanceSize) / calc.TwipsToPixelX(paperSize.Width) * 100);

				//倍率によって変えた場合、幅が画面より大きいかどうか
				calc.SetScale(scale);
				// If the page at the width-fit scale is taller than the control, a vertical bar
				// will appear; the width fit is recomputed with 17 px left out.
				if (this.Height - balanceSize < calc.TwipsToPixelY(paperSize.Height))
				{
					//倍率を100のサイズにする
					calc.SetScale(PRINTOUT_MAX);
					scale = (int)((double)(this.Width - balanceSize - VIEW_SCROL_SIZE) / calc.TwipsToPixelX(paperSize.Width) * 100);
				}

			}

			//倍率をもとに戻す
			calc.SetScale(this.scale);

			if (scale < 7)
			{
				scale = 7;
			}
			return scale;
		}
		#endregion
		#region ||ビューページＨＶ設定メソッド
		/// <summary>
		/// デフォルト倍率時にビューサイズを作成
		/// </summary>
		private void SetSize(Size size)
		{
			// Lays out again only when the size actually changed.
			if (viewSize == size) { return; }
			viewSize = size;
			ViewControl_Resize(this, new EventArgs());
		}

		/// <summary>
		/// ビュー コントロールのサイズ変更時イベントハンドラ
		/// </summary>
		/// <param name="sender">パネルのデータ</param>
		/// <param name="e">イベントのデータ</param>
        protected virtual void ViewControl_Resize(object sender, System.EventArgs e)
        {
            // Starts from the control's own bounds; this is replaced below whenever a page size is
            // known.
            this.view.Bounds = this.Bounds;
            System.Drawing.Rectangle rec = new Rectangle();
            // The view's origin follows the scroll offset, so it moves with scrolling.
            rec.Y = this.Top + AutoScrollPosition.Y;
            rec.X = this.Left + AutoScrollPosition.X;
            //コントロールのサイズがビューサイズより小さいかどうか
            if (viewSize.IsEmpty)
            {
                rec.Width = this.Width;
                rec.Height = this.Height;
            }
            else
            {
                rec.Width = viewSize.Width;
                rec.Height = viewSize.Height;
                // The view is never smaller than the control, so its background fills the whole
                // area around a small page.
                if (viewSize.Width < this.Width)
                {
                    rec.Width = this.Width;
                }
                if (viewSize.Height < this.Height)
                {
                    rec.Height = this.Height;
                }
                // The page is taller but narrower than the control, so only a vertical bar is
                // needed; the width shrinks by 17 px but never below the page width. Example:
                // control 800x600 and page 500x1200 give a width of 783.
                if (viewSize.Height > this.Height && viewSize.Width < this.Width)
                {
                    rec.Width = this.Width - VIEW_SCROL_SIZE;
                    if (rec.Width < viewSize.Width)
                    {
                        rec.Width = viewSize.Width;
                    }
                }
                // The page is wider but shorter, so only a horizontal bar is needed, and the
                // height shrinks by 17 px.
                if (viewSize.Width > this.Width && viewSize.Height < this.Height)
                {
                    rec.Height = this.Height - VIEW_SCROL_SIZE;
                }
                this.view.Bounds = rec;
            }
            this.AutoScroll = true;
        }

        public void SetScrollSize()
		{
			// Needs a current page and a calc. The paper size goes from twips to pixels at the
			// current scale, is swapped for 90/270 degrees, and gets the 8 px margin added.
			// Example: A4 portrait at 96 DPI and 100% gives about 794x1123 px, so the view becomes
			// about 802x1131.
			if (viewIndex > -1)
			{
				if (calc != null)
				{
					int balanceSize = VIEW_FRAME_MARGIN * 2;

					calc.SetScale(this.scale);

					System.Drawing.Size size = GetSizeByAngle(calc.TwipsToPixel(fedObj.PageList[0].GetPaperSize()));

					size.Width += balanceSize;
					size.Height += balanceSize;

					//デフォルト倍率でのビューサイズを作成
					SetSize(size);
				}
			}
		}
        #endregion
		#endregion
		#endregion
        #region ||ビューコントロールのイベントプロシージャ
        #region ||ビューコントロールイベント

		private void view__Enter(object sender, System.EventArgs e)
		{
			// The child view disables itself when it receives focus and enables itself again when
			// focus leaves.
			view.Enabled = false;
		}

		private void view__Leave(object sender, System.EventArgs e)
		{
			view.Enabled = true;
		}

		/// <summary>
		/// マウスが押されたときのイベント
		/// </summary>
		/// <param name="sender">パネルのデータ</param>
		/// <param name="e">イベントのデータ</param>
		protected virtual void ViewControl_MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			//フォーカスを設定
			this.Select();
			// Selecting the control gives it focus, so that ProcessDialogKey receives the
			// navigation keys. The closed hand is shown only when a page is loaded.
			if (fedObj != null)	{
				if (e.Button == System.Windows.Forms.MouseButtons.Left)
				{//マウスカーソルを移動カーソルにする
					this.Cursor = this.handCloseCursor;
				}
			}
			if (e.Button == System.Windows.Forms.MouseButtons.Left)
			{
				// Drag anchor in control coordinates; MouseMove measures each drag step from it.
				movePos.X = e.X;
				movePos.Y = e.Y;
			}
		}

		/// <summary>
		/// マウスが放されたときのイベント
		/// </summary>
		/// <param name="sender">パネルのデータ</param>
		/// <param name="e">イベントのデータ</param>
		protected virtual void ViewControl_MouseUp(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			//帳票がある場合
			if (fedObj != null)
			{
				//マウスカーソルを通常カーソルにする
				this.Cursor = this.handCursor;
			}
			if (e.Button == System.Windows.Forms.MouseButtons.Left)
			{
				// Clears the anchor so that the next drag starts fresh.
				movePos = Point.Empty;
			}
		}

		/// <summary>
		/// マウスが移動したときのイベント
		/// </summary>
		/// <param name="sender">パネルのデータ</param>
		/// <param name="e">イベントのデータ</param>
		protected virtual void ViewControl_MouseMove(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			//前回の位置から移動しているかを確認
			if (movePos.X == e.X && movePos.Y == e.Y)
			{
				//何もしないで終了
				return;
			}

			// Only a left-button drag scrolls; other movements are ignored apart from the early
			// return above.
			if (e.Button == System.Windows.Forms.MouseButtons.Left)
			{
				//移動量分スクロールする
				Point p = new Point();
				// The new scroll position is the current offset (the view's location, negated)
				// plus the drag delta. Example: a drag from x=200 to 170 with the view at -100
				// gives 30 + 100 = 130, so the content follows the hand.
				p.X = (movePos.X - e.X) + view.Location.X * (-1);
				p.Y = (movePos.Y - e.Y) + view.Location.Y * (-1);
				AutoScrollPosition = p;
				// The anchor moves with the mouse, so each event scrolls only by its own delta.
				movePos.X = e.X;
				movePos.Y = e.Y;
			}
		}

		/// <summary>
		/// クリック時に検索結果の表示を解除
		/// </summary>
		/// <param name="sender">パネルのデータ</param>
		/// <param name="e">イベントのデータ</param>
		private void ViewControl_Click(object sender, System.EventArgs e)
		{
			// Setting null removes the highlight and causes no scrolling.
			SearchData = null;
			this.Refresh();
		}
		#endregion
		#region ||キー処理
		/// <summary>
		/// Tab Shift+Tabを処理
		/// </summary>
		/// <param name="keyData">Tab Shift+Tab</param>
		/// <returns>処理の有無</returns>
		protected override bool ProcessDialogKey(Keys keyData)
		{
			// Keys on the released list are passed straight to the base handling.
			if (!CheckKeyAssign(keyData))
			{
				//受け取ったら処理しないで終了（ほかの処理）
				return base.ProcessDialogKey(keyData);
			}

			//表示なしの場合は終了
			if (this.ViewIndex != -1)
			{

				// 移動前の位置を取得
				Point oldPoint = new Point();
				// Kept so that an unchanged scroll position can be detected after the move, which
				// means the scroll range has ended.
				oldPoint = this.AutoScrollPosition;

				//一度の移動量
				int one_shift_move = 10;

				//キーデータをキーと修飾に漉す
				Keys keyCode = keyData & Keys.KeyCode;

				// Shift with an arrow key scrolls horizontally by 10 px; movePos holds the target
				// in positive content coordinates.
				if ((keyData & Keys.Shift) == Keys.Shift && keyCode == Keys.Right)
				{
					movePos.X = (one_shift_move + view.Location.X * (-1));
					movePos.Y = (view.Location.Y * (-1));
				}
				else if ((keyData & Keys.Shift) == Keys.Shift && keyCode == Keys.Left)
				{
					movePos.X = ((one_shift_move * (-1)) + view.Location.X * (-1));
					movePos.Y = (view.Location.Y * (-1));
				}
				else if ((keyData & Keys.Shift) == Keys.Shift &&
					(keyData & Keys.Control) == Keys.Control && keyCode == Keys.PageUp)
				{
					// Control+Shift+PageUp and Control+Shift+PageDown jump to the first or last
					// page.
					First();
				}
				else if ((keyData & Keys.Shift) == Keys.Shift &&
					(keyData & Keys.Control) == Keys.Control && keyCode == Keys.PageDown)
				{
					Last();
				}
				else if (keyData == Keys.Up)
				{
					movePos.X = (view.Location.X * (-1));
					movePos.Y = ((one_shift_move * (-1)) + view.Location.Y * (-1));
				}
				else if (keyData == Keys.Down)
				{
					movePos.X = (view.Location.X * (-1));
					movePos.Y = (one_shift_move + view.Location.Y * (-1));
				}
				else if (keyData == Keys.Left)
				{
					// Plain left and right arrows change the page and scroll back to the left
					// edge.
					Prev();
					movePos.X = 0;
					this.AutoScrollPosition = movePos;
				}
				else if (keyData == Keys.Right)
				{
					Next();
					movePos.X = 0;
					this.AutoScrollPosition = movePos;
				}
				else if (keyData == Keys.PageUp)
				{
					// PageUp already at the top sets a negative target, so the check below moves
					// to the previous page; otherwise the view jumps to its top.
					Point p = this.AutoScrollPosition;
					if (p.Y == 0)
					{

						movePos.Y = one_shift_move * (-1);
					}
					else
					{
						movePos.Y = 0;
					}
					movePos.X = (view.Location.X * (-1));
				}
				else if (keyData == Keys.PageDown)
				{
					// Aims at the full view height; AutoScrollPosition clamps it to the bottom of
					// the range.
					movePos.Y = view.Height;
					movePos.X = (view.Location.X * (-1));
				}
				else
				{
					//受け取ったら処理しないで終了（ほかの処理）
					return base.ProcessDialogKey(keyData);
				}

				// Most branches apply their computed target here; the page-jump branches reapply
				// whatever movePos holds.
				this.AutoScrollPosition = movePos;

				//スクロールバーの位置が一番上および一番左にある場合
				if (movePos.Y < 0 || movePos.X < 0)
				{
					//帳票の最初の画面かどうか
					if (this.ViewIndex != 0)
					{
						//キーが上矢印および、Page Up
						if (keyData == Keys.Up || keyData == Keys.PageUp)
						{
							Prev();
							movePos.Y = view.Height;
							this.AutoScrollPosition = movePos;
						}
						return base.ProcessDialogKey(keyData);
					}
				}
				//ページが最大でかつ、下矢印およびPage Down場合
				if (oldPoint == this.AutoScrollPosition &&
					this.ViewIndex < documentIO.AllPages - 1)
				{
					if (keyData == Keys.Down || keyData == Keys.PageDown)
					{
						//次のページを表示
						Next();
						//ビューを一番上にする
						movePos.Y = 0;
						this.AutoScrollPosition = movePos;
					}
				}
			}
			//受け取ったら処理しないで終了（ほかの処理）
			return base.ProcessDialogKey(keyData);
		}

		public void PrintCancel()
		{
			// Sets a flag that printDocument_PrintPage reads before the next page; if no print has
			// started, nothing happens.
			if ( prnstsEventArgs != null ) 
			{
				prnstsEventArgs.Cancel = true;
			}
		}
		#endregion

		#region ||印刷
		/// <summary>
		/// 印刷
		/// </summary>
		/// <returns></returns>
		public EmPrintError PrintOut()
		{
			// Shows error messages as well as returning the result.
			return PrintOut(true);
		}

		/// <summary>
		/// 印刷
		/// </summary>
		/// <returns>印刷結果</returns>
		public EmPrintError PrintOut(bool thrrowMessage)
		{
			// Without authorisation nothing is printed, and ObjectDraw is returned before any
			// message handling.
			if (useFlg == false)
			{
				//実行権限のない場合は、印刷エラーを返す
				return EmPrintError.ObjectDraw;
			}

			printError = EmPrintError.NoError;

			//印刷状態用クラスのEventArgsオブジェクト生成
			this.prnstsEventArgs = new PrintingStatusEventArgs();

			//判別コードを初期化
			printCnt = 0;
			printPageList.Clear();

			//印刷物検索
			for (int i = fromPage - 1; i < toPage; i++)
			{
				if (documentIO.GetPageInfo(i).printOut)
				{
					printPageList.Add(i);
				}
			}

			//印刷するページがない場合
			if (printPageList.Count == 0)
			{
				#region  印刷対象 Nothingチェック
				// An empty range reports a status of NoError to close any progress display, then
				// returns NoPrintPages.
				prnstsEventArgs.Status = EmPrintingStatus.NoError;
				this.OnPrintingStatus(prnstsEventArgs);

				printError = EmPrintError.NoPrintPages;
				#endregion
			}
			else
			{
				#region  印刷処理
				//印刷対象ページインデックス
				documentIO.ActivePage = ViewIndex;
				// ActivePage holds the page on screen, so the finally block can restore it after
				// printing has moved viewIndex.
				this.OnPrintingStatus(prnstsEventArgs);

				// A blank document name is filled from the document, and it is blanked again
				// afterwards.
				if (printDocument.DocumentName == string.Empty)
				{
					printDocument.DocumentName = documentIO.DocumentName;
				}

				// The handlers are attached for this job only and detached in finally, so repeated
				// calls never stack them.
				printDocument.PrintPage += new System.Drawing.Printing.PrintPageEventHandler(this.printDocument_PrintPage);
				printDocument.EndPrint += new PrintEventHandler(printDocument_EndPrint);
				try
				{
					//SearchDataを印刷に影響しないように保存しておく。
					SearchData saveSearchData = gdiDraw.SearchData;
					// The search highlight is removed for printing and put back in the inner
					// finally.
					gdiDraw.SearchData = null;

					//ガベージコレクタ対応
					this.gc_run = 0;
					try
					{
						//印刷物の最初の用紙サイズの取得
						SetPrinterPageSize(printPageList[printCnt++]);

						// The first page is prepared just before this; 90/270 degrees flips its
						// orientation, while later pages are flipped in printDocument_PrintPage.
						switch (printAngle)
						{
							case EmAngle.Angle90:
							case EmAngle.Angle270:
								//左右回転
								printDocument.DefaultPageSettings.Landscape = !printDocument.DefaultPageSettings.Landscape;
								break;
						}
						covPrinter.SetDrawResolution(printDocument.DefaultPageSettings);
						// Print raises PrintPage once per page until HasMorePages is false.
						printDocument.Print();

						if (printDocument.PrintController is ViewPrintController && (
							printDocument.PrintController as ViewPrintController).IsCancel())
						{
							printError = EmPrintError.Cancel;
						}
					}
					finally
					{
						//SearchDataを戻す
						gdiDraw.SearchData = saveSearchData;
					}
				}

				catch (System.ComponentModel.Win32Exception ex)
				{
					// The Win32 error code is mapped to a printing status, handlers are notified,
					// and the exception is rethrown to the caller.
					switch (ex.ErrorCode)
					{
						case 14: //メモリーオートメントエラー
							prnstsEventArgs.Status = EmPrintingStatus.OutOfMemory;
							break;
						case 84:  //デバイスに割り当てるようなディスクエラー
						case 112://ディクス容疑エラー		
							prnstsEventArgs.Status = EmPrintingStatus.OutOfDisk;
							break;
						default:
							prnstsEventArgs.Status = EmPrintingStatus.StatusError;
							break;
					}

					this.OnPrintingStatus(prnstsEventArgs);

					throw ex;
				}
				finally
				{
					// Runs on success, cancel or error: it resets the name, detaches the handlers,
					// forces a full collection with GC.GetTotalMemory(true), and restores the
					// active page's print setup.
					printDocument.DocumentName = "";
					printDocument.PrintPage -= new System.Drawing.Printing.PrintPageEventHandler(this.printDocument_PrintPage);
					printDocument.EndPrint -= new PrintEventHandler(printDocument_EndPrint);

					//ガベージコレクトを実行
					GC.GetTotalMemory(true);

					//印象ページ情報をビュー状態に戻す
					this.SetPrinterPageSize(documentIO.ActivePage);
				}
				#endregion
			}


			// Cancel produces no message; NoPrintPages gives one only when RetValue is false, and
			// ObjectDraw always gives one.
			if (thrrowMessage)
			{
				string errorKey = "";
				switch (printError)
				{
					case EmPrintError.NoPrintPages:
						if (retValue == false)
						{
							errorKey = "Alvovia.CxCommon.Error.NoPrintPages";
						}
						break;
					case EmPrintError.ObjectDraw:
						errorKey = "Alvovia.CxCommon.Error.ObjectDraw";
						break;
				}
				//エラーメッセージ発行があるかどうか
				if (errorKey.Length > 0)
				{
					// The message resource is chosen by key and raised through ThrowError.
					ThrowError tError = new ThrowError();
					tError.ThrowKey(errorKey);
				}
			}

			return printError;
		}

		/// <summary>
		/// 印刷時の印刷事象
		/// </summary>
		/// <param name="sender">パネルのデータ</param>
		/// <param name="e">イベントのデータ</param>
		private void printDocument_PrintPage(object sender,
			System.Drawing.Printing.PrintPageEventArgs e)
		{
			// Called once per printed page; printCnt counts the pages already taken from
			// printPageList, and the current one was prepared by SetPrinterPageSize.
			if (printPageList.Count == 0) { return; }

			// For the first page this is 1, because PrintOut already took one entry.
			prnstsEventArgs.Page = printCnt;
			//processCancel対応
			if (prnstsEventArgs.Cancel == false)
			{
				// Handlers may set Cancel on prnstsEventArgs, for example through PrintCancel,
				// before the page is drawn.
				OnPrintingStatus(prnstsEventArgs);
			}

			//キャンセルされたかどうか
			if (e.Cancel == true || prnstsEventArgs.Cancel == true)
			{
				//クラススレッドをプロパティに設定
				e.Cancel = true;
				// Cancelling ends the job, zeroes printCnt so EndPrint does not treat it again,
				// and sends a final status.
				e.HasMorePages = false;
				printCnt = 0;

				printError = EmPrintError.Cancel;

				//画面の印刷中メッセージボックスを閉じる処理
				prnstsEventArgs.Status = EmPrintingStatus.NoError;
				prnstsEventArgs.Cancel = true;
				OnPrintingStatus(prnstsEventArgs);

				return;
			}

			//印刷エラー対応
			try
			{
				//描画クラスを初期化
				gdiDraw.Init(e.Graphics, PRINTOUT_MAX);
				// The graphics are initialised at 100%; the page's own scale is applied per object
				// in DrawPage.
				gdiDraw.Printing = true;
				gdiDraw.Preview = false;
				gdiDraw.Desing = false;
				gdiDraw.Angle = printAngle;		//左右回転
				// The print path uses the same external character table as the view.
				gdiDraw.ExtCharManager = documentIO.ExtCharManager;

				//帳票を描画
				DrawPage(viewIndex, true);
			}
			catch
			{
				// Any drawing failure ends the job as ObjectDraw without rethrowing.
				printError = EmPrintError.ObjectDraw;

				e.HasMorePages = false;
				printCnt = 0;
				return;
			}

			// If pages remain, the next one is prepared now. This moves viewIndex and fedObj, and
			// may swap printDocument in SetPrintInfo.
			if (printCnt < printPageList.Count)
			{
				e.HasMorePages = true;
				SetPrinterPageSize(printPageList[printCnt++]);

				//印刷情報の設定
				PageSettings orgPageSettings = printDocument.DefaultPageSettings;
				// In the document modes, the settings that SetPrintInfo put on printDocument for
				// the next page are copied onto the event's PageSettings, including the
				// 90/270-degree orientation flip.
				if (printMode == EmPrintMode.DocumentDefault ||
					printMode == EmPrintMode.AllReflecting)
				{
					e.PageSettings.Color = orgPageSettings.Color;
					e.PageSettings.Landscape = orgPageSettings.Landscape;
					e.PageSettings.PaperSize = orgPageSettings.PaperSize;
					e.PageSettings.PaperSource = orgPageSettings.PaperSource;
					e.PageSettings.PrinterResolution = orgPageSettings.PrinterResolution;

					//左右回転
					switch (printAngle)
					{
						case EmAngle.Angle90:
						case EmAngle.Angle270:
							e.PageSettings.Landscape = !e.PageSettings.Landscape;
							break;
						default:
							break;
					}
				}

				// AutoAdjustment carries over only the orientation.
				if (printMode == EmPrintMode.AutoAdjustment)
				{
					e.PageSettings.Landscape = orgPageSettings.Landscape;
				}

				//ガベージコレクタ対応
				this.gc_run++;
				if (this.gc_run >= PRINTOUT_MAX)
				{
					GC.GetTotalMemory(true);
					this.gc_run = 0;
					//画面表示を制御
					this.Update();
				}
			}
			else
			{
				// The last page ends the job; printCnt returns to 0, which tells EndPrint that
				// printing finished normally.
				e.HasMorePages = false;
				printCnt = 0;
			}
		}

		/// <summary>
		/// 印刷完了時の処理
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void printDocument_EndPrint(object sender, PrintEventArgs e)
		{
			// The normal, cancelled and error paths all zero printCnt first, so a non-zero count
			// with NoError means the job ended with pages still pending; it is then reported as a
			// cancel.
			if (printError == EmPrintError.NoError && printCnt > 0)
			{
				e.Cancel = true;
				printCnt = 0;
				printError = EmPrintError.Cancel;

				//画面の印刷中メッセージボックスを閉じる処理
				prnstsEventArgs.Status = EmPrintingStatus.NoError;
				this.OnPrintingStatus(prnstsEventArgs);
			}
		}

		public virtual void OnPrintingStatus(PrintingStatusEventArgs e)
		{
			// Raises PrintingStatus only when a handler is attached.
			if (PrintingStatus != null)
			{
				PrintingStatus(e);
			}
		}

		/// <summary>
		/// 印刷モードに応じた倍率の取得
		/// </summary>
		protected int GetPrintScaleByMode(CxFedObject cxFedObject)
		{
			// PrinterDefault uses printScale as it is; the document modes use the object's own
			// print scale; the auto modes multiply the fit scale by that scale. Example: 70 and 90
			// give 63.
			int scale = printScale;

			switch (this.printMode)
			{
				case EmPrintMode.DocumentDefault:
				case EmPrintMode.AllReflecting:
					scale = cxFedObject.PrinterList[0].PrintScale;
					break;
				case EmPrintMode.AutoScaling:
				case EmPrintMode.AutoAdjustment:
					scale = (int)(this.printScale * (cxFedObject.PrinterList[0].PrintScale / 100.0));
					break;
			}
			return scale;
		}

		/// <summary>
		/// ページの描画
		/// </summary>
		/// <param name="pageIndex"></param>
		/// <param name="clearImageData"></param>
		protected virtual void DrawPage(int pageIndex, bool clearImageData)
		{
			// A page is the run of FED objects startIndex..endIndex, drawn in order onto the same
			// graphics as overlays.
			PageInfo pi = documentIO.GetPageInfo(pageIndex);
			//オフセットを追加
			gdiDraw.ViewPageOffset = pi.offset;
			// The watermark is off for all objects except the last, and only when SetTrial was
			// called.
			gdiDraw.SetTrial(false);

			//印刷とビュー共有の場合、崩れてしまうので力づくで対応
			EmOrientation viewOrientation = fedObj.PageList[0].Orientation;
			// The paper of fedObj, the page's last object as prepared for the view or the printer,
			// is copied onto every object, so all layers use the same sheet. fedObj ends up as the
			// last object again.
			long viewPaperWidth = fedObj.PageList[0].PaperWidth;
			long viewPaperLength = fedObj.PageList[0].PaperLength;

			for (int i = pi.startIndex; i <= pi.endIndex; i++)
			{
				//最後のドキュメントのみ透かしをかける
				if (i == pi.endIndex)
				{
					//透かしドキュメントか？
					if (trialFlg == true)
					{
						gdiDraw.SetTrial(true);
					}
				}
				//FEDデータを取得
				fedObj = documentIO[i];

				//向きを戻す
				fedObj.PageList[0].Orientation = viewOrientation;
				fedObj.PageList[0].PaperWidth = viewPaperWidth;
				fedObj.PageList[0].PaperLength = viewPaperLength;

				// Each object may have its own print scale.
				gdiDraw.ObjectScale = GetPrintScaleByMode(fedObj);

				//描画
				gdiDraw.Draw(fedObj);

				//データクリア処理
				if (clearImageData)
				{
					// Printing drops image data after drawing, while the view keeps it for
					// repaints.
					fedObj.ClearImageDatas();
				}

				//印刷時に背景を表示しない
				gdiDraw.PrintPageBack = false;
			}
		}
		#endregion
		#region ||ビュー描画イベント
		/// <summary>
		/// ビューの描画
		/// </summary>
		/// <param name="sender">UserControl</param>
		/// <param name="e">PaintEventArgs</param>
        protected void view_Paint(object sender, System.Windows.Forms.PaintEventArgs e)
        {
            // Without authorisation nothing is drawn.
            if (useFlg == false)
            {
                //実行権限がない場合は描画しない
                return;
            }

            //画面情報取得
            if (calc == null)
            {
                // The first paint builds calc from the paint graphics at the current scale; the
                // scroll size can only be computed after that.
                calc = new Alvovia.CxCommon.Util.Calc();
                calc.Init(e.Graphics, scale);
                SetScrollSize();
            }

            //描画データが有る場合
            if (fedObj != null)
            {
                // Margin on each side, added to or taken from the page size below depending on the
                // rotation.
                int balanceSize = VIEW_FRAME_MARGIN;

                System.Drawing.Size drawSize = GetSizeByAngle(calc.TwipsToPixel(fedObj.PageList[0].GetPaperSize()));

                //見栄えを良くするために幅を2倍する
                switch (angle)
                {
                    case EmAngle.Angle0:
                        drawSize.Width += balanceSize * 2;
                        drawSize.Height += balanceSize * 2;
                        break;
                    case EmAngle.Angle90:
                        drawSize.Width -= balanceSize * 2;
                        drawSize.Height += balanceSize * 2;
                        break;
                    case EmAngle.Angle180:
                        drawSize.Width -= balanceSize * 2;
                        break;
                    case EmAngle.Angle270:
                        break;
                }

                // Available width, without the vertical bar when it is shown.
                int control_Width = (this.VScroll == false) ? this.Width : this.Width - VIEW_SCROL_SIZE;
                if (drawSize.Width < control_Width)
                {
                    // drawSize.Width is reused as the left offset that centres the page, with a
                    // minimum of 4. Example: control 1000 with no bar and page 802 give (1000 -
                    // 802) / 2 = 99. An overflowing page starts at 4.
                    drawSize.Width = (control_Width - drawSize.Width) / 2;
                    if (drawSize.Width < VIEW_FRAME_MARGIN)
                    {
                        drawSize.Width = VIEW_FRAME_MARGIN;
                    }
                }
                else
                {
                    drawSize.Width = balanceSize;
                }

                // The vertical offset is computed the same way, without the horizontal bar when it
                // is shown.
                int control_Height = (this.HScroll == false) ? this.Height : this.Height - VIEW_SCROL_SIZE;

                if (drawSize.Height < control_Height)
                {
                    drawSize.Height = (control_Height - drawSize.Height) / 2;
                    if (drawSize.Height < VIEW_FRAME_MARGIN)
                    {
                        drawSize.Height = VIEW_FRAME_MARGIN;
                    }
                }
                else
                {
                    drawSize.Height = balanceSize;
                }

                //移動情報を保存
                moveSize = drawSize;

                //描画位置を水平方向に｛枠・線の幅｝移動
                e.Graphics.TranslateTransform(drawSize.Width, drawSize.Height);

                //描画グラフィックスの初期化
                gdiDraw.Init(e.Graphics, scale);
                gdiDraw.Printing = false;
                gdiDraw.Preview = true;
                gdiDraw.PrintFrame = printFrame;
                gdiDraw.DrawPaperFrameColor = paperFrameColor;
                gdiDraw.PrintHeadOffSet = printHeadOffSet;
                gdiDraw.PhysicalMarginColor = physicalMarginColor;
                // Null when no printer graphics were created.
                gdiDraw.PrintGraphic = printerGraphics;
                gdiDraw.Desing = previewAtDesignLayer;
                gdiDraw.Angle = angle;

                //描画範囲をピクセル情報で取得
                Rectangle rect = e.ClipRectangle;

                //枠分平行移動
                rect.Offset(-drawSize.Width, -drawSize.Height);

                //少しデカメに取得
                rect.Inflate(VIEW_FRAME_MARGIN, VIEW_FRAME_MARGIN);

                //回転に対応
                switch (angle)
                {
                    // Maps the clip rectangle back to unrotated page coordinates: width and height
                    // swap, X takes the old Y, and Y is measured from the far edge. Example: with
                    // viewSize width 1131, the rectangle (100,50,200,300) becomes
                    // (50,831,300,200).
                    case EmAngle.Angle90:
                        {
                            int w = rect.Width;
                            rect.Width = rect.Height;
                            rect.Height = w;
                            w = rect.X;
                            rect.X = rect.Y;
                            rect.Y = viewSize.Width - rect.Height - w;
                            break;
                        }
                    // For 270 degrees the sides swap and X is measured from the bottom: X =
                    // viewSize.Height - new width - old Y, and Y = old X.
                    case EmAngle.Angle270:
                        {
                            int w = rect.Width;
                            rect.Width = rect.Height;
                            rect.Height = w;
                            w = rect.X;
                            rect.X = viewSize.Height - rect.Width;
                            rect.X -= rect.Y;
                            rect.Y = w;
                            break;
                        }
                    // For 180 degrees both axes are mirrored within viewSize.
                    case EmAngle.Angle180:
                        rect.Y = viewSize.Height - rect.Height - rect.Y;
                        rect.X = viewSize.Width - rect.Width - rect.X;
                        break;
                }

                //描画範囲をTWIPSに変換して格納
                gdiDraw.DrawRect = calc.PixelToTwips(rect);
                // The clip rectangle in twips limits which objects gdiDraw draws.
                gdiDraw.ExtCharManager = documentIO.ExtCharManager;

                // The image data is kept, so repainting does not reload it.
                DrawPage(viewIndex, false);

                this.AutoScroll = true;
            }
            else
            {
                // With no page loaded, the normal cursor is shown and there are no scroll bars.
                this.Cursor = Cursors.Default;
                this.AutoScroll = false;
            }
        }
		#endregion		
		#endregion
		
		#region ||印刷されたFEDからPrintingInformationを設定
		/// <summary>
		/// プリンタ印刷物情報の設定
		/// </summary>
		private void SetPrintInfo()
		{
			// Another reference to printDocument is passed by ref, so the setter methods may
			// replace it; it is written back to printDocument in each mode below.
			PrintDocument printDocumentSetTemp = printDocument;

			//今使っている印象物条件に設定
			printScale = fedObj.PrinterList[0].PrintScale;

			//印刷できるプリンタがない場合はデフォルト用紙リストでの描画
			if (CxPrinterList.GetInstalledPrintersCount() == 0)
				return;

			switch (printMode)
			{
				// The document modes fill the printer settings from the object's printer entry,
				// either as its defaults or with all of its settings reflected.
				case EmPrintMode.DocumentDefault:
				case EmPrintMode.AllReflecting:

					if (printMode == EmPrintMode.DocumentDefault)
					{
						fedObj.PrinterList[0].SetDefaultInfoToPrinterSettings(ref printDocumentSetTemp);
					}
					else
					{
						fedObj.PrinterList[0].SetAllReflectingToPrinterSettings(ref printDocumentSetTemp);
					}
					printDocument = printDocumentSetTemp;
					break;
				// The auto modes fill a fresh PrintDocument with the document's defaults, only to
				// learn the document paper, and compare it with the paper printDocument currently
				// holds.
				case EmPrintMode.AutoScaling:
				case EmPrintMode.AutoAdjustment:

					//元デフォルト値を取得
					PrintDocument orgDoc = new PrintDocument();
					fedObj.PrinterList[0].SetDefaultInfoToPrinterSettings(ref orgDoc);

					// AutoAdjustment forces the document's orientation onto the printer.
					if (printMode == EmPrintMode.AutoAdjustment)
					{
						printDocumentSetTemp.DefaultPageSettings.Landscape = orgDoc.DefaultPageSettings.Landscape;
					}

					CxPage cxPage = fedObj.PageList[0];
					int paperWidth = orgDoc.DefaultPageSettings.PaperSize.Width;
					int paperLength = orgDoc.DefaultPageSettings.PaperSize.Height;
					// Different orientations swap the document paper's sides before the
					// comparison.
					if (printDocumentSetTemp.DefaultPageSettings.Landscape !=
						orgDoc.DefaultPageSettings.Landscape)
					{
						paperWidth = orgDoc.DefaultPageSettings.PaperSize.Height;
						paperLength = orgDoc.DefaultPageSettings.PaperSize.Width;
					}

					// The smaller of the width and height ratios becomes printScale. Example:
					// printer paper 827x1169 against document paper 1169x1654 gives 70.
					printScale = (int)((double)printDocumentSetTemp.DefaultPageSettings.PaperSize.Width /
						(double)paperWidth * 100);

					if (printScale > (int)((double)printDocumentSetTemp.DefaultPageSettings.PaperSize.Height /
						(double)paperLength * 100))
					{
						printScale = (int)((double)printDocumentSetTemp.DefaultPageSettings.PaperSize.Height /
							(double)paperLength * 100);
					}
					break;

			}

			switch (printMode)
			{
				case EmPrintMode.DocumentDefault:
				case EmPrintMode.AllReflecting:
					break;
				default:
					printDocument = printDocumentSetTemp;
					break;
			}
			// paperSize always ends as the current printer paper, except in the no-printer case,
			// which returns earlier.
			paperSize = printDocument.DefaultPageSettings.PaperSize;
		}
		#endregion
		#region ||ファイルオープン
        /// <summary>
        /// ドキュメントを開く
        /// </summary>
        /// <param name="fileName">ファイル名</param>
        /// <param name="workPath">作業ディレクトリ</param>
        public void OpenDocument(string fileName, string workPath)
        {
            // Opens with an empty password.
            OpenDocument(fileName, "", workPath);
        }

        /// <summary>
        /// ドキュメントを開く
        /// </summary>
        /// <param name="fileName">ファイル名</param>
        /// <param name="password">パスワード文字列</param>
        /// <param name="workPath">作業ディレクトリ</param>
        public void OpenDocument(string fileName, string password, string workPath)
        {
            // Any previous document is disposed first.
            if (documentIO != null)
            {
                documentIO.Dispose();
            }
            documentIO = new DocumentIO(workPath);
            documentIO.Open(fileName, password);
            // A non-empty document sets the print range to all pages (1-based), records the
            // original print scale and loads the first page. This uses SetViewIndex, so the fit
            // scale and repaint are left to later calls.
            if (documentIO.AllPages > 0)
            {
                fromPage = 1;
                toPage = documentIO.AllPages;
                orgPrintScale = documentIO[0].PrinterList[0].PrintScale;
                SetViewIndex(0);
                gdiDraw.NullBlank = documentIO.NullBlank;
            }
            else
            {
                // A document with no pages is discarded, and the print range returns to -1.
                documentIO.Dispose();
                documentIO = null;
                fromPage = -1;
                toPage = -1;
            }
        }
        #endregion
		#region ||左右上下回転イベント

		/// <summary>
		/// 回転角度から幅を取得
		/// </summary>
		/// <returns></returns>
		private System.Drawing.Size GetSizeByAngle(System.Drawing.Size size)
		{
			//90度か270度の場合
			switch (angle)
			{
				// 90 and 270 degrees swap width and height; other angles return the size
				// unchanged.
				case EmAngle.Angle90:
				case EmAngle.Angle270:
					{
						int w = size.Width;
						size.Width = size.Height;
						size.Height = w;
						break;
					}
			}
			return size;
		}

		#endregion
		#region ||画面移動
		/// <summary>
		/// 帳票単ページの倍率
		/// </summary>
		/// <returns></returns>
		public System.Drawing.Size GetSpreaPaperSizeMOVE()
		{
			System.Drawing.Size paperSpread = GetSpreaPaperSize();
			if (pageDisplay == EmPageDisplay.TwoUp)
			{
				// For setting the gap of 8 inbetween the sheets on Two-Page Spread
				int scalingGap = (int)calc.PixelToTwipsX(8);
				// Two-up adds an 8 px gap, converted to twips at the calc's current scale, which
				// the fit calculations set to 100. calc must exist here.
				paperSpread.Width = paperSpread.Width + scalingGap;
			}
			return paperSpread;
		}

		/// <summary>
		/// 帳票単ページの倍率
		/// </summary>
		/// <returns></returns>
		public System.Drawing.Size GetSpreaPaperSize()
		{
			// Stays empty when no page is loaded or calc does not exist yet.
			System.Drawing.Size paperSpread = System.Drawing.Size.Empty;
			if (this.viewIndex > -1 && calc != null)
			{
				// Find size of page on index and get it as width and height values
				paperSpread = GetSizeByAngle(fedObj.PageList[0].GetPaperSize());

				// Find size of next page and get it as width and height values
				if (this.pageDisplay == EmPageDisplay.TwoUp)
				{
					// Even indexes (0, 2, ...) are the left page of a spread and pair with the
					// next page; when that page does not exist the width is doubled. Odd indexes
					// pair with the previous page.
					if ((viewIndex + 1) % 2 != 0)
					{
						if (documentIO.AllPages > viewIndex + 1)
						{
							PageInfo picnt = documentIO.GetPageInfo(viewIndex + 1);
							System.Drawing.Size paperOtherPage = GetSizeByAngle(documentIO[picnt.endIndex].PageList[0].GetPaperSize());
							// Change to same width to get a spreader paper size
							if (paperSpread.Height < paperOtherPage.Height)
							{
								paperSpread.Height = paperOtherPage.Height;
							}
							// The spread is as wide as both pages and as tall as the taller one.
							// Example: A4 portrait 11906x16838 next to A4 landscape 16838x11906
							// gives 28744x16838 twips.
							paperSpread.Width = paperSpread.Width + paperOtherPage.Width;
						}
						else
						{
							paperSpread.Width = paperSpread.Width * 2;
						}
					}
					else
					{
						PageInfo picnt = documentIO.GetPageInfo(viewIndex - 1);
						System.Drawing.Size paperOtherPage = GetSizeByAngle(documentIO[picnt.endIndex].PageList[0].GetPaperSize());

						paperSpread.Width = paperSpread.Width + paperOtherPage.Width;

						// Change to same width to get a spreader paper size
						if (paperSpread.Height < paperOtherPage.Height)
						{
							paperSpread.Height = paperOtherPage.Height;
						}


					}
				}
			}
			return paperSpread;
		}
		#endregion
		#region ||ページ変更
		/// <summary>
		/// ビュー用表示インデックス設定
		/// </summary>
		/// <param name="index"></param>
		public void SetViewIndex(int index)
		{
			// Leaving a page clears the image data of its last object to free memory.
			if (viewIndex > -1 && viewIndex != index)
			{
				PageInfo pi = documentIO.GetPageInfo(viewIndex);
				if (pi != null)
				{
					fedObj = documentIO[pi.endIndex];
					fedObj.ClearImageDatas();
				}
			}

			viewIndex = index;

			// Reads of page information and objects are bracketed by ReadContinuousStart and
			// ReadContinuousEnd.
			documentIO.ReadContinuousStart();

			PageInfo pageInfo = documentIO.GetPageInfo(viewIndex);

			//ページデータのセット
			if (pageInfo != null)
			{
				// The page's last object becomes fedObj, and its paper is fitted to the printer.
				fedObj = documentIO[pageInfo.endIndex];

				//デフォルト倍率でのビューサイズを作成
				SetViewPageSize(fedObj);
				documentIO.ActivePage = ViewIndex;
				// In two-up mode the partner page's paper is fitted as well, pairing pages the
				// same way GetSpreaPaperSize does.
				if (this.pageDisplay == EmPageDisplay.TwoUp)
				{
					if ((viewIndex + 1) % 2 != 0)
					{
						if (documentIO.AllPages > viewIndex + 1)
						{
							pageInfo = documentIO.GetPageInfo(viewIndex + 1);
							SetViewPageSize(documentIO[pageInfo.endIndex]);
						}
					}
					else
					{
						pageInfo = documentIO.GetPageInfo(viewIndex - 1);
						SetViewPageSize(documentIO[pageInfo.endIndex]);
					}
				}

			}

			documentIO.ReadContinuousEnd();
		}
		#endregion

        /// <summary>
        /// Empty hooks that subclasses can override; the event wiring is in InitializeComponent.
        /// </summary>
        protected virtual void ViewControl_DoubleClick(object sender, System.EventArgs e)
        {
        }
        protected virtual void ViewControl_Scroll(object sender, System.Windows.Forms.ScrollEventArgs e)
        {
        }
        protected virtual void ViewControl_Enter(object sender, System.EventArgs e)
        {
            // Entering the control passes focus on to the child view.
            view.Focus();
        }

    }//end of VewControl
}//end of namespcae Alvovia.CxCommon.Control.View
