/*
 * Renders FED report data (documents, pages, layers and single objects) onto a GDI+ Graphics,
 * handing each object to a DrawObject and converting page units to pixels through Calc. Callers
 * construct it, then call Init with the target Graphics and scale before drawing; Init also resets
 * the frame, head offset, margin colour and page background options, so those setters only stick
 * when applied after Init. A page draw saves the transform, rotates for Angle and shifts by the
 * physical printer offset, paints the background, clips to the page margins, draws the visible
 * layers from the first opaque one upward, overlays trial text when required, then restores the
 * transform and clears the clip. Draw, DrawObjectList, DrawObject, DrawSubTitle and DrawCopylite
 * return at once when the constructor's use check failed or no Graphics is set.
 */
using System;
using System.Reflection;
using System.Diagnostics;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Runtime.InteropServices;
using Alvovia.CxCommon.Fed;
using Alvovia.CxCommon.Fed.Object;
using Alvovia.CxCommon.ExtChar;
using Alvovia.CxCommon.Util;
using Alvovia.CxCommon.Control.Edit;

using AsmCopyright = System.Reflection.AssemblyCopyrightAttribute;
using AsmTarde = System.Reflection.AssemblyTrademarkAttribute;

namespace Alvovia.CxCommon.Draw
{
    // GDI 描画クラス
    public class GdiDraw
    {
        // GetDeviceCapsのパラメータ 
        // PHYSICALWIDTH 印刷用紙用紙横幅(ピクセル)
        // PHYSICALHEIGHT 印刷用紙縦幅（ピクセル)
        // PHYSICALOFFSETX 印刷物リーチ位置横幅（ピクセル）
        // PHYSICALOFFSETY 印刷物リーチ位置縦幅（ピクセル）
        // HORZRES 印刷方向横ドット数（ピクセル）
        // VERTRES 印刷方向縦ドット数（ピクセル）
        private const int PHYSICALWIDTH = 110;
        private const int PHYSICALHEIGHT = 111;
        private const int PHYSICALOFFSETX = 112;
        private const int PHYSICALOFFSETY = 113;
        private const int HORZRES = 8;
        private const int VERTRES = 10;
        private const int COPYRIGHT_TEXT_SIZE = 1200;//20pt
        private const int COPYRIGHT_TEXT_X = 566930;//1440/2.54*10*100/2.54; 1cm
        private const int COPYRIGHT_TEXT_Y = 566930;//1440/2.54*10*100/2.54; 1cm
        private const int COPYRIGHT_TEXT_WIDTH = 7000000;//10cm
        private const int COPYRIGHT_TEXT_HEIGHT = 300000;
        private const int COPYRIGHT_TEXT_PICH = 124687;//5mm

        // 描画用グラフィックス 
        private Graphics graphics = null;
        /// <summary>
        /// Converts page units to device pixels and keeps the scale given to Init; rotation sizes,
        /// clip rectangles and text boxes are all computed through it.
        /// </summary>
        private Calc calc = null;
        // 単位変換オブジェクト

        private UnitConv unit = new UnitConv();
        // 描画オブジェクト
        private DrawObject drawObject;
        // 描画範囲 
        private Rectangle drawRect = new Rectangle();
        // グリッド描画用
        private CxRoundBox drawBox = new CxRoundBox();
        // グリッドピッチ(1/1000インチ、ゼロの場合は描画しない)
        private long printGridCpi;
        private long printGridLpi;
        // グリッド描画色
        private Color printGridColor;
        // オブジェクト名描画
        private bool printObjectName;
        // 印刷用グラフィックス 
        private Graphics printGraphic = null;
        // 印刷中フラグ 
        private bool printing;
        // 印刷プレビューフラグ 
        private bool preview;
        // 用紙枠印刷フラグ
        private bool printFrame;
        // ヘッドオフセット印刷フラグ
        private bool printHeadOffSet;
        // ヘッドオフセット
        private Size headOffSet;
        // 印刷物リーチ位置横幅（ピクセル）
        private Size physicalMargin;
        // 印刷物可印刷範囲横幅（ピクセル）
        private Size physicalMarginSide;
        // 非印刷領域表色
        private Color physicalMarginColor;
        // 用紙枠線色
        private Color drawPaperFrameColor;
        // 製品名
        private string subTitle;
        // トライアルバージョンテキスト
        private string trialText;
        // 設計面表示中
        private bool desing;

