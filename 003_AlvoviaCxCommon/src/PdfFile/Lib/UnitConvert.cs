using Alvovia.CxCommon.Util;

namespace Alvovia.CxCommon.PdfFile.Lib
{
	/// <summary>
	/// PDF出力の内部単位 (1/1000 トウィップ = 1/1,440,000 インチ) と各単位の変換
	/// </summary>
	internal static class UnitConvert
	{
		private const double TWIP1000_PER_INCH = 1440000.0;

		public static int Twip10002mm(int value) { return FromTwip1000(value, 25.4); }
		public static int Twip10002mm100(int value) { return FromTwip1000(value, 2540.0); }
		public static int Twip10002twip(int value) { return FromTwip1000(value, 1440.0); }
		public static int Twip10002inch100(int value) { return FromTwip1000(value, 100.0); }
		public static int Twip10002inch1000(int value) { return FromTwip1000(value, 1000.0); }
		public static int Twip10002point10(int value) { return FromTwip1000(value, 720.0); }
		public static int Twip10002point100(int value) { return FromTwip1000(value, 7200.0); }

		/// <summary>
		/// 内部単位をポイント (1/72 インチ) に変換する (丸めない)
		/// </summary>
		public static double Twip10002point(int value) { return value * 72.0 / TWIP1000_PER_INCH; }

		public static int Mm2twip1000(int value) { return ToTwip1000(value, 25.4); }
		public static int Mm1002twip1000(int value) { return ToTwip1000(value, 2540.0); }
		public static int Twip2twip1000(int value) { return ToTwip1000(value, 1440.0); }
		public static int Inch1002twip1000(int value) { return ToTwip1000(value, 100.0); }
		public static int Inch10002twip1000(int value) { return ToTwip1000(value, 1000.0); }
		public static int Point102twip1000(int value) { return ToTwip1000(value, 720.0); }
		public static int Point1002twip1000(int value) { return ToTwip1000(value, 7200.0); }

		/// <summary>
		/// 内部単位を 1インチあたり unitsPerInch の単位に変換する (四捨五入)
		/// </summary>
		private static int FromTwip1000(int value, double unitsPerInch)
		{
			return (int)UnitConv.dRound(value * unitsPerInch / TWIP1000_PER_INCH);
		}

		/// <summary>
		/// 1インチあたり unitsPerInch の単位を内部単位に変換する (四捨五入)
		/// </summary>
		private static int ToTwip1000(int value, double unitsPerInch)
		{
			return (int)UnitConv.dRound(value * TWIP1000_PER_INCH / unitsPerInch);
		}
	}
}
