/*
 * Exception for a job already running. Its constructor overwrites the Job text inherited from
 * CnJobException with the JobAlreadyStarted text.
 */
namespace Alvovia.CnDraw.ExceptionInfo.Job {

	/// <summary>
	///	　印刷実行中から発生する例外を表します。
	/// </summary>
	public class CnJobAlreadyStartedException : CnJobException {

	
		/// <summary>
		/// CnJobAlreadyStartedExceptionクラスのエラーメッセージを設定します。
		/// </summary>
		public CnJobAlreadyStartedException() {
			SetErrorMassage("Alvovia.CnDraw.Error.JobAlreadyStarted");
		}
	}
}
