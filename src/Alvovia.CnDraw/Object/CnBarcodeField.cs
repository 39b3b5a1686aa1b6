/*
 * Barcode field object whose content can be set from a string, from its dummy-data property, or by
 * reading a text file. LoadDataFile resolves the name first under the draw's DataPath and then
 * through the draw's WorkFile. It reads the whole file with the chosen encoding, assigns the text
 * to Data, and reports each failure through CoReports. Clear removes runtime input data recorded
 * for this object in UpdateDataList and nulls the CxBarcode input. URLBarData writes the
 * input-data property and validates it, reporting against the path held in ObjectUrl.
 */
using System;
using System.ComponentModel;
using System.IO;
using System.Text;

using Alvovia.CxCommon;
using Alvovia.CxCommon.Fed;
using Alvovia.CxCommon.Fed.Object;
using Alvovia.CxCommon.Util;
using Alvovia.CxCommon.Change;
using Alvovia.CnDraw;
using Alvovia.CnDraw.ExceptionInfo;
using Alvovia.CnDraw.ExceptionInfo.URL;

namespace Alvovia.CnDraw.Object
{
	#region CnBarcodeField

	/// <summary>
	/// バーコード型フィールドオブジェクト。
	/// </summary> 
	/// <since>1.0</since>
	/// <version>1.0</version>
	public class CnBarcodeField : CnBarcode, IField
	{
		#region フィールド はありません

		#endregion フィールド

		#region コンストラクタ

		/// <summary>
		/// ユーザが、オブジェクトインスタンスを直接インスタンスすることは出来ません。
		/// </summary>
		/// <since>1.0</since>
		internal CnBarcodeField()
		{
		}
	
		#endregion コンストラクタ

		#region 公開プロパティ

		/// <summary>
		/// フィールドオブジェクトのアイテム番号をint型で取得します。
		/// </summary>
		/// <since>1.0</since>
		/// <version>1.0</version>
		public int FieldId
		{
			get
			{
				// Unboxes the ObjectFieldNo property, so the stored value must be a boxed int for
				// the cast to succeed.
				return (int) GetProperty(EmPropertyId.ObjectFieldNo);
			}
		}

		/// <summary>
		/// データファイルのパス名をstring型で設定・取得します。 
		/// </summary>
		/// <since>1.0 ※ プロパティ名,場所,戻り値を変更 ※ 1.6 Obsolete属性付加</since>
		/// <version>1.0</version>
		[Obsolete("今後は各フィールドオブジェクトのLoadDataFileメソッドを使用してください。")]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public string URL
		{
			get
			{
				return (string) GetProperty(EmPropertyId.ObjectUrl);
			}
			
			set
			{
				// Null is rejected before the path reaches ChangeProperty.
				CoReports.NullCheck(value);
				ChangeProperty(EmPropertyId.ObjectUrl, value);
			}
		}
		#endregion 公開プロパティ

		#region 公開メソッド

		/// <summary>
		/// データファイルを読み込みます。
		/// </summary>
		/// <param name="fileName">
		/// 使われる文字列は 読み込みファイル名
		/// </param>
		/// <since>1.0</since>
		/// <version>1.0</version>
		public void LoadDataFile(string fileName)
		{
			// Delegates to the two-argument overload with the platform default encoding.
			LoadDataFile(fileName, Encoding.Default);
		}
		
