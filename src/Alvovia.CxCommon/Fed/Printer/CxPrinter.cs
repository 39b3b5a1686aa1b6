/*
 * Holds one printer's print settings and keeps them in step with a System.Drawing PrintDocument in
 * both directions. Values are read from the document lazily: GetProperty for a printer-backed
 * setting first runs a loader that fills the field once and sets that setting's end flag.
 * ChangeProperty sets the same flag, so a stored change is not overwritten by a later load. Each
 * loaded value is also mirrored into defaultPrinter, a snapshot taken at construction.
 * ResetInfoByPrinter clears the flags and reloads from a new document, and SetPrinterSettings
 * writes the stored values back into a document, skipping any setting whose assignment throws.
 */
using System;
using System.Drawing;
using System.Drawing.Printing;
using Alvovia.CxCommon.Util;
using Alvovia.CxCommon.Change;
using Alvovia.CxCommon.Fed.Object;


namespace Alvovia.CxCommon.Fed.Printer
{
	using System.Drawing;
	using System.Drawing.Printing;
	using Alvovia.CxCommon.Util;
	using Alvovia.CxCommon.Change;
	using Alvovia.CxCommon.Fed.Object;

	public class CxPrinter : CxBaseClass
	{
		//プリンタ情報
		private EmCollate collate;					// 丁合い
		private int copies;							// 印刷部数
		private int defaultSource;					// 給紙
		private string binName;						// 給紙
		private EmDuplex duplex;					// 片/両面印刷
		private int printScale;						// 出力倍率
		private string paperName;					// プリンタで定義されている用紙名
		private int printQuality;					// 印刷品質
		/// <summary>
		/// Not set by Init and not compared by Equals; only Copy moves it between instances.
		/// </summary>
		private long xResolution;					// 印刷解像度(X)
		private long yResolution;					// 印刷解像度
		private EmColorMode colorMode;				// カラー/モノクロ
		private EmOrientation orientation;			// 向き
		/// <summary>
		/// Width and length are held in tenths of a millimetre (EmUnit.Mm10), so the A4 default of
		/// 2100 by 2970 means 210 mm by 297 mm.
		/// </summary>
		private long paperWidth;					// 用紙幅
		private long paperLength;					// 用紙長
		private EmPaperSize paperSize;				// 用紙サイズ
		private EmAngle angle;						// 角度

		private string comment;						// 説明文
		private string location;					// 場所

		/// <summary>
		/// Converts between the Em* enums and System.Drawing.Printing types, and holds the unit
		/// converter used for paper dimensions.
		/// </summary>
		private CovPrinterInfo covPrinter = new CovPrinterInfo();	// 変換
		/// <summary>
		/// Only stored and returned here; nothing in this class reads it to decide behaviour.
		/// </summary>
		private bool dummyPrinter;					// プリンタ選択状態かのフラグ
		/// <summary>
		/// Snapshot of the initial values, and afterwards of every value loaded from the printer,
		/// so callers can see what the printer itself reported as opposed to later changes.
		/// </summary>
		private CxPrinter defaultPrinter;			// プリンタ初期値
		/// <summary>
		/// Source of lazily loaded values; while it is null every Set*ByPrinter loader returns at
		/// once and the fields keep their stored values.
		/// </summary>
		private PrintDocument printDoc;				// プリントドキュメント

		// 各プロパティ値を変更したかのフラグー
		private bool endCollate;	
		private bool endCopies;
		private bool endDuplex;
		private bool endColorMode;
		private bool endPrintQuality;
		private bool endYResolution;
		private bool endPaperSource;
		private bool endOrientation;
		private bool endPaperSize;
		private bool endPaperLength;
		private bool endPaperWidth;

		/// <summary>
		/// 丁合のP管理
		/// </summary>
		public EmCollate Collate
		{
			get{ return collate; }
			set{ collate = value; }
		}

		/// <summary>
		/// 印刷部数のP管理
		/// </summary>
		public int Copies
		{
			get{ return copies; }
			set{ copies = value; }
		}

		/// <summary>
		/// 給紙のP管理
		/// </summary>
		public int DefaultSource
		{
			get{ return defaultSource; }
			set{ defaultSource = value; }
		}

		/// <summary>
		/// 給紙名のP管理
		/// </summary>
		public string BinName
		{
			get{ return binName; }
			set{ binName = value; }
		}

		/// <summary>
		/// 両面印刷のP管理
		/// </summary>
		public EmDuplex Duplex
		{
			get{ return duplex; }
			set{ duplex = value; }
		}

