/*
 * Exception for failures in printer handling; both constructors set the Printer error message, and
 * the internal one also records a wrapped exception.
 */
namespace Alvovia.CnDraw.ExceptionInfo.Printer
{
    /// <summary>
    ///   CoReports帳票出力ライブラリのプリンタ処理から発生する例外です。
    /// </summary>
    public class CnPrinterException : CnException
    {
        /// <summary>
        /// CnPrinterExceptionのインスタンスを初期化します。
        /// </summary>
        public CnPrinterException()
        {
            SetErrorMassage("Alvovia.CnDraw.Error.Printer");
        }

        /// <summary>
        ///   <see cref="CnPrinterException"/> クラスの新しいインスタンスを初期化します。
        /// </summary>
        /// <param name="ex">ラップされる例外</param>
        internal CnPrinterException(System.Exception ex)
        {
            SetErrorMassage("Alvovia.CnDraw.Error.Printer");
            SetExceptionMessage(ex);
        }
    }
}
