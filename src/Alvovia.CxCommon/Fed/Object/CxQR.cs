/*
 * Extends the barcode object with QR settings: model, error-correction level, mask, version, and
 * fixed or computed cell size with correction values. It also holds dummy display settings and the
 * split state that links a parent QR to the names of its child QRs. Changes and reads go through
 * ChangeProperty and GetProperty, keyed by EmPropertyId, and IDs not handled here go on to CxBar.
 * Copy fills every QR field from another CxQR and then hands over to CxBar.Copy, and Clone relies
 * on it. Split checks are left to QRLib, and GetDataByte loads a named file's bytes once GetFile
 * has found the file and checked it can be read.
 */
using System;
using System.Collections;
using System.IO;
using System.Text;
using System.Drawing;
using System.Windows.Forms;
using System.Drawing.Text;
using System.Drawing.Imaging;
using Alvovia.CxCommon.Change;
using Alvovia.CxCommon.Qrcode;
using Alvovia.CxCommon.Util;

namespace Alvovia.CxCommon.Fed.Object
{
	/// <summary>
	/// QRのクラス
	/// </summary>
	public class CxQR : CxBar
	{
		// QRリテラル
		bool		divide;			// 分割するかどうか
		/// <summary>
		/// Defaults to EmQRModel.Model2.
		/// </summary>
		EmQRModel	model;			// 型式
		/// <summary>
		/// Defaults to EmEccLevel.LevelH.
		/// </summary>
		EmEccLevel	eccLevel;		// 誤り訂正率
		/// <summary>
		/// Defaults to MaskAuto.
		/// </summary>
		EmQRMask	mask;			// データマスクパターン
		/// <summary>
		/// Starts at 0 in the constructor.
		/// </summary>
		int			version;		// バージョン
		int			reserved;		// 仕様
		/// <summary>
		/// Defaults to false; changed through QrcodeFixedCell.
		/// </summary>
		bool		fixedCell;		// セルサイズを固定
		/// <summary>
		/// Both cell parameters start at 5 in the constructor.
		/// </summary>
		long		cellWidth;		// セル幅パラメータ
		long		cellHeight;		// セル高さパラメータ
		/// <summary>
		/// Both correction values start at 0.
		/// </summary>
		long		correctWidth;	// セル幅補正値
		long		correctHeight;	// セル高さ補正値
		bool		dummyCalcSize;	// ダミー表示にしたときにセルサイズが幅を超えないようにアドレスのダミー文字数を減らすかどうか

		/// <summary>
		/// Starts empty. It is not in this class's ChangeProperty or GetProperty switches and is
		/// set through QrPath or by Copy.
		/// </summary>
		string		qrPath;			// QRパス
		/// <summary>
		/// Empty string by default; set through QrcodeParentQR.
		/// </summary>
		string		parentQR;		// 親QRの名前
		EmDataDivide dataDivide;	// データ分割方法
		/// <summary>
		/// Starts false. It is changed through SetDataFlg and carried over by Copy.
		/// </summary>
		bool		setDataFlg;		// データ設定フラグ
		/// <summary>
		/// Not set in the constructor, so it starts at 0.
		/// </summary>
		int			divideCount;	// 分割数
		int			divideSeq;		// 分割番号
		/// <summary>
		/// Names of child QRs, stored as strings. QrcodeChildName appends to this list and Copy
		/// refills it element by element.
		/// </summary>
		ArrayList	childList;		// 分割QR要素リスト
		/// <summary>
		/// Null until set. Copy allocates a new array only when fixedDataLength is above 0.
		/// </summary>
		byte[]		fixedData;		// バイナリデータとして取得した固定値データ
		int			fixedDataLength;// バイナリデータ長
		/// <summary>
		/// Toggled through DummyInput and carried over by Copy.
		/// </summary>
		bool		dummyInput;		// ダミー表示
		EmDummyType	dummyDataType;	// ダミー文字種
		int			dummyLength;	// ダミー長


