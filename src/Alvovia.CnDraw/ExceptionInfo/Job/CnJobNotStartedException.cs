/*
 * Exception for a job not yet started. It overwrites the inherited Job text with the JobNotStarted
 * text.
 */
namespace Alvovia.CnDraw.ExceptionInfo.Job {

	/// <summary>
	///	　印刷実行前から発生する例外を表します。
	/// </summary>
	public class CnJobNotStartedException : CnJobException {
	
		/// <summary>
		/// CnJobNotStartedExceptionクラスのエラーメッセージを設定します。
		/// </summary>
		public CnJobNotStartedException() {
			SetErrorMassage("Alvovia.CnDraw.Error.JobNotStarted");
		}
	}
}
