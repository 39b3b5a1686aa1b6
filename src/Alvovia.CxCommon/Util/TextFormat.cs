/*
 * Formats a data string against a picture string and leaves the result in the text field, which
 * GetFormat returns. CheckFormat classifies the picture as numeric (9, Z, B or * with an optional
 * decimal part) or character (X, N, A, or full-width Ｋ), and records the type and width. Numeric
 * pictures run through AnalyzeFormatNum, CheckNumeric, AnalyzeData, FormatInt, FormatDec and Merge
 * in that order, each reading the fields the previous step wrote. Character pictures are cut to a
 * byte or text-element budget. GetFormat edits format and data in place (uppercasing, sign
 * stripping, reversal), so a second call sees the edited values.
 */
using System;
using System.Text;
using System.Globalization;
using Alvovia.CxCommon.Fed.Object;

namespace Alvovia.CxCommon.Util
{
	/// <summary>
	/// TextFormat の概要の説明です。
	/// </summary>
	internal class TextFormat
	{
		// 戻り値
		private const int ST_NO_ERROR		= 0;
		private const int ST_FORMAT_ERROR	= -1;
		private const int ST_DATA_ERROR		= -2;
		private const int ST_OVERFLOW		= -3;

		// フォーマット種別
		private const int ST_FORMAT_NUM		= 1;
		private const int ST_FORMAT_CHAR	= 2;

		// 最大フォーマット桁数
		private const int ST_FORMAT_NUM_MAX		= 15;
		/// <summary>
		/// CheckFormat accepts picture lengths from 1 up to one less than this value.
		/// </summary>
		private const int ST_FORMAT_CHAR_MAX	= 1025;

		// NULLを空白にする場合の戻り値
		private const int ST_FORMAT_NULL_BLANK	= 8;

		/*=== 変数宣言 ===*/

		// フォーマットの変数定義
		private EmFormatType	formatType;		// フォーマット種別
		private int				formatCharCnt;	// 英数字・日本語類の桁数
		private string			formatInteger;	// 整数部フォーマット
		private int				formatIntCnt;	// 整数部桁数
		private string			formatDecimal;	// 小数部フォーマット
		private int				formatDecCnt;	// 小数部桁数

		// 変換データの変数定義
		private char			dataSign;		// 変換データの符号部分
		private string			dataInteger;	// 変換データの整数部
		/// <summary>
		/// Numeric value of the integer digits, kept beside the string so FormatInt and FormatDec
		/// can test for zero and carry a rounding increment.
		/// </summary>
		private decimal			dataInteger64;	// 変換データの整数部（64bit）
		/// <summary>
		/// Holds the index of '.' in the data while AnalyzeData splits it, and the length of
		/// dataInteger after that.
		/// </summary>
		private int				dataIntCnt;		// 変換データの整数部変数
		private string			dataDecimal;	// 変換データの小数部
		private decimal			dataDecimal64;	// 変換データの小数部（64bit）
		private int				dataDecCnt;		// 変換データの小数部変数

		private string			format;			// フォーマット
		/// <summary>
		/// Read only when nullBlankType is JobUse; neither constructor nor SetTextFormat takes it
		/// from CxData, and both reset it to false.
		/// </summary>
		private bool			nullBlank;
		private string			data;			// データ
		/// <summary>
		/// Only the A and K character types read this, to pick the per-character byte cost in
		/// GetString.
		/// </summary>
		private EmCharacterRatio	characterRatio;	// 文字列取得時の文字ごとのバイト数が、全角２：半角１、
													// 全角３：半角１となっているかのチェック値
		private EmAlignment		alignment;			// チェック値（0：左寄せ、1：右寄せ）
		/// <summary>
		/// When set, GetFormat reverses the data before character formatting and the result after
		/// it, so truncation drops characters from the front instead of the end.
		/// </summary>
		private bool			reverse;			// 文字typeX、N、A、Kに対し、左寄せ、右寄せのチェック値
		/// <summary>
		/// Result of the last GetFormat call; numeric steps that stop early leave it unchanged,
		/// except for the null-blank case, which sets it to empty.
		/// </summary>
		private string			text;				// 編集後のテキストデータ
		private string			replace;			// 桁あふれ賛成の場合の置き換え文字種別
		private string			beforeString;		// 先頭追加文字
		private string			afterString;		// 後方追加文字
		private bool			commaFlag = false;	// コンマチェック値
		/// <summary>
		/// Decides whether empty numeric data gives empty text (True), is treated as "0" (False),
		/// or defers to nullBlank (JobUse).
		/// </summary>
		private EmNullBlankType	nullBlankType;	// NULLの時の空白または0の取り扱い

		/// <summary>
		///  桁あふれ時の置き換え文字
		/// </summary>
		public string Replace
		{
			get
			{
				return replace;
			}
			set
			{
				replace = value;
			}
		}

		/// <summary>
		/// 前方追加文字
		/// </summary>
		public string BeforeString
		{
			get
			{
				return beforeString;
			}
			set
			{
				beforeString = value;
			}
		}

		/// <summary>
		/// 後方追加文字
		/// </summary>
		public string AfterString
		{
			get
			{
				return afterString;
			}
			set
			{
				afterString = value;
			}
		}

		/// <summary>
		/// 加工用書式
		/// </summary>
		public string Format
		{
			get
			{
				return format;
			}
			set
			{
				format = value;
			}
		}

