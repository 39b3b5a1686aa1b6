/*
 * Reads big-endian integers, UTF-16 strings, colours, raw bytes and length-checked sections from a
 * BinaryReader, adding every consumed byte to readSize. A derived reader must set reader before
 * any call. Eight-byte values are built from two 4-byte reads. SectionRead checks an id, passes
 * the declared size to a body callback, then uses CheckReadSize to compare the bytes actually
 * consumed with that size and skip any unread tail. The bytes8 and bytes2 scratch arrays are
 * instance fields reused by every call.
 */
using System;
using System.Collections;
using System.IO;
using System.Text;
using System.Drawing;

namespace Alvovia.CxCommon.CoReportsFile.Binary.Reader
{

	/// <summary>
	/// 共通読み込み
	/// </summary>
	internal abstract class ReadCommon
	{
		protected BinaryReader reader;		//	読み込みクラス
		/// <summary>
		/// Running total of bytes taken through these helpers. SectionRead measures a section by
		/// subtracting an earlier value of it, so a read made directly on reader is not counted in
		/// that check.
		/// </summary>
		protected int readSize;					//	読み込みサイズ

		/// <summary>
		/// ulong[bytes]型の読み込み
		/// </summary>
		/// <returns></returns>
		public int NumericReadUint()
		{
			readSize += 4;
			// The raw Int32 is passed through BinaryCommon.SWAP_ENDIAN_LONG, which matches the
			// big-endian layout that StringRead also assumes.
			return BinaryCommon.SWAP_ENDIAN_LONG(reader.ReadInt32());
		}

		/// <summary>
		/// ushort[bytes]型の読み込み
		/// </summary>
		/// <returns></returns>
		public int NumericReadShort()
		{
			readSize += 2;
			// Same pattern as NumericReadUint, for a 2-byte value that is returned widened to int.
			return BinaryCommon.SWAP_ENDIAN_SHORT(reader.ReadInt16());
		}


		/// <summary>
		/// StringReadのread関数(Bufferに実際に文字列が保存されている場合の読み込み)
		/// </summary>
		/// <returns>読み込んだ文字列</returns>
		public string StringRead()
		{
			// The prefix counts UTF-16 code units, not bytes: a length of 3 means 6 bytes follow.
			int length = NumericReadUint();

			// Stringを取れなかった時は""を返す
			if (length == 0)
			{
				return "";
			}

			// 文字列長さがストリームの残りに収まるか確認
			if (length < 0 ||
				(long)length * 2 > reader.BaseStream.Length - reader.BaseStream.Position)
			{
				// A negative length, or one whose 2-byte units would run past the end of the
				// stream, fails before any buffer is allocated. The long cast keeps length*2 from
				// overflowing int.
				throw new EndOfStreamException();
			}

			// 文字列長さ分Bufferを確保して読み込む
			byte[] buffer = new byte[length*2];
			reader.Read(buffer, 0, buffer.Length);

			// 文字コードがBig-EndianだったのでLittle-Endianに変換
			for(int i=0; i<length; i++)
			{
				// Swapping each byte pair turns big-endian code units into the little-endian order
				// that Encoding.Unicode decodes. bytes2 only holds one byte during the swap.
				bytes2[0] = buffer[i*2];
				buffer[i*2] = buffer[i*2+1];
				buffer[i*2+1] = bytes2[0];
			}

			// Unicode(UTF-16)
			string str = "";
			str = System.Text.Encoding.Unicode.GetString(buffer);

			readSize += buffer.Length;

			return str;
		}

		/// <summary>
		/// StringListReadのread関数(Bufferに実際に文字列が保存されている場合の読み込み)
		/// </summary>
		/// <returns>読み込んだ文字列List</returns>
		public ArrayList StringList2Read()
		{
			ArrayList list = new ArrayList();
			// A count of zero or less gives an empty list. Each element is a length-prefixed
			// string read by StringRead.
			int stringCount = NumericReadUint();	// 文字列の個数の取得
			for (int i = 0; i < stringCount; i++)
			{
				list.Add(StringRead());
			}
			return list;
		}

		/// <summary>
		/// ulong(8byte数値)型の読み込み
		/// </summary>
		/// <returns></returns>
		public UInt64 NumericReadULong()
		{

            byte[] high_order = BitConverter.GetBytes(NumericReadUint());
            byte[] low_order = BitConverter.GetBytes(NumericReadUint());
            
			// The first word read becomes the high 32 bits. BitConverter writes and reads in the
			// same machine order, so the first word goes at offset 4 of bytes8 and the second at
			// offset 0. readSize grows by 8 through the two NumericReadUint calls.
			high_order.CopyTo(bytes8, 4);
			low_order.CopyTo(bytes8, 0);

			return BitConverter.ToUInt64(bytes8, 0);
		}
		/// <summary>
		/// double型の読み込み
		/// </summary>
		/// <returns></returns>
		public double NumericReadDouble()
		{
            byte[] high_order = BitConverter.GetBytes(NumericReadUint());
            byte[] low_order = BitConverter.GetBytes(NumericReadUint());

            high_order.CopyTo(bytes8, 4);
            low_order.CopyTo(bytes8, 0);

			// Same word assembly as NumericReadULong, but the 8 bytes are reinterpreted as an IEEE
			// 754 double.
			return BitConverter.ToDouble(bytes8, 0);
		}

