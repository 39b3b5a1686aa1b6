/*
 * Encrypts and decrypts document data with the BlowFish class. The format is a 4-byte identifier,
 * a 16-byte encrypted header, and an encrypted body padded to whole 8-byte blocks. The constructor
 * fixes the direction, and each Run overload dispatches to an Encrypt or Decrypt overload that
 * opens files as needed and passes on to the BinaryWriter/BinaryReader core. To decrypt, callers
 * first call IsCryptoDocument, which stores the identifier, byte-order mode and raw header, then
 * IsPasswordCheck or SetPasswrd so the password and its Export setting exist before Run. The flags
 * field is shared: AddFlag and RemoveFlag set it before encryption writes it into the header, and
 * decryption or a password check reloads it.
 */
using System;
using System.ComponentModel;
using System.IO;
using System.Text;

using Alvovia.CxCommon.Util.Cipher;

namespace Alvovia.CxCommon.CoReportsFile.Cipher
{
	/// <summary>
	/// ドキュメントの暗号化を行うクラスです。
	/// Blowfish準拠暗号化アルゴリズムを使用して、暗号化・復号化を行います。
	/// </summary>
	[EditorBrowsable( EditorBrowsableState.Never )]
	public class DocCipher
	{
		// 変数
		// バイナリ情報の識別子
		private const uint CRYPTO_IDENTIFY_448	= 0x63726570;
		// バイナリ情報の識別子 7ビット暗号化
		private const uint CRYPTO_IDENTIFY_56	= 0x63726571;
		// バイナリ情報の識別子
		private const uint CRYPTO_IDENTIFY_448J = 0x63726572;
		// バイナリ情報の識別子
		private const uint CRYPTO_IDENTIFY_56J	= 0x63726573;

		// サイズ関係
		private const uint BLOCK_BITS			=		  64;
		private const uint BLOCK_BYTE			=		   8;
		private const uint BUFFER_SIZE			=		8192;
		private const uint IDENTIFY_SIZE		=			// バイナリ識別子
			sizeof(uint);
		private const uint HEADER_FLAGS_SIZE	=			// ヘッダ フラグ
			sizeof(uint);
		private const uint HEADER_PW_CHECK_SIZE	=			// パスワードチェック文字列
			8;
		private const uint HEADER_OPTION_SIZE	=			// 処理オプション
			sizeof(int);
		/// <summary>
		/// Totals 4 + 8 + 4 = 16 bytes: flags at 0-3, the check string at 4-11 and the option byte
		/// count at 12-15, each integer stored low byte first.
		/// </summary>
		private const uint HEADER_SIZE			=			// ヘッダ サイズ
			HEADER_FLAGS_SIZE +
			HEADER_PW_CHECK_SIZE +
			HEADER_OPTION_SIZE;

		// 定数
		private const string PASSWORD_CHECK	= "Document";	// パスワードチェック用文字列
		/// <summary>
		/// Key length passed to BlowFish.Initialize in export mode, and the byte count
		/// ProcessedPassword returns for it; the other mode passes 56.
		/// </summary>
		private const int EXPORET_REGULATION_KEY_LENGTH = 7;// 利用制限キー長

		// フラグ
		private bool encryptFlg;	// 暗号化ディレクトリフラグ
		private bool cryptoDocument;// 暗号化ファイルフラグ

		/// <summary>
		/// Set by IsCryptoDocument from the first four bytes; IsPasswordCheck and
		/// IsExportRegulation compare it with the two 56 identifiers to choose export mode.
		/// </summary>
		private uint identify;		// バイナリ情報の識別子

		/// <summary>
		/// True for the two J identifiers; every decode then reverses each 4-byte group both before
		/// and after BlowFish.Decode.
		/// </summary>
		private bool JavaDoc;

		private bool notPrint;

		private Password password;	// パスワード

