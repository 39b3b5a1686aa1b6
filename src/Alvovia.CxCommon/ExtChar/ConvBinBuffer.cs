/*
 * A byte array with a read/write cursor, used to pack and unpack binary records. Each Read and
 * Write method works at the current position and moves it forward by the size of the value. Seek,
 * SeekBegin, SeekEnd, GetByte and GetBytes move the position directly. The array never grows, so
 * writes must fit the size given at construction, and numbers use BitConverter's byte order.
 * Strings are written as UTF-16LE bytes with no length prefix or terminator, so a reader must know
 * the byte count.
 */
using System;
using System.Drawing;
using System.Text;

namespace Alvovia.CxCommon.ExtChar
{
	/// <summary>バイナリデータを扱うクラス
	/// </summary>
	internal class ConvBinBuffer : IDisposable
	{
		#region 定数定義
		/// <summary>long型のサイズ定義</summary>
		public const int SIZEOF_LONG = 8;
		/// <summary>int型のサイズ定義</summary>
		public const int SIZEOF_INT = 4;
		/// <summary>short型のサイズ定義</summary>
		public const int SIZEOF_SHORT = 2;
		/// <summary>byte型のサイズ定義</summary>
		public const int SIZEOF_BYTE = 1;
		/// <summary>char型のサイズ定義</summary>
		public const int SIZEOF_CHAR = 2;
		#endregion
		
		#region インスタンス変数定義
		/// <summary>バイナリデータ</summary>
		private byte[] binaryData;
		/// <summary>ファイルポジション</summary>
		private int position;
		#endregion

		#region コンストラクタ、デストラクタ
		/// <summary>空データのコンストラクタ
		/// </summary>
		internal ConvBinBuffer()
		{
			init(0);
		}

		/// <summary>指定サイズのコンストラクタ
		/// </summary>
		/// <param name="count">設定サイズ（通常はデータのsize）</param>
		internal ConvBinBuffer(int count)
		{
			init(count);
		}

		/// <summary>指定サイズのコンストラクタ
		/// </summary>
		/// <param name="count">設定サイズ（通常はデータのsize）</param>
		internal ConvBinBuffer(uint count)
		{
			// Convert.ToInt32 throws OverflowException for a count above int.MaxValue.
			init(Convert.ToInt32(count));
		}

		/// <summary>外部取得データのコンストラクタ
		/// </summary>
		/// <param name="data">外部取得のデータ</param>
		internal ConvBinBuffer(byte[] data)
		{
			// The caller's array is used as is, not copied, so writes through this buffer change
			// that array.
			binaryData = data;
			position = 0;
		}

		/// <summary>指定サイズの取得編
		/// </summary>
		/// <param name="count">設定サイズ（通常はデータのsize）</param>
		private void init(int count)
		{
			binaryData = new byte[count];
			position = 0;
		}
		#endregion

		#region IDisposableインターフェース実装
		/// <summary>
		/// このクラスのリソースを解放します。
		/// </summary>
		public void Dispose()
		{
			// Dispose only swaps in an empty array; the class holds no unmanaged resources.
			this.Clear();
		}
		#endregion

		#region プロパティ定義
		/// <summary>
		/// バイナリデータ
		/// </summary>
		internal byte[] BinaryData
		{
			get
			{
				return binaryData;
			}
		}

		/// <summary>
		/// ポジション
		/// </summary>
		internal int Position
		{
			get
			{
				return position;
			}
		}

		/// <summary>
		/// バイナリデータサイズ
		/// </summary>
		internal int Length
		{
			get
			{
				return binaryData.Length;
			}
		}
		#endregion

		#region 読込
		/// <summary>バイナリデータ読込み：long型
		/// </summary>
		/// <returns>long</returns>
		public long ReadLong()
		{
			long ret = 0;
			try
			{
				// The position advances only after a successful read. A start index outside the
				// array is rethrown as a new ArgumentOutOfRangeException. A start inside the array
				// with fewer than 8 bytes left raises BitConverter's ArgumentException instead.
				ret = BitConverter.ToInt64(binaryData, position);
				position += SIZEOF_LONG;
			}
			catch(ArgumentOutOfRangeException)
			{
				throw new ArgumentOutOfRangeException();
			}
			return ret;
		}

		/// <summary>バイナリデータ読込み：int型
		/// </summary>
		/// <returns>int</returns>
		public int ReadInt()
		{
			int ret = 0;
			try
			{
				// Same rule as ReadLong, with 4 bytes.
				ret = BitConverter.ToInt32(binaryData, position);
				position += SIZEOF_INT;
			}
			catch(ArgumentOutOfRangeException)
			{
				throw new ArgumentOutOfRangeException();
			}
			return ret;
		}

