/*
 * Builds Code 39 as a string of 'w' wide, 'n' narrow and 'g' gap elements. Encode maps the input
 * to symbol characters; each is looked up in CHARS, expanded from its 9-bit CODES entry and framed
 * by '*' patterns before DrawWideNarrow draws it. BarcodeCode39FullAscii only overrides Encode,
 * replacing ASCII 0 to 127 by one or two base characters. The length limit is checked on the input
 * text, before that expansion.
 */
using System;
using System.Text;

using Alvovia.CxCommon.Fed.Object;

namespace Alvovia.CxCommon.Barcode
{
	/// <summary>
	///		CODE39 (JIS X 0503)
	/// </summary>
	/// <remarks>
	///		1キャラクタはバー5本とスペース4本、そのうち3本が太エレメントです。
	///		スタート／ストップは '*'、チェックデジットはモジュラス43です。
	/// </remarks>
	internal class BarcodeCode39 : BarcodeBase
	{
		/// <summary> キャラクタ (チェックデジットの値は文字列中の位置) </summary>
		private const string CHARS = "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ-. $/+%";

		/// <summary> キャラクタの太細 (9エレメント、上位ビットから、1:太) </summary>
		private static readonly short[] CODES = {
			0x034, 0x121, 0x061, 0x160, 0x031, 0x130, 0x070, 0x025, 0x124, 0x064,
			0x109, 0x049, 0x148, 0x019, 0x118, 0x058, 0x00D, 0x10C, 0x04C, 0x01C,
			0x103, 0x043, 0x142, 0x013, 0x112, 0x052, 0x007, 0x106, 0x046, 0x016,
			0x181, 0x0C1, 0x1C0, 0x091, 0x190, 0x0D0, 0x085, 0x184, 0x0C4, 0x0A8,
			0x0A2, 0x08A, 0x02A
		};

		/// <summary> スタート／ストップ '*' </summary>
		private const short START_STOP = 0x094;

		/// <summary> 細エレメントの下限 (1/100 mm) </summary>
		private const double MIN_NARROW = 25.0;

		internal override long GetBarcode(ref BarInfo info, bool mode)
		{
			char[] text = GetText(info);
			if (text.Length == 0)
			{
				return 0L;
			}
			if (text.Length > CxBarcode.BARCODE39_MAXCHARS)
			{
				return ERR_LENGTH;
			}
			string data = Encode(text);
			if (data == null)
			{
				return ERR_CHAR;
			}

			int sum = 0;
			StringBuilder elements = new StringBuilder();
			AppendChar(elements, START_STOP);
			foreach (char c in data)
			{
				// For the plain symbology, characters outside CHARS, such as lowercase letters or
				// '*', are rejected here.
				int value = CHARS.IndexOf(c);
				if (value < 0)
				{
					return ERR_CHAR;
				}
				sum += value;
				AppendChar(elements, CODES[value]);
			}
			string outText = new string(text);
			// The check value is the sum of CHARS positions modulo 43. For "A1", 10 + 1 = 11 gives
			// 'B', which is also appended to outText.
			if (info.checkDigit)
			{
				AppendChar(elements, CODES[sum % 43]);
				outText += CHARS[sum % 43];
			}
			AppendChar(elements, START_STOP);
			info.outText = outText.ToCharArray();

			// The gap after the stop character is not drawn.
			elements.Length--;
			return DrawWideNarrow(ref info, mode, elements.ToString(), MIN_NARROW);
		}

		/// <summary>
		///		入力文字列をシンボルのキャラクタ列にします (使えない文字があれば null)。
		/// </summary>
		protected virtual string Encode(char[] text)
		{
			return new string(text);
		}

		private static void AppendChar(StringBuilder elements, short code)
		{
			// Reads the nine bits from 0x100 downward, then adds the gap that separates
			// characters.
			for (int bit = 0x100; bit > 0; bit >>= 1)
			{
				elements.Append((code & bit) != 0 ? 'w' : 'n');
			}
			elements.Append('g');
		}
	}

	/// <summary>
	///		CODE39 フルアスキー
	/// </summary>
	/// <remarks>
	///		ASCII 0～127 を CODE39 の1～2キャラクタ ($ % / + と英字の組) で表します。
	/// </remarks>
	internal class BarcodeCode39FullAscii : BarcodeCode39
	{
		protected override string Encode(char[] text)
		{
			StringBuilder data = new StringBuilder();
			foreach (char c in text)
			{
				// Digits, capitals, space, '-' and '.' pass unchanged. Every other code up to 127
				// becomes a shift character plus a capital, e.g. 0x01 "$A", '!' "/A", ';' "%F",
				// 'a' "+A", 127 "%T".
				if ((c >= '0' && c <= '9') || (c >= 'A' && c <= 'Z') || c == ' ' || c == '-' || c == '.')
				{
					data.Append(c);
				}
				else if (c == 0)
				{
					data.Append("%U");
				}
				else if (c <= 26)
				{
					data.Append('$').Append((char)('A' + c - 1));
				}
				else if (c <= 31)
				{
					data.Append('%').Append((char)('A' + c - 27));
				}
				else if (c <= ',')
				{
					data.Append('/').Append((char)('A' + c - '!'));
				}
				else if (c == '/')
				{
					data.Append("/O");
				}
				else if (c == ':')
				{
					data.Append("/Z");
				}
				else if (c <= '?')
				{
					data.Append('%').Append((char)('F' + c - ';'));
				}
				else if (c == '@')
				{
					data.Append("%V");
				}
				else if (c >= '[' && c <= '_')
				{
					data.Append('%').Append((char)('K' + c - '['));
				}
				else if (c == '`')
				{
					data.Append("%W");
				}
				else if (c >= 'a' && c <= 'z')
				{
					data.Append('+').Append((char)(c - 'a' + 'A'));
				}
				else if (c >= '{' && c <= 127)
				{
					data.Append('%').Append((char)('P' + c - '{'));
				}
				else
				{
					// A character above 127 makes Encode return null, which GetBarcode reports as
					// ERR_CHAR.
					return null;
				}
			}
			return data.ToString();
		}
	}
}
