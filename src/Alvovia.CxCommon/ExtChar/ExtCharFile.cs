/*
 * Reads a big-endian binary font file: Open parses the header and the directory of code tables
 * into a SortedList keyed by table tag, and leaves the reader open. GetGlyph then seeks through
 * that open reader: it picks a code table by font name, checks the style sub-table tag,
 * binary-searches the code, and reads the glyph record, inflating it when the header flag says the
 * data is compressed. Close releases the reader and clears the tables, after which GetGlyph
 * returns null. Clone copies the parsed header and tables but not the reader.
 */
using System;
using System.IO;
using System.Collections;
using Alvovia.CxCommon.Util.Zlib;

namespace Alvovia.CxCommon.ExtChar
{
	/// <summary>
	/// CxExt 打开文件所需类
	/// </summary>
	internal class ExtCharFile : IDisposable
	{
		public const string CODE_TBL_TAG		= "CODE";
		public const string GLYPH_TBL_TAG		= "GLPH";
		/// <summary>
		/// Indexed by style 0 to 3, in the same order as each code table's four style pointers.
		/// </summary>
		private readonly string[] STYLE_TBL_TAG	= {"NOML", "ITLC", "BOLD", "ITBO"};
		public const int TAG_SIZE				= 4;
		public const int FLAG_COMPRESS			= 0x1;
		private const uint UNCOMPRESS_BUFFER_SIZE = 3 * 1024;

		private BinaryReader	reader;
		private string			fileName;
		private uint			version;
		private uint			glyphTablePointer;
		private byte[]			flag;
		private bool			isCompressed;
		private	SortedList		codeTableList;

		internal ExtCharFile()
		{
			Init(string.Empty);
		}

		/// <summary>
		/// The result of Open is not kept, so callers learn of a failed open from the empty table
		/// list or from GetGlyph returning null.
		/// </summary>
		internal ExtCharFile(string fileName)
		{
			Init(fileName);
			Open(fileName);
		}

		private void Init(string	fileName)
		{
			version				= 1;
			glyphTablePointer	= 0;
			isCompressed		= false;

			codeTableList		= new SortedList();
		}
		public void Dispose()
		{
			Close();
		}
		#region	接口
		internal string FileName
		{
			get { return this.fileName; }
		}
		internal uint Version
		{
			get { return version; }
		}

		internal uint GlyphTablePointer
		{
			get { return glyphTablePointer; }
		}

		internal bool IsCompressed
		{
			get { return isCompressed; }
		}

		internal SortedList CodeTableList
		{
			get { return codeTableList; }
		}
		#endregion

		#region 转换
		private ulong ChangeEndian(ulong val)
		{
			ulong t;
			t = (val & 0xFF000000) >> 24;
			t |= (val & 0x00FF0000) >> 8;
			t |= (val & 0x0000FF00) << 8;
			t |= (val & 0x000000FF) << 24;
			return Convert.ToUInt64(t);
		}

		/// <summary>
		/// Reverses the four bytes, so 0x12345678 becomes 0x78563412; the file is big-endian and
		/// BinaryReader reads little-endian.
		/// </summary>
		private uint ChangeEndian(uint val)
		{
			uint t;
			t = (val & 0xFF000000) >> 24;
			t |= (val & 0x00FF0000) >> 8;
			t |= (val & 0x0000FF00) << 8;
			t |= (val & 0x000000FF) << 24;
			return Convert.ToUInt32(t);
		}

		private ushort ChangeEndian(ushort val)
		{
			ushort t;
			t = (ushort)((val & 0xFF00) >> 8);
			t |= (ushort)((val & 0x00FF) << 8);
			return t;
		}

		private ulong NumericReadULong()
		{
			return ChangeEndian(reader.ReadUInt64());
		}

		private uint NumericReadUInt()
		{
			return ChangeEndian(reader.ReadUInt32());

		}

		private ushort NumericReadUShort()
		{
			return ChangeEndian(reader.ReadUInt16());

		}

		private long NumericReadLong()
		{
			return Convert.ToInt64(NumericReadULong());
		}

		/// <summary>
		/// Convert.ToInt32 throws OverflowException for stored values above int.MaxValue, which the
		/// callers catch as a SystemException.
		/// </summary>
		private int NumericReadInt()
		{
			return Convert.ToInt32(NumericReadUInt());

		}

		private short NumericReadShort()
		{
			return Convert.ToInt16(NumericReadUShort());
		}

