/*
 * Wraps an image object of a form. Each public constructor creates a fresh CxImage through
 * SetMember. It then fills it from a file name plus coordinates, a rectangle, another object or
 * graphic, or entirely from another image. The colour, transparency and fill overrides keep their
 * values in the inherited in-fields. Frame, Embed and Direction go through GetProperty and
 * ChangeProperty. Data reads the image file's bytes, preferring a temporary edit file over the
 * stored file name.
 */
using System.Drawing;
using Alvovia.CnDraw.Constants;
using Alvovia.CxCommon.Change;
using Alvovia.CxCommon.Fed.Object;
using System.IO;

namespace Alvovia.CnDraw.Object
{
    //******************************************************************************
    // CnImage クラス
    //******************************************************************************

    //******************************************************************************
    /// <summary>
    /// 画像オブジェクトを制御するためのクラスです。
    /// </summary>
    /// <remarks>
    /// このクラスを使用すると、 デザインツールである、
    /// AcroFDで作成した帳票フォーマットの画像オブジェクトを取得して、 
    /// 一定のルールで、プロパティの設定や変更を行うことができます。
    /// </remarks>
    //******************************************************************************
    public class CnImage : CnGraphic
    {

        //==============================================================================
        // コンストラクタ
        //==============================================================================

        //******************************************************************************
        /// <summary>
        ///  CnImage クラスの情報を初期化します。
        /// </summary>
        //******************************************************************************
        internal CnImage() : base()
        { }

        //******************************************************************************
        /// <summary>
        ///  CnImage クラスの情報を初期化します。
        /// </summary>
        /// <param name="fileName">
        ///  画像ファイルパス
        /// </param>
        /// <remarks>
        /// 画像ファイルパスを指定して、CnImage クラスの情報を初期化します。
        /// </remarks>
        /// <exception cref="CnNullException">
        /// 初期化時にパラメータにNullが指定された場合
        /// </exception>
        //******************************************************************************
        public CnImage(string fileName)
        {
            // fileName is checked only for null; whether the file exists is not checked when the
            // object is constructed.
            CoReports.NullCheck(fileName);
            CoReports.Logger.outLogFlg = false;
            // The new CxImage is attached with the inherited cnLayer field as it stands at
            // construction. SetDrawObject builds the draw object only after the file name has been
            // assigned.
            SetMember(cnLayer, new CxImage());
            ((CxImage)cxObject).FileName = fileName;
            SetDrawObject();

            // The constructor is logged only after the object is fully set up.
            CoReports.WriteLogConstructor();
        }

        //******************************************************************************
        /// <summary>
        ///  CnImage クラスの情報を初期化します。
        /// </summary>
        /// <param name="fileName">
        ///  画像ファイルパス
        /// </param>
        /// <param name="startX">
        ///  画像ファイルの左上角のX座標
        /// </param>
        /// <param name="startY">
        ///  画像ファイルの左上角のY座標
        /// </param>
        /// <param name="width">
        ///  画像ファイルの幅
        /// </param>
        /// <param name="height">
        ///  画像ファイルの高さ
        /// </param>
        /// <remarks>
        /// パラメータを指定して、CnImage クラスの情報を初期化します。
        /// </remarks>
        /// <exception cref="CnNullException">
        /// 初期化時にパラメータにNullが指定された場合
        /// </exception>
        /// <exception cref="CnArgumentOutOfRangeException">
        /// 初期化時にWidthかHeightにゼロが指定された場合
        /// </exception>
        //******************************************************************************
        public CnImage(string fileName, long startX, long startY, long width, long height)
        {
            CoReports.NullCheck(fileName);
            CoReports.Logger.outLogFlg = false;
            SetMember(cnLayer, new CxImage());
            // CreateObject applies the start point and size before the file name is set.
            this.CreateObject(startX, startY, width, height);
            ((CxImage)cxObject).FileName = fileName;
            CoReports.WriteLogConstructor();
        }