        // オブジェクト倍率
        private int objectScale = 100;
        // 使用権有り
        private bool useFlg;
        //体験版の場合に必ず印字するかのフラグ
        private bool drawTrialText;

        // 帳票方向
        private EmAngle angle;
        // 印刷方向に描画する場合に用紙背景を描画するかのフラグ
        private bool printPageBack;

        // 描画オフセット
        private Point viewPageOffset = Point.Empty;

        // キャレットトラッカー
        private DrawTracker drawTracker;
        
        /// <summary>
        /// デバイス情報を取得する
        /// </summary>
        /// <param name="hdc">デバイスコンテキスト</param>
        /// <param name="nIndex">情報を取得するアイテム</param>
        /// <returns>アイテムの値</returns>
        [DllImportAttribute("gdi32.dll")] 
        private static extern int GetDeviceCaps(IntPtr hdc,int nIndex);

        // デザイン面表示中 
        public bool Desing
        {
            get { return desing; }
            set { desing = value; }
        }
        // 印刷中 
        public bool Printing
        {
            get { return printing; }
            set 
            { 
                printing = value;
                // Forwarded so the DrawObject renderer sees the same state; drawObject is created
                // in the constructor, so this setter works before Init.
                drawObject.Printing = value;
            }
        }
        public bool Dummy
        {
            set { drawObject.Dummy = value; }
        }

        // 印刷プレビュー中 
        public bool Preview
        {
            get { return preview; }
            set 
            { 
                preview = value;
                drawObject.Preview = value;
            }
        }
        // グリッドピッチの取得/設定(1/1000インチ、ゼロの場合は描画しない)
        public long PrintGridCpi
        {
            get { return printGridCpi; }
            set { printGridCpi = value; }
        }
        // グリッドピッチの取得/設定(1/1000インチ、ゼロの場合は描画しない)
        public long PrintGridLpi
        {
            get { return printGridLpi; }
            set { printGridLpi = value; }
        }
        // グリッド描画色
        public Color PrintGridColor
        {
            get { return printGridColor; }
            set { printGridColor = value; }
        }
        /// <summary>
        /// 印刷できない色を設定する
        /// </summary>
        public Color PhysicalMarginColor
        {
            get { return physicalMarginColor; }
            set { physicalMarginColor = value; }
        }
        // オブジェクト名描画
        public bool PrintObjectName
        {
            get { return printObjectName; }
            set { printObjectName = value; }
        }
        // 描画範囲の設定
        public Rectangle DrawRect
        {
            set 
            {
                // Kept here to limit the page background fill in DrawPageBack and forwarded to
                // DrawObject; Init sets it back to Rectangle.Empty, which means no limit.
                drawRect = value;
                drawObject.DrawRect = value;
            }
        }
        // オブジェクト拡大率の設定
        public int ObjectScale
        {
            // Percentage applied with ScaleTransform during page drawing: 100 means unscaled, zero
            // or below is treated as 1%. Init resets it to 100.
            set { objectScale = value; }
        }
        // 用紙枠線を印刷するか
        public bool PrintFrame
        {
            // Only has an effect in preview with PrintPageBack on; Init resets it to false.
            set { printFrame = value; }
        }
        // 用紙枠線描色
        public Color DrawPaperFrameColor
        {
            set { drawPaperFrameColor = value; }
        }
        // ヘッドオフセットを印刷するか
        public bool PrintHeadOffSet
        {
            set { printHeadOffSet = value; }
        }
        // 印刷用グラフィックス 
        public Graphics PrintGraphic
        {
            set 
            {
                printGraphic = value;
                // Cleared first, so setting null leaves no offset from an earlier printer
                // Graphics.
                headOffSet = Size.Empty;
                if(value != null)
                {
                    // GetDeviceCaps needs the native DC, and the Graphics cannot be drawn on until
                    // ReleaseHdc gives it back.
                    IntPtr hdc = value.GetHdc();
                    try
                    {
                        headOffSet.Width = GetDeviceCaps(hdc, PHYSICALOFFSETX);
                        headOffSet.Height = GetDeviceCaps(hdc, PHYSICALOFFSETY);
                    }
                    catch
                    {
                        // Without gdi32 (Mono) the head offset stays empty, as for a display DC.
                    }

                    // Released after the try, so the Graphics is usable again even when the native
                    // call threw.
                    value.ReleaseHdc(hdc);

                    // Falls back to 600 when DpiX or DpiY is not positive, so the pixel offsets
                    // can still be converted.
                    int dpiX = value.DpiX > 0 ? (int)value.DpiX : 600;
                    int dpiY = value.DpiY > 0 ? (int)value.DpiY : 600;

                    // Converts the device-pixel offsets into the unit DrawPageBack uses for the
                    // paper rectangle, where they size the unprintable bands.
                    headOffSet.Width = (int)UnitConv.PixelToDBase(headOffSet.Width, dpiX);
                    headOffSet.Height = (int)UnitConv.PixelToDBase(headOffSet.Height, dpiY);
                }
            }
        }
        /// <summary>
        /// 製品名を設定
        /// </summary>
        public string SubTitle
        {
            set { subTitle = value; }
        }
        /// <summary>
        /// 体験版であることを設定する。
        /// </summary>
        public void SetTrial()
        {
            SetTrial(true);
        }
        /// <summary>
        /// 試用版の説明文を描画するかを設定する
        /// </summary>
        /// <param name="trial">描画:true 描画しない:false</param>
        public void SetTrial(bool trial)
        {
            this.drawTrialText = trial;
        }
        internal Alvovia.CxCommon.WordSearch.SearchData SearchData
        {
            get { return drawObject.SearchData; }
            set { drawObject.SearchData = value; }
        }
        /// <summary>
        /// NULLの場合空白で印刷する
        /// </summary>
        public bool NullBlank
        {
            set
            {
                drawObject.NullBlank = value; 
            }
        }
        // 帳票方向
        public EmAngle Angle
        {
            get { return angle; }
            set { angle = value; }
        }

