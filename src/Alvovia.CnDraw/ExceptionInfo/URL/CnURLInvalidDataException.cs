/*
 * Exception for invalid URL data; its constructor sets the message key InvalIdURLData through the
 * CnURLException base.
 */
namespace Alvovia.CnDraw.ExceptionInfo.URL
{
    /// <summary>
    /// URLミス時のExceptionクラス。
    /// </summary>
    public class CnURLInvalidDataException : CnURLException
    {
        /// <summary>
        /// コンストラクタ。
        /// </summary>
        public CnURLInvalidDataException()
        {
            SetErrorMassage("Alvovia.CnDraw.Error.InvalIdURLData");
        }
    }
}
