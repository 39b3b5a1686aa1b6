namespace Alvovia.CnDraw.Constants
{
    /// <summary>図形線スタイル</summary>
    public enum ConLineStyle
    {
        /// <summary>線なし</summary>
        None,
        /// <summary>実線</summary>
        Solid,
        /// <summary>破線</summary>
        Dash,
        /// <summary>点線</summary>
        Dot,
        /// <summary>一点鎖線</summary>
        DashDot,
        /// <summary>二点鎖線</summary>
        DashDotDot,
    }
}
