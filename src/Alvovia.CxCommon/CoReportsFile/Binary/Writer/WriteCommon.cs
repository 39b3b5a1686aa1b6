using System;
using System.Drawing;
using System.IO;

namespace Alvovia.CxCommon.CoReportsFile.Binary.Writer
{
	/// <summary>
	/// 共通書き込み (Reader.ReadCommon と対になるビッグエンディアンの書き込み)
	/// </summary>
	internal abstract class WriteCommon
	{
		protected BinaryWriter writer;		//	書き込みクラス

		/// <summary>
		/// ulong[4bytes]型の書き込み
		/// </summary>
		/// <param name="value">値</param>
		public void NumericWriteUint(int value)
		{
			writer.Write(BinaryCommon.SWAP_ENDIAN_LONG(value));
		}

		/// <summary>
		/// ushort[2bytes]型の書き込み
		/// </summary>
		/// <param name="value">値 (下位16ビット)</param>
		public void NumericWriteShort(int value)
		{
			writer.Write((short)BinaryCommon.SWAP_ENDIAN_SHORT(value));
		}

		/// <summary>
		/// byte型の書き込み
		/// </summary>
		/// <param name="value">値</param>
		public void NumericWriteByte(byte value)
		{
			writer.Write(value);
		}

		/// <summary>
		/// ulong(8byte数値)型の書き込み (上位32ビットが先)
		/// </summary>
		/// <param name="value">値</param>
		public void NumericWriteULong(long value)
		{
			NumericWriteUint((int)(value >> 32));
			NumericWriteUint((int)value);
		}

		/// <summary>
		/// double型の書き込み (上位32ビットが先)
		/// </summary>
		/// <param name="value">値</param>
		public void NumericWriteDouble(double value)
		{
			NumericWriteULong(BitConverter.DoubleToInt64Bits(value));
		}

		/// <summary>
		/// 文字列の書き込み (UTF-16文字数の後にBig-EndianのUTF-16)
		/// </summary>
		/// <param name="value">文字列 (null は "")</param>
		public void StringWrite(string value)
		{
			if (value == null)
			{
				value = "";
			}
			NumericWriteUint(value.Length);
			writer.Write(System.Text.Encoding.BigEndianUnicode.GetBytes(value));
		}

		/// <summary>
		/// color(ulong)書き込み
		/// </summary>
		/// <param name="value">色</param>
		public void ColorWrite(Color value)
		{
			// ReadCommon.ColorRead takes the little-endian word and shifts it right by 8, so the
			// RGB value goes in the upper 24 bits.
			writer.Write(ColorTranslator.ToWin32(value) << 8);
		}

		/// <summary>
		/// bool値をbyteに変換
		/// </summary>
		/// <param name="value">値</param>
		/// <returns>true:1 false:0</returns>
		public byte BoolToByte(bool value)
		{
			return (byte)(value ? 1 : 0);
		}

		/// <summary>
		/// 指定Bitを立てる (ReadCommon.BitTest の逆)
		/// </summary>
		/// <param name="target">Byte型の値</param>
		/// <param name="bitNum">Bitの位置</param>
		/// <returns>Bitを立てた値</returns>
		public byte StoreBit(byte target, double bitNum)
		{
			return (byte)(target | Convert.ToByte(Math.Pow(2, bitNum)));
		}

		public int GetNumericUintSize()
		{
			return 4;
		}

		public int GetNumericShortSize()
		{
			return 2;
		}

		public int GetNumericByteSize()
		{
			return 1;
		}

		public int GetNumericLongSize()
		{
			return 8;
		}

		public int GetNumericDoubleSize()
		{
			return 8;
		}

		/// <summary>
		/// 文字列の書き込みサイズ
		/// </summary>
		/// <param name="value">文字列</param>
		/// <returns>長さ4バイト + 2バイト×文字数</returns>
		public int GetStringSize(string value)
		{
			return GetNumericUintSize() + (value == null ? 0 : value.Length * 2);
		}

		public int GetColorSize()
		{
			return 4;
		}

		/// <summary>
		/// 識別子と長さを持つ区画を書き込む (長さは長さ自身を含み識別子を含まない)
		/// </summary>
		/// <param name="id">区画の識別子</param>
		/// <param name="body">区画の中身の書き込み処理</param>
		protected void SectionWrite(EmBinaryDocInfoID id, Action body)
		{
			byte[] data = WriteToBytes(body);
			NumericWriteUint((int)id);
			NumericWriteUint(GetNumericUintSize() + data.Length);
			writer.Write(data);
		}

		/// <summary>
		/// インデックスのレコード数とデータを書き込む (Reader.ReadCommon.IndexDataRead の逆)
		/// </summary>
		/// <param name="index">インデックス情報</param>
		protected void IndexDataWrite(IndexInfo index)
		{
			NumericWriteUint(index.dataList.Count);
			foreach (IndexData data in index.dataList)
			{
				NumericWriteUint(data.no);
				NumericWriteUint(data.pointer);
				NumericWriteUint(data.size);
			}
		}

		/// <summary>
		/// 書き込み処理の出力をバイト列で取得する (レコードの長さを先に書くため)
		/// </summary>
		/// <param name="body">書き込み処理</param>
		/// <returns>出力したバイト列</returns>
		protected byte[] WriteToBytes(Action body)
		{
			BinaryWriter target = writer;
			using (MemoryStream stream = new MemoryStream())
			{
				writer = new BinaryWriter(stream);
				try
				{
					body();
					writer.Flush();
				}
				finally
				{
					writer = target;
				}
				return stream.ToArray();
			}
		}
	}
}