		/// <summary>バイナリデータ読込み：short型
		/// </summary>
		/// <returns>short</returns>
		public short ReadShort()
		{
			short ret = 0;
			try
			{
				ret = BitConverter.ToInt16(binaryData, position);
				position += SIZEOF_SHORT;
			}
			catch(ArgumentOutOfRangeException)
			{
				throw new ArgumentOutOfRangeException();
			}
			return ret;
		}

		/// <summary>バイナリデータ読込み：ulong型
		/// </summary>
		/// <returns>ulong</returns>
		public ulong ReadULong()
		{
			ulong ret = 0;
			try
			{
				ret = BitConverter.ToUInt64(binaryData, position);
				position += SIZEOF_LONG;
			}
			catch(ArgumentOutOfRangeException)
			{
				throw new ArgumentOutOfRangeException();
			}
			return ret;
		}

		/// <summary>バイナリデータ読込み：uint型
		/// </summary>
		/// <returns>uint</returns>
		public uint ReadUInt()
		{
			uint ret = 0;
			try
			{
				ret = BitConverter.ToUInt32(binaryData, position);
				position += SIZEOF_INT;
			}
			catch(ArgumentOutOfRangeException)
			{
				throw new ArgumentOutOfRangeException();
			}
			return ret;
		}

		/// <summary>バイナリデータ読込み：ushort型
		/// </summary>
		/// <returns>ushort</returns>
		public ushort ReadUShort()
		{
			ushort ret = 0;
			try
			{
				ret = BitConverter.ToUInt16(binaryData, position);
				position += SIZEOF_SHORT;
			}
			catch(ArgumentOutOfRangeException)
			{
				throw new ArgumentOutOfRangeException();
			}
			return ret;
		}

		/// <summary>バイナリデータ読込み：byte[]
		/// </summary>
		/// <param name="length">読み込みサイズ</param>
		/// <returns>byte[]</returns>
		public byte[] ReadBytes(int length)
		{
			byte[] ret;
			// Reads from the current position; GetBytes then leaves the position just past the
			// bytes read.
			ret = this.GetBytes(position, length);
			return ret;
		}

		/// <summary>バイナリデータ読込み：String
		/// </summary>
		/// <param name="length">読み込みサイズ</param>
		/// <returns>String（None-char）</returns>
		public string ReadString(int length)
		{
			string ret = "";
			if(length == 0)
			{
				return ret;
			}
			byte[] buf;
			buf = ReadBytes(length);
			// Bytes are taken in pairs, so with an odd length the last byte is consumed but not
			// used. For example, length 7 gives at most 3 characters.
			int halfL = length / 2;
			byte[] w = new byte[2];
			for(int i = 0;i < halfL;i++)
			{
				w[0] = buf[(i * 2)];
				w[1] = buf[(i * 2) + 1];
				// NUL pairs are dropped wherever they appear, not only at the end, and so are FE
				// FF pairs. Every other pair becomes one character.
				if(w[0] == (char)0 && w[1] == (char)0)	// 終端は切捨て
				{
				}
				else if(w[0] == (char)0xFE && w[1] == (char)0xFF)	// 0xFEFFは切捨て
				{
				}
				else
				{
					// BitConverter.ToChar uses the machine's byte order, which matches UTF-16LE on
					// little-endian hosts.
					ret += System.Convert.ToChar(BitConverter.ToChar(w, 0)).ToString();
				}
			}
			return ret;
		}

		/// <summary>バイナリデータ読込み：Size
		/// </summary>
		/// <returns>Size</returns>
		public Size ReadSize()
		{
			// Width is read before height, in the same order WriteSize writes them.
			int width = ReadInt();
			int height = ReadInt();
			return new Size(width, height);
		}
		#endregion

		#region 書込
		/// <summary>指定サイズバイナリデータ書込み
		/// </summary>
		/// <param name="data">一次バッファデータ</param>
		/// <param name="seekCnt">設定サイズ</param>
		private void WriteData(byte[] data, int seekCnt)
		{
			// There is no check beyond the array's own bounds. Writing past the end throws
			// IndexOutOfRangeException, and the bytes before that point stay written with the
			// position already moved.
			for(int i = 0;i < seekCnt;i++)
			{
				this.binaryData[this.position] = data[i];
				this.position++;
			}
		}

