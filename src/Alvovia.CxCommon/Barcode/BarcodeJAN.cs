/*
 * Produces EAN/UPC module strings ('1' bar, '0' space) for DrawModules. GetDigits requires all
 * digits and either appends a check digit through the virtual MakeCheckDigit or keeps one already
 * present; each class then lays out guards and characters. All character patterns derive from
 * ODD_CODES: RightCode inverts a pattern, and LeftCode reverses that inversion for even parity.
 * BarcodeUpcA reuses the 13-digit layout behind a leading 0, and BarcodeUpcE draws only a left
 * half whose parities carry the number system and check digit.
 */
using System;
using System.Text;

using Alvovia.CxCommon.Fed.Object;

namespace Alvovia.CxCommon.Barcode
{
	/// <summary>
	///		JAN-13 (EAN-13, JIS X 0507)
	/// </summary>
	/// <remarks>
	///		12桁を入力するとチェックデジット (モジュラス10 ウェイト3) を付け、13桁はそのまま使います。
	///		左側6桁の奇偶パリティの組み合わせで先頭の桁を表します。
	/// </remarks>
	internal class BarcodeJan13 : BarcodeBase
	{
		/// <summary> 左側奇数パリティ (A) のモジュール。右側 (C) はその反転、偶数パリティ (B) は C の逆順 </summary>
		private static readonly string[] ODD_CODES = {
			"0001101", "0011001", "0010011", "0111101", "0100011",
			"0110001", "0101111", "0111011", "0110111", "0001011"
		};

		/// <summary> 先頭の桁ごとの左側6桁のパリティ (O:奇数 E:偶数) </summary>
		private static readonly string[] FIRST_PARITY = {
			"OOOOOO", "OOEOEE", "OOEEOE", "OOEEEO", "OEOOEE",
			"OEEOOE", "OEEEOO", "OEOEOE", "OEOEEO", "OEEOEO"
		};

		/// <summary> ノーマルガード、センターガード </summary>
		protected const string NORMAL_GUARD = "101";
		protected const string CENTER_GUARD = "01010";

		/// <summary> モジュール幅の下限 (1/100 mm、倍率0.8) </summary>
		protected const double MIN_MODULE = 26.4;

		internal override long GetBarcode(ref BarInfo info, bool mode)
		{
			char[] digits;
			long err = GetDigits(info, CxBarcode.JAN13_LENGTH, out digits);
			if (err != 0L)
			{
				return err;
			}
			info.outText = digits;
			return DrawModules(ref info, mode, MakeModules(digits), MIN_MODULE);
		}

		/// <summary>
		///		13桁のモジュール
		/// </summary>
		protected string MakeModules(char[] digits)
		{
			StringBuilder modules = new StringBuilder(NORMAL_GUARD);
			// The first digit has no pattern of its own; it selects the parity mix of the next
			// six, e.g. 4 gives "OEOOEE". The result is 3 + 6*7 + 5 + 6*7 + 3 = 95 modules.
			string parity = FIRST_PARITY[digits[0] - '0'];
			for (int i = 1; i <= 6; i++)
			{
				modules.Append(LeftCode(digits[i], parity[i - 1] == 'O'));
			}
			modules.Append(CENTER_GUARD);
			for (int i = 7; i <= 12; i++)
			{
				modules.Append(RightCode(digits[i]));
			}
			return modules.Append(NORMAL_GUARD).ToString();
		}

		/// <summary>
		///		左側キャラクタ (奇数または偶数パリティ)
		/// </summary>
		protected static string LeftCode(char digit, bool odd)
		{
			if (odd)
			{
				return ODD_CODES[digit - '0'];
			}
			// For digit 1: odd is "0011001", right is "1100110", and even is its reverse
			// "0110011".
			char[] code = RightCode(digit).ToCharArray();
			Array.Reverse(code);
			return new string(code);
		}

		/// <summary>
		///		右側キャラクタ
		/// </summary>
		protected static string RightCode(char digit)
		{
			StringBuilder code = new StringBuilder();
			foreach (char c in ODD_CODES[digit - '0'])
			{
				code.Append(c == '0' ? '1' : '0');
			}
			return code.ToString();
		}

		/// <summary>
		///		入力の数字を length 桁 (チェックデジットを付ける) または length+1 桁 (そのまま) で受け取ります。
		/// </summary>
		/// <returns>0:正常 それ以外:エラー</returns>
		protected long GetDigits(BarInfo info, int length, out char[] digits)
		{
			digits = GetText(info);
			foreach (char c in digits)
			{
				if (c < '0' || c > '9')
				{
					return ERR_CHAR;
				}
			}
			// With exactly length digits, a copy one longer is made so the check digit can be
			// appended. Length + 1 digits are used as given, and any other count is a length
			// error. A non-digit is reported before the length is checked.
			if (digits.Length == length)
			{
				char[] work = new char[length + 1];
				digits.CopyTo(work, 0);
				work[length] = MakeCheckDigit(digits);
				digits = work;
			}
			else if (digits.Length != length + 1)
			{
				return ERR_LENGTH;
			}
			return 0L;
		}

		/// <summary>
		///		チェックデジット
		/// </summary>
		protected virtual char MakeCheckDigit(char[] digits)
		{
			return makeM10(digits);
		}
	}