		/// <summary>
		/// コンマチェック
		/// </summary>
		public bool CommaFlag
		{
			get
			{
				return commaFlag;
			}
			set
			{
				commaFlag = value;
			}
		}

		/// <summary>
		/// Nullの時に、空白または0にするか
		/// </summary>
		public bool NullBlank
		{
			get
			{
				return nullBlank;
			}
			set
			{
				nullBlank = value;
			}
		}

		/// <summary>
		/// 加工元データ
		/// </summary>
		public string Data
		{
			get
			{
				return data;
			}
			set
			{
				data = value;
			}
		}

		/// <summary>
		/// 文字列取得時の文字ごとのバイト数が、全角２：半角１、全角３：半角１となっているかのチェック値
		/// </summary>
		public EmCharacterRatio CharacterRatio
		{
			get
			{
				return characterRatio;
			}
			set
			{
				characterRatio = value;
			}
		}

		/// <summary>
		/// 文字typeX、N、A、Kに対し、左寄せ、右寄せのチェック値
		/// </summary>
		public bool Reverse
		{
			get
			{
				return reverse;
			}
			set
			{
				reverse = value;
			}
		}

		/// <summary>
		/// チェック値（0：左寄せ、1：右寄せ）
		/// </summary>
		public EmAlignment Alignment
		{
			get
			{
				return alignment;
			}
			set
			{
				alignment = value;
			}
		}

		/*=== コンストラクタ ===*/
		/// <summary>
		/// 初期化
		/// </summary>
		public TextFormat()
		{
			init();
		}

		/// <summary>
		/// TextFormatクラスの初期化
		/// </summary>
		public TextFormat(CxData cxData)
		{
			// init runs first so that nullBlank and characterRatio, which CxData does not supply,
			// start from their defaults.
			init();
			data = cxData.Text;
			format = cxData.Format;
			reverse = cxData.Reverse;
			replace = cxData.Replace;
			afterString = cxData.AfterString;
			alignment = cxData.Alignment;
			commaFlag = cxData.CommaFlag;
			beforeString = cxData.BeforeString;
			nullBlankType = cxData.NullBlank;
		}

		/// <summary>
		/// フォーマッタ情報設定
		/// </summary>
		public void SetTextFormat(CxData cxData)
		{
			// Clears parse results and the settings CxData does not carry, so one instance can be
			// reused for another item without leftovers from the previous format.
			formatIntCnt = 0;
			formatDecCnt = 0;
			formatCharCnt = 0;
			text = "";
			formatInteger = "";
			formatDecimal = "";
			nullBlank = false;
			characterRatio = EmCharacterRatio.CharacterRatio2to1;
			formatType = EmFormatType.X;
			
			data = cxData.Text;
			format = cxData.Format;
			reverse = cxData.Reverse;
			replace = cxData.Replace;
			afterString = cxData.AfterString;
			alignment = cxData.Alignment;
			commaFlag = cxData.CommaFlag;
			beforeString = cxData.BeforeString;
			nullBlankType = cxData.NullBlank;
		}

		/// <summary>
		/// 初期化
		/// </summary>
		private void init()
		{
			formatIntCnt = 0;
			formatDecCnt = 0;
			formatCharCnt = 0;

			format = "";
			data = "";
			text = "";
			beforeString = "";
			afterString = "";
			replace = "";
			formatInteger = "";
			formatDecimal = "";
			nullBlank = false;
			characterRatio = EmCharacterRatio.CharacterRatio2to1;
			reverse = false;
			commaFlag = false;
			formatType = EmFormatType.X;
			alignment = EmAlignment.Left;
			nullBlankType = EmNullBlankType.JobUse;
		}

		/*=== 共通メソッド ===*/

		/// <summary>
		/// 指定位置の文字を変更した文字列を返す
		/// </summary>
		/// <param name="data">対象文字列</param>
		/// <param name="index">変更位置</param>
		/// <param name="value">変更後の文字</param>
		/// <returns>文字を変更した文字列</returns>
		private string StringSetAt(string data, int index, char value)
		{
			// Replaces the single character at index; index must lie inside data or Remove throws.
			string strRet = data.Remove(index, 1);
			strRet = strRet.Insert(index, value.ToString());
			return strRet;
		}

