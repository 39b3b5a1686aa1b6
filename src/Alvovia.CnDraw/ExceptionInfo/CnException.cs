/*
 * Defines the library's base exception, whose text is looked up by key in a string table rather
 * than passed in. Each constructor first builds a StringTable from the resource base name and this
 * assembly, then stores the looked-up text in errorMassage, which the overridden Message returns.
 * Derived exceptions rely on the parameterless constructor running first and then call
 * SetErrorMassage with their own key, so the last key set wins. SetExceptionMessage appends a
 * wrapped exception's type and message after the looked-up text.
 */
using System;
using System.Reflection;
using Microsoft.Win32;
using Alvovia.CxCommon.Util;


namespace Alvovia.CnDraw.ExceptionInfo {

	/// <summary>
	/// 全般的な例外クラス.
	/// </summary>
	public class CnException : Exception {

		/// <summary>
		/// Resource base name that every constructor passes, together with the executing assembly,
		/// to the StringTable it creates.
		/// </summary>
		private const string BASENAME_DEFAULT = "Alvovia.CnDraw.ExceptionInfo.res.StringTable";

    #region エラーメッセージ定義
    //コネクタエラー
	internal const string ERR_INVALIDPROPERTY = "Alvovia.CnDraw.Error.InvalIdProperty";
	internal const string ERR_INDEX = "Alvovia.CnDraw.Error.Index";
	internal const string ERR_OBJECT_NOTFOUND = "Alvovia.CnDraw.Error.ObjectNotFound";
	internal const string ERR_LAYER_NOTFOUND = "Alvovia.CnDraw.Error.LayerNotFound";
	internal const string ERR_PAGE_NOTFOUND = "Alvovia.CnDraw.Error.PageNotFound";
	internal const string ERR_INVALID_ANGLE = "Alvovia.CnDraw.Error.InvalIdAngle";
	internal const string ERR_INVALID_MINIMUMBARWIDTH = "Alvovia.CnDraw.Error.InvalIdMinimumBarWidth";
	internal const string ERR_BARCODE_CHAR = "Alvovia.CnDraw.Error.BarcodeChar";
	internal const string ERR_BARCODE_LENGTH = "Alvovia.CnDraw.Error.BarcodeLength";
	internal const string ERR_INVALID_ROUNDSIZE = "Alvovia.CnDraw.Error.InvalIdRoundSize";
	internal const string ERR_INVALID_TEXT = "Alvovia.CnDraw.Error.InvalIdText";
	internal const string ERR_INVALID_REPLACECHARA = "Alvovia.CnDraw.Error.InvalIdReplaceCharacter";
	internal const string ERR_INVALID_DATADIVIDE = "Alvovia.CnDraw.Error.InvalIdDataDivide";
	internal const string ERR_INVALID_ADJUSTTYPE = "Alvovia.CnDraw.Error.InvalIdAdjustType";
	internal const string ERR_INVALID_CELLWIDTH = "Alvovia.CnDraw.Error.InvalIdCellWidth";
	internal const string ERR_INVALID_CELLHEIGHT = "Alvovia.CnDraw.Error.InvalIdCellHeight";
	internal const string ERR_INVALID_CORRECTWIDTH = "Alvovia.CnDraw.Error.InvalIdCorrectWidth";
	internal const string ERR_INVALID_CORRECTHEIGHT = "Alvovia.CnDraw.Error.InvalIdCorrectHeight";
	internal const string ERR_INVALID_ECCLEVEL = "Alvovia.CnDraw.Error.InvalIdEccLevel";
	internal const string ERR_INVALID_SIZE = "Alvovia.CnDraw.Error.InvalIdSize";
	internal const string ERR_INVALID_PROPERTYFONTSIZE = "Alvovia.CnDraw.Error.InvalPropertyFontSize";
	internal const string ERR_INVALID_METHODS = "Alvovia.CnDraw.Error.InvalIdMethods";
	internal const string ERR_INVALID_EXISTSCHILD = "Alvovia.CnDraw.Error.InvalIdExistsChild";
	internal const string ERR_INVALID_QRDIVIDEOVER = "Alvovia.CnDraw.Error.InvalIdQRDivideOver";
	internal const string ERR_INVALID_QROTHERCHILD = "Alvovia.CnDraw.Error.InvalIdQROtherChild";
	internal const string ERR_INVALID_NOTEXISTSCHILD = "Alvovia.CnDraw.Error.InvalIdNotExistsChild";
	internal const string ERR_INVALID_QRADDCHILD = "Alvovia.CnDraw.Error.InvalIdQRAddChild";
	internal const string ERR_INVALID_QRREMOVECHILD = "Alvovia.CnDraw.Error.InvalIdQRRemoveChild";
	internal const string ERR_INVALID_QRNOTDIVIDE = "Alvovia.CnDraw.Error.InvalIdQRNotDivide";
	internal const string ERR_INVALID_PROPERTYNOFILENAME = "Alvovia.CnDraw.Error.InvalIdPropertyNoFileName";
	internal const string ERR_NOTDATAFILE = "Alvovia.CnDraw.Error.NotDataFile";
	internal const string ERR_INVALID_FONTNAME = "Alvovia.CnDraw.Error.InvalIdFontName";
	internal const string ERR_INVALID_FIGURETYPE = "Alvovia.CnDraw.Error.InvalIdFigureType";
	internal const string ERR_INVALID_PROPERTYDATA = "Alvovia.CnDraw.Error.InvalIdPropertyData";
	internal const string ERR_OPENDATAEXCEPTION = "Alvovia.CnDraw.Error.OpenDataException";
	internal const string ERR_INVALID_ACTIVELAYER_LP = "Alvovia.CnDraw.Error.InvalActiveLayerLp";
	internal const string ERR_INJUSTICE_DATAFILE = "Alvovia.CnDraw.Error.InjusticeDataFile";
	internal const string ERR_DIRECTORY = "Alvovia.CnDraw.Error.Directory";
	internal const string ERR_ENCODING = "Alvovia.CnDraw.Error.Encoding";
	internal const string ERR_TIFF_COMPTYPE = "Alvovia.CnDraw.Error.TiffCompType";
	internal const string ERR_TIFF_RESOLUTION_RANGE = "Alvovia.CnDraw.Error.TiffResolutionRange";
	internal const string ERR_INVALID_ENDCOLUMN = "Alvovia.CnDraw.Error.InvalIdEndColumn";
	internal const string ERR_INVALID_ENDROW = "Alvovia.CnDraw.Error.InvalIdEndRow";
	internal const string ERR_INVALID_NUMCOLUMNS = "Alvovia.CnDraw.Error.InvalIdNumColumns";
	internal const string ERR_INVALID_NUMROWS = "Alvovia.CnDraw.Error.InvalIdNumRows";
	internal const string ERR_INVALID_VISIBLECOLUMNS = "Alvovia.CnDraw.Error.InvalIdVisibleColumns";
	internal const string ERR_INVALID_VISIBLEROWS = "Alvovia.CnDraw.Error.InvalIdVisibleRows";