		private byte NumericReadByte()
		{
			return reader.ReadByte();
		}

		private byte[] NumericReadBytes(int length)
		{
			return reader.ReadBytes(length);
		}

		private char[] CharsRead(int length)
		{
			return reader.ReadChars(length);
		}

		private string StringRead()
		{
			int length = NumericReadInt();

			return	StringRead(length);
		}

		/// <summary>
		/// Each character takes two big-endian bytes. The length is checked against the bytes left
		/// in the stream so a bad count fails before any allocation.
		/// </summary>
		private string StringRead(int length)
		{
			if (0 == length)
			{
				return	"";
			}

			long	remaining = reader.BaseStream.Length - reader.BaseStream.Position;
			if (length < 0 || (long)length * 2 > remaining)
			{
				throw new EndOfStreamException();
			}

			int		byteSum	= length * 2;
			byte[]	b = reader.ReadBytes(byteSum);
			string	str = "";
			byte[]	swap = new byte[2];

			for (int i = 0; i < length; i++)
			{
				// Swaps the byte pair for BitConverter, so the bytes 0x00 0x41 become {0x41,
				// 0x00}, giving 'A' on a little-endian machine.
				swap[1] = b[i * 2];
				swap[0] = b[i * 2 + 1];
				str +=	BitConverter.ToChar(swap, 0);
			}

			return str;
		}
		#endregion

		#region 外部接口
		internal bool Open(string fileName)
		{
			bool	rv = false;

			this.fileName = fileName;
			try
			{
				#region 头部处理
				reader = new BinaryReader(File.OpenRead(fileName));
				if (null != reader)
				{
					// Header layout: version, four flag bytes of which only the first is tested,
					// glyph table offset, then the table count.
					version = NumericReadUInt();

					flag = NumericReadBytes(4);
					isCompressed = (flag[0] == FLAG_COMPRESS) ? true : false;
					glyphTablePointer = NumericReadUInt();

					uint tableCount = NumericReadUInt();
					for ( uint iTable = 0; iTable < tableCount; iTable++)
					{
						// Each directory entry is a length-prefixed tag string and an absolute
						// offset to the table; the tag becomes the lookup key.
						string tag	= StringRead();
						long pointer = Convert.ToInt64(NumericReadUInt());
						// 保存当前读写位置
						long currentPos = reader.BaseStream.Position;
						// 定位到该表
						reader.BaseStream.Seek( pointer, System.IO.SeekOrigin.Begin);
						// Only the tag at the target offset decides the table kind; any other tag
						// is skipped, which later makes the count check fail.
						string classTag	= new string(CharsRead(TAG_SIZE));
						if (CODE_TBL_TAG.Equals(classTag))
						{
							CodeTableData text = new CodeTableData();
							text.defaultWidth	= NumericReadUShort();
							text.defaultHeight	= NumericReadUShort();
							text.codeCount		= NumericReadInt();
							text.pointer		= new long[4];
							for (int iType = 0; iType < 4; iType++)
							{
								text.pointer[iType] = Convert.ToInt64(NumericReadUInt());
							}

							// A repeated tag makes SortedList.Add throw ArgumentException, which
							// the catch turns into a closed reader and a false result.
							codeTableList.Add(tag, text);
						}

						// 读写位置回到进入该表前的位置
						reader.BaseStream.Seek( currentPos, System.IO.SeekOrigin.Begin);
					}

					// Succeeds only when at least one table was read and every directory entry
					// turned out to be a code table.
					if ((codeTableList.Count > 0) && (codeTableList.Count == tableCount))
					{
						rv = true;
					}
				}
				#endregion
			}
			catch(SystemException)
			{
				Close();
				return rv;
			}

			return rv;
		}

		internal void Close()
		{
			codeTableList.Clear();
			if (null != reader)
			{
				reader.Close();
				reader = null;
			}
		}

		internal Glyph GetGlyph(ExtCharFont extChar)
		{
			Glyph glyph = null;

			if (null == extChar)
			{
				return glyph;
			}

			glyph = GetGlyph(extChar.Code,
				extChar.Style,
				extChar.FontName);

			return glyph;
		}

