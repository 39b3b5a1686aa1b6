/*
 * Validates a string of decimal digits, pads an odd-length input with a check digit from makeM10,
 * and turns each digit pair into interleaved widths: the first digit of a pair sets five bars, the
 * second sets the five spaces between them. Widths come from GetBarBasicAdjust unless class values
 * override them. SetBarSize then gives the start point, and SetBarRect records each bar only when
 * mode is true. The total width goes into info.barWidth, and the number of bars is returned.
 */
using System;

using Alvovia.CxCommon.Fed.Object;

namespace Alvovia.CxCommon.Barcode
{

	/// <summary>
	/// BarcodeITF の概要の説明です。
	/// </summary>
	internal class BarcodeItf : BarcodeBase
	{
		//ITF 2/5コードテーブル
		private short[] code_itf = new short[]{
			0x30, 0x88, 0x48, 0xc0, 0x28, 0xa0, 0x60, 0x18, 0x90, 0x50
		};
		private char[] char_itf = new char[]{
			'0',
			'1',
			'2',
			'3',
			'4',
			'5',
			'6',
			'7',
			'8',
			'9'
		};

		public BarcodeItf()
		{
		}

		/// <summary>
		/// GetBarcode
		/// </summary>
		internal override long GetBarcode(ref BarInfo info, bool mode)
		{
			int i;
			long barNo = 0L;
			long barLength = 0L;
			long barHeight = 0L;
			long spaceN;
			long barX = 0L;
			long barY = 0L;
			double barWidth;
			long barPitch;
			long barS;
			long spaceW;
			long barW;
			long curW;
			long startX;
			bool log_M10_Flag;
			double dpcm;
			long barWN;
			int totalL;
			long k;
			char[] opebuf = new char[200];
			char[] opebuf2 = new char[200];
			long x1;
			long barMaxWidth = 0L;
			char[] cptr1 = new char[34];
			char[] cptr2;
			WorkStruct workStruct;
			char[] yazinnbuf = info.inText;
			if (info.outText == null)
			{
				cptr2 = cptr1;
			}
			else
			{
				cptr2 = info.outText;
			}

			int jiggyBarCheckFlag = 0;
			// Return codes are 0 for empty input, -1 for input longer than BARCODEITF_MAXCHARS and
			// -2 for any character not in char_itf; all three checks run before anything is copied
			// into the output buffer.
			if (yazinnbuf.Length == 0)
			{
				return 0L;    /* barcode length ZERO error */
			}
			if (yazinnbuf.Length > CxBarcode.BARCODEITF_MAXCHARS)
			{
				return - 1L; /* barcode length over error 
																					(No.36) */
			}

			// Digits are encoded in pairs, so an odd count needs one extra check digit to make the
			// length even.
			if (yazinnbuf.Length % 2 > 0)
			{
				log_M10_Flag = true;
			}
			else
			{
				log_M10_Flag = false;
			}

			for (i = 0; i < yazinnbuf.Length; i++)
			{
				int j;
				for (j = 0; j < char_itf.Length; j++)
				{
					if (yazinnbuf[i] == char_itf[j])
					{
						break;
					}
				}
				if (j >= char_itf.Length)
				{
					return - 2L; /* barcode char error */
				}
			}
			yazinnbuf.CopyTo(cptr2, 0);
			totalL = yazinnbuf.Length;
			if (log_M10_Flag)
			{
				cptr2[totalL ++] = makeM10(yazinnbuf);
			}


			workStruct = GetBarBasicAdjust(info);
			
			dpcm = info.width / 566.9291338582677;
			
			// Example: six digits with barAdjust 0 give 6 * 9 + 8 = 62 for barWN.
			barWN = totalL * (8L + workStruct.barAdjust + 1L) + 8L;

			barWidth = dpcm / barWN;

			if (barWidth < 25.0)
			{
				barWidth = 25.0;
			}

			barPitch = mmtopx(barWidth, workStruct.dpi);
			if (barPitch < 1L)
			{
				barPitch = 1L;
			}
			if (workStruct.barWidth > 0L)
			{
				// クラス値が指定されている場合は、それを優先する
				if (barPitch < workStruct.barWidth)
				{
					barPitch = workStruct.barWidth;
				}
			}
			// 標準２／５のバーコードを推奨に直した
			if (workStruct.itfbarWidth[0] != 0)
			{
				// A nonzero itfbarWidth[0] overrides the computed pitch, and through the flag it
				// also replaces all four bar and space widths below.
				barPitch = workStruct.itfbarWidth[0];
				jiggyBarCheckFlag = 1;
				
			}
			
			if (barPitch >= 3)
			{
				barS = workStruct.barAdjust; // 輪郭補正
			}
			else
			{
				barS = 0;
			}

			x1 = 0;
			barW = barPitch;

			// For pitches 1 to 3 the wide widths come from fixed values; from 4 up they scale with
			// integer division, so pitch 5 gives a wide bar of 13 and a wide space of 14.
			switch ((int)barPitch)
			{
				case 1:
					barMaxWidth = 2L;
					spaceW = 3L;
					break;
				case 2:
					barMaxWidth = 5L;
					spaceW = 5L;
					break;
				case 3:
					barMaxWidth = 8L;
					spaceW = 8L;
					break;
				default:
					barMaxWidth = barPitch * 26L / 10L;
					spaceW = barPitch * 28L / 10L;
					break;
			}

			spaceN = barW;
			if (jiggyBarCheckFlag == 1)
			{
				x1 = 0;
				barS = 0;
				barW = workStruct.itfbarWidth[0];
				spaceN = workStruct.itfspcWidth[0];
				barMaxWidth = workStruct.itfbarWidth[1];
				spaceW = workStruct.itfspcWidth[1];
			}

			// Two leading zero entries form the start pattern of narrow bars and narrow spaces;
			// after the data, a wide bar, a narrow space and a final narrow bar form the stop.
			i = 0;
			opebuf[i] = (char)0;
			opebuf2[i] = (char)0;
			i ++;
			opebuf[i] = (char)0;
			opebuf2[i] = (char)0;
			i ++;
			for (int j = 0; j < totalL; j += 2)
			{
				// Subtracting 0x30 turns the already validated digit character into a table index.
				short k1 = code_itf[(cptr2[j] - 0x30)];
				short k2 = code_itf[(cptr2[j + 1] - 0x30)];
				short bit = 0x80;
				for (k = 0; k < 5; k++)
				{
					if ((k1 & bit) > 0)
					{
						opebuf[i] = (char)1;
					}
					else
					{
						opebuf[i] = (char)0;
					}
					if ((k2 & bit) > 0)
					{
						opebuf2[i] = (char)1;
					}
					else
					{
						opebuf2[i] = (char)0;
					}
					i ++;
					bit >>= 1;
				}
			}
			opebuf[i] = (char)1;
			opebuf2[i] = (char)0;
			i ++; /* STOP CODE WRITE */
			opebuf[i] = (char)0;
			opebuf2[i] = (char)0;
			i ++;
			int maxint = i;
			SetBarSize(ref barX, ref barY, ref barLength, ref barHeight, info);

			startX = barX;
			// Each entry draws one bar and then advances over one space; barX moves backward for
			// RightToLeft and DownToUp, which is why the final width uses the absolute distance.
			for (i = 0; i < maxint; i++)
			{
				if (opebuf[i] > 0)
				{
					curW = barMaxWidth;
				}
				else
				{
					curW = barW;
				}

				if (curW <= 0) curW = 1;
				if (mode)
				{
					// barS widens only the drawn bar, not the advance, so bar positions stay on
					// the unadjusted spacing.
					SetBarRect(ref info, barNo, barX, barY, barHeight, curW + barS);
				}
				barNo ++;
				if (info.direction == Fed.Object.EmDirection.RightToLeft ||
					info.direction == Fed.Object.EmDirection.DownToUp)
				{
					barX -= curW;
				}
				else
				{
					barX += curW;
				}
				if (opebuf2[i] > 0)
				{
					curW = spaceW + x1;
				}
				else
				{
					curW = spaceN + x1;
				}
				if (info.direction == Fed.Object.EmDirection.RightToLeft ||
					info.direction == Fed.Object.EmDirection.DownToUp)
				{
					barX -= curW;
				}
				else
				{
					barX += curW;
				}
			}

			info.barWidth = PixelToBase(Math.Abs(startX - barX),
				workStruct.dpi);
			// The output text is set to the buffer that received the digits, which is the caller's
			// own outText when one was supplied.
			info.outText = cptr2;

			return barNo;
		}

	}
}
