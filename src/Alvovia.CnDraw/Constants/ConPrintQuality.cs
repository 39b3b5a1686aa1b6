namespace Alvovia.CnDraw.Constants
{
    /// <summary>印刷品質</summary>
    public enum ConPrintQuality
    {
        /// <summary>高</summary>
        High = -4,

        /// <summary>中</summary>
        Medium = -3,

        /// <summary>低</summary>
        Low = -2,

        /// <summary>ドラフト</summary>
        Draft = -1,
    }
}
