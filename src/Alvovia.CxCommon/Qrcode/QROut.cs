using System;
using System.Collections;

using Alvovia.CxCommon.Fed.Object;

namespace Alvovia.CxCommon.Qrcode
{
	/// <summary>
	///		QRコード出力クラス
	/// </summary>
	/// <remarks>
	///		データをモード(数字、英数字、8ビットバイト、漢字)に分けてビット列にし、型番を決め、
	///		誤り訂正コード語を付けて、CellHelper でモジュールに配置しマスクを掛けます。
	///		JIS X 0510 (ISO/IEC 18004) の MODEL 2 に従います。
	/// </remarks>
	internal class QROut
	{
		/// <summary> 英数字モードの文字 (値は文字列中の位置) </summary>
		private const string ALNUM_CHARS = "0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ $%*+-./:";

		/// <summary> モード指示子 (EmCharMode 順) </summary>
		private static readonly int[] MODE_INDICATOR = { 0x1, 0x2, 0x4, 0x8 };

		/// <summary> 連結モード指示子 </summary>
		private const int MODE_STRUCTURED_APPEND = 0x3;

		/// <summary> 文字数指示子のビット数 [EmCharMode , 型番 1～9 / 10～26 / 27～40] </summary>
		private static readonly int[,] COUNT_BITS = { { 10, 12, 14 }, { 9, 11, 13 }, { 8, 16, 16 }, { 8, 10, 12 } };

		/// <summary> 埋め草コード語 </summary>
		private static readonly byte[] PAD_CODEWORDS = { 0xEC, 0x11 };

		/// <summary> 分割数の上限 </summary>
		private const int DIVIDE_MAX = 16;

		/// <summary> CheckData で決めたデータの区切り </summary>
		private QRBlock[] blocks;

		/// <summary>
		///		コンストラクタ
		/// </summary>
		public QROut()
		{
			blocks = null;
		}

		/// <summary>
		///		データが指定の条件でシンボルに収まるかを調べ、型番とセル数を決めます。
		/// </summary>
		/// <param name="qr">QRデータ (型番 0 は自動。version と size を設定します)</param>
		/// <returns>0:正常 それ以外:EmQrError の値</returns>
		public int CheckData(ref QRStruct qr)
		{
			blocks = null;
			EmQrError err = CheckParam(qr);
			if (err != EmQrError.NoError)
			{
				return (int)err;
			}

			byte[] data = GetData(qr);
			int headerBits = qr.divide ? 20 : 0;
			QRParam param = MakeParam(qr);
			QRBlock[] found = null;
			int groupDone = -1;
			int bits = 0;

			// Version 0 tries every version from 1; a fixed version tries only itself.
			int first = (qr.version == 0) ? 1 : qr.version;
			int last = (qr.version == 0) ? QRVersionInfo.VERSION_MAX : qr.version;
			for (int version = first; version <= last; version++)
			{
				int group = VersionGroup(version);
				if (group != groupDone)
				{
					// The split only changes where the character count width changes.
					found = Divide(data, group);
					bits = headerBits + GetBitLength(found, group);
					groupDone = group;
				}
				param.version = version;
				if (bits <= new QRVersionInfo(param).GetDataCapaInfo() * 8)
				{
					qr.version = version;
					qr.size = version * 4 + 17;
					blocks = found;
					return (int)EmQrError.NoError;
				}
			}
			return (int)EmQrError.DataMax;
		}

		/// <summary>
		///		ダミーデータからシンボルの大きさを求めます。
		/// </summary>
		/// <remarks>
		///		型番が自動の場合はダミーデータの収まる型番に固定し、本データを同じ型番・同じセル数で
		///		描くようにします。描画枠から求めたセルの大きさでシンボルの大きさを計算します。
		/// </remarks>
		public void DummyCalcSize(ref QRStruct qr, ref QRDrawStruct draw)
		{
			if (CheckData(ref qr) != (int)EmQrError.NoError)
			{
				return;
			}

			// Same resolution choice as DrawQR.SetDrawParameters, which draws the result.
			int dpi;
			if (draw.adjustType == EmBarAdjustType.Defalut)
			{
				dpi = draw.printerDpiX == 0 ? 600 : draw.printerDpiX;
			}
			else
			{
				dpi = draw.dpiX == 0 ? 600 : draw.dpiX;
			}
			long cellWidth = Math.Max(1L, QRLib.TwipsPixel(draw.width / qr.size, dpi));
			long cellHeight = Math.Max(1L, QRLib.TwipsPixel(draw.height / qr.size, dpi));
			draw.calcWidth = QRLib.PixelTwips(cellWidth * qr.size, dpi);
			draw.calcHeight = QRLib.PixelTwips(cellHeight * qr.size, dpi);
		}

