/*
 * Exception for an unrecoverable failure while reading a document. It derives from
 * CnDocumentException, and its constructor stores the read-document message key.
 */
using Alvovia.CnDraw.ExceptionInfo;

namespace Alvovia.CnDraw.ExceptionInfo.Document
{
    /// <summary>
    /// ドキュメント（ファイル）の読込の中で回復できないエラーが発生した場合に使用される例外です。
    /// </summary>
    public class CnReadDocumentException : CnDocumentException
    {
        /// <summary>
        /// CnReadDocumentException クラスの新しいインスタンスを初期化します。
        /// </summary>
        public CnReadDocumentException()
        {
            SetErrorMassage("Alvovia.CnDraw.Error.ReadDocument");
        }
    }
}
