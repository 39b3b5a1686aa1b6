namespace Alvovia.CnDraw.ExceptionInfo.Form {

	/// <summary>
	///	　CnFormクラスから発生する例外を表します。
	/// </summary>
	public class CnFormException : CnException {

		/// <summary>
		/// CnFormExceptionクラスのエラーメッセージを設定します。
		/// </summary>
		public CnFormException() {
			// Replaces the generic message that the base constructor set.
			this.SetErrorMassage("Alvovia.CnDraw.Error.Form");	
		}
	}
}