        //******************************************************************************
        /// <summary>
        ///  CnImage クラスの情報を初期化します。
        /// </summary>
        /// <param name="fileName">
        ///  画像ファイルパス
        /// </param>
        /// <param name="start">
        ///  画像ファイルの左上角の座標
        /// </param>
        /// <param name="size">
        ///  画像ファイルのサイズ
        /// </param>
        /// <remarks>
        /// パラメータを指定して、CnImage クラスの情報を初期化します。
        /// </remarks>
        /// <exception cref="CnNullException">
        /// 初期化時にパラメータにNullが指定された場合
        /// </exception>
        /// <exception cref="CnArgumentOutOfRangeException">
        /// 初期化時にWidthかHeightにゼロが指定された場合
        /// </exception>
        //******************************************************************************
        public CnImage(string fileName, Point start, Size size)
        {
            CoReports.NullCheck(fileName);
            CoReports.Logger.outLogFlg = false;
            SetMember(cnLayer, new CxImage());
            // The Point and Size are unpacked into the same CreateObject call; Point(10, 20) with
            // Size(300, 150) gives start 10,20, width 300 and height 150.
            this.CreateObject(start.X, start.Y, size.Width, size.Height);
            ((CxImage)cxObject).FileName = fileName;
            CoReports.WriteLogConstructor();
        }

        //******************************************************************************
        /// <summary>
        ///  CnImage クラスの情報を初期化します。
        /// </summary>
        /// <param name="fileName">
        ///  画像ファイルパス
        /// </param>
        /// <param name="rect">
        ///  画像ファイルの矩形情報
        /// </param>
        /// <remarks>
        /// パラメータを指定して、CnImage クラスの情報を初期化します。
        /// </remarks>
        /// <exception cref="CnNullException">
        /// 初期化時にパラメータにNullが指定された場合
        /// </exception>
        /// <exception cref="CnArgumentOutOfRangeException">
        /// 初期化時にrect.WidthかrectHeightにゼロが指定された場合
        /// </exception>
        //******************************************************************************
        public CnImage(string fileName, Rectangle rect)
        {
            CoReports.NullCheck(fileName);
            CoReports.Logger.outLogFlg = false;
            SetMember(cnLayer, new CxImage());
            // Rectangle X and Y give the top-left corner and Width and Height the size, passed
            // straight to CreateObject.
            this.CreateObject(rect.X, rect.Y, rect.Width, rect.Height);
            ((CxImage)cxObject).FileName = fileName;
            CoReports.WriteLogConstructor();
        }

        //******************************************************************************
        /// <summary>
        ///  CnImage クラスの情報を初期化します。
        /// </summary>
        /// <param name="fileName">
        ///  画像ファイルパス
        /// </param>
        /// <param name="cnObject">
        ///  画像のパラメータに使用するレイアウト情報の描画オブジェクトクラス
        /// </param>
        /// <remarks>
        /// パラメータを指定して、CnImage クラスの情報を初期化します。
        /// </remarks>
        /// <exception cref="CnNullException">
        /// 初期化時にパラメータにNullが指定された場合
        /// </exception>
        //******************************************************************************
        public CnImage(string fileName, CnObject cnObject)
        {
            CoReports.NullCheck(fileName);
            // Both arguments are null-checked before any object is created.
            CoReports.NullCheck(cnObject);
            CoReports.Logger.outLogFlg = false;
            SetMember(cnLayer, new CxImage());
            ((CxImage)cxObject).FileName = fileName;
            // The file name is set first, then CopyObject takes the layout from the given object.
            this.CopyObject(cnObject);
            CoReports.WriteLogConstructor();
        }

