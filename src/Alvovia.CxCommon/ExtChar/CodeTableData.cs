/*
 * Holds code table data. Copies of the struct share the same pointer array.
 */
namespace Alvovia.CxCommon.ExtChar
{
	/// <summary>
	/// コードテーブルデータ
	/// </summary>
	internal struct CodeTableData
	{
		public int codeCount;
		public uint defaultWidth;
		public uint defaultHeight;
		public long[] pointer;
	}
}
