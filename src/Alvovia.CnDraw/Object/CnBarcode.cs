/*
 * Wraps a barcode drawing object. Each constructor first creates a barcode field through SetMember
 * and then either sets the type and adjust data, fills in the frame and data, or copies another
 * object. Most properties read and write the underlying object with GetProperty and ChangeProperty
 * by property ID, and EnumConv converts between the public Con enums and the internal Em enums.
 * Invalid input is reported through WriteLogProperty or WriteLogMethod with a CnException that
 * names the error. Several members clear Logger.outLogFlg for their preliminary steps and set it
 * again just before the final property call.
 */
namespace Alvovia.CnDraw.Object
{

	using System.Drawing;

	using Alvovia.CxCommon.Change;

    using Alvovia.CxCommon.Fed.Object;

    using Alvovia.CxCommon.Util;

    using Alvovia.CnDraw.Constants;

	using Alvovia.CnDraw.ExceptionInfo;

	using static Alvovia.CnDraw.CoReports;

	//*****************************************************************
	// <summary>バーコード固有の値を扱うクラスを定義します。</summary>
	// <remarks>バーコードの情報が設定されます。</remarks>
	//*****************************************************************
	public class CnBarcode : CnObject
	{
		//////<summary>
		//////バーコード固有の値を扱うクラスのコンストラクタ
		//////</summary>
		internal CnBarcode()
		{
		}

		//*****************************************************************
		// <summary>バーコード固有の値を扱うクラスのコンストラクタを定義します。</summary>
		// <param name="barcodeType">バーコードのタイプ</param>
        // <remarks>呼び出す部品固有のクラスのコンストラクタを指定したプロパティで呼び出します。</remarks>
		//*****************************************************************
		public CnBarcode(ConBarcodeType barcodeType)
		{
			// outLogFlg is cleared before the setup calls, and this constructor does not set it
			// back to true.
			Logger.outLogFlg = false;

			// The casts to CxBarcode on the next lines rely on cxObject holding the barcode field
			// created here. CreateAdjustData runs only after BarcodeType is assigned, so it sees
			// the chosen type.
			SetMember(cnLayer, new CxBarcodeField());
			((CxBarcode)cxObject).BarcodeType = EnumConv.EnumToBarcodeType(barcodeType);
			((CxBarcode)cxObject).CreateAdjustData();

			WriteLogMethod(1, "");
		}

		//*****************************************************************
		// <summary>バーコード固有の値を扱うクラスのコンストラクタを定義します。</summary>
		// <param name="barcodeType">バーコードのタイプ</param>
		// <param name="startX">枠の左上のX幅</param>
		// <param name="startY">枠の左上のY幅</param>
		// <param name="width">枠の幅</param>
		// <param name="height">枠の高さ</param>
		// <param name="data">格納するデータ</param>
		// <remarks>呼び出す部品固有のクラスのコンストラクタを指定したプロパティで呼び出します。</remarks>
		//*****************************************************************
		public CnBarcode(ConBarcodeType barcodeType, long startX, long startY,
			long width, long height, string data)
		{
			// data is checked before SetMember creates any member object.
			NullCheck(data);

			Logger.outLogFlg = false;

			SetMember(cnLayer, new CxBarcodeField());
			((CxBarcode)cxObject).BarcodeType = EnumConv.EnumToBarcodeType(barcodeType);
			((CxBarcode)cxObject).CreateAdjustData();
			// The frame is created before Data is assigned. Data goes through its own setter, so
			// the text is validated the same way as a later assignment.
			CreateObject(startX, startY, width, height);
			Data = data;

			WriteLogMethod(1, "");
		}

		//*****************************************************************
		// <summary>バーコード固有の値を扱うクラスのコンストラクタを定義します。</summary>
		// <param name="barcodeType">バーコードのタイプ</param>
		// <param name="start">枠の左上</param>
		// <param name="size">枠の幅、枠の高さ</param>
		// <param name="data">格納するデータ</param>
		// <remarks>呼び出す部品固有のクラスのコンストラクタを指定したプロパティで呼び出します。</remarks>
		//*****************************************************************
		public CnBarcode(ConBarcodeType barcodeType, Point start, Size size, string data)
		{
			NullCheck(data);

			Logger.outLogFlg = false;

			SetMember(cnLayer, new CxBarcodeField());
			((CxBarcode)cxObject).BarcodeType = EnumConv.EnumToBarcodeType(barcodeType);
			((CxBarcode)cxObject).CreateAdjustData();
			// Same order as the coordinate overload, with the Point and Size split into start X,
			// start Y, width and height.
			CreateObject(start.X, start.Y, size.Width, size.Height);
			Data = data;

			WriteLogMethod(1, "");
		}

