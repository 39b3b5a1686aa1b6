using System;
using System.Text;

using Alvovia.CxCommon.Fed.Object;
using Alvovia.CxCommon.Qrcode;

namespace Alvovia.CxCommon.Barcode
{
	/// <summary>
	///		バーコード基底クラス
	/// </summary>
	/// <remarks>
	///		シンボルごとのクラスがバーとスペースの並びを作り、ここでドット幅と矩形にします。
	///		GetBarcode はバーの本数(エラーは負の値)を返し、mode が true のときは info.bars に矩形を設定します。
	/// </remarks>
	internal abstract class BarcodeBase
	{
		/// <summary> 文字列長エラー </summary>
		protected const long ERR_LENGTH = -1L;
		/// <summary> キャラクタエラー </summary>
		protected const long ERR_CHAR = -2L;

		/// <summary> 1インチあたりの座標単位 </summary>
		private const double BASE_PER_INCH = 1440000.0;
		/// <summary> 座標単位から 1/100 mm への換算 </summary>
		private const double BASE_PER_HMM = 566.9291338582677;

		internal abstract long GetBarcode(ref BarInfo info, bool mode);

		/// <summary>
		///		モジュラス10 ウェイト3 のチェックデジット (右端の桁がウェイト3)
		/// </summary>
		protected char makeM10(char[] text)
		{
			int sum = 0;
			int weight = 3;
			for (int i = text.Length - 1; i >= 0; i--)
			{
				sum += (text[i] - '0') * weight;
				weight = 4 - weight;
			}
			return (char)('0' + (10 - sum % 10) % 10);
		}

		/// <summary>
		///		調整方法と調整値から補正値を作成します。
		/// </summary>
		/// <remarks>
		///		簡易調整: 調整値[0] 輪郭補正、[1] 最小バー幅。
		///		詳細調整: 調整値[0] 細バー、[1] 太バー、[2] 細スペース、[3] 太スペース (2種の幅のシンボル)。
		/// </remarks>
		protected WorkStruct GetBarBasicAdjust(BarInfo info)
		{
			WorkStruct work = new WorkStruct();
			work.dpi = IsVertical(info) ? info.dpiY : info.dpiX;
			work.itfbarWidth = new long[2];
			work.itfspcWidth = new long[2];
			switch (info.adjustType)
			{
				case EmBarAdjustType.Easy:
					work.barAdjust = GetAdjustData(info, 0);
					work.barWidth = GetAdjustData(info, 1);
					break;
				case EmBarAdjustType.Detail:
					work.itfbarWidth[0] = GetAdjustData(info, 0);
					work.itfbarWidth[1] = GetAdjustData(info, 1);
					work.itfspcWidth[0] = GetAdjustData(info, 2);
					work.itfspcWidth[1] = GetAdjustData(info, 3);
					break;
			}
			return work;
		}

		/// <summary>
		///		1/100 mm をピクセルに変換します。
		/// </summary>
		protected long mmtopx(double mm, int dpi)
		{
			return (long)(mm * dpi / 2540.0);
		}

		/// <summary>
		///		ピクセルを座標単位 (1/1440000 インチ) に変換します。
		/// </summary>
		protected int PixelToBase(long pixel, int dpi)
		{
			return (int)(pixel * BASE_PER_INCH / dpi);
		}

		/// <summary>
		///		バーの並ぶ方向の始点 x、高さ方向の始点 y、枠の長さと高さをピクセルで求めます。
		/// </summary>
		protected void SetBarSize(ref long x, ref long y, ref long length, ref long height, BarInfo info)
		{
			if (IsVertical(info))
			{
				x = QRLib.TwipsPixel(info.startY, info.dpiY);
				y = QRLib.TwipsPixel(info.startX, info.dpiX);
				length = QRLib.TwipsPixel(info.width, info.dpiY);
				height = QRLib.TwipsPixel(info.height, info.dpiX);
			}
			else
			{
				x = QRLib.TwipsPixel(info.startX, info.dpiX);
				y = QRLib.TwipsPixel(info.startY, info.dpiY);
				length = QRLib.TwipsPixel(info.width, info.dpiX);
				height = QRLib.TwipsPixel(info.height, info.dpiY);
			}
		}

