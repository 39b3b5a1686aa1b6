namespace Alvovia.CnDraw.ExceptionInfo.Form {
    /// <summary>
    /// CnFormの編集、表示処理で発生したエラーを処理する場合に送出される例外です。
    /// </summary>
    /// <remarks>
    /// <para>ここでエラーメッセージ、エラーID等を保有できます。</para>
    /// </remarks>
    public class CnOpenFormException : CnFormException {

        /// <summary>
        /// CnOpenFormExceptionオブジェクトを作成します。
        /// </summary>
        /// <remarks>
        /// <para>なし</para>
        /// </remarks>
        public CnOpenFormException() {
            // The argument is a message resource key.
            SetErrorMassage("Alvovia.CnDraw.Error.OpenForm");
        }
    }
}
