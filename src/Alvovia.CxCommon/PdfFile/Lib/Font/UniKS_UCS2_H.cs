/*
 * A CMap named UniKS-UCS2-H, with ordering Korea1 and supplement 1. Codes 0 to 0x1F map to CID 1,
 * and all other codes go through the base class lookup on data.
 */
namespace Alvovia.CxCommon.PdfFile.Lib.Font
{
	internal class UniKS_UCS2_H : CMap
	{
		public static MapData[] data = new MapData[]
			{
				new MapData(0, 0, 0)
		};
		public UniKS_UCS2_H()
			: base()
		{
		}
		public override string GetName()
		{
			return "UniKS-UCS2-H";
		}
		public override string GetOrdering()
		{
			return "Korea1";
		}
		public override string GetSupplement()
		{
			return "1";
		}

		public override uint GetCID(int c)
		{
		//	エンコード対象外
			if(0 <= c  && 0x1F >= c)
			{
				return 1;
			}
			return GetCID(data, data.Length, (uint)c);
		}
	}
}
