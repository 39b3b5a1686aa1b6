/*
 * Defines a CnException subclass that only sets the URL error message key when constructed.
 */
namespace Alvovia.CnDraw.ExceptionInfo.URL
{
    /// <summary>
    /// URLの例外クラス
    /// </summary>
    public class CnURLException : CnException
    {
        /// <summary>
        /// CnURLExceptionクラスのインスタンスを初期化します。
        /// </summary>
        public CnURLException()
        {
            SetErrorMassage("Alvovia.CnDraw.Error.URL");
        }
    }
}
