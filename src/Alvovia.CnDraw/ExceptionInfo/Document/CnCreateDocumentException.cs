namespace Alvovia.CnDraw.ExceptionInfo.Document
{
	/// <summary>
	/// 作成した文書ファイルがない時の例外処理を行うExceptionクラスです。
	/// </summary>
	public class CnCreateDocumentException : CnDocumentException
	{
		/// <summary>
		/// 作成した文書ファイルがない時の例外処理を行うExceptionクラスの新しいインスタンスを
		/// 既定のプロパティで初期化します。
		/// </summary>
		public CnCreateDocumentException()
		{
			// The same message key as the parameterless form; this overload also passes the
			// caller's key.
			SetErrorMassage("Alvovia.CnDraw.Error.CreateDocument");
		}

		/// <summary>
		/// 作成した文書ファイルがない時の例外処理を行うExceptionクラスの新しいインスタンスを
		/// 既定のプロパティで初期化します。
		/// </summary>
		/// <param name="key"></param>
		internal CnCreateDocumentException(string key)
		{
			SetErrorMassage("Alvovia.CnDraw.Error.CreateDocument", key);
		}
	}
}