		/// <summary>
		/// 印刷倍率のP管理
		/// </summary>
		public int PrintScale
		{
			get{ return printScale; }
			set{ printScale = value; }
		}

		/// <summary>
		/// 用紙名のP管理
		/// </summary>
		public string PaperName
		{
			get{ return paperName; }
			set{ paperName = value; }
		}

		/// <summary>
		/// 印刷品質のP管理
		/// </summary>
		public int PrintQuality
		{
			get{ return printQuality; }
			set{ printQuality = value; }
		}

		/// <summary>
		/// 印刷解像度のP管理
		/// </summary>
		public long XResolution
		{
			get{ return xResolution; }
			set{ xResolution = value; }
		}

		/// <summary>
		/// 印刷解像度のP管理
		/// </summary>
		public long YResolution
		{
			get{ return yResolution; }
			set{ yResolution = value; }
		}

		/// <summary>
		/// カラー印刷のP管理
		/// </summary>
		public EmColorMode ColorMode
		{
			get{ return colorMode; }
			set{ colorMode = value; }
		}

		/// <summary>
		/// 印刷向きのP管理
		/// </summary>
		public EmOrientation Orientation
		{
			get{ return orientation; }
			set{ orientation = value; }
		}

		/// <summary>
		/// 用紙幅のP管理
		/// </summary>
		public long PaperWidth
		{
			get{ return paperWidth; }
			set{ paperWidth = value; }
		}

		/// <summary>
		/// 用紙長のP管理
		/// </summary>
		public long PaperLength
		{
			get{ return paperLength; }
			set{ paperLength = value; }
		}

		/// <summary>
		/// 用紙サイズのP管理
		/// </summary>
		public EmPaperSize PaperSize
		{
			get{ return paperSize; }
			set{ paperSize = value; }
		}

		/// <summary>
		/// 説明文のP管理
		/// </summary>
		public string Comment
		{
			get{ return comment; }
			set{ comment = value; }
		}

		/// <summary>
		/// 場所のP管理
		/// </summary>
		public string Location
		{
			get{ return location; }
			set{ location = value; }
		}

		/// <summary>
		/// PrintDocumentがnullかのP管理
		/// </summary>
		public bool DummyPrinter
		{
			get{ return dummyPrinter; }
			set{ dummyPrinter = value; }
		}

		/// <summary>
		/// CovPrinterのP管理
		/// </summary>
		public CovPrinterInfo CovPrinter
		{
			get{ return covPrinter; }
		}

		/// <summary>
		/// DefaultPrinterのP管理
		/// </summary>
		public CxPrinter DefaultPrinter
		{
			get{ return defaultPrinter; }
		}

		/// <summary>
		/// PrintDocumentのP管理
		/// </summary>
		public PrintDocument PrintDoc
		{
			// Write-only; unlike ResetInfoByPrinter it leaves the end flags as they are, so
			// settings already loaded or changed are not read again from the new document.
			set{ printDoc = value; }
		}

		/// <summary>
		/// 出力角のP管理
		/// </summary>
		public EmAngle Angle
		{
			get{ return angle; }
			set{ angle = value; }
		}

		/// <summary>
		///		デフォルトコンストラクタ
		/// </summary>
		public CxPrinter()
		{
			// Name belongs to the base class; the empty string marks a printer with no name given.
			Name = string.Empty;
			Init();
		}

		/// <summary>
		///		コンストラクタ
		/// </summary>
		/// <param name = "printerName">プリンター名</param>
		public CxPrinter(string printerName)
		{
			Name=printerName;
			Init();
		}

		/// <summary>
		///		コピーコンストラクタ
		/// </summary>
		/// <param name = "cxPribter">コピープリンター</param>
		private CxPrinter(CxPrinter cxPribter)
		{
			// Does not run Init, which keeps the new CxPrinter(this) call in Init from recursing;
			// the resulting snapshot has no defaultPrinter and no printDoc of its own.
			Copy(cxPribter);
		}