        // 描画レベル
        public EmDrawLevel DrawLevel
        {
            // Read by SetSmoothingMode, which runs during Init, so a new level changes smoothing
            // only from the next Init.
            get { return drawObject.DrawLevel; }
            set { drawObject.DrawLevel = value; }
        }

        // 印刷方向に描画する場合に用紙背景を描画するかのフラグ
        public bool PrintPageBack
        {
            // Init resets it to true; when false, preview paints no white paper, head offset bands
            // or paper frame.
            get { return printPageBack; }
            set { printPageBack = value; }
        }

        // 描画オフセット
        public Point ViewPageOffset
        {
            // Added to object positions for object lists, single objects, layers and the tracker;
            // the DrawObject offset is set back to empty after each use.
            get { return viewPageOffset; }
            set { viewPageOffset = value; }
        }


        /// <summary>
        /// コンストラクタ GDI 描画コンストラクタ
        /// </summary>
        public GdiDraw()
        {
            calc = new Calc();
            drawObject = new DrawObject();

            printing = false;
            preview = false;
            desing = false;

            printObjectName =  false;
            printGridCpi = 283464L;
            printGridLpi = 283464L;
            printGridColor = Color.Black;
            drawBox.LineStyle = EmLineStyle.None;
            headOffSet = Size.Empty;
            physicalMargin = Size.Empty;
            physicalMarginSide = Size.Empty;

            // StackFrame(1) is the method that called this constructor, so the authorization check
            // runs on that caller's assembly; when it fails, useFlg stays false and the drawing
            // methods listed above do nothing.
            StackFrame stackFrame = new StackFrame(1);
            MethodBase method= stackFrame.GetMethod();
            useFlg = UsingAuthorization.CheckUsingAuthorization(method.DeclaringType.Assembly);
            
            trialText = string.Empty;
            subTitle = string.Empty;
            printPageBack = true;

            drawTracker = new DrawTracker();
        }

