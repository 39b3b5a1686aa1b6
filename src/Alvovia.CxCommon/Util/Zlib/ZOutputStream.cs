/*
 * Writes zlib data to an output stream in one of two modes set by the constructor. With a level,
 * it writes the header at once, deflates each Write, and keeps an Adler-32 of the raw bytes for
 * Close to append. With no level, Write only buffers, and Close checks, inflates and verifies the
 * data before writing the plain bytes. Close comes last and closes the output.
 */
using System;
using System.IO;
using System.IO.Compression;

namespace Alvovia.CxCommon.Util.Zlib
{
	/// <summary>
	/// zlib 形式 (RFC 1950) のデータを書き込むストリーム
	/// </summary>
	/// <remarks>
	/// 圧縮レベルを指定したときは書き込んだデータを圧縮して出力し、指定しないときは書き込んだ
	/// zlib データを展開して出力します。Close で出力を終え、出力先のストリームも閉じます。
	/// </remarks>
	public class ZOutputStream
	{
		private Stream output;
		private DeflateStream deflater;		// 圧縮時
		private MemoryStream input;			// 展開時 (Close で展開する)
		private Adler32 adler = new Adler32();
		/// <summary>
		/// 1 is the Adler-32 value of no data, so the trailer is correct even when nothing is
		/// written.
		/// </summary>
		private long checksum = 1;

		/// <summary>
		/// 展開して出力するストリームを作成する
		/// </summary>
		public ZOutputStream(Stream output)
		{
			this.output = output;
			input = new MemoryStream();
		}

		/// <summary>
		/// 圧縮して出力するストリームを作成する
		/// </summary>
		/// <param name="level">圧縮レベル (0～9、zlibConst.Z_DEFAULT_COMPRESSION)</param>
		public ZOutputStream(Stream output, int level)
		{
			this.output = output;
			// zlib header: CMF 0x78 (deflate, 32K window), FLEVEL from the level, FCHECK making
			// the pair a multiple of 31.
			int cmf = 0x78;
			int flg = (level < 0 || level == 6) ? 2 << 6 : (level < 2) ? 0 : (level < 6) ? 1 << 6 : 3 << 6;
			// FCHECK makes the header pair a multiple of 31: at the default level, 0x7880 is
			// 30848, leaving 3, so flg becomes 128 + 28 = 0x9C.
			flg += 31 - (cmf * 256 + flg) % 31;
			output.WriteByte((byte)cmf);
			output.WriteByte((byte)flg);
			CompressionLevel compression = (level == 0) ? CompressionLevel.NoCompression
				: (level > 0 && level < 6) ? CompressionLevel.Fastest : CompressionLevel.Optimal;
			// leaveOpen is true so that closing the deflater still lets Close write the trailer.
			deflater = new DeflateStream(output, compression, true);
		}

		/// <summary>
		/// データを書き込む
		/// </summary>
		public void Write(byte[] buffer, int offset, int count)
		{
			if (deflater == null)
			{
				input.Write(buffer, offset, count);
				return;
			}
			checksum = adler.adler32(checksum, buffer, offset, count);
			deflater.Write(buffer, offset, count);
		}

		/// <summary>
		/// 出力を終了し、出力先のストリームを閉じる
		/// </summary>
		public void Close()
		{
			if (deflater != null)
			{
				deflater.Close();
				// The checksum is written big-endian, highest byte first.
				for (int shift = 24; shift >= 0; shift -= 8)
				{
					output.WriteByte((byte)(checksum >> shift));
				}
			}
			else
			{
				Inflate();
			}
			output.Close();
		}

		private void Inflate()
		{
			byte[] data = input.ToArray();
			// Needs the 2 header bytes and 4 trailer bytes, compression method 8, and a valid
			// header check.
			if (data.Length < 6 || (data[0] & 0x0f) != 8 || ((data[0] << 8) | data[1]) % 31 != 0)
			{
				throw new InvalidDataException("not zlib data");
			}
			MemoryStream result = new MemoryStream();
			using (DeflateStream inflater = new DeflateStream(new MemoryStream(data, 2, data.Length - 2), CompressionMode.Decompress))
			{
				inflater.CopyTo(result);
			}
			byte[] bytes = result.ToArray();
			long expected = 0;
			for (int i = data.Length - 4; i < data.Length; i++)
			{
				expected = (expected << 8) | data[i];
			}
			// On a mismatch it throws before any byte reaches the output.
			if (adler.adler32(1, bytes, 0, bytes.Length) != expected)
			{
				throw new InvalidDataException("zlib checksum mismatch");
			}
			output.Write(bytes, 0, bytes.Length);
		}
	}
}
