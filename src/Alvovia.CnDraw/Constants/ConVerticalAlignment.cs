namespace Alvovia.CnDraw.Constants
{
    /// <summary>配置</summary>
    public enum ConVerticalAlignment
    {
        /// <summary>上</summary>
        Top,
        /// <summary>中央</summary>
        Center,
        /// <summary>下</summary>
        Bottom,
    }
}
