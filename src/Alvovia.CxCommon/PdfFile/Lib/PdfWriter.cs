/*
 * Serialises PDF output through an ASCII StreamWriter, over either a caller-supplied Stream or a
 * newly created file. It keeps a running byte count, wsize, which PdfObject.WriteStart reads as
 * each object's file offset. Every text write takes one of three routes: into the active Compress
 * object while compression is on; into an in-memory list that is encrypted as one block at Flush
 * while encryption is on; otherwise straight to the writer. The expected order is: set Stream if
 * needed, Open, write with BeginCompression/EndCompression and BeginCrypto/EndCrypto pairs around
 * object bodies, then Close.
 */
using System;
using System.IO;
using System.Text;
using System.Collections;
using Alvovia.CxCommon.Util.Zlib;

namespace Alvovia.CxCommon.PdfFile.Lib
{
	/// <summary>
	/// アドレス計算
	/// </summary>
	class PdfWriter
	{
        /// <summary>
        /// WriteFileHeader selects between the 1.5, 1.6 and 1.7 headers below.
        /// </summary>
        public static string FILE_HEADER = "%PDF-1.4";
        public static string FILE_HEADER_5 = "%PDF-1.5";
        public static string FILE_HEADER_6 = "%PDF-1.6";
        public static string FILE_HEADER_7 = "%PDF-1.7";

		public static string	SPACE_STRING	= " ";
		/// <summary>
		/// CR LF counts as two bytes in wsize, which the recorded object offsets depend on.
		/// </summary>
		public static string	EOL_STRING		= "\r\n";
		public static string	COMMENT_HEADER	= "%% ";
		/// <summary>
		/// Initial PdfObject address, which stays in place until WriteStart or SetAddress records a
		/// real offset.
		/// </summary>
		public static int UNKNOWN_ADDRESS		= -1;
		
		// コンストラクター
		public PdfWriter(PdfControl pdfControl)
		{
			// The writer stays null until Open, so any write before Open has no writer to go to.
			wsize = 0;				// ライトサイズ
			compress = false;		// 圧縮フラグ
			writer = null;			// ライター
			control = pdfControl;
			convert = false;
		}

		// デストラクタ
		~PdfWriter()
		{
			// The writer's underlying stream may already be finalized, so the finalizer drops the
			// writer without closing it.
			writer = null;
		}

		/// <summary>
		/// A writer wrapped around a caller-supplied stream is only released, not disposed, so the
		/// caller's stream stays open; a writer over a file it created is disposed.
		/// </summary>
		private void CloseWriter()
		{
			if (writer != null && stream == null)
			{
				writer.Dispose();
			}
			writer = null;
		}

		/// <summary>
		/// Stream must be assigned before Open for output to go there; otherwise the file is
		/// created or overwritten with ASCII encoding.
		/// </summary>
		public EmPdfError Open(string fileName)
		{
			if (stream != null)
			{
				writer = new StreamWriter( stream, Encoding.ASCII );
			}
			else
			{
				writer = new StreamWriter( fileName, false, Encoding.ASCII );

			}
			return EmPdfError.NoError;
		}

		/// <summary>
		/// ライタークローズ
		/// </summary>
		/// <returns>エラー状態を返す</returns>
		public EmPdfError Close()
		{
			// Flushing pushes buffered text to the stream before CloseWriter decides whether to
			// dispose it.
			try
			{
                if (writer != null)
                {
                    writer.Flush();
                }
			}
			catch (Exception e)
			{
                try
                {
                    writer.Dispose();
                }
                catch
                {
                }
                finally
                {
                    writer = null;
                }

                // When the flush fails, the writer is disposed (errors ignored) and released, then
                // the original exception is passed on to the caller.
                throw e;
            }
            // Resetting wsize lets the object be opened again for another document with offsets
            // starting from zero.
            CloseWriter();
			wsize = 0;
			return EmPdfError.NoError;
		}

		/// <summary>
		/// サイズ参照
		/// </summary>
		/// <returns>サイズ</returns>
		public uint GetSize() { return wsize; }



        ///<summary>
        ///ドキュメントヘッダー
        ///</summary>
        ///<return>EmPdfError</return>

        public EmPdfError WriteFileHeader()
        {
            // With no security password the header is always PDF 1.5. With a password, CryptoType
            // 2 selects 1.6, 3 selects 1.7, and other values keep 1.5. No line break is written
            // after it.
            string header = FILE_HEADER_5;
            if (control.SecurityPassword != string.Empty)
            {
                switch (control.CryptoType)
                {
                    case 2:
                        header = FILE_HEADER_6;
                        break;

                    case 3:
                        header = FILE_HEADER_7;
                        break;

                    default:
                        break;
                }
            }

            return Write(header);
        }


