namespace Alvovia.CnDraw.Constants
{
    /// <summary>
    /// ログに記録するメンバーの呼出し階層（CoReports.WriteLogProperty/WriteLogMethod の frameNo）
    /// </summary>
    internal enum ConReportLogLevel
    {
        /// <summary>ログ出力メソッド自身</summary>
        Level1 = 0,
        /// <summary>ログ出力を呼んだメンバー</summary>
        Level2 = 1,
        /// <summary>その呼出し元（内部ヘルパーから見た公開メンバー）</summary>
        Level3 = 2,
    }
}