		/// <summary>
		///		初期化・処理
		/// </summary>
		private void Init()
		{
			collate = EmCollate.False;
			copies = 1;
			defaultSource = 0;
			binName = "";
			duplex = EmDuplex.Simplex;
			printScale = 100;
			paperName = "";
			// Quality is an int that holds either a mapped quality value or, for a custom
			// resolution, the X dots per inch (see SetResolutionByPrinter).
			printQuality = -3;
			yResolution = 600;
			colorMode = EmColorMode.MonoChrome;
			orientation = EmOrientation.Vertical;
			paperWidth = 2100;
			paperLength = 2970;
			paperSize = EmPaperSize.A4;
			paperName = EmPaperSize.A4.ToString();
			comment = "";
			location = "";
			printDoc = null;

			angle = EmAngle.Angle0;

			// Taken after all defaults are assigned so the snapshot starts equal to this instance;
			// the private copy constructor copies the fields without calling Init again.
			defaultPrinter = new CxPrinter(this);
		}

		/// <summary>
		///		コピー・処理
		/// </summary>
		/// <param name = "obj">コピー元オブジェクト</param>
		public override void Copy(CxBaseClass obj)
		{
			// The cast throws InvalidCastException when obj is not a CxPrinter.
			CxPrinter cxPlinterTmp = (CxPrinter)obj;

			collate = cxPlinterTmp.collate;
			copies = cxPlinterTmp.copies;
			defaultSource = cxPlinterTmp.defaultSource;
			binName = cxPlinterTmp.binName;
			duplex = cxPlinterTmp.duplex;
			printScale = cxPlinterTmp.printScale;
			paperName = cxPlinterTmp.paperName;
			printQuality = cxPlinterTmp.PrintQuality;
			xResolution = cxPlinterTmp.xResolution;
			yResolution = cxPlinterTmp.yResolution;
			colorMode = cxPlinterTmp.colorMode;
			orientation = cxPlinterTmp.orientation;
			paperWidth = cxPlinterTmp.paperWidth;
			paperLength = cxPlinterTmp.paperLength;
			paperSize = cxPlinterTmp.paperSize;
			comment = cxPlinterTmp.comment;
			location = cxPlinterTmp.location;

			angle = cxPlinterTmp.angle;
		
			// The end flags are copied only when this target already has a document. After Clone
			// the target's printDoc is still null, so a clone keeps cleared flags and would load
			// from the printer afresh once given a document.
			if(printDoc != null){
				endCollate = cxPlinterTmp.endCollate;
				endCopies = cxPlinterTmp.endCopies;
				endDuplex = cxPlinterTmp.endDuplex;
				endColorMode = cxPlinterTmp.endColorMode;
				endPrintQuality = cxPlinterTmp.endPrintQuality;
				endYResolution = cxPlinterTmp.endYResolution;
				endPaperSource = cxPlinterTmp.endPaperSource;
				endOrientation = cxPlinterTmp.endOrientation;
				endPaperSize = cxPlinterTmp.endPaperSize;
				endPaperLength = cxPlinterTmp.endPaperLength;
				endPaperWidth = cxPlinterTmp.endPaperWidth;
			}

			// Called last so the base class copies its own state, such as Name, after the printer
			// fields.
			base.Copy(obj);
		}
		/// <summary>
		///		オブジェクトをコピーした新しいオブジェクトを作成する
		/// </summary>
		/// <returns>コピーしたオブジェクト</returns>
		public override CxBaseClass Clone()
		{
			// The parameterless constructor runs Init, so the clone gets its own defaultPrinter
			// snapshot before Copy overwrites the settings.
			CxPrinter printerTemp=new CxPrinter ();
			printerTemp.Copy(this);
			return printerTemp;
		}

		/// <summary>
		///		同値比較・処理
		/// </summary>
		/// <param name = "value">同値比較Printer</param>
		/// <returns>比較結果</returns>
		public bool Equals(CxPrinter value)
		{
			// Returns false at the first field that differs. xResolution, the end flags, printDoc,
			// defaultPrinter and base-class state take no part, and string fields compare by
			// value.
			if (collate != value.collate){
				return false;
			}
			if (copies != value.copies){
				return false;
			}
			if (defaultSource != value.defaultSource){
				return false;
			}
			if (binName != value.binName){
				return false;
			}
			if (duplex != value.duplex){
				return false;
			}
			if (printScale != value.printScale){
				return false;
			}
			if (paperName != value.paperName){
				return false;
			}
			if (printQuality != value.PrintQuality){
				return false;
			}
			if (yResolution != value.yResolution){
				return false;
			}
			if (colorMode != value.colorMode){
				return false;
			}
			if (orientation != value.orientation){
				return false;
			}
			if (paperWidth != value.paperWidth){
				return false;
			}
			if (paperLength != value.paperLength){
				return false;
			}
			if (paperSize != value.paperSize)
				return false;
			if (comment != value.comment){
				return false;
			}
			if (location != value.location){
				return false;
			}
			if (angle != value.angle){
				return false;
			}

			return true;
		}