		//*****************************************************************
		// <summary>バーコード固有の値を扱うクラスのコンストラクタを定義します。</summary>
		// <param name="barcodeType">バーコードのタイプ</param>
		// <param name="rect">領域</param>
		// <param name="data">格納するデータ</param>
		// <remarks>呼び出す部品固有のクラスのコンストラクタを指定したプロパティで呼び出します。</remarks>
		//*****************************************************************
		public CnBarcode(ConBarcodeType barcodeType, Rectangle rect, string data)
		{
			NullCheck(data);

			Logger.outLogFlg = false;

			SetMember(cnLayer, new CxBarcodeField());
			((CxBarcode)cxObject).BarcodeType = EnumConv.EnumToBarcodeType(barcodeType);
			((CxBarcode)cxObject).CreateAdjustData();
			// Rectangle X and Y give the top-left corner, and Width and Height give the frame
			// size.
			CreateObject(rect.X, rect.Y, rect.Width, rect.Height);
			Data = data;

			WriteLogMethod(1, "");
		}

		//*****************************************************************
		// <summary>バーコード固有の値を扱うクラスのコピーコンストラクタを定義します。</summary>
		// <param name="barcodeType">バーコードのタイプ</param>
		// <param name="cnObject">コピーするオブジェクト</param>
		// <remarks>呼び出す部品固有のクラスのコピーコンストラクタを指定したプロパティで呼び出します。</remarks>
		//*****************************************************************
		public CnBarcode(ConBarcodeType barcodeType, CnObject cnObject)
		{
			// The type comes from barcodeType, not from cnObject. CopyObject copies from cnObject
			// only after the adjust data exists.
			NullCheck(cnObject);

			Logger.outLogFlg = false;

			SetMember(cnLayer, new CxBarcodeField());
			((CxBarcode)cxObject).BarcodeType = EnumConv.EnumToBarcodeType(barcodeType);
			((CxBarcode)cxObject).CreateAdjustData();
			CopyObject(cnObject);

			WriteLogMethod(1, "");
		}

		//*****************************************************************
		// <summary>バーコードオブジェクトのコピーコンストラクタを定義します。</summary>
		// <param name="cnBarcode">コピーしたいバーコードオブジェクト</param>
		//*****************************************************************
		public CnBarcode(CnBarcode cnBarcode)
		{
			NullCheck(cnBarcode);

			Logger.outLogFlg = false;

			SetMember(cnLayer, new CxBarcodeField());
			// Unlike the other constructors, this one sets no type or adjust data; CopyBarcode
			// takes the underlying object from cnBarcode.
			CopyBarcode(cnBarcode);

			WriteLogMethod(1, "");
		}

		//*****************************************************************
		// <summary>調整方法の設定（読取機器調整方法）を行います。</summary>
		//*****************************************************************
		public ConAdjustType AdjustType
		{
			// The stored value is an int, which is cast to EmBarAdjustType and then mapped to
			// ConAdjustType.
			get { return EnumConv.BarAdjustToEnum((EmBarAdjustType)GetProperty(EmPropertyId.BarAdjustType)); }
			set
			{
				Logger.outLogFlg = false;

				// For a Customer barcode, choosing any adjust type other than OutputDpi first sets
				// BarcodeStdSize to false. The StandardSize setter does the reverse and forces
				// OutputDpi when set to true. Choosing OutputDpi leaves BarcodeStdSize untouched.
				if (BarcodeType == ConBarcodeType.Customer
					&& value != ConAdjustType.OutputDpi)
				{
					//基準サイズの正値をfalseにする
					ChangeProperty(EmPropertyId.BarcodeStdSize, false);
				}

				// The flag is set again so that only the BarAdjustType change runs with it on. The
				// value is stored as the int of the internal enum, and the public value is passed
				// as the third argument.
				Logger.outLogFlg = true;
				ChangeProperty(EmPropertyId.BarAdjustType, (int)EnumConv.EnumToBarAdjustType(value), value);
			}
		}

