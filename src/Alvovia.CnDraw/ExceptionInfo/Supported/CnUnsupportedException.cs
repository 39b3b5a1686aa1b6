
namespace Alvovia.CnDraw.ExceptionInfo.Supported
{
    /// <summary>
    /// サポートされていない機能の場合に使用される例外です。
    /// </summary>
    public class CnUnsupportedException : CnException
    {
        /// <summary>
        /// CnUnsupportedException クラスの新しいインスタンスを初期化します。
        /// </summary>
        public CnUnsupportedException()
        {
            // Message key for a feature that is not supported.
            SetErrorMassage("Alvovia.CnDraw.Error.Unsupported");
        }

        /// <summary>
        /// CnUnsupportedException クラスの新しいインスタンスを初期化します。
        /// </summary>
        /// <param name="key">リソースのキー文字列。</param>
         internal CnUnsupportedException(string key) 
         {
             // The given key is passed to the message together with the general unsupported key,
             // naming which feature failed.
             SetErrorMassage("Alvovia.CnDraw.Error.Unsupported", key);
         }

    }
}
