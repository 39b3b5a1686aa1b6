using System.IO;
using Alvovia.CxCommon.PdfFile.Lib;

namespace Alvovia.CxCommon.Util.Zlib
{
	/// <summary>
	/// PDF ストリームを zlib (Flate) 形式で圧縮するクラス
	/// </summary>
	/// <remarks>
	/// BeginCompression から EndCompression までに渡されたデータを1つの zlib データに圧縮し、
	/// Close で PdfWriter に書き込みます。同じインスタンスを次の圧縮区間にも使います。
	/// </remarks>
	internal class ZlibCompress : Compress
	{
		private PdfWriter writer;
		private MemoryStream buffer;
		private ZOutputStream zout;

		public ZlibCompress(PdfControl control, PdfWriter writer)
		{
			this.writer = writer;
		}

		/// <summary>
		/// データを圧縮する
		/// </summary>
		public override void Deflate(byte[] data, uint length)
		{
			if (zout == null)
			{
				buffer = new MemoryStream();
				zout = new ZOutputStream(buffer, zlibConst.Z_DEFAULT_COMPRESSION);
			}
			zout.Write(data, 0, (int)length);
		}

		/// <summary>
		/// 圧縮を終了し、圧縮したデータを PdfWriter に書き込む
		/// </summary>
		/// <returns>書き込んだバイト数 (暗号化中は暗号化後のバイト数)</returns>
		public override uint Close()
		{
			if (zout == null)
			{
				Deflate(new byte[0], 0);
			}
			zout.Close();
			byte[] data = buffer.ToArray();
			zout = null;
			buffer = null;
			// WriteBinary encrypts the data while a key is set; the size it reports is what went out.
			uint start = writer.GetSize();
			writer.WriteBinary(data, data.Length);
			return writer.GetSize() - start;
		}
	}
}
