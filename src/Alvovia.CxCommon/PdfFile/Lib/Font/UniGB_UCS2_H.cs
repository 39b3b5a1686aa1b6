/*
 * Names the UniGB-UCS2-H CMap with ordering GB1, supplement 4, and maps character codes to CIDs.
 * Codes 0 through 31 give CID 1; all other codes are looked up in the data table through
 * CMap.GetCID.
 */
namespace Alvovia.CxCommon.PdfFile.Lib.Font
{
    internal class UniGB_UCS2_H : CMap
    {
        public UniGB_UCS2_H()
        {
        }
        public override string GetName()
        {
            return "UniGB-UCS2-H";
        }

        public override string GetOrdering()
        {
            return "GB1";
        }

        public override string GetSupplement()
        {
            return "4";
        }

        public override uint GetCID(int c)
        {
            if (0 <= c && 31 >= c) return 1;
            return CMap.GetCID(data, data.Length, (uint)c);
        }

        public static MapData[] data
        = new MapData[] {
            new MapData(0x0000, 0x0000, 0),
};
    }
}
