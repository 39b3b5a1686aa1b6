/*
 * Exception for an invalid form. It derives from CnFormException, and its constructor stores the
 * invalid-form message key.
 */
using Alvovia.CnDraw.ExceptionInfo;

namespace Alvovia.CnDraw.ExceptionInfo.Form
{
    /// <summary>
    /// 無効なフォームが指定された場合に使用される例外です。
    /// </summary>
    public class CnInvalIdFormException : CnFormException
    {
        /// <summary>
        /// CnInvalIdFormException クラスの新しいインスタンスを初期化します。
        /// </summary>
        public CnInvalIdFormException()
        {
            SetErrorMassage("Alvovia.CnDraw.Error.InvalIdForm");
        }
    }
}