        // 初期化 
        public void Init(Graphics g,int scale)
        {
            // Goes through the setter, so DrawObject's rectangle is cleared as well.
            DrawRect = Rectangle.Empty;
            // graphics must be assigned before SetSmoothingMode, which returns without action
            // while it is null.
            graphics = g;
            // Point units hold between draws; page and list drawing switch to Pixel before
            // applying their transforms.
            graphics.PageUnit = GraphicsUnit.Point;

            // アンチエリアス
            SetSmoothingMode();

            // Keeps a zero scale away from Calc, DrawObject and the tracker; negative values are
            // passed on unchanged.
            if(scale == 0) scale = 1;
            calc.Init(g,scale);
            drawObject.Init(g,scale);
            objectScale = 100;

            // These print options are reset on every Init, so callers set them after calling it.
            printFrame = false;
            drawPaperFrameColor = Color.Red;
            printHeadOffSet = false;
            physicalMarginColor = Color.FromArgb(200,255,200);//薄い緑

            // Only the reference is cleared; headOffSet keeps what the last PrintGraphic
            // assignment computed.
            printGraphic = null;

            IntPtr hdc = IntPtr.Zero;
            try
            {
                hdc = g.GetHdc();
                // When both offsets are zero, physicalMargin is empty, and page drawing applies no
                // margin shift and no side margin.
                physicalMargin.Width = GetDeviceCaps(hdc,PHYSICALOFFSETX);
                physicalMargin.Height = GetDeviceCaps(hdc,PHYSICALOFFSETY);
                if(!physicalMargin.IsEmpty)
                {
                    // Right and bottom unprintable size is full paper size minus printable size
                    // minus the left or top offset; e.g. paper width 5100, HORZRES 4800, offset
                    // 150 gives 5100 - 4800 - 150 = 150 pixels.
                    physicalMarginSide.Width  = (GetDeviceCaps(hdc,PHYSICALWIDTH)  - GetDeviceCaps(hdc,HORZRES))  - physicalMargin.Width;
                    physicalMarginSide.Height = (GetDeviceCaps(hdc,PHYSICALHEIGHT) - GetDeviceCaps(hdc,VERTRES)) - physicalMargin.Height;
                }
                else
                {
                    physicalMarginSide = Size.Empty;
                }
            }
            catch
            {
            }
            finally
            {
                // The DC is given back even when GetDeviceCaps fails (no gdi32 under Mono);
                // otherwise the Graphics stays locked and every later call on it fails.
                if(hdc != IntPtr.Zero) g.ReleaseHdc(hdc);
            }
            printPageBack = true;

            // The tracker is given the same Graphics and the corrected scale.
            drawTracker.Init(g,scale);
        }
        /// <summary>
        /// 描画処理
        /// </summary>
        /// <param name="fedObj">FED描画データ</param>
        public void Draw(CxFedObject fedObj)
        {
            // Pages are not moved relative to each other here; each page's position comes from its
            // offset, added when its layers are drawn.
            if(!useFlg) return;
            if(graphics == null) return;

            // ページの描画 
            foreach(CxPage page in fedObj.PageList )
            {
                this.Draw(page);
            }
        }
        /// <summary>
        /// FED描画データのオブジェクトリストを描画する
        /// </summary>
        /// <param name="objectList"></param>
        public void DrawObjectList(CxObjectList objectList)
        {
            if(!useFlg) return;
            if(graphics == null) return;

            // Each object goes through DrawObject, which applies viewPageOffset itself and clears
            // the offset back to empty afterwards.
            drawObject.Offset = viewPageOffset;
            foreach(CxObject obj in objectList)
            {
                this.DrawObject(obj);
            }
            drawObject.Offset = Point.Empty;
        }
        /// <summary>
        /// FED描画データのオブジェクトリストを描画する
        /// </summary>
        /// <param name="objectList"></param>
        public void DrawObjectList(CxObjectList objectList,CxFedObject fedObj)
        {
            if(!useFlg) return;
            if(graphics == null) return;

            // The clone is put back at the end, undoing the rotation, margin shift and any scaling
            // applied below.
            Matrix mtx = graphics.Transform.Clone();
            // The transforms below are in device pixels, matching the values from
            // calc.TwipsToPixelX.
            graphics.PageUnit = GraphicsUnit.Pixel;
            // DrawObject is initialised again with this Graphics and Calc's scale after the unit
            // change.
            drawObject.Init(graphics,calc.GetScale());

            // Only the first page supplies paper size, margins and product flags, so fedObj needs
            // at least one page.
            CxPage  page = fedObj.PageList[0];
            objectList.Layer.Page.FedObject = fedObj;

            Size margin = physicalMargin;
            drawObject.Angle = angle;
            switch(angle)
            {
                // At 0° drawing is moved back by the physical offset on both axes, so page
                // coordinates start at the paper edge rather than the printable corner.
                case EmAngle.Angle0:
                default:
                    margin.Width  *= -1;
                    margin.Height *= -1;
                    break;
                case EmAngle.Angle90:
                    // Rotating by 90° moves the page out of view; translating by the paper height
                    // in pixels, in the rotated frame, brings it back. Only the horizontal margin
                    // is negated.
                    int height = (int)calc.TwipsToPixelX(page.GetPaperSize().Height);
                    graphics.RotateTransform(90);
                    graphics.TranslateTransform(0,-height);
                    margin.Width  *= -1;
                    break;
                case EmAngle.Angle180:
                    int width = (int)calc.TwipsToPixelX(page.GetPaperSize().Width);
                    height = (int)calc.TwipsToPixelX(page.GetPaperSize().Height);
                    graphics.RotateTransform(180);
                    graphics.TranslateTransform(-width,-height);
                    // At 180° the far corner of the paper comes first, so the right and bottom
                    // unprintable sizes from Init are used, unnegated.
                    margin = physicalMarginSide;
                    break;
                // At 270° the paper width alone moves the rotated page back, and the margin keeps
                // its sign on both axes.
                case EmAngle.Angle270:
                    width = (int)calc.TwipsToPixelX(page.GetPaperSize().Width);
                    graphics.RotateTransform(270);
                    graphics.TranslateTransform(-width,0);
                    break;
            }
            // With no physical offset no shift is made at all, including the 180° case where the
            // side margin would apply.
            if(!physicalMargin.IsEmpty)
            {
                graphics.TranslateTransform(margin.Width,margin.Height);
            }

            DrawObjectList(objectList);
            drawObject.ObjectScale = 100;
            // The overlay is drawn when SetTrial asked for it or the document header is flagged
            // Trial.
            if(drawTrialText || page.FedObject.Header.ProductFlags  == EmProductFlags.Trial)
            {
                if(trialText == string.Empty)
                {
                    AsmCopyright cpyRgt = (AsmCopyright)AsmCopyright.GetCustomAttribute(Assembly.GetExecutingAssembly(), typeof(AsmCopyright));
                    trialText = cpyRgt.Copyright;

                    AsmTarde asmTarde = (AsmTarde)AsmTarde.GetCustomAttribute(Assembly.GetExecutingAssembly(), typeof(AsmTarde));
                    subTitle = asmTarde.Trademark;
                }
                // Paper rectangle reduced by the page margins; e.g. width 11906 with left 500 and
                // right 700 gives X 500 and width 11906 - 1200 = 10706.
                Rectangle textRect = new Rectangle(Point.Empty,page.GetPaperSize());
                textRect.Offset((int)page.LeftMargin,(int)page.TopMargin);
                textRect.Width  -= (int)(page.RightMargin+page.LeftMargin);
                textRect.Height -= (int)(page.BottomMargin+page.TopMargin);
                DrawSubTitle(subTitle,calc.TwipsToPixel(textRect));
                DrawCopylite(page);
            }
            // The clone made at the start replaces the current transform; ResetClip removes every
            // clip region, including one the caller set.
            graphics.Transform.Dispose();
            graphics.Transform = mtx;
            graphics.ResetClip();
        }
        /// <summary>
        /// FEDオブジェクトを描画する
        /// </summary>
        /// <param name="obj"></param>

