/*
 * Form-not-found exception. Its text is set three times down the constructor chain, and the
 * CnFormNotFound key wins.
 */
namespace Alvovia.CnDraw.ExceptionInfo.Form {
	/// <summary>
	///	　印刷データオブジェクトから発生する例外を表します。
	/// </summary>
	public class CnFormNotFoundException : CnFormException {

		/// <summary>
		/// CnFormNotFoundExceptionクラスのエラーメッセージを設定します。
		/// </summary>
		public CnFormNotFoundException() {
			SetErrorMassage("Alvovia.CnDraw.Error.CnFormNotFound");		
		}

	}
}