		/*=== 公開メソッド ===*/
		/// <summary>
		/// フォーマット文字列の種別チェック
		/// </summary>
		/// <returns>1：数字フォーマット、2：文字フォーマット、-1：フォーマットエラー</returns>
		public long CheckFormat()
		{
			int		i;
			long	retVal = ST_FORMAT_ERROR;

			// Empty pictures and pictures longer than ST_FORMAT_CHAR_MAX - 1 characters are
			// rejected before any parsing.
			if (format.Length < 1 || format.Length > ST_FORMAT_CHAR_MAX - 1)
			{
				return ST_FORMAT_ERROR;
			}

			// The uppercased picture is written back to the field, so lowercase letters are
			// accepted and later steps only compare against uppercase.
			format = format.ToUpper();
			Encoding encode = Encoding.Default;

			// 全角文字で始まる場合はＫ型
			if (encode.GetByteCount(format[0].ToString()) == 2)
			{
				for (i = 0; i < format.Length; i++)
				{
					if (format[i].ToString() != "Ｋ")
					{
						return ST_FORMAT_ERROR;
					}
				}
				formatCharCnt = i;
				formatType = EmFormatType.K;
				return ST_FORMAT_CHAR;
			}

			// X, N and A pictures must repeat their letter throughout, and the repeat count
			// becomes the field width.
			switch (format[0])
			{
				case 'X':
					for (i = 0; i < format.Length; i++)
					{
						if (format[i] != 'X')
						{
							return ST_FORMAT_ERROR;
						}
					}
					formatCharCnt = i;
					formatType = EmFormatType.X;
					retVal = ST_FORMAT_CHAR;
					break;
				case 'N':
					for (i = 0; i < format.Length; i++)
					{
						if (format[i] != 'N')
						{
							return ST_FORMAT_ERROR;
						}
					}
					formatCharCnt = i;
					formatType = EmFormatType.N;
					retVal = ST_FORMAT_CHAR;
					break;
				case 'A':
					for (i = 0; i < format.Length; i++)
					{
						if (format[i] != 'A')
						{
							return ST_FORMAT_ERROR;
						}
					}
					formatCharCnt = i;
					formatType = EmFormatType.A;
					retVal = ST_FORMAT_CHAR;
					break;
				// A picture starting with '*' only has to consist of '*' and '.' characters to be
				// accepted as numeric; formatType and formatCharCnt are left as they were.
				case '*':
					for (i = 0; i < format.Length; i++)
					{
						if (format[i] != '*' && format[i] != '.')
						{
							return ST_FORMAT_ERROR;
						}
					}
					retVal = ST_FORMAT_NUM;
					break;
				case '9':
				case 'B':
				case 'Z':
				{
					// For pictures starting with 9, B or Z, the first '.' splits integer and
					// decimal parts.
					int dotIndex = format.IndexOf('.');
					if (dotIndex < 0)
					{
						// 整数部のみ
						char prevChr = format[0];
						// Without a decimal point, B or Z may only continue an unbroken leading
						// run of the same letter; once a 9 appears they are rejected, e.g. ZZ99
						// passes while Z9Z and ZB9 fail.
						for (i = 1; i < format.Length; i++)
						{
							switch (format[i])
							{
								case 'B':
									if (prevChr != 'B')
									{
										return ST_FORMAT_ERROR;
									}
									break;
								case 'Z':
									if (prevChr != 'Z')
									{
										return ST_FORMAT_ERROR;
									}
									break;
								case '9':
									prevChr = '9';
									break;
								default:
									return ST_FORMAT_ERROR;
							}
						}
					}
					else
					{
						// 小数点の後ろに小数部がない場合はエラー
						if (dotIndex > format.Length - 2)
						{
							return ST_FORMAT_ERROR;
						}

						// 整数部のチェック
						char intChr = format[0];
						// The integer part follows the same leading-run rule as a picture without
						// a decimal point.
						for (i = 0; i < dotIndex; i++)
						{
							switch (format[i])
							{
								case '*':
									if (intChr != '*')
									{
										return ST_FORMAT_ERROR;
									}
									break;
								case 'B':
									if (intChr != 'B')
									{
										return ST_FORMAT_ERROR;
									}
									break;
								case 'Z':
									if (intChr != 'Z')
									{
										return ST_FORMAT_ERROR;
									}
									break;
								case '9':
									intChr = '9';
									break;
								default:
									return ST_FORMAT_ERROR;
							}
						}

						// 小数部のチェック（全て同じ文字であること）
						char decChr = format[dotIndex + 1];
						// Every decimal position must be the same one of *, B, Z or 9, so 99.ZZ
						// passes, while 99.Z9 and a second '.' fail.
						for (i = dotIndex + 1; i < format.Length; i++)
						{
							switch (format[i])
							{
								case '*':
								case 'B':
								case 'Z':
								case '9':
									if (format[i] != decChr)
									{
										return ST_FORMAT_ERROR;
									}
									break;
								default:
									return ST_FORMAT_ERROR;
							}
						}
					}
					retVal = ST_FORMAT_NUM;
					break;
				}
				// Any other leading character leaves retVal at ST_FORMAT_ERROR.
				default:
					break;
			}

			return retVal;
		}

		/// <summary>
		/// フォーマットされた文字列を返します
		/// </summary>
		/// <returns>フォーマットされた文字列</returns>
		public string GetFormat()
		{
			long checkReturn = CheckFormat();

			if (checkReturn >= 1 && checkReturn <= 2)
			{
				// Kind 1 goes to the numeric pipeline and kind 2 to the character path; the status
				// codes these return are not passed on, only text.
				switch (checkReturn - 1)
				{
					case 0:		// 編集用書式
						FormatNum();
						break;
					case 1:		// 数字以外用書式
						// Example: data ABCDE with picture XX and reverse set becomes EDCBA, is
						// cut to ED, and comes back as DE.
						if (reverse)
						{
							data = MakeRevers(data);
						}
						FormatChar();
						if (reverse)
						{
							text = MakeRevers(text);
						}
						break;
				}
			}
			else
			{
				text = "";
			}
			return text;
		}

		/// <summary>
		/// 指定した文字種別はフォーマット（数字）であるかどうか
		/// </summary>
		public bool IsNumericFormat()
		{
			// Runs the full CheckFormat, so it also uppercases format and updates formatType and
			// formatCharCnt.
			if (CheckFormat() == ST_FORMAT_NUM)
			{
				return true;
			}

			return false;
		}