		/// <summary>
		///		PropertyId値修正・処理
		/// </summary>
		/// <param name = "before">修正Class</param>
		/// <param name = "propertyId">修正PropertyId</param>
		/// <param name = "data">変更値</param>
		public override bool ChangeProperty(ref ChangeList before, EmPropertyId propertyId, object data)
		{
			// Enum-backed settings go through this int local so the int form of ChangeSub serves
			// them too; the result is cast back into the enum field. For example, Duplex is read
			// as its int value, handed to ChangeSub, then stored again as EmDuplex.
			int value;
			switch(propertyId)
			{
				case EmPropertyId.PrinterCollate:
					value = (int)collate;
					ChangeData.ChangeSub(ref before, propertyId, ref value, data);
					collate = (EmCollate)value;
					// Marks the collate setting as decided, so a later GetProperty will not
					// replace it with the printer's value.
					endCollate = true;
					break;

				case EmPropertyId.PrinterCopies:
					ChangeData.ChangeSub(ref before, propertyId, ref copies, data);
					endCopies = true;
					break;

				case EmPropertyId.PrinterDefaultSource:
					ChangeData.ChangeSub(ref before, propertyId, ref defaultSource, data);
					// The paper source flag also guards binName, so changing the source keeps
					// SetPaperSourceByPrinter from later replacing the bin name as well.
					endPaperSource = true;
					break;

				case EmPropertyId.PrinterBinName:
					// Sets no flag, so if the source has not yet been loaded a later GetProperty
					// on the source or bin name can still replace this value from the printer.
					ChangeData.ChangeSub(ref before, propertyId, ref binName, data);
					break;

				case EmPropertyId.PrinterDuplex:
					value = (int)duplex;
					ChangeData.ChangeSub(ref before, propertyId, ref value, data);
					duplex = (EmDuplex)value;
					endDuplex = true;
					break;

				case EmPropertyId.PrinterPrintScale:
					// Print scale is never read from the printer, so it needs no flag.
					ChangeData.ChangeSub(ref before, propertyId, ref printScale, data);
					break;

				case EmPropertyId.PrinterPrintQuality:
					ChangeData.ChangeSub(ref before, propertyId, ref printQuality, data);
					endPrintQuality = true;
					break;

				case EmPropertyId.PrinterYResolution:
					ChangeData.ChangeSub(ref before, propertyId, ref yResolution, data);
					endYResolution = true;
					break;

				case EmPropertyId.PrinterColorMode:
					value = (int)colorMode;
					ChangeData.ChangeSub(ref before, propertyId, ref value, data);
					colorMode = (EmColorMode)value;
					endColorMode = true;
					break;

				case EmPropertyId.PrinterOrientation:
					value = (int)orientation;
					ChangeData.ChangeSub(ref before, propertyId, ref value, data);
					orientation = (EmOrientation)value;
					endOrientation = true;
					break;

				case EmPropertyId.PrinterPaperWidth:
					ChangeData.ChangeSub(ref before, propertyId, ref paperWidth, data);
					endPaperWidth = true;
					break;

				case EmPropertyId.PrinterPaperLength:
					ChangeData.ChangeSub(ref before, propertyId, ref paperLength, data);
					endPaperLength = true;
					break;

				case EmPropertyId.PrinterPaperSize:
					value = (int)paperSize;
					ChangeData.ChangeSub(ref before, propertyId, ref value, data);
					paperSize = (EmPaperSize)value;
					endPaperSize = true;
					break;

				case EmPropertyId.PrinterPaperName:
					// Changing the name sets no flag; while endPaperSize is still false, the next
					// page-size load replaces paperName with the printer's paper name.
					ChangeData.ChangeSub(ref before, propertyId, ref paperName, data);
					break;

				case EmPropertyId.PrinterComment:
					ChangeData.ChangeSub(ref before, propertyId, ref comment, data);
					break;

				case EmPropertyId.PrinterLocation:
					ChangeData.ChangeSub(ref before, propertyId, ref location, data);
					break;

				case EmPropertyId.PrinterAngle:
					value = (int)angle;
					ChangeData.ChangeSub(ref before, propertyId, ref value, data);
					angle = (EmAngle)value;
					// Angle is never read from the printer and has no flag.
					break;

				default:
					// Ids not handled here go to the base class, and its result is returned as is;
					// handled ids always return true.
					return base.ChangeProperty(ref before, propertyId, data);			
			}
			return true;
		}