        public void DrawObject(CxObject obj)
        {
            if(!useFlg) return;
            if(graphics == null) return;
            // The view offset applies to this one object only and is cleared afterwards, so layer
            // drawing starts from its own offset.
            drawObject.Offset = viewPageOffset;
            drawObject.Draw(obj);
            drawObject.Offset = Point.Empty;
        }
        /// <summary>
        /// 製品名を描画する
        /// </summary>
        public void DrawSubTitle(string title,Rectangle rect)
        {
            if(!useFlg) return;
            if(graphics == null) return;

        // 描画色
            int titleWidth = (int)(rect.Width*0.3);
            // Alpha 135 keeps the green title partly transparent over page content.
            Color drawColor = Color.FromArgb(135,Color.Green);
        // 文字列書式の設定
            StringFormat format = StringFormat.GenericDefault;
            format.Alignment   = StringAlignment.Center;
            format.LineAlignment  = StringAlignment.Center;
        // 文字列が一行に入るようにフォントサイズを調整する
            int fontSize = (int)(20*calc.Scale);
            // A scale below 0.05 truncates 20 * scale to 0, and Font does not accept a zero size,
            // so nothing is drawn.
            if(fontSize <= 0)
            {
                return;
            }
            SizeF fontSizeF = graphics.MeasureString(title,new Font("Arial",fontSize),titleWidth,format);
            fontSize = (int)((titleWidth/(double)fontSizeF.Width)*20*calc.Scale);
            // A title much wider than the limit can shrink the fitted size to 0; drawing is
            // skipped then.
            if(fontSize <= 0)
            {
                return;
            }
            Font drawFont = new Font("Arial",fontSize);
            graphics.DrawString(title,drawFont,new SolidBrush(drawColor),rect,format);
            drawFont.Dispose();
        }
        /// <summary>
        /// コピーライトを描画する
        /// </summary>
        public void DrawCopylite(CxPage page)
        {
            if(!useFlg) return;
            if(graphics == null) return;

            // Nothing is drawn for a missing page or one without layers.
            if(page == null || page.LayerList.Count == 0) return;
        // 描画範囲の設定
            Rectangle textRect = calc.TwipsToPixel(new Rectangle(
                                                            COPYRIGHT_TEXT_X,
                                                            COPYRIGHT_TEXT_Y,
                                                            COPYRIGHT_TEXT_WIDTH,
                                                            COPYRIGHT_TEXT_HEIGHT));
        // 文字列書式の設定
            StringFormat format = StringFormat.GenericDefault;
            format.Alignment   = StringAlignment.Near;
            format.LineAlignment  = StringAlignment.Near;
            Font drawFont = new Font("Arial",(int)(12*calc.Scale),FontStyle.Bold|FontStyle.Italic);
            graphics.DrawString(trialText,drawFont,new SolidBrush(Color.Black),textRect,format);
            drawFont.Dispose();
        }

