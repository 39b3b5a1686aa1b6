using System;

namespace Alvovia.CxCommon.Util
{
	/// <summary>
	/// 単位変換クラス
	/// </summary>
	/// <remarks>
	/// twips は帳票内部の長さの単位 (1/1000 トウィップ = 1/1,440,000 インチ) です。
	/// EmUnit.None (= Twip1000) はこの内部単位そのもので、変換しません。
	/// </remarks>
	public class UnitConv
	{
		/// <summary>1インチあたりの内部単位数</summary>
		private const double TWIPS_PER_INCH = 1440000.0;

		/// <summary>Pixel 単位の変換に使う解像度</summary>
		private int dpi = 600;

		/// <summary>
		/// コンストラクタ
		/// </summary>
		public UnitConv()
		{
		}

		/// <summary>
		/// Pixel 単位の変換に使う解像度 (dpi)
		/// </summary>
		public int Dpi
		{
			get { return dpi; }
			set { dpi = value; }
		}

		/// <summary>
		/// 四捨五入 (0.5 は 0 から遠い方へ丸める)
		/// </summary>
		public static long dRound(double value)
		{
			return (long)Math.Round(value, MidpointRounding.AwayFromZero);
		}

		/// <summary>
		/// デバイスのピクセル値を内部単位 (twips) に変換する
		/// </summary>
		public static long PixelToDBase(int pixel, int dpi)
		{
			return dRound(pixel * TWIPS_PER_INCH / dpi);
		}

		/// <summary>
		/// 指定単位の値を twips に変換する (四捨五入)
		/// </summary>
		public long GetUnitToTwips(long value, EmUnit unit)
		{
			return GetUnitToTwips((double)value, unit, true);
		}

		/// <summary>
		/// 指定単位の値を twips に変換する
		/// </summary>
		/// <param name="round">true:四捨五入 false:切り捨て</param>
		public long GetUnitToTwips(long value, EmUnit unit, bool round)
		{
			return GetUnitToTwips((double)value, unit, round);
		}

		/// <summary>
		/// 指定単位の値を twips に変換する (四捨五入)
		/// </summary>
		public long GetUnitToTwips(double value, EmUnit unit)
		{
			return GetUnitToTwips(value, unit, true);
		}

		/// <summary>
		/// 指定単位の値を twips に変換する
		/// </summary>
		/// <param name="round">true:四捨五入 false:切り捨て</param>
		public long GetUnitToTwips(double value, EmUnit unit, bool round)
		{
			return Round(value * TWIPS_PER_INCH / UnitsPerInch(unit), round);
		}

		/// <summary>
		/// twips の値を指定単位に変換する (四捨五入)
		/// </summary>
		public long GetTwipsToUnit(long value, EmUnit unit)
		{
			return GetTwipsToUnit(value, unit, true);
		}

		/// <summary>
		/// twips の値を指定単位に変換する
		/// </summary>
		/// <param name="round">true:四捨五入 false:切り捨て</param>
		public long GetTwipsToUnit(long value, EmUnit unit, bool round)
		{
			return Round(value * UnitsPerInch(unit) / TWIPS_PER_INCH, round);
		}

		/// <summary>
		/// 単位 from の値を単位 to に変換する (四捨五入)
		/// </summary>
		/// <param name="to">変換後の単位</param>
		/// <param name="value">変換する値</param>
		/// <param name="from">value の単位</param>
		public long GetUnitToUnit(EmUnit to, long value, EmUnit from)
		{
			return GetUnitToUnit(to, value, from, true);
		}

		/// <summary>
		/// 単位 from の値を単位 to に変換する
		/// </summary>
		/// <param name="to">変換後の単位</param>
		/// <param name="value">変換する値</param>
		/// <param name="from">value の単位</param>
		/// <param name="round">true:四捨五入 false:切り捨て</param>
		public long GetUnitToUnit(EmUnit to, long value, EmUnit from, bool round)
		{
			return Round(value * UnitsPerInch(to) / UnitsPerInch(from), round);
		}

		private static long Round(double value, bool round)
		{
			return round ? dRound(value) : (long)value;
		}

		/// <summary>
		/// 1インチあたりの単位数
		/// </summary>
		private double UnitsPerInch(EmUnit unit)
		{
			switch (unit)
			{
				case EmUnit.Base:		return 1000.0;
				case EmUnit.Mm:			return 25.4;
				case EmUnit.Mm100:		return 2540.0;
				case EmUnit.Inch:		return 1.0;
				case EmUnit.Point:		return 72.0;
				case EmUnit.Twips:		return 1440.0;
				case EmUnit.Cpi:		return 10.0;
				case EmUnit.Lpi:		return 6.0;
				case EmUnit.Inch100:	return 100.0;
				case EmUnit.Mm10:		return 254.0;
				case EmUnit.Point10:	return 720.0;
				case EmUnit.Cpi10:		return 100.0;
				case EmUnit.Lpi10:		return 60.0;
				case EmUnit.Point100:	return 7200.0;
				case EmUnit.Pixel:		return dpi;
				case EmUnit.Mm1000:		return 25400.0;
				case EmUnit.Mm10000:	return 254000.0;
				case EmUnit.Inch1000:	return 1000.0;
				case EmUnit.Cpi100:		return 1000.0;
				case EmUnit.Lpi100:		return 600.0;
				default:				return TWIPS_PER_INCH;	// None (Twip1000)
			}
		}
	}
}
