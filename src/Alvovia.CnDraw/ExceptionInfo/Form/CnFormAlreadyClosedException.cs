/*
 * Defines a CnFormException subclass whose only behaviour is setting the FormAlreadyClosed error
 * message key when constructed.
 */
namespace Alvovia.CnDraw.ExceptionInfo.Form
{
    /// <summary>
    /// Closeメソッドが既に呼ばれているFormに対して処理を行おうとした場合に送出される例外のクラス
    /// </summary>
    public class CnFormAlreadyClosedException : CnFormException
    {
        /// <summary>
        /// CnFormAlreadyClosedexceptionクラスのインスタンスを初期化します。
        /// </summary>
        public CnFormAlreadyClosedException()
        {
            SetErrorMassage("Alvovia.CnDraw.Error.FormAlreadyClosed");
        }
    }
}