        /// <summary>
        /// ページを描画する
        /// </summary>
        /// <param name="page"></param>
        private void Draw(CxPage page )
        {
            if(graphics == null) return;

        // 描画するレイヤー
            int firstDrawLayer = GetFirstDrawLayer(page);

            Matrix mtx = graphics.Transform.Clone();
            graphics.PageUnit = GraphicsUnit.Pixel;
            drawObject.Init(graphics,calc.GetScale());

            Size margin = physicalMargin;
            drawObject.Angle = angle;
            switch(angle)
            {
                case EmAngle.Angle0:
                default:
                    margin.Width  *= -1;
                    margin.Height *= -1;
                    break;
                case EmAngle.Angle90:
                    int height = (int)calc.TwipsToPixelX(page.GetPaperSize().Height);
                    graphics.RotateTransform(90);
                    graphics.TranslateTransform(0,-height);
                    margin.Width  *= -1;
                    break;
                case EmAngle.Angle180:
                    int width = (int)calc.TwipsToPixelX(page.GetPaperSize().Width);
                    height = (int)calc.TwipsToPixelX(page.GetPaperSize().Height);
                    graphics.RotateTransform(180);
                    graphics.TranslateTransform(-width,-height);
                    margin = physicalMarginSide;
                    break;
                case EmAngle.Angle270:
                    width = (int)calc.TwipsToPixelX(page.GetPaperSize().Width);
                    graphics.RotateTransform(270);
                    graphics.TranslateTransform(-width,0);
                    break;
            }
            if(!physicalMargin.IsEmpty)
            {
                graphics.TranslateTransform(margin.Width,margin.Height);
            }

            // The background covers the whole paper, before the margins are taken off.
            Rectangle rectTwp = new Rectangle(Point.Empty,page.GetPaperSize());
            DrawPageBack(rectTwp,page,firstDrawLayer);

            rectTwp.Offset((int)page.LeftMargin,(int)page.TopMargin);
            rectTwp.Width  -= (int)(page.RightMargin+page.LeftMargin);
            rectTwp.Height -= (int)(page.BottomMargin+page.TopMargin);

            // Objects are clipped to the area inside the page margins, converted to pixels.
            graphics.IntersectClip(calc.TwipsToPixel(rectTwp));

            // Scaling comes after the clip, so the clip keeps its unscaled device area; DrawObject
            // gets the percentage too.
            if(objectScale != 100)
            {
                drawObject.ObjectScale = objectScale;
                if(objectScale <= 0)
                {
                    graphics.ScaleTransform(0.01f,0.01f);
                }
                else
                {
                    graphics.ScaleTransform(objectScale/100.0f,objectScale/100.0f);
                }
            }

            // -1 means no layer is visible, so only the background is drawn.
            if(firstDrawLayer > -1)
            {
                // Drawn in list order from the first opaque layer upward, so later layers paint
                // over earlier ones.
                for(int i=firstDrawLayer;i<page.LayerList.Count;i++)
                {
                    this.Draw(page.LayerList[i],rectTwp);
                }

            }

            // Reset so DrawObject does not scale later drawing; the Graphics scale set above still
            // holds until the transform is restored.
            drawObject.ObjectScale = 100;
            if(drawTrialText || page.FedObject.Header.ProductFlags  == EmProductFlags.Trial)
            {
                if(trialText == string.Empty)
                {
                    AsmCopyright cpyRgt = (AsmCopyright)AsmCopyright.GetCustomAttribute(Assembly.GetExecutingAssembly(), typeof(AsmCopyright));
                    trialText = cpyRgt.Copyright;

                    AsmTarde asmTarde = (AsmTarde)AsmTarde.GetCustomAttribute(Assembly.GetExecutingAssembly(), typeof(AsmTarde));
                    subTitle = asmTarde.Trademark;
                }
                // The product name is centred in the margin-reduced area, in pixels.
                DrawSubTitle(subTitle,calc.TwipsToPixel(rectTwp));
                DrawCopylite(page);

            }
            graphics.Transform.Dispose();
            graphics.Transform = mtx;
            graphics.ResetClip();
        }
        /// <summary>
        /// ページ背景色を描画する
        /// </summary>
        /// <param name="rect"></param>
        /// <param name="page"></param>
        /// <param name="index"></param>
        private void DrawPageBack(Rectangle rect,CxPage page,int index)
        {
            // Paints the first drawn layer's back colour if that layer is opaque, or else white
            // paper in preview; then, in preview only, the unprintable head offset bands and the
            // paper frame.
            bool isDrawBack = false;
            drawBox.FillPattern = EmFillPattern.Solid;
            drawBox.LineStyle   = EmLineStyle.None;

            // A non-empty DrawRect limits only this fill; the bands and frame below use the full
            // paper rectangle.
            if(drawRect != Rectangle.Empty)
            {
                rect.Intersect(drawRect);
            }
            drawBox.SetRectangle(rect);

            if(index > -1)
            {
                CxLayer layer = page.LayerList[index];
                if( (desing && !layer.TransparentAtDesign) || (!desing && !layer.TransparentAtPrint))
                {
                    drawBox.FillColor = layer.BackColor;
                    // Goes through the public DrawObject, so viewPageOffset applies to this fill
                    // but not to the white fill, bands or frame, which call drawObject directly.
                    this.DrawObject(drawBox);
                    isDrawBack = true;
                }
            }
            // White paper is painted only when no layer colour was.
            if(!isDrawBack && preview && printPageBack)
            {
                drawBox.FillColor = Color.White;
                drawObject.Draw(drawBox);
            }
            if(preview && printPageBack)
            {
                rect = new Rectangle(Point.Empty,page.GetPaperSize());
                if(printHeadOffSet && !headOffSet.IsEmpty)
                {
                    drawBox.FillColor = physicalMarginColor;
                    // One band per side, each as thick as the head offset; e.g. offset 360 on
                    // paper 12240 wide puts the right band at X 11880 with width 360.
                    for(int i=0;i<4;i++)
                    {
                        Rectangle dRect = rect;
                        switch(i)
                        {
                            case 0://Left
                                dRect.Width = headOffSet.Width;
                                break;
                            case 1://Top
                                dRect.Height = headOffSet.Height;
                                break;
                            case 2://Right
                                dRect.X = dRect.Right - headOffSet.Width;
                                dRect.Width = headOffSet.Width;
                                break;
                            case 3://Bottom
                                dRect.Y = dRect.Bottom - headOffSet.Height;
                                dRect.Height = headOffSet.Height;
                                break;
                        }
                        drawBox.SetRectangle(dRect);
                        drawObject.Draw(drawBox);
                    }
                }
                if(printFrame)
                {
                    drawBox.FillPattern = EmFillPattern.None;
                    drawBox.LineColor = drawPaperFrameColor;
                    drawBox.LineStyle = EmLineStyle.Solid;
                    // The frame follows the first printer's paper size when the document lists
                    // printers, otherwise the page's own size.
                    if(page.FedObject.PrinterList.Count > 0)
                    {
                        rect = new Rectangle(Point.Empty,page.FedObject.PrinterList[0].GetTwipsPaperSize());
                    }
                    else
                    {
                        rect = new Rectangle(Point.Empty,page.GetPaperSize());
                    }
                    drawBox.SetRectangle(rect);
                    drawObject.Draw(drawBox);
                }
            }
        }
        /// <summary>
        /// 最初に描画するレイヤを取得する
        /// </summary>
        /// <param name="page"></param>
        /// <returns></returns>
        private int GetFirstDrawLayer(CxPage page)
        {
            // Walks from the top layer down and stops at the first visible opaque layer; visible
            // transparent layers are passed but recorded. E.g. layer 0 opaque, 1 opaque, 2
            // transparent: 2 is recorded, 1 is recorded and stops the walk, so 1 is returned and
            // layer 0 is never drawn. With no visible layer, -1.
            int layerIndex = -1;
            for(int i=page.LayerList.Count-1;i>=0;i--)
            {
                CxLayer layer = page.LayerList[i];
                // Both branches apply the same rule, with design or print visibility and
                // transparency flags.
                if(desing)
                {

                    if(!layer.VisibleAtDesign) continue;
                    layerIndex = i;
                    if(layer.TransparentAtDesign) continue;
                    break;
                }
                else
                {
                    if(layer.VisibleAtPrint)
                    {
                        layerIndex = i;
                        if(!layer.TransparentAtPrint) break;
                    }
                }
            }
            return layerIndex;
        }
        /// <summary>
        /// 指定レイヤを描画する
        /// </summary>
        /// <param name="layer"></param>
        private void Draw(CxLayer layer,Rectangle rect)
        {
            if(graphics == null) return;
            if(desing)
            {
                // A hidden layer inside the range found by GetFirstDrawLayer is skipped here.
                if(!layer.VisibleAtDesign) return;
            }
            else
            {
                if(!layer.VisibleAtPrint) return;
            }


            // Object offset is page offset plus layer offset plus view offset, truncated to int on
            // each axis.
            Point newOff = new Point((int)(layer.Page.OffsetX+layer.OffsetX+viewPageOffset.X),
                                     (int)(layer.Page.OffsetY+layer.OffsetY+viewPageOffset.Y));
            drawObject.Offset = newOff;

            foreach(CxObject obj in layer.ObjectList)
            {
                // Invisible objects are skipped one by one as well.
                if(!obj.Visible) continue;
                drawObject.Draw(obj);
            }
            drawObject.Offset = Point.Empty;
        }