		/// <summary>
		/// Raw, still encrypted header bytes kept by IsCryptoDocument so IsPasswordCheck can test
		/// passwords without rereading the document.
		/// </summary>
		private byte[] headerInfo;	// ヘッダ情報保存域
		/// <summary>
		/// Written into the header by Encrypt and replaced by the decoded header value in
		/// IsPasswordCheck and Decrypt.
		/// </summary>
		private int flags;			// ヘッダ内イベント

		public bool NotPrint
		{
			get { return notPrint; }
			set { notPrint = value; }
		}

		public bool IsPasswordValid()
		{
			// False until SetPasswrd or IsPasswordCheck has created a Password.
			if( password == null )
			{
				return false;
			}
			return password.IsValid();
		}

		public bool IsPasswordCheck( string pass )
		{
			// Needs IsCryptoDocument to have run on a crypto document first, since identify,
			// JavaDoc and headerInfo come from it. The stored password is replaced even when the
			// check fails, and on success it stays set with the right Export value for a following
			// Run.
			password = new Password( pass );
			password.Export = ( identify == cryptoIdentify56 || identify == cryptoIdentify56J );

			// パスワードが有効かどうか判定
			if( !IsPasswordValid() )
			{
				return false;
			}

			// パスワードの加工
			byte[] keys = ProcessedPassword(password.Export);

			// ヘッダ情報を復号化して検査する
			BlowFish objBlowFish = new BlowFish();
			// Same key length rule as Decrypt: 7 in export mode, otherwise BLOCK_BITS - 8 = 56.
			objBlowFish.Initialize(keys, password.Export ? EXPORET_REGULATION_KEY_LENGTH : (int)(BLOCK_BITS-8));

			byte[] decodeBuf = new byte[HEADER_SIZE];
			// Decodes a copy so headerInfo stays encrypted and later attempts with other passwords
			// start from the same bytes.
			byte[] headerBuf = (byte[])this.headerInfo.Clone();
			if (JavaDoc)
			{
				SwapByteOrder(ref headerBuf, HEADER_SIZE);
			}
			objBlowFish.Decode( ref headerBuf,
							    ref decodeBuf,
							    HEADER_SIZE
							  );
			if (JavaDoc)
			{
				SwapByteOrder(ref decodeBuf, HEADER_SIZE);
			}

			flags = 0;
			// Rebuilds the flag int low byte first, e.g. bytes 01 00 00 80 give 0x80000001.
			flags	 = ( decodeBuf[ 0] & 0xff) << 0;
			flags	+= ( decodeBuf[ 1] & 0xff) << 8;
			flags	+= ( decodeBuf[ 2] & 0xff) << 16;
			flags	+= ( decodeBuf[ 3] & 0xff) << 24;
			// パスワードチェック文字列比較
			string checkBuf = "";
			for( int i = 0; i < 8; i++ )
			{
				// Decoded bytes 4-11 must spell passwordCheck exactly, one char per byte, for the
				// password to be accepted.
				checkBuf += ( System.Convert.ToChar( decodeBuf[ 4 + i] ) ).ToString();
			}
			if( passwordCheck == checkBuf )
			{
				return true;
			}
			return false;
		}

		/// <summary>
		/// Reverses byte order within each 4-byte group, e.g. 01 02 03 04 05 06 07 08 becomes 04 03
		/// 02 01 08 07 06 05.
		/// </summary>
		private void SwapByteOrder( ref byte[] s, uint length )
		{
			int index = 0;
			int length2 = 0;
			while( length2 < (int)length )
			{
				swap( ref s[index], ref s[index + 3] );
				swap( ref s[index + 1], ref s[index + 2] );
				length2 = length2 + 4;
				index = index + 4;
			}
			return;
		}

		private void swap( ref byte b1, ref byte b2 )
		{
			byte tmp;
			tmp = b1;
			b1 = b2;
			b2 = tmp;
			return;
		}


