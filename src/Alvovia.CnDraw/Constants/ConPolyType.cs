namespace Alvovia.CnDraw.Constants
{
    /// <summary>ポリタイプ</summary>
    public enum ConPolyType
    {
        /// <summary>多角形</summary>
        Polygon,
        /// <summary>折れ線</summary>
        Lines,
        /// <summary>スプライン曲線</summary>
        Curve,
        /// <summary>スプライン曲線（閉じた図形）</summary>
        ClosedCurve,
    }
}
