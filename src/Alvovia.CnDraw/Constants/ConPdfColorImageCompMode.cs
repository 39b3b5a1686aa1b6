namespace Alvovia.CnDraw.Constants
{
    /// <summary>PDF出力カラー画像圧縮モード</summary>
    public enum ConPdfColorImageCompMode
    {
        /// <summary>JPEG圧縮</summary>
        Jpeg,

        /// <summary>ZIP圧縮</summary>
        Zip,
    }
}
