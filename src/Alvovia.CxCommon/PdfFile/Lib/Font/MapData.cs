namespace Alvovia.CxCommon.PdfFile.Lib.Font
{
	/// <summary>
	///		CMap範囲データ
	/// </summary>
	/// <remarks>
	/// 文字コード first から last までを、cid から始まる連続した CID に対応付けます。
	/// </remarks>
	internal struct MapData
	{
		public uint first;
		public uint last;
		public uint cid;

		public MapData(uint first, uint last, uint cid)
		{
			this.first = first;
			this.last = last;
			this.cid = cid;
		}
	}
}