		/// <summary>バイナリデータ書込み：long型
		/// </summary>
		/// <param name="val">long</param>
		public void WriteLong(long val)
		{
			byte[] buf = BitConverter.GetBytes(val);
			this.WriteData(buf, SIZEOF_LONG);
		}

		/// <summary>バイナリデータ書込み：int型
		/// </summary>
		/// <param name="val">int</param>
		public void WriteInt(int val)
		{
			byte[] buf = BitConverter.GetBytes(val);
			this.WriteData(buf, SIZEOF_INT);
		}

		/// <summary>バイナリデータ書込み：short型
		/// </summary>
		/// <param name="val">short</param>
		public void WriteShort(short val)
		{
			byte[] buf = BitConverter.GetBytes(val);
			this.WriteData(buf, SIZEOF_SHORT);
		}

		/// <summary>バイナリデータ書込み：ulong型
		/// </summary>
		/// <param name="val">ulong</param>
		public void WriteULong(ulong val)
		{
			byte[] buf = BitConverter.GetBytes(val);
			this.WriteData(buf, SIZEOF_LONG);
		}

		/// <summary>バイナリデータ書込み：uint型
		/// </summary>
		/// <param name="val">uint</param>
		public void WriteUInt(uint val)
		{
			byte[] buf = BitConverter.GetBytes(val);
			this.WriteData(buf, SIZEOF_INT);
		}

		/// <summary>バイナリデータ書込み：ushort型
		/// </summary>
		/// <param name="val">ushort</param>
		public void WriteUShort(ushort val)
		{
			byte[] buf = BitConverter.GetBytes(val);
			this.WriteData(buf, SIZEOF_SHORT);
		}

		/// <summary>バイナリデータ書込み：byte[]
		/// </summary>
		/// <param name="val">byte[]</param>
		public void WriteBytes(byte[] val)
		{
			if(val != null)
			{
				this.WriteData(val, val.Length);
			}
			else
			{
				// A null array is rejected with IOException before anything is written.
				throw new System.IO.IOException();
			}
		}

		/// <summary>バイナリデータ書込み：String
		/// </summary>
		/// <param name="val">String</param>
		public void WriteString(string val)
		{
			if(val != null)
			{
				// Writes 2 bytes per UTF-16 unit, so "AB" takes 4 bytes and ReadString(4) reads it
				// back.
				System.Text.Encoding enc = System.Text.Encoding.GetEncoding("UTF-16LE");
				this.WriteBytes(enc.GetBytes(val));
			}
			else
			{
				throw new System.IO.IOException();
			}
		}

		/// <summary>バイナリデータ書込み：Size
		/// </summary>
		/// <param name="val">Size</param>
		public void WriteSize(Size val)
		{
			if(!val.Equals(null))
			{
				this.WriteInt(val.Width);
				this.WriteInt(val.Height);
			}
			else
			{
				throw new System.IO.IOException();
			}
		}
		#endregion

		#region その他
		/// <summary>バイナリデータクリア
		/// </summary>
		internal void Clear()
		{
			init(0);
		}

		/// <summary>ポジション指定：バイリナリデータはじめへ移動
		/// </summary>
		internal void SeekBegin()
		{
			position = 0;
		}

		/// <summary>ポジション指定：バイリナリデータ終わりへ移動
		/// </summary>
		internal void SeekEnd()
		{
			// Points at the last byte rather than past it, so a write that follows overwrites that
			// byte.
			position = binaryData.Length - 1;
		}

		/// <summary>ポジション指定：指定位置（先頭からの距離）
		/// </summary>
		/// <param name="offset">先頭からの距離</param>
		internal void Seek(int offset)
		{
			position = offset;
		}

		/// <summary>指定位置（先頭からの距離）の1バイトを取得する
		/// </summary>
		/// <param name="offset">先頭からの距離</param>
		/// <returns>ポジションのバイト</returns>
		internal byte GetByte(int offset)
		{
			// Unlike Seek, this moves the position to the byte after offset.
			position = offset + 1;
			return binaryData[offset];
		}

		/// <summary>指定位置から指定サイズ取得する
		/// </summary>
		/// <param name="offset">先頭からの距離</param>
		/// <param name="length">指定サイズ</param>
		/// <returns>ポジションの指定サイズ</returns>
		internal byte[] GetBytes(int offset, int length)
		{
			// Reading past the array throws IndexOutOfRangeException partway through the copy. The
			// position is updated only after a complete copy.
			byte[] retBuf = new byte[length];
			for(int i = 0;i < length;i++)
			{
				retBuf[i] = binaryData[offset + i];
			}
			position = offset + length;
			return retBuf;
		}

		#endregion
	}
}
