namespace Alvovia.CnDraw.Constants {
    /// <summary>PDF暗号化タイプ</summary>
    public enum ConPdfCryptoType
    {
        /// <summary>40bitRC4</summary>
        Crypto40bitRC4,

        /// <summary>128bitRC4</summary>
        Crypto128bitRC4,

        /// <summary>128bitAES</summary>
        Crypto128bitAES,
    }
}