		/// <summary>
		/// Methods compare against these protected fields rather than the constants, so a derived
		/// class can assign other values.
		/// </summary>
		protected uint cryptoIdentify448	= CRYPTO_IDENTIFY_448;
		protected uint cryptoIdentify56	= CRYPTO_IDENTIFY_56;
		protected uint cryptoIdentify448J	= CRYPTO_IDENTIFY_448J;
		protected uint cryptoIdentify56J	= CRYPTO_IDENTIFY_56J;

		protected string passwordCheck	= PASSWORD_CHECK;
	
		public DocCipher( bool encrypt )
		{
			// In encrypt mode the IsCryptoDocument methods return false without reading and Run
			// always encrypts; otherwise Run decrypts.
			flags = 0;
			encryptFlg = encrypt;
			if( encryptFlg )
			{
				cryptoDocument	= false;
				identify		= 0;	// バイナリ情報の識別子
			}
		}

		public bool IsExportRegulation( Stream stream )
		{
			// Reads the identifier and header as a side effect, then reports whether the 7-byte
			// export key length applies.
			if( !IsCryptoDocument( stream ) )
			{
				return false;
			}
			return ( identify == cryptoIdentify56 || identify == cryptoIdentify56J );
		}

		public bool IsCryptoDocument( Stream stream )
		{
			if( encryptFlg )
			{
				return false;
			}
			// The reader is not closed, so the caller's stream stays open and is left positioned
			// after the bytes read.
			BinaryReader readFile = new BinaryReader( stream );

			// バイナリ情報
			byte[] idenBuf = new byte[IDENTIFY_SIZE];
			readFile.BaseStream.Read( idenBuf, 0, (int)IDENTIFY_SIZE );
			// BitConverter uses machine byte order, matching how Encrypt writes the identifier
			// with GetBytes.
			identify = System.BitConverter.ToUInt32( idenBuf, 0 );
			JavaDoc = ( identify == cryptoIdentify448J || identify == cryptoIdentify56J );
			cryptoDocument = ( identify == cryptoIdentify448 || identify == cryptoIdentify56 || JavaDoc ) ? true : false;

			// Only a recognised identifier leads to reading the header; otherwise headerInfo keeps
			// its earlier value.
			if( cryptoDocument )
			{
				headerInfo = new byte[HEADER_SIZE];
			
				// ヘッダ部読み込み
				readFile.BaseStream.Read( headerInfo, 0, headerInfo.Length );
			}
			return cryptoDocument;
		}

		public bool IsExportRegulation( string documentFile )
		{
			if( !IsCryptoDocument( documentFile ) )
			{
				return false;
			}
			return ( identify == cryptoIdentify56 || identify == cryptoIdentify56J );
		}

		// ドキュメントが暗号かどうかを判定する
		public bool IsCryptoDocument( string documentFile )
		{
			if( encryptFlg )
			{
				return false;
			}
			// Opens the file only to read its leading bytes and closes it before returning; Run
			// reopens it by name.
			BinaryReader readFile = new BinaryReader( File.OpenRead( documentFile ) );

			// バイナリ情報
			byte[] idenBuf = new byte[IDENTIFY_SIZE];
			readFile.BaseStream.Read( idenBuf, 0, (int)IDENTIFY_SIZE );
			identify = System.BitConverter.ToUInt32( idenBuf, 0 );
			JavaDoc = ( identify == cryptoIdentify448J || identify == cryptoIdentify56J );
			cryptoDocument = ( identify == cryptoIdentify448 || identify == cryptoIdentify56 || JavaDoc ) ? true : false;

			if( cryptoDocument )
			{
				headerInfo = new byte[HEADER_SIZE];
			
				// ヘッダ部読み込み
				readFile.BaseStream.Read( headerInfo, 0, headerInfo.Length );
			}
			readFile.Close();
			return cryptoDocument;
		}