		/// <summary>
		///		描画するモジュールを作成します。
		/// </summary>
		/// <param name="qr">QRデータ</param>
		/// <returns>マスク済みのモジュール (データが収まらない場合は null)</returns>
		public MaskCell GetDrawMaskCell(QRStruct qr)
		{
			if (CheckData(ref qr) != (int)EmQrError.NoError)
			{
				return null;
			}

			QRParam param = MakeParam(qr);
			CodeWord codeWord = new CodeWord(param, MakeDataCodeWords(qr, param));

			Cell cell = new Cell(param.size);
			IntLevCell intLevCell = new IntLevCell(param.size);
			MaskCell maskCell = new MaskCell(param.size, param.mask);

			CellHelper helper = new CellHelper(param, cell, intLevCell, maskCell, codeWord);
			helper.SetPattern();
			helper.EstimatePattern();
			return maskCell;
		}

		/// <summary>
		///		パラメータの検査
		/// </summary>
		private EmQrError CheckParam(QRStruct qr)
		{
			// Only MODEL 2 is encoded: QRVersionInfo has no MODEL 1 tables.
			if (qr.model != EmQRModel.Model2)
			{
				return EmQrError.Param;
			}
			if (qr.correctLevel < EmEccLevel.LevelL || qr.correctLevel > EmEccLevel.LevelH)
			{
				return EmQrError.CoerNotFound;
			}
			if (qr.mask < EmQRMask.MaskAuto || qr.mask > EmQRMask.MaskNone
				|| qr.version < 0 || qr.version > QRVersionInfo.VERSION_MAX)
			{
				return EmQrError.Param;
			}
			if (qr.divide)
			{
				if (qr.divideCount > DIVIDE_MAX)
				{
					return EmQrError.BlockMax;
				}
				if (qr.divideCount < 1 || qr.divideSeq < 1 || qr.divideSeq > qr.divideCount)
				{
					return EmQrError.Param;
				}
			}
			if (qr.dataLength > 0 && (qr.data == null || qr.data.LongLength < qr.dataLength))
			{
				return EmQrError.IndexRange;
			}
			return EmQrError.NoError;
		}

		private static byte[] GetData(QRStruct qr)
		{
			byte[] data = new byte[Math.Max(0L, qr.dataLength)];
			if (data.Length > 0)
			{
				Array.Copy(qr.data, data, data.Length);
			}
			return data;
		}

		private static QRParam MakeParam(QRStruct qr)
		{
			QRParam param = new QRParam();
			param.model = qr.model;
			param.level = qr.correctLevel;
			param.divide = qr.divide;
			param.div_count = qr.divideCount;
			// QRStruct numbers the symbols from 1; the header numbers them from 0.
			param.div_seq = qr.divideSeq - 1;
			param.version = qr.version;
			param.size = qr.size;
			param.mask = qr.mask;
			param.parity = qr.parity;
			return param;
		}

		/// <summary>
		///		文字数指示子の幅の区分 (0:型番1～9 1:10～26 2:27～40)
		/// </summary>
		private static int VersionGroup(int version)
		{
			return (version <= 9) ? 0 : ((version <= 26) ? 1 : 2);
		}

		//========================================================
		//	モードの分割
		//========================================================