		/*=== 非公開メソッド ===*/
		// 数字フォーマット処理
		/// <summary>
		/// 数字フォーマット処理
		/// </summary>
		private long FormatNum()
		{
			long	retCode = ST_FORMAT_ERROR;
		
			// フォーマット解析
			retCode = AnalyzeFormatNum( );
			// Each step depends on fields written by the one before it, so the order cannot change
			// and the pipeline stops at the first nonzero code.
			if (retCode != ST_NO_ERROR)
			{
				return retCode;
			}
		
			// データの整数部フォーマットと小数部フォーマットのチェック
			retCode = CheckNumeric( ref data );
			// Null-blank data counts as success here, with text already set to empty by
			// CheckNumeric.
			if (retCode == ST_FORMAT_NULL_BLANK)
			{
				return ST_NO_ERROR;
			}
			else if (retCode != ST_NO_ERROR)
			{
				return retCode;
			}
		
			// データの解析
			retCode = AnalyzeData( );
			if (retCode != ST_NO_ERROR)
			{
				return retCode;
			}
		
			// データの整数部のフォーマット処理
			retCode = FormatInt( );
			if (retCode != ST_NO_ERROR)
			{
				return retCode;
			}
		
			// データの小数部のフォーマット処理
			retCode = FormatDec( );
			if (retCode != ST_NO_ERROR)
			{
				return retCode;
			}
		
			// 編集の最後処理
			retCode = Merge( );
		
			return retCode;
		}

		/// <summary>
		/// フォーマット文字列解析
		/// </summary>
		private long AnalyzeFormatNum()
		{
			long	strErrorCode = 0;
		
			// フォーマットの整数部と小数部に分割
			formatIntCnt = format.IndexOf('.');
			if (formatIntCnt < 0)
			{
				formatInteger = format;
				formatIntCnt = formatInteger.Length;
				formatDecimal = "";
				formatDecCnt = 0;
			}
			else
			{
				formatInteger = format.Substring(0, formatIntCnt);
				formatDecimal = format.Substring(formatIntCnt + 1);
				formatDecCnt = formatDecimal.Length;
			}

			return strErrorCode;
		}

		/// <summary>
		/// データの指定フォーマットに対する整合性チェック
		/// </summary>
		private long CheckNumeric(ref string checkData)
		{
			// checkData is the data field passed by ref, so writing "0" here hands that value on
			// to AnalyzeData.
			if (checkData.Length == 0)
			{
				switch (nullBlankType)
				{
					case EmNullBlankType.JobUse:
						/*	データ変数ブランクで、リストスペースにする場合、エラーコード8を返す
						 (もしくは、データが数値でこのエラーコードを設定してある場合も)*/
						if (nullBlank)
						{
							text = "";
							return ST_FORMAT_NULL_BLANK;
						}
						/*	データ変数ブランクで、リストスペースにしない場合、
							文字列0を編集可能なデータに準じた０にします */
						checkData = "0";
						break;
					case EmNullBlankType.True:
						text = "";
						return ST_FORMAT_NULL_BLANK;
					case EmNullBlankType.False:
						checkData = "0";
						break;
					default:
						break;
				}
			}
			else
			{
				bool dotChkFlag = false;	// 小数点文字がすでに設定されているかどうかを示すフラグ
				char	c;

				for (int i = 0; i < data.Length; i++)
				{
					c = data[i];

					// A sign is allowed only at index 0, at most one '.' is allowed, and every
					// other character must be an ASCII digit.
					if (c == '+' || c == '-')
					{
						if (i != 0)
						{
							return ST_DATA_ERROR;
						}
					}
					else if (c == '.')
					{
						if (dotChkFlag)
						{
							return ST_DATA_ERROR;
						}
						dotChkFlag = true;
					}
					else if (c < '0' || c > '9')
					{
						return ST_DATA_ERROR;
					}
				}
			}
		
			return ST_NO_ERROR;
		}

