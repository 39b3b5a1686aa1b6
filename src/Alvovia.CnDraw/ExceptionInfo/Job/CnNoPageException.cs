/*
 * Defines a CnJobException subclass that sets the JobNoPage message key and adds no other state.
 */
namespace Alvovia.CnDraw.ExceptionInfo.Job
{
    /// <summary>
    /// ページなし
    /// </summary>
    public class CnNoPageException : CnJobException
    {
        /// <summary>
        /// CnNoPageExceptionクラスのインスタンスを初期化します。
        /// </summary>
        public CnNoPageException() : base ()
        {
            SetErrorMassage("Alvovia.CnDraw.Error.JobNoPage");
        }
    }
}
