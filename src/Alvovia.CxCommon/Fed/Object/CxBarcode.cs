/*
 * Represents a barcode object: its symbology, check-digit flag, bar width and adjustment values,
 * length, text and display settings. ChangeProperty and GetProperty map property IDs onto these
 * fields and pass unknown IDs to the base class, while Copy and Clone duplicate them and give the
 * copy its own adjustment array. CreateAdjustData sizes that array per barcode type, and
 * IsValidAdjustIndex checks indexes against the same per-type counts. GetBarinfo packs the
 * settings into a BarInfo for the BarcodeCalc routines, and ValidDataCheck uses it at 300 dpi to
 * get a bar count or a negative error code.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using Alvovia.CxCommon.Barcode;
using Alvovia.CxCommon.Change;
using Alvovia.CxCommon.Draw;


namespace Alvovia.CxCommon.Fed.Object
{
	public class CxBarcode:CxBar
	{
		/// <summary>
		/// These are the result codes of ValidDataCheck; each error is negative so callers can tell
		/// it apart from a non-negative bar count.
		/// </summary>
		public const int NOERR = 0;
		public const int ERR_BARLENGTH = -1;
		public const int ERR_BARCHAR = -2;
		public const int ERR_BARRANGE = -5;

		/// <summary>
		/// These give the number of adjustment values per barcode type, used by CreateAdjustData to
		/// size the array and by IsValidAdjustIndex as the index limit; the largest count, 16,
		/// matches the sixteen AdjustData property IDs.
		/// </summary>
		public const int BARCODE39_ADJUST_COUNT = 5;
		public const int BARJAN13_ADJUST_COUNT = 8;
		public const int BARJAN8_ADJUST_COUNT = 8;
		public const int BARITF_ADJUST_COUNT = 4;
		public const int BARNW7_ADJUST_COUNT = 5;
		public const int BARPOST_ADJUST_COUNT = 4;
		public const int BARCODE128_ADJUST_COUNT = 8;
		public const int BARUPCE_ADJUST_COUNT = 8;
		public const int BARUPCA_ADJUST_COUNT = 8;
		public const int BARGS1_LIMITED_ADJUST_COUNT = 16;
		public const int BARCODE_ADJUST_COUNT = 16;

		/// <summary>
		/// These are character limits and fixed lengths per type; UPC_E_LENGTH and UPC_A_LENGTH
		/// supply the default lengths set by SetDefultLength.
		/// </summary>
		public const int BARCODE39_MAXCHARS = 100;
		public const int BARCODENW7_MAXCHARS = 100;
		public const int BARCODEITF_MAXCHARS = 30;
		public const int BARCODEPOST_MAXCHARS = 30;
		public const int BARCODE128_MAXCHARS = 100;
		public const int JAN13_LENGTH = 12;
		public const int JAN8_LENGTH = 7;
		public const int UPC_A_LENGTH = 12;
		public const int UPC_E_LENGTH = 8;
		public const int GS1LIMITED_LENGTH = 13;

		/// <summary>
		/// The text object is created once in the constructor and never replaced here, and Copy
		/// writes into it instead of swapping references.
		/// </summary>
		private CxText text;
		private EmBarcodeType barcodeType;
		private bool checkDigit;
		/// <summary>
		/// barWidth and barAdjust are the two values that Easy adjustment mode passes to BarInfo,
		/// with barAdjust first.
		/// </summary>
		private long barWidth;
		private long barAdjust;
		/// <summary>
		/// adjustCount is the element count that Copy and GetBarinfo assume adjustData holds;
		/// CreateAdjustData sets both together.
		/// </summary>
		private int adjustCount;
		private long[] adjustData;
		private long length;
		private bool stdSize;
		private int visibleText;

		/// <summary>
		/// Check digit and standard size start on and bar width starts at 1, with no adjustment
		/// array; barcodeType, adjustCount, length and visibleText keep their zero values until
		/// set.
		/// </summary>
		public CxBarcode()
		{
			this.text = new CxText();
			this.barAdjust = 0;
			this.barWidth = 1;
			this.checkDigit = true;
			this.stdSize = true;
			this.objectType = EmObjectType.Barcode;
			this.adjustData = null;
		}

		public CxText Text
		{
			get
			{
				return this.text;
			}
		}
		public EmBarcodeType BarcodeType
		{
			get
			{
				return this.barcodeType;
			}
			set
			{
				this.barcodeType = value;
			}
		}
		public bool CheckDigit
		{
			get
			{
				return this.checkDigit;
			}
			set
			{
				this.checkDigit = value;
			}
		}
		public long BarWidth
		{
			get
			{
				return this.barWidth;
			}
			set
			{
				this.barWidth = value;
			}
		}
		public long BarAdjust
		{
			get
			{
				return this.barAdjust;
			}
			set
			{
				this.barAdjust = value;
			}
		}
		public int AdjustCount
		{
			get
			{
				return this.adjustCount;
			}
			set
			{
				this.adjustCount = value;
			}
		}

		public long[] AdjustData
		{
			get
			{
				return this.adjustData;
			}
			// The setter stores the caller's array itself and leaves adjustCount unchanged, so the
			// array needs at least adjustCount elements for Copy and GetBarinfo.
			set
			{
				this.adjustData = value;
			}
		}
		public long Length
		{
			get
			{
				return this.length;
			}
			set
			{
				this.length = value;
			}
		}
		public bool StdSize
		{
			get
			{
				return this.stdSize;
			}
			set
			{
				this.stdSize = value;
			}
		}
		public int VisibleText
		{
			get
			{
				return this.visibleText;
			}
			set
			{
				this.visibleText = value;
			}
		}

		//CxBase.GetRectangle
		public override Rectangle GetRectangle()
		{
			// The bounds come from the base helper, using the current Direction with this object's
			// Width and Height.
			return GetRectangleWithDirection(Direction, this.Width, this.Height);
		}

		//CxBase.ChangeProperty
		public override bool ChangeProperty(ref ChangeList before, EmPropertyId propertyId, object data)
		{
			// An enum field cannot be passed as ref int, so barcodeType goes through this int and
			// is cast back after ChangeSub.
			int wk = 0;

			switch (propertyId)
			{
				case EmPropertyId.BarcodeBarcodeType:
					wk = (int)this.barcodeType;
					ChangeData.ChangeSub(ref before, propertyId, ref wk, data);
					this.barcodeType = (EmBarcodeType)wk;
					break;
				case EmPropertyId.BarcodeCheckDigit:
					// The remaining fields are passed by ref, so ChangeSub can work on them in
					// place.
					ChangeData.ChangeSub(ref before, propertyId, ref this.checkDigit, data);
					break;
                case EmPropertyId.BarcodeBarWidth:
					ChangeData.ChangeSub(ref before, propertyId, ref this.barWidth, data);
					break;
				case EmPropertyId.BarcodeBarAdjust:
					ChangeData.ChangeSub(ref before, propertyId, ref this.barAdjust, data);
					break;
				case EmPropertyId.BarcodeAdjustCount:
					ChangeData.ChangeSub(ref before, propertyId, ref this.adjustCount, data);
					break;
				case EmPropertyId.BarcodeLength:
					ChangeData.ChangeSub(ref before, propertyId, ref this.length, data);
					break;
				case EmPropertyId.BarcodeStdSize:
					ChangeData.ChangeSub(ref before, propertyId, ref this.stdSize, data);
					break;
				case EmPropertyId.BarcodeVisibleText:
					ChangeData.ChangeSub(ref before, propertyId, ref this.visibleText, data);
					break;

				// AdjustData1 to AdjustData16 map to indexes 0 to 15, and the array must exist and
				// be long enough; for example, after CreateAdjustData for Itf only AdjustData1 to
				// AdjustData4 are in range, and AdjustData5 throws IndexOutOfRangeException.
				case EmPropertyId.BarcodeAdjustData1:
					ChangeData.ChangeSub(ref before, propertyId, ref this.adjustData[0], data);
					break;
				case EmPropertyId.BarcodeAdjustData2:
					ChangeData.ChangeSub(ref before, propertyId, ref this.adjustData[1], data);
					break;
				case EmPropertyId.BarcodeAdjustData3:
					ChangeData.ChangeSub(ref before, propertyId, ref this.adjustData[2], data);
					break;
				case EmPropertyId.BarcodeAdjustData4:
					ChangeData.ChangeSub(ref before, propertyId, ref this.adjustData[3], data);
					break;
				case EmPropertyId.BarcodeAdjustData5:
					ChangeData.ChangeSub(ref before, propertyId, ref this.adjustData[4], data);
					break;
				case EmPropertyId.BarcodeAdjustData6:
					ChangeData.ChangeSub(ref before, propertyId, ref this.adjustData[5], data);
					break;
				case EmPropertyId.BarcodeAdjustData7:
					ChangeData.ChangeSub(ref before, propertyId, ref this.adjustData[6], data);
					break;
				case EmPropertyId.BarcodeAdjustData8:
					ChangeData.ChangeSub(ref before, propertyId, ref this.adjustData[7], data);
					break;
				case EmPropertyId.BarcodeAdjustData9:
					ChangeData.ChangeSub(ref before, propertyId, ref this.adjustData[8], data);
					break;
				case EmPropertyId.BarcodeAdjustData10:
					ChangeData.ChangeSub(ref before, propertyId, ref this.adjustData[9], data);
					break;
				case EmPropertyId.BarcodeAdjustData11:
					ChangeData.ChangeSub(ref before, propertyId, ref this.adjustData[10], data);
					break;
				case EmPropertyId.BarcodeAdjustData12:
					ChangeData.ChangeSub(ref before, propertyId, ref this.adjustData[11], data);
					break;
				case EmPropertyId.BarcodeAdjustData13:
					ChangeData.ChangeSub(ref before, propertyId, ref this.adjustData[12], data);
					break;
				case EmPropertyId.BarcodeAdjustData14:
					ChangeData.ChangeSub(ref before, propertyId, ref this.adjustData[13], data);
					break;
				case EmPropertyId.BarcodeAdjustData15:
					ChangeData.ChangeSub(ref before, propertyId, ref this.adjustData[14], data);
					break;
				case EmPropertyId.BarcodeAdjustData16:
					ChangeData.ChangeSub(ref before, propertyId, ref this.adjustData[15], data);
					break;

				// Any other ID goes to the base class and its result is returned, while the IDs
				// handled above always return true.
				default:
					return base.ChangeProperty(ref before, propertyId, data);
			}

			return true;
		}

		//CxBase.GetProperty
		public override bool GetProperty(EmPropertyId propertyId, ref object data)
		{
			// Each value is boxed into data, so the caller must unbox to the field's own type, for
			// example long for BarWidth and int for VisibleText.
			switch (propertyId)
			{
				case EmPropertyId.BarcodeBarcodeType:
					data = (object)this.barcodeType;
					break;
				case EmPropertyId.BarcodeCheckDigit:
					data = (object)this.checkDigit;
					break;
				case EmPropertyId.BarcodeBarWidth:
					data = (object)this.barWidth;
					break;
				case EmPropertyId.BarcodeBarAdjust:
					data = (object)this.barAdjust;
					break;
				case EmPropertyId.BarcodeAdjustCount:
					data = (object)this.adjustCount;
					break;
				case EmPropertyId.BarcodeLength:
					data = (object)this.length;
					break;
				case EmPropertyId.BarcodeStdSize:
					data = (object)this.stdSize;
					break;
				case EmPropertyId.BarcodeVisibleText:
					data = (object)this.visibleText;
					break;

				// The same index mapping and array precondition apply as in ChangeProperty, so
				// AdjustData1 reads index 0.
				case EmPropertyId.BarcodeAdjustData1:
					data = (object)this.adjustData[0];
					break;
				case EmPropertyId.BarcodeAdjustData2:
					data = (object)this.adjustData[1];
					break;
				case EmPropertyId.BarcodeAdjustData3:
					data = (object)this.adjustData[2];
					break;
				case EmPropertyId.BarcodeAdjustData4:
					data = (object)this.adjustData[3];
					break;
				case EmPropertyId.BarcodeAdjustData5:
					data = (object)this.adjustData[4];
					break;
				case EmPropertyId.BarcodeAdjustData6:
					data = (object)this.adjustData[5];
					break;
				case EmPropertyId.BarcodeAdjustData7:
					data = (object)this.adjustData[6];
					break;
				case EmPropertyId.BarcodeAdjustData8:
					data = (object)this.adjustData[7];
					break;
				case EmPropertyId.BarcodeAdjustData9:
					data = (object)this.adjustData[8];
					break;
				case EmPropertyId.BarcodeAdjustData10:
					data = (object)this.adjustData[9];
					break;
				case EmPropertyId.BarcodeAdjustData11:
					data = (object)this.adjustData[10];
					break;
				case EmPropertyId.BarcodeAdjustData12:
					data = (object)this.adjustData[11];
					break;
				case EmPropertyId.BarcodeAdjustData13:
					data = (object)this.adjustData[12];
					break;
				case EmPropertyId.BarcodeAdjustData14:
					data = (object)this.adjustData[13];
					break;
				case EmPropertyId.BarcodeAdjustData15:
					data = (object)this.adjustData[14];
					break;
				case EmPropertyId.BarcodeAdjustData16:
					data = (object)this.adjustData[15];
					break;

				default:
					return base.GetProperty(propertyId, ref data);
			}

			return true;
		}

		//CxBase.Copy
		public override void Copy(CxBaseClass obj)
		{
			// The cast throws InvalidCastException if obj is not a CxBarcode.
			CxBarcode wkBarcode = (CxBarcode)obj;

			// The source text is copied into this object's own CxText, so the two barcodes do not
			// share one text object.
			this.text.Copy(wkBarcode.text);
			this.barcodeType = wkBarcode.barcodeType;
			this.checkDigit = wkBarcode.checkDigit;
			this.barWidth = wkBarcode.barWidth;
			this.barAdjust = wkBarcode.barAdjust;
			this.adjustCount = wkBarcode.adjustCount;
			this.adjustData = wkBarcode.adjustData;
			this.length = wkBarcode.length;
			this.stdSize = wkBarcode.stdSize;
			this.visibleText = wkBarcode.visibleText;


			// The reference taken from the source above is replaced with a new array of
			// adjustCount elements, so editing one barcode's adjustment values does not affect the
			// other. With adjustCount 0 the copy has no array, and otherwise the source array
			// needs at least adjustCount elements.
			this.adjustData = null;
			if (this.adjustCount > 0)
			{
				this.adjustData = new long[this.adjustCount];

				for (int i = 0; i < this.adjustCount; i++)
				{
					this.adjustData[i] = wkBarcode.AdjustData[i];
				}
			}

			// Base fields are copied last, after the barcode-specific ones.
			base.Copy(obj);
		}

		//CxBase.Clone
		public override CxBaseClass Clone()
		{
			// Clone depends on Copy, so any new field has to be handled in Copy for clones to
			// carry it.
			CxBarcode barcode = new CxBarcode();
			barcode.Copy(this);

			return barcode;
		}

		//CxBarcode.ValidDataCheck
		public long ValidDataCheck()
		{
			// The check always uses a fixed resolution of 300 by 300 dpi rather than a device's
			// resolution.
			Size sizeDpi = new Size(300, 300);

			BarInfo barInfo = GetBarinfo(sizeDpi);
			// GetBarinfo leaves inText null, so the input characters and their count are filled in
			// here before counting.
			barInfo.inText = new Char[this.InputDataLength]; //変換前文字列
			this.InputData.CopyTo(barInfo.inText, 0);
			barInfo.inTextLength = this.InputDataLength;    //変換前文字列の長さ

			long wk = BarcodeCalc.GetBarCount(ref barInfo, false);
			if (wk < 0)
			{
				// Negative results map to this class's codes: -5 stays ERR_BARRANGE, -1 stays
				// ERR_BARLENGTH, and any other negative, for example -3, becomes ERR_BARCHAR (-2).
				switch (wk)
				{
				case ERR_BARRANGE:
					//バーコードサイズエラー
					return ERR_BARRANGE;
				case ERR_BARLENGTH:
					//文字列長エラー
					return ERR_BARLENGTH;	// 文字列長エラー
				default:
					//キャラクタ不正
					return ERR_BARCHAR;		// 不正シンボル
				}
			}

			// A non-negative bar count is returned unchanged.
			return wk;
		}

		// バーコード情報構造体作成
		internal BarInfo GetBarinfo(Size sizeDpi)
		{
			// The BarInfo is built from this object's position, size, direction and barcode
			// settings at the given resolution.
			BarInfo wk = new BarInfo();

			//共通部
			wk.startX = StartX;
			wk.startY = StartY;
			wk.width = Width;
			// For a standard-size Post barcode in OutputDpi mode, this overwrites the object's own
			// Height before it is copied, so calling GetBarinfo, and therefore ValidDataCheck,
			// changes the barcode's Height.
			if (barcodeType == EmBarcodeType.Post && stdSize && AdjustType == EmBarAdjustType.OutputDpi)
			{
				Height = 204094;
			}
			wk.height = Height;
			wk.direction = Direction;
			wk.dpiX = sizeDpi.Width;
			wk.dpiY = sizeDpi.Height;

			wk.barcodeType = this.BarcodeType;
			wk.checkDigit = this.CheckDigit;
			wk.adjustType = this.AdjustType;

			// 自由度合わせ
			wk.adjustData = null;
			// The adjustment data depends on the mode: Defalut and OutputDpi pass none, Easy
			// passes barAdjust then barWidth, and Detail passes a copy of the first adjustCount
			// entries of AdjustData.
			switch (AdjustType)
			{
				case EmBarAdjustType.Defalut:
				case EmBarAdjustType.OutputDpi:
					wk.count = 0;
					break;
				case EmBarAdjustType.Easy:
					wk.count = 2;
					wk.adjustData = new long[2];
					wk.adjustData[0] = this.barAdjust;
					wk.adjustData[1] = this.barWidth;
					break;
				case EmBarAdjustType.Detail:
					// Detail mode needs AdjustData to be non-null with at least adjustCount
					// entries, as CreateAdjustData sets up.
					wk.count = adjustCount;
					wk.adjustData = new long[adjustCount];
					for (int i = 0; i < wk.count; i++)
					{
						wk.adjustData[i] = this.AdjustData[i];
					}
					break;
			}

			// Input, output and bar results start empty, and the caller fills in inText as
			// ValidDataCheck does.
			wk.inText = null;
			wk.outText = null;
			wk.bars = null;
			wk.barWidth = 0;
			wk.barHeight = 0;
			wk.inTextLength = 0;

			return wk;
		}

		/// <summary>
		/// 調整値設定
		/// </summary>
		public void CreateAdjustData()
		{
			// adjustCount is reset first; each supported type then sets its count, while any other
			// type leaves the count at 0, sets adjustData to null and returns.
			adjustCount = 0;

			//1.セット数
			switch (BarcodeType)
			{

				case EmBarcodeType.Code39:
					adjustCount = BARCODE39_ADJUST_COUNT;
					break;

				case EmBarcodeType.Jan13:
					adjustCount = BARJAN13_ADJUST_COUNT;
					break;

				case EmBarcodeType.Jan8:
					adjustCount = BARJAN8_ADJUST_COUNT;
					break;

				case EmBarcodeType.Itf:
					adjustCount = BARITF_ADJUST_COUNT;
					break;

				case EmBarcodeType.Nw7:
					adjustCount = BARNW7_ADJUST_COUNT;
					break;

				case EmBarcodeType.Post:
					adjustCount = BARPOST_ADJUST_COUNT;
					break;

				case EmBarcodeType.Code128:
					adjustCount = BARCODE128_ADJUST_COUNT;
					break;

				case EmBarcodeType.UpcE:
					adjustCount = BARUPCE_ADJUST_COUNT;
					break;

				case EmBarcodeType.UpcA:
					adjustCount = BARUPCA_ADJUST_COUNT;
					break;

				// Ean128 and Code39FullASCII share the 16-value count, and the new array replaces
				// any earlier values with zeros.
				case EmBarcodeType.Ean128:
				case EmBarcodeType.Code39FullASCII:
					adjustCount = BARGS1_LIMITED_ADJUST_COUNT;
					break;
				default:
					adjustCount = 0;
					adjustData = null;
					return;
			}

			//2.配列作成 自由度
			adjustData = new long[adjustCount];

		}

		// バーコードタイプ毎の調整値定義
		public void SetDefultLength()
		{
			// The length is chosen by type: Jan13 gets 13, Jan8 gets 8, Post gets 20, UpcE gets 8
			// and UpcA gets 12 through the constants, and any other type gets 10. The adjustment
			// array is left unchanged.
			this.length = 10;
			switch (this.barcodeType)
			{
				case EmBarcodeType.Jan13:
					this.length = 13;
					break;

				case EmBarcodeType.Jan8:
					this.length = 8;
					break;

				case EmBarcodeType.Post:
					this.length = 20;
					break;

				case EmBarcodeType.UpcE:
					this.length = UPC_E_LENGTH;
					break;

				case EmBarcodeType.UpcA:
					this.length = UPC_A_LENGTH;
					break;

				default:
					this.length = 10;
					break;
			}
		}

		// 調整値入力チェック
		public bool IsValidAdjustIndex(int no)
		{
			// This uses the same per-type counts as CreateAdjustData, so the two switches must
			// stay in step. The check is made against the type's count, not against the current
			// length of adjustData.
			int Count = 0;
			switch (barcodeType)
			{
				case EmBarcodeType.Code39:
					Count = BARCODE39_ADJUST_COUNT;
					break;
				case EmBarcodeType.Jan13:
					Count = BARJAN13_ADJUST_COUNT;
					break;
				case EmBarcodeType.Jan8:
					Count = BARJAN8_ADJUST_COUNT;
					break;
				case EmBarcodeType.Itf:
					Count = BARITF_ADJUST_COUNT;
					break;
				case EmBarcodeType.Nw7:
					Count = BARNW7_ADJUST_COUNT;
					break;
				case EmBarcodeType.Post:
					Count = BARPOST_ADJUST_COUNT;
					break;
				case EmBarcodeType.Code128:
					Count = BARCODE128_ADJUST_COUNT;
					break;
				case EmBarcodeType.UpcE:
					Count = BARUPCE_ADJUST_COUNT;
					break;
				case EmBarcodeType.UpcA:
					Count = BARUPCA_ADJUST_COUNT;
					break;
				case EmBarcodeType.Ean128:
				case EmBarcodeType.Code39FullASCII:
					Count = BARGS1_LIMITED_ADJUST_COUNT;
					break;
				default:
					return false;
				
			}

			// Valid indexes run from 0 to Count - 1; for example, with Itf (Count 4) index 3
			// passes and index 4 fails, and an unsupported type has already returned false above.
			if (no < 0 || no >= Count)
				return false;
			return true;
		}

	}
}