		/// <summary>
		/// 空白データ出力
		/// </summary>
		/// <returns>EmPdfError</returns>
		public EmPdfError WriteSpace() { return Write(SPACE_STRING); }
	
		/// <summary>
		/// EOLデータ出力
		/// </summary>
		/// <returns>EmPdfError</returns>
		public EmPdfError WriteEOL() { return Write(EOL_STRING); }

		/// <summary>
		/// コメント出力
		/// </summary>
		/// <param name="comment">コメント文字列</param>
		/// <returns>EmPdfError</returns>
		private EmPdfError WriteComment(string comment)
		{
			EmPdfError error = Write(COMMENT_HEADER);
			if (error != EmPdfError.NoError)
			{
				return error;
			}
			error = WriteSpace();
			if (error!= EmPdfError.NoError)
			{
				return error;
			}

			return EmPdfError.NoError;
		}

		/// <summary>
		/// 小数点付 数値データ出力
		/// </summary>
		/// <param name="dValue">小数点付 数値データ</param>
		/// <returns>EmPdfError</returns>
		public EmPdfError WriteFloat(double dValue)
		{
			double	d;
			long	l;
			int		n;
			bool	isSign = false;

			// Rounds to two decimals by adding 0.005 away from zero and then truncating. For
			// example 3.456 becomes 3.461, so l = 3 and n = (int)(346.1 - 300) = 46, giving
			// "3.46".
			d = dValue + ((dValue < 0) ? -0.005 : 0.005);	// 小数点2位で四捨五入
			l = (long)d;									// 整数部出力
			// n holds the two decimal digits as an integer and carries the sign of the value, e.g.
			// -1.25 becomes -1.255, l = -1, n = -25.
			n = (int)(d * 100 - l * 100);					// 少数部を求める

			// Whole numbers are written without a decimal point, e.g. 2.001 rounds to "2".
			if (n == 0)
			{
				return Write(l);
			}

			// l = 0 で dValue が負の場合は符号判定( -0.1〜-0.01)
			if ( l == 0 && n < 0 )
			{
				isSign = true;
			}

			// From here n is the unsigned two-digit fraction. For -1.25 the integer part "-1"
			// already carries the sign and ".25" follows, giving "-1.25".
			n = Math.Abs(n);

			EmPdfError error;

			if ( isSign )
			{
				// Values between -0.01 and -0.1 keep a leading zero, e.g. -0.05 gives n = 5 and
				// "-0.05"; a trailing zero is dropped, e.g. -0.5 gives n = 50 and "-0.5".
				if ( n < 10 )
				{
					// 念のため符号をつける
					Write( "-0.0" );
					error = Write( n );
				}
				else
				{
					Write( "-0." );
					if ( (n % 10) == 0 )
					{
						error = Write( n / 10 );
					}
					else
					{
						error = Write( n );
					}
				}
			}
			else
			{
				// The integer part goes out first. A fraction under 10 gets a padding zero (1.07
				// gives "1.07"); a multiple of 10 loses its trailing zero (2.5 gives n = 50 and
				// "2.5").
				Write(l);
				if (n < 10)
				{
					Write(".0");
					error = Write(n);
				}
				else
				{
					Write(".");
					if ((n % 10) == 0)
					{
						error = Write(n / 10);
					}
					else
					{
						error = Write(n);
					}
				}
			}

			return error;
		}

		/// <summary>
		/// 文字列データ出力
		/// </summary>
		/// <param name="text">文字列データ</param>
		/// <returns>EmPdfError</returns>
		public EmPdfError Write(string text)
		{
			// While compressing, wsize is not updated here; EndCompression adds the compressed
			// size returned by Compress.Close.
			if (compress)
			{
				DefWriter(text, (uint)text.Length);
			}
			else if (arc4Encode != null)
			{
				// 暗号化(暗号化バッファリングで書込む)
				byte[] data = System.Text.Encoding.ASCII.GetBytes( text );
				// Encrypted text is only buffered, and wsize grows when Flush encrypts the buffer.
				// Offsets read during encryption therefore do not yet include buffered data.
				cryptDataList.Add( data );
				cryptDataSize += data.Length;
			}
			else
			{
				writer.Write(text);
				// The writer is ASCII, so one char counts as one byte of the offset.
				wsize += (uint)text.Length;
			}
			return EmPdfError.NoError;
		}

