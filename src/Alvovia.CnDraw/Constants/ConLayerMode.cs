namespace Alvovia.CnDraw.Constants
{
    /// <summary>レイヤーモード</summary>
    public enum ConLayerMode
    {
        /// <summary>APモード</summary>
        Ap,
        /// <summary>LPモード</summary>
        Lp,
    }
}