	internal const string ERR_BARCODE_RANGE = "Alvovia.CnDraw.Error.BarcodeRange";
	internal const string ERR_MERGE_CEL = "Alvovia.CnDraw.Error.MergeCell";
	internal const string ERR_RELEASE_MERGE_CELL = "Alvovia.CnDraw.Error.ReleaseMergeCell";

	internal const string ERR_INVALID_PDFCRYPTOTYPE = "Alvovia.CnDraw.Error.InvalIdPdfCryptoType";

	internal const string ERR_NOTFILE = "Alvovia.CnDraw.Error.NotFile";

    #endregion

	/// <summary>
	/// Created anew in every constructor before any SetErrorMassage call, because SetErrorMassage
	/// reads through it.
	/// </summary>
	private StringTable stringTable;

	/// <summary>
	///  エラーメッセージ
	/// </summary>
	protected String errorMassage = "";

		/// <summary>
		/// CnExceptionクラスを初期化します。
		/// </summary>
		public CnException() {
			// Sets the generic Exception key first. Subclass constructors run after this one and
			// overwrite the text, so CnFormNotFoundException sets it three times (Exception, Form,
			// CnFormNotFound) and only the last remains.
			this.stringTable = new StringTable(BASENAME_DEFAULT ,Assembly.GetExecutingAssembly());
			SetErrorMassage("Alvovia.CnDraw.Error.Exception");		  
		}

		/// <summary>
		/// 指定したエラーメッセージで CnExceptionクラスを初期化します。
		/// </summary>
		/// <param name="ex">例外クラス</param>
		public CnException(Exception ex) {
			this.stringTable = new StringTable(BASENAME_DEFAULT ,Assembly.GetExecutingAssembly());
			SetErrorMassage("Alvovia.CnDraw.Error.Exception");
			// The order matters because SetExceptionMessage appends. Calling SetErrorMassage
			// afterwards would discard the wrapped exception's details.
			SetExceptionMessage(ex);
		}

		/// <summary>
		///  指定したエラーメッセージで CnExceptionクラスを初期化します。
		/// </summary>
		/// <param name="key">エラーメッセージキー</param>
		internal CnException(string key) {
			this.stringTable = new StringTable(BASENAME_DEFAULT ,Assembly.GetExecutingAssembly());
			SetErrorMassage(key);
		}

		/// <summary>
		///  指定したエラーメッセージキーからエラーメッセージを取得する。
		/// </summary>
		/// <param name="key">エラーメッセージキー</param>
		protected void SetErrorMassage(String key) {
			// Replaces rather than appends. This is what lets a subclass constructor discard the
			// text set by its base constructor.
			this.errorMassage = this.stringTable.GetString(key);
		}


		/// <summary>
		///  エラーメッセージを取得する。
		/// </summary>
		/// <param name="key">エラーメッセージキー</param>
		/// <param name="key2">エラーメッセージキー</param>
		protected void SetErrorMassage(String key,String key2) {
			this.errorMassage = this.stringTable.GetString(key);
			// The second text is appended directly with no separator, so any spacing has to come
			// from the resource strings.
			this.errorMassage += this.stringTable.GetString(key2);
		}

		/// <summary>
		/// Excepotionクラスからエラーメッセージを取得する。
		/// </summary>
		/// <param name="ex">Excepotionクラス</param>
		protected void SetExceptionMessage(Exception ex) {
			// ex must be non-null, since GetType is called on it. For an IOException with message
			// "disk full" this yields "(System.IO.IOException:disk full)", which is added after
			// the current text.
			String exeptionMassage = "(" + ex.GetType() + ":" + ex.Message + ")";
			this.errorMassage += exeptionMassage;
		}

		/// <summary>
		///  エラーメッセージを取得する。
		/// </summary>
		public override String Message {
			get {
				// The constructors never pass text to the base Exception, so this override is the
				// only source of the message.
				return this.errorMassage;
			}
		}

	}
}