		#region コンストラクタ、デストラクタ
		//------------------------------------------------------------------------------
		/// <summary>
		///		コンストラクタ
		/// </summary>
		//------------------------------------------------------------------------------
		public CxQR() : base()
		{
			// Marks the object as a QR; subclasses overwrite this after base construction.
			objectType = EmObjectType.QR;
			divide = false;
			reserved = 0;
			model = EmQRModel.Model2;
			eccLevel = EmEccLevel.LevelH;

			// Mask choice is automatic and the version is 0 until changed.
			mask = EmQRMask.MaskAuto;
			version = 0;
			fixedCell = false;

			// An empty list is created up front so ChangeProperty and Copy can add to it without a
			// null check.
			childList = new ArrayList();
			setDataFlg = false;
			fixedDataLength = 0;
			divideSeq = 0;
			fixedData = null;

			// Dummy display starts on, with 300 ASCII characters and the size limit off.
			dummyInput = true;
			dummyDataType = EmDummyType.Ascii;
			dummyLength = 300;
			dummyCalcSize = false;

			// Splitting starts with no parent name and automatic division.
			parentQR = "";
			dataDivide = EmDataDivide.Auto;

			cellWidth = 5;
			cellHeight = 5;
			correctWidth = 0;
			correctHeight = 0;
			qrPath = "";
		}
		//------------------------------------------------------------------------------
		/// <summary>
		///		デストラクタ
		/// </summary>
		//------------------------------------------------------------------------------
		~CxQR()
		{
			// Empties the child name list when the object is finalized.
			childList.Clear();
		}
		#endregion