		// パスワードの設定
		public void SetPasswrd( string value )
		{
			// 新しいパスワードクラスのインスタンスを生成
			password = new Password( value );
		}

		// パスワードの設定
		public void SetPasswrd( string value, bool isExport )
		{
			// 新しいパスワードクラスのインスタンスを生成
			password = new Password( value, isExport );
		}

		// ルーチンの実行
// ファイルを指定するメソッド
		public int Run( Stream outStream, string inFileName ) 
		{

			// Overloads without isExport encrypt in the 448 mode; isExport is ignored when
			// decrypting because the key mode comes from the stored password.
			if( encryptFlg )
			 {	// 暗号化の場合
				return Encrypt( outStream, inFileName, false );
			}
			else
			{	// 復号化の場合
				return Decrypt( outStream, inFileName );
			}
		}

		public int Run( Stream outStream, Stream inStream )
		{
			if( encryptFlg )
			{
				return Encrypt( outStream, inStream, false );
			}
			else
			{	// 復号化の場合
				return Decrypt( outStream, inStream );
			}
		}

		public int Run( Stream outStream, Stream inStream, bool isExport )
		{
			if( encryptFlg )
			{
				return Encrypt( outStream, inStream, isExport );
			}
			else
			{	// 復号化の場合
				return Decrypt( outStream, inStream );
			}
		}

		public int Run( string outFileName, string inFileName ) 
		{
			if( encryptFlg )
			{
				return Encrypt( outFileName, inFileName, false );
			}
			else
			{	// 復号化の場合
				return Decrypt( outFileName, inFileName );
			}
		}

		public int Run( string outFileName, string inFileName, bool isExport ) 
		{
			if( encryptFlg )
			{
				return Encrypt( outFileName, inFileName, isExport );
			}
			else
			{	// 復号化の場合
				return Decrypt( outFileName, inFileName );
			}
		}

		// 暗号化メソッド
		private int Encrypt( Stream outStream, Stream inStream, bool isExport )
		{
			// ファイルアクセスクラスのインスタンスを生成
			BinaryWriter writeFile = new BinaryWriter( outStream, System.Text.Encoding.Default );
			// Neither the writer nor the reader is closed, so both caller streams stay open.
			BinaryReader readFile  = new BinaryReader( inStream  );

			int result = Encrypt( writeFile, readFile, isExport );

			return result;
		}


		// 暗号化メソッド
		private int Encrypt( Stream outStream, string inFileName, bool isExport )
		{
			// ファイルアクセスクラスのインスタンスを生成
			BinaryWriter writeFile = new BinaryWriter( outStream, System.Text.Encoding.Default );
			// Only the file this overload opened is closed; outStream belongs to the caller.
			BinaryReader readFile  = new BinaryReader( File.OpenRead( inFileName ) );

			int result = Encrypt( writeFile, readFile, isExport );

			// ファイルを閉じる
			readFile.Close();
			return result;
		}

