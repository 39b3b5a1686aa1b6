/*
 * Text field that fills its text from data. SetData accepts strings, SetDummyData copies the
 * stored dummy text, LoadDataFile reads a file into Text, and Clear withdraws the recorded text
 * change and empties the text on the underlying CxText directly. The address properties keep their
 * values in the base class's in-fields for plain text fields, but pass through to the base
 * properties when the object is a CnDataField. Problems with file names, files or data are
 * reported through CoReports.WriteLogMethod and WriteLogProperty with CnException keys.
 */
namespace Alvovia.CnDraw.Object {
	using System.ComponentModel;
	using System;
	using System.Text;
	using System.IO;
	using Alvovia.CxCommon.Change;
	using Alvovia.CxCommon.Util;
	using Alvovia.CnDraw.ExceptionInfo;


	/// <summary>
	///	 テキストフィールドを表します。
	/// </summary>
	/// <remarks>
	///	 テキストフィールドとは、テキストのみ表示できる文字列です。
	/// </remarks>
	public class CnTextField : CnText, IField {

		/// <summary>
		///  テキストフィールドクラスの新しいインスタンスを初期化します。
		/// </summary>
		internal CnTextField() : base() {
			//noop
		}

		#region プロパティ
		/// <summary>
		///	 文字の開始位置(Address)を取得または設定します。
		/// </summary>
		public long StartColumn {
			get {
				// Plain text fields read the stored inStartColumn value directly, and only a
				// CnDataField goes through the base property. The other address properties below
				// follow the same split for both get and set.
				if (this is CnDataField == false) {
					return base.inStartColumn;
				}
				return base.StartColumn;

			}
			set {
				if (this is CnDataField == false) {
					base.inStartColumn = value;
				} else {
					base.StartColumn = value;
				}
			}
		}

		/// <summary>
		///	 行の開始位置(Address)を取得または設定します。
		/// </summary>
		public long StartRow {
			get {
				if (this is CnDataField == false) {
					return base.inStartRow;
				}
				return base.StartRow;
			}
			set {
				if (this is CnDataField == false) {
					base.inStartRow = value;
				} else {
					base.StartRow = value;
				}
			}
		}

		/// <summary>
		///	 文字の終了位置(Address)を取得または設定します。
		/// </summary>
		public long EndColumn {
			get {
				if (this is CnDataField == false) {
					return base.inEndColumn;
				}
				return base.EndColumn;
			}
			set {
				if (this is CnDataField == false) {
					base.inEndColumn = value;
				} else {
					base.EndColumn = value;
				}
			}
		}

		/// <summary>
		///	 行の終了位置(Address)を取得または設定します。
		/// </summary>
		public long EndRow {
			get {
				if (this is CnDataField == false) {
					return base.inEndRow;
				}
				return base.EndRow;
			}
			set {
				if (this is CnDataField == false) {
					base.inEndRow = value;
				} else {
					base.EndRow = value;
				}
			}
		}

		/// <summary>
		///	 文字の数(Address)を取得します。
		/// </summary>
		public long NumColumns {
			get {
				if (this is CnDataField == false) {
					return base.inNumColumns;
				}
				return base.NumColumns;
			}
			set {
				if (this is CnDataField == false) {
					base.inNumColumns = value;
				} else {
					base.NumColumns = value;
				}
			}
		}

		/// <summary>
		///	 行の数(Address)を取得します。
		/// </summary>
		public long NumRows {
			get {
				if (this is CnDataField == false) {
					return base.inNumRows;
				}
				return base.NumRows;
			}
			set {
				if (this is CnDataField == false) {
					base.inNumRows = value;
				} else {
					base.NumRows = value;
				}
			}
		}

		/// <summary>
		///	 フィールドのＩＤを取得します。
		/// </summary>
		public int FieldId {
			get {
				// Read-only; the stored object field number is cast to int.
				return (int)GetProperty(EmPropertyId.ObjectFieldNo);
			}
		}

		/// <summary>
		///	 URL を取得または設定します。
		/// </summary>
		/// <value>
		///	 URLが格納されている。
		/// </value>
		/// <remarks>
		/// 		今後は各フィールドオブジェクトのLoadDataFileメソッドを使用してください。
		/// </remarks>
		[EditorBrowsable(EditorBrowsableState.Never)]
		[Obsolete("今後は各フィールドオブジェクトのLoadDataFileメソッドを使用してください。", false)]
		public string URL {
			get {
				// Hidden from editors and marked obsolete with a warning, not an error. GetURL and
				// SetURL read and write the same property without the attribute.
				return (string)GetProperty(EmPropertyId.ObjectUrl); 
			}
			set {
				CoReports.NullCheck(value);
				ChangeProperty(EmPropertyId.ObjectUrl, value); 
			}
		}
		#endregion

		/// <summary>
		/// 文字が格納されたデータファイルを読み込みます。
		/// </summary>
		/// <param name="fileName">ファイル名</param>
		public void LoadDataFile(String fileName) {
			// Passes Encoding.Default to the virtual overload, so subclass overrides of that
			// overload apply here too.
			LoadDataFile(fileName, Encoding.Default);
		}