		/// <summary>
		/// データ解析
		/// </summary>
		private long	AnalyzeData()
		{
			// The sign is moved into dataSign and removed from data, so the later steps see only
			// digits and '.'.
			if (data[0] == '-')
			{
				dataSign = '-';
				data = data.Substring(1);
			}
			else
			{
				dataSign = '\0';
				if (data[0] == '+')
				{
					data = data.Substring(1);
				}
			}

			dataIntCnt = data.IndexOf(".");
			// Example: 007.345 gives dataInteger "7", since the round trip through decimal drops
			// leading zeros, with dataDecimal "345" and dataDecCnt 3.
			if (dataIntCnt > 0)
			{
				dataInteger = data.Substring(0, dataIntCnt);
				dataInteger64 = ToDecimal(dataInteger);
				dataInteger = dataInteger64.ToString();
				
				dataDecimal = data.Substring(dataIntCnt + 1);
				dataDecCnt = dataDecimal.Length;
				dataDecimal64 = ToDecimal(dataDecimal);

				dataIntCnt = dataInteger.Length;
			}
			else if (dataIntCnt == 0)
			{
				// A leading '.' means a zero integer part, so .5 is read as 0.5; a lone '.' is a
				// data error.
				if (data.Length == 1)
				{
					return ST_DATA_ERROR;
				}
				
				dataInteger = "0";
				dataInteger64 = 0;

				dataDecimal = data.Substring(1);
				dataDecCnt = dataDecimal.Length;
				dataDecimal64 = ToDecimal(dataDecimal);
			}
			else // dataIntCnt == -1
			{
				// Without a '.', the whole value is the integer part and the fraction is recorded
				// as "0".
				dataInteger64 = ToDecimal(Data);
				dataInteger = dataInteger64.ToString();
				dataIntCnt = dataInteger.Length;

				dataDecimal = "0";
				dataDecimal64 = 0;
				dataDecCnt = dataDecimal.Length;
			}
	
			// データの小数部の桁数とフォーマットの小数部の桁数が異なる場合の処理
			if (formatDecCnt == 0 && dataDecimal[0] >= '5')
			{
				dataInteger64++;
				dataInteger = dataInteger64.ToString();
				dataIntCnt = dataInteger.Length;
				dataDecimal = "0";
				dataDecimal64 = 0;
		
			}
			else if (formatDecCnt < dataDecCnt)
			{
				dataDecimal = dataDecimal.Substring(0, formatDecCnt + 1);
				dataDecimal64 = dataDecimal.Length;
				dataDecimal64 = (ToDecimal(dataDecimal) + 5) / 10;
				dataDecimal = dataDecimal64.ToString();
	
				int chk = dataDecimal.IndexOf(".");
				if(chk > -1)
				{
					dataDecimal = dataDecimal.Substring(0, dataDecimal.IndexOf("."));
				}
				dataDecimal64 = ToDecimal(dataDecimal);
				if (dataDecimal64 > 0)
				{
					dataDecimal = dataDecimal64.ToString();
					int decLength = dataDecimal.Length;
					// Rounding can lose leading zeros: 1.0456 to two places gives "045", then 5,
					// which is padded back to "05".
					if (formatDecCnt > decLength)
					{
						long addLength = dataDecimal.Length;
						for (int i = 0; i < formatDecCnt - addLength; i++)
						{
							dataDecimal = "0" + dataDecimal;
						}
					}
					else if (formatDecCnt < decLength)
					{
						int startPos = decLength - 1;
						dataDecimal = dataDecimal.Substring(dataDecimal.Length - startPos, startPos);
		
						dataInteger64++;
						dataInteger = dataInteger64.ToString();
						dataIntCnt = dataInteger.Length;
					}
				}
				else
				{
					dataDecimal = "0";
					dataDecimal64 = 0;
				}
				dataDecCnt = dataDecimal.Length;
			}
		
			return ST_NO_ERROR;
		}

		/// <summary>
		/// 文字列を10進数数値に変換する
		/// </summary>
		/// <param name="data">元データ</param>
		/// <returns>10進数データ値</returns>
		private decimal ToDecimal(string data)
		{
			try
			{
				// Any conversion failure, including an empty string, yields 0 instead of an
				// exception.
				return System.Convert.ToDecimal(data);
			}
			catch
			{
				return 0;
			}
		}