		#region プロパティ
		//------------------------------------------------------------------------------
		/// <summary>
		///		Divide プロパティ
		/// </summary>
		//------------------------------------------------------------------------------
		public bool Divide
		{
			get {return divide;}
			set {divide = value;}
		}
		//------------------------------------------------------------------------------
		/// <summary>
		///		Model プロパティ
		/// </summary>
		//------------------------------------------------------------------------------
		public EmQRModel Model
		{
			get {return model;}
			set {model = value;}
		}
		//------------------------------------------------------------------------------
		/// <summary>
		///		EccLevel プロパティ
		/// </summary>
		//------------------------------------------------------------------------------
		public EmEccLevel EccLevel
		{
			get {return eccLevel;}
			set {eccLevel = value;}
		}
		//------------------------------------------------------------------------------
		/// <summary>
		///		Mask プロパティ
		/// </summary>
		//------------------------------------------------------------------------------
		public EmQRMask Mask
		{
			get {return mask;}
			set {mask = value;}
		}
		//------------------------------------------------------------------------------
		/// <summary>
		///		Version プロパティ
		/// </summary>
		//------------------------------------------------------------------------------
		public int Version
		{
			get {return version;}
			set {version = value;}
		}
		//------------------------------------------------------------------------------
		/// <summary>
		///		Reserved プロパティ
		/// </summary>
		//------------------------------------------------------------------------------
		public int Reserved
		{
			get {return reserved;}
			set {reserved = value;}
		}
		//------------------------------------------------------------------------------
		/// <summary>
		///		固定セルサイズを使うプロパティ
		/// </summary>
		//------------------------------------------------------------------------------
		public bool FixedCell
		{
			get {return fixedCell;}
			set {fixedCell = value;}
		}
		//------------------------------------------------------------------------------
		/// <summary>
		///		固定セル幅のプロパティ
		/// </summary>
		//------------------------------------------------------------------------------
		public long CellWidth
		{
			get {return cellWidth;}
			set {cellWidth = value;}
		}
		//------------------------------------------------------------------------------
		/// <summary>
		///		固定セル高さのプロパティ
		/// </summary>
		//------------------------------------------------------------------------------
		public long CellHeight
		{
			get {return cellHeight;}
			set {cellHeight = value;}
		}
		//------------------------------------------------------------------------------
		/// <summary>
		///		プロパティ
		/// </summary>
		//------------------------------------------------------------------------------
		public long CorrectWidth
		{
			get {return correctWidth;}
			set {correctWidth = value;}
		}
		//------------------------------------------------------------------------------
		/// <summary>
		///		プロパティ
		/// </summary>
		//------------------------------------------------------------------------------
		public long CorrectHeight
		{
			get {return correctHeight;}
			set {correctHeight = value;}
		}
		//------------------------------------------------------------------------------
		/// <summary>
		///		プロパティ
		/// </summary>
		//------------------------------------------------------------------------------
		public bool DummyCalcSize
		{
			get {return dummyCalcSize;}
			set {dummyCalcSize = value;}
		}
		//------------------------------------------------------------------------------
		/// <summary>
		///		親QR名プロパティ
		/// </summary>
		//------------------------------------------------------------------------------
		public string ParentQR
		{
			get {return parentQR;}
			set {parentQR = value;}
		}
		//------------------------------------------------------------------------------
		/// <summary>
		///		データ分割方法
		/// </summary>
		//------------------------------------------------------------------------------
		public EmDataDivide DataDivide
		{
			get {return dataDivide;}
			set {dataDivide = value;}
		}
		//------------------------------------------------------------------------------
		/// <summary>
		///		データ設定フラグ
		/// </summary>
		//------------------------------------------------------------------------------
		public bool SetDataFlg
		{
			get {return setDataFlg;}
			set {setDataFlg = value;}
		}
		//------------------------------------------------------------------------------
		/// <summary>
		///		分割数
		/// </summary>
		//------------------------------------------------------------------------------
		public int DivideCount
		{
			get {return divideCount;}
			set {divideCount = value;}
		}
		//------------------------------------------------------------------------------
		/// <summary>
		///		分割番号
		/// </summary>
		//------------------------------------------------------------------------------
		public int DivideSeq
		{
			get {return divideSeq;}
			set {divideSeq = value;}
		}
		//------------------------------------------------------------------------------
		/// <summary>
		///		分割要素リスト
		/// </summary>
		//------------------------------------------------------------------------------
		public ArrayList ChildList
		{
			// The setter replaces the list itself, so a list assigned here from outside is shared,
			// not copied.
			get {return childList;}
			set {childList = value;}
		}
		//------------------------------------------------------------------------------
		/// <summary>
		///		バイナリデータ長
		/// </summary>
		//------------------------------------------------------------------------------
		public int FixedDataLength
		{
			get {return fixedDataLength;}
			set {fixedDataLength = value;}
		}
		//------------------------------------------------------------------------------
		/// <summary>
		///		バイナリデータ
		/// </summary>
		//------------------------------------------------------------------------------
		public byte[] FixedData
		{
			get {return fixedData;}
			set {fixedData = value;}
		}
		//------------------------------------------------------------------------------
		/// <summary>
		///		QRパス
		/// </summary>
		//------------------------------------------------------------------------------
		public string QrPath
		{
			get {return qrPath;}
			set {qrPath = value;}
		}

		//------------------------------------------------------------------------------
		/// <summary>
		///		ダミー表示プロパティ
		/// </summary>
		//------------------------------------------------------------------------------
		public bool DummyInput
		{
			get {return dummyInput;}
			set {dummyInput = value;}
		}
		//------------------------------------------------------------------------------
		/// <summary>
		///		ダミー表示文字種プロパティ
		/// </summary>
		//------------------------------------------------------------------------------
		public EmDummyType DummyDataType
		{
			get {return dummyDataType;}
			set {dummyDataType = value;}
		}
		//------------------------------------------------------------------------------
		/// <summary>
		///		ダミー表示文字長プロパティ
		/// </summary>
		//------------------------------------------------------------------------------
		public int DummyLength
		{
			get {return dummyLength;}
			set {dummyLength = value;}
		}
		#endregion

