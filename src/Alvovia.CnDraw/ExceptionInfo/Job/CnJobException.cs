namespace Alvovia.CnDraw.ExceptionInfo.Job {

	/// <summary>
	///	　CnJobクラスから発生する例外を表します。
	/// </summary>
	public class CnJobException : CnException {

		/// <summary>
		/// CnJobExceptionクラスのエラーメッセージを設定します。
		/// </summary>
		public CnJobException() {
			// Replaces the generic message that the base constructor set.
			SetErrorMassage("Alvovia.CnDraw.Error.Job");	
		}
	}



}