		/// <summary>
		/// byte型の読み込み
		/// </summary>
		/// <returns></returns>
		public byte NumericReadByte()
		{
			readSize++;
			return reader.ReadByte();
		}

		/// <summary>
		/// color(ulong)読み込み
		/// </summary>
		/// <returns></returns>
		public Color ColorRead()
		{
			// Unlike the numeric readers, the colour word is read without an endian swap.
			readSize += 4;

			// OleColorを取得
			int oleColor = reader.ReadInt32();
			// 上位8Bit目は必要ないので後ろ8Bitにシフトする
			oleColor >>= 8;

			// The right shift drops the low byte and is arithmetic on int, so a set top bit is
			// copied in from the left. FromOle then reads red, green and blue from the low three
			// bytes. For example, 0x00FF0000 becomes 0x0000FF00.
			return ColorTranslator.FromOle(oleColor);
		}


		/// <summary>
		/// BitTest
		/// </summary>
		/// <param name="byTarget">Byte型の値</param>
		/// <param name="bitNum">Bitの位置</param>
		/// <returns></returns>
		public bool BitTest(byte byTarget, short bitNum)
		{
			byte byRtn = 0;
			// The mask is 2 raised to bitNum, so bitNum 0 to 7 address the bits of the byte. A
			// bitNum of 8 or more gives a mask over 255, and Convert.ToByte throws
			// OverflowException. Example: bitNum 3 gives mask 8, and byTarget 0x0A tests true.
			byRtn = Convert.ToByte( Math.Pow(Convert.ToDouble(2), Convert.ToDouble(bitNum)));
		
			if ((byTarget & byRtn) == 0)
			{
				return false;
			}
			else
			{
				return true;
			}
		}

		public bool CheckReadSize(int readingSize, int objectSize)
		{
			// Example: objectSize 20 with readingSize 12 skips 8 bytes, so the next read starts
			// after the object. It returns false if the skip would pass the end of the stream, or
			// if more than objectSize was read.
			if (readingSize < objectSize)
			{
				// ReadするべきSizeが読み込んだSizeより大きい時
				// 構造体・オブジェクトサイズ 補完-あるバージョン
				long readSize = objectSize - readingSize;
				// ReadすべきSize-読み込んだSizeだけ読み飛ばす
				if (reader.BaseStream.Position + readSize > reader.BaseStream.Length)
				{
					// 保持しているRead構造体サイズを超えて読み込もうとしている
					return false;
				}
				reader.BaseStream.Position += readSize;
			}
			else if (readingSize > objectSize)
			{
				// ReadするべきSizeが読み込んだSizeより大きく読み込んだ時はエラー
				// 構造体・オブジェクトサイズ 不正時
				return false;
			}
			return true;
		}

		/// <summary>
		/// 識別子と長さを持つ区画を読み込む (Writer.WriteCommon.SectionWrite の逆)
		/// </summary>
		/// <param name="id">区画の識別子</param>
		/// <param name="body">区画の中身の読み込み処理</param>
		/// <returns>識別子と長さが正しく読めた時true</returns>
		protected bool SectionRead(EmBinaryDocInfoID id, Action<int> body)
		{
			// At least 8 bytes must remain for the id and size words. On an id mismatch the id
			// word has already been consumed and readSize has already grown by 4.
			if (reader.BaseStream.Length - reader.BaseStream.Position < 8 || NumericReadUint() != (int)id)
			{
				return false;
			}
			// start is taken before the size word, so the declared size covers the 4-byte size
			// field plus the body. Example: a size of 12 matches a body that reads 8 bytes.
			int start = readSize;
			int size = NumericReadUint();
			try
			{
				body(size);
			}
			catch (EndOfStreamException)
			{
				// Only EndOfStreamException, such as the one thrown by the bounds checks in
				// StringRead and BytesRead, becomes false. Other exceptions propagate.
				return false;
			}
			return CheckReadSize(readSize - start, size);
		}

		/// <summary>
		/// インデックスのレコード数とデータを読み込む
		/// </summary>
		/// <param name="index">インデックス情報</param>
		protected void IndexDataRead(ref IndexInfo index)
		{
			// Each record is three 4-byte words: no, pointer and size. A record count of zero or
			// less leaves an empty list.
			index.recordCount = NumericReadUint();
			index.dataList = new System.Collections.Generic.List<IndexData>();
			for (int i = 0; i < index.recordCount; i++)
			{
				IndexData data = new IndexData();
				data.no = NumericReadUint();
				data.pointer = NumericReadUint();
				data.size = NumericReadUint();
				index.dataList.Add(data);
			}
		}

		/// <summary>
		/// バイト列を読み込みます。
		/// </summary>
		/// <param name="length">バイト数</param>
		/// <returns>読み込んだバイト列</returns>
		protected byte[] BytesRead(int length)
		{
			// Because the check comes first, ReadBytes is never asked for more than the stream
			// holds. readSize only grows once the length is accepted.
			if (length < 0 || length > reader.BaseStream.Length - reader.BaseStream.Position)
			{
				throw new EndOfStreamException();
			}
			readSize += length;
			return reader.ReadBytes(length);
		}

		//	変換用
		private byte[] bytes8 = new byte[8];
		/// <summary>
		/// These scratch buffers are reused across calls instead of being allocated each time. Each
		/// use overwrites the bytes it needs.
		/// </summary>
		private byte[] bytes2 = new byte[2];

	}
}