		/// <summary>
		/// 文字が格納されたデータファイルを読み込みます。
		/// </summary>
		/// <param name="fileName">ファイル名</param>
		/// <param name="encoding">ファイルを読み込むコードページ名</param>
		public virtual void LoadDataFile(String fileName, Encoding encoding) {

			// List fields are handed to CnListField's one-argument LoadDataFile, and the encoding
			// argument is not used on that path.
			if (this is CnListField) {
				((CnListField)this).LoadDataFile(fileName);
				return;
			}

			// 引数のnullチェック
			CoReports.NullCheck(fileName);

			System.Diagnostics.StackTrace stackTrace = new System.Diagnostics.StackTrace(false);
			System.Reflection.MethodBase method = stackTrace.GetFrame(0).GetMethod();

			
			//ファイル情報取得クラス
			GetFile func = new GetFile();
			// Cleared before the file lookups and the reported calls below.
			CoReports.Logger.outLogFlg = false;

			//データファイルへのパス
			string inDatafile = "";
			string url = "";
			// An empty name is reported with the no-file-name key.
			if (fileName == string.Empty) {
				CoReports.WriteLogMethod(1, fileName, new CnException(CnException.ERR_INVALID_PROPERTYNOFILENAME));
			}
			StreamReader sr;

			// テンポラリファイル
			WorkFile workFile = null;

			// FindFile resolves fileName against the document's DataPath into inDatafile, and the
			// code treats 0 as found. On any other result, FindUrlFile gets a second try using the
			// document's WorkFile, and a 0 from it also counts as found.
			long checkFile = func.FindFile(ref inDatafile, this.cnLayer.CnPage.CnForm.CnDraw.DataPath, fileName, true);

			if (checkFile != 0) {
				if (func.FindUrlFile(cnLayer.CnPage.CnForm.CnDraw.WorkFile, ref inDatafile, cnLayer.CnPage.CnForm.CnDraw.DataPath, fileName) == 0) {
					checkFile = 0;
				}
			}
			//設定ファイル名チェック
			if (checkFile == -1) {
				CoReports.WriteLogMethod(1, fileName, new CnException(CnException.ERR_NOTDATAFILE));
			} else if (checkFile == -2) {
				CoReports.WriteLogMethod(1, fileName, new CnException(CnException.ERR_OPENDATAEXCEPTION));
			}

			try {
				sr = new StreamReader(inDatafile, encoding);
				// The text returned by StreamReadText becomes Text, and the reader is closed
				// before that assignment.
				url = func.StreamReadText(sr);
				sr.Close();

				this.Text = url;

				CoReports.WriteLogMethod(1, "", null);
			} catch (Exception e) {
				// Failures while reading or assigning are passed to WriteLogMethod here instead of
				// being rethrown. Success is logged with a null exception.
				CoReports.WriteLogMethod(1, "", e);
			} finally {
				if (workFile != null) {
					workFile.Dispose();
				}	
			}

		}

		/// <summary>
		/// ダミーデータを設定します。
		/// </summary>
		/// <exception cref="CnException">
		///	ArgumentException</br>
		///					引数が正しくない場合。</br>
		///	CnException
		///					メソッドの実行に失敗しました。
		/// </exception>
		public virtual void SetDummyData()	{
			// Replaces the current text with the stored TextDummyData property.
			this.Text =(string)this.GetProperty(EmPropertyId.TextDummyData);
		}
		
		/// <summary>
		/// テキストフィールドにデータを設定します。
		/// </summary>
		/// <param name="data">データ</param>
		/// <exception cref="CnException">
		///	ArgumentException</br>
		///					引数が正しくない場合。</br>
		///	CnException
		///					メソッドの実行に失敗しました。
		/// </exception>
		public virtual void SetData(Object data) {
			// Only strings are accepted. Null and every other type go to the error report with the
			// invalid-data key.
			if (data is String) {
				this.Text = (string) data;
			} else {
				CoReports.WriteLogProperty(1, data, new CnException(CnException.ERR_INVALID_PROPERTYDATA));
			}
			return;
		}

		/// <summary>
		/// テキストフィールドに設定されたデータをクリアする。
		/// </summary>
		/// <exception cref="CnException">
		///	ArgumentException</br>
		///					引数が正しくない場合。</br>
		///	CnException
		///					メソッドの実行に失敗しました。
		/// </exception>
		public virtual void Clear()	{

			//前回のデータ投入時に登録されたDataListを取り消し
			PropertyControl.DeleteChangeIdData((long)this.cxObject.ObjectID,EmPropertyId.TextText,this.UpdateDataList);
			((Alvovia.CxCommon.Fed.Object.CxText)this.cxObject).Text = System.String.Empty;
		}
		#region 内部メソッド

		/// <summary>
		/// テキストフィールドからURLプロパティを取得します。
		/// </summary>
		/// <returns>URLプロパティ</returns>
		internal string GetURL() {
			return (string)GetProperty(EmPropertyId.ObjectUrl);
		}

		/// <summary>
		/// URLプロパティを設定します。
		/// </summary>
		/// <param name="url">プロパティ情報</param>
		internal void SetURL(string url) {
			// Internal counterpart of the URL setter without the Obsolete attribute, so internal
			// callers compile without the warning.
			CoReports.NullCheck(url);
			ChangeProperty(EmPropertyId.ObjectUrl, url); 
		}
		#endregion

	}
}