		/// <summary>
		/// 整数データ出力
		/// </summary>
		/// <param name="value">整数データ</param>
		/// <returns>EmPdfError</returns>
		public EmPdfError Write(int value)
		{
			return Write(value.ToString());
		}

		/// <summary>
		/// 整数データ出力
		/// </summary>
		/// <param name="value">整数データ</param>
		/// <returns>EmPdfError</returns>
		public EmPdfError Write(uint value)
		{
			return Write(value.ToString());
		}

		/// <summary>
		/// 整数データ出力
		/// </summary>
		/// <param name="value">整数データ</param>
		/// <returns>EmPdfError</returns>
		public EmPdfError Write(long value)
		{
			return Write(value.ToString());
		}

		/// <summary>
		/// 浮動小数点データ出力
		/// </summary>
		/// <param name="value">浮動小数点データ</param>
		/// <returns>EmPdfError</returns>
		public EmPdfError Write(double value)
		{
			// Uses ToString with the invariant culture, unlike WriteFloat, so the decimal separator
			// is always a period.
			return Write(value.ToString(System.Globalization.CultureInfo.InvariantCulture));
		}

		/// <summary>
		/// バイナリデータ出力
		/// </summary>
		/// <param name="data">バイナリデータ</param>
		/// <param name="max">サイズ</param>
		/// <param name="convert">エスケープ変換指定</param>
		/// <returns>EmPdfError</returns>
		public EmPdfError WriteBinary(Byte[] data, long max, bool convert)
		{
			// Convert mode escapes bytes for a PDF literal string. "(", ")" and backslash get a
			// backslash prefix, CR becomes backslash-r and LF becomes backslash-n. The first pass
			// counts these to size the new buffer.
			if (convert)
			{
				int len = 0;
				int i,j = 0;
				for (i=0; i<max; i++)
				{
					if (data[i] == 0x28 || data[i] == 0x29 || data[i] == 0x5c ||
						data[i] == 0x0a || data[i] == 0x0d)
					{
						len++;
					}
				}

				// For example, the bytes 41 28 42 become 41 5C 28 42, so max + len = 3 + 1 = 4.
				Byte[] newData = new Byte[max + len];
				for (i=0; i<max; i++)
				{
					if (data[i] == 0x28 || data[i] == 0x29 || data[i] == 0x5c)
					{
						newData[j] = 0x5c;
						newData[j+1] = data[i];
						j += 2;
					}
					else if (data[i] == 0x0d)
					{
						newData[j] = 0x5c;
						newData[j+1] = 0x72;
						j += 2;
					}
					else if (data[i] == 0x0a)
					{
						newData[j] = 0x5c;
						newData[j+1] = 0x6e;
						j += 2;
					}
					else
					{
						newData[j] = data[i];
						j++;
					}
				}

				// Flate圧縮
				if ( compress )
				{
					// In compression mode the escaped bytes go to the deflater, and wsize is
					// counted later by EndCompression.
					comp.Deflate( newData, (uint)(max+len) );
				}
				// 暗号化
				else if ( arc4Encode != null )
				{
					// Pending encrypted text is flushed first, so it lands in the file before
					// these bytes and output keeps its call order.
					Flush();
					wsize += (uint)Arc4Encrypt( newData ); 
				}
				else
				{
					// ファイルに書く
					writer.Flush();
					// The StreamWriter is flushed before and after the raw write so buffered text
					// and binary bytes reach the base stream in call order.
					writer.BaseStream.Write( newData, 0, (int)max+len );
					writer.Flush();
					wsize += (uint)(max + len);
				}
				newData = null;
			}
			else
			{
				// Flate圧縮
				if ( compress )
				{
					// Unconverted bytes follow the same three routes; max limits how much of data
					// is used in the deflate and plain routes.
					comp.Deflate(data, (uint)max);
				}
				// 暗号化
				else if ( arc4Encode != null )
				{
					// The whole data array is encrypted, not only the first max bytes.
					Flush();
					wsize += (uint)Arc4Encrypt( data );
				}
				else
				{
					// Flushing around the raw base-stream write keeps earlier text ahead of these
					// bytes in the file.
					writer.Flush();
					writer.BaseStream.Write( data, 0, (int)max );
					writer.Flush();
					wsize += (uint)max;
				}
			}
			return EmPdfError.NoError;
		}