		/// <summary>
		/// データ整数部のフォーマット処理
		/// </summary>
		private long FormatInt()
		{
			int		i;
			int		amari;
			char	formatChr;
		
			// The last integer picture character decides the zero padding below.
			formatChr = formatInteger[formatInteger.Length - 1];
		
			// 書式の整数部全体が0と判断できる場合の処理
			if (dataInteger64 == 0)
			{
				string zeroData = "";
				for (i = 0; i < formatIntCnt; i++)
				{
					switch(formatInteger[i])
					{
						case 'Z':
							break;
						case '9':
							zeroData += "0";
							break;
						case 'B':
							zeroData += " ";
							break;
						case '*':
							zeroData += "*";
							break;
						default:
							break;
					}
				}
				dataInteger = zeroData;
				dataIntCnt = dataInteger.Length;
				
				// A nonzero fraction puts the sign, or a zero, into the last integer position;
				// e.g. ** with -0.5 becomes "*0" and then "-0".
				if (dataDecimal64 != 0)
				{
					switch(formatInteger[formatIntCnt - 1])
					{
						case 'B':
							if (dataSign == '-')
							{
								dataInteger = StringSetAt(dataInteger, dataInteger.Length - 1, '-');
							}
							break;
						case '*':
							dataInteger = StringSetAt(dataInteger, dataInteger.Length - 1, '0');
			
							if (dataSign == '-')
							{
								if (dataInteger.Length > 1)
								{
									dataInteger = StringSetAt(dataInteger, dataInteger.Length - 2, '-');
								}
								else
								{
									dataInteger = "-" + dataInteger;
								}
							}
							break;
						case 'Z':
							if (dataSign == '-')
							{
								dataInteger = "-" + dataInteger;
							}
							break;
						default:
							break;
					}
				}
				
				// A zero integer with a Z in the last position is complete here and skips the
				// padding and suppression below.
				if (formatInteger[formatIntCnt - 1] == 'Z')
				{
					dataIntCnt = dataInteger.Length;
					return ST_NO_ERROR;
				}
			}
		
			// フォーマット書式の整数部が９、Ｚ、Ｂから始まっている場合処理
			if (formatChr == '9')
			{
				if (formatInteger[0] == '9' || formatInteger[0] == 'Z' || formatInteger[0] == 'B')
				{
					int startIndex = formatInteger.IndexOf('9');
		
					amari = formatIntCnt - dataIntCnt - startIndex;
					if (amari > 0)
					{
						for (i = amari - 1; i >= 0; i--)
						{
							dataInteger = "0" + dataInteger;
						}
						dataIntCnt = dataInteger.Length;
					}
				}
			}
		
			// データの整数部が－の場合の処理
			if (dataSign == '-')
			{
				// A leading zero is overwritten by '-' unless the only 9 is the last position, in
				// which case '-' is prefixed; with commas the choice also depends on the picture
				// character at the data's leftmost position and on how the lengths fall in groups
				// of three.
				if (dataInteger[0] == '0')
				{
					int startIndex = formatInteger.IndexOf('9');
		
					if (startIndex == formatInteger.Length - 1)
					{
						dataInteger = "-" + dataInteger;
					}
					else if (commaFlag)
					{
						int dLength = dataInteger.Length;
						string formatSubstring = formatInteger.Substring(formatInteger.Length - dLength, 1);
						if (formatSubstring == "9" && (dLength % 3) == 1 && (formatInteger.Length % 3 != 1 || formatInteger[0] != '9'))
						{
							dataInteger = "-" + dataInteger;
						}
						else
						{
							dataInteger = StringSetAt(dataInteger, 0, '-');
						}
					}
					else
					{
						dataInteger = StringSetAt(dataInteger, 0, '-');
					}
				}
				else if (dataInteger64 == 0 && formatInteger[0] == 'B' && formatChr == '9')
				{
					int bIndex = dataInteger.LastIndexOf(' ');
					if (bIndex < 0)
					{
						dataInteger = "-" + dataInteger;
					}
					else
					{
						int tmpOffset = dataInteger.IndexOf('0');
						if (tmpOffset != dataInteger.Length - 1)
						{
							bIndex = tmpOffset;
						}
						dataInteger = StringSetAt(dataInteger, bIndex, '-');
					}
				}
				else if (dataInteger64 != 0 || (formatInteger[0] != '*' && formatInteger[0] != 'B'))
				{
					dataInteger = "-" + dataInteger;
				}
				dataIntCnt = dataInteger.Length;
			}
		
			// 書式の整数部の桁数よりデータの整数部の桁数が少ない場合の処理
			amari = formatIntCnt - dataIntCnt;
			if (amari > 0)
			{
				for (i = amari - 1; i >= 0; i--)
				{
					dataInteger = "0" + dataInteger;
				}
				dataIntCnt = dataInteger.Length;
			}
		
			// 整数部の処理の-チェックありの場合の処理（マイナス値の前に）
			if (commaFlag)
			{
				FormatComma();
			}
		
			bool formatLoop = false;
			int j = 0;

			// Walks the picture from the left until a 9 or a significant digit: * turns leading
			// zeros and commas into '*', Z deletes them without advancing j, and B turns them into
			// spaces.
			for (i = 0; (i < formatIntCnt) && !formatLoop; i++)
			{
				switch (formatInteger[i])
				{
					case '9':
						formatLoop = true;
						break;
					case '*':
						if (dataInteger[j] >= '1' && dataInteger[j] <= '9')
						{
							formatLoop = true;
						}
						else if ((dataInteger64 != 0 && dataInteger[j] == '0') || dataInteger[j] == ',')
						{
							dataInteger = StringSetAt(dataInteger, j, '*');
							j++;
						}
						else
						{
							j++;
						}
						break;
					case 'Z':
						if (dataInteger[j] >= '1' && dataInteger[j] <= '9')
						{
							formatLoop = true;
						}
						else if (dataInteger[j] == '0' || dataInteger[j] == ',')
						{
							dataInteger = dataInteger.Substring(0, j) + dataInteger.Substring(j + 1);
						}
						else
						{
							j++;
						}
						break;
					case 'B':
						if (dataInteger[j] >= '1' && dataInteger[j] <= '9')
						{
							formatLoop = true;
						}
						else if (dataInteger[j] == '0' || dataInteger[j] == ',')
						{
							dataInteger = StringSetAt(dataInteger, j, ' ');
						}
						j++;
						break;
					case ',':
						j++;
						break;
					default:
						break;
				}
			}
		
			dataIntCnt = dataInteger.Length;

			return ST_NO_ERROR;
		}

		/// <summary>
		/// 小数部
		/// </summary>
		private long FormatDec()
		{
			// 書式の小数部の桁数は０ならば、小数部処理を抜ける
			if (formatDecCnt == 0)
			{
				dataDecimal	= "";
				dataDecCnt	= 0;
				return ST_NO_ERROR;
			}
		
			// 書式の小数部の桁数よりデータの小数部の桁数が少ない場合の処理
			if (formatDecCnt > dataDecCnt)
			{
				for (int i = dataDecCnt; i < formatDecCnt; i++)
				{
					dataDecimal += "0";
				}
			}
		
			// 小数部の処理
			for (int i = formatDecCnt - 1; i >= 0; i--)
			{
				char strChar0 = dataDecimal[i];
				if (strChar0 >= '1' && strChar0 <= '9')
				{
					break;
				}
				char strChar = formatDecimal[i];
				switch (strChar)
				{
					case '*':
						dataDecimal = dataDecimal.Remove(i, 1);
						if (dataInteger64 > 0 || dataDecimal64 > 0)
						{
							dataDecimal = dataDecimal.Insert(i, "0");
						}
						else
						{
							dataDecimal = dataDecimal.Insert(i, "*");
						}
						break;
					case '9':
						break;
					case 'Z':
						dataDecimal = dataDecimal.Substring(0, i);
						break;
					case 'B':
						dataDecimal = dataDecimal.Remove(i, 1);
						dataDecimal = dataDecimal.Insert(i, " ");
						break;
					default:
						break;
				}
			}
	
			// プリントスペース判断
			if (dataDecimal64 == 0)
			{
				switch (formatDecimal[0])
				{
					case 'Z':
						break;
					case '9':
						dataDecimal = "." + dataDecimal;
						break;
					case '*':
						if (dataInteger64 > 0 || dataDecimal64 > 0)
						{
							dataDecimal = "." + dataDecimal;
						}
						else
						{
							dataDecimal = "*" + dataDecimal;
						}
						break;
					case 'B':
						dataDecimal = " " + dataDecimal;
						break;
					default:
						break;
				}
			}
			else
			{
				dataDecimal = "." + dataDecimal;
			}
		
			dataDecCnt = dataDecimal.Length;

			return ST_NO_ERROR;
		}

