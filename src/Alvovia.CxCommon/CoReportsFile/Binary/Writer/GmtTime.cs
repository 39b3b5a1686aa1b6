using System;

namespace Alvovia.CxCommon.CoReportsFile.Binary.Writer
{
	/// <summary>
	///		GMT時刻変換クラス (1970/01/01 00:00:00 GMT からの秒数)
	/// </summary>
	internal class GmtTime
	{
		/// <summary>基準日時</summary>
		private static readonly DateTime BASE_TIME = new DateTime(1970, 1, 1, 0, 0, 0, DateTimeKind.Utc);

		public GmtTime()
		{
		}

		/// <summary>
		/// ローカル日時を GMT の秒数に変換する
		/// </summary>
		/// <param name="time">ローカル日時</param>
		/// <returns>1970/01/01 00:00:00 GMT からの秒数</returns>
		public long GetGmtTime(DateTime time)
		{
			return (long)Math.Floor((time.ToUniversalTime() - BASE_TIME).TotalSeconds);
		}

		/// <summary>
		/// GMT の秒数をローカル日時に変換する (GetGmtTime の逆)
		/// </summary>
		/// <param name="gmtTime">1970/01/01 00:00:00 GMT からの秒数</param>
		/// <returns>ローカル日時</returns>
		public DateTime GetLocalTime(long gmtTime)
		{
			return BASE_TIME.AddSeconds(gmtTime).ToLocalTime();
		}
	}
}