		/// <summary>
		///		barNo 番目のバーの矩形を設定します。
		/// </summary>
		/// <remarks>
		///		x はバーの並ぶ方向の位置、y は高さ方向の始点です。始点は CxObject.GetRectangleWithDirection と
		///		同じく、右から左は右下、上から下は右上、下から上は左下の角です。
		/// </remarks>
		protected void SetBarRect(ref BarInfo info, long barNo, long x, long y, long height, long width)
		{
			if (info.bars == null || barNo < 0 || barNo >= info.bars.Length)
			{
				return;
			}
			switch (info.direction)
			{
				case EmDirection.RightToLeft:
					info.bars[barNo] = new System.Drawing.Rectangle((int)(x - width), (int)(y - height), (int)width, (int)height);
					break;
				case EmDirection.UpToDown:
					info.bars[barNo] = new System.Drawing.Rectangle((int)(y - height), (int)x, (int)height, (int)width);
					break;
				case EmDirection.DownToUp:
					info.bars[barNo] = new System.Drawing.Rectangle((int)y, (int)(x - width), (int)height, (int)width);
					break;
				default:
					info.bars[barNo] = new System.Drawing.Rectangle((int)x, (int)y, (int)width, (int)height);
					break;
			}
		}

		/// <summary>
		///		縦方向のバーコードか
		/// </summary>
		protected static bool IsVertical(BarInfo info)
		{
			return info.direction == EmDirection.UpToDown || info.direction == EmDirection.DownToUp;
		}

		/// <summary>
		///		入力文字列 (inTextLength 文字)
		/// </summary>
		protected static char[] GetText(BarInfo info)
		{
			int length = Math.Min(info.inTextLength, info.inText.Length);
			char[] text = new char[length];
			Array.Copy(info.inText, text, length);
			return text;
		}

		/// <summary>
		///		調整値 (無い場合は 0)
		/// </summary>
		protected static long GetAdjustData(BarInfo info, int index)
		{
			if (info.adjustData == null || index >= info.count || index >= info.adjustData.Length)
			{
				return 0;
			}
			return info.adjustData[index];
		}

		/// <summary>
		///		基本幅 (細エレメント、1モジュール) のピクセル数
		/// </summary>
		/// <param name="modules">枠に並べる基本幅の数</param>
		/// <param name="minimum">基本幅の下限 (1/100 mm)</param>
		protected long GetPitch(BarInfo info, WorkStruct work, double modules, double minimum)
		{
			double hmm = info.width / BASE_PER_HMM / modules;
			if (hmm < minimum)
			{
				hmm = minimum;
			}
			long pitch = Math.Max(1L, mmtopx(hmm, work.dpi));
			// An easy-adjust bar width is a lower bound, as in BarcodeItf.
			if (work.barWidth > 0 && pitch < work.barWidth)
			{
				pitch = work.barWidth;
			}
			return pitch;
		}

		/// <summary>
		///		モジュールの並び ('1':バー '0':スペース) を描きます。
		/// </summary>
		/// <remarks>
		///		詳細調整では調整値[0]～[3] が 1～4 モジュールのバー幅、[4]～[7] が 1～4 モジュールのスペース幅です。
		/// </remarks>
		protected long DrawModules(ref BarInfo info, bool mode, string modules, double minimum)
		{
			WorkStruct work = GetBarBasicAdjust(info);
			long pitch = GetPitch(info, work, modules.Length, minimum);
			bool detail = info.adjustType == EmBarAdjustType.Detail;

			long[] widths = new long[modules.Length];
			int count = 0;
			for (int i = 0; i < modules.Length; )
			{
				int run = 1;
				while (i + run < modules.Length && modules[i + run] == modules[i])
				{
					run++;
				}
				long width = detail && run <= 4 ? GetAdjustData(info, (modules[i] == '1' ? 0 : 4) + run - 1) : 0;
				widths[count++] = width > 0 ? width : pitch * run;
				i += run;
			}
			return DrawElements(ref info, mode, widths, count, pitch >= 3 ? work.barAdjust : 0, work.dpi, null, null);
		}