		/// <summary>
		/// Any exception, such as a style outside 0 to 3 or reading past the end, ends up as null
		/// rather than propagating.
		/// </summary>
		internal Glyph GetGlyph(uint code, int style, string fontName)
		{
			try
			{
				if (null == reader)
				{
					return null;
				}

				if (0 == code)
				{
					// Code 0 yields an empty Bezier glyph of the default size without touching the
					// file.
					return new Glyph(Glyph.FORMAT_BEZIER, Glyph.DEFAULT_FONT_SIZE, Glyph.DEFAULT_FONT_SIZE, null);
				}

				if (0 == codeTableList.Count)
				{
					return null;
				}
			
				// 定位码表
				CodeTableData table;
				if (codeTableList.ContainsKey(fontName))
				{
					table = (CodeTableData)codeTableList[fontName];
				}
				else
				{
					// A font name that is not found falls back to the table stored under the empty
					// tag; if there is none, the lookup fails and the catch returns null.
					table = (CodeTableData)codeTableList[""];
				}
				
				reader.BaseStream.Seek(table.pointer[style], System.IO.SeekOrigin.Begin);
				// 确认字体显示方式
				string strTag = new string(CharsRead(TAG_SIZE));
				if (!STYLE_TBL_TAG[style].Equals(strTag))
				{
					return null;
				}
			
				// 折半查找码
				int		glyphPointer = -1;
				// Each entry is 8 bytes: a 4-byte code followed by a 4-byte offset into the glyph
				// table.
				int		halfCount = 2 * TAG_SIZE;	// 每个项目为码４字节　索引点４字节
				int		iFirst = 0;
				int		iLast = table.codeCount - 1;
				int		iMed = -1;
				uint	tmpCode;
			
				while (iFirst <= iLast)
				{
					iMed = (iFirst + iLast) / 2;
					// The entries begin after the 4-byte style tag, so entry 3 sits at pointer + 4
					// + 3 * 8 = pointer + 28; the codes must be sorted ascending for the search to
					// work.
					reader.BaseStream.Seek(iMed * halfCount + table.pointer[style] + TAG_SIZE, System.IO.SeekOrigin.Begin);
					long pos = reader.BaseStream.Position;
					tmpCode = NumericReadUInt();
					if (tmpCode == code)
					{
						glyphPointer = NumericReadInt();
						break;
					}
					else if (tmpCode < code)
					{
						iFirst = iMed + 1;
					}
					else if (tmpCode > code)
					{
						iLast = iMed - 1;
					}
				}

				if (-1 == glyphPointer)
				{
					return null;
				}

				// 读取图片数据
				// 定位图形表
				reader.BaseStream.Seek(glyphTablePointer + glyphPointer, System.IO.SeekOrigin.Begin);
				// 读取码
				uint	glyphCode	= NumericReadUInt();
				short	width		= NumericReadShort();
				short	height		= NumericReadShort();
				int		dataLength	= NumericReadInt();
				// Rejects a negative length or one that runs past the end of the file before
				// allocating the buffer.
				if (dataLength < 0 || dataLength > reader.BaseStream.Length - reader.BaseStream.Position)
				{
					return null;
				}
				// 读取数据数组
				byte[]	glphData	= NumericReadBytes(dataLength);

				// 返回字形
				return new Glyph(glyphCode,
					(int)width,
					(int)height,
					(isCompressed) ? inflate(glphData) : glphData);
			}
			catch (SystemException)
			{
				return null;
			}

		}

		/// <summary>
		/// Writes the data through the zlib output stream over a memory stream; closing it flushes
		/// the remaining output, and any failure gives null.
		/// </summary>
		private byte[] inflate(byte[] data)
		{
			MemoryStream ms = new MemoryStream();
			ZOutputStream ous = new ZOutputStream(ms);

			try
			{
				ous.Write(data, 0, data.Length);
				ous.Close();
				return ms.ToArray();
			}
#pragma warning disable 168
			catch(Exception e)
#pragma warning restore 168
			{
				return null;
			}
		}

		#endregion

		/// <summary>
		/// Leaves the reader untouched, so a fresh clone has no open reader and its GetGlyph
		/// returns null.
		/// </summary>
		internal void Copy(ExtCharFile file)
		{
			fileName		= file.fileName;
			version			= file.version;
			glyphTablePointer = file.glyphTablePointer;
			flag			= file.flag;
			isCompressed	= file.isCompressed;

			foreach(DictionaryEntry de in file.codeTableList)
			{
				string key = (string)de.Key;
				CodeTableData value = (CodeTableData)de.Value;
				codeTableList.Add(key, value);
			}
		}

		internal ExtCharFile Clone()
		{
			ExtCharFile file = new ExtCharFile();
			file.Copy(this);
			return file;
		}
	}
}
