// SKELETON: bodies to be written (area J)
// Temporary declarations of the area J types (Util, crypto, compression). This file is deleted
// when the real classes are merged.
using System;
using System.Drawing;
using System.IO;
using System.Reflection;

namespace Alvovia.CxCommon.Util
{
	/// <summary>
	///		単位変換クラス
	/// </summary>
	public class UnitConv
	{
		public UnitConv() { throw new NotImplementedException(); }
		public int Dpi { get { throw new NotImplementedException(); } set { throw new NotImplementedException(); } }
		public static long dRound(double v) { throw new NotImplementedException(); }
		public static long PixelToDBase(int pixel, int dpi) { throw new NotImplementedException(); }
		public long GetUnitToTwips(long value, EmUnit unit) { throw new NotImplementedException(); }
		public long GetUnitToTwips(long value, EmUnit unit, bool round) { throw new NotImplementedException(); }
		public long GetUnitToTwips(double value, EmUnit unit) { throw new NotImplementedException(); }
		public long GetUnitToTwips(double value, EmUnit unit, bool round) { throw new NotImplementedException(); }
		public long GetTwipsToUnit(long value, EmUnit unit) { throw new NotImplementedException(); }
		public long GetTwipsToUnit(long value, EmUnit unit, bool round) { throw new NotImplementedException(); }
		public long GetUnitToUnit(EmUnit from, long value, EmUnit to) { throw new NotImplementedException(); }
		public long GetUnitToUnit(EmUnit from, long value, EmUnit to, bool round) { throw new NotImplementedException(); }
	}

	/// <summary>
	///		デバイス座標計算クラス
	/// </summary>
	public class Calc
	{
		public Calc() { throw new NotImplementedException(); }
		public Calc(long dpiX, long dpiY, int scale) { throw new NotImplementedException(); }
		public void Init(Graphics g, int scale) { throw new NotImplementedException(); }
		public long DpiX { get { throw new NotImplementedException(); } }
		public long DpiY { get { throw new NotImplementedException(); } }
		public double Scale { get { throw new NotImplementedException(); } }
		public int GetScale() { throw new NotImplementedException(); }
		public void SetScale(int scale) { throw new NotImplementedException(); }
		public Rectangle TwipsToPixel(Rectangle r) { throw new NotImplementedException(); }
		public Point TwipsToPixel(Point p) { throw new NotImplementedException(); }
		public Size TwipsToPixel(Size s) { throw new NotImplementedException(); }
		public PointF TwipsToPixel(PointF p) { throw new NotImplementedException(); }
		public RectangleF TwipsToPixelF(Rectangle r) { throw new NotImplementedException(); }
		public long TwipsToPixelX(long v) { throw new NotImplementedException(); }
		public float TwipsToPixelX(float v) { throw new NotImplementedException(); }
		public long TwipsToPixelY(long v) { throw new NotImplementedException(); }
		public float TwipsToPixelY(float v) { throw new NotImplementedException(); }
		public Rectangle PixelToTwips(Rectangle r) { throw new NotImplementedException(); }
		public Point PixelToTwips(Point p) { throw new NotImplementedException(); }
		public long PixelToTwipsX(long v) { throw new NotImplementedException(); }
		public float PixelToTwipsX(float v) { throw new NotImplementedException(); }
		public long PixelToTwipsY(long v) { throw new NotImplementedException(); }
		public float PointToPixelY(float v) { throw new NotImplementedException(); }
	}

	/// <summary>
	///		作業ファイル管理クラス
	/// </summary>
	public class WorkFile : IDisposable
	{
		public WorkFile(string workPath) { throw new NotImplementedException(); }
		public string WorkPath { get { throw new NotImplementedException(); } set { throw new NotImplementedException(); } }
		public string GetTemporaryFileName() { throw new NotImplementedException(); }
		public string GetTemporaryFileName(string extension) { throw new NotImplementedException(); }
		public void RemoveAtWorkFile(string fileName) { throw new NotImplementedException(); }
		public void RemoveWorkFile(string fileName) { throw new NotImplementedException(); }
		public void RemoveAllWorkFile() { throw new NotImplementedException(); }
		public void DeleteFile(string fileName) { throw new NotImplementedException(); }
		public void Dispose() { throw new NotImplementedException(); }
	}

