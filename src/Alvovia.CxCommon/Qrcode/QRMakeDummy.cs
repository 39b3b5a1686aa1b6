using System;

using Alvovia.CxCommon.Fed.Object;

namespace Alvovia.CxCommon.Qrcode
{
	/// <summary>
	///		ダミーQR作成クラス
	/// </summary>
	/// <remarks>
	///		デザイン時の表示に使うダミーデータと、21セル(型番1)の見本シンボルを作成します。
	/// </remarks>
	internal class QRMakeDummy
	{
		/// <summary> 見本シンボルのデータ </summary>
		private const string SAMPLE_TEXT = "0123456789";

		private byte[] data;

		/// <summary>
		///		コンストラクタ
		/// </summary>
		public QRMakeDummy()
		{
			data = new byte[0];
		}

		/// <summary>
		///		ダミーデータを作成します。
		/// </summary>
		/// <param name="type">データ種別</param>
		/// <param name="length">データ長(バイト)</param>
		public void Make(EmDummyType type, int length)
		{
			data = new byte[Math.Max(0, length)];
			for (int i = 0; i < data.Length; i++)
			{
				switch (type)
				{
					case EmDummyType.Number:
						data[i] = (byte)('0' + i % 10);
						break;
					case EmDummyType.Binary:
						// Lower-case letters fit only the 8-bit byte mode.
						data[i] = (byte)('a' + i % 26);
						break;
					case EmDummyType.Kanji:
						// Shift_JIS level 1 kanji from 0x889F (亜) up; an odd last byte is a digit.
						if (i + 1 < data.Length)
						{
							data[i] = 0x88;
							data[i + 1] = (byte)(0x9F + (i / 2) % 0x5E);
							i++;
						}
						else
						{
							data[i] = (byte)'0';
						}
						break;
					default:
						data[i] = (byte)('A' + i % 26);
						break;
				}
			}
		}

		/// <summary>
		///		ダミーデータ
		/// </summary>
		public byte[] Data
		{
			get { return data; }
		}

		/// <summary>
		///		見本シンボル (21行、1行3バイト、ビット x&amp;7 が列 x)
		/// </summary>
		public byte[,] DummyPattern
		{
			get
			{
				QRStruct qr = new QRStruct();
				qr.model = EmQRModel.Model2;
				qr.correctLevel = EmEccLevel.LevelM;
				qr.mask = EmQRMask.MaskAuto;
				qr.version = 1;
				qr.data = CxBar.ChangeByteArray(SAMPLE_TEXT);
				qr.dataLength = qr.data.Length;

				MaskCell cell = new QROut().GetDrawMaskCell(qr);
				byte[,] pattern = new byte[cell.Row, cell.Col];
				for (int i = 0; i < cell.Row; i++)
				{
					for (int j = 0; j < cell.Col; j++)
					{
						pattern[i, j] = cell.GetValue(i, j);
					}
				}
				return pattern;
			}
		}

		/// <summary>
		///		QRオブジェクトから描画情報を作成します。
		/// </summary>
		public QRDrawStruct CreatQRDrawStruct(CxQR qr)
		{
			QRDrawStruct draw = new QRDrawStruct();
			draw.fillColor = qr.BarcodeColor;
			draw.startX = qr.StartX;
			draw.startY = qr.StartY;
			draw.width = qr.Width;
			draw.height = qr.Height;
			draw.fixedCell = qr.FixedCell;
			draw.cellWidth = qr.CellWidth;
			draw.cellHeight = qr.CellHeight;
			draw.correctWidth = qr.CorrectWidth;
			draw.correctHeight = qr.CorrectHeight;
			draw.adjustType = qr.AdjustType;
			draw.direction = qr.Direction;
			return draw;
		}
	}
}