		/// <summary>
		///		PropertyIdの値・取得処理
		/// </summary>
		/// <param name = "propertyId">取得PropertyId</param>
		/// <param name = "data">取得結果(out)</param>
		public override bool GetProperty(EmPropertyId propertyId, ref object data)
		{
			switch(propertyId)
			{
				case EmPropertyId.PrinterCollate:
					// Each printer-backed getter runs its loader first, so the first read after a
					// document is assigned returns the printer's value unless the setting was
					// already changed.
					SetCollateByPrinter();
					data = collate;
					break;

				case EmPropertyId.PrinterCopies:
					SetCopiesByPrinter();
					data =	copies;
					break;

				case EmPropertyId.PrinterDefaultSource:
					SetPaperSourceByPrinter();
					data = defaultSource;
					break;

				case EmPropertyId.PrinterBinName:
					SetPaperSourceByPrinter();
					data =	binName;
					break;

				case EmPropertyId.PrinterDuplex:
					SetDuplexByPrinter();
					data =	duplex;
					break;

				case EmPropertyId.PrinterPrintScale:
					// Scale, comment, location and angle are returned as stored, with no printer
					// load.
					data = printScale;
					break;

				case EmPropertyId.PrinterPrintQuality:
					// Quality and Y resolution share one loader, which fills whichever of the two
					// is not yet flagged.
					SetResolutionByPrinter();
					data = printQuality;
					break;

				case EmPropertyId.PrinterYResolution:
					SetResolutionByPrinter();
					data =	yResolution;
					break;

				case EmPropertyId.PrinterColorMode:
					SetColorModeByPrinter();
					data = colorMode;
					break;

				case EmPropertyId.PrinterOrientation:
					SetOrientationByPrinter();
					data = orientation;
					break;

				case EmPropertyId.PrinterPaperWidth:
					// Width, length, size and name share one loader, so reading any of them can
					// fill all four at once.
					SetPageSizeByPrinter();
					data = paperWidth;
					break;

				case EmPropertyId.PrinterPaperLength:
					SetPageSizeByPrinter();
					data = paperLength;
					break;

				case EmPropertyId.PrinterPaperSize:
					SetPageSizeByPrinter();
					data = paperSize;
					break;

				case EmPropertyId.PrinterPaperName:
					SetPageSizeByPrinter();
					data = paperName;
					break;

				case EmPropertyId.PrinterComment:
					data = comment;
					break;

				case EmPropertyId.PrinterLocation:
					data = location;
					break;

				case EmPropertyId.PrinterAngle:
					data = angle;
					break;

				default:
					return base.GetProperty(propertyId, ref data);
			}
			return true;
		}

		/// <summary>
		///		丁合のセット・処理
		/// </summary>
		private void SetCollateByPrinter()
		{
			// With no document there is nothing to load from, so the stored value is returned
			// unchanged.
			if(printDoc == null)
				return;

			if(endCollate)
				return;

			this.collate = covPrinter.GetEmCollate(printDoc.PrinterSettings.Collate);
			

			// The printer's value is copied into the snapshot and flagged there too, so the
			// snapshot records the printer's own setting.
			defaultPrinter.collate = this.collate;
			defaultPrinter.endCollate = true;

			endCollate = true;
		}
		/// <summary>
		///		印刷部数のセット・処理
		/// </summary>
		private void SetCopiesByPrinter()
		{
			if(printDoc == null)
				return;
			if(endCopies)
				return;

			//printer値取出
			copies = printDoc.PrinterSettings.Copies;
		

			defaultPrinter.copies = this.copies;
			defaultPrinter.endCopies = true;

			endCopies = true;
		}
		/// <summary>
		///		両面印刷のセット・処理
		/// </summary>
		private void SetDuplexByPrinter()
		{
			if(printDoc==null)return;
			if(endDuplex)return;

			//printer値取出
			duplex = covPrinter.GetEmDuplex(printDoc.PrinterSettings.Duplex);

			defaultPrinter.duplex = this.duplex;
			defaultPrinter.endDuplex = true;

			endDuplex = true;
		}

