using System;
using System.ComponentModel;

namespace Alvovia.CnDraw.Constants
{
    /// <summary>水平・垂直</summary>
    public enum ConOrientation
    {
        /// <summary>垂直</summary>
        Vertical = 1,

        /// <summary>水平</summary>
        Horizontal = 2,

        /// <summary>水平</summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        [Obsolete("今後はHorizontalを使用してください。")]
        Horizonal = 2,
    }
}
