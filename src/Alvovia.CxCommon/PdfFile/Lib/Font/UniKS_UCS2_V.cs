/*
 * Maps character codes to CIDs for the CMap named by GetName: codes 0x00 to 0x1F all map to CID 1,
 * and any other code goes to the base GetCID lookup over the single-entry data table.
 */
using Alvovia.CxCommon.Util;

namespace Alvovia.CxCommon.PdfFile.Lib.Font
{
	/// <summary>
	/// CMAP
	/// </summary>
	internal class UniKS_UCS2_V : CMap
	{
		public UniKS_UCS2_V()
		{

		}

		public override uint GetCID(int c)
		{
			if(c>=0x0000 && c<= 0x001F)//0000 001f
			{
				return 1;
			}
			return GetCID(data, data.Length, (uint)c);
		}
		
		public override string GetName()
		{
			return "UniKS-UCS2-V";
		}

		public override string GetOrdering()
		{
			return "Korea1";
		}
		public override string GetSupplement()
		{
			return "1";
		}

		public static MapData[] data =
		{
			new MapData(0x00000000, 0x00000000, 0x00000000)
		};
	}
}
