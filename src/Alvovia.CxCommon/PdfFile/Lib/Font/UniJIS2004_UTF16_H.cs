/*
 * Describes the UniJIS2004-UTF16-H CMap, which uses Japan1 supplement 6, and converts character
 * codes to CIDs.
 */
namespace Alvovia.CxCommon.PdfFile.Lib.Font
{
	/// <summary>
	/// UniJIS2004-UTF16-H のCMap
	/// </summary>
	internal class UniJIS2004_UTF16_H : CMap
	{
		public UniJIS2004_UTF16_H() 
		{
		}

		public override string GetName(){
			return "UniJIS2004-UTF16-H";
		}
		public override string GetOrdering()
		{
			return "Japan1";
		}

		public override string GetSupplement()
		{
			return "6";
		}

		public override uint GetCID(int c)
		{
			// Control codes 0 through 0x1f give CID 1, so 0x0d yields 1; every other code is cast
			// to uint and looked up through CMap.GetCID with the data table.
			return (0<=c && c<=0x1f)?1:CMap.GetCID( data, data.Length, (uint)c );
		}
		
		public static MapData[] data =
		{
			new MapData(0x0000, 0x0000,0)
		};
	}
}
