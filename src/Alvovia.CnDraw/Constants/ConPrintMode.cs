namespace Alvovia.CnDraw.Constants
{
    /// <summary>印刷モード</summary>
    public enum ConPrintMode
    {
        /// <summary>ドキュメントデフォルト</summary>
        DocumentDefault,

        /// <summary>プリンターデフォルト</summary>
        PrinterDefault,

        /// <summary>自動スケーリング</summary>
        AutoScaling,

        /// <summary>自動調整</summary>
        AutoAdjustment,

        /// <summary>ドキュメント縮小反映</summary>
        AllReflecting,
    }
}