		/// <summary>
		///		細と太の2種の幅の並び ('n':細 'w':太 'g':キャラクタ間ギャップ、バーとスペースが交互) を描きます。
		/// </summary>
		/// <remarks>
		///		太は細の約2.5倍です。詳細調整では調整値[4] がキャラクタ間ギャップの幅です。
		/// </remarks>
		protected long DrawWideNarrow(ref BarInfo info, bool mode, string elements, double minimum)
		{
			WorkStruct work = GetBarBasicAdjust(info);
			int wide = 0;
			foreach (char c in elements)
			{
				if (c == 'w') wide++;
			}
			long pitch = GetPitch(info, work, elements.Length + wide * 1.5, minimum);
			long wideWidth = (pitch * 5 + 1) / 2;
			// Bars at even positions take the bar widths, spaces the space widths.
			long[,] table = {
				{ work.itfbarWidth[0] > 0 ? work.itfbarWidth[0] : pitch, work.itfbarWidth[1] > 0 ? work.itfbarWidth[1] : wideWidth },
				{ work.itfspcWidth[0] > 0 ? work.itfspcWidth[0] : pitch, work.itfspcWidth[1] > 0 ? work.itfspcWidth[1] : wideWidth } };
			long gap = GetAdjustData(info, 4);
			if (info.adjustType != EmBarAdjustType.Detail || gap <= 0)
			{
				gap = table[1, 0];
			}

			long[] widths = new long[elements.Length];
			for (int i = 0; i < elements.Length; i++)
			{
				widths[i] = elements[i] == 'g' ? gap : table[i & 1, elements[i] == 'w' ? 1 : 0];
			}
			return DrawElements(ref info, mode, widths, widths.Length, pitch >= 3 ? work.barAdjust : 0, work.dpi, null, null);
		}

		/// <summary>
		///		バーとスペースの幅 (ピクセル、バーから交互) を並べて矩形にします。
		/// </summary>
		/// <param name="barS">バーの輪郭補正</param>
		/// <param name="tops">バーごとの高さ方向の位置 (null は枠の上端)</param>
		/// <param name="heights">バーごとの高さ (null は枠の高さ)</param>
		/// <returns>バーの本数</returns>
		protected long DrawElements(ref BarInfo info, bool mode, long[] widths, int count, long barS, int dpi, long[] tops, long[] heights)
		{
			long x = 0L;
			long y = 0L;
			long length = 0L;
			long height = 0L;
			SetBarSize(ref x, ref y, ref length, ref height, info);

			// Right to left and down to up run toward smaller coordinates; right to left and up
			// to down also put the top of the bars on the larger-coordinate side.
			bool back = info.direction == EmDirection.RightToLeft || info.direction == EmDirection.DownToUp;
			int topSign = (info.direction == EmDirection.RightToLeft || info.direction == EmDirection.UpToDown) ? -1 : 1;
			long start = x;
			long barNo = 0;
			for (int i = 0; i < count; i++)
			{
				long w = widths[i] <= 0 ? 1 : widths[i];
				if ((i & 1) == 0)
				{
					if (mode)
					{
						long top = (tops == null) ? 0 : tops[barNo];
						SetBarRect(ref info, barNo, x, y + topSign * top, (heights == null) ? height : heights[barNo], w + barS);
					}
					barNo++;
				}
				x += back ? -w : w;
			}
			info.barWidth = PixelToBase(Math.Abs(start - x), dpi);
			return barNo;
		}
	}
}
