using System;

namespace Alvovia.CxCommon.Barcode
{
	/// <summary>
	///		バー幅補正値
	/// </summary>
	/// <remarks>
	///		BarcodeBase.GetBarBasicAdjust が調整方法と調整値から作成します。幅はドット単位です。
	/// </remarks>
	internal class WorkStruct
	{
		public long barAdjust;		///< 輪郭補正 (簡易調整)
		public long barWidth;		///< 最小バー幅 (簡易調整)
		public int dpi;				///< バーの並ぶ方向の解像度
		public long[] itfbarWidth;	///< 細バー、太バーの幅 (詳細調整)
		public long[] itfspcWidth;	///< 細スペース、太スペースの幅 (詳細調整)
	}
}
