namespace Alvovia.CnDraw.Constants
{
    /// <summary>単位</summary>
    public enum ConUnit
    {
        /// <summary>mm</summary>
        Mm,
        /// <summary>mm(n位)</summary>
        Mm100,
        /// <summary>ポイント(n位)</summary>
        Point10,
        /// <summary>インチ(n位)</summary>
        Inch100,
        /// <summary>twips</summary>
        Twips,
        /// <summary>cpi(n位)</summary>
        Cpi10,
        /// <summary>lpi(n位)</summary>
        Lpi10
    }
}