		/// <summary>
		/// データファイルを読み込みます。
		/// </summary>
		/// <param name="fileName">
		/// 使われる文字列は 読み込みファイル名
		/// </param>
		/// <since>2.0</since>
		/// <version>2.0</version>
		public virtual void LoadDataFile(string fileName, Encoding encoding)
		{
			CoReports.NullCheck(fileName);

			GetFile getFile = new GetFile();

			// Logging output is switched off while the file is found and read, and switched back
			// on after the try block.
			CoReports.Logger.outLogFlg = false;

			string filePath = "";
			string text = "";
			if (string.Empty == fileName)
			{
				CoReports.WriteLogMethod(1, fileName,new CnException("Alvovia.CnDraw.Error.InvalIdPropertyNoFileName"));
			}

			StreamReader sr;
			// FindFile writes the resolved path into filePath. A result of 0 counts as found, and
			// any other result triggers the work-file lookup below.
			long res = getFile.FindFile(ref filePath, cnLayer.CnPage.CnForm.CnDraw.DataPath, fileName, true);
			WorkFile work = null;
			if (res != 0)
			{
				// Fallback lookup through the draw's WorkFile. Success here resets the code to 0,
				// so neither error below is reported.
				if (getFile.FindUrlFile(this.cnLayer.CnPage.CnForm.CnDraw.WorkFile, ref filePath, cnLayer.CnPage.CnForm.CnDraw.DataPath, fileName) == 0)
				{
					res = 0;
				}
			}

			// -1 is reported as NotDataFile and -2 as OpenDataException; other nonzero codes are
			// not reported here.
			if (res == -1)
			{
				CoReports.WriteLogMethod(1, fileName, new CnException("Alvovia.CnDraw.Error.NotDataFile"));
			}
			else if (res == -2)
			{
				CoReports.WriteLogMethod(1, fileName, new CnException("Alvovia.CnDraw.Error.OpenDataException"));
			}

			try
			{
				// Any exception from opening or reading the file is caught and passed to
				// WriteLogMethod along with the file name.
				sr = new StreamReader(filePath, encoding);
				text = getFile.StreamReadText(sr);

				sr.Close();

				// The entire file text becomes the barcode data; a successful load is then logged
				// with a null exception.
				Data = text;

				CoReports.WriteLogMethod(1, "", null);
			}
			catch(Exception exc)
			{
				CoReports.WriteLogMethod(1, fileName, exc);
			}
			finally
			{
				if (work != null) {work.Dispose();};
			}

			// Restores the logging flag that was cleared at the start of the load.
			CoReports.Logger.outLogFlg = true;
		}

		/// <summary>
		/// フィールドオブジェクトにダミーデータをセットします。
		/// ロケール値PrintDraw.Generate.Dummy.Dataをセットします。
		/// </summary>
		/// <since>1.5 ※ メソッド名変更</since>
		/// <version>1.0</version>
		public void SetDummyData()
		{
			// Reads the BarDummyData property and assigns it through Data.
			Data = (string) GetProperty(EmPropertyId.BarDummyData);
		}

		/// <summary>
		/// バーコード型フィールドオブジェクトにデータをセットします。
		/// </summary>
		/// <param name="data">
		/// データをstring型で指定しセットします。
		/// </param>
		/// <since>1.0</since>
		/// <version>1.0</version>
		public void SetData(object data)
		{
			// Only a string is accepted. Null and other types are reported as InvalIdPropertyData,
			// and Data is not assigned.
			if (data is string)
			{
				Data = (string) data;
			}
			else
			{
				CoReports.WriteLogProperty(1, data, new CnException("Alvovia.CnDraw.Error.InvalIdPropertyData"));
			}
		}

		/// <summary>
		/// 実行時に変更した式や変数等の各フィールドの浮動データをクリアします。
		/// </summary>
		/// <since>2.0</since>
		/// <version>2.0</version>
		public void Clear()
		{
			//浮動データの削除
			PropertyControl.DeleteChangeIdData((long)this.cxObject.ObjectID, EmPropertyId.BarInputData, this.UpdateDataList);

			(this.cxObject as CxBarcode).InputData = null;
		}

		#endregion 公開メソッド

		#region 内部メソッド

		/// <summary>
		/// url属性に文字列が存在する場合のバーコードイメージをセットします。
		/// </summary>
		/// <param name="barData">
		/// データへのパス
		/// </param>
		/// <since>1.1</since>
		/// <version>1.2</version>
		internal void URLBarData(string barData)
		{
			// Stores barData itself as the input-data property, so the CxBarcode validates this
			// value. A negative ValidDataCheck result is logged at level 3 with the ObjectUrl
			// path.
			ChangeProperty(EmPropertyId.BarInputData, barData);

			if (((CxBarcode)cxObject).ValidDataCheck() < 0)
			{
				CoReports.WriteLogMethod(3, GetURL(), new CnURLInvalidDataException());
			}
		}

		/// <summary>
		/// フィールドオブジェクトに指定したデータファイルのパス名を取得します。
		/// </summary>
		/// <returns>
		/// データファイルのパス名を返します。
		/// </returns>
		/// <since>1.2</since>
		/// <version>1.2</version>
		internal string GetURL()
		{
			// Reads the same ObjectUrl property that the obsolete URL property exposes.
			return (string)GetProperty(EmPropertyId.ObjectUrl);
		}

		/// <summary>
		/// フィールドオブジェクトにデータファイルを設定します。
		/// </summary>
		/// <param name="url">
		/// データファイルへのパス
		/// </param>
		/// <since>1.2</since>
		/// <version>1.2</version>
		internal void SetURL(string url)
		{
			// Same null check and property change as the URL setter, available to internal
			// callers.
			CoReports.NullCheck(url);
			ChangeProperty(EmPropertyId.ObjectUrl, url);
		}

		#endregion 内部メソッド
	}

	#endregion CnBarcodeField
}
