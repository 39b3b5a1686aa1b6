/*
 * Wraps a DateTime and formats it as a PDF date string with a time-zone suffix taken from the Kind
 * of the DateTime.
 */
using System;
using System.Globalization;

namespace Alvovia.CxCommon.PdfFile.Lib
{
	/// <summary>
	///		PDF日付クラス
	/// </summary>
	internal class PdfDate
	{
		private DateTime time;

		public PdfDate(DateTime time)
		{
			this.time = time;
		}

		/// <summary>
		/// 日時取得
		/// </summary>
		public DateTime GetTime()
		{
			return time;
		}

		/// <summary>
		/// PDFの日付文字列 (D:YYYYMMDDHHmmSSOHH'mm') を返す
		/// </summary>
		public string TimeToString()
		{
			// The invariant culture keeps Gregorian ASCII digits whatever the current culture is.
			string text = "D:" + time.ToString("yyyyMMddHHmmss", CultureInfo.InvariantCulture);
			if (time.Kind == DateTimeKind.Utc)
			{
				return text + "Z00'00'";
			}
			// Local and Unspecified times both take the local zone's offset at that instant, so
			// daylight saving is reflected.
			TimeSpan offset = TimeZoneInfo.Local.GetUtcOffset(time);
			text += (offset < TimeSpan.Zero) ? "-" : "+";
			// The sign is already written, so the magnitude is used. Example: -03:30 gives
			// "-03'30'" and +09:00 gives "+09'00'".
			offset = offset.Duration();
			return text + string.Format(CultureInfo.InvariantCulture, "{0:00}'{1:00}'", offset.Hours, offset.Minutes);
		}
	}
}
