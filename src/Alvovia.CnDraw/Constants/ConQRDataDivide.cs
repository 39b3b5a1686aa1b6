namespace Alvovia.CnDraw.Constants
{
    /// <summary>QRデータ分割</summary>
    public enum ConQRDataDivide
    {
        /// <summary>自動</summary>
        Auto,
        /// <summary>順不同</summary>
        OneByOne
    }
}