		#region オブジェクトの状態管理系メソッド
		//------------------------------------------------------------------------------
		/// <summary>
		///		矩形取得
		/// </summary>
		/// <returns>外形矩形</returns>
		//------------------------------------------------------------------------------
		public override Rectangle GetRectangle()
		{
			// The outline comes from the base helper, using the current direction, width and
			// height.
			return base.GetRectangleWithDirection(Direction, Width, Height);
		}
		//------------------------------------------------------------------------------
		/// <summary>
		///		プロパティ変更
		/// </summary>
		/// <param name="before">変化前オブジェクト</param>
		/// <param name="propertyId">変更するプロパティID</param>
		/// <param name="data">変更するデータ</param>
		/// <returns>true:成功</returns>
		//------------------------------------------------------------------------------
		public override bool ChangeProperty(ref ChangeList before, EmPropertyId propertyId, object data)
		{
			int	tInt;
			// Set when the incoming child name is already in ChildList.
			bool IsChild;

			switch (propertyId)
			{
				case EmPropertyId.QrcodeVersion:
					ChangeData.ChangeSub(ref before, propertyId, ref version, data);
					break;
				case EmPropertyId.QrcodeFixedCell:
					ChangeData.ChangeSub(ref before, propertyId, ref fixedCell, data);
					break;
				case EmPropertyId.QrcodeCellWidth:
					ChangeData.ChangeSub(ref before, propertyId, ref cellWidth, data);
					break;
				case EmPropertyId.QrcodeCellHeight:
					ChangeData.ChangeSub(ref before, propertyId, ref cellHeight, data);
					break;
				case EmPropertyId.QrcodeModel:
					// Enum fields pass through the int copy and are cast back after ChangeSub.
					tInt = (int)model;
					ChangeData.ChangeSub(ref before, propertyId, ref tInt, data);
					model = (EmQRModel)tInt;
					break;
				case EmPropertyId.QrcodeMask:
					tInt = (int)mask;
					ChangeData.ChangeSub(ref before, propertyId, ref tInt, data);
					mask = (EmQRMask)tInt;
					break;
				case EmPropertyId.QrcodeDivide:
					ChangeData.ChangeSub(ref before, propertyId, ref divide, data);
					break;
				case EmPropertyId.QrcodeParentQR:
					ChangeData.ChangeSub(ref before, propertyId, ref parentQR, data);
					break;
				case EmPropertyId.QrcodeCorrectWidth:
					ChangeData.ChangeSub(ref before, propertyId, ref correctWidth, data);
					break;
				case EmPropertyId.QrcodeCorrectHeight:
					ChangeData.ChangeSub(ref before, propertyId, ref correctHeight, data);
					break;
				case EmPropertyId.QrcodeEccLevel:
					tInt = (int)eccLevel;
					ChangeData.ChangeSub(ref before, propertyId, ref tInt, data);
					eccLevel = (EmEccLevel)tInt;
					break;
				case EmPropertyId.QrcodeDummyCalcSize:
					ChangeData.ChangeSub(ref before, propertyId, ref dummyCalcSize, data);
					break;
				case EmPropertyId.QrcodeDataDivide:
					tInt = (int)dataDivide;
					ChangeData.ChangeSub(ref before, propertyId, ref tInt, data);
					dataDivide = (EmDataDivide)tInt;
					break;
				case EmPropertyId.QrcodeReserved:
					ChangeData.ChangeSub(ref before, propertyId, ref reserved, data);
					break;

				// Adds a child name without going through ChangeSub. Data must be a string, and a
				// name already present (by string equality) is not added twice. For example, with
				// {"QR1"} in the list, "QR1" leaves it unchanged while "QR2" makes it {"QR1",
				// "QR2"}.
				case EmPropertyId.QrcodeChildName:
					IsChild = false;

					// The foreach casts each entry to string, so the list must hold only strings.
					foreach(string tmpChildName in this.ChildList)
					{
						if((string)data == tmpChildName)
						{
							IsChild = true;
							break;
						}
					}
					if(!IsChild)
						ChildList.Add((string)data);
					break;
					
				case EmPropertyId.QrcodeChildList:
					// Replaces the list reference through ChangeSub rather than merging names into
					// it.
					ChangeData.ChangeSub(ref before, propertyId, ref childList, data);
					break;
				default:
					// IDs not listed here go to CxBar, which in turn passes unknown ones further
					// up.
					return base.ChangeProperty(ref before, propertyId, data);		//元のクラスへ
			}
			// Every ID handled in this switch reports true, including a child name that was
			// already present.
			return true;
		}

