namespace Alvovia.CnDraw.Constants
{
    /// <summary>PDF出力JPEG品質</summary>
    public enum ConPdfJpegQuality
    {
        /// <summary>高品質</summary>
        High,

        /// <summary>中高品質</summary>
        MediumHigh,

        /// <summary>中品質</summary>
        Medium,

        /// <summary>中低品質</summary>
        MediumLow,

        /// <summary>低品質</summary>
        Low,
    }
}
