namespace Alvovia.CnDraw
{
    /// <summary>
    /// ライブラリ内部のログ出力で使う呼出し階層（CoReports.WriteLogProperty/WriteLogMethod の frameNo）
    /// </summary>
    internal static class EmLogLevel
    {
        /// <summary>ログ出力を呼んだメンバー</summary>
        internal const int LIB_INFO = 1;
        /// <summary>その呼出し元（内部ヘルパーから見た公開メンバー）</summary>
        internal const int LIB_DEBUG = 2;
    }
}
