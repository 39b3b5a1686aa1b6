using System;
using System.Text;
using Alvovia.CxCommon.Util;
using Alvovia.CxCommon.Fed;

namespace Alvovia.CxCommon.CoReportsFile.XML
{
	/********************************************
	 * XmlCommon
	 * 
	 * XMLファイルのドキュメントのプロパティへの書き込み／読み込みクラス
	 * 
	 ********************************************/
	internal class XmlCommon
    {
        //ファイルの種類
		public const int XML_DOCUMENT_FILE = 0;
		public const int XML_FORM_FILE     = 1;

        //保存形式のバージョン
		public const float XML_DOCUMENT_VERSION = 7.0f;

		/// <summary> 帳票ファイルの種類 </summary>
		private int fileKind = 0;
		/// <summary> 作成者 </summary>
		private string author = "";
		/// <summary> キーワード </summary>
		private string keywords = "";
		/// <summary> アプリケーション名 </summary>
		private string appication = "";
		/// <summary> 帳票名 </summary>
		private string documentName = "";
		/// <summary> 作成時刻 </summary>
		private System.DateTime creationTime = DateTime.MinValue;

        internal XmlCommon()
        {
        }

		/// <summary>
		/// 帳票ファイルの種類
		/// </summary>
		public int FileKind
		{
			get{return fileKind;}
            set{ fileKind = value;}
		}

		/// <summary>
		/// 作成者
		/// </summary>
		public string Author
		{
            get{return author;}
			set{author = value;}
		}

		/// <summary>
		/// キーワード
		/// </summary>
		public string Keywords
		{
            get{return keywords;}
            set{ keywords = value;}
        }

		/// <summary>
		/// アプリケーション名
		/// </summary>
		public string Appication
		{
            get{return appication;}
            set{appication = value;}
		}
		
		/// <summary>
		/// 帳票名
		/// </summary>
		public string DocumentName
		{
			get{return documentName;}
			set{documentName = value;}
		}

		/// <summary>
		/// 作成時刻
		/// </summary>
		public System.DateTime CreationTime
		{
			get{return creationTime;}
			set{creationTime = value;}
		}

		#region XML関連関数
		/// <summary>
		/// XMLエラー発生（エラーファイル出力）
		/// </summary>
		/// <param name="errKey"></param>
		internal void XmlError(string errKey)
		{
            ThrowError err = new ThrowError();
			err.ThrowKey(errKey);
		}

		/// <summary>
		/// XMLエラー詳細なXML構文エラー発生（エラーファイル出力）
		/// </summary>
		/// <param name="errKey"></param>
		/// <param name="tag"></param>
		internal void XmlTagError(string errKey, string tag)
		{
            ThrowError err = new ThrowError();
            // The tag is appended to the message as " [label : <tag>] ", using the localized label
            // text.
            string strParam = " [" + stringTable.GetString("Alvovia.CxCommon.Error.ExceptionTag") + " : <" + tag + ">] ";
            err.ThrowKeyMessage(errKey, strParam);
		}
		#endregion

        /// <summary>
        /// The string table is created when the object is constructed, so XmlTagError can use it
        /// from the first call.
        /// </summary>
        private StringTable stringTable = new StringTable();
    }
}