		// 暗号化メソッド
		private int Encrypt( string outFileName, string inFileName, bool isExport )
		{
			// ファイルアクセスクラスのインスタンスを生成
			BinaryWriter writeFile = new BinaryWriter( File.Create( outFileName ), System.Text.Encoding.Default );
			BinaryReader readFile  = new BinaryReader( File.OpenRead( inFileName ) );

			int result = Encrypt( writeFile, readFile, isExport );

			// ファイルを閉じる
			writeFile.Close();
			readFile.Close();
			return result;
		}
		// 暗号化メソッド
		private int Encrypt( BinaryWriter writer, BinaryReader reader, bool isExport )
		{
			// パスワードの加工
			byte[] keys = ProcessedPassword(isExport);

			// Exceptions inside this block make the method return -1 instead of throwing; bytes
			// already written stay in the output.
			try
			{
				// バイナリ情報
				int bitMax = (int) BLOCK_BITS - 8;
				// Identifier and key length go together: the 448 identifier with key length 56, or
				// in export mode the 56 identifier with key length 7, which IsCryptoDocument later
				// maps back.
				byte[] idenBuf = System.BitConverter.GetBytes( cryptoIdentify448 );
				if( isExport )
				{
					bitMax = EXPORET_REGULATION_KEY_LENGTH;
					idenBuf = System.BitConverter.GetBytes( cryptoIdentify56 );
				}

				// バイナリ識別子書き込み
				writer.BaseStream.Write(idenBuf, 0, idenBuf.Length);

				// ブロックアルゴリズムの暗号設定
				BlowFish objBlowFish = new BlowFish();
				objBlowFish.Initialize(keys, bitMax);

				byte[] pTxtBuf	= new byte[ BUFFER_SIZE ];
				byte[] encodeBuf = new byte[ BUFFER_SIZE + BLOCK_BYTE ];

				// ヘッダに情報を書き込む pTxtBuf

				pTxtBuf[  0 ] = System.Convert.ToByte( flags & 0xff );
				pTxtBuf[  1 ] = System.Convert.ToByte( ( flags >> 8 ) & 0xff );
				pTxtBuf[  2 ] = System.Convert.ToByte( ( flags >> 16 ) & 0xff );
				pTxtBuf[  3 ] = System.Convert.ToByte( ( flags >> 24 ) & 0xff );

				// 暗号パスワードチェック用の文字列を格納する
				char[] str = passwordCheck.ToCharArray();
				// Copies eight chars of passwordCheck; Convert.ToByte throws for a char above 255.
				for( int i = 0; i < 8; i++ )
				{
					pTxtBuf[ i + 4 ] = System.Convert.ToByte( str[i] );
				}
 
				// デフォルトヘッダ情報を暗号化して書き込む
				uint uiOutSize = objBlowFish.GetOutputLength( HEADER_SIZE );
				objBlowFish.Encode( ref pTxtBuf,
									ref encodeBuf,
									HEADER_SIZE );
				writer.BaseStream.Write( encodeBuf, 0, (int)uiOutSize );

				uint uiInSize;
				for(;;)
				{
					// ファイルから読み込む
					int len = reader.BaseStream.Read( pTxtBuf, 0, (int)BUFFER_SIZE );
					// Stream.Read may return fewer bytes than asked, so reading continues until
					// the buffer is full or input ends; only a full 8192-byte chunk is encoded in
					// the loop, so every short chunk becomes the padded last block.
					while( len > 0 && len < (int)BUFFER_SIZE )
					{
						int n = reader.BaseStream.Read( pTxtBuf, len, (int)BUFFER_SIZE - len );
						if( n <= 0 )
						{
							break;
						}
						len += n;
					}
					uiInSize = (uint) len;
					if( len <= 0 )
					{
						// 最終ブロック処理へ
						break;
					}
					if( uiInSize < BUFFER_SIZE )
					{
						// 最終ブロック処理へ
						break;
					}

					uiOutSize = objBlowFish.GetOutputLength( uiInSize );
					objBlowFish.Encode( ref pTxtBuf,
										ref encodeBuf,
										uiInSize );

					// ファイルへ書き込む
					writer.BaseStream.Write( encodeBuf, 0, (int)uiOutSize );

					// フラッシュ実行
					writer.Flush();
				}

				//ファイル終了処理

				// バッファに終了処理を加える
				int nRem = (int)( BLOCK_BYTE - ( uiInSize % BLOCK_BYTE ) );
				// Pads with nRem bytes each equal to nRem, always 1 to 8: a last chunk of 5 bytes
				// gets three 3s to make 8, and an empty one, as when the input length is a
				// multiple of 8192, gets eight 8s. The last chunk is under 8192 bytes, so the
				// padded length never exceeds the buffer, e.g. 8191 + 1.
				if( nRem == 0 )
				{
					nRem = (int)BLOCK_BYTE;
				}
				for( int jj = 0; jj < nRem; jj++)
				{
					pTxtBuf[ uiInSize++ ] = System.Convert.ToByte( nRem );
				}

				// ファイルへ書き込む
				uiOutSize = objBlowFish.GetOutputLength( uiInSize );
				objBlowFish.Encode(ref pTxtBuf, ref encodeBuf, uiInSize);
				writer.BaseStream.Write(encodeBuf, 0, (int)uiOutSize);

				return 0;
			}
			catch
			{
				return -1;
			}
		}

