/*
 * Turns text into a Code 128 module string. GetBarcode checks the length and lets MakeData filter
 * or rewrite the text. Encode then picks the start symbol and every code-set change. GetBarcode
 * adds the modulo-103 check and the stop value, and expands each value's PATTERNS widths into '1'
 * bar and '0' space modules for DrawModules. BarcodeEan128 only replaces MakeData: it turns
 * bracketed application identifiers into digits marked with FNC1_CHAR, which Encode emits as the
 * FNC1 symbol.
 */
using System;
using System.Collections;
using System.Text;

using Alvovia.CxCommon.Fed.Object;

namespace Alvovia.CxCommon.Barcode
{
	/// <summary>
	///		CODE128 (JIS X 0504)
	/// </summary>
	/// <remarks>
	///		ASCII 0～127 を符号化します。数字が4桁以上続くところはコードセットC、制御文字は A、
	///		小文字は B を使います。チェックキャラクタはモジュラス103 (常に付けます) です。
	/// </remarks>
	internal class BarcodeCode128 : BarcodeBase
	{
		/// <summary> シンボルキャラクタのエレメント幅 (バー、スペースの順、値 0～106) </summary>
		private static readonly string[] PATTERNS = {
			"212222", "222122", "222221", "121223", "121322", "131222", "122213", "122312", "132212", "221213",
			"221312", "231212", "112232", "122132", "122231", "113222", "123122", "123221", "223211", "221132",
			"221231", "213212", "223112", "312131", "311222", "321122", "321221", "312212", "322112", "322211",
			"212123", "212321", "232121", "111323", "131123", "131321", "112313", "132113", "132311", "211313",
			"231113", "231311", "112133", "112331", "132131", "113123", "113321", "133121", "313121", "211331",
			"231131", "213113", "213311", "213131", "311123", "311321", "331121", "312113", "312311", "332111",
			"314111", "221411", "431111", "111224", "111422", "121124", "121421", "141122", "141221", "112214",
			"112412", "122114", "122411", "142112", "142211", "241211", "221114", "413111", "241112", "134111",
			"111242", "121142", "121241", "114212", "124112", "124211", "411212", "421112", "421211", "212141",
			"214121", "412121", "111143", "111341", "131141", "114113", "114311", "411113", "411311", "113141",
			"114131", "311141", "411131", "211412", "211214", "211232", "2331112"
		};

		/// <summary>
		/// Values 99 to 101 switch the code set inside the symbol. Values 103 to 105 are start
		/// symbols, and Encode also reuses them to track which set is current.
		/// </summary>
		private const int CODE_C = 99;
		private const int CODE_B = 100;
		private const int CODE_A = 101;
		private const int FNC1 = 102;
		private const int START_A = 103;
		private const int START_B = 104;
		private const int START_C = 105;
		private const int STOP = 106;

		/// <summary> FNC1 を表す入力中の文字 (ASCII の外) </summary>
		protected const char FNC1_CHAR = '\u00F1';

		/// <summary> モジュール幅の下限 (1/100 mm) </summary>
		private const double MIN_MODULE = 25.0;

		internal override long GetBarcode(ref BarInfo info, bool mode)
		{
			char[] text = GetText(info);
			if (text.Length == 0)
			{
				return 0L;
			}
			if (text.Length > CxBarcode.BARCODE128_MAXCHARS)
			{
				return ERR_LENGTH;
			}
			string data = MakeData(text);
			if (data == null)
			{
				return ERR_CHAR;
			}
			// outText gets the input text as given, not the FNC1-marked data.
			info.outText = text;

			ArrayList values = Encode(data);
			// The start value has weight 1 and the nth following value weight n. For "12345": 105
			// + 1*12 + 2*34 + 3*100 + 4*21 = 569, and 569 % 103 = 54.
			int sum = (int)values[0];
			for (int i = 1; i < values.Count; i++)
			{
				sum += i * (int)values[i];
			}
			values.Add(sum % 103);
			values.Add(STOP);

			StringBuilder modules = new StringBuilder();
			foreach (int value in values)
			{
				string pattern = PATTERNS[value];
				for (int i = 0; i < pattern.Length; i++)
				{
					// Even positions are bars and odd positions spaces, each repeated by its width
					// digit, so "212222" becomes "11011001100"; the seven-digit stop pattern ends
					// on a bar.
					modules.Append((i & 1) == 0 ? '1' : '0', pattern[i] - '0');
				}
			}
			return DrawModules(ref info, mode, modules.ToString(), MIN_MODULE);
		}

		/// <summary>
		///		入力文字列を符号化する文字列にします (使えない文字があれば null)。
		/// </summary>
		protected virtual string MakeData(char[] text)
		{
			foreach (char c in text)
			{
				if (c > 127)
				{
					return null;
				}
			}
			return new string(text);
		}

