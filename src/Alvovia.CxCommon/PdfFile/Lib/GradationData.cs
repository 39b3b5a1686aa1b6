/*
 * Holds the key under which equal gradations share one shading pattern. Equals compares the two
 * flags, the four end-point coordinates and both colours. GetHashCode mixes the same fields, so
 * equal keys hash alike and the class works as a hash-table key.
 */
namespace Alvovia.CxCommon.PdfFile.Lib
{
	/// <summary>
	///		グラデーションデータクラス
	/// </summary>
	/// <remarks>
	/// シェーディングパターンのキーです。始点・終点はページの既定座標系 (ポイント) で持ちます。
	/// 同じ値のグラデーションは同じパターンを共有します。
	/// </remarks>
	internal class GradationData
	{
		private GradationDrawData drawData;
		private bool radial;		// 始点を中心とし終点までを半径とする円形
		private bool reflect;		// 中央で折り返す (始点色→終点色→始点色)

		public GradationData(GradationDrawData drawData, bool radial, bool reflect)
		{
			this.drawData = drawData;
			this.radial = radial;
			this.reflect = reflect;
		}

		public GradationDrawData DrawData
		{
			get { return drawData; }
		}

		public bool Radial
		{
			get { return radial; }
		}

		public bool Reflect
		{
			get { return reflect; }
		}

		public override bool Equals(object o)
		{
			GradationData other = o as GradationData;
			if (other == null)
			{
				return false;
			}
			GradationDrawData d = other.drawData;
			// Colours are compared through ToArgb, so two colours with the same ARGB value match
			// even if one is a named colour.
			return radial == other.radial && reflect == other.reflect
				&& drawData.dStartX == d.dStartX && drawData.dStartY == d.dStartY
				&& drawData.dEndX == d.dEndX && drawData.dEndY == d.dEndY
				&& drawData.clFrom.ToArgb() == d.clFrom.ToArgb() && drawData.clTo.ToArgb() == d.clTo.ToArgb();
		}

		public override int GetHashCode()
		{
			// clTo is shifted so that swapping the two colours usually changes the hash. The flags
			// add separate bits 1 and 2.
			return drawData.dStartX.GetHashCode() ^ drawData.dStartY.GetHashCode() ^ drawData.dEndX.GetHashCode()
				^ drawData.dEndY.GetHashCode() ^ drawData.clFrom.ToArgb() ^ (drawData.clTo.ToArgb() << 1)
				^ (radial ? 1 : 0) ^ (reflect ? 2 : 0);
		}
	}
}
