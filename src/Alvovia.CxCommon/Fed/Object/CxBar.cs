/*
 * Holds the settings of a barcode object: its input bytes and their length, whether those bytes
 * are text or a file name, the adjust method, the colour and a dummy string. Edits arrive through
 * ChangeProperty, keyed by EmPropertyId, and each value is handed to ChangeData.ChangeSub together
 * with the before list. IDs not handled here are passed up to the base class, and GetProperty
 * reads the same IDs back. Strings and bytes are converted one character to one byte by
 * ChangeByteArray and ChangeString. GetDataFromFile relies on that conversion to read the input
 * bytes as a path when the data type is a file name.
 */
using System;
using System.IO;
using System.Drawing;
using System.Windows.Forms;
using System.Drawing.Text;
using System.Drawing.Imaging;
using Alvovia.CxCommon.Change;

namespace Alvovia.CxCommon.Fed.Object
{
	/// <summary>
	/// Barcodeクラス
	/// </summary>
	public class CxBar : CxObject
	{
		// バーコードリテラル
		bool		isField;						// 固定位置/可変位置

		/// <summary>
		/// Raw barcode data, one byte per character when it is set from a string. It stays null
		/// until it is first set, since neither the field nor the constructor gives it a value.
		/// </summary>
		byte[]		inputData;						// 入力データ
		/// <summary>
		/// The BarInputData change keeps this equal to inputData.Length, but it can also be set on
		/// its own through InputDataLength or BarInputDataLength.
		/// </summary>
		int			inputDataLength;				// 入力データ長
		/// <summary>
		/// When this is EmDataType.FileName, GetDataFromFile reads inputData as a file path instead
		/// of as barcode content.
		/// </summary>
		EmDataType	inputDataType;					// 入力データ種別

		EmBarAdjustType adjustType;					// 調整方法
		Color		barcodeColor = Color.Black;		// バーコードの色

		string		dummyData = string.Empty;		// ダミー文字列

		#region コンストラクタ、デストラクタ
		//------------------------------------------------------------------------------
		/// <summary>
		///		コンストラクタ
		/// </summary>
		//------------------------------------------------------------------------------
		public CxBar() : base()
		{
			// By default the adjust method is output dpi and the input is treated as text;
			// inputData stays null.
			adjustType = EmBarAdjustType.OutputDpi;
			inputDataType = EmDataType.Text;

			barcodeColor = Color.Black;
			dummyData = string.Empty;
		}
		#endregion

		#region Dispose
		//------------------------------------------------------------------------------
		/// <summary>
		///		Objectルーチン
		/// </summary>
		//------------------------------------------------------------------------------
		public override void Dispose()
		{
			// This class has nothing of its own to release, so the work is left to the base class.
			base.Dispose();
		}
		#endregion

		#region プロパティ
		//------------------------------------------------------------------------------
		/// <summary>
		///		IsField プロパティ
		/// </summary>
		//------------------------------------------------------------------------------
		public bool IsField
		{
			get {return isField;}
			set {isField = value;}
		}
		//------------------------------------------------------------------------------
		/// <summary>
		///		InputData プロパティ
		/// </summary>
		//------------------------------------------------------------------------------
		public byte[] InputData
		{
			get {return inputData;}
			set {inputData = value;}
		}
		//------------------------------------------------------------------------------
		/// <summary>
		///		InputDataLength プロパティ
		/// </summary>
		//------------------------------------------------------------------------------
		public int InputDataLength
		{
			get {return inputDataLength;}
			set {inputDataLength = value;}
		}
		//------------------------------------------------------------------------------
		/// <summary>
		///		InputDataType プロパティ
		/// </summary>
		//------------------------------------------------------------------------------
		public EmDataType InputDataType
		{
			get {return inputDataType;}
			set {inputDataType = value;}
		}

		//------------------------------------------------------------------------------
		/// <summary>
		///		AdjustType プロパティ
		/// </summary>
		//------------------------------------------------------------------------------
		public EmBarAdjustType AdjustType
		{
			get {return adjustType;}
			set {adjustType = value;}
		}
		//------------------------------------------------------------------------------
		/// <summary>
		///		BarcodeColor プロパティ
		/// </summary>
		//------------------------------------------------------------------------------
		public Color BarcodeColor
		{
			get {return barcodeColor;}
			set {barcodeColor = value;}
		}
		//------------------------------------------------------------------------------
		/// <summary>
		///		DummyData プロパティ
		/// </summary>
		//------------------------------------------------------------------------------
		public string DummyData
		{
			get {return dummyData;}
			set {dummyData = value;}
		}
		#endregion

		#region オブジェクトの状態管理系メソッド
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
			// Scratch int for passing enum fields through ChangeSub; the result is cast back to
			// the enum after the call.
			int	tInt;
			
