using System;
using Alvovia.CxCommon.Fed.Object;

namespace Alvovia.CxCommon.Qrcode
{
	/// <summary>
	///		QRパラメータチェッククラス
	/// </summary>
	/// <remarks>
	///		列挙値は定義済みの値か、セルの大きさは 1 ドット以上か、補正量は 0 以上かを調べます。
	/// </remarks>
	public class CheckParameter
	{
		/// <summary>
		///		コンストラクタ
		/// </summary>
		public CheckParameter()
		{
		}

		/// <summary> サイズ設定方法 </summary>
		public bool CheckAdjustType(EmBarAdjustType adjustType)
		{
			return Enum.IsDefined(typeof(EmBarAdjustType), adjustType);
		}

		/// <summary> セル幅 (ドット) </summary>
		public bool CheckCellWidth(long width)
		{
			return width >= 1;
		}

		/// <summary> セル高さ (ドット) </summary>
		public bool CheckCellHeight(long height)
		{
			return height >= 1;
		}

		/// <summary> 補正幅 (ドット) </summary>
		public bool CheckCorrectWidth(long width)
		{
			return width >= 0;
		}

		/// <summary> 補正高さ (ドット) </summary>
		public bool CheckCorrectHeight(long height)
		{
			return height >= 0;
		}

		/// <summary> 誤り訂正レベル </summary>
		public bool CheckEccLevel(EmEccLevel eccLevel)
		{
			return Enum.IsDefined(typeof(EmEccLevel), eccLevel);
		}

		/// <summary> データ分割方法 </summary>
		public bool CheckDataDivide(EmDataDivide dataDivide)
		{
			return Enum.IsDefined(typeof(EmDataDivide), dataDivide);
		}
	}
}