        //******************************************************************************
        /// <summary>
        ///  CnImage クラスの情報を初期化します。
        /// </summary>
        /// <param name="fileName">
        ///  画像ファイルパス
        /// </param>
        /// <param name="cnGraphic">
        ///  画像オブジェクトのクラス
        /// </param>
        /// <remarks>
        /// パラメータを指定して、CnImage クラスの情報を初期化します。
        /// </remarks>
        /// <exception cref="CnNullException">
        /// 初期化時にパラメータにNullが指定された場合
        /// </exception>
        //******************************************************************************
        public CnImage(string fileName, CnGraphic cnGraphic)
        {
            CoReports.NullCheck(fileName);
            CoReports.NullCheck(cnGraphic);
            CoReports.Logger.outLogFlg = false;
            SetMember(cnLayer, new CxImage());
            // In this overload the graphic settings are copied first and the file name is set
            // afterwards.
            CopyGraphic(cnGraphic);
            ((CxImage)cxObject).FileName = fileName;
            CoReports.WriteLogConstructor();
        }

        //******************************************************************************
        /// <summary>
        ///  CnImage クラスの情報を初期化します。
        /// </summary>
        /// <param name="cnImage">
        ///  CnImage クラスのインスタンス
        /// </param>
        /// <remarks>
        /// クラスを指定して、CnImage クラスの情報を初期化します。
        /// </remarks>
        /// <exception cref="CnNullException">
        /// 初期化時にパラメータにNullが指定された場合
        /// </exception>
        //******************************************************************************
        public CnImage(CnImage cnImage)
        {
            CoReports.NullCheck(cnImage);
            CoReports.Logger.outLogFlg = false;
            SetMember(cnLayer, new CxImage());
            // There is no file name parameter; everything comes from the source image through
            // CopyImage.
            CopyImage(cnImage);
            CoReports.WriteLogConstructor();
        }
        //==============================================================================
        // コピー処理
        //==============================================================================
        /// <summary>
        /// 指定したCnImage情報をコピーします。
        /// </summary>
        /// <param name="cnImage">コピーするCnImage情報</param>
        protected virtual void CopyImage(CnImage cnImage)
        {
            //描画レイヤ固有情報の排除処理
            cxObject.Copy(cnImage.cxObject);
            // Name and Layer are cleared right after the Fed copy, so the copy carries neither the
            // source's name nor its layer. The graphic settings are copied after that.
            cxObject.Name = string.Empty;
            cxObject.Layer = null;

            CopyGraphic(cnImage);
        }

        //******************************************************************************
        /// <summary>
        /// 図形オブジェクトの背景色を取得または設定します。
        /// </summary>
        /// <remarks>
        /// 描画する図形オブジェクトの背景色を取得または設定します。
        /// <seealso cref="inBackColor"/>
        /// </remarks>
        //******************************************************************************
        public override Color BackColor
        {
            // Kept in the inherited inBackColor field rather than written through ChangeProperty
            // as Frame and Direction are.
            get { return inBackColor; }
            set { inBackColor = value; }
        }

        //******************************************************************************
        /// <summary>
        /// 図形オブジェクトの背景色設定機能が設定されているかどうか取得または設定します
        /// </summary>
        /// <remarks>
        /// 図形オブジェクトの背景色の設定機能が設定されているかどうか取得または設定します。
        /// <seealso cref="inTransparent"/>
        /// </remarks>
        //******************************************************************************
        public override bool Transparent
        {
            // Kept in the inherited inTransparent field, with no property call involved.
            get { return inTransparent; }
            set { inTransparent = value; }
        }

        //******************************************************************************
        /// <summary>
        /// 図形オブジェクトの枠内の着色色を取得または設定します。
        /// </summary>
        /// <remarks>
        /// 図形オブジェクトの枠内の着色色を取得または設定します。
        /// <seealso cref="inFillColor"/>
        /// </remarks>
        //******************************************************************************
        public override Color FillColor
        {
            // Kept in the inherited inFillColor field, with no property call involved.
            get { return inFillColor; }
            set { inFillColor = value; }
        }
        //******************************************************************************
        /// <summary>
        /// 画像の塗りつぶしパターンを取得または設定します。
        /// </summary>
        /// <remarks>
        /// 画像の塗りつぶしパターンを取得または設定します。
        /// <seealso cref="inFillPattern"/>
        /// </remarks>
        //******************************************************************************
        public override ConFillPattern FillPattern
        {
            get
            {
                // Returns the inherited inFillPattern field as is.
                return inFillPattern;
            }
            set
            {
                inFillPattern = value;
            }
        }

