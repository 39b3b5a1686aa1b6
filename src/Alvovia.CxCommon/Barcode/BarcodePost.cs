/*
 * Builds a postal customer barcode from digits, '-' and capitals. GetBarcode turns the text into
 * exactly 20 values, adds a modulo-19 check value and converts all of them into a string of
 * bar-type digits between start and stop. Draw turns that string into widths, tops and heights for
 * DrawElements. Every bar gets the same width with a space between neighbours, and its vertical
 * position depends on its type.
 */
using System;
using System.Collections;

using Alvovia.CxCommon.Fed.Object;

namespace Alvovia.CxCommon.Barcode
{
	/// <summary>
	///		カスタマバーコード (郵便)
	/// </summary>
	/// <remarks>
	///		郵便番号と住所表示番号 (数字、'-'、英大文字) を20キャラクタ (不足は CC4 で埋める) にし、
	///		モジュラス19 のチェックデジットとスタート／ストップを付けます。1キャラクタは3本のバーで、
	///		バーはロング、セミロング(上)、セミロング(下)、タイミングの4種です。
	/// </remarks>
	internal class BarcodePost : BarcodeBase
	{
		/// <summary> キャラクタごとのバー (1:ロング 2:セミロング上 3:セミロング下 4:タイミング)。値 0～9:数字 10:'-' 11～18:CC1～CC8 </summary>
		private static readonly string[] PATTERNS = {
			"144", "114", "132", "312", "123", "141", "321", "213", "231", "411",
			"414", "324", "342", "234", "432", "243", "423", "441", "111"
		};

		private const string START = "13";
		private const string STOP = "31";

		/// <summary> データのキャラクタ数 </summary>
		private const int DATA_LENGTH = 20;
		/// <summary> ハイフン、CC1、CC4 の値 </summary>
		private const int HYPHEN = 10;
		private const int CC1 = 11;
		private const int CC4 = 14;

		/// <summary> バー幅の下限 (1/100 mm、8ポイント) </summary>
		private const double MIN_MODULE = 48.0;

		internal override long GetBarcode(ref BarInfo info, bool mode)
		{
			char[] text = GetText(info);
			if (text.Length == 0)
			{
				return 0L;
			}
			if (text.Length > CxBarcode.BARCODEPOST_MAXCHARS)
			{
				return ERR_LENGTH;
			}

			// Letters take a control code and a digit: A-J CC1, K-T CC2, U-Z CC3.
			ArrayList values = new ArrayList();
			foreach (char c in text)
			{
				if (c >= '0' && c <= '9')
				{
					values.Add(c - '0');
				}
				else if (c == '-')
				{
					values.Add(HYPHEN);
				}
				else if (c >= 'A' && c <= 'Z')
				{
					// 'A' gives CC1 then 0, 'K' CC2 then 0, and 'Z' CC3 then 5.
					values.Add(CC1 + (c - 'A') / 10);
					values.Add((c - 'A') % 10);
				}
				else
				{
					return ERR_CHAR;
				}
			}
			if (values.Count > DATA_LENGTH)
			{
				values.RemoveRange(DATA_LENGTH, values.Count - DATA_LENGTH);
			}
			// Short data is padded with CC4 up to 20 values; longer data was already cut to 20
			// above.
			while (values.Count < DATA_LENGTH)
			{
				values.Add(CC4);
			}
			int sum = 0;
			foreach (int value in values)
			{
				sum += value;
			}
			// The check value brings the total to a multiple of 19. For "1-2": 1 + 10 + 2 + 17*14
			// = 251, and 251 % 19 = 4, so the check value is 15 (CC5).
			values.Add((19 - sum % 19) % 19);
			// outText holds the input text, not the padded values.
			info.outText = text;

			string bars = START;
			foreach (int value in values)
			{
				bars += PATTERNS[value];
			}
			// With the start and stop, this is 2 + 21*3 + 2 = 67 bars.
			bars += STOP;
			return Draw(ref info, mode, bars);
		}

		/// <summary>
		///		バーを描きます。
		/// </summary>
		/// <remarks>
		///		ロングバーは枠の高さ、タイミングバーはその1/3、セミロングバーは2/3 です。
		///		詳細調整では調整値[0] バー幅、[1] スペース幅、[2] セミロングバーの高さ、[3] タイミングバーの高さです。
		/// </remarks>
		private long Draw(ref BarInfo info, bool mode, string bars)
		{
			WorkStruct work = GetBarBasicAdjust(info);
			// bars.Length * 2 - 1 counts the bars plus the spaces between them, 133 for 67 bars.
			long pitch = GetPitch(info, work, bars.Length * 2 - 1, MIN_MODULE);
			long height = GetFrameHeight(info);
			long barW = pitch;
			long spaceW = pitch;
			// With a frame height of 90, semi-long bars are 60 and timing bars 30.
			long semi = height * 2 / 3;
			long timing = height / 3;
			if (info.adjustType == EmBarAdjustType.Detail)
			{
				barW = work.itfbarWidth[0] > 0 ? work.itfbarWidth[0] : barW;
				spaceW = GetAdjustData(info, 1) > 0 ? GetAdjustData(info, 1) : spaceW;
				semi = GetAdjustData(info, 2) > 0 ? GetAdjustData(info, 2) : semi;
				timing = GetAdjustData(info, 3) > 0 ? GetAdjustData(info, 3) : timing;
			}

			long[] widths = new long[bars.Length * 2 - 1];
			long[] tops = new long[bars.Length];
			long[] heights = new long[bars.Length];
			for (int i = 0; i < bars.Length; i++)
			{
				widths[i * 2] = barW;
				if (i > 0)
				{
					widths[i * 2 - 1] = spaceW;
				}
				switch (bars[i])
				{
					case '1':
						heights[i] = height;
						break;
					case '2':
						heights[i] = semi;
						break;
					case '3':
						// Type 3 hangs from the bottom, with its top at height - semi (30 when the
						// height is 90); type 2 keeps top 0.
						tops[i] = height - semi;
						heights[i] = semi;
						break;
					default:
						// Timing bars, and any other type, are centred: (90 - 30) / 2 = 30.
						tops[i] = (height - timing) / 2;
						heights[i] = timing;
						break;
				}
			}
			// The outline adjustment is passed on only when the pitch is at least 3.
			return DrawElements(ref info, mode, widths, widths.Length, pitch >= 3 ? work.barAdjust : 0, work.dpi, tops, heights);
		}

		/// <summary>
		///		枠の高さ (ピクセル)
		/// </summary>
		private long GetFrameHeight(BarInfo info)
		{
			long x = 0L;
			long y = 0L;
			long length = 0L;
			long height = 0L;
			// Only the height filled in by SetBarSize is used.
			SetBarSize(ref x, ref y, ref length, ref height, info);
			return height;
		}
	}
}
