namespace Alvovia.CnDraw.Constants
{
    /// <summary>QRエラー訂正レベル</summary>
    public enum ConQREccLevel
    {
        /// <summary>L（7％）</summary>
        L,
        /// <summary>M（15％）</summary>
        M,
        /// <summary>Q（25％）</summary>
        Q,
        /// <summary>H（30％）</summary>
        H,
    }
}
