namespace Alvovia.CnDraw.Constants
{
   /// <summary>QRマスクパターン</summary>
    public enum ConQRMask
    {
        /// <summary>自動</summary>
        MaskAuto=0,

        /// <summary>マスク0</summary>
        Mask0,

        /// <summary>マスク1</summary>
        Mask1,

        /// <summary>マスク2</summary>
        Mask2,

        /// <summary>マスク3</summary>
        Mask3,

        /// <summary>マスク4</summary>
        Mask4,

        /// <summary>マスク5</summary>
        Mask5,

        /// <summary>マスク6</summary>
        Mask6,

        /// <summary>マスク7</summary>
        Mask7,

        /// <summary>マスクなし</summary>
        MaskNone
    }
}
