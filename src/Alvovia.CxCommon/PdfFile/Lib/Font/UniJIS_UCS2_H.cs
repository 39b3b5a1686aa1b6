/*
 * Maps character codes to CIDs for the UniJIS-UCS2-H CMap: codes 0 through 31 give CID 1, and
 * other codes are looked up in the static data table.
 */
namespace Alvovia.CxCommon.PdfFile.Lib.Font
{
    internal partial class UniJIS_UCS2_H : CMap
    {
        public static MapData[] data;

        public UniJIS_UCS2_H()
        {
        }

        public override string GetName()
        {
            return "UniJIS-UCS2-H";
        }

        public override bool IsDefaultFont()
        {
            return true;
        }

        public override uint GetCID(int c)
        {
            if (0 <= c && 31 >= c)
            {
                return 1u;
            }
            // A negative code reaches this lookup as a large unsigned value after the cast.
            return GetCID(data, data.Length, (uint)c);
        }
    }
}