		//------------------------------------------------------------------------------
		/// <summary>
		///		プロパティ取得
		/// </summary>
		/// <param name="propertyId">変更するプロパティID</param>
		/// <param name="data">変更するデータ</param>
		/// <returns>true:成功</returns>
		//------------------------------------------------------------------------------
		public override bool GetProperty(EmPropertyId propertyId, ref object data)
		{
			switch (propertyId)
			{
				case EmPropertyId.QrcodeVersion:
					data = version;
					break;
				case EmPropertyId.QrcodeFixedCell:
					data = fixedCell;
					break;
				case EmPropertyId.QrcodeCellWidth:
					data = cellWidth;
					break;
				case EmPropertyId.QrcodeCellHeight:
					data = cellHeight;
					break;
				case EmPropertyId.QrcodeModel:
					data = model;
					break;
				case EmPropertyId.QrcodeMask:
					data = mask;
					break;
				case EmPropertyId.QrcodeDivide:
					data = divide;
					break;
				case EmPropertyId.QrcodeParentQR:
					data = parentQR;
					break;
				case EmPropertyId.QrcodeCorrectWidth:
					data = correctWidth;
					break;
				case EmPropertyId.QrcodeCorrectHeight:
					data = correctHeight;
					break;
				case EmPropertyId.QrcodeEccLevel:
					data = eccLevel;
					break;
				case EmPropertyId.QrcodeDummyCalcSize:
					data = dummyCalcSize;
					break;
				case EmPropertyId.QrcodeDataDivide:
					data = dataDivide;
					break;
				case EmPropertyId.QrcodeReserved:
					data = reserved;
					break;
				// ChildName and ChildList are not read here, so those IDs go to CxBar.
				default:
					return base.GetProperty(propertyId, ref data);		//元のクラスへ
			}
			return true;
		}

		//------------------------------------------------------------------------------
		/// <summary>
		///		コピー
		///		＊ 本インスタンスにオブジェクトをコピーする
		/// </summary>
		/// <param name="obj">ソース</param>
		//------------------------------------------------------------------------------
		public override void Copy(CxBaseClass obj)
		{
			// The source must be a CxQR, or the cast throws.
			CxQR qr = (CxQR)obj;

			divide = qr.divide;
			model = qr.model;
			eccLevel = qr.eccLevel;
			mask = qr.mask;
			version = qr.version;
			reserved = qr.reserved;
			fixedCell = qr.fixedCell;
			cellWidth = qr.cellWidth;
			cellHeight = qr.cellHeight;
			correctWidth = qr.correctWidth;
			correctHeight = qr.correctHeight;
			dummyCalcSize = qr.dummyCalcSize;
			qrPath = qr.qrPath;
			parentQR = qr.parentQR;
			dataDivide = qr.dataDivide;
			// Split state (flag, count and sequence) is copied as plain values.
			setDataFlg = qr.setDataFlg;
			divideCount = qr.divideCount;
			divideSeq = qr.divideSeq;
			// This instance's own list is emptied and refilled, so the two objects keep separate
			// lists holding the same name strings.
			childList.Clear();
			for(int i=0; i<qr.childList.Count; i++)
				childList.Add(qr.childList[i]);
			fixedDataLength = qr.fixedDataLength;
			// With a positive length, a new array the size of the source array is made. The source
			// fixedData must then be non-null.
			if (fixedDataLength>0)
			{
				fixedData = new byte[qr.fixedData.Length];
				Array.Copy(qr.fixedData,0,fixedData,0,fixedData.Length);
			}
			dummyInput = qr.dummyInput;
			dummyDataType = qr.dummyDataType;
			dummyLength = qr.dummyLength;
			// CxBar.Copy runs last and copies the barcode fields and those of the classes above
			// it.
			base.Copy(obj);
		}
		//------------------------------------------------------------------------------
		/// <summary>
		///		クローン
		/// </summary>
		/// <returns>生成したオブジェクト</returns>
		//------------------------------------------------------------------------------
		public override CxBaseClass Clone()
		{
			// A fresh CxQR has null fixedData, so the clone keeps null when the source length is
			// 0.
			CxQR tmpQr = new CxQR();
			tmpQr.Copy(this);
			return tmpQr;
		}

