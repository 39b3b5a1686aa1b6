namespace Alvovia.CnDraw.Constants
{
    /// <summary>TIFF圧縮形式</summary>
    public enum ConTiffCompType
    {
        /// <summary>圧縮なし</summary>
        None,
        /// <summary>Group4.FAX</summary>
        Group4Fax,
        /// <summary>Group3.FAX</summary>
        Group3Fax,
        /// <summary>Packbits</summary>
        Packbits,
        /// <summary>LZW</summary>
        LZW,
    }
}
