/*
 * Turns a raw TrueType name-table string into text, choosing the decoder from the platform ID.
 * Platform 0, and Microsoft with specific ID 1, are read as big-endian UTF-16 by swapping each
 * byte pair and decoding as little-endian. Platform 1 uses the system default code page, and any
 * other combination yields null.
 */
namespace Alvovia.CxCommon.PdfFile.Lib.Ttf
{
	/// <summary>
	/// Summary description for NameRecord.
	/// </summary>
	public class NameRecord
	{
		/// <summary>
		/// Ids of the general name attributes.<br />
		/// Use them to get the attributes you normally want.
		/// </summary>
		public static int NAME_ID_POSTSCRIPT_NAME = 6,
			NAME_ID_ALL = 8,
			NAME_ID_ANY = -1;
		private const int PLATFORM_ID_APPLE_UNICODE = 0;
		private const int PLATFORM_ID_MACINTOSH = 1;
		private const int PLATFORM_ID_MICROSOFT = 3;
		// for specificID: 

		private const int MACINTOSH_SPECIFIC_ID_JAPANESE = 1;
		private const int MACINTOSH_SPECIFIC_ID_CHINESE = 2;
		private const int MACINTOSH_SPECIFIC_ID_KOREAN = 3;
		private static int MICROSOFT_SPECIFIC_ID_UGL = 1;

		public static string decode(int platformID, int specificID, int languageID, byte[] data)
		{
			switch (platformID)
			{
				case PLATFORM_ID_APPLE_UNICODE:
					return decodeAppleUnicode(languageID, data);
				case PLATFORM_ID_MICROSOFT:
					return decodeMicrosoft(specificID, languageID, data);
				case PLATFORM_ID_MACINTOSH:
					return decodeMacintosh(specificID, languageID, data);
			}
			return null;
		}

		/// <summary>
		/// Swaps bytes in the caller's array itself, so data stays reordered after the call; an odd
		/// trailing byte is left where it is. Any exception gives null.
		/// </summary>
		private static string decodeAppleUnicode(int languageID, byte[] data)
		{
			try
			{
				for (int i=0; i<data.Length-1; i++, i++)
				{
					byte b = data[i];
					data[i] = data[i+1];
					data[i+1] = b;
				}
				return System.Text.Encoding.Unicode.GetString(data);
			}
			catch {}
			return null;
		}

		private static string decodeMacintosh(int specificID, int languageID, byte[] data)
		{
			try
			{
				return System.Text.Encoding.Default.GetString(data);
			}
			catch {}
			return null;
		}

		/// <summary>
		/// Uses the same in-place swap as the Apple branch, but without a catch; other specific IDs
		/// give null.
		/// </summary>
		private static string decodeMicrosoft(int specificID, int languageID, byte[] data)
		{
			if (specificID == MICROSOFT_SPECIFIC_ID_UGL)
			{
				for (int i=0; i<data.Length-1; i++, i++)
				{
					byte b = data[i];
					data[i] = data[i+1];
					data[i+1] = b;
				}
				return System.Text.Encoding.Unicode.GetString(data);
			}
			return null;
		}

	}
}