		/// <summary>
		///		pos から始まる文字をそのモードで符号化できるか
		/// </summary>
		private static bool CanEncode(byte[] data, int pos, EmCharMode mode)
		{
			byte c = data[pos];
			switch (mode)
			{
				case EmCharMode.Number:
					return c >= '0' && c <= '9';
				case EmCharMode.Alnum:
					return ALNUM_CHARS.IndexOf((char)c) >= 0;
				case EmCharMode.Kanji:
					return pos + 1 < data.Length && KanjiValue(c, data[pos + 1]) >= 0;
				default:
					return true;
			}
		}

		/// <summary>
		///		シフトJIS 2バイト文字の漢字モードの値 (漢字モードにできない場合は -1)
		/// </summary>
		private static int KanjiValue(byte high, byte low)
		{
			int code = (high << 8) | low;
			if (low < 0x40 || low > 0xFC || low == 0x7F)
			{
				return -1;
			}
			if (code >= 0x8140 && code <= 0x9FFC)
			{
				code -= 0x8140;
			}
			else if (code >= 0xE040 && code <= 0xEBBF)
			{
				code -= 0xC140;
			}
			else
			{
				return -1;
			}
			return (code >> 8) * 0xC0 + (code & 0xFF);
		}

		/// <summary>
		///		データをビット数が最小になるようにモードごとのブロックに分けます。
		/// </summary>
		private static QRBlock[] Divide(byte[] data, int group)
		{
			int n = data.Length;
			// Costs are in sixths of a bit so that 10/3 bits per digit and 11/2 bits per
			// alphanumeric character stay whole numbers.
			int[] unitCost = { 20, 33, 48, 78 };
			int[] unitLen = { 1, 1, 1, 2 };
			int[,] cost = new int[n + 1, 4];
			int[,] from = new int[n + 1, 4];
			for (int i = 0; i <= n; i++)
			{
				for (int m = 0; m < 4; m++)
				{
					cost[i, m] = int.MaxValue;
				}
			}

			int best = 0;
			for (int i = 0; i <= n; i++)
			{
				// Cheapest way to have encoded the first i bytes, with any mode last.
				int bestMode = -1;
				int bestCost = 0;
				if (i > 0)
				{
					for (int m = 0; m < 4; m++)
					{
						if (cost[i, m] != int.MaxValue && (bestMode < 0 || cost[i, m] < bestCost))
						{
							bestMode = m;
							bestCost = cost[i, m];
						}
					}
					if (i == n)
					{
						best = bestMode;
						break;
					}
				}
				for (int m = 0; m < 4; m++)
				{
					if (!CanEncode(data, i, (EmCharMode)m)) continue;
					int next = i + unitLen[m];
					// Continuing the same mode adds only the character; a new block also pays the
					// mode indicator and the character count.
					int cont = (i > 0 && cost[i, m] != int.MaxValue) ? cost[i, m] : int.MaxValue;
					int start = (i == 0) ? 0 : bestCost;
					start += (4 + COUNT_BITS[m, group]) * 6;
					int c;
					int prev;
					if (cont != int.MaxValue && cont <= start)
					{
						c = cont;
						prev = m;
					}
					else
					{
						c = start;
						prev = (i == 0) ? -1 : bestMode + 4;
					}
					c += unitCost[m];
					if (c < cost[next, m])
					{
						cost[next, m] = c;
						from[next, m] = prev;
					}
				}
			}

			// Walk back from the end; a "from" of 4 or more marks the start of a block whose
			// previous block ended in mode (from - 4).
			ArrayList list = new ArrayList();
			int pos = n;
			int mode = best;
			int end = n;
			while (pos > 0)
			{
				int prev = from[pos, mode];
				pos -= unitLen[mode];
				if (prev == mode) continue;
				QRBlock block = new QRBlock();
				block.Mode = (EmCharMode)mode;
				block.Pos = pos;
				block.Data = new byte[end - pos];
				Array.Copy(data, pos, block.Data, 0, end - pos);
				block.Len = (mode == (int)EmCharMode.Kanji) ? block.Data.Length / 2 : block.Data.Length;
				list.Insert(0, block);
				end = pos;
				mode = prev - 4;
			}
			return (QRBlock[])list.ToArray(typeof(QRBlock));
		}

