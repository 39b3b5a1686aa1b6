/*
 * Draws queued form objects into bitmaps through GdiDraw and saves them as TIFF, either as one
 * multi-page file or stream, or as one numbered file per page. The expected call order is
 * StartJob, then PageOut for each object, then EndJob; AbortJob disposes queued objects and
 * deletes output instead. StartJob finds the encoder and builds five metadata tags, once per
 * writer. EndJob groups the queue into pages by the page-break flags, renders each page, and
 * optionally dithers it to 1 bit before tagging and saving it. Off Windows, tagging and page
 * appending go through a 24-bit TIFF round trip and byte-level directory joining. The four job
 * methods do nothing when the constructor's authorization check failed.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Text;
using System.Windows.Forms;
using Alvovia.CxCommon.Draw;
using Alvovia.CxCommon.Fed;
using Alvovia.CxCommon.Fed.Object;
using Alvovia.CxCommon.Util;
using Alvovia.CxCommon.Fed.Printer;
using Alvovia.CxCommon.ExtChar;

namespace Alvovia.CxCommon.TiffFile
{
    /// <summary>
    /// 帳票をTIFFファイルに出力するクラスです。
    /// </summary>
    public class TiffFileWriter
    {
        //------------------------------------------------------------
        // 定数の定義
        //------------------------------------------------------------
        /// <summary>
        /// 2値モード定数
        /// </summary>
        private const int COLOR_MODE_MONO = 0;
        /// <summary>
        /// 16bitモード定数
        /// </summary>
        private const int COLOR_MODE_COLOR = 1;
        /// <summary>
        /// 圧縮なし定数
        /// </summary>
        private const int COMP_NONE = -1;
        /// <summary>
        /// Group4Fax方式定数
        /// </summary>
        private const int COMP_GROUP4FAX = 0;
        /// <summary>
        /// Group3Fax方式定数
        /// </summary>
        private const int COMP_GROUP3FAX = 1;
        /// <summary>
        /// PackBits方式定数
        /// </summary>
        private const int COMP_PACKBITS = 2;
        /// <summary>
        /// LZW方式定数
        /// </summary>
        private const int COMP_LZW = 3;

        /// <summary>
        /// ヌルコードを空白にする定数
        /// </summary>
        private const long FLAGS_NULL_BLANK = 16; //0x0010
        /// <summary>
        /// 外字コードを埋め込む定数
        /// </summary>
        private const long FLAGS_EXT_CHAR_EMBED = 256; //0x0100

        /// <summary>閾値テーブルの列番号</summary>
        private const int THRESHOLD_INDEX_COL_0 = 0;
        /// <summary>
        /// Each column is used twice per output byte: pixels 1 to 4 use columns 0 to 3, and pixels
        /// 5 to 8 use them again.
        /// </summary>
        private const int THRESHOLD_INDEX_COL_1 = 1;
        private const int THRESHOLD_INDEX_COL_2 = 2;
        private const int THRESHOLD_INDEX_COL_3 = 3;

        /// <summary>閾値処理のビット演算用に使用する128, 64, 32, 16, 8, 4, 2, 1, 0の値</summary>
        private const byte BYTE_128 = 128;
        /// <summary>
        /// BYTE_128 is the leftmost of the eight pixels packed into one 1-bit row byte, and BYTE_1
        /// is the rightmost.
        /// </summary>
        private const byte BYTE_64 = 64;
        private const byte BYTE_32 = 32;
        private const byte BYTE_16 = 16;
        private const byte BYTE_8 = 8;
        private const byte BYTE_4 = 4;
        private const byte BYTE_2 = 2;
        private const byte BYTE_1 = 1;
        private const byte BYTE_0 = 0;

        /// <summary>1度に読みこむバイト数</summary>
        private const int READE_BYTE = 5000000;

        /// <summary>作成時備考文用ダミータグ</summary>
        private const int FILLORDER_DUMMY_TAG = 269;

        /// <summary>GDI++描画オブジェクト</summary>
        private GdiDraw gdiDraw = null;
        /// <summary>計算用内部変数</summary>
        private Calc calc = null;
        /// <summary>1ファイルに複数ページの格納</summary>
        private bool multiPage;
        /// <summary>圧縮形式</summary>
        private Fed.EmTiffCompType compType;
        /// <summary>出力ファイル名</summary>
        private string fileName;
        /// <summary>ストリーム出力用</summary>
        private System.IO.Stream stream = null;

        /// <summary>体験版フラグ</summary>
        private bool productFlags = false;

        /// <summary>
        /// Tiff静止画のエンコード情報
        /// </summary>
        private ImageCodecInfo tiffCodec = null;
        /// <summary>
        /// Tiff静止画の属性情報
        /// </summary>
        private PropertyItem[] propItems = null;

        /// <summary>
        /// 帳票プレビュー用のオプションフラグ
        /// </summary>
        private long optionFlag;

        /// <summary>
        /// 外字管理クラス
        /// </summary>
        private ExtCharManager extCharMng;

        /// <summary>
        /// 解像度のセット
        /// </summary>
        private long resolution = 200; //200dpi
        /// <summary>
        /// イメージモードのセット
        /// </summary>
        private EmColorMode colorMode = EmColorMode.MonoChrome;
        /// <summary>
        /// TIFFの圧縮モードのセット
        /// </summary>
        private EncoderValue  encoderCompType = EncoderValue.CompressionNone ;
        /// <summary>帳票描画内部ワーク用オブジェクト(Object型)の格納ArrayList</summary>
        private ArrayList fedObjectList = new ArrayList();
        /// <summary>プリンタ情報格納ArrayList</summary>
        private ArrayList cxPrinterList = new ArrayList();
        /// <summary>改ページ有無を格納ArrayList</summary>
        private ArrayList pageBreakList = new ArrayList();
        /// <summary>
        /// 著作者
        /// </summary>
        private string author = ""; //著作者
        /// <summary>
        /// キーワード
        /// </summary>
        private string keywords = ""; //キーワード
        /// <summary>
        /// 作成ソフト
        /// </summary>
        private string appication = ""; //作成ソフト
        /// <summary>
        /// ドキュメント名
        /// </summary>
        private string documentName = ""; //ドキュメント名
        /// <summary>
        /// 作成日時
        /// </summary>
        private DateTime creationTime = DateTime.MinValue;
        /// <summary>アンチエイリアス処理の有無</summary>
        private bool antiAlias = true;
        /// <summary>多重ページ用ファイル名称格納用配列</summary>
        private ArrayList fileNameList = new ArrayList();
        /// <summary>単位変換用オブジェクト</summary>
        private UnitConv unitConv = new UnitConv();
        /// <summary>使用権限フラグ</summary>
        private bool useFlg;

        /// <summary>
        /// TiffFileWriter コンストラクタ
        /// </summary>
        public TiffFileWriter()
        {
            //-------------------------------------------------------------------------
            // 当メソッドを呼び出したアセンブリ情報から使用権限の有無をチェックしておく
            // 使用権限フラグを保存しておき各Publicメソッド冒頭にて処理を行うか判断する
            //-------------------------------------------------------------------------
            MethodBase mb = new StackFrame(1).GetMethod();
            // Frame 1 is the method that called this constructor, so the check runs against the
            // caller's assembly, not this one. Constructing the writer through another helper
            // method changes which assembly is checked.
            useFlg = UsingAuthorization.CheckUsingAuthorization(mb.DeclaringType.Assembly);
        }

        /// <summary>
        /// TiffFileWriter デストラクタ
        /// </summary>
        ~TiffFileWriter()
        {

        }

        /// <summary>
        /// 解像度のプロパティ
        /// </summary>
        public long Resolution
        {
            get
            {
                return resolution;
            }
            set
            {
                resolution = value;
            }
        }
        /// <summary>
        /// イメージモードのプロパティ
        /// </summary>
        public int ColorMode
        {
            get
            {
                // Any other enum value is reported as monochrome.
                switch (colorMode)
                {
                    case EmColorMode.MonoChrome:
                        return COLOR_MODE_MONO;
                    case EmColorMode.Color:
                        return COLOR_MODE_COLOR;
                    default:
                        return COLOR_MODE_MONO;
                }
            }
            set
            {
                // Values other than 0 and 1 are ignored and leave the previous mode in place.
                switch (value)
                {
                    case COLOR_MODE_MONO:
                        colorMode = EmColorMode.MonoChrome ;
                        break;
                    case COLOR_MODE_COLOR:
                        colorMode = EmColorMode.Color ;
                        break;
                }
            }
        }
        /// <summary>
        /// 1ファイルに複数ページの格納
        /// </summary>
        public bool MultiPage
        {
            get
            {
                return multiPage;
            }
            set
            {
                multiPage = value;
            }
        }
        /// <summary>
        /// 圧縮形式のプロパティ
        /// </summary>
        public int CompType
        {
            get
            {
                switch (compType)
                {
                    case EmTiffCompType.None:
                        return COMP_NONE;
                    case EmTiffCompType.Group4Fax:
                        return COMP_GROUP4FAX;
                    case EmTiffCompType.Group3Fax:
                        return COMP_GROUP3FAX;
                    case EmTiffCompType.Packbits:
                        return COMP_PACKBITS;
                    case EmTiffCompType.LZW:
                        return COMP_LZW;
                    default:
                        return COMP_NONE;
                }
            }
            set
            {
                // Sets both the stored type and the GDI+ encoder value used by EndJob; Packbits
                // maps to CompressionRle. Unknown values change neither.
                switch (value)
                {
                    case COMP_NONE:
                        compType = EmTiffCompType.None;
                        encoderCompType = EncoderValue.CompressionNone;
                        break;
                    case COMP_GROUP4FAX:
                        compType = EmTiffCompType.Group4Fax;
                        encoderCompType = EncoderValue.CompressionCCITT4;
                        break;
                    case COMP_GROUP3FAX:
                        compType = EmTiffCompType.Group3Fax;
                        encoderCompType = EncoderValue.CompressionCCITT3;
                        break;
                    case COMP_PACKBITS:
                        compType = EmTiffCompType.Packbits;
                        encoderCompType = EncoderValue.CompressionRle;
                        break;
                    case COMP_LZW:
                        compType = EmTiffCompType.LZW;
                        encoderCompType = EncoderValue.CompressionLZW;
                        break;
                }
            }
        }
        /// <summary>
        /// 体験版フラグのプロパティ
        /// </summary>
        public bool ProductFlags
        {
            get
            {
                return productFlags;
            }
            // Read only when CreateGdidraw first creates gdiDraw, so changes after the first
            // StartJob have no effect.
            set
            {
                productFlags = value;
            }
        }
        /// <summary>
        /// 著作者
        /// </summary>
        public string Author
        {
            get
            {
                return author;
            }
            // Read only when StartJob first builds propItems, which are kept for the writer's
            // lifetime, so later changes never reach the tags.
            set
            {
                author = value;
            }
        }

        /// <summary>
        /// キーワード
        /// </summary>
        public string Keywords
        {
            get
            {
                return keywords;
            }
            set
            {
                keywords = value;
            }
        }
        /// <summary>
        /// 作成ソフト
        /// </summary>
        public string Appication
        {
            get
            {
                return appication;
            }
            set
            {
                appication = value;
            }
        }

        /// <summary>
        /// ドキュメント名
        /// </summary>
        public string DocumentName
        {
            get
            {
                return documentName;
            }
            set
            {
                documentName = value;
            }
        }

        /// <summary>
        /// 作成日時
        /// </summary>
        public DateTime CreationTime
        {
            get
            {
                return creationTime;
            }
            // DateTime.MinValue, the default, means the current time is stamped; like Author, it
            // is read only on the first StartJob.
            set
            {
                creationTime = value;
            }
        }
        /// <summary>
        /// ストリーム出力
        /// </summary>
        public System.IO.Stream Stream
        {
            get
            {
                return (this.stream);
            }
            // When set, multi-page output is written here instead of to the file name. Per-page
            // output always goes to numbered files.
            set
            {
                this.stream = value;
            }
        }
        /// <summary>
        /// アンチエイリアス処理の有無
        /// </summary>
        public bool AntiAlias
        {
            get
            {
                return antiAlias;
            }
            // Read on each page render to choose the text rendering hint.
            set
            {
                antiAlias = value;
            }
        }

        #region Unified Code
        /// <summary>
        /// GdiDrawオブジェクトの生成
        /// </summary>
        private void CreateGdidraw()
        {
            // One GdiDraw is created and reused across all jobs of this writer.
            if (gdiDraw != null)
            {
                return;
            }
            //GDI++の作成
            gdiDraw = new GdiDraw();
            //透かし文字は合成しない。(本物印刷では合成しているがプレビューでは却ってジャマ)
            gdiDraw.Dummy = false;
            //体験版判断
            gdiDraw.SetTrial( productFlags);
        }
        #endregion

        /// <summary>
        /// 描画開始
        /// </summary>
        /// <param name="documentFileName"></param>
        /// <param name="documentName"></param>
        public void StartJob(string documentFileName, string documentName)
        {
            // Uses Level2 as the default draw level.
            StartJob(documentFileName, documentName, EmDrawLevel.Level2);
        }

        /// <summary>
        /// 文字列を既定のコードページのバイト配列に変換し、
        /// 終端にヌルを付加して返す
        /// </summary>
        /// <param name="text"></param>
        /// <returns></returns>
        private byte[] GetBytes(string text)
        {
            byte[] td = System.Text.Encoding.Default.GetBytes(text);
            // The array is one byte longer than the encoded text, and that last byte stays 0,
            // giving the NUL terminator that TIFF ASCII values need; two encoded bytes become a
            // 3-byte value.
            byte[] data = new byte[td.Length + 1];

            td.CopyTo(data, 0);
            return (data);
        }

        /// <summary>
        /// 描画開始
        /// </summary>
        /// <param name="documentFileName"></param>
        /// <param name="documentName"></param>
        /// <param name="drawLevel">帳票描画レベル</param>
        public void StartJob(string documentFileName, string documentName, EmDrawLevel drawLevel)
        {
            //-------------------------------
            // 使用権限チェック
            //-------------------------------
            if (useFlg == false)
            {
                //使用権限がない場合は描画させない
                return;
            }

            //----------------------------------
            // 描画レベルの設定(GDIのオプション)
            //----------------------------------
            CreateGdidraw();
            // The draw level is applied on every StartJob, even though gdiDraw is created only
            // once.
            gdiDraw.DrawLevel = drawLevel;

            this.fileName = documentFileName;

            #region foreach (System.Drawing.Imaging.ImageCodecInfo enc in ImageCodecInfo.GetImageEncoders())
            //Tiffのエンコーダを取得
            if (tiffCodec == null)
            {
                // The TIFF encoder is looked up once and cached. If none has MIME type image/tiff,
                // tiffCodec stays null.
                foreach (ImageCodecInfo enc in ImageCodecInfo.GetImageEncoders())
                {
                    if (enc.MimeType == "image/tiff")
                    {
                        tiffCodec = enc;
                        break;
                    }
                }
            }
            #endregion

            #region  if (this.propItems == null)
            // Built only once, so the document name, author and time from the first StartJob stay
            // on the pages of every later job.
            if (propItems == null)
            {
                //--------------------------------------------
                //タグのセット
                //--------------------------------------------
                //ダミー読み込みビットマップから
                //汎用タグデータ形式を抽出する
                Assembly thisExe = System.Reflection.Assembly.GetExecutingAssembly();
                // PropertyItem has no public constructor, so the items are taken from a bundled
                // JPEG. The code relies on that image carrying at least one item.
                System.IO.Stream file = thisExe.GetManifestResourceStream("Alvovia.CxCommon.res.Dummy.jpg");
                // libgdiplus reads the EXIF items only when the JPEG is loaded from a file path.
                string dummyFile = Path.GetTempFileName();
                using (FileStream dummy = File.Create(dummyFile)) { file.CopyTo(dummy); }
                Bitmap bitmap = new Bitmap(dummyFile);
                propItems = new PropertyItem[5];

                //PropItemの新規格納用
                for (int i = 0; i < propItems.Length; i++)
                {
                    // Every slot starts from item 0 of the dummy image and then has its Id, Type,
                    // Value and Len overwritten.
                    propItems[i] = bitmap.PropertyItems[0];
                }
                // Len must equal the Value length, terminator included; the document name comes
                // from the parameter, not from the DocumentName property.
                propItems[0].Id = FILLORDER_DUMMY_TAG;  //備考文につかうダミータグ
                propItems[0].Type = 2;
                propItems[0].Value = GetBytes(documentName);
                propItems[0].Len = propItems[0].Value.Length;

                //作成ソフト
                string productName = UsingAuthorization.GetProductName();
                propItems[1].Id = 305; //作成ソフト用IDタグ
                propItems[1].Type = 2; //Type ASCII
                propItems[1].Value = GetBytes(productName);
                propItems[1].Len = propItems[1].Value.Length;

                //著作権情報取得
                AssemblyCopyrightAttribute cr = (AssemblyCopyrightAttribute)System.Attribute.
                    GetCustomAttribute(thisExe, typeof(AssemblyCopyrightAttribute));
                //著作権
                propItems[2].Id = 33432;
                propItems[2].Type = 2;  //Type ASCII
                propItems[2].Value = GetBytes(cr.Copyright);
                propItems[2].Len = propItems[2].Value.Length;

                //著作者
                propItems[3].Id = 315;
                propItems[3].Type = 2;  //Type ASCII
                propItems[3].Value = GetBytes(author);
                propItems[3].Len = propItems[3].Value.Length;

                //作成日時
                DateTime dt = this.creationTime;
                // DateTime.MinValue means CreationTime was never set.
                if (dt == DateTime.MinValue)
                {
                    dt = DateTime.Now;
                }
                propItems[4].Id = 306;
                propItems[4].Type = 2;  //Type ASCII
                // The format yields 19 characters, so with the terminator Len is 20.
                propItems[4].Value = GetBytes(dt.ToString("yyyy:MM:dd HH:mm:ss"));
                propItems[4].Len = propItems[4].Value.Length;

                //メモリの解放
                bitmap.Dispose();
                // The file is deleted only after Dispose, because a Bitmap opened from a path
                // keeps that file open.
                File.Delete(dummyFile);
            }
            #endregion

            // The queue is reset so objects from an earlier job are not drawn again; optionFlag
            // returns to 0 until the next PageOut.
            fedObjectList.Clear();
            fileNameList.Clear();
            pageBreakList.Clear();
            optionFlag = 0;
        }


        /// <summary>
        /// ページアウト
        /// </summary>
        /// <param name="cxFedObj"></param>
        /// <param name="cxPrinter"></param>
        /// <param name="drawFlags"></param>
        public void PageOut(CxFedObject cxFedObj, CxPrinter cxPrinter, long drawFlags, ExtCharManager extManeger)
        {
            // The default page break means each object becomes its own page.
            PageOut(cxFedObj, cxPrinter, drawFlags, extManeger, true);
        }
        /// <summary>
        /// ページアウト
        /// </summary>
        /// <param name="cxFedObj"></param>
        /// <param name="cxPrinter"></param>
        /// <param name="drawFlags"></param>
        /// <param name="pageBreak"></param>
        public void PageOut(CxFedObject cxFedObj, CxPrinter cxPrinter, long drawFlags, ExtCharManager extManeger, bool pageBreak)
        {
            //-------------------------------
            // 使用権限チェック
            //-------------------------------
            if (useFlg == false)
            {
                //使用権限がない場合は描画させない
                return;
            }

            //オブジェクトとプリンタの情報格納
            fedObjectList.Add(cxFedObj);
            // The clone is what gets queued, attached to the form object and later disposed;
            // OutputBitmap reads the attached printer as PrinterList[0].
            cxPrinterList.Add(cxPrinter.Clone());

            //プリンタオブジェクトはFedオブジェクトにも登録する
            cxFedObj.PrinterList.Add((CxPrinter)cxPrinterList[cxPrinterList.Count - 1]);

            // 改ページ有無を格納
            pageBreakList.Add(pageBreak);

            // オプションフラグを格納
            optionFlag = drawFlags;

            // 外字管理クラスを格納
            this.extCharMng = extManeger;
        }

        /// <summary>
        /// 描画終了
        /// </summary>
        public void EndJob()
        {
            //-------------------------------
            // 使用権限チェック
            //-------------------------------
            if (useFlg == false)
            {
                //使用権限がない場合は描画させない
                return;
            }

            // 描画を終了するオブジェクトが未登録なら描画しない
            if (fedObjectList.Count == 0)
            {
                //終了するオブジェクトがなければ処理を抜ける
                return;
            }

            //------------------------------------------
            //	ビットマップの作成
            //------------------------------------------
            //計算クラスのインスタンスを作成
            calc = new Calc(Resolution, Resolution, 100);
            Bitmap bitmap;

            //描画用オブジェクトリストインスタンス化
            ArrayList darwFedObjList = new ArrayList();

            //------------------------------------------
            // 解像度と画像ファイル作成数により作成方法を変更
            // 複数ページのみ1ファイルに複数ページ格納する
            //------------------------------------------
            if ( multiPage )
            {
                // 複数ページの場合、改ページ情報により
                // 1ページ分のビットマップデータを作成する

                int i = 0;
                // Gathers objects up to and including the first one flagged with a page break, or
                // up to the last object. With breaks [false, true, false, true], page 1 is objects
                // 0 and 1, and the loop stops with i = 1.
                for (; i < fedObjectList.Count; i++)
                {
                    //------------------------------------------
                    // 1ページ分のビットマップのリストを作成
                    //------------------------------------------
                    darwFedObjList.Add(fedObjectList[i]);
                    if ((bool)pageBreakList[i] == true || i >= fedObjectList.Count-1)
                    {
                        break;
                    }
                }
                //ビットマップを作成
                bitmap = OutputBitmap(darwFedObjList);
                // i now indexes the first object of the second page, 2 in the example.
                i++;

                // リスト情報クリア
                darwFedObjList.Clear();

                // Save with MultiFrame opens a multi-page TIFF that later SaveAdd calls extend.
                EncoderParameters encParams = new EncoderParameters(2);
                encParams.Param[0] = new EncoderParameter(System.Drawing.Imaging.Encoder.SaveFlag, (long)EncoderValue.MultiFrame);
                encParams.Param[1] = new EncoderParameter(System.Drawing.Imaging.Encoder.Compression, (long)encoderCompType);

                // タグ情報をセット
                bitmap = SetTags(bitmap);

                // A stream set through the Stream property receives the output; otherwise the file
                // named in StartJob does.
                if ( stream != null )
                {
                    bitmap.Save(stream, tiffCodec, encParams);
                }
                else
                {
                    //最初の1ページ目を指定ファイルに格納する
                    bitmap.Save(fileName, tiffCodec, encParams);
                }

                // More objects remain, so further pages follow the first.
                if (fedObjectList.Count > i)
                {
                    //----------------
                    //2ページ以上ある場合は帳票内容をBitmapに描画していく
                    //----------------
                    FrameDimension frameDimension = new FrameDimension(bitmap.FrameDimensionsList[0]);
                    int frames = bitmap.GetFrameCount(frameDimension);

                    // After the first Save, each added page uses the FrameDimensionPage save flag.
                    encParams.Param[0] = new EncoderParameter(System.Drawing.Imaging.Encoder.SaveFlag, (long)EncoderValue.FrameDimensionPage);
                    if (frames > 1)
                    {
                        // 追加ページがある場合は、最終フレームを指定
                        bitmap.SelectActiveFrame(frameDimension, frames - 1);
                        bitmap.SaveAdd(bitmap, encParams);
                    }

                    // 保存操作
                    for (int j = i; j < fedObjectList.Count; j++)
                    {
                        //------------------------------------------
                        // 1ページ分のビットマップのリストを作成
                        //------------------------------------------
                        darwFedObjList.Add(fedObjectList[j]);
                        // Uses the same grouping rule as the first page: pages end at a break flag
                        // or at the last object.
                        if ((bool)pageBreakList[j] == true || j >= fedObjectList.Count-1)
                        {
                            //------------------------------------------
                            //1ページ分に区切るため新規にビットマップを取得
                            //------------------------------------------
                            Bitmap bitmapP = OutputBitmap(darwFedObjList);
                            //帳票描画フレーム情報リストを生成し直し
                            darwFedObjList.Clear();

                            // ビットマップにタグ情報をセット
                            bitmapP = SetTags(bitmapP);

                            // 指定ページに格納する
                            // SaveAdd is Windows GDI+'s; libgdiplus (Mono) has none, and there the
                            // page is joined to the TIFF written so far.
                            if (Environment.OSVersion.Platform == PlatformID.Win32NT)
                            {
                                bitmap.SaveAdd(bitmapP, encParams);
                            }
                            else
                            {
                                AppendPage(bitmapP);
                            }
                            // Each page bitmap is disposed as soon as it has been added.
                            bitmapP.Dispose();
                        }
                    }

                    // 格納終了コードをセット
                    encParams.Param[0] = new EncoderParameter(System.Drawing.Imaging.Encoder.SaveFlag, (long)EncoderValue.Flush);
                    // 格納終了コードを追加
                    // (off Windows the joined pages are already complete in the output)
                    if (Environment.OSVersion.Platform == PlatformID.Win32NT)
                    {
                        // The Flush flag closes the multi-page TIFF opened by the first Save.
                        bitmap.SaveAdd(encParams);
                    }
                }
                // Disposed only after the final SaveAdd, because GDI+ appends pages through this
                // first bitmap.
                bitmap.Dispose();
                encParams.Dispose();
            }
            else
            {
                // 単ページの場合
                int i = 1;
                // Per-page mode ignores the Stream property and always writes files.
                FileInfo fi = new FileInfo(fileName);
                // Per-page files take the name with "(n)" before the extension, for example
                // out.tif becomes out(1).tif, out(2).tif; only the extension at the end of the
                // full path is moved after the number.
                string dirPath = fi.FullName.Substring(0, fi.FullName.Length - fi.Extension.Length) + "({0})" + fi.Extension;
                // Deletes any file at the plain name, since only numbered files are written; a
                // missing file is not an error for FileInfo.Delete.
                fi.Delete();

                // 単ページ・複数ファイル化
                EncoderParameters encParams = new EncoderParameters(1);
                encParams.Param[0] = new EncoderParameter(System.Drawing.Imaging.Encoder.Compression, (long)encoderCompType);
                string destFileName;
                for (int j = 0; j < fedObjectList.Count; j++)
                {
                    //------------------------------------------
                    // 1ページ分のビットマップのリストを作成
                    //------------------------------------------
                    darwFedObjList.Add(fedObjectList[j]);
                    if ((bool)pageBreakList[j] == true || j >= fedObjectList.Count-1)
                    {
                        // i starts at 1, so the first page gets (1).
                        destFileName = String.Format(dirPath, i);
                        bitmap = OutputBitmap(darwFedObjList);

                        // リスト情報クリア
                        darwFedObjList.Clear();

                        bitmap = SetTags(bitmap);
                        //帳票ページ毎にファイルを分ける
                        bitmap.Save(destFileName, tiffCodec, encParams);
                        //帳票ページ毎のファイル名称を登録
                        fileNameList.Add(destFileName);
                        bitmap.Dispose();
                        // Numbers advance per page, not per object.
                        i++;
                    }
                }
                encParams.Dispose();
            }

            // Clearing fileNameList here means a later AbortJob can delete only the plain file
            // name, not the numbered files.
            fedObjectList.Clear();
            cxPrinterList.Clear();

            //------------------------------------------
            // 改ページ情報クリア
            //------------------------------------------
            pageBreakList.Clear();

            //------------------------------------------
            //作業用バッファのクリア
            //------------------------------------------
            darwFedObjList.Clear();
            fileNameList.Clear();
        }

        /// <summary>
        /// 異常終了
        /// </summary>
        public void AbortJob()
        {
            //-------------------------------
            // 使用権限チェック
            //-------------------------------
            if (useFlg == false)
            {
                //使用権限がない場合は描画させない
                return;
            }

            // メモリの解放
            for (int i = 0; i < fedObjectList.Count; i++)
            {
                ((CxFedObject)fedObjectList[i]).Dispose();
            }
            // Queued objects are disposed without being drawn.
            fedObjectList.Clear();

            for (int i = 0; i < cxPrinterList.Count; i++)
            {
                ((CxPrinter)cxPrinterList[i]).Dispose();
            }
            cxPrinterList.Clear();

            // ファイルが存在していた場合は削除
            if (fileName != null)
            {
                // File.Delete raises no error when the file does not exist.
                File.Delete(fileName);
            }

            //複数ファイル化の場合
            for ( int i=0; i<fileNameList.Count; i++)
            {
                // The list holds names only while EndJob is writing per-page files, so it covers
                // pages written before EndJob stopped.
                File.Delete(fileNameList[i].ToString());
            }
            fileNameList.Clear();

            // 改ページ情報クリア
            pageBreakList.Clear();
        }

        #region TIFF出力処理

        /// <summary>TIFF の型番号 (1-12) ごとの値1つのバイト数</summary>
        private static readonly int[] TIFF_TYPE_SIZE = { 0, 1, 1, 2, 4, 8, 1, 1, 2, 4, 8, 4, 8 };

        /// <summary>
        /// ビットマップにタグ情報をセットする
        /// </summary>
        /// <remarks>
        /// libgdiplus (Mono) sets tags only on images read from a file and writes TIFF only from 24
        /// or 32-bit bitmaps; there the page is drawn into 24 bits and read back from its TIFF first.
        /// </remarks>
        private Bitmap SetTags(Bitmap bitmap)
        {
            // Setting the first tag doubles as a probe for whether this bitmap accepts tags.
            try
            {
                bitmap.SetPropertyItem(propItems[0]);
            }
            catch (NotSupportedException)
            {
                // Redrawn into 24 bits, so on this path a monochrome page is saved as 24-bit
                // rather than 1-bit.
                Bitmap rgb = new Bitmap(bitmap.Width, bitmap.Height, PixelFormat.Format24bppRgb);
                using (Graphics graphics = Graphics.FromImage(rgb))
                {
                    graphics.DrawImage(bitmap, 0, 0, bitmap.Width, bitmap.Height);
                }
                bitmap.Dispose();
                MemoryStream tiff = new MemoryStream();
                rgb.Save(tiff, ImageFormat.Tiff);
                rgb.Dispose();
                // The MemoryStream is left open, because a Bitmap loaded from a stream needs that
                // stream for its lifetime.
                bitmap = new Bitmap(tiff);
            }
            foreach (PropertyItem item in propItems)
            {
                // All five tags are set, including the probe tag again, on whichever bitmap is
                // returned.
                bitmap.SetPropertyItem(item);
            }
            return bitmap;
        }

        /// <summary>
        /// SaveAdd の代わりに、出力済みの TIFF の後ろにページを繋げる
        /// </summary>
        /// <remarks>libgdiplus writes a TIFF from the very beginning of the stream, as of a file.</remarks>
        private void AppendPage(Bitmap page)
        {
            // The page is first saved alone as a complete one-page TIFF.
            MemoryStream one = new MemoryStream();
            page.Save(one, ImageFormat.Tiff);
            // A file is reopened for each page and closed again below; a caller's stream is left
            // open.
            Stream output = stream ?? File.Open(fileName, FileMode.Open);
            byte[] tiff = new byte[output.Length];
            output.Position = 0;
            output.Read(tiff, 0, tiff.Length);
            byte[] joined = JoinTiff(tiff, one.ToArray());
            output.Position = 0;
            // joined is longer than the existing content and starts with an exact copy of it, so
            // writing from position 0 replaces the whole output.
            output.Write(joined, 0, joined.Length);
            if (output != stream)
            {
                output.Dispose();
            }
        }

        /// <summary>
        /// Joins a one-page TIFF behind a TIFF, both in the byte order libtiff writes on this machine:
        /// the page is put at the end with the offsets of its directory moved, and the TIFF's last
        /// directory is linked to it.
        /// </summary>
        private static byte[] JoinTiff(byte[] tiff, byte[] page)
        {
            // Every offset inside page is relative to the page's own start, so adding shift
            // relocates it within joined.
            int shift = tiff.Length;
            byte[] joined = new byte[tiff.Length + page.Length];
            tiff.CopyTo(joined, 0);
            page.CopyTo(joined, shift);

            // The header holds the first directory's offset, and each directory the next one's
            // after its entries.
            int link = 4;
            // A directory has a 2-byte entry count, 12-byte entries and then the 4-byte next
            // offset, so link lands on that next-offset field. Example: a directory at 8 with 10
            // entries gives link = 8 + 2 + 120 = 130; if those 4 bytes are 0, the walk stops
            // there.
            for (int ifd = BitConverter.ToInt32(tiff, 4); ifd != 0; ifd = BitConverter.ToInt32(tiff, link))
            {
                link = ifd + 2 + 12 * BitConverter.ToUInt16(tiff, ifd);
            }
            // Writing the page's moved directory offset into the last zero link chains it after
            // the existing pages. The page's own next offset stays as written in its one-page
            // TIFF.
            int dir = shift + BitConverter.ToInt32(page, 4);
            BitConverter.GetBytes(dir).CopyTo(joined, link);

            // end is the offset just past the page directory's last entry.
            int end = dir + 2 + 12 * BitConverter.ToUInt16(joined, dir);
            for (int entry = dir + 2; entry < end; entry += 12)
            {
                // An entry holds a 2-byte tag, a 2-byte type, a 4-byte count and 4 bytes of value
                // or offset. Example: SHORT with count 2 fits in 4 bytes and is left alone, while
                // RATIONAL with count 1 needs 8 bytes and is moved.
                int size = TIFF_TYPE_SIZE[BitConverter.ToUInt16(joined, entry + 2)];
                int count = BitConverter.ToInt32(joined, entry + 4);
                int at = entry + 8;
                // Values longer than 4 bytes stand elsewhere, at an offset that moves with the page.
                if (size * count > 4)
                {
                    // at now points to the moved value array, which is rewritten here as well.
                    at = BitConverter.ToInt32(joined, at) + shift;
                    BitConverter.GetBytes(at).CopyTo(joined, entry + 8);
                }
                // Strip offsets (tag 273, LONG) point at the image data, which moves as well.
                if (BitConverter.ToUInt16(joined, entry) == 273)
                {
                    // With count 1 the offset sits inline at entry + 8; with more, at points to
                    // the moved array, and each 4-byte offset in it gets shift added.
                    for (int k = 0; k < count; k++, at += 4)
                    {
                        BitConverter.GetBytes(BitConverter.ToInt32(joined, at) + shift).CopyTo(joined, at);
                    }
                }
            }
            return joined;
        }
        #endregion

        #region 描画処理

        /// <summary>
        /// Bitmap作成
        /// </summary>
        /// <param name="darwFedObjList"></param>
        /// <returns></returns>
        private Bitmap OutputBitmap(ArrayList darwFedObjList)
        {
            //------------------------------------------
            // プリンタ情報を取得 1ページ単位・単ページ単位とも
            // 最終オブジェクトのプリンタ情報を使用する。
            //------------------------------------------
            CxFedObject cxFedObj = (CxFedObject)darwFedObjList[darwFedObjList.Count-1];
            // The last object's printer sets the size and angle for the whole page.
            CxPrinter cxPrinter = cxFedObj.PrinterList[0];
            EmAngle angle = cxPrinter.Angle;

            Bitmap bitmap = null;
            Graphics graphics = null;

            try
            {
                // 単位変換の解像度を設定
                unitConv.Dpi = (int)resolution;

                Size size = new Size();
                // ピクセル単位
                size.Width = (int)unitConv.GetUnitToUnit(EmUnit.Pixel, cxPrinter.PaperWidth, EmUnit.Mm10, false);
                size.Height = (int)unitConv.GetUnitToUnit(EmUnit.Pixel, cxPrinter.PaperLength, EmUnit.Mm10, false);

                // 横置きの場合、上下を入替え
                int i;
                // A horizontal page swaps width and height.
                if (cxPrinter.Orientation == EmOrientation.Horizontal)
                {
                    i = size.Width;
                    size.Width = size.Height;
                    size.Height = i;
                }

                // サイズに印字角度による上下を設定
                switch (angle)
                {
                    // A 90 or 270 degree angle swaps them again, so a 1000 by 1400 pixel sheet
                    // that is horizontal and at 90 degrees yields a 1000 wide, 1400 high bitmap.
                    case EmAngle.Angle90: // 縦印字
                    case EmAngle.Angle270: // 縦印字
                        // Must stay 24bpp, because ConvertTo1bbpIndexed locks the bitmap as
                        // Format24bppRgb and reads 3 bytes per pixel.
                        bitmap = new Bitmap(size.Height, size.Width, PixelFormat.Format24bppRgb);
                        break;
                    case EmAngle.Angle180:
                    default:
                        bitmap = new Bitmap(size.Width, size.Height, PixelFormat.Format24bppRgb);
                        break;
                }

                bitmap.SetResolution(resolution, resolution);
                graphics = Graphics.FromImage(bitmap);
                // A white background weighs 255 + 6*255 + 3*255 = 2550 in the dither, which is
                // above every threshold, so blank areas become 1 bits.
                graphics.Clear(Color.White);

                if (antiAlias)
                {
                    // アンチエイリアス処理有りの場合
                    graphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.SystemDefault;
                }
                else
                {
                    // アンチエイリアス処理無しの場合
                    graphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.SingleBitPerPixel;
                }

                // All objects of one page draw onto the same Graphics, in queue order, and gdiDraw
                // is re-initialised for each object.
                for (i = 0; i < darwFedObjList.Count; i++)
                {
                    //------------------------------------------
                    // リストごとにオブジェクト・プリンタ情報取得
                    //------------------------------------------
                    cxFedObj = (CxFedObject)darwFedObjList[i];

                    //------------------------------------------
                    //GDIオブジェクト初期化
                    //------------------------------------------
                    gdiDraw.Init(graphics, 100);
                    gdiDraw.Printing = true;
                    gdiDraw.Angle = angle;
                    // The scale comes from each object's own printer, while the size and angle
                    // come from the last object's printer.
                    gdiDraw.ObjectScale = cxFedObj.PrinterList[0].PrintScale;

                    //------------------------------------------
                    //出力先に合わせたプリンタ情報を設定
                    //------------------------------------------
                    cxFedObj.PageList[0].Orientation = cxPrinter.Orientation;
                    // Each object's first page takes the bitmap's orientation and paper size in
                    // twips, so every object is laid out on the same sheet.
                    cxFedObj.PageList[0].PaperWidth = unitConv.
                        GetUnitToTwips(cxPrinter.PaperWidth, EmUnit.Mm10);
                    cxFedObj.PageList[0].PaperLength = unitConv.
                        GetUnitToTwips(cxPrinter.PaperLength, EmUnit.Mm10);


                    // オプションフラグを基に設定
                    // ヌルコードを空白に置き換える
                    if ((optionFlag & FLAGS_NULL_BLANK) == FLAGS_NULL_BLANK)
                    {
                        gdiDraw.NullBlank = true;
                    }
                    // 外字環境は、外字管理クラスのインスタンス変数を格納
                    // そうでなければ、GDI+で描画されるのでセットしない
                    if ((optionFlag & FLAGS_EXT_CHAR_EMBED) == FLAGS_EXT_CHAR_EMBED)
                    {
                        gdiDraw.ExtCharManager = this.extCharMng;
                    }

                    //------------------------------------------
                    // 描画
                    //------------------------------------------
                    gdiDraw.Draw(cxFedObj);

                    // Objects are disposed once drawn, so a page cannot be rendered twice.
                    cxFedObj.Dispose();
                }

                // 出力形式が2値の場合ビットマップを変換し戻り値にする
                if ( colorMode == EmColorMode.MonoChrome)
                {
                    // The conversion disposes the 24-bit bitmap and returns a new 1-bit one.
                    bitmap = ConvertTo1bbpIndexed(bitmap);
                }

                graphics.Dispose();
                // Only the last object's printer is disposed here.
                cxPrinter.Dispose();

                // 戻り値の作成
                return bitmap;
            }
            catch(Exception e)
            {
                // Any failure yields null, and callers then call SetTags on it, so a
                // drawing error surfaces there.
                Console.WriteLine(e.Message);
                // 戻り値の作成
                return null;
            }
        }

        private Bitmap ConvertTo1bbpIndexed(Bitmap bmp)
        {
            // ロックするビットマップの幅の取得
            int iWidth = bmp.Width;
            int iHeight = bmp.Height;


            // 変換するビットマップをロック
            Rectangle rect = new Rectangle(0, 0, iWidth, iHeight);
            // The bitmap is read as 24bpp, in the usual GDI+ byte order of blue, green, red per
            // pixel.
            BitmapData bmpData = bmp.LockBits(rect, ImageLockMode.ReadOnly, PixelFormat.Format24bppRgb);

            // 取得したビットマップデータの１行分のバイト数を取得(ストライドで取得）
            int iStride = Math.Abs(bmpData.Stride);

            // 1度に読み込む行数の計算
            int iRowBuffer = READE_BYTE / iStride;

            // バイナリに変換するバイトコードの作成
            int buffSize = iStride * iRowBuffer;
            // Rows are copied in chunks of at most 5,000,000 bytes. A 2000-pixel width gives a
            // stride of 6000, so a chunk is 833 rows or 4,998,000 bytes.
            byte[] orgBits = new byte[buffSize];

            // 変換されたビットマップの作成
            Bitmap newBmp = new Bitmap(bmp.Width, bmp.Height, PixelFormat.Format1bppIndexed);
            // The resolution is copied so the 1-bit page keeps the resolution given by
            // SetResolution.
            newBmp.SetResolution(bmp.HorizontalResolution, bmp.VerticalResolution);

            // 戻り値するビットマップをロック
            BitmapData newBmpData = newBmp.LockBits(rect, ImageLockMode.WriteOnly, PixelFormat.Format1bppIndexed);
            // 取得したビットマップデータの１行分のバイト数を取得(ストライドで取得）
            int newStride = Math.Abs(newBmpData.Stride);
            // newStride is the width divided by 8 and rounded up to a multiple of 4, so 2000
            // pixels give 250 bytes of data and a 252-byte stride.
            int newBuffSize = newStride * iHeight;
            byte[] newBits = new byte[newBuffSize];

            // MarshalのCopyを使用して読み込む

            // 使用する閾値テーブルの作成
            long[,] thresholdTable = new long[4, 4]{
                	{150,1950,600,2400},
			        {1350,750,1800,1200},
        			{450,2250,300,2100},
        			{1650,1050,1500,900}};

            // 閾値の配列の長さ
            int thresholdTableLen = thresholdTable.GetLength(0);

            // 閾値配列の行番号
            int thresholdRow;

            // 2値化の値を作成
            // 0bit or 1bit
            byte val = 0x0;

            int row; // newBitsの行位置
            int pos; // orgBitsの現在の位置
            int lineTop; // orgBitsの行の先頭位置

            // newBit最終インデックス
            // 1バイトに8画素を格納する
            int newLastIndex = iWidth / 8;

            // 2値化処理ループ
            for (int i = 0; i < iHeight; i += iRowBuffer)
            {
                // 読み込む行分のデータをコピー
                if (iHeight - i > iRowBuffer)
                {
                    // A full chunk reuses the buffer, copying iRowBuffer rows starting at row i.
                    Marshal.Copy(new IntPtr(bmpData.Scan0.ToInt64() + iStride * i), orgBits, 0, buffSize);
                }
                else
                {
                    // The last, shorter chunk gets an array of exactly its size, so its end marks
                    // the end of the image.
                    orgBits = new byte[iStride * (iHeight - i)];
                    Marshal.Copy(new IntPtr(bmpData.Scan0.ToInt64() + iStride * i), orgBits, 0, iStride * (iHeight - i));

                }

                // １行分の2値化処理
                int k = 0;
                pos = 0;
                // k counts rows within the chunk; the loop goes on while pos has not reached the
                // chunk's end.
                while (orgBits.Length > pos)
                {
                    // The threshold row follows the absolute image row modulo 4, and the column
                    // follows the pixel position modulo 4, so the pattern repeats every 4 by 4
                    // pixels across chunks.
                    thresholdRow = (i + k) % thresholdTableLen;
                    lineTop = iStride * k;
                    // new bit の現在の位置
                    row = newStride * (i + k);
                    // j runs to iWidth / 8 inclusive, one pass beyond the full groups of eight, so
                    // trailing pixels still produce a byte.
                    for (int j = 0; j <= newLastIndex; j++)
                    {
                        try
                        {
                            // 8画素(24バイト)単位の先頭位置
                            pos = lineTop + j * 24;

                            // The break is reached when the group start lies exactly at the chunk
                            // end, so nothing past the data is read or written.
                            if (pos == orgBits.Length)
                            {
                                break;
                            }

                            // 1画素ごとに B + G * 6 + R * 3 を閾値テーブルの値と比較する

                            //1画素目
                            int sum = orgBits[pos] + orgBits[pos += 1] * 6;
                            // Each pixel weighs B + 6G + 3R, from 0 to 2550, and sets its bit when
                            // the weight exceeds its threshold. For mid-gray 128 the weight is
                            // 1280, so in threshold row 0 only the 150 and 600 cells turn white,
                            // two of four.
                            val = (sum + orgBits[pos += 1] * 3 > thresholdTable[thresholdRow, THRESHOLD_INDEX_COL_0] ? BYTE_128 : BYTE_0);

                            //2画素目
                            val |= (orgBits[pos += 1] + orgBits[pos += 1] * 6 + orgBits[pos += 1] * 3 > thresholdTable[thresholdRow, THRESHOLD_INDEX_COL_1] ? BYTE_64 : BYTE_0);

                            //3画素目
                            val |= (orgBits[pos += 1] + orgBits[pos += 1] * 6 + orgBits[pos += 1] * 3 > thresholdTable[thresholdRow, THRESHOLD_INDEX_COL_2] ? BYTE_32 : BYTE_0);

                            //4画素目
                            val |= (orgBits[pos += 1] + orgBits[pos += 1] * 6 + orgBits[pos += 1] * 3 > thresholdTable[thresholdRow, THRESHOLD_INDEX_COL_3] ? BYTE_16 : BYTE_0);

                            //5画素目
                            val |= (orgBits[pos += 1] + orgBits[pos += 1] * 6 + orgBits[pos += 1] * 3 > thresholdTable[thresholdRow, THRESHOLD_INDEX_COL_0] ? BYTE_8 : BYTE_0);

                            //6画素目
                            val |= (orgBits[pos += 1] + orgBits[pos += 1] * 6 + orgBits[pos += 1] * 3 > thresholdTable[thresholdRow, THRESHOLD_INDEX_COL_1] ? BYTE_4 : BYTE_0);

                            //7画素目
                            val |= (orgBits[pos += 1] + orgBits[pos += 1] * 6 + orgBits[pos += 1] * 3 > thresholdTable[thresholdRow, THRESHOLD_INDEX_COL_2] ? BYTE_2 : BYTE_0);

                            //8画素目
                            val |= (orgBits[pos += 1] + orgBits[pos += 1] * 6 + orgBits[pos += 1] * 3 > thresholdTable[thresholdRow, THRESHOLD_INDEX_COL_3] ? BYTE_1 : BYTE_0);
                        }
                        catch
                        { 
                        }
                        // The byte is stored even when the try block stopped early; the bits it
                        // already set are kept.
                        newBits[row + j] = val;
                    }
                    k++;
                }
            }

            // 2値化したデータを書き込む
            Marshal.Copy(newBits, 0, newBmpData.Scan0, newBuffSize);

            // Both bitmaps are unlocked before the source is disposed, so the caller must use only
            // the returned bitmap.
            bmp.UnlockBits(bmpData);
            newBmp.UnlockBits(newBmpData);
            bmp.Dispose();

            // 戻り値の設定
            return newBmp;
        }
        #endregion
    }
}