        public ExtCharManager ExtCharManager
        {
            set
            {
                // A null value is ignored, keeping the manager DrawObject already has.
                if(value != null)
                {
                    drawObject.SetExtCharManager(value);
                }
            }
        }

        #region スムージングモード設定 
/// <summary>
/// スムージングモードを設定する
/// </summary>
        private void SetSmoothingMode()
        {
            if(graphics == null) return;

            // Level2 and Level3 turn anti-aliasing off; every other level uses AntiAlias.
            switch(drawObject.DrawLevel)
            {
                case EmDrawLevel.Level2:
                case EmDrawLevel.Level3:
                    graphics.SmoothingMode = SmoothingMode.None;
                    break;
                default:
                    graphics.SmoothingMode = SmoothingMode.AntiAlias;
                    break;
            }
        }
        #endregion
        #region DrawTracker操作メソッド
        public void CreateDrawTracker()
        {
            // The new tracker is not given a Graphics or scale until the next Init.
            drawTracker = new DrawTracker();
        }

        public void DrawTracker(CxObject obj)
        {
            if(drawTracker != null)
            {
                // The tracker gets viewPageOffset before drawing obj.
                drawTracker.Offset = viewPageOffset;
                drawTracker.Draw(obj);
            }
        }

        public EmTrackerMode TrackerMode
        {
            // Reads fall back to SingleSelect and writes are ignored while there is no tracker.
            get{ return this.drawTracker != null ? drawTracker.TrackerMode : EmTrackerMode.SingleSelect;}
            set{ if(this.drawTracker != null) drawTracker.TrackerMode = value;}
        }
        #endregion



    }
}