		/// <summary>
		///		ブロックを符号化したビット数 (連結ヘッダを除く)
		/// </summary>
		private static int GetBitLength(QRBlock[] blocks, int group)
		{
			int bits = 0;
			foreach (QRBlock block in blocks)
			{
				int m = (int)block.Mode;
				bits += 4 + COUNT_BITS[m, group];
				switch (block.Mode)
				{
					case EmCharMode.Number:
						bits += (block.Len / 3) * 10 + new int[] { 0, 4, 7 }[block.Len % 3];
						break;
					case EmCharMode.Alnum:
						bits += (block.Len / 2) * 11 + (block.Len % 2) * 6;
						break;
					case EmCharMode.Binary:
						bits += block.Len * 8;
						break;
					case EmCharMode.Kanji:
						bits += block.Len * 13;
						break;
				}
			}
			return bits;
		}

		//========================================================
		//	ビット列の作成
		//========================================================

		/// <summary>
		///		データコード語 (終端パターン、埋め草コード語まで) を作成します。
		/// </summary>
		private byte[] MakeDataCodeWords(QRStruct qr, QRParam param)
		{
			int capacity = new QRVersionInfo(param).GetDataCapaInfo();
			byte[] buffer = new byte[capacity];
			int bitPos = 0;
			int group = VersionGroup(param.version);

			if (param.divide)
			{
				// Structured append header: symbol position and total, both from 0, and parity.
				Append(buffer, ref bitPos, MODE_STRUCTURED_APPEND, 4);
				Append(buffer, ref bitPos, param.div_seq, 4);
				Append(buffer, ref bitPos, param.div_count - 1, 4);
				Append(buffer, ref bitPos, param.parity, 8);
			}

			foreach (QRBlock block in blocks)
			{
				Append(buffer, ref bitPos, MODE_INDICATOR[(int)block.Mode], 4);
				Append(buffer, ref bitPos, block.Len, COUNT_BITS[(int)block.Mode, group]);
				byte[] d = block.Data;
				switch (block.Mode)
				{
					case EmCharMode.Number:
						for (int i = 0; i < d.Length; i += 3)
						{
							int len = Math.Min(3, d.Length - i);
							int value = 0;
							for (int j = 0; j < len; j++)
							{
								value = value * 10 + (d[i + j] - '0');
							}
							Append(buffer, ref bitPos, value, len * 3 + 1);
						}
						break;
					case EmCharMode.Alnum:
						for (int i = 0; i < d.Length; i += 2)
						{
							if (i + 1 < d.Length)
							{
								Append(buffer, ref bitPos, ALNUM_CHARS.IndexOf((char)d[i]) * 45 + ALNUM_CHARS.IndexOf((char)d[i + 1]), 11);
							}
							else
							{
								Append(buffer, ref bitPos, ALNUM_CHARS.IndexOf((char)d[i]), 6);
							}
						}
						break;
					case EmCharMode.Binary:
						for (int i = 0; i < d.Length; i++)
						{
							Append(buffer, ref bitPos, d[i], 8);
						}
						break;
					case EmCharMode.Kanji:
						for (int i = 0; i + 1 < d.Length; i += 2)
						{
							Append(buffer, ref bitPos, KanjiValue(d[i], d[i + 1]), 13);
						}
						break;
				}
			}

			// Terminator of up to four 0 bits, then 0 bits to the byte boundary (the buffer is
			// already zero), then the alternating pad codewords.
			bitPos = Math.Min(bitPos + 4, capacity * 8);
			for (int i = (bitPos + 7) / 8, k = 0; i < capacity; i++, k ^= 1)
			{
				buffer[i] = PAD_CODEWORDS[k];
			}
			return buffer;
		}

		/// <summary>
		///		値の下位 length ビットを上位から書き込みます。
		/// </summary>
		private static void Append(byte[] buffer, ref int bitPos, int value, int length)
		{
			for (int i = length - 1; i >= 0; i--, bitPos++)
			{
				if (((value >> i) & 1) != 0)
				{
					buffer[bitPos >> 3] |= (byte)(0x80 >> (bitPos & 7));
				}
			}
		}
	}
}