		/// <summary>
		///		カラー/モノクロのセット・処理
		/// </summary>
		private void SetColorModeByPrinter()
		{
			if(printDoc==null)return;
			if(endColorMode)return;

			//printer値取出
			colorMode= covPrinter.GetEmColor(printDoc.DefaultPageSettings.Color);

			defaultPrinter.colorMode = this.colorMode;
			defaultPrinter.endColorMode = true;

			endColorMode = true;
		}
		/// <summary>
		///		印刷向きのセット・処理
		/// </summary>
		private void SetOrientationByPrinter()
		{
			if(printDoc==null)return;
			if(endOrientation)return;

			//printer値取出
			orientation= covPrinter.GetEmOrient(printDoc.DefaultPageSettings.Landscape);
			
			
			defaultPrinter.orientation = this.orientation;
			defaultPrinter.endOrientation = true;

			endOrientation = true;
		}

		/// <summary>
		///		給紙のセット・処理
		/// </summary>
		private void SetPaperSourceByPrinter()
		{
			if(printDoc==null){
				return;
			}
			if(endPaperSource){
				return;
			}
			// RawKind is stored as an int source id, and SourceName as the bin name shown for it.
			PaperSource paperSource = printDoc.DefaultPageSettings.PaperSource;
			defaultSource = paperSource.RawKind;
			binName = paperSource.SourceName;
		

			defaultPrinter.defaultSource = this.defaultSource;
			defaultPrinter.binName = this.binName;
			defaultPrinter.endPaperSource = true;

			endPaperSource = true;
		}

		/// <summary>
		///		印刷品質・印刷解像度のセット・処理
		/// </summary>
		private void SetResolutionByPrinter()
		{
			if( printDoc==null ){
				return;
			}
			// Returns only when both halves are already decided; otherwise just the unflagged half
			// is filled below.
			if( endPrintQuality && endYResolution ){
				return;
			}

			PrinterResolution pri = printDoc.DefaultPageSettings.PrinterResolution;
			if(!endPrintQuality)
			{
				// A custom resolution has real dots per inch, so its X value is stored directly;
				// other kinds are mapped to a quality value by covPrinter.
				if(pri.Kind == PrinterResolutionKind.Custom)
				{
					printQuality = pri.X;
				}
				else
				{	
				    printQuality = (int)covPrinter.GetEmPrintQuality(pri.Kind);
				}

				defaultPrinter.printQuality = this.printQuality;
				defaultPrinter.endPrintQuality = true;
			
				endPrintQuality = true;
			}

			if(!endYResolution)
			{
				// Y is taken from the printer resolution whatever its kind.
				yResolution = pri.Y;

				defaultPrinter.yResolution = this.yResolution;
				defaultPrinter.endYResolution = true;
		
				endYResolution = true;
			}
		}

		/// <summary>
		///		用紙幅・用紙長・用紙サイズのセット・処理
		/// </summary>
		private void SetPageSizeByPrinter()
		{
			if(printDoc==null)return;
			// All three flags must be set to skip. Otherwise only the unflagged parts are filled
			// from the document's current paper.
			if(endPaperSize && endPaperLength && endPaperWidth)return;

			System.Drawing.Printing.PaperSize paper = 
								printDoc.DefaultPageSettings.PaperSize;
			if(!endPaperSize)
			{
				//printer値取出
				paperSize = covPrinter.GetEmPaperSize(paper.Kind);
				paperName = paper.PaperName;
	
				defaultPrinter.paperName = this.paperName;
				defaultPrinter.paperSize = this.paperSize;
				defaultPrinter.endPaperSize = true;

				endPaperSize = true;
			}

			if(!endPaperWidth)
			{
				// The paper's Width is in hundredths of an inch and is converted to tenths of a
				// millimetre. For example, 827 (8.27 in, 210.06 mm) comes out at about 2100.
				paperWidth = 
					covPrinter.UnitConvert.GetUnitToUnit(EmUnit.Mm10 ,(long)paper.Width ,EmUnit.Inch100 ,true);

				defaultPrinter.paperWidth = this.paperWidth;
				defaultPrinter.endPaperWidth = true;
			
				endPaperWidth = true;
			}

			if(!endPaperLength)
			{
				paperLength =
					covPrinter.UnitConvert.GetUnitToUnit(EmUnit.Mm10 ,(long)paper.Height ,EmUnit.Inch100 ,true);
				
				defaultPrinter.paperLength = this.paperLength;
				defaultPrinter.endPaperLength = true;
			
				endPaperLength = true;
			}
		}
		/// <summary>
		///		プリンタの設定を取得、処理
		/// </summary>
		public void SetInfoByPrinter()
		{
			// Runs every loader in turn; each one still skips the settings whose flags are already
			// set.
			if(printDoc==null)return;

			//1997.03.06
			SetCollateByPrinter();
			SetCopiesByPrinter();
			SetDuplexByPrinter();
			SetColorModeByPrinter();
			SetOrientationByPrinter();
			SetPaperSourceByPrinter();
			SetResolutionByPrinter();
			SetPageSizeByPrinter();
		}
		/// <summary>
		///		プリンタの設定を再取得、処理(プリンタドキュメントの変更)
		/// </summary>
		/// <param name = "printDocument">プリンタドキュメント</param>
		public void ResetInfoByPrinter(PrintDocument printDocument)
		{
			// A null document leaves the current document, flags and values untouched.
			if(printDocument==null){return;}

			printDoc = printDocument;

			//1997.03.06
			endCollate = false;
			endCopies = false;
			endDuplex = false;
			endColorMode = false;
			endPrintQuality = false;
			endYResolution = false;
			endPaperSource = false;
			endOrientation = false;
			endPaperSize = false;
			endPaperLength = false;
			endPaperWidth = false;
			SetInfoByPrinter();
		}
		/// <summary>
		///		ＰｒｉｎｔＤｏｃｕｍｅｎｔ作成用のクラスに反映、処理
		/// </summary>
		/// <param name = "printDocument">プリンタのドキュメント(out)</param>
		public void SetPrinterSettings(ref PrintDocument printDocument)
		{
			// With no printer installed the document is left as it is; the called method repeats
			// the same check.
			if(CxPrinterList.GetInstalledPrintersCount()==0){return;}

			SetAllReflectingToPrinterSettings(ref printDocument);
		}

