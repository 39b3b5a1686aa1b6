namespace Alvovia.CnDraw.ExceptionInfo.Document
{
	/// <summary>
	/// 文書ファイルを開く時のExceptionクラスです。
	/// </summary>
	public class CnOpenDocumentException : CnDocumentException
	{
		/// <summary>
		/// コンストラクタです。
		/// </summary>
		public CnOpenDocumentException()
		{
			// The message key is resolved by the base exception class; renaming it breaks the
			// lookup of the error text.
			SetErrorMassage("Alvovia.CnDraw.Error.OpenDocument");
		}

	}
}