		// 復号化メソッド
		private int Decrypt( Stream outStream, Stream inStream )
		{
			// ファイルアクセスクラスのインスタンスを作成
			BinaryWriter writeFile = new BinaryWriter( outStream, System.Text.Encoding.Default );
			BinaryReader readFile  = new BinaryReader(  inStream  );

			int result = Decrypt( writeFile, readFile );

			return result;
		}


		// 復号化メソッド
		private int Decrypt( Stream outStream, string inFileName )
		{
			// ファイルアクセスクラスのインスタンスを作成
			BinaryWriter writeFile = new BinaryWriter( outStream, System.Text.Encoding.Default );
			BinaryReader readFile  = new BinaryReader( File.OpenRead( inFileName ) );

			int result = Decrypt( writeFile, readFile );

			// ストリームを閉じる
			readFile.Close();
			return result;
		}

		// 復号化メソッド
		private int Decrypt( string outFileName, string inFileName )
		{
			// ファイルアクセスクラスのインスタンスを作成
			BinaryWriter writeFile = new BinaryWriter( File.Create( outFileName ), System.Text.Encoding.Default );
			BinaryReader readFile  = new BinaryReader( File.OpenRead( inFileName ) );

			int result = Decrypt( writeFile, readFile );

			// ファイルを閉じる
			writeFile.Close();
			readFile.Close();
			return result;
		}
		// 復号化メソッド
		private int Decrypt( BinaryWriter writer, BinaryReader reader )
		{
			// ファイルの長さを取得
			uint flen = (uint)reader.BaseStream.Length;
			uint readSize = 0;
			// A file of exactly 20 bytes, identifier plus header with no body, returns -1.
			if( flen - (HEADER_SIZE + IDENTIFY_SIZE) == 0 )
			{	// 0バイトのデータ
				return -1;
			}

			byte[] pTxtBuf	= new byte[BUFFER_SIZE];			// バッファ読込みバッファ
			byte[] decodeBuf = new byte[BUFFER_SIZE + BLOCK_BYTE];	// 解析済みデータ領域


			// ヘッダ部読み込み
			try
			{
				// Seeks past the identifier by absolute position, so it does not matter where
				// IsCryptoDocument left the stream.
				reader.BaseStream.Position = IDENTIFY_SIZE;	// 引数はファイルポインタの移動量･･･バイナリ情報の識別子サイズ分
				reader.BaseStream.Read( pTxtBuf, 0, (int)HEADER_SIZE );
				readSize = IDENTIFY_SIZE + HEADER_SIZE;
			}
			catch
			{
				return -1;
			}

			// パスワードの加工
			byte[] keys = ProcessedPassword(password.Export);

			// ブロックアルゴリズムの複号設定
			BlowFish objBlowFish = new BlowFish();
			// The password must already be set by SetPasswrd or IsPasswordCheck; its Export value
			// picks key length 7 or 56, matching Encrypt.
			objBlowFish.Initialize(keys, password.Export ? EXPORET_REGULATION_KEY_LENGTH : 56);

			// ヘッダ情報を復号化　ヘッダ領域はパスワードの単語を利用しているので。
			if( JavaDoc )
			{
				SwapByteOrder( ref pTxtBuf, HEADER_SIZE );
			}
			objBlowFish.Decode(ref pTxtBuf, ref decodeBuf, HEADER_SIZE);	// 復号化
			if( JavaDoc )
			{
				SwapByteOrder( ref decodeBuf, HEADER_SIZE );
			}

			// ヘッダのフラグを取得する
			flags = 0;
			flags	 = ( decodeBuf[  0  ] & 0xff ) << 0;
			flags	+= ( decodeBuf[  1  ] & 0xff ) << 8;
			flags	+= ( decodeBuf[  2  ] & 0xff ) << 16;
			flags	+= ( decodeBuf[  3  ] & 0xff) << 24;

			// ヘッダの処理オプションカウントを取得する
			int count;
			// Bytes 12-15 hold the count of option bytes after the header, which are skipped
			// unread and added to readSize.
			count	 = ( decodeBuf[ 12  ] & 0xff ) << 0;
			count	+= ( decodeBuf[ 13  ] & 0xff ) << 8;
			count	+= ( decodeBuf[ 14  ] & 0xff ) << 16;
			count	+= ( decodeBuf[ 15  ] & 0xff ) << 24;

			reader.BaseStream.Position += count;	// 処理オプション分を読み飛ばす
			readSize += (uint)count;
			try
			{
				// Each chunk is decoded as Read returns it; when readSize reaches the file length,
				// that chunk carries the padding.
				for(;;)
				{
					uint uiInSize = 0;
				
					// ファイル読み込み
					int len = reader.BaseStream.Read( pTxtBuf, 0, (int)BUFFER_SIZE );
					uiInSize = (uint) len;
					if( len <= 0 )
					{
						break;
					}

					// 複号化
					if( JavaDoc )
					{
						SwapByteOrder( ref pTxtBuf, uiInSize );
					}
					objBlowFish.Decode( ref pTxtBuf, ref decodeBuf, uiInSize );	// 復号化
					if( JavaDoc )
					{
						SwapByteOrder( ref decodeBuf, uiInSize );
					}

					readSize += uiInSize;
					uint uiOutSize;

					// 終了処理
					if( flen <= readSize )
					{
						int iByte;
						// The last decoded byte gives the pad length, which must be 1 to 8 as
						// Encrypt writes it; e.g. a 16-byte final chunk ending in three 3s outputs
						// 13 bytes.
						iByte = decodeBuf[ uiInSize - 1 ];
						if( iByte < 1 || iByte > 8 )
						{
							return -1;
						}
						uiOutSize = (uint)( (long)uiInSize - iByte );
					
						// バッファのチェック
						for( uint i = uiInSize - 1; i > uiOutSize; i-- )
						{
							// Each byte above index uiOutSize must equal the pad value, else the
							// method returns -1.
							if( decodeBuf[ i ] != iByte )
							{
								return -1;
							}
						}
					}
					else
					{
						// そのまま出力
						uiOutSize = uiInSize;
					}

					// 復号化済みデータをファイルに書き込む
					writer.BaseStream.Write( decodeBuf, 0, (int)uiOutSize );
				}
			}
			catch
			{
				return -1;
			}

			// 正常終了
			return 0;
		}