		/// <summary>
		/// コンマフォーマット
		/// </summary>
		private void FormatComma()
		{
			int i;
		
			// 桁毎のカンマ付きの整数部の作成
			int formatLength	= formatInteger.Length;
			string tmpString	= "";
			if (formatLength > 3)
			{
				tmpString = formatInteger.Substring(formatInteger.Length - 3, 3);
				for (i = 3; i < formatLength; i++)
				{
					if (i % 3 == 0)
					{
						tmpString = formatInteger.Substring(formatLength - i - 1, 1)  + tmpString;
					}
					tmpString = formatInteger.Substring(formatLength - i - 1, 1) + tmpString;
				}
				
				formatInteger = tmpString;
				formatIntCnt = tmpString.Length;
			}

			// 桁毎のカンマ付きの整数部の作成
			int dataLength = dataInteger.Length;
			if (dataLength > 3)
			{
				string tmpString2 = dataInteger.Substring(dataInteger.Length - 3, 3);
				for (i = 3; i < dataLength; i++)
				{
					if (i % 3 == 0)
					{
						tmpString2 = "," + tmpString2;
					}
					tmpString2 = dataInteger.Substring(dataLength - i - 1, 1) + tmpString2;
				}
				dataInteger = tmpString2;
				dataIntCnt = tmpString2.Length;
			}
		
			// マイナス値判定
			int tmpIndex = dataInteger.IndexOf("-,");
			if (tmpIndex >= 0)
			{
				string frontString = dataInteger.Substring(0, tmpIndex);
				if (formatInteger[0] == '9')
				{
					frontString += " -";
				}
				else
				{
					frontString += "0-";
				}
				frontString += dataInteger.Substring(tmpIndex + 2);

				dataInteger = frontString;
			}
		}

		/// <summary>
		/// 整数部と小数部の結合
		/// </summary>
		private long Merge()
		{
			int	formatLength;
			long	retVal = ST_NO_ERROR;
		
			// Full field width, counting the '.' when a decimal part exists.
			if (formatDecimal.Length > 0)
			{
				formatLength = formatInteger.Length + formatDecimal.Length + 1;
			}
			else
			{
				formatLength = formatInteger.Length;
			}
	
			// データの整数部の桁数が書式の整数部の桁数以上の場合の処理
			if (formatIntCnt < dataIntCnt)
			{
				if (replace.Length > 0)
				{
					string replaceString = "";
					for (int i = 0; i < formatLength; i++)
					{
						replaceString += replace;
					}
					text = beforeString + replaceString + afterString;
					return ST_OVERFLOW;
				}
				else
				{
					dataInteger = dataInteger.Substring(dataInteger.Length - formatIntCnt, formatIntCnt);
					retVal = ST_OVERFLOW;
				}
			}
		
			// 上位・下位の文字列にBeforeString、AfterString値をセットする
			AddBeforeString();
			AddAfterString();
	
			text = dataInteger + dataDecimal;
		
			return retVal;
		}

		/// <summary>
		/// 前の文字を追加
		/// </summary>
		private void AddBeforeString()
		{
			// Under a B-led picture, the prefix goes after the last blank so it sits next to the
			// digits, e.g. "  5" with "$" becomes "  $5".
			if (formatInteger[0] == 'B')
			{
				int tmpOffset = dataInteger.LastIndexOf(' ');
				if (tmpOffset < 0)
				{
					dataInteger = beforeString + dataInteger;
				}
				else
				{
					dataInteger = dataInteger.Substring(0, tmpOffset + 1) + beforeString + dataInteger.Substring(tmpOffset + 1);
				}
			}
			else
			{
				dataInteger = beforeString + dataInteger;
			}
			dataIntCnt = dataInteger.Length;
		}

		/// <summary>
		/// 後ろの文字を追加
		/// </summary>
		private void AddAfterString()
		{
			// Under a B-led decimal picture, the suffix goes before the first blank, so blanked
			// trailing positions stay after it.
			if (formatDecCnt > 0 && formatDecimal[0] == 'B')
			{
				int tmpOffset = dataDecimal.IndexOf(' ');
				if (tmpOffset < 0)
				{
					dataDecimal += afterString;
				}
				else if (tmpOffset == 0)
				{
					dataDecimal = afterString + dataDecimal;
				}
				else
				{
					dataDecimal = dataDecimal.Substring(0, tmpOffset) + afterString + dataDecimal.Substring(tmpOffset);
				}
			}
			else
			{
				dataDecimal += afterString;
			}
			dataDecCnt = dataDecimal.Length;
		}

		/*===	以下（数値フォーマット以外の）は文字種別に対する処理 ===*/
		// 文字種別フォーマット編集
		/// <summary>
		/// 文字種別フォーマット編集
		/// </summary>
		private long FormatChar()
		{
			long checkReturn		= ST_FORMAT_ERROR;

			// Empty data is not an error: text becomes empty and formatting is skipped.
			if (format.Length == 0)
			{
				return checkReturn;
			}
		
			if (data.Length == 0)
			{
				text = "";
				return ST_NO_ERROR;
			}
		
			text = data;

			switch (formatType)
			{
				case EmFormatType.X:
					checkReturn = FormatTypeX();
					break;
				case EmFormatType.N:
					checkReturn = FormatTypeN();
					break;
				case EmFormatType.A:
					checkReturn = FormatTypeA();
					break;
				case EmFormatType.K:
					checkReturn = FormatTypeK();
					break;
				default:
					break;
			}

			return checkReturn;
		}