		/// <summary>
		/// バイナリデータ出力
		/// </summary>
		/// <param name="data">バイナリデータ</param>
		/// <param name="max">サイズ</param>
		/// <returns>EmPdfError</returns>
		public EmPdfError WriteBinary(Byte[] data, long max)
		{
			return WriteBinary( data, max, false );
		}

        /// <summary>
        /// Unicode出力
        /// </summary>
        public EmPdfError WriteUnicode(string value)
        {
            // The U+FEFF byte-order mark becomes the leading "feff" of the hex string, e.g. "A"
            // gives "<feff0041>".
            char bom = (char)0xfeff;
            return WriteText( bom + value);
        }

		/// <summary>
		/// 文字出力
		/// </summary>
		/// <param name="value">文字データ</param>
		/// <returns>EmPdfError</returns>
		public EmPdfError WriteText(string value)
		{
			// Each UTF-16 code unit becomes four lowercase hex digits inside angle brackets, e.g.
			// "AB" gives "<00410042>".
			string outStr = "";
			outStr += "<";

			Char[] unicodes = value.ToCharArray();
			foreach (Char unicode in unicodes)
			{
                // With YenConvert on, a backslash is written as U+00A5, so "A\" gives
                // "<004100a5>".
                if (control.YenConvert && unicode == '\\')
                {
                    outStr += String.Format("{0:x4}", Convert.ToInt32(0xa5));
                }
                else
                {
                    outStr += String.Format("{0:x4}", Convert.ToInt32(unicode));
                }
			}
			outStr += ">";

			unicodes = null;
			return Write(outStr);
		}

		/// <summary>
		/// 文字出力(Widthsの番号)
		/// Widthsの番号指定されているため16進数出力ー
		/// </summary>
		/// <param name="value">番号</param>
		/// <returns>EmPdfError</returns>
		public EmPdfError WriteText(ushort value)
		{
			string outStr = "";
			outStr += "<";
			// The number is written as four hex digits, e.g. 300 gives "<012c>".
			outStr += String.Format("{0:x4}", value);
			outStr += ">";

			return Write(outStr);
		}

		/// <summary>
		/// 文字出力
		/// 入力値をそのまま出力する引き算 第2引数は配列数
		/// </summary>
		/// <param name="value">文字データ</param>
        /// <param name="length">配列数</param>
		/// <returns>EmPdfError</returns>
		public EmPdfError WriteByteText(Byte[] value, int length)
		{
            // Only the first length bytes are used, each as two lowercase hex digits, e.g. {0x0A,
            // 0xFF} gives "<0aff>".
            string str = "<";
			for (int i = 0; i < length; i++)
			{
                // Cの%bxと同じ動作【b=8bit分繰り返し x=16進数ににして小文字】
                str += String.Format("{0:x2}", Convert.ToInt32(value[i]));
            }
			str += ">";

			return Write(str);
		}

		/// <summary>
		/// ファイルへの書込
		/// </summary>
		/// <param name="text">書込文字列</param>
		/// <param name="size">サイズ</param>
		/// <returns>EmPdfError</returns>
		private EmPdfError DefWriter(string text, uint size)
		{
			// The text is encoded with Encoding.Default, and the string's char count is passed as
			// the size.
			comp.Deflate(System.Text.Encoding.Default.GetBytes( text ), size);
			return EmPdfError.NoError;
		}

		/// <summary>
		/// 文字列圧縮開始
		/// </summary>
		/// <returns>EmPdfError</returns>
		public EmPdfError BeginCompression()
		{
			// One ZlibCompress instance is created on first use and reused by later compression
			// blocks, including image compression.
			compress = true;
			if (zout == null)
			{
				zout = new ZlibCompress(control, this);
			}
			comp = zout;
			return EmPdfError.NoError;
		}

		/// <summary>
		/// 文字列圧縮終了
		/// </summary>
		/// <returns>EmPdfError</returns>
		public EmPdfError EndCompression()
		{
			EmPdfError error = EmPdfError.NoError;
			compress = false;
			if ( comp != null )
			{
				// comp.Close returns the number of compressed bytes emitted, which keeps wsize in
				// line with the file.
				wsize += comp.Close();
			}
			return error;
		}