	/// <summary>
	///		JAN-8 (EAN-8)
	/// </summary>
	/// <remarks>
	///		7桁にチェックデジットを付けます (8桁はそのまま)。左側4桁は奇数パリティです。
	/// </remarks>
	internal class BarcodeJan8 : BarcodeJan13
	{
		internal override long GetBarcode(ref BarInfo info, bool mode)
		{
			char[] digits;
			long err = GetDigits(info, CxBarcode.JAN8_LENGTH, out digits);
			if (err != 0L)
			{
				return err;
			}
			info.outText = digits;

			// This gives 3 + 4*7 + 5 + 4*7 + 3 = 67 modules. Every left character is odd parity,
			// so the first digit is drawn like the others.
			StringBuilder modules = new StringBuilder(NORMAL_GUARD);
			for (int i = 0; i < 4; i++)
			{
				modules.Append(LeftCode(digits[i], true));
			}
			modules.Append(CENTER_GUARD);
			for (int i = 4; i < 8; i++)
			{
				modules.Append(RightCode(digits[i]));
			}
			modules.Append(NORMAL_GUARD);
			return DrawModules(ref info, mode, modules.ToString(), MIN_MODULE);
		}
	}

	/// <summary>
	///		UPC-A
	/// </summary>
	/// <remarks>
	///		11桁にチェックデジットを付けます (12桁はそのまま)。先頭に 0 を置いた JAN-13 と同じ並びです。
	/// </remarks>
	internal class BarcodeUpcA : BarcodeJan13
	{
		internal override long GetBarcode(ref BarInfo info, bool mode)
		{
			char[] digits;
			long err = GetDigits(info, CxBarcode.UPC_A_LENGTH - 1, out digits);
			if (err != 0L)
			{
				return err;
			}
			info.outText = digits;
			// The prefixed 0 makes MakeModules use parity "OOOOOO"; outText keeps the digits
			// without that 0.
			return DrawModules(ref info, mode, MakeModules(("0" + new string(digits)).ToCharArray()), MIN_MODULE);
		}
	}

	/// <summary>
	///		UPC-E
	/// </summary>
	/// <remarks>
	///		ナンバーシステム (0 か 1) と6桁の7桁にチェックデジットを付けます (8桁はそのまま)。
	///		チェックデジットは UPC-A に展開した11桁から求め、6桁の奇偶パリティで表します。
	/// </remarks>
	internal class BarcodeUpcE : BarcodeJan13
	{
		/// <summary> ナンバーシステム0 のチェックデジットごとのパリティ (1 は奇偶が逆) </summary>
		private static readonly string[] PARITY = {
			"EEEOOO", "EEOEOO", "EEOOEO", "EEOOOE", "EOEEOO",
			"EOOEEO", "EOOOEE", "EOEOEO", "EOEOOE", "EOOEOE"
		};

		/// <summary> 終わりのガード </summary>
		private const string SPECIAL_GUARD = "010101";

		internal override long GetBarcode(ref BarInfo info, bool mode)
		{
			char[] digits;
			long err = GetDigits(info, CxBarcode.UPC_E_LENGTH - 1, out digits);
			if (err != 0L)
			{
				return err;
			}
			// Only number systems 0 and 1 are accepted. When seven digits are input, the check
			// digit has already been computed before this test.
			if (digits[0] != '0' && digits[0] != '1')
			{
				return ERR_CHAR;
			}
			info.outText = digits;

			string parity = PARITY[digits[7] - '0'];
			StringBuilder modules = new StringBuilder(NORMAL_GUARD);
			for (int i = 1; i <= 6; i++)
			{
				// 'O' means odd parity for number system 0 and even for system 1, so check digit 0
				// with system 1 turns "EEEOOO" into odd, odd, odd, even, even, even.
				modules.Append(LeftCode(digits[i], (parity[i - 1] == 'O') == (digits[0] == '0')));
			}
			// There is no right half: the six characters are followed by the six-module end guard,
			// 3 + 42 + 6 = 51 modules.
			modules.Append(SPECIAL_GUARD);
			return DrawModules(ref info, mode, modules.ToString(), MIN_MODULE);
		}

		/// <summary>
		///		チェックデジットは UPC-A に展開した11桁から求めます。
		/// </summary>
		protected override char MakeCheckDigit(char[] digits)
		{
			// GetDigits calls this with the seven input digits (number system plus six), so Expand
			// reads e[1] to e[6].
			return makeM10(Expand(digits));
		}

		/// <summary>
		///		UPC-A の11桁 (チェックデジットを除く) に展開します。
		/// </summary>
		private static char[] Expand(char[] e)
		{
			string d = new string(e, 1, 6);
			string upc;
			// The last of the six digits decides where the zeros go. For 0 to 2, "123450" becomes
			// "12" + "0" + "0000" + "345"; for 4, "123454" becomes "1234" + "00000" + "5". With
			// e[0] in front, the result has 11 digits.
			switch (d[5])
			{
				case '0':
				case '1':
				case '2':
					upc = d.Substring(0, 2) + d[5] + "0000" + d.Substring(2, 3);
					break;
				case '3':
					upc = d.Substring(0, 3) + "00000" + d.Substring(3, 2);
					break;
				case '4':
					upc = d.Substring(0, 4) + "00000" + d[4];
					break;
				default:
					upc = d.Substring(0, 5) + "0000" + d[5];
					break;
			}
			return (e[0] + upc).ToCharArray();
		}
	}
}
