/*
 * Converts between the internal unit of 1/1000 twip and other units. All but Twip10002point go
 * through one shared UnitConv, and their double results are cut to int by the cast; Twip10002point
 * does plain arithmetic and keeps the fraction.
 */
using Alvovia.CxCommon.Util;

namespace Alvovia.CxCommon.PdfFile.Lib
{
	/// <summary>
	/// PDF出力の内部単位 (1/1000 トウィップ = 1/1,440,000 インチ) と各単位の変換
	/// </summary>
	internal static class UnitConvert
	{
		/// <summary>
		/// 1440 twips per inch times 1000; Twip10002point turns 1,440,000 into 72 points and 20,000
		/// into 1 point.
		/// </summary>
		private const double TWIP1000_PER_INCH = 1440000.0;

		/// <summary>
		/// 単位変換 (四捨五入)
		/// </summary>
		private static readonly UnitConv conv = new UnitConv();

		public static int Twip10002mm(int value) { return (int)conv.GetTwipsToUnit(value, EmUnit.Mm); }
		public static int Twip10002mm100(int value) { return (int)conv.GetTwipsToUnit(value, EmUnit.Mm100); }
		public static int Twip10002twip(int value) { return (int)conv.GetTwipsToUnit(value, EmUnit.Twips); }
		public static int Twip10002inch100(int value) { return (int)conv.GetTwipsToUnit(value, EmUnit.Inch100); }
		public static int Twip10002inch1000(int value) { return (int)conv.GetTwipsToUnit(value, EmUnit.Inch1000); }
		public static int Twip10002point10(int value) { return (int)conv.GetTwipsToUnit(value, EmUnit.Point10); }
		public static int Twip10002point100(int value) { return (int)conv.GetTwipsToUnit(value, EmUnit.Point100); }

		/// <summary>
		/// 内部単位をポイント (1/72 インチ) に変換する (丸めない)
		/// </summary>
		public static double Twip10002point(int value) { return value * 72.0 / TWIP1000_PER_INCH; }

		/// <summary>
		/// The reverse direction, through the same shared UnitConv, with the result again cut to
		/// int.
		/// </summary>
		public static int Mm2twip1000(int value) { return (int)conv.GetUnitToTwips(value, EmUnit.Mm); }
		public static int Mm1002twip1000(int value) { return (int)conv.GetUnitToTwips(value, EmUnit.Mm100); }
		public static int Twip2twip1000(int value) { return (int)conv.GetUnitToTwips(value, EmUnit.Twips); }
		public static int Inch1002twip1000(int value) { return (int)conv.GetUnitToTwips(value, EmUnit.Inch100); }
		public static int Inch10002twip1000(int value) { return (int)conv.GetUnitToTwips(value, EmUnit.Inch1000); }
		public static int Point102twip1000(int value) { return (int)conv.GetUnitToTwips(value, EmUnit.Point10); }
		public static int Point1002twip1000(int value) { return (int)conv.GetUnitToTwips(value, EmUnit.Point100); }
	}
}
