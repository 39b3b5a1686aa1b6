// SKELETON: bodies to be written (area C)
using System;
using System.Drawing;
using System.IO;

namespace Alvovia.CxCommon.CoReportsFile.Binary.Writer
{
	/// <summary>
	///		バイナリ書き込み共通クラス
	/// </summary>
	internal abstract class WriteCommon
	{
		protected BinaryWriter writer;
		public void NumericWriteUint(int value) { throw new NotImplementedException(); }
		public void NumericWriteShort(int value) { throw new NotImplementedException(); }
		public void NumericWriteByte(byte value) { throw new NotImplementedException(); }
		public void NumericWriteULong(long value) { throw new NotImplementedException(); }
		public void StringWrite(string value) { throw new NotImplementedException(); }
		public void ColorWrite(Color value) { throw new NotImplementedException(); }
		public byte BoolToByte(bool value) { throw new NotImplementedException(); }
		public byte StoreBit(byte target, double bitNum) { throw new NotImplementedException(); }
		public int GetNumericUintSize() { throw new NotImplementedException(); }
		public int GetNumericShortSize() { throw new NotImplementedException(); }
		public int GetNumericByteSize() { throw new NotImplementedException(); }
		public int GetNumericLongSize() { throw new NotImplementedException(); }
		public int GetNumericDoubleSize() { throw new NotImplementedException(); }
		public int GetStringSize(string value) { throw new NotImplementedException(); }
		public int GetColorSize() { throw new NotImplementedException(); }
	}
}