		//*****************************************************************
		// <summary>20文字を超えるバーコードの2つ目以降の下部に表示するバーの幅を調整を行います。</summary>
		/// <value>0～9の間の値を設定する</value>
		//*****************************************************************
		public long BarAdjust
		{
			get { return (long)GetProperty(EmPropertyId.BarcodeBarAdjust); }
			set
			{
				ChangeProperty(EmPropertyId.BarcodeBarAdjust, value);
			}
		}

		//*****************************************************************
		// <summary>バーコードのタイプを取得します。</summary>
		//*****************************************************************
		public ConBarcodeType BarcodeType
		{
			// This property is read-only; the type is assigned only through cxObject.BarcodeType
			// in the constructors.
			get { return EnumConv.BarcodeTypeToEnum((EmBarcodeType)GetProperty(EmPropertyId.BarcodeBarcodeType)); }
		}

		//*****************************************************************
		// <summary>バーコードで使用するバーの最小の幅を調整を行います。</summary>
		/// <value>0より大きい値を設定する</value>
		//*****************************************************************
		public long MinimumBarWidth
		{
			get { return (long)GetProperty(EmPropertyId.BarcodeBarWidth); }
			set
			{
				// A width of zero or less is reported with the InvalIdMinimumBarWidth error before
				// ChangeProperty is called.
				if (value <= 0)
				{
					CoReports.WriteLogProperty(1, value, new CnException("Alvovia.CnDraw.Error.InvalIdMinimumBarWidth"));
				}
				ChangeProperty(EmPropertyId.BarcodeBarWidth, value);
			}
		}

		//*****************************************************************
		// <summary>チェックコードを表示するかしないかを設定を行います。</summary>
		/// <value>trueならば表示する、falseならば表示しない</value>
		//*****************************************************************
		public bool CheckDigit
		{
			get { return (bool)GetProperty(EmPropertyId.BarcodeCheckDigit); }
			set
			{
				ChangeProperty(EmPropertyId.BarcodeCheckDigit, value);
			}
		}

		//*****************************************************************
		// <summary>バーコードの印刷方向を取得・設定を行います。</summary>
		/// <value>ConDirection列挙体のいずれかの値を設定する</value>
		//*****************************************************************
		public ConDirection Direction
		{
			get { return EnumConv.DirectionToEnum((EmDirection)GetProperty(EmPropertyId.ObjectDirection)); }
			set
			{
				// The new start point is computed from the current Width and Height before the
				// direction changes. The direction, start X and start Y are then written in that
				// order.
				Point point =
					cxObject.GetPosAtChangeDirection(EnumConv.EnumToDirection(value),
					cxObject.Width, cxObject.Height);
				ChangeProperty(EmPropertyId.ObjectDirection, (int)EnumConv.EnumToDirection(value), value);
				ChangeProperty(EmPropertyId.ObjectStartX, (long)point.X);
				ChangeProperty(EmPropertyId.ObjectStartY, (long)point.Y);
			}
		}

		//*****************************************************************
		// <summary>印刷する際に基準のサイズに調整を行うかを取得・設定を行います。</summary>
		/// <value><c>true</c>基準のサイズに調整する<c>false</c>調整しない</value>
		//*****************************************************************
		public bool StandardSize
		{
			get { return (bool)GetProperty(EmPropertyId.BarcodeStdSize); }
			set
			{
				Logger.outLogFlg = false;

				// A non-Customer type is reported as an InvalIdProperty error through
				// WriteLogProperty.
				if (BarcodeType != ConBarcodeType.Customer)
				{
					CoReports.WriteLogProperty(1, value, new CnException("Alvovia.CnDraw.Error.InvalIdProperty"));
				}
				// Setting true forces BarAdjustType to OutputDpi while outLogFlg is still cleared.
				// Setting false leaves the adjust type as it is.
				if (value)
				{
					ChangeProperty(EmPropertyId.BarAdjustType,
						(int)EnumConv.EnumToBarAdjustType(ConAdjustType.OutputDpi));
				}

				Logger.outLogFlg = true;
				ChangeProperty(EmPropertyId.BarcodeStdSize, value);
			}
		}

		//*****************************************************************
		// <summary>バーコードの前景色の取得・設定を行います。</summary>
		//*****************************************************************
		public Color ForeColor
		{
			get { return (Color)GetProperty(EmPropertyId.BarBarcodeColor); }
			set
			{
				ChangeProperty(EmPropertyId.BarBarcodeColor, value);
			}
		}