		/// <summary>
		/// 画像圧縮開始
		/// </summary>
		/// <param name="lWidth">ピクセル幅</param>
		/// <param name="lHeight">ピクセル高さ</param>
		/// <returns>EmPdfError</returns>
		public EmPdfError BeginImageCompression(long lWidth, long lHeight)
		{
			// JPEG and CCITT3 turn compression off and clear comp, so image bytes pass through
			// uncompressed. CCITT4 and every other value take the zlib path.
			compress = true; 
			switch ( control.GetImageCompress() )
			{
				case Pixels.PDF_IMAGE_COMP_JPEG: 
					comp = null;
					compress = false;
					break;
				case Pixels.PDF_IMAGE_COMP_CCITT3: 
					comp = null;
					compress = false;
					break;
				case Pixels.PDF_IMAGE_COMP_ZLIB: 
				default:
					if (zout == null)
					{
						zout = new ZlibCompress(control, this);
					}
					comp = zout;
					break;
			}
			return EmPdfError.NoError;
		}

		/// <summary>
		/// 暗号化開始処理
		/// </summary>
		/// <param name="pbCryptoKey">キー</param>
		/// <param name="dwKeySize">キーサイズ</param>
		/// <returns>EmPdfError</returns>
		public EmPdfError BeginCrypto( Byte[] pbCryptoKey, int dwKeySize, bool bConvert )
		{
			// A null key is refused, and so is a second BeginCrypto before EndCrypto, so
			// encryption cannot be nested.
			if ( pbCryptoKey == null )
			{
				return EmPdfError.NoSecutiryPassword;
			}
			else if ( arc4Encode != null )
			{
				return EmPdfError.AlredyCrypto;
			}
			// The RC4 object is always created. CryptoType 2 also creates an AES object, which
			// Arc4Encrypt then uses in its place.
			arc4Encode = new CxCommon.Util.Arc4.Arc4Encrypt();
			arc4Encode.Init( pbCryptoKey, dwKeySize );
			
			if (control.CryptoType == 2)
			{
				aes128 = new CxCommon.Util.Aes128();
				aes128.Init( pbCryptoKey );
			}

			// When convert is true, encrypted output is escaped for use inside a literal string.
			convert = bConvert;
			return EmPdfError.NoError;
		}
		public EmPdfError BeginCrypto( Byte[] pbCryptoKey, int dwKeySize )
		{
			return BeginCrypto( pbCryptoKey, dwKeySize, false );
		}
		/// <summary>
		/// 暗号化終了処理
		/// </summary>
		/// <returns>EmPdfError</returns>
		public EmPdfError EndCrypto()
		{
			// Buffered text must be encrypted while the cipher objects still exist, so Flush runs
			// before they are cleared.
			Flush();
			arc4Encode = null;
			aes128 = null;
			return EmPdfError.NoError;
		}

		/// <summary>
		/// バッファに残っているデータを書込
		/// </summary>
		/// <returns></returns>
		private void Flush()
		{
			if ( arc4Encode != null )
			{
				// All pending chunks are joined into one buffer and encrypted in a single call, so
				// the data is encrypted as one block and not chunk by chunk.
				if ( cryptDataSize > 0 )
				{
					// 一旦一つのバッファにするが、メモリ使い過ぎ(暗号化するためには必要)
					byte[] buffer = new byte[cryptDataSize];
					int offset = 0;
					foreach ( byte[] data in cryptDataList )
					{
						data.CopyTo( buffer, offset );
						offset += data.Length;
					}
					// wsize grows by the bytes actually written, which after escaping or AES may
					// differ from cryptDataSize.
					wsize += (uint)Arc4Encrypt( buffer );
				}
			}
			else
			{
				foreach ( byte[] data in cryptDataList )
				{
					writer.Write( data );
				}
			}

			// The buffer is emptied on both branches, so each Flush starts a new block.
			cryptDataList.Clear();
			cryptDataSize = 0;
		}

		/// <summary>
		/// 暗号化処理
		/// </summary>
		/// <param name="data">バイナリデータ</param>
		/// <returns>書込んだバイト数</returns>
		public int Arc4Encrypt( Byte[] data )
		{
			Byte[] encdata = null;

			// AES takes priority when present (CryptoType 2 at BeginCrypto); otherwise RC4
			// produces output of the same length.
			if ( this.aes128 != null )
			{
				encdata = aes128.Encrypt( data );
			}
			else
			{
				encdata = new byte[data.Length];
				arc4Encode.Encrypt( ref encdata, data, (uint)data.Length );
			}

			// The returned count is what callers add to wsize. With convert it includes the escape
			// bytes, e.g. 10 encrypted bytes containing two "(" give 12.
			if ( convert )
			{
				return ConvertWriteFile( encdata, encdata.Length );
			}
			else
			{
				// ファイルに書込
				writer.Flush();
				// Flushing around the raw write keeps text already queued in the StreamWriter
				// ahead of the ciphertext.
				writer.BaseStream.Write( encdata, 0, encdata.Length );
				writer.Flush();

				return encdata.Length;
			}
		}

