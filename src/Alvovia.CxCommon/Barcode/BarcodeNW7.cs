using System;
using System.Text;

using Alvovia.CxCommon.Fed.Object;

namespace Alvovia.CxCommon.Barcode
{
	/// <summary>
	///		NW-7 (JIS X 0503)
	/// </summary>
	/// <remarks>
	///		1キャラクタはバー4本とスペース3本です。スタート／ストップは A～D で、入力の両端に無い場合は
	///		A を付けます。チェックデジットはモジュラス16 (スタート／ストップを含む) です。
	/// </remarks>
	internal class BarcodeNw7 : BarcodeBase
	{
		/// <summary> キャラクタ (チェックデジットの値は文字列中の位置) </summary>
		private const string CHARS = "0123456789-$:/.+ABCD";

		/// <summary> キャラクタの太細 (7エレメント、上位ビットから、1:太) </summary>
		private static readonly short[] CODES = {
			0x003, 0x006, 0x009, 0x060, 0x012, 0x042, 0x021, 0x024, 0x030, 0x048,
			0x00C, 0x018, 0x045, 0x051, 0x054, 0x015, 0x01A, 0x029, 0x00B, 0x00E
		};

		/// <summary> スタート／ストップの最初の値 (A) </summary>
		private const int START_STOP = 16;

		/// <summary> 細エレメントの下限 (1/100 mm) </summary>
		private const double MIN_NARROW = 25.0;

		internal override long GetBarcode(ref BarInfo info, bool mode)
		{
			char[] text = GetText(info);
			if (text.Length == 0)
			{
				return 0L;
			}
			if (text.Length > CxBarcode.BARCODENW7_MAXCHARS)
			{
				return ERR_LENGTH;
			}

			int[] values = new int[text.Length];
			int inner = 0;
			for (int i = 0; i < text.Length; i++)
			{
				values[i] = CHARS.IndexOf(char.ToUpper(text[i]));
				if (values[i] < 0)
				{
					return ERR_CHAR;
				}
				if (values[i] >= START_STOP && i > 0 && i < text.Length - 1)
				{
					inner++;
				}
			}
			// Start and stop are either both given or both left out, and never inside the data.
			bool first = values[0] >= START_STOP;
			if (inner > 0 || first != (values[text.Length - 1] >= START_STOP) || (first && text.Length == 1))
			{
				return ERR_CHAR;
			}
			string data = new string(text).ToUpper();
			if (!first)
			{
				data = "A" + data + "A";
			}

			if (info.checkDigit)
			{
				int sum = 0;
				foreach (char c in data)
				{
					sum += CHARS.IndexOf(c);
				}
				data = data.Insert(data.Length - 1, CHARS[(16 - sum % 16) % 16].ToString());
			}
			info.outText = data.ToCharArray();

			StringBuilder elements = new StringBuilder();
			foreach (char c in data)
			{
				short code = CODES[CHARS.IndexOf(c)];
				for (int bit = 0x40; bit > 0; bit >>= 1)
				{
					elements.Append((code & bit) != 0 ? 'w' : 'n');
				}
				elements.Append('g');
			}
			elements.Length--;
			return DrawWideNarrow(ref info, mode, elements.ToString(), MIN_NARROW);
		}
	}
}