		//*****************************************************************
		// <summary>枠に表示するバーコード文字データの取得・設定を行います。</summary>
		//*****************************************************************
		public string Data
		{
			get 
			{ 
				return (string)GetProperty(EmPropertyId.BarInputData); 
			}
			set 
			{
				NullCheck(value);

                //中身がなんであれ取りあえず格納
				ChangeProperty(EmPropertyId.BarInputData, value);

                //検査
				long ret = ((CxBarcode)cxObject).ValidDataCheck();
				// ValidDataCheck takes no argument, so it checks the value stored just above. Each
				// of the three error codes is reported with its own message, and any other result
				// ends the setter with no report.
				switch (ret)
				{
					case CxBarcode.ERR_BARRANGE:
						WriteLogProperty(1, value, new CnException("Alvovia.CnDraw.Error.BarcodeRange"));
						break;

					case CxBarcode.ERR_BARCHAR:
						WriteLogProperty(1, value, new CnException("Alvovia.CnDraw.Error.BarcodeChar"));
						break;

					case CxBarcode.ERR_BARLENGTH:
						WriteLogProperty(1, value, new CnException("Alvovia.CnDraw.Error.BarcodeLength"));
						break;
				}
			}
		}

        //*****************************************************************
        // <summary>枠の背景色の取得・設定を行います。</summary>
        // <value>Color構造体</value>
        //*****************************************************************
        public override Color BackColor
        {
            get
            {
                // BackColor and Transparent are kept only in the inherited inBackColor and
                // inTransparent fields. Unlike the other properties, they do not call
                // ChangeProperty on the barcode object.
                return inBackColor;
            }
            set
            {
                inBackColor = value;
            }
        }

        //*****************************************************************
        // <summary>背景を透明にするかの取得・設定を行います。</summary>
        // <value><c>true</c>背景を透明にする<c>false</c>透明にしない</value>
        //*****************************************************************
        public override bool Transparent
        {
            get
            {
                return inTransparent;
            }
            set
            {
                inTransparent = value;
            }
        }

		//*****************************************************************
		// <summary>指定した配列番号の要素を取得します。</summary>
		// <param name="index">取得した配列番号</param>
		/// <returns>指定した配列番号の要素</returns>
		//*****************************************************************
		public long BarWidth(int index)
		{
			Logger.outLogFlg = false;

			CxBarcode tmpObj = (CxBarcode)cxObject;
			// An index passes only when it lies from 0 to 16 and IsValidAdjustIndex accepts it.
			// Because of short-circuit evaluation, an index such as 17 or -1 fails the range test
			// before IsValidAdjustIndex is called. Failures are reported as the Index error.
			if (index < 0 || index > 16 || !tmpObj.IsValidAdjustIndex(index))
			{
				WriteLogMethod(1, "", new CnException("Alvovia.CnDraw.Error.Index"));
			}

			Logger.outLogFlg = true;
			// BarChangeIndexNumber maps the index to the property ID that holds that bar width.
			return (long)GetProperty(EnumConv.BarChangeIndexNumber(index));
		}

		//*****************************************************************
		// <summary>指定した配列番号の要素に値を設定します。</summary>
		// <param name="index">値を設定する配列番号</param>
		// <param name="width">配列番号に設定する要素</param>
		//*****************************************************************
		public void BarWidth(int index, long width)
		{
			Logger.outLogFlg = false;

			CxBarcode tmpObj = (CxBarcode)cxObject;
			// Same index rule as the getter.
			if (index < 0 || index > 16 || !tmpObj.IsValidAdjustIndex(index))
			{
				WriteLogMethod(1, "", new CnException("Alvovia.CnDraw.Error.Index"));
			}

			Logger.outLogFlg = true;
			// width is written to the property ID that BarChangeIndexNumber gives for the index.
			ChangeProperty(EnumConv.BarChangeIndexNumber(index), width);
		}

		//*****************************************************************
		// <summary>バーコードクラスのコピーを行います。</summary>
		//*****************************************************************
		protected virtual void CopyBarcode(CnBarcode cnBarcode)
		{
			// The whole underlying object is copied first. Its Name is then emptied and its Layer
			// set to null, so the copy carries neither the source's name nor its layer. CopyObject
			// then runs with cnBarcode.
			cxObject.Copy(cnBarcode.cxObject);
			cxObject.Name = string.Empty;
			cxObject.Layer = null;

			CopyObject(cnBarcode);
		}
	}
}
