/*
 * Defines the security exception and its invalid-password subtype. Creating a
 * CnInvalidPasswordException runs the base constructor first, which sets the security message key,
 * and then sets the password key through SetErrorMassage.
 */
namespace Alvovia.CnDraw.ExceptionInfo.Security
{
    /// <summary>
    /// セキュリティエラー発生時に使用される例外です。
    /// </summary>
    public class CnSecurityException : CnException
    {
        /// <summary>
        /// CnSecurityException クラスの新しいインスタンスを初期化します。
        /// </summary>
        public CnSecurityException()
        {
            SetErrorMassage("Alvovia.CnDraw.Error.Security");
        }
    }
        /// <summary>
    /// 無効なパスワードが指定された場合に使用される例外です。
    /// </summary>
    public class CnInvalidPasswordException : CnSecurityException
    {
        /// <summary>
        /// CnInvalidPasswordException クラスの新しいインスタンスを初期化します。
        /// </summary>
        public CnInvalidPasswordException()
        {
            SetErrorMassage("Alvovia.CnDraw.Error.InvalidPassword");
        }
    }
}