		/// <summary>
		///		PrintDocumentの内容を全て変更する, 処理
		/// </summary>
		public void SetAllReflectingToPrinterSettings(ref PrintDocument printDocument)
		{
			//プリンタが一台も登録されていない場合
			if(CxPrinterList.GetInstalledPrintersCount()==0){return;}

			// Holds the document's PrinterSettings for looking up paper sources and the printer's
			// supported resolutions.
			PrinterSettings settingTemp=printDocument.PrinterSettings;

			// Orientation and paper size are applied first, each in its own try block.
			SetDefaultInfoToPrinterSettings(ref printDocument);

			// Each setting is applied in a separate pass with its own try block, so an exception
			// from one assignment is swallowed and the remaining settings are still applied.
			for(int style=0;style<6;style++)
			{
				try
				{

					switch(style)
					{
						case 0:
							printDocument.PrinterSettings.Collate = 
								covPrinter.GetPageSettingCollate(collate);
							break;
						case 1:
							// Copies is narrowed to short; a value above short's range wraps under
							// the default unchecked cast.
							printDocument.PrinterSettings.Copies = 
								(short)copies;
							break;
						case 2:
							printDocument.DefaultPageSettings.PaperSource = 
								covPrinter.GetPaperSource(defaultSource, settingTemp);
							break;
						case 3:
							printDocument.PrinterSettings.Duplex = 
								covPrinter.GetDuplex(duplex);
							break;
						case 4:
							// When the current resolution's X already matches, the resolution is
							// left as is. Otherwise the first supported resolution whose X equals
							// printQuality is chosen and yResolution follows it; if none matches,
							// nothing changes.
							if(printDocument.DefaultPageSettings.PrinterResolution.X==printQuality)
							{
								break;
							}
							foreach(PrinterResolution res in settingTemp.PrinterResolutions)
							{
								if(res.X == printQuality)
								{
									printDocument.DefaultPageSettings.PrinterResolution = res;
									yResolution = res.Y;
									break;
								}
							}
							break;
						case 5:
							if(colorMode == EmColorMode.Color)
								printDocument.DefaultPageSettings.Color= true;
							else
								printDocument.DefaultPageSettings.Color= false;
									
							break;

					}
								
				}
				catch
				{
								
				}
			}
		}

