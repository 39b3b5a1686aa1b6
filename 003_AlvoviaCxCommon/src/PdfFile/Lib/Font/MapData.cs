// SKELETON: bodies to be written (area D)
using System;

namespace Alvovia.CxCommon.PdfFile.Lib.Font
{
	/// <summary>
	///		CMap範囲データ
	/// </summary>
	internal struct MapData
	{
		public uint first;
		public uint last;
		public uint cid;
		public MapData(uint first, uint last, uint cid) { throw new NotImplementedException(); }
	}
}
