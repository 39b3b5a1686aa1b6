/*
 * Describes the UniCNS-UCS2-H CMap, which uses CNS1 supplement 3, and converts character codes to
 * CIDs.
 */
namespace Alvovia.CxCommon.PdfFile.Lib.Font
{
	/// <summary>
	/// UniCNS-UCS2-H のCMap
	/// </summary>
	internal class UniCNS_UCS2_H : CMap
	{
		public UniCNS_UCS2_H() 
		{
		}

		public override string GetName(){
			return "UniCNS-UCS2-H";
		}
		public override string GetOrdering()
		{
			return "CNS1";
		}

		public override string GetSupplement()
		{
			return "3";
		}

		public override uint GetCID(int c)
		{
			// Codes 0 through 0x1f return CID 1 directly; every other code is cast to uint and
			// looked up through CMap.GetCID with the data table.
			return (0<=c && c<=0x1f)?1:CMap.GetCID( data, data.Length, (uint)c );
		}
		
		public static MapData[] data =
		{
			new MapData(0x0000, 0x0000,0)
		};
	}
}