			switch (propertyId)
			{
				case EmPropertyId.BarIsField:
					ChangeData.ChangeSub(ref before, propertyId, ref isField, data);
					break;
				// When both the field and the value are null there is nothing to change, so no
				// call is made. Otherwise a null field is first replaced by an empty array so that
				// ChangeSub always receives an array. A string value is turned into bytes with
				// ChangeByteArray, and a null value becomes an empty array. For example, "12"
				// becomes {0x31, 0x32}.
				case EmPropertyId.BarInputData:
					if (inputData != null || data != null)
					{
						if (inputData == null)
						    inputData = new byte[0];
						if(data is string)
							ChangeData.ChangeSub(ref before, propertyId, ref inputData,  ChangeByteArray((string)data));
						else
						{
						    if (data == null)
							    data = new byte[0];
							ChangeData.ChangeSub(ref before, propertyId, ref inputData, data);
						}
						// The length follows the new array directly and is not passed through
						// ChangeSub.
						inputDataLength = inputData.Length;
					}
					break;
				case EmPropertyId.BarInputDataLength:
					ChangeData.ChangeSub(ref before, propertyId, ref inputDataLength, data);
					break;
				case EmPropertyId.BarInputDataType:
					// The enum cannot be passed by reference as an int, so a copy goes in and
					// whatever ChangeSub leaves in tInt is cast back.
					tInt = (int)inputDataType;
					ChangeData.ChangeSub(ref before, propertyId, ref tInt, data);
					inputDataType = (EmDataType)tInt;
					break;
				case EmPropertyId.BarAdjustType:
					tInt = (int)adjustType;
					ChangeData.ChangeSub(ref before, propertyId, ref tInt, data);
					adjustType = (EmBarAdjustType)tInt;
					break;
				case EmPropertyId.BarBarcodeColor:
				// This ID from the editing screen changes the same barcode colour field.
				case EmPropertyId.GraphicFillColor:		// fed編集画面対応
					ChangeData.ChangeSub(ref before, propertyId, ref barcodeColor, data);
					break;
				case EmPropertyId.BarDummyData:
					ChangeData.ChangeSub(ref before, propertyId, ref dummyData, data);
					break;
				default:
					// Any other ID is left to the base class, and the base class's result is
					// returned in place of true.
					return base.ChangeProperty(ref before, propertyId, data);		//元のクラスへ
			}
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
				case EmPropertyId.BarIsField:
					data = isField;
					break;
				case EmPropertyId.BarInputData:
					// Input data is handed out as a string built by ChangeString, not as the
					// stored bytes. A null array gives an empty string.
					if(inputData == null)
						data = "";
					else
						data = ChangeString(inputData);
					break;
				case EmPropertyId.BarInputDataLength:
					data = inputDataLength;
					break;
				case EmPropertyId.BarInputDataType:
					data = inputDataType;
					break;
				case EmPropertyId.BarAdjustType:
					data = adjustType;
					break;
				case EmPropertyId.BarBarcodeColor:
					data = barcodeColor;
					break;
				case EmPropertyId.BarDummyData:
					data = dummyData;
					break;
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
			CxBar bar = (CxBar)obj;

			isField = bar.isField;
			// The length is taken from the source property and that many bytes are copied. The
			// source array must therefore hold at least inputDataLength bytes, or Array.Copy
			// throws.
			inputDataLength = bar.InputDataLength;
			// With a length of zero the inputData of this instance becomes empty, or null like the source.
			if (inputDataLength>0)
			{
				// A new array is made so that this instance does not share its bytes with the
				// source.
				inputData = new byte[inputDataLength];
				Array.Copy(bar.inputData,0,inputData,0,inputData.Length);
			}
			else
				inputData = (bar.inputData == null) ? null : new byte[0];
			inputDataType = bar.inputDataType;
			adjustType = bar.adjustType;
			barcodeColor = bar.barcodeColor;
			dummyData = bar.dummyData;
			// Base fields are copied after the barcode fields.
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
			// Copy overwrites every constructor default, so the clone matches this instance field
			// by field.
			CxBar cxBar = new CxBar();
			cxBar.Copy(this);
			return cxBar;
		}

		/// <summary>
		/// 文字列を byte[] にする
		/// </summary>
		public static byte[] ChangeByteArray(string data)
		{
			// Each char is cast to a byte, which keeps only its low 8 bits. "AB" gives {65, 66},
			// while a char above U+00FF loses its upper bits.
			char[] ca = data.ToCharArray();
			byte[] by = new byte[ca.Length];
			for(int i=0; i<by.Length; i++)
				by[i] = (byte)ca[i];
			return by;
		}

		/// <summary>
		/// byte[] を文字列にする
		/// </summary>
		public static string ChangeString(byte[] data)
		{
			// Each byte becomes the char with the same value, 0 to 255. This reverses
			// ChangeByteArray for text whose chars all lie in that range.
			string str="";
			for(int i=0; i<data.Length; i++)
				str += (char)data[i];
			return str;
		}

		/// <summary>
		/// 外部ファイルをバーコードのデータとして使う場合、データを取得する
		/// </summary>
		/// <returns></returns>
		public byte[] GetDataFromFile()
		{
			byte[] pdata = null;
			try
			{
				// For any other data type nothing is read and null is returned.
				if(InputDataType == EmDataType.FileName)
				{
					//--- データ入力の場合 ---
					string path = ChangeString(InputData);

					// ファイルをオープンする
					FileStream barFile = File.OpenRead(path);
					// データを格納する
					pdata = new byte[barFile.Length];
					// The file is read with a single Read call into an array sized to the file
					// length.
					barFile.Read(pdata,0,pdata.Length);
					barFile.Close();
				}
			}
			catch(FileNotFoundException) { }
			catch(ArgumentNullException) { }
			// Null here means the type was not a file name, the file was not found, or the path
			// was null. Other I/O exceptions are not caught and reach the caller.
			return pdata;
		}
		#endregion
	}
}