        //******************************************************************************
        /// <summary>
        /// 画像枠の表示フラグを取得または設定します。
        /// </summary>
        /// <remarks>
        ///  画像枠の表示フラグを取得または設定します。
        ///  <seealso cref="EmPropertyId.GraphicFrame"/>
        /// </remarks>
        //******************************************************************************
        public bool Frame
        {
            get
            {
                // The Fed property value is unboxed as bool.
                return (bool)this.GetProperty(EmPropertyId.GraphicFrame);
            }
            set
            {
                this.ChangeProperty(EmPropertyId.GraphicFrame, value);
            }
        }

        //******************************************************************************
        /// <summary>
        /// バイナリデータを取得します。(ReadOnly)
        /// </summary>
        /// <remarks>
        ///  バイナリデータを取得します。(ReadOnly)
        ///  <seealso cref="EmPropertyId.ImageFileName"/>
        ///  <seealso cref="EmPropertyId.ImageTempFile"/>
        /// </remarks>
        //******************************************************************************
        public byte[] Data
        {
            get
            {
                // Returns null when neither path is set or the chosen file does not exist.
                // Otherwise the whole file is read into a new array sized by the stream length.
                byte[] buff = null;
                string inData = (string)GetProperty(EmPropertyId.ImageFileName);
                // ImageTempFile is read through base.GetProperty, while ImageFileName goes through
                // this.GetProperty.
                string editData = (string)base.GetProperty(EmPropertyId.ImageTempFile);

                // A non-empty temporary file path takes precedence over the stored file name.
                if (editData.Length > 0)
                {
                    inData = editData;
                }
                if (inData != string.Empty)
                {
                    FileInfo fi = new FileInfo(inData);
                    if (fi.Exists == true)
                    {
                        // The file is opened read-only and closed right after the single read
                        // call.
                        FileStream fs = new FileStream(inData, FileMode.Open, FileAccess.Read);
                        buff = new byte[fs.Length];
                        fs.Read(buff, 0, buff.Length);
                        fs.Close();
                    }
                }
                return buff;
            }
        }

        //******************************************************************************
        /// <summary>
        /// 埋め込み状態を取得します。(ReadOnly)
        /// </summary>
        /// <remarks>
        /// 埋め込み状態を取得します。(ReadOnly)
        ///  <seealso cref="EmPropertyId.ImageEmbed"/>
        /// </remarks>
        //******************************************************************************
        public bool Embed
        {
            get
            {
                // Read-only view of the ImageEmbed property, unboxed as bool.
                return (bool)this.GetProperty(EmPropertyId.ImageEmbed);
            }
        }

        //******************************************************************************
        /// <summary>
        /// 描画オブジェクトの方向指定を取得または設定します。
        /// </summary>
        /// <remarks>
        /// 描画オブジェクトを指定した方向に配置することができます。
        /// <seealso cref="ConDirection"/>
        /// </remarks>
        //******************************************************************************
        public ConDirection Direction
        {
            get
            {
                // The stored Em direction is converted to the public ConDirection.
                return EnumConv.DirectionToEnum((EmDirection)this.GetProperty(EmPropertyId.ObjectDirection));
            }
            set
            {
                // The start point for the new direction is computed from the current width and
                // height before anything changes. Then the direction, StartX and StartY are
                // written in that order.
                Point pos = this.cxObject.GetPosAtChangeDirection(EnumConv.EnumToDirection(value), this.cxObject.Width, this.cxObject.Height);
                // The direction is stored as its integer Em value, with the ConDirection value
                // passed alongside.
                this.ChangeProperty(EmPropertyId.ObjectDirection, (int)EnumConv.EnumToDirection(value), value);
                this.ChangeProperty(EmPropertyId.ObjectStartX, (long)pos.X);
                this.ChangeProperty(EmPropertyId.ObjectStartY, (long)pos.Y);
            }
        }
    }
}