		/// <summary>
		/// 文字列の逆順をかえす
		/// </summary>
		/// <param name="text">元文字列</param>
		/// <returns>逆転文字列</returns>
		private string MakeRevers(string text)
		{
			string revers = "";
			// Reverses by text elements so surrogate pairs and combining sequences stay together.
			var strInfo = new StringInfo(text);
			for (int i = strInfo.LengthInTextElements - 1; i >= 0; i--)
			{
				revers += strInfo.SubstringByTextElements(i, 1);
			}
		  
		  return revers;
		}

		private long FormatTypeX()
		{
			long checkReturn = ST_FORMAT_ERROR;

			// Right alignment keeps the last characters by reversing before and after the cut; an
			// X picture of n positions has a budget of 2n, where single-byte characters cost 2 and
			// wider ones 4.
			if (alignment == EmAlignment.Right)
			{
				text = MakeRevers(text);
				checkReturn = GetString(ref text, formatCharCnt * 2, 2);
				text = MakeRevers(text);
			}
			else
			{
				checkReturn = GetString(ref text, formatCharCnt * 2, 2);
			}

			return checkReturn;
		}

		private long FormatTypeN()
		{
			long checkReturn = ST_FORMAT_ERROR;

			// An N picture counts text elements, so NNN keeps at most three characters whatever
			// their byte size.
			if (alignment == EmAlignment.Right)
			{
				text = MakeRevers(text);
				checkReturn = GetString(ref text, formatCharCnt, 1);
				text = MakeRevers(text);
			}
			else
			{
				checkReturn = GetString(ref text, formatCharCnt, 1);
			}

			return checkReturn;
		}

		private long FormatTypeA()
		{
			long checkReturn = ST_FORMAT_ERROR;

			if (alignment == EmAlignment.Right)
			{
				text = MakeRevers(text);

				// An A picture has a budget of 2n; with the 3:1 ratio, a multi-byte character
				// costs 3 instead of 4.
				if (CharacterRatio == EmCharacterRatio.CharacterRatio2to1)
				{
					checkReturn = GetString(ref text, formatCharCnt * 2, 2);
				}
				else
				{
					checkReturn = GetString(ref text, formatCharCnt * 2, 3);
				}
				text = MakeRevers(text);
			}
			else
			{
				if (CharacterRatio == EmCharacterRatio.CharacterRatio2to1)
				{
					checkReturn = GetString(ref text, formatCharCnt * 2, 2);
				}
				else
				{
					checkReturn = GetString(ref text, formatCharCnt * 2, 3);
				}
			}

			return checkReturn;
		}

		private long FormatTypeK()
		{
			long checkReturn = ST_FORMAT_ERROR;

			if (alignment == EmAlignment.Right)
			{
				text = MakeRevers(text);
				// A K picture allows n wide characters under either ratio: a budget of 4n at cost
				// 4, or 3n at cost 3.
				if (CharacterRatio == EmCharacterRatio.CharacterRatio2to1)
				{
					checkReturn = GetString(ref text, formatCharCnt * 4, 2);
				}
				else
				{
					checkReturn = GetString(ref text, formatCharCnt * 3, 3);
				}
				text = MakeRevers(text);
			}
			else
			{
				if (CharacterRatio == EmCharacterRatio.CharacterRatio2to1)
				{
					checkReturn = GetString(ref text, formatCharCnt * 4, 2);
				}
				else
				{
					checkReturn = GetString(ref text, formatCharCnt * 3, 3);
				}
			}

			return checkReturn;
		}

		/// <summary>
		/// Mode 1 counts text elements; otherwise single-byte elements cost 2 and multi-byte ones
		/// cost 4, or 3 in mode 3. The text is cut before the first element that exceeds count,
		/// e.g. ABC with count 4 in mode 2 keeps AB, and the method then returns ST_OVERFLOW.
		/// </summary>
		private long GetString(ref string refdata, int count, long mode)
		{
			long retVal = ST_NO_ERROR;

	        var strInfo = new StringInfo(refdata);
			if (mode == 1)
			{
				if (strInfo.LengthInTextElements > count)
				{
					refdata = strInfo.SubstringByTextElements( 0, count);
					retVal = ST_OVERFLOW;
				}
			}
			else
			{
				var encode = Encoding.Default;
				int length = 0;
				for (int i = 0; i < strInfo.LengthInTextElements; i++)
				{
					string tmpData = strInfo.SubstringByTextElements(i, 1);
					if (encode.GetByteCount(tmpData) > 1)
					{
						if (mode == 3)
						{
							length += 3;
						}
						else
						{
							length += 4;
						}
					}
					else
					{
						length += 2;
					}
					if (length > count)
					{
						refdata = strInfo.SubstringByTextElements(0, i);
						retVal = ST_OVERFLOW;
						break;
					}
				}
			}
			return retVal;
		}

		/// <summary>
		/// フォーマット種別
		/// </summary>
		private enum EmFormatType
		{
			K = 0,
			X = 1,
			A = 2,
			N = 3,
		}
	}
}
