/*
 * A CMap named UniGB-UTF16-V, with ordering GB1 and supplement 5. Codes 0 to 0x1F map to CID 1,
 * and all other codes go through the base class lookup on data.
 */
namespace Alvovia.CxCommon.PdfFile.Lib.Font
{
	internal class UniGB_UTF16_V : CMap
	{
		public static MapData[] data = new MapData[]
			{
				new MapData(0, 0, 0)
		};

		public UniGB_UTF16_V()
			: base()
		{
		}
		public override string GetName()
		{
			return "UniGB-UTF16-V";
		}
		public override string GetOrdering()
		{
			return "GB1";
		}
		public override string GetSupplement()
		{
			return "5";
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