		/// <summary>
		///		PrinterSettingのデフォルト値を取得・処理
		/// </summary>
		public void SetDefaultInfoToPrinterSettings(ref PrintDocument printDocument)
		{
			//プリンタが一台も登録されていない場合
			if(CxPrinterList.GetInstalledPrintersCount()==0){return;}

			// Two independent passes, orientation and then paper, each guarded so a failure in one
			// does not stop the other.
			for(int defaultStyle=0;defaultStyle<2;defaultStyle++)
			{
				try
				{
					switch(defaultStyle)
					{
						case 0:
							printDocument.DefaultPageSettings.Landscape = 
								covPrinter.GetLandscape(orientation);
							break;
						case 1:
							PaperKind paper = covPrinter.GetPaperKind(paperSize);
								
							//元で定義されてないなら（ユーザ定義サイズ）
							if(paper == PaperKind.Custom)
							{
								System.Drawing.Printing.PaperSize temp = covPrinter.GetPaperSize(paperWidth, paperLength,printDocument.PrinterSettings);

								printDocument.DefaultPageSettings.PaperSize = temp;
							}
							else if(printDocument.DefaultPageSettings.PaperSize.Kind != paper)
							{
								// A predefined kind is assigned only when it differs from the
								// current paper, so a matching paper object already in the
								// document is kept.
								printDocument.DefaultPageSettings.PaperSize = 
									covPrinter.GetPaperSize(paper,printDocument.PrinterSettings);
							}
							break;
					}
				}
				catch
				{
								
				}
			}
		}
		/// <summary>
		///		印刷内容の設定した値にして問題が発生するか調べる
		/// </summary>
		/// <param name = "propertyId">使用するID</param>
		/// <param name = "printer">プリンタ</param>
		/// <param name = "checkFlag">エラーチェックするかのフラグ</param>
		public void CheckPrinter(EmPropertyId propertyId, PrinterSettings printer, bool checkFlag)
		{
			// With checkFlag false nothing is checked. When it is true, only copies, paper source,
			// duplex and colour are validated against the printer's capabilities, and each failure
			// is reported through ThrowKey.
			if(checkFlag)
			{
				ThrowError throwError = new ThrowError();

				switch (propertyId)
				{
					case EmPropertyId.PrinterBinName:
						break;

					case EmPropertyId.PrinterCopies:
						if(printer.MaximumCopies < copies)
							throwError.ThrowKey("Alvovia.CxCommon.Error.PrinterCopies");
						break;

					case EmPropertyId.PrinterDefaultSource:
						bool sourceFound = false;
						// Every source is scanned; a match on RawKind anywhere sets the flag.
						foreach(PaperSource source in printer.PaperSources)
						{
							if(source.RawKind == defaultSource)
								sourceFound=true;
						}
						if(sourceFound == false)
							throwError.ThrowKey("Alvovia.CxCommon.Error.PrinterPaperSource");
						break;

					case EmPropertyId.PrinterDuplex:
						// Simplex passes on any printer; only a two-sided setting needs CanDuplex.
						if( (printer.CanDuplex == false) && (duplex != EmDuplex.Simplex) )
							throwError.ThrowKey("Alvovia.CxCommon.Error.PrinterDuplex");
						break;

					case EmPropertyId.PrinterColorMode:
						if(
							(printer.SupportsColor == false) && 
							(colorMode == EmColorMode.Color) 
							){
							throwError.ThrowKey("Alvovia.CxCommon.Error.PrinterColor");
						}
						break;
				}
			}
		}

		/// <summary>
		///		用紙の種類を取得・処理
		/// </summary>
		public PaperKind GetPaperKind()
		{
			return covPrinter.GetPaperKind(paperSize);
		}
		/// <summary>
		///		用紙サイズ(twips)を取得・処理
		/// </summary>
		public System.Drawing.Size GetTwipsPaperSize()
		{			
			System.Drawing.Size aPaperSize = System.Drawing.Size.Empty;
			
			// Portrait uses length as height and width as width; any other orientation swaps them.
			// At 1440 twips per inch, A4 portrait at 2100 by 2970 gives about 11906 by 16838.
			if(orientation == EmOrientation.Vertical)
			{
				aPaperSize.Height = 
					Convert.ToInt32(covPrinter.UnitConvert.GetUnitToTwips((double)paperLength, EmUnit.Mm10));
				aPaperSize.Width = 
					Convert.ToInt32(covPrinter.UnitConvert.GetUnitToTwips((double)paperWidth, EmUnit.Mm10));
			}
			else
			{
				aPaperSize.Width =
					Convert.ToInt32(covPrinter.UnitConvert.GetUnitToTwips((double)paperLength, EmUnit.Mm10));
				aPaperSize.Height =
					Convert.ToInt32(covPrinter.UnitConvert.GetUnitToTwips((double)paperWidth, EmUnit.Mm10));
			}
			return aPaperSize;
		}
	}
}
