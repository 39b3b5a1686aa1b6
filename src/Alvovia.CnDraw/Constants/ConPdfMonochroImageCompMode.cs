using System;
using System.ComponentModel;

namespace Alvovia.CnDraw.Constants
{
    /// <summary>PDF出力モノクロ画像圧縮モード</summary>
    public enum ConPdfMonochroImageCompMode
    {
        /// <summary>ZIP圧縮</summary>
        Zip = 0,

#pragma warning disable 0419
        /// <summary>CCITT Group3圧縮</summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        [Obsolete("自動的にCCITT Group4圧縮で出力されます。")]
        CCITT3,
#pragma warning restore 0419

        /// <summary>CCITT Group4圧縮</summary>
        CCITT4,
    }
}