		/// <summary>
		/// エスケープ文字考慮後のサイズを取得
		/// </summary>
		/// <param name="data">バイナリデータ</param>
		/// <param name="dwSize">サイズ</param>
		/// <returns>エスケープ文字考慮後のサイズ</returns>
		private int GetConvertSize( Byte[] data, int dwSize )
		{
			// Returns the escaped size without copying, e.g. 3 bytes containing one LF give 4.
			int len = 0;
			for ( int i=0; i<dwSize; i++ )
			{
				if ( data[i] == 0x28 || data[i] == 0x29 || data[i] == 0x5c ||
					data[i] == 0x0a || data[i] == 0x0d )
				{
					len++;
				}
			}

			return dwSize + len;
		}

		/// <summary>
		/// エスケープ文字考慮してファイルに書き込む
		/// </summary>
		/// <param name="data">バイナリデータ</param>
		/// <param name="dwSize">サイズ</param>
		/// <returns>エスケープ文字考慮後のサイズ</returns>
		private int ConvertWriteFile( Byte[] data, int dwSize )
		{
			int len = 0;
			int i,j = 0;
			for (i=0; i<dwSize; i++)
			{
				if (data[i] == 0x28 || data[i] == 0x29 || data[i] == 0x5c ||
					data[i] == 0x0a || data[i] == 0x0d)
				{
					len++;
				}
			}
			// Uses the same escaping as WriteBinary's convert mode, applied to the first dwSize
			// bytes.
			Byte[] newData = new Byte[dwSize + len];
			for (i=0; i<dwSize; i++)
			{
				if (data[i] == 0x28 || data[i] == 0x29 || data[i] == 0x5c)
				{
					newData[j]		= 0x5c;
					newData[j+1]	= data[i];
					j += 2;
				}
				else if (data[i] == 0x0d)
				{
					newData[j]		= 0x5c;
					newData[j+1]	= 0x72;
					j += 2;
				}
				else if (data[i] == 0x0a)
				{
					newData[j]		= 0x5c;
					newData[j+1]	= 0x6e;
					j += 2;
				}
				else
				{
					newData[j] = data[i];
					j++;
				}
			}
			// ファイルに書込
			writer.Flush();
			// The StreamWriter is flushed before and after, so the escaped bytes land in call
			// order.
			writer.BaseStream.Write( newData, 0, dwSize + len );
			writer.Flush();

			newData = null;
			
			return dwSize + len;
		}

        /// <summary>
        /// 出力するストリーム
        /// </summary>
        public Stream Stream
        {
            // Set-only; it takes effect at the next Open, and a writer over this stream is never
            // disposed by CloseWriter.
            set { stream = value; }
        }
        

		private Compress		comp;				// 圧縮
		/// <summary>
		/// A uint byte count, so offsets beyond the uint range wrap.
		/// </summary>
		private uint			wsize;				// ライトサイズ
		private bool			compress;			// 圧縮フラグ
		private StreamWriter	writer;				// ライター
        /// <summary>
        /// Holds ASCII byte arrays from Write(string) during encryption until Flush.
        /// </summary>
        private ArrayList       cryptDataList = new ArrayList();// 暗号化データリスト
        private long            cryptDataSize;      // 暗号化リストのデータサイズ
		/// <summary>
		/// Set only by BeginCrypto and not reset by EndCrypto.
		/// </summary>
		private bool			convert;			// 出力時の変換指定
		private PdfControl		control;			// PDFコントロールオブジェクト
		/// <summary>
		/// Created on first use and reused by text and image compression.
		/// </summary>
		private ZlibCompress	zout;				// Flate圧縮オブジェクト
		private CxCommon.Util.Arc4.Arc4Encrypt arc4Encode;	// 暗号化オブジェクト
		private Alvovia.CxCommon.Util.Aes128	aes128;
        private Stream          stream;             // 出力ストリーム

        private string[]        ver1_5Cmaps = new[] {
            "UniCNS-UTF16-H",
            "UniCNS-UTF16-V",
            "UniGB-UTF16-H",
            "UniGB-UTF16-V",
            "UniJIS-UTF16-H",
            "UniJIS-UTF16-V",
            "UniKS-UTF16-H",
            "UniKS-UTF16-V",
            "UniJIS2004-UTF16-H",
            "UniJIS2004-UTF16-V" };
	}
}