		//------------------------------------------------------------------------------
		/// <summary>
		///		分割データのチェック
		/// </summary>
		/// <param name="parent">親QRﾌﾟﾛﾊﾟﾃｨを持つCxQRｸﾗｽ</param>
		/// <param name="byArray">処理対象の移行用バイト配列</param>
		/// <param name="dataText">QRに記述するﾃｷｽﾄﾃﾞｰﾀを格納した文字列</param>
		/// <returns>true:成功 false:失敗</returns>
		//------------------------------------------------------------------------------
		public bool CheckDivideData(CxQR parent, byte[] byArray, string dataText)
		{
			// A new QRLib is made for each check, and its result is returned as is.
			QRLib qrLib = new QRLib();

			return qrLib.CheckDivideData(parent, byArray, dataText);
		}
		//------------------------------------------------------------------------------
		/// <summary>
		///		一文字ずつデータのチェック
		/// </summary>
		/// <param name="parent">親QRﾌﾟﾛﾊﾟﾃｨを持つCxQRｸﾗｽ</param>
		/// <param name="byArray">処理対象の移行用バイト配列</param>
		/// <param name="dataText">QRに記述するﾃｷｽﾄﾃﾞｰﾀを格納した文字列</param>
		/// <returns>true:成功 false:失敗</returns>
		//------------------------------------------------------------------------------
		public bool CheckOneByOneData(CxQR parent, byte[] byArray, string dataText)
		{
			QRLib qrLib = new QRLib();
			// The trailing true is passed to QRLib unchanged.
			return qrLib.CheckOneByOneData(parent, byArray, dataText, true);
		}
		//------------------------------------------------------------------------------
		/// <summary>
		///		ﾌｧｲﾙ名指定のQRでﾌｧｲﾙを読み込みﾊﾞｲﾄ配列へ
		/// </summary>
		/// <param name="byteArray">ﾌｧｲﾙの全内容を格納したﾊﾞｲﾄ配列</param>
		/// <returns>true:成功 false:失敗</returns>
		//------------------------------------------------------------------------------
		public bool GetDataByte(ref byte[] byteArray, string path, string fileName, Encoding encoding)
		{
			string tmpFilePath = null;

			// An empty file name fails at once, before any file lookup.
			if(fileName == string.Empty)
				return false;

			// FindFile fills tmpFilePath from path and fileName, and any return value other than 0
			// is treated as failure.
			GetFile getFile = new GetFile();
			//指定されたﾊﾟｽ、ﾌｧｲﾙを探す。
			long ret = getFile.FindFile(ref tmpFilePath, path, fileName, true);

			if(ret != 0)
				return false;

			//読めるか調べる
			ret = getFile.ReadCheck(tmpFilePath);

			// The found path must also pass ReadCheck with 0 before it is opened.
			if(ret != 0)
				return false;

			// The bytes are read straight from the reader's BaseStream into an array sized to the
			// stream length, so the given encoding does not change them.
			try
			{
				//StreamReaderを作る
				StreamReader sr = new StreamReader(tmpFilePath, encoding);
				//byteArrayに書き込むbyte数を取得する
				byteArray = new Byte[sr.BaseStream.Length];
				//byteArrayにbyte列を格納する
				sr.BaseStream.Read(byteArray, 0, byteArray.Length);

				// Closing the reader also closes the file.
				sr.Close();

				return true;
			} // end try
			catch
			{
				// Any exception while opening or reading gives false.
				return false;
			} // end catch
		}




		#endregion

	} // end class
}
