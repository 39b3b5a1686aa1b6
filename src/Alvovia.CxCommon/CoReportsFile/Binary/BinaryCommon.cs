/*
 * Shared base for reading and writing the binary document format. It holds the document header,
 * printer header, form and page indexes, font list and extended-character manager as fields. The
 * constructor calls Init to give them starting values, so every instance begins with the current
 * format version numbers and empty strings. Static helpers translate paper-size codes between the
 * file's numbering and EmPaperSize, swap byte order and check that an integer is a member of an
 * enum. Subclasses report read failures through BinarryError, which hands a message key to
 * ThrowError.
 */
using System.Collections.Generic;
using Alvovia.CxCommon.ExtChar;
using Alvovia.CxCommon.Fed;
using Alvovia.CxCommon.Fed.Printer;
using Alvovia.CxCommon.Util;
namespace Alvovia.CxCommon.CoReportsFile.Binary
{
    /// <summary>
    /// Documentファイルの内部作成・参照に使用するクラスです。
    /// </summary>
    public class BinaryCommon
    {
        #region バージョン設定

        /// <summary>
        /// Version numbers that Init stamps into new headers and indexes; DocReader in the reader
        /// subclass reads the file's own headers over them.
        /// </summary>
        internal const int DOCUMENT_VERSION = 7;
        internal const int CID_CUSTOM_NORMAL = 0;

        internal const int PRINTER_HEADER_VERSION = 5;

        internal const int FORMFILE_INDEX_VERSION = 2;
        internal const int PAGE_INDEX_VERSION = 3;


        /// <summary>
        /// Paper-size codes as stored in the file: 0 to 5 are consecutive and the user-defined size
        /// jumps to 256. They are private, so the two conversion methods below are their only
        /// users.
        /// </summary>
        private const int BINARY_PAPER_NO_A3 = 0;  //A3
        private const int BINARY_PAPER_NO_B4 = 1;  //B4
        private const int BINARY_PAPER_NO_A4 = 2;  //A4
        private const int BINARY_PAPER_NO_B5 = 3;  //B5
        private const int BINARY_PAPER_NO_A5 = 4;  //A5
        private const int BINARY_PAPER_NO_JAPANESE_POSTCARD = 5; //はがき
        private const int BINARY_PAPER_NO_USER = 256;  // 任意

        #endregion


        #region フィールド

        /// <summary>ドキュメントヘッダー</summary>
        internal DocumentHeader docHeader;

        /// <summary>プリンターヘッダー</summary>
        internal PrinterHeader printerHeader;

        /// <summary>フォーム部分Index</summary>
        internal IndexInfo formIndex;

        /// <summary>ページ部分Index</summary>
        internal IndexInfo pageIndex;

        /// <summary>フォント情報</summary>
        internal CxFontList docFontList;

        /// <summary>拡張文字</summary>
        protected ExtCharManager extCharMng;
        #endregion


        #region コンストラクタ

        /// <summary>
        /// コンストラクタ
        /// </summary>
        public BinaryCommon()
        {
            // Init runs here, so the header fields already carry version numbers before a subclass
            // reads anything into them.
            Init();
        }

        #endregion

        #region メソッド

        /// <summary>
        /// 用紙サイズのバイナリー定義値をEmPaperSizeに変換します。
        /// </summary>
        /// <param name="binaryNo">バイナリー定義値</param>
        /// <returns>EmPaperSizeの値</returns>
        public static int GetEmPaperSize(int binaryNo)
        {
            // Any code not listed, such as 6 or -1, keeps this A4 default, so an unknown value
            // never fails here. Traced: 5 gives PostCard, 256 gives User and 7 gives A4, each
            // returned as the enum's int value.
            EmPaperSize length = EmPaperSize.A4;

            switch (binaryNo)
            {
                case BINARY_PAPER_NO_A3:
                    length = EmPaperSize.A3;
                    break;

                case BINARY_PAPER_NO_B4:
                    length = EmPaperSize.B4;
                    break;

                case BINARY_PAPER_NO_A4:
                    length = EmPaperSize.A4;
                    break;

                case BINARY_PAPER_NO_B5:
                    length = EmPaperSize.B5;
                    break;

                case BINARY_PAPER_NO_A5:
                    length = EmPaperSize.A5;
                    break;

                case BINARY_PAPER_NO_JAPANESE_POSTCARD:
                    length = EmPaperSize.PostCard;
                    break;

                case BINARY_PAPER_NO_USER:
                    length = EmPaperSize.User;
                    break;
            }

            return (int)length;
        }

        /// <summary>
        /// EmPaperSizeを用紙サイズのバイナリー定義値に変換します。
        /// </summary>
        /// <param name="paperSize">EmPaperSizeの値</param>
        /// <returns>バイナリー定義値</returns>
        public static int GetBinaryPaperSize(EmPaperSize paperSize)
        {
            // EmPaperSize values with no file code fall back to 2, the A4 code. A3, B4, A4, B5,
            // A5, PostCard and User round-trip exactly through this method and GetEmPaperSize.
            int binaryPaper = BINARY_PAPER_NO_A4;

            switch (paperSize)
            {
                case EmPaperSize.A3:
                    binaryPaper = BINARY_PAPER_NO_A3;
                    break;

                case EmPaperSize.B4:
                    binaryPaper = BINARY_PAPER_NO_B4;
                    break;

                case EmPaperSize.A4:
                    binaryPaper = BINARY_PAPER_NO_A4;
                    break;

                case EmPaperSize.B5:
                    binaryPaper = BINARY_PAPER_NO_B5;
                    break;

                case EmPaperSize.A5:
                    binaryPaper = BINARY_PAPER_NO_A5;
                    break;

                case EmPaperSize.PostCard:
                    binaryPaper = BINARY_PAPER_NO_JAPANESE_POSTCARD;
                    break;

                case EmPaperSize.User:
                    binaryPaper = BINARY_PAPER_NO_USER;
                    break;
            }

            return binaryPaper;
        }


