/*
 * Defines the exception raised when the character code file holding external characters cannot be
 * read, with its message set from a resource key.
 */
namespace Alvovia.CnDraw.ExceptionInfo.ExtChar {
    /// <summary>
    /// 外字が置かれる文字コード（JIS/SJIS）ファイルの読み取りに失敗した場合に発生する例外です。
    /// </summary>
    public class CnExtCharFileException : CnException {

        /// <summary>
        /// CnExtCharFileExceptionクラスのインスタンスを初期化します。
        /// </summary>
        public CnExtCharFileException() {
            SetErrorMassage("Alvovia.CnDraw.Error.OpenExtCharFile");
        }
    }
}
