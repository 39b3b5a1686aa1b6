/*
 * Exception for a failure while writing a form file; both constructors set the WriteDocument error
 * message.
 */
namespace Alvovia.CnDraw.ExceptionInfo.Document
{
    /// <summary>
    /// 書式ファイルへの書き込みに発生した例外を示します。
    /// </summary>
    public class CnWriteDocumentException : CnDocumentException
    {
        /// <summary>
        /// CnWriteDocumentExceptionクラスの新しいインスタンスを初期化します。
        /// </summary>
        public CnWriteDocumentException()
        {
            SetErrorMassage("Alvovia.CnDraw.Error.WriteDocument");
        }

        /// <summary>
        /// ラップされた例外とともに、CnWriteDocumentExceptionクラスの新しいインスタンスを初期化します。
        /// </summary>
        /// <param name="ex">ラップされる例外</param>
        internal CnWriteDocumentException(System.Exception ex)
        {
            SetErrorMassage("Alvovia.CnDraw.Error.WriteDocument");
            // The internal constructor also passes the wrapped exception to SetExceptionMessage
            // after the fixed message is set.
            SetExceptionMessage(ex);
        }
    }
}