	/// <summary>
	///		ファイル取得クラス
	/// </summary>
	public class GetFile
	{
		public const string BINARY_DOCUMENT_EXT = ".rsi";
		public const string XML_DOCUMENT_EXT = ".rsx";
		public const string PDF_DOCUMENT_EXT = ".pdf";
		public const string TIFF_DOCUMENT_EXT = ".tif";
		public GetFile() { throw new NotImplementedException(); }
		public long ReadCheck(string fileName) { throw new NotImplementedException(); }
		public long FindFile(ref string fullPath, string path, string fileName, bool flag) { throw new NotImplementedException(); }
		public long FindUrlFile(WorkFile workFile, ref string localPath, string url, string basePath) { throw new NotImplementedException(); }
		public long GetUrlText(WorkFile workFile, string url, out string text) { throw new NotImplementedException(); }
		public long GetUrlImage(WorkFile workFile, string url, out string localFile) { throw new NotImplementedException(); }
		public long GetUrlByte(WorkFile workFile, string url, out byte[] data) { throw new NotImplementedException(); }
		public long GetNetFile(WorkFile workFile, ref string localPath, string url) { throw new NotImplementedException(); }
		public void GetNetFullPath(ref string fullPath, string basePath, string fileName) { throw new NotImplementedException(); }
		public long CreateDocumentFileName(out string fileName, string path, string name, string ext) { throw new NotImplementedException(); }
		public long CreateDocumentFileName(out string fileName, string path, string name, string ext, bool flag) { throw new NotImplementedException(); }
		public string[] SplitCSVString(string csv) { throw new NotImplementedException(); }
		public string StreamReadText(StreamReader reader) { throw new NotImplementedException(); }
		public byte[] StreamReadBytes(StreamReader reader) { throw new NotImplementedException(); }
	}

	/// <summary>
	///		例外送出クラス
	/// </summary>
	public class ThrowError
	{
		public ThrowError() { throw new NotImplementedException(); }
		public ThrowError(string resourceName, Assembly assembly) { throw new NotImplementedException(); }
		public void ThrowKey(string key) { throw new NotImplementedException(); }
		public void ThrowKeyMessage(string key, string extra) { throw new NotImplementedException(); }
	}

	/// <summary>
	///		スプライン補間クラス
	/// </summary>
	public class Spline
	{
		public Spline(ref Point[] controlPoints, int count) { throw new NotImplementedException(); }
		public int GetNum() { throw new NotImplementedException(); }
		public void GetPt(double t, ref Point pt) { throw new NotImplementedException(); }
	}

	/// <summary>
	///		使用許諾チェッククラス
	/// </summary>
	public static class UsingAuthorization
	{
		public static bool CheckUsingAuthorization(Assembly caller) { throw new NotImplementedException(); }
		public static string GetProductName() { throw new NotImplementedException(); }
	}
}

namespace Alvovia.CxCommon.PdfFile.Lib
{
	/// <summary>
	///		PDF単位変換クラス
	/// </summary>
	internal static class UnitConvert
	{
		public static int Twip10002mm(int v) { throw new NotImplementedException(); }
		public static int Twip10002mm100(int v) { throw new NotImplementedException(); }
		public static int Twip10002twip(int v) { throw new NotImplementedException(); }
		public static int Twip10002inch100(int v) { throw new NotImplementedException(); }
		public static int Twip10002inch1000(int v) { throw new NotImplementedException(); }
		public static int Twip10002point10(int v) { throw new NotImplementedException(); }
		public static int Twip10002point100(int v) { throw new NotImplementedException(); }
		public static double Twip10002point(int v) { throw new NotImplementedException(); }
		public static int Mm2twip1000(int v) { throw new NotImplementedException(); }
		public static int Mm1002twip1000(int v) { throw new NotImplementedException(); }
		public static int Twip2twip1000(int v) { throw new NotImplementedException(); }
		public static int Inch1002twip1000(int v) { throw new NotImplementedException(); }
		public static int Inch10002twip1000(int v) { throw new NotImplementedException(); }
		public static int Point102twip1000(int v) { throw new NotImplementedException(); }
		public static int Point1002twip1000(int v) { throw new NotImplementedException(); }
	}
}

