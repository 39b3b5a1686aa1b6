/*
 * Document-object exception whose constructor replaces the inherited generic text with the
 * Document key's text.
 */
namespace Alvovia.CnDraw.ExceptionInfo.Document {

	/// <summary>
	///	　印刷データオブジェクトから発生する例外を表します。
	/// </summary>
	public class CnDocumentException : CnException {

		/// <summary>
		/// CnDocumentExceptionクラスのエラーメッセージを設定します。
		/// </summary>
		public CnDocumentException() {
			SetErrorMassage("Alvovia.CnDraw.Error.Document");		
		}
	}
}
