namespace Alvovia.CnDraw
{
    /// <summary>
    /// CnPrinter のログ出力で使う呼出し階層（CoReports.WriteLogProperty/WriteLogMethod の frameNo）
    /// </summary>
    internal static class Logger
    {
        /// <summary>ログ出力を呼んだ操作メソッド</summary>
        internal const int CONTROL = 1;
        /// <summary>プロパティ取得・変更ヘルパーから見た公開プロパティ</summary>
        internal const int GET_PROPERTY = 2;
    }
}