		/// <summary>
		/// パスワードの加工
		/// ７ビットパスワード取得
		/// </summary>
		/// <returns>パスワードの加工後</returns>
		private byte[] ProcessedPassword(bool export)
		{
			char[] password = null;
			// Takes the text from the password field, so SetPasswrd or IsPasswordCheck must run
			// first.
			char[] pwd = this.password.GetPasswrd().ToCharArray();
			int len = pwd.Length;
			int dist = len;

			if (export)
			{
				// The text is encoded with Encoding.Default into an 8-byte zero-padded buffer, so
				// it must fit in 8 bytes or CopyTo throws.
				byte[] strPwd = new byte[EXPORET_REGULATION_KEY_LENGTH];
				byte[] bytePwd = System.Text.Encoding.Default.GetBytes(this.password.GetPasswrd());
				byte[] tmpPwd = new byte[8];
				bytePwd.CopyTo( tmpPwd, 0);

				// Packs the low 7 bits of each of the eight bytes into 56 bits: strPwd[0] takes
				// the 7 bits of byte 0 and bit 6 of byte 1, and so on, ending with byte 7 in the
				// low bits of strPwd[6]; bytes below 0x80 pack without overlap.
				strPwd[0] |= System.Convert.ToByte( ( tmpPwd[0] << 1 ) & 0xff );
				strPwd[0] |= System.Convert.ToByte( ( tmpPwd[1] >> 6 ) & 0xff );
				strPwd[1] |= System.Convert.ToByte( ( tmpPwd[1] << 2 ) & 0xff );
				strPwd[1] |= System.Convert.ToByte( ( tmpPwd[2] >> 5 ) & 0xff );
				strPwd[2] |= System.Convert.ToByte( ( tmpPwd[2] << 3 ) & 0xff );
				strPwd[2] |= System.Convert.ToByte( ( tmpPwd[3] >> 4 ) & 0xff );
				strPwd[3] |= System.Convert.ToByte( ( tmpPwd[3] << 4 ) & 0xff );
				strPwd[3] |= System.Convert.ToByte( ( tmpPwd[4] >> 3 ) & 0xff );
				strPwd[4] |= System.Convert.ToByte( ( tmpPwd[4] << 5 ) & 0xff );
				strPwd[4] |= System.Convert.ToByte( ( tmpPwd[5] >> 2 ) & 0xff );
				strPwd[5] |= System.Convert.ToByte( ( tmpPwd[5] << 6 ) & 0xff );
				strPwd[5] |= System.Convert.ToByte( ( tmpPwd[6] >> 1 ) & 0xff );
				strPwd[6] |= System.Convert.ToByte( ( tmpPwd[6] << 7 ) & 0xff );
				strPwd[6] |= tmpPwd[7];

				return strPwd;
			}

			// パスワードの加工
			password = new char[ 64 ];

			// 64文字確保
			MD5 md5;
			// Hashes the password chars once, then each 16-char digest three more times, placing
			// the four results side by side to fill 64 chars.
			for( int i = 0; i < 4; i++ )
			{
				md5 = new MD5( pwd, (uint)dist );
				pwd  = md5.GetDigest();
				System.Array.Copy( pwd, 0, password, 16 * i, 16 );
				dist = 16;
			}

			// XOR 処理をかける
			pwd = this.password.GetPasswrd().ToCharArray();
			// XORs the original chars into the first len positions of the 64.
			for( int count = 0; count < len; count++ )
			{
				password[ count ] ^= pwd[ count ];
			}

			byte [] convPwd = new byte[ password.Length ];
			int idx = 0;
			// Each char becomes one byte, giving a 64-byte key; Convert.ToByte throws for a char
			// above 255.
			for( int cnt = 0; cnt < password.Length; cnt++ )
			{
				convPwd[ idx++ ] = System.Convert.ToByte( password[ cnt ] );
			}
			return convPwd;
		}
		/// <summary>
		/// 暗号化解除フラグを追加する
		/// </summary>
		/// <param name="value">暗号化解除フラグ</param>
		public void AddFlag( EmDocCipherFlg value )
		{
			// Flags set before encryption end up in the header; after a decrypt or password check
			// they reflect the document's header.
			flags |= (int)value;
		}

		/// <summary>
		/// 暗号化解除フラグを除去する
		/// </summary>
		/// <param name="value">暗号化解除フラグ</param>
		public void RemoveFlag( EmDocCipherFlg value )
		{
			flags &= ~(int)value;
		}

		/// <summary>
		/// 暗号化解除フラグが含まれていることを調べる
		/// </summary>
		/// <param name="value">暗号化解除フラグ</param>
		public bool IsFlag( EmDocCipherFlg value )
		{
			return ( (flags & (int)value) != 0 );
		}
	}
}
