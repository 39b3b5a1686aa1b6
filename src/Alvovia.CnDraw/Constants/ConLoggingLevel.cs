namespace Alvovia.CnDraw.Constants
{
    /// <summary>ログレベル</summary>
    public enum ConLoggingLevel
    {
        /// <summary>重度の障害</summary>
        Severe,
        /// <summary>警告</summary>
        Warning,
        /// <summary>非重度の障害</summary>
        Info,
        /// <summary>一般設定情報</summary>
        Config,
        /// <summary>一般のトレース情報</summary>
        Fine,
        /// <summary>詳細トレース情報</summary>
        Finer,
        /// <summary>最も詳細なトレース情報</summary>
        Finest,
        /// <summary>全ログ記録</summary>
        All,
        /// <summary>ログ記録しない</summary>
        Off,
    }
}