        /// <summary>
        /// 初期化
        /// </summary>
        public void Init()
        {
            // createDate is the current local time as an OLE Automation date, so each Init gives a
            // new stamp.
            docHeader.headerSize = 0;
            docHeader.version = DOCUMENT_VERSION;
            docHeader.documentName = "";
            docHeader.compress = false;
            docHeader.crypto = false;
            docHeader.productFlags = false;
            docHeader.allPages = 0;
            docHeader.formIndexOffset = 0;
            docHeader.pageIndexOffset = 0;
            docHeader.users = 0;
            docHeader.nullBlank = false;
            docHeader.extCharListOffset = 0;
            docHeader.createDate = System.DateTime.Now.ToOADate();
            docHeader.author = "";
            docHeader.keywords = "";
            docHeader.application = "";
            docHeader.annotation = false;

            // Enum fields take their zero default here, except collate, which is set to False by
            // name.
            printerHeader.version = PRINTER_HEADER_VERSION;
            printerHeader.paperName = "";
            printerHeader.printerName = "";
            printerHeader.deviceName = "";
            printerHeader.size = 0;
            printerHeader.orientation = default(EmOrientation);
            printerHeader.paperSize = default(EmPaperSize);
            printerHeader.height = 0;
            printerHeader.width = 0;
            printerHeader.scale = 0;
            printerHeader.copies = 0;
            printerHeader.printQuality = 0;
            printerHeader.duplex = default(EmDuplex);
            printerHeader.xResolution = 0;
            printerHeader.yResolution = 0;
            printerHeader.tTOption = 0;
            printerHeader.collate = EmCollate.False;
            printerHeader.changeFlags = 0;
            printerHeader.defaultSource = 0;
            printerHeader.directPrint = false;

            // The form index gets a new empty list; the page index only has its count and version
            // reset.
            formIndex.recordCount = 0;
            formIndex.version = FORMFILE_INDEX_VERSION;
            formIndex.dataList = new List<IndexData>();

            pageIndex.recordCount = 0;
            pageIndex.version = PAGE_INDEX_VERSION;
        }

        /// <summary>
        /// Byteオーダーをバイトスワップします
        /// </summary>
        /// <param name="val">Long字数値</param>
        /// <returns>バイトスワップした数値を返す</returns>
        public static int SWAP_ENDIAN_LONG(int val)
        {
            // Each byte is masked in long arithmetic so the mask 0xff000000 is not a negative int,
            // and the cast truncates back to 32 bits. Example: 0x12345678 becomes 0x78563412, and
            // 0x000000FF becomes 0xFF000000, which is negative as an int.
            return (int)(((val & (long)0xff) << 24) | ((val & (long)0xff00) << 8)
                            | ((val & (long)0xff0000) >> 8) | ((val & (long)0xff000000) >> 24));
        }

        /// <summary>
        /// Byteオーダーをバイトスワップします
        /// </summary>
        /// <param name="val">Long字数値</param>
        /// <returns>バイトスワップした数値を返す</returns>
        public static int SWAP_ENDIAN_SHORT(int val)
        {
            // Only the low 16 bits are swapped and anything above is dropped: 0x1234 becomes
            // 0x3412, and 0x12345678 becomes 0x7856.
            return (int)(((val & (long)0xff) << 8) | ((val & (long)0xff00) >> 8));
        }

        /// <summary>
        /// 指定された列挙体の値で、引数に一致した値が存在するかを判定する
        /// </summary>
        /// <param name="enumType">列挙体のType</param>
        /// <param name="getValue">判定する値</param>
        /// <param name="defaultValue">引数の値が列挙値内にない場合に返す値</param>
        /// <returns>列挙値内にあれば判定した値、なければ既定値</returns>
        public static int ReadEnumValue(System.Type enumType, int getValue, int defaultValue)
        {
            // A value equal to defaultValue is returned without looking at the enum at all.
            int retValue = defaultValue;

            if (getValue != defaultValue)
            {
                System.Array values = System.Enum.GetValues(enumType);
                
                
                // Each boxed member is unboxed straight to int, which the language allows only for
                // enums whose underlying type is int. Example: with members 0, 1 and 2 and default
                // 0, an input of 2 returns 2 and an input of 9 returns 0.
                foreach (int val in values)
                {
                    if (val == getValue)
                    {
                        retValue = getValue;
                        break;
                    }
                }
            }

            return retValue;
        }

        /// <summary>
        /// 読み込みエラー
        /// </summary>
        protected void BinarryError()
        {
            // Uses the general document-file error key; the overload below passes any key to
            // ThrowError.ThrowKey.
            BinarryError("Alvovia.CxCommon.DocumentFileError");
        }
        /// <summary>
        /// 読み込みエラー
        /// </summary>
        protected void BinarryError(string errKey)
        {
            ThrowError trhowError = new ThrowError();
            trhowError.ThrowKey(errKey);
        }
        #endregion
    }
}
