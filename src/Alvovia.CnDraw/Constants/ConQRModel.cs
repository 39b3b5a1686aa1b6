namespace Alvovia.CnDraw.Constants
{
   /// <summary>QRモデル</summary>
    public enum ConQRModel
    {
        /// <summary>モデル1</summary>
        Model1,

        /// <summary>モデル2</summary>
        Model2
    }
}