		/// <summary>
		///		スタートキャラクタからデータまでのシンボルキャラクタの値
		/// </summary>
		private static ArrayList Encode(string data)
		{
			ArrayList values = new ArrayList();
			int set;
			// A leading FNC1 (GS1-128) does not count toward the choice of start set.
			int lead = (data[0] == FNC1_CHAR) ? 1 : 0;
			int digits = CountDigits(data, lead);
			// Set C is used for four or more leading digits, or when the whole data after an
			// optional leading FNC1 is exactly two digits, so "42" becomes the single value 42.
			if (digits >= 4 || (digits == 2 && data.Length == lead + 2))
			{
				set = START_C;
			}
			else
			{
				set = UseSetA(data, 0) ? START_A : START_B;
			}
			values.Add(set);

			int i = 0;
			while (i < data.Length)
			{
				char c = data[i];
				if (c == FNC1_CHAR)
				{
					values.Add(FNC1);
					i++;
				}
				else if (set == START_C)
				{
					// Two digits pack into one value, so "34" gives 34. A lone trailing digit or a
					// non-digit switches to A or B without advancing i, and the next pass encodes
					// it there.
					if (CountDigits(data, i) >= 2)
					{
						values.Add((c - '0') * 10 + (data[i + 1] - '0'));
						i += 2;
					}
					else
					{
						set = UseSetA(data, i) ? START_A : START_B;
						values.Add(set == START_A ? CODE_A : CODE_B);
					}
				}
				else
				{
					digits = CountDigits(data, i);
					// Inside A or B, a run of four or more digits switches to C. With an odd run,
					// such as five digits, the first digit goes out as c - 32 in the current set
					// so that C gets an even count.
					if (digits >= 4)
					{
						// An odd run leaves its first digit in set A or B.
						if ((digits & 1) != 0)
						{
							values.Add(c - 32);
							i++;
						}
						set = START_C;
						values.Add(CODE_C);
					}
					else if (set == START_A && c >= 96)
					{
						set = START_B;
						values.Add(CODE_B);
					}
					else if (set == START_B && c < 32)
					{
						set = START_A;
						values.Add(CODE_A);
					}
					else
					{
						// Control characters 0 to 31 map to set A values 64 to 95; any other
						// character maps to c - 32, for example 'a' to 65 in set B.
						values.Add(c < 32 ? c + 64 : c - 32);
						i++;
					}
				}
			}
			return values;
		}

		/// <summary>
		///		pos から続く数字の数
		/// </summary>
		private static int CountDigits(string data, int pos)
		{
			int count = 0;
			while (pos + count < data.Length && data[pos + count] >= '0' && data[pos + count] <= '9')
			{
				count++;
			}
			return count;
		}

		/// <summary>
		///		pos 以降で小文字より先に制御文字があればコードセットA
		/// </summary>
		private static bool UseSetA(string data, int pos)
		{
			// Looks ahead from pos and decides by whichever comes first: a control character
			// chooses A, and a character of 96 or above other than FNC1_CHAR chooses B. With
			// neither, it picks B.
			for (int i = pos; i < data.Length; i++)
			{
				if (data[i] < 32)
				{
					return true;
				}
				if (data[i] >= 96 && data[i] != FNC1_CHAR)
				{
					return false;
				}
			}
			return false;
		}
	}

	/// <summary>
	///		GS1-128 (EAN-128)
	/// </summary>
	/// <remarks>
	///		スタートキャラクタの次に FNC1 を置きます。アプリケーション識別子を括弧で囲んで入力した場合は
	///		括弧を除き、長さの決まっていない識別子のデータが途中で終わるところに FNC1 を入れます。
	/// </remarks>
	internal class BarcodeEan128 : BarcodeCode128
	{
		/// <summary> データ長が決まっているアプリケーション識別子の先頭2桁 </summary>
		private static readonly string[] FIXED_AI = {
			"00", "01", "02", "03", "04", "11", "12", "13", "14", "15", "16", "17", "18", "19",
			"20", "31", "32", "33", "34", "35", "36", "41"
		};

		protected override string MakeData(char[] text)
		{
			string data = base.MakeData(text);
			if (data == null)
			{
				return null;
			}
			// Without '(' the text is only prefixed with FNC1_CHAR, so Encode places FNC1 right
			// after the start symbol.
			if (data.IndexOf('(') < 0)
			{
				return FNC1_CHAR + data;
			}

			StringBuilder result = new StringBuilder();
			string[] parts = data.Split('(');
			// Nothing may come before the first '('.
			if (parts[0].Length > 0)
			{
				return null;
			}
			// "(01)04912345678904(10)ABC(21)123" gives FNC1 0104912345678904 10ABC FNC1 21123. 01
			// is in FIXED_AI, so 10 follows with no separator; 10 is not, so FNC1 goes before 21.
			for (int i = 1; i < parts.Length; i++)
			{
				int close = parts[i].IndexOf(')');
				// A missing ')' (-1) or an identifier shorter than two characters is rejected, so
				// the Substring(0, 2) on the previous field always has two characters.
				if (close < 2)
				{
					return null;
				}
				string ai = parts[i].Substring(0, close);
				foreach (char c in ai)
				{
					if (c < '0' || c > '9')
					{
						return null;
					}
				}
				// A variable-length field ends with FNC1 unless it is the last one.
				if (i == 1 || Array.IndexOf(FIXED_AI, parts[i - 1].Substring(0, 2)) < 0)
				{
					result.Append(FNC1_CHAR);
				}
				result.Append(ai).Append(parts[i].Substring(close + 1));
			}
			return result.ToString();
		}
	}
}