namespace Alvovia.CxCommon.CoReportsFile.Cipher
{
	/// <summary>
	///		MD5ダイジェストクラス
	/// </summary>
	public class MD5
	{
		public MD5(char[] data, uint length) { throw new NotImplementedException(); }
		public char[] GetDigest() { throw new NotImplementedException(); }
	}
}

namespace Alvovia.CxCommon.Util.Arc4
{
	/// <summary>
	///		RC4暗号クラス
	/// </summary>
	internal class Arc4Encrypt
	{
		public Arc4Encrypt() { throw new NotImplementedException(); }
		public void Init(byte[] key, int keyLength) { throw new NotImplementedException(); }
		public void Encrypt(ref byte[] dest, byte[] src, uint length) { throw new NotImplementedException(); }
	}
}

namespace Alvovia.CxCommon.Util.Cipher
{
	/// <summary>
	///		Blowfish暗号クラス
	/// </summary>
	public class BlowFish
	{
		public BlowFish() { throw new NotImplementedException(); }
		public void Initialize(byte[] key, int keyLength) { throw new NotImplementedException(); }
		public uint GetOutputLength(uint inputLength) { throw new NotImplementedException(); }
		public void Encode(ref byte[] input, ref byte[] output, uint length) { throw new NotImplementedException(); }
		public void Decode(ref byte[] input, ref byte[] output, uint length) { throw new NotImplementedException(); }
	}

	/// <summary>
	///		製品情報復号クラス
	/// </summary>
	public class CnCipher
	{
		public CnCipher() { throw new NotImplementedException(); }
		public bool Decode(ref byte[] input, ref byte[] output) { throw new NotImplementedException(); }
	}
}

namespace Alvovia.CxCommon.Util.Huffman
{
	/// <summary>
	///		ハフマン圧縮クラス
	/// </summary>
	internal class HuffmanEncode : HuffmanBase
	{
		public HuffmanEncode() { throw new NotImplementedException(); }
		public int encode(string outFileName, string inFileName) { throw new NotImplementedException(); }
	}
}

namespace Alvovia.CxCommon.Util.Zlib
{
	/// <summary>
	///		圧縮基底クラス
	/// </summary>
	internal abstract class Compress
	{
		public abstract void Deflate(byte[] data, uint length);
		public abstract uint Close();
	}

	/// <summary>
	///		Flate圧縮クラス
	/// </summary>
	internal class ZlibCompress : Compress
	{
		public ZlibCompress(Alvovia.CxCommon.PdfFile.Lib.PdfControl control, Alvovia.CxCommon.PdfFile.Lib.PdfWriter writer) { throw new NotImplementedException(); }
		public override void Deflate(byte[] data, uint length) { throw new NotImplementedException(); }
		public override uint Close() { throw new NotImplementedException(); }
	}

	/// <summary>
	///		zlib出力ストリーム
	/// </summary>
	public class ZOutputStream
	{
		public ZOutputStream(Stream output) { throw new NotImplementedException(); }
		public ZOutputStream(Stream output, int level) { throw new NotImplementedException(); }
		public void Write(byte[] buffer, int offset, int count) { throw new NotImplementedException(); }
		public void Close() { throw new NotImplementedException(); }
	}

	/// <summary>
	///		zlib定数
	/// </summary>
	public class zlibConst
	{
		public const int Z_DEFAULT_COMPRESSION = -1;
	}
}
