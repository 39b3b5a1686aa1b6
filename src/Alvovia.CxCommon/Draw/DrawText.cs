/*
 * Lays out one text field and paints it on a GDI+ surface, with wrapping, alignment,
 * shrink-to-fit, decoration lines, text effects, search highlighting and custom glyphs built from
 * stored outlines. Draw trims the field's box and loads its font sizes. CalcStringPosition then
 * resets state, builds fonts, splits and measures lines and assigns positions in twips.
 * ShrinkToFit repeats that layout at other sizes, and DrawString converts each character to pixels
 * and paints it under a rotated transform. The line lists, the DrawWord pool and its index, both
 * TextFonts and the line metrics are shared by these steps and rebuilt on every layout.
 * Init(Graphics, int) and SetDspGraphics must be called before Draw.
 */
namespace Alvovia.CxCommon.Draw
{
    using Alvovia.CxCommon.ExtChar;
    using Alvovia.CxCommon.Fed;
    using Alvovia.CxCommon.Fed.Object;
    using Alvovia.CxCommon.Draw.Text;
    using System;
    using System.Collections.Generic;
    using System.Drawing;
    using System.Drawing.Drawing2D;
    using Alvovia.CxCommon.Util;
    using Alvovia.CxCommon.WordSearch;
    using System.Globalization;

    /// <summary>
    /// Builds on DrawBase. The members g, calc, drawPen, drawBrush, drawLevel, preview, printing
    /// and Dummy are used here but declared there. Between layout steps all positions and sizes are
    /// kept in twips; only painting converts them to output pixels through realCalc.
    /// </summary>
    internal class DrawText : DrawBase
    {   
        /// <summary>
        /// Indexes into the two-element ascent array in CreateFont: slot 0 holds the half-width
        /// font and slot 1 the full-width font.
        /// </summary>
        public const int FONT_INDEX_ZEN = 1;
        public const int FONT_INDEX_HAN = 0;
        /// <summary>
        /// These three values are percentages of the decoration base height, which is the larger
        /// vertical font size times 200. GetUnderLineHeight and the line-drawing methods use them
        /// for line thickness and for the gap of a double line.
        /// </summary>
        private const int DECORATE_LINE_PERCENT = 5; // 下線、取消線の太さ
        private const int DECORATE_LINE_SEPARATE = 15; // ２重線の場合はさみ
        private const int DECORATE_LINE_BOLD = 10; // 太線	
        /// <summary>
        /// Given to calc.Init as its scale. Measuring and twip conversion through calc therefore
        /// run at this fixed value, while realCalc runs at the scale passed to Init(Graphics, int).
        /// </summary>
        private const int CALC_FONT_SIZE = 100;	// フォントの計算用サイズ
        /// <summary>
        /// Both steps are in the same units as the vertical font sizes. ShrinkToFit uses the coarse
        /// step to get the text under the box and the fine step to grow it back.
        /// </summary>
        private const int SHRINKTOFIT_SIZE = 50;	// 文字幅が"はみ出す"場合の縮小基本単位
        private const int SHRINKTOFIT_EASY_SIZE = 300;	// 文字幅が"はみ出す"場合、最初に縮小する基本単位(こちらで縮小し、その後、細かく縮小/拡大を実行する
        private const int TT_PRIM_LINE = 1;
        private const int TT_PRIM_QSPLINE = 2;
        private const int TT_PRIM_CSPLINE = 3;
        /// <summary>
        /// Byte sizes used to count through the custom glyph outline data: one point is 8 bytes, a
        /// polygon header 16 bytes and a curve record header 12 bytes.
        /// </summary>
        private const int SIZE_POINTFX = 8;
        private const int SIZE_TTPOLYGONHEADER = 16;
        private const int SIZE_TTPOLYCURVE = 12;
        /// <summary>
        /// Converts degrees to radians when ExtCharBaseOffset rotates a glyph offset.
        /// </summary>
        private const double PI = 3.141592653589793;
        /// <summary>
        /// Set by Draw on each call and read by almost every layout and paint method. Those methods
        /// therefore depend on Draw having assigned it first.
        /// </summary>
        protected CxText cxText;
        /// <summary>
        /// The field's inner box in twips after its offsets are removed. For up-to-down and
        /// down-to-up fields its width and height are swapped, so rows always run along Width and
        /// stack along Height.
        /// </summary>
        protected Rectangle textRect;
        /// <summary>
        /// Replaced by Init for each layout and again for every character in DrawString.
        /// SelectDrawString and the outline path use whichever format DrawString built last.
        /// </summary>
        private StringFormat stringFormat;
        
        /// <summary>
        /// Each TextFont serves one width class. It holds the layout font, a larger measuring font,
        /// the drawing font, the baseline offset, the width scale and the vertical-font flag.
        /// </summary>
        protected TextFont zenFont;
        protected TextFont hanFont;
        
        /// <summary>
        /// All three are in twips. CreateFont sets the line height and the largest ascent, and
        /// CreateWordLine records the widest measured character. Vertical alignment and the
        /// baseline shift in DrawString read them.
        /// </summary>
        protected float maxHight;
        protected float maxWidth;
        protected float maxAscent;
        
        /// <summary>
        /// One inner list per output row, in display order. A row is empty when its source line was
        /// blank.
        /// </summary>
        protected List<List<DrawWord>> drawWordArray;
        /// <summary>
        /// Pool of DrawWord objects that survives Init. holdListindex points at the next one to
        /// hand out, and objects past it are spare.
        /// </summary>
        protected List<DrawWord> drawWordHold;
        protected int holdListindex = 0;	// 次回設定にupdateするＩｎｄｅｘ
        /// <summary>
        /// When the matching decoration is on, each list holds one entry per row, indexed like
        /// drawWordArray. SetDrawLineX and SetDrawLineY can therefore address a row by number.
        /// </summary>
        protected List<DrawLine> drawUnderLine;
        protected List<DrawLine> drawDeleteLine;

        /// <summary>
        /// Surface used for every font metric and character measurement, separate from the surface
        /// that receives the drawing.
        /// </summary>
        protected Graphics dspGraphics;			// pagemanagerの表示用Graphics
        /// <summary>
        /// DPI of the target surface at the end of the last Draw. CreateFont recomputes the line
        /// metrics when the current target's DPI differs from it.
        /// </summary>
        private float bkGraphicDpi;

        // 外字クラス
        private ExtCharManager extCharMng = null;
        // fedからのnullblank設定(CxField.NullBlankEx)がJobUseの場合に利用する
        private bool nullBlank = false;
        /// <summary>
        /// Working font sizes for the current layout. They are loaded from CxText at each Draw and
        /// changed by ShrinkToFit. A horizontal size of zero means proportional width.
        /// </summary>
        private long zenFontVert;
        private long zenFontHorz;
        private long hanFontVert;
        private long hanFontHorz;
        /// <summary>
        /// Print angle, combined with the text angle only when custom glyphs are positioned.
        /// </summary>
        private EmAngle printAngle;
        /// <summary>
        /// When set, the characters it selects in the matching field and page are painted
        /// highlighted.
        /// </summary>
        protected SearchData searchData;
        /// <summary>
        /// Reused for the text colour and for the highlight box. Its colour is put back after each
        /// highlight box.
        /// </summary>
        private SolidBrush brush = new SolidBrush(Color.Black);
        /// <summary>
        /// Turns the value of a data field into display text, for real output and for the
        /// dummy-data preview.
        /// </summary>
        private TextFormat textFormat = new TextFormat();
        /// <summary>
        /// Converts twips to output pixels at the caller's scale, while calc works at the measuring
        /// scale.
        /// </summary>
        private Calc realCalc = new Calc();
        /// <summary>
        /// Shadow and emboss colours. They are inverted while a character is highlighted and reset
        /// to these values afterwards.
        /// </summary>
        private Color kageColor1 = Color.FromArgb(195, 195, 195);
        private Color kageColor2 = Color.FromArgb(155, 155, 155);

        // プロパティ
        public CxText CxText
        {
            get { return this.cxText; }
        }
        /// <summary>
        /// 外字マネージャ
        /// </summary>
        internal ExtCharManager ExtCharMng
        {
            get { return this.extCharMng; }
            set { extCharMng = value; }
        }

        /// <summary>
        /// nullblank指定オプション
        /// </summary>
        internal bool NullBlank
        {
            get { return this.nullBlank; }
            set { this.nullBlank = value; }
        }
        /// <summary>
        /// These are the working sizes after any shrink step, so they can differ from the sizes
        /// stored on the field.
        /// </summary>
        public long ZenFontVert
        {
            get { return this.zenFontVert; }
        }
        public long ZenFontHorz
        {
            get { return this.zenFontHorz; }
        }
        public long HanFontVert
        {
            get { return this.hanFontVert; }
        }
        public long HanFontHorz
        {
            get { return this.hanFontHorz; }
        }
        /// <summary>
        /// Exposes the live row lists. Each layout clears and refills them, and their DrawWord
        /// objects come from the shared pool.
        /// </summary>
        public List<List<DrawWord>> WordArrayList
        {
            get { return this.drawWordArray; }
        }
        public List<DrawLine> UnderLineList
        {
            get { return this.drawUnderLine; }
        }
        public List<DrawLine> DeleteLineList
        {
            get { return this.drawDeleteLine; }
        }
        public TextFont ZenFont
        {
            get { return this.zenFont; }
        }
        public TextFont HanFont
        {
            get { return this.hanFont; }
        }

        /// <summary>
        /// Print angle read only by ExtCharBaseOffset when offsetting custom glyphs.
        /// </summary>
        internal EmAngle Angle
        {
            get { return this.printAngle; }
            set { this.printAngle = value; }
        }

        /// <summary>
        /// 文字列検索用の検索データです
        /// </summary>
        internal SearchData SearchData
        {
            set { searchData = value; }
            get { return searchData; }
        }

        /// <summary>
        /// 最大の高さを返します
        /// </summary>
        public float MaxHight
        {
            get { return this.maxHight; }
        }

        /// <summary>
        /// ベースライン更新時に用いる、全体のベースラインを計算して返します
        /// （調整前のフォントの高さにおけるベースラインオフセットの最大値）
        /// </summary>
        public float MaxAscent
        {
            get { return this.maxAscent; }
        }

        #region constructor
        /// <summary>
        /// The lists are created before Init runs, because Init clears them. stringFormat is still
        /// null at that point, so Init disposes nothing.
        /// </summary>
        public DrawText()
        {
            this.zenFont = new TextFont();
            this.hanFont = new TextFont();
            printing = false;
            this.drawUnderLine = new List<DrawLine>();
            this.drawDeleteLine = new List<DrawLine>();
            this.drawWordArray = new List<List<DrawWord>>();
            this.drawWordHold = new List<DrawWord>();
            this.holdListindex = 0;
            this.cxText = null;
            searchData = null;

            this.maxHight = 0f;
            this.Init();
        }

        /// <summary>
        /// The finalizer releases the brush and all GDI+ fonts this instance created, because no
        /// Dispose method is exposed.
        /// </summary>
        ~DrawText()
        {	
            this.brush.Dispose();

            if (this.zenFont.textFont != null)
            {
                this.zenFont.textFont.Dispose();
            }
            if (this.hanFont.textFont != null)
            {
                this.hanFont.textFont.Dispose();
            }
            if (this.drawWordArray != null)
            {
                this.drawWordArray.Clear();
            }
            if (this.drawUnderLine != null)
            {
                this.drawUnderLine.Clear();
            }
            if (this.drawDeleteLine != null)
            {
                this.drawDeleteLine.Clear();
            }
            if (this.drawWordHold != null)
            {
                this.drawWordHold.Clear();
            }
            if (this.zenFont.calcFont != null)
            {
                this.zenFont.calcFont.Dispose();
            }
            if (this.hanFont.calcFont != null)
            {
                this.hanFont.calcFont.Dispose();
            }
            if (this.zenFont.realFont != null)
            {
                this.zenFont.realFont.Dispose();
            }
            if (this.hanFont.realFont != null)
            {
                this.hanFont.realFont.Dispose();
            }
        }
        #endregion

        /// <summary>
        /// Must be set before Draw, because every font metric and character measurement is taken on
        /// this surface.
        /// </summary>
        public void SetDspGraphics(Graphics g)
        {
            dspGraphics = g;
        }

        /// <summary>
        /// Prepares both converters on the target surface: calc at the fixed measuring scale and
        /// realCalc at the given scale.
        /// </summary>
        internal override void Init(Graphics graphics, int scale)
        {
            this.g = graphics;
            this.calc.Init(this.g, CALC_FONT_SIZE);
            this.realCalc.Init(this.g, scale);
        }

        /// <summary>
        /// Resets the layout but keeps the pool. Rows and decoration entries are cleared and
        /// holdListindex returns to 0, so the next layout reuses pooled DrawWord objects from the
        /// start.
        /// </summary>
        private void Init()
        {
            this.maxWidth = 0f;
            if (this.stringFormat != null)
            {
                this.stringFormat.Dispose();
            }

            // A fresh typographic format is cloned for each layout, since drawing changes its
            // flags and alignment.
            this.stringFormat = (StringFormat)StringFormat.GenericTypographic.Clone();

            this.drawUnderLine.Clear();
            this.drawDeleteLine.Clear();
            foreach (List<DrawWord> list in drawWordArray)
            {
                list.Clear();
            }
            this.drawWordArray.Clear();
            this.holdListindex = 0;
        }

        /// <summary>
        /// Runs layout and painting together.
        /// </summary>
        internal override void Draw(CxObject obj)
        {
            this.Draw(obj, true);
        }

        /// <summary>
        /// With drawFlg false, layout and any shrink still run and their results stay readable
        /// through WordArrayList and the line lists, but nothing is painted.
        /// </summary>
        internal void Draw(CxObject obj, bool drawFlg)
        {
            // Any object that is not a CxText returns at once, and the previous layout stays as it
            // was.
            if (obj == null || !(obj is CxText))
            {
                return;
            }

            this.cxText = (CxText)obj;
            // A zero font height means nothing can be measured, so the field is skipped before any
            // state is reset.
            if (this.cxText.ZenFontVert == 0L || this.cxText.HanFontVert == 0L)
            {
                return;
            }

            this.Init();

            // Any exception raised inside this block is caught and ignored, so Draw returns
            // normally.
            try
            {
                // 文字を配置出来るRECTANGLEを求める
                this.textRect = this.cxText.GetRectangle();
                // The inner offsets are removed first. For up/down directions, width and height
                // are swapped so layout always runs along the width.
                this.textRect.Offset((int)this.cxText.OffsetLeft, (int)this.cxText.OffsetTop);
                // For example, a 1000 by 500 box with offsets left 10, top 20, right 30 and bottom
                // 40 moves by (10, 20) and becomes 960 by 440.
                this.textRect.Height -= (int)(this.cxText.OffsetBottom + this.cxText.OffsetTop);
                this.textRect.Width -= (int)(this.cxText.OffsetRight + this.cxText.OffsetLeft);
                if ((this.cxText.Direction == EmDirection.DownToUp) ||
                    (this.cxText.Direction == EmDirection.UpToDown))
                {
                    // After the swap, the layout steps below see a box whose width is the length
                    // of the field along its reading direction.
                    this.textRect.Size = new Size(this.textRect.Height, this.textRect.Width);
                }

                // CxTextからのフォントサイズを用いてDrawWordArrayを作成（または取得）し、
                // DrawWordArrayに含まれるFont、DrawWord、及びこれら用のGraphicsPathを作成
                // 表示桁数溢れ対応する為にCxDataが持っているFontサイズを利用する
                this.SetFontSizeByCxText();
                // 座標を求める
                this.CalcStringPosition(this.textRect);

                // 表示する文字列がない場合、これ以下の処理は不要
                if (this.drawWordArray.Count == 0)
                {
                    // An empty or blank value leaves no rows, so neither shrinking nor painting is
                    // needed.
                    return;
                }

                // (文字縦)が空欄の場合はシュリンクは使用できない
                if (this.cxText.ShrinkToFit && this.cxText.DefaultPitch)
                {
                    // ShrinkToFit relays the text itself, so the positions computed just above are
                    // replaced when it changes the sizes.
                    this.ShrinkToFit(this.textRect);
                }

                // Everything below only paints. The layout above has already been completed in
                // twips.
                if (drawFlg)
                {
                    // 画面表示時の座標補正
                    // 文字列出力先のデータが属するレイアウトにトリミング矩形が設定されている場合
                    // 矩形を再計算できるようにして矩形を再設定する
                    Rectangle drawRct = this.textRect;
                    // For data inside a list, the clip is cut to the list's visible rectangle so
                    // rows past the trimming edge are not drawn.
                    if (this.cxText is CxData && ((CxData)this.cxText).ParentList != null)
                    {
                        // For example, a visible right edge of 5000 and a drawing right edge of
                        // 5600 reduce the clip width by 600.
                        CxData data = (CxData)this.cxText;
                        Rectangle rec = data.ParentList.GetVisibleRectangle();
                        if (rec.Right < drawRct.Right)
                        {
                            drawRct.Width -= (drawRct.Right - rec.Right);
                        }

                        if (rec.Bottom < drawRct.Bottom)
                        {
                            drawRct.Height -= (drawRct.Bottom - rec.Bottom);
                        }
                    }
                    if ((this.cxText.Direction == EmDirection.DownToUp) ||
                        (this.cxText.Direction == EmDirection.UpToDown))
                    {
                        // drawRct takes textRect's size with its sides swapped back. For up and
                        // down fields the clip therefore uses the box's size as it lies on the
                        // page before rotation.
                        drawRct.Size = new Size(this.textRect.Height, this.textRect.Width);
                    }

                    // The clip is built in output pixels, because IntersectClip works in the
                    // surface's own units.
                    RectangleF region = this.realCalc.TwipsToPixelF(drawRct);
                    if (this.preview)
                    {
                        // In preview, the origin is floored to whole pixels and the clip is
                        // widened. This hides the one- and two-pixel guide lines drawn around
                        // fields.
                        region.X -= (float)(region.X - Math.Floor(region.X));
                        // For example, an origin of (12.6, 7.3) becomes (12, 7) before the
                        // one-pixel shift to the left.
                        region.Y -= (float)(region.Y - Math.Floor(region.Y));
                        // ＰＭ、ＦＤをＦＥＤ上に表示する時のブルーライン消し防止
                        // ブルーラインは上下1dot、左右2dot部分を描画するので、Offsetして見えなくする
                        region.X -= 1;
                        region.Width += 2;
                        // VerticalAlignmentが上または均等の場合のみ高さにプラスする
                        if (this.cxText.VerticalAlignment == EmVerAlign.Top
                            || this.cxText.VerticalAlignment == EmVerAlign.Even)
                        {
                            region.Height += 1;
                        }
                    }

                    // 使用する文字列出力用のエリアの設定を行う
                    Region saveClip = g.Clip;
                    // The clip is intersected, not replaced, so any clip the caller already set
                    // still applies. saveClip restores it afterwards.
                    this.g.IntersectClip(region);

                    // textRectの値で文字列出力位置の座標値を作成していくので、
                    // graphicsをCxTextで指定された回転角の状態に設定する
                    RectangleF rotateCenter = realCalc.TwipsToPixelF(this.textRect);
                    // The graphics are rotated about the box so the layout, computed in unrotated
                    // coordinates, comes out in the field's direction. The transform and clip are
                    // restored afterwards.
                    Matrix matrix = this.g.Transform;
                    // Each rotation centre is chosen so the rotated layout box lands on the
                    // field's box. For UpToDown, the layout's top-left corner lands on the box's
                    // top-right corner, so rows run downward and stack leftward.
                    switch (cxText.Direction)
                    {
                        case EmDirection.LeftToRight:
                            matrix.RotateAt(0, new PointF(rotateCenter.X, rotateCenter.Y));
                            break;
                        case EmDirection.UpToDown:
                            matrix.RotateAt(90, new PointF(rotateCenter.X + rotateCenter.Height / 2, rotateCenter.Y + rotateCenter.Height / 2));
                            break;
                        case EmDirection.RightToLeft:
                            matrix.RotateAt(180, new PointF(rotateCenter.X + rotateCenter.Width / 2, rotateCenter.Y + rotateCenter.Height / 2));
                            break;
                        case EmDirection.DownToUp:
                            matrix.RotateAt(270, new PointF(rotateCenter.X + rotateCenter.Width / 2, rotateCenter.Y + rotateCenter.Width / 2));
                            break;
                    }

                    // 保持しているGraphicsの状態を回避しておく
                    Matrix beforeTransfrom = g.Transform.Clone();
                    // g.Transform returns a copy, so the rotation only takes effect when it is
                    // assigned back here.
                    g.Transform = matrix;
                    // 文字列の出力
                    this.DrawString();

                    // 上線、下線の出力
                    if ((this.cxText.UnderLine != EmDecorateLine.None) ||
                        (this.cxText.DeleteLine != EmDecorateLine.None))
                    {
                        // Decoration thickness and the double-line gap are derived from the larger
                        // of the two font sizes: 15% of it for the gap.
                        float maxFontHight = Math.Max(this.zenFontVert, this.hanFontVert) * 200;
                        // For example, a larger vertical size of 10 gives a base height of 2000
                        // twips and a double-line gap of 300 twips before the conversion.
                        float doubleLineDistance = (maxFontHight * DrawText.DECORATE_LINE_SEPARATE / 100f);
                        doubleLineDistance = this.calc.TwipsToPixelX(doubleLineDistance);

                        // Level2 paints the lines with floating-point coordinates. Other levels
                        // round each end point to whole pixels.
                        EmDrawLevel type = this.drawLevel;

                        if (type == EmDrawLevel.Level2)
                        {
                            this.DrawDeleteLineLv2(maxFontHight, doubleLineDistance);
                            this.DrawUnderLineLv2(maxFontHight, doubleLineDistance);
                        }
                        else
                        {
                            this.DrawDeleteLine(maxFontHight, doubleLineDistance);
                            this.DrawUnderLine(maxFontHight, doubleLineDistance);
                        }
                    }

                    // 描画が終わったので、Matrix、Clipを元に戻しておく
                    matrix.Dispose();
                    // The transform and clip go back to their state before this field, so the next
                    // field draws on an unchanged surface.
                    this.g.Transform = beforeTransfrom;
                    g.Clip = saveClip;
                }

                // 親データのレイアウトのDpiが取得できたら、そのDpiで描画情報を都度更新するために保持しておく
                bkGraphicDpi = this.g.DpiX;
            }
            catch
            {
            }
        }

        /// <summary>
        /// Two-pass shrink. First, the font is reduced in steps of 300 until the text fits or can
        /// shrink no further. Then it grows back in steps of 50, up to 6 times, and stops one step
        /// before overflowing. For example, 1000 shrinks to 700, then grows to 750 and 800; if 850
        /// overflows, it returns to 800. Only a fit result is written back to CxText.
        /// </summary>
        private void ShrinkToFit(Rectangle recalcRect)
        {
            // A box that fits from the start is never enlarged. Growth only happens after at least
            // one shrink step.
            bool isFit = this.WithinRectangle();
            if (!isFit) // 文字列出力エリアに出ているので、広げます
            {
                while (true)
                {
                    // Reached after a coarse shrink made the text fit. The fine pass below then
                    // grows it back as far as it still fits.
                    if (isFit)
                    {
                        const int RP_COUNT = 6;	// Shrink値を拡大する検索の上限(=6回固定)
                        for (int i = 0; i < RP_COUNT; ++i)
                        {
                            // Each step relays all the text, because wrapping and row count can
                            // change with size.
                            this.PlusFontSize(SHRINKTOFIT_SIZE);
                            this.CalcStringPosition(recalcRect);
                            isFit = this.WithinRectangle();
                            if (!isFit)
                            {
                                this.MinusFontSize(SHRINKTOFIT_SIZE);
                                this.CalcStringPosition(recalcRect);
                                break;
                            }
                        }
                        // The fitted sizes are stored on CxText, so the next Draw starts from them
                        // through SetFontSizeByCxText instead of repeating the search.
                        this.SetFontSizeForCxText();
                        // Without this break the loop would shrink again from the fitted size.
                        break;
                    }
                    else
                    {
                        // Each coarse step shrinks all four sizes together and relays the text
                        // before fit is checked again.
                        if (this.MinusFontSize(SHRINKTOFIT_EASY_SIZE))
                        {
                            this.CalcStringPosition(recalcRect);
                            isFit = this.WithinRectangle();
                        }
                        else
                        {
                            // MinusFontSize refused (a size would reach zero), so the text is left
                            // overflowing and nothing is stored.
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// 描画エリアに収まっているかを確認します
        /// </summary>
        /// <returns>収まっている場合にはTrue</returns>
        private bool WithinRectangle()
        {
            bool isFit = true;
            // Rows stack on textRect's height. Equality counts as overflow, so text that exactly
            // fills the box still shrinks.
            float realListWidth = this.drawWordArray.Count * this.maxHight; // 1行の横幅
            // For 90 and 270 degree text the row thicknesses are summed from each row's widest
            // character, so rows of different sizes are each counted correctly.
            if ((this.cxText.Angle == EmAngle.Angle90) || (this.cxText.Angle == EmAngle.Angle270))
            {
                realListWidth = 0;
                for(int i=0;i<drawWordArray.Count;i++)
                {
                    // For 90/270 degree text each row's thickness is its widest character, not the
                    // common line height.
                    realListWidth += this.GetMaxFontWidth(drawWordArray[i]);		// 1行の横幅={各桁の中で最大文字高さの合計}
                }
            }
            // Rows are checked first. If they already overflow the height, the per-row widths are
            // not examined.
            if (this.textRect.Height <= realListWidth)
            {
                isFit = false;
            }
            else
            {
                // Every non-empty row must be shorter than the box width. The first row that is
                // too long ends the check.
                foreach (List<DrawWord> drawWordList in this.drawWordArray)
                {
                    if (drawWordList.Count == 0)
                    {
                        continue;
                    }

                    // The row length uses the same rules as alignment, so fixed-pitch rows are
                    // measured by pitch and not by glyph width.
                    float realLineWidth = this.GetTotalWidth(this.cxText, drawWordList);	// 1行の高さ
                    if (this.textRect.Width <= realLineWidth)
                    {
                        isFit = false;
                        break;
                    }
                }
            }

            return isFit;
        }

        #region フォント関係処理
        /// <summary>
        /// Only the working sizes change. Callers must run CalcStringPosition again for the new
        /// size to affect the layout.
        /// </summary>
        public void PlusFontSize(long value)
        {

            // フォント情報のUpdate
            // zenFontHorz=0(固定ピッチ指定なし)時には何もしない
            if (this.zenFontHorz > 0L)
            {
                // Horizontal sizes scale in proportion to the vertical step, so the aspect ratio
                // is kept. A zero horizontal size means proportional pitch and stays zero.
                this.zenFontHorz = this.zenFontHorz + (long)(this.zenFontHorz * ((double)value / this.zenFontVert));
            }

            // For example, a full-width horizontal size of 140 with a vertical size of 700 and a
            // step of 50 grows to 140 + 140 * 50 / 700 = 150. The half-width size is scaled only
            // while its vertical size exceeds the step.
            if (this.hanFontVert > value)
            {
                this.hanFontHorz = this.hanFontHorz + (long)(this.hanFontHorz * ((double)value / this.hanFontVert));
            }
            this.zenFontVert += value;
            this.hanFontVert += value;
        }

        /// <summary>
        /// Returns false without changing anything when a step would bring any vertical size, or
        /// any non-zero horizontal size, to zero or below. For example, a vertical size of 300 with
        /// a step of 300 is refused.
        /// </summary>
        public bool MinusFontSize(long value)
        {
            // フォント情報のUpdate
            if (this.zenFontVert <= value || this.hanFontVert <= value)
            {
                return false;
            }
            // Proportional horizontal sizes are zero, so they are exempt from this limit.
            if ((this.zenFontHorz != 0L && this.zenFontHorz <= value) ||
                (this.hanFontHorz != 0L && this.hanFontHorz <= value))
            {
                return false;
            }

            // フォント情報のUpdate
            // ZenFontHorz値ゼロの場合は固定ピッチ以外
            if (this.zenFontHorz > 0L && this.zenFontHorz > value)
            {
                // Proportional reduction. For example, horz 200, vert 1000 and a step of 300 give
                // 200 - 200 * 0.3 = 140.
                this.zenFontHorz = this.zenFontHorz - (long)(this.zenFontHorz * ((double)value / this.zenFontVert));
            }
            if (this.hanFontHorz > 0L && this.hanFontHorz > value)
            {
                this.hanFontHorz = this.hanFontHorz - (long)(this.hanFontHorz * ((double)value / this.hanFontVert));
            }
            if(this.zenFontVert > value)
            {
                this.zenFontVert -= value;
            }
            if(this.hanFontVert > value)
            {
                this.hanFontVert -= value;
            }
            return true;
        }

        /// <summary>
        /// CxTextにて保持しているフォントサイズ情報からFontSizeを更新します
        /// （ShrinkTOFitの指定を加味した設定となっています）
        /// </summary>
        private void SetFontSizeByCxText()
        {
            // A stored shrink size of -1 means no fitted size has been saved yet, so the designed
            // sizes are used.
            if (!this.cxText.ShrinkToFit || this.cxText.ShrinkZenFontVert == -1L)
            {
                // The designed sizes are used whenever shrinking is off, so a stored shrink result
                // has no effect on a field without ShrinkToFit.
                this.zenFontVert = this.cxText.ZenFontVert;
                this.zenFontHorz = this.cxText.ZenFontHorz;
                this.hanFontVert = this.cxText.HanFontVert;
                this.hanFontHorz = this.cxText.HanFontHorz;
            }
            else
            {
                this.zenFontVert = this.cxText.ShrinkZenFontVert;
                this.zenFontHorz = this.cxText.ShrinkZenFontHorz;
                this.hanFontVert = this.cxText.ShrinkHanFontVert;
                this.hanFontHorz = this.cxText.ShrinkHanFontHorz;
            }
        }

        /// <summary>
        /// CxTextにFontSizeを設定します
        /// （ShrinkTOFitの指定を設定するようになっています）
        /// </summary>
        private void SetFontSizeForCxText()
        {
            // Storing the fitted sizes lets later Draw calls skip the search. SetFontSizeByCxText
            // reads these four values back.
            this.cxText.ShrinkZenFontVert = this.zenFontVert;
            this.cxText.ShrinkZenFontHorz = this.zenFontHorz;
            this.cxText.ShrinkHanFontVert = this.hanFontVert;
            this.cxText.ShrinkHanFontHorz = this.hanFontHorz;
        }

        /// <summary>
        /// Returns true when the fonts were rebuilt and false when the cached font already matches
        /// the name, size, style and vertical flag. CreateFont uses the result to decide whether
        /// line metrics need recomputing.
        /// </summary>
        private bool SetTextFont(ref TextFont textFont, int fontNo, long vert, FontStyle style)
        {
            // The font is looked up by number in the document's font list, and the size is vert /
            // 100 times calc.Scale. For example, vert 1050 at a scale of 1 gives 10.5.
            bool fontFlg = true;
            //フォント取得
            CxFont cxFont = this.cxText.Layer.Page.FedObject.FontList.GetCxFont(fontNo);
            //フォントサイズはcalcのScaleを使って調整します
            float size = (float)vert / 100f * (float)calc.Scale / 1f;
            // A font name that starts with '@' selects the vertical-writing variant. The measuring
            // and drawing code swaps width and height for it.
            bool verticalFont = cxFont.Name[0] == '@';

            //ゼン角
            //すでにフォントが定義されていて、定義に変更がない場合、フォントの変更を行わない
            if ((textFont.textFont) != null
                && (textFont.textFont.Name == cxFont.Name)
                && textFont.textFont.Size == size
                && textFont.textFont.Style == style
                && textFont.verticalFont == verticalFont)
            {
                // Only textFont is compared. The measuring font is always rebuilt together with
                // it, so it matches too.
                fontFlg = false;
            }

            if (fontFlg == true)
            {
                string fontFamilyName = cxFont.Name;
                // The legacy bitmap face name is mapped to its TrueType equivalent, which GDI+ can
                // instantiate.
                if (fontFamilyName == "MS Sans Serif")
                {
                    fontFamilyName = "Microsoft Sans Serif";
                }
                // The old fonts are released before new ones are assigned. realFont is built again
                // later in CreateFont from the new textFont.
                if ((textFont.textFont) != null)
                {
                    textFont.textFont.Dispose();
                }
                if ((textFont.calcFont) != null)
                {
                    textFont.calcFont.Dispose();
                }
                if ((textFont.realFont) != null)
                {
                    textFont.realFont.Dispose();
                }

                textFont.textFont = new Font(fontFamilyName, size, style);
                // The measuring font is the smallest whole multiple of the size near 100, so
                // measurements keep precision at small sizes and scale back exactly. For example,
                // 12 gives (long)(8.33 + 0.9) = 9, and 9 * 12 = 108. Sizes above 1000 give 0 and
                // fall back to the size itself.
                float calcFontSize = ((long)((100f / size) + 0.9)) * size;
                if (calcFontSize == 0)
                {
                    calcFontSize = size;
                }
                textFont.calcFont = new Font(fontFamilyName, calcFontSize, style);
                // The measuring font's height is cached because GetWordsWidth sizes its layout box
                // from it.
                textFont.calcFontHeight = textFont.calcFont.Height;
                // The vertical flag is stored with the font, so the cache check above notices a
                // switch between vertical and horizontal faces.
                textFont.verticalFont = verticalFont;
            }
            return fontFlg;
        }

        /// <summary>
        /// フォントを取得、又は新規作成します
        /// </summary>
        /// <param name="graphics"></param>
        /// <param name="original"></param>
        /// <param name="scale"></param>
        private void CreateFont(Graphics graphics, Graphics original, double scale)
        {
            // CxTextの情報を設定する
            FontStyle fontstyle = FontStyle.Regular;
            // Bold and italic are combined into one style, which both width classes share.
            if (cxText.Bold)
            {
                fontstyle |= FontStyle.Bold;
            }
            if (cxText.Italic)
            {
                fontstyle |= FontStyle.Italic;
            }

            //フォント取得
            bool zenFlg = this.SetTextFont(ref this.zenFont, (int)cxText.ZenFontNo, this.zenFontVert, fontstyle);
            // Both calls must run. Combining them with a short-circuit would skip rebuilding the
            // half-width font whenever the full-width one changed.
            bool hanFlg = this.SetTextFont(ref this.hanFont, (int)cxText.HanFontNo, this.hanFontVert, fontstyle);

            // Metrics are recomputed when either font changed or the target DPI differs from the
            // last drawn DPI.
            if (zenFlg || hanFlg || original.DpiX != this.bkGraphicDpi)
            {
                // ゼン角、半身から最大のアセンド、フォント高さ、基準となるフォントを決める
                
                float[] lineHalfLeading = new float[2];
                // The ascent of each width class is taken on the measuring surface, from its
                // family's design units scaled to that surface's line height.
                for (int i = 0; i < 2; ++i)
                {
                    Font font = (i == FONT_INDEX_HAN) ? this.hanFont.textFont : this.zenFont.textFont;
                    float lineSpacingPixel = font.GetHeight(graphics);
                    int lineSpacing = font.FontFamily.GetLineSpacing(font.Style);
                    int ascent = font.FontFamily.GetCellAscent(font.Style);
                    // Ascent in pixels is the line height times cellAscent / lineSpacing from the
                    // family's design units.
                    lineHalfLeading[i] = lineSpacingPixel * ascent / lineSpacing;
                }

                // ベースラインのオフセットをリセット
                this.zenFont.baseLineOffset = 0f;
                // Offsets are reset before being recomputed, so a font that is no longer the
                // shorter one does not keep an old shift.
                this.hanFont.baseLineOffset = 0f;

                // When both fonts have the same height, neither is shifted and the half-width
                // ascent is used.
                this.maxAscent = lineHalfLeading[FONT_INDEX_HAN];
                // ゼン角の方が高い場合
                if (this.hanFont.textFont.Height < this.zenFont.textFont.Height)
                {
                    // The shorter font is pushed down by the ascent difference so both share one
                    // baseline. For example, ascents of 20 and 16 pixels shift the half-width font
                    // by 4.
                    this.hanFont.baseLineOffset = lineHalfLeading[FONT_INDEX_ZEN] - lineHalfLeading[FONT_INDEX_HAN];
                    // The shift is measured on the display surface and rescaled to the target. For
                    // example, a 96 dpi display and a 600 dpi target multiply it by 6.25.
                    this.hanFont.baseLineOffset *= original.DpiX / graphics.DpiX;
                    this.maxAscent = lineHalfLeading[FONT_INDEX_ZEN];
                }

                // 半角の方が高い場合
                if (this.zenFont.textFont.Height < this.hanFont.textFont.Height)
                {
                    this.zenFont.baseLineOffset = lineHalfLeading[FONT_INDEX_HAN] - lineHalfLeading[FONT_INDEX_ZEN];
                    this.zenFont.baseLineOffset *= original.DpiX / graphics.DpiX;
                    this.maxAscent = lineHalfLeading[FONT_INDEX_HAN];
                }

                this.maxAscent *= original.DpiX / graphics.DpiX;

                // ゼン角のほうが縦幅が大きい場合
                if (this.hanFont.textFont.Height < this.zenFont.textFont.Height)
                {
                    // Line height is measured on a sample character at the measuring size, then
                    // scaled back to the real size by textFont.Size / calcFont.Size.
                    DrawWord drawWord = this.CreateDrawWord(this.dspGraphics, "Ｍ");
                    // The sample is measured with the measuring font. Multiplying by textFont.Size
                    // / calcFont.Size brings it back to layout size; for example, a measured
                    // height of 117 with sizes 12 and 108 gives 13.
                    this.maxHight = drawWord.hight * this.zenFont.textFont.Size / this.zenFont.calcFont.Size;
                }
                else
                {
                    DrawWord drawWord = this.CreateDrawWord(this.dspGraphics, "m");
                    this.maxHight = drawWord.hight * this.hanFont.textFont.Size / this.hanFont.calcFont.Size;
                }

                // 互換表示での表示補正がgraphicsのDpiに依存しているので、
                // SetFontParameterで取得した解像度に依存しないように直す
                this.maxHight *= original.DpiX / graphics.DpiX;

                // All metrics are stored in twips from here on; drawing converts them back to
                // pixels.
                this.zenFont.baseLineOffset = this.calc.PixelToTwipsX(this.zenFont.baseLineOffset);
                this.hanFont.baseLineOffset = this.calc.PixelToTwipsX(this.hanFont.baseLineOffset);
                this.maxAscent = this.calc.PixelToTwipsX(this.maxAscent);
                this.maxHight = this.calc.PixelToTwipsX(this.maxHight);
            }

            // For example, a full-width horizontal size of 800 with a vertical size of 1000 gives
            // a width scale of 0.8. A zero horizontal size keeps the natural width.
            this.zenFont.widthScale = 1f;
            if (this.zenFontHorz != 0L)
            {
                this.zenFont.widthScale = (float)this.zenFontHorz / this.zenFontVert;
            }

            this.hanFont.widthScale = 1f;
            if (this.hanFontHorz != 0L)
            {
                // Half-width horizontal size is doubled because a half-width cell is nominally
                // half as wide as it is tall. For example, horz 50 with vert 100 gives a scale of
                // 1.0.
                this.hanFont.widthScale = (float)this.hanFontHorz / this.hanFontVert * 2;
            }

            // Previous drawing fonts are released first. DrawWords from this layout take their
            // font from realFont through GetNewDrawWord.
            if (this.hanFont.realFont != null)
            {
                this.hanFont.realFont.Dispose();
            }
            if (this.zenFont.realFont != null)
            {
                this.zenFont.realFont.Dispose();
            }
            // realFont is textFont rescaled from the calc scale to the output scale, sized in the
            // output's pixels (Mono sizes a point font by the screen's resolution, whatever the
            // device). It is rebuilt on every call because it depends on realCalc.
            this.hanFont.realFont = new Font(this.hanFont.textFont.Name, (float)(this.hanFont.textFont.Size * this.realCalc.Scale / this.calc.Scale * this.realCalc.DpiY / 72), this.hanFont.textFont.Style, GraphicsUnit.World);
            this.zenFont.realFont = new Font(this.zenFont.textFont.Name, (float)(this.zenFont.textFont.Size * this.realCalc.Scale / this.calc.Scale * this.realCalc.DpiY / 72), this.zenFont.textFont.Style, GraphicsUnit.World);
        }
        #endregion

        /// <summary>
        /// 文字列出力位置算出
        /// </summary>
        /// <param name="recalcRect"></param>
        private void CalcStringPosition(Rectangle recalcRect)
        {
            // Every call relays the text from scratch. Init clears the rows and rewinds the pool,
            // so ShrinkToFit can call this repeatedly without piling up rows.
            this.Init();

            //描画用ワード構造体配列を作成
            this.CreateDrawWordArray(g);
            // CreateDrawWordArray also builds the fonts, so with no text the fonts and metrics
            // from the previous layout are left in place.
            if (this.drawWordArray.Count == 0)
            {	
                return;	// 文字列がＮＵＬＬの場合は、以下の処理は不要
            }
            // 下線の場合、Y座標は文字列が決定した時点のものであり、ここでは最初のチェックのみ行っておく
            if ((this.cxText.UnderLine != EmDecorateLine.None) || (this.cxText.DeleteLine != EmDecorateLine.None))
            {
                // One empty entry per row is added now. SetAlignment and SetVerticalAlignment then
                // fill in the coordinates by row index.
                for (int i = 0; i < this.drawWordArray.Count; i++)
                {
                    if (this.cxText.UnderLine != EmDecorateLine.None)
                    {
                        this.drawUnderLine.Add(new DrawLine(new Point(), new Point()));
                    }
                    if (this.cxText.DeleteLine != EmDecorateLine.None)
                    {
                        this.drawDeleteLine.Add(new DrawLine(new Point(), new Point()));											
                    }
                }										
            }

            //文字X座標、文字Y座標決定(右つめ、センタリング、均等割付、左詰め)
            SetAlignment(this.cxText);
            //文字列全体のY座標決定(中央ぞろえ、底そろえ、上そろえ)
            SetVerticalAlignment(this.cxText);			
        }
        
        /// <summary>
        /// Returns the advance one character adds along the row when deciding where to wrap. Rows
        /// at 90 or 270 degrees advance by character height, and fixed-pitch rows by the pitch of
        /// the character's width class.
        /// </summary>
        private float GetWordWidht(CxText text, DrawWord drawWord)
        {
            float width = drawWord.width;

            if (text.DefaultPitch)
            {
                if ((text.Angle == EmAngle.Angle90) || (text.Angle == EmAngle.Angle270))
                {
                    width = drawWord.hight;
                }
            }
            else
            {
                // With a fixed pitch, each character advances by the configured pitch of its width
                // class instead of its measured width.
                width = drawWord.zenFontFlg ? text.ZenFontPitch : text.HanFontPitch;
            }

            // The result is in twips, because CreateWordLine converts the character's size before
            // calling this.
            return width;
        }

        /// <summary>
        /// Returns one region per UTF-16 unit of words, each bounding that unit in measuring-font
        /// pixels. A surrogate pair therefore yields two regions, which the callers add together.
        /// </summary>
        private Region[] GetWordsWidth(Graphics graphics,  string words, TextFont textFont)
        {
            StringFormat stringFormat = (StringFormat)System.Drawing.StringFormat.GenericTypographic.Clone();
            if (textFont.verticalFont)
            {
                stringFormat.FormatFlags |= StringFormatFlags.DirectionVertical;
            }

            // TFA側で、tabは1Byteだと勘違いしているので、そのバグと同じように動作させる。
            string wordsChars = string.Empty;
            // Each tab is measured as the letter 'i'. The character ranges still use the original
            // length, which is unchanged by this replacement.
            foreach (char character in words)
            {
                if (character.ToString() == "\t")
                {
                    wordsChars += "i";
                }
                else
                {
                    wordsChars += character.ToString();
                }
            }

            // One character range per character gives a per-character box. GDI+ limits the number
            // of ranges per call, so callers split runs at 30 characters.
            CharacterRange[] characterRange = new CharacterRange[words.Length];
            // For example, "ab" gets the ranges (0,1) and (1,1), and the measured string becomes
            // "aba".
            for (int i = 0; i < characterRange.Length;i++ )
            {
                characterRange[i] = new CharacterRange(i, 1);
            }
            stringFormat.SetMeasurableCharacterRanges(characterRange);
            // A wide one-line layout box (4 heights per character, 2 heights tall) keeps the
            // measurement from wrapping.
            RectangleF rect = new RectangleF(0, 0, textFont.calcFontHeight * 4 * words.Length, textFont.calcFontHeight * 2);

            // A trailing 'a' is appended so trailing spaces are not trimmed out of the
            // measurement. It has no range of its own.
            Region[] regions = graphics.MeasureCharacterRanges(wordsChars + "a", textFont.calcFont, rect, stringFormat);
            // The cloned format is released here. The returned regions do not depend on it.
            stringFormat.Dispose();

            return regions;
        }
        #region DrawWordに関する処理

        /// <summary>
        /// Hands out the next pooled DrawWord and fills it for this character. Its drawing font is
        /// realFont and its vertical offset is the font's baseline offset.
        /// </summary>
        private DrawWord GetNewDrawWord(string word, TextFont textFont, bool zenFlg)
        {
            DrawWord drawWord;
            // DrawWord objects are reused from drawWordHold by a running index that Init resets,
            // so repeated layouts do not allocate new words.
            if (this.holdListindex < this.drawWordHold.Count)
            {
                drawWord = this.drawWordHold[this.holdListindex];
            }
            else
            {
                drawWord = new DrawWord();
                this.drawWordHold.Add(drawWord);
            }

            // The width class is passed as 1 for full-width and 0 for half-width, matching the
            // FONT_INDEX constants.
            drawWord.SetDrawWord(word, textFont.realFont, textFont.baseLineOffset, zenFlg ? 1 : 0);
            // The custom-glyph flag is decided here from the character code, so the drawing
            // methods know which characters to draw from outlines.
            drawWord.extCharFlg = this.IsExtChar(drawWord.code);
            ++this.holdListindex;

            return drawWord;
        }

        /// <summary>
        /// Returns true when the full-width font should draw the element and false for the
        /// half-width font.
        /// </summary>
        private bool IsZenkakuFont(string word)
        {
            // A multi-unit element (a surrogate pair) always counts as full-width.
            if (1 < word.Length)
            {
                return true;
            }

            // The length check above leaves exactly one UTF-16 unit here, which Convert.ToChar
            // accepts.
            int character = Convert.ToChar(word);
            // These Latin-1 code points are drawn with the full-width font despite being single
            // characters.
            if (character == 167 ||
                character == 168 ||
                character == 176 ||
                character == 177 ||
                character == 180 ||
                character == 182 ||
                character == 215 ||
                character == 247)
            {
                return true;
            }

            // ASCII up to 126, the half-width katakana block and the two listed symbols use the
            // half-width font. Everything else is full-width.
            if ((65377 <= character && character <= 65439) ||
                (character <= 126) ||
                (character == 8254) ||//"‾"
                (character == 165)	//"\"
                )
            {
                return false;
            }

            return true;
        }

        /// <summary>
        /// 渡された文字列に対し、そのものずばりのDrawWordインスタンスを準備し、リストにして返します
        /// (fedrendereasyで半角/全角の切替の可能性が出てきたので、新規でDrawWordを算出する際に呼び出されている箇所は
        /// 以下の処理になっています)
        /// </summary>
        /// <param name="graphics"></param>
        /// <param name="words"></param>
        /// <returns></returns>
        protected List<DrawWord> CreateDrawWords(Graphics graphics, string words)
        {
            // Returns one measured DrawWord per text element, in input order, with sizes in
            // measuring-font pixels. Width is already multiplied by the class's width scale.
            List<DrawWord> drawWordList = new List<DrawWord>();

            string word = string.Empty;
            string wordChar;
            bool styleCreateFlg = false;
            bool newZenFlg = false;
            bool zenFlg = true;
            SizeF tabSpace = SizeF.Empty;
            SizeF halfTabSpace = SizeF.Empty;

            // サロゲートペア対応しているようにみえるが、実際にはけっこう力業なやりかた
            StringInfo words2 = new StringInfo(words);
            // Characters are grouped into runs of the same width class, up to 30 elements each, so
            // one MeasureCharacterRanges call covers a run. When the class changes, the current
            // run is flushed and --i re-reads the same character into the next run.
            for (int i = 0; i < words2.LengthInTextElements; i++)
            {
                // For "ab漢c", the first 'a' only switches the class from the initial full-width to
                // half-width and is read again. "ab" is flushed when '漢' arrives, "漢" when 'c'
                // arrives, and "c" as the last element.
                wordChar = words2.SubstringByTextElements(i, 1);
                newZenFlg = this.IsZenkakuFont(wordChar);
                if (zenFlg == newZenFlg)
                {
                    word += wordChar;
                    // The 30 limit counts UTF-16 units, so a run of surrogate pairs flushes after
                    // 15 elements.
                    if ((i == words2.LengthInTextElements - 1)
                        || (word.Length >= 30))
                    {
                        styleCreateFlg = true;
                    }
                }
                else
                {
                    if (0 < word.Length)
                    {
                        styleCreateFlg = true;
                    }
                    else
                    {
                        // With an empty run there is nothing to flush, so the class switches at
                        // once and the same character is read again.
                        zenFlg = newZenFlg;
                        word = string.Empty;
                    }
                    --i;
                }

                if (styleCreateFlg)
                {
                    // 文字数分繰り返す
                    // Hanが管理しているフォント情報を元にDrawWordのフォント情報をUpdate
                    TextFont textFont = zenFlg ? this.zenFont : this.hanFont;

                    // One measuring call covers the whole run. The regions are consumed below in
                    // the same order the characters were added.
                    Region[] regions = GetWordsWidth(graphics, word, textFont);

                    // regionCnt advances by UTF-16 units while j advances by text elements,
                    // keeping each DrawWord on its own regions.
                    int regionCnt = 0;
                    StringInfo text = new StringInfo(word);
                    for(int j=0;j<text.LengthInTextElements;j++)
                    {
                        DrawWord drawWord = GetNewDrawWord(wordChar = text.SubstringByTextElements(j, 1), textFont, zenFlg);

                        SizeF size;
                        // Spaces are measured once per width class with an unstyled font and
                        // cached, so bold or italic never changes the space width. The region
                        // index still advances past the space's range.
                        if ((drawWord.word == " ")
                             || (drawWord.word == "　"))
                        {
                            // スペースの幅はスタイルなしのフォントで測定する
                            if ((!zenFlg && halfTabSpace.Equals(SizeF.Empty))
                                || (zenFlg && tabSpace.Equals(SizeF.Empty)))
                            {
                                // The temporary font has the measuring font's name and size but
                                // the default style. It is swapped in only for this one
                                // measurement and then released.
                                Font beforeFont = new Font(textFont.calcFont.Name, textFont.calcFont.Size);
                                Font afterFont = textFont.calcFont;
                                textFont.calcFont = beforeFont;

                                Region[] regions2 = GetWordsWidth(graphics, drawWord.word, textFont);
                                if (zenFlg)
                                {
                                    RectangleF rect = regions2[0].GetBounds(graphics);
                                    tabSpace = rect.Size;
                                }
                                else
                                {
                                    RectangleF rect = regions2[0].GetBounds(graphics);
                                    halfTabSpace = rect.Size;
                                }
                                textFont.calcFont = afterFont;

                                beforeFont.Dispose();
                            }

                            // The cache lives only for this call, so each call measures each kind
                            // of space at most once.
                            size = zenFlg ? tabSpace : halfTabSpace;
                            // The space's own region is skipped, so the following characters still
                            // read their own regions.
                            ++regionCnt;
                        }
                        else
                        {
                            RectangleF rect = regions[regionCnt++].GetBounds(graphics);
                            size = rect.Size;
                            // A surrogate pair occupies two ranges, and both widths are added.
                            if (1 < wordChar.Length)
                            {
                                size.Width += regions[regionCnt++].GetBounds(graphics).Size.Width;
                            }
                        }

                        // For vertical fonts the measured box is rotated, so width and height are
                        // swapped.
                        drawWord.hight = textFont.verticalFont ? size.Width : size.Height;
                        drawWord.width = textFont.verticalFont ? size.Height : size.Width;
                        // Only the width is scaled. Height keeps its measured value because the
                        // stretch is horizontal.
                        drawWord.width *= textFont.widthScale;

                        drawWordList.Add(drawWord);
                    }
                    // After a flush caused by a class change the next run starts in the new class.
                    // After a flush at 30 units the class stays the same.
                    zenFlg = newZenFlg;
                    word = string.Empty;
                    styleCreateFlg = false;
                }
            }

            return drawWordList;
        }

        /// <summary>
        /// Measures a single element with its own class font. CreateFont uses it for the
        /// line-height sample.
        /// </summary>
        protected DrawWord CreateDrawWord(Graphics graphics, string word)
        {
            bool zenFlg = this.IsZenkakuFont(word);

            TextFont textFont = zenFlg ? this.zenFont : this.hanFont;
            DrawWord drawWord = this.GetNewDrawWord(word, textFont, zenFlg);

            Region[] regions = GetWordsWidth(graphics, word, textFont);
           
            SizeF size;
            // For a surrogate pair the second region's width is added, as in CreateDrawWords.
            RectangleF rect = regions[0].GetBounds(graphics);
            size = rect.Size;
            if (1 < word.Length)
            {
                size.Width += regions[1].GetBounds(graphics).Size.Width;
            }

            drawWord.hight = textFont.verticalFont ? size.Width : size.Height;
            drawWord.width = textFont.verticalFont ? size.Height : size.Width;
            drawWord.width *= textFont.widthScale;

            return drawWord;
        }

        /// <summary>
        /// A half-width space or hyphen is a place where a line may break when word wrap is on.
        /// </summary>
        private bool CheckWordlap(string word)
        {
            return (word == " " || word == "-");
        }

        private bool CheckWordlap(DrawWord drawWord)
        {
            // 全角文字はどこでも折り返し可能
            if (drawWord.zenFontFlg)
            {
                return true;
            }
 
            return this.CheckWordlap(drawWord.word);
        }

        /// <summary>
        /// Returns true when the single-character string equals any character of the kinsoku list.
        /// An empty list never matches, and a two-unit surrogate pair never equals a single
        /// character.
        /// </summary>
        private bool CheckKinsoku(string kinsoku, string word)
        {
            for (int i = 0; i < kinsoku.Length; i++)
            {
                if (string.CompareOrdinal(kinsoku[i].ToString(), word) == 0)
                {
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// 渡されたﾃｷｽﾄﾃﾞｰﾀから、描画配列を作成し、
        /// DrawWordArrayListに保持すると共に、作成しきれなかった
        /// テキストデータ部分を返す
        /// </summary>
        /// <param name="lineData"></param>
        /// <param name="graphics"></param>
        /// <param name="graphics2"></param>
        /// <returns></returns>
        protected virtual string CreateWordLine(string lineData, Graphics graphics, Graphics graphics2)
        {
            //ｸﾘｯﾋﾟﾝｸﾞｴﾘｱのｻｲｽﾞを元に折り返し表示（Wordwrapがｎまたは、半角ｽﾍﾟｰｽの場合のみ）
            bool wrapFlg = this.cxText.AutoLineFeed;
            //半角ｽﾍﾟｰｽがあった場所で分割する為のフラグ
            bool wordWrapFlg = false;
            // 禁則処理用の文字列
            string kin = "";
            // AutoLineFeed turns wrapping on at all. Wordwrap also moves whole half-width words,
            // ending at a space or hyphen, to the next line.
            wordWrapFlg = this.cxText.Wordwrap;
            // The kinsoku list is read only when the field asks for it and its layer, page and
            // document are all present; otherwise it stays empty and never matches.
            if (this.cxText.Kinsoku && this.cxText.Layer != null && this.cxText.Layer.Page != null && this.cxText.Layer.Page.FedObject != null)
            {
                kin = this.cxText.Layer.Page.FedObject.Header.Kinsoku;
            }
            
        //DrawWord List取得
            List<DrawWord> drawWordList = new List<DrawWord>();
            // Running length of the row in twips, compared with the box width after each
            // character.
            float realListWidth = 0;
            // The whole of lineData is measured even when only part of it fits. The remainder is
            // measured again on the next call, which takes fresh DrawWord objects from the pool.
            List<DrawWord> tempDrawList = CreateDrawWords(this.dspGraphics, lineData);
            for (int i = 0; i < tempDrawList.Count; i++)
            {
                //メソッド内部で、使用するGraphicsは、dspGraphicsである。
                DrawWord drawWord = tempDrawList[i];
                string word = drawWord.word;
                
                //DrawWord(描画用ワード)フォント設定
                TextFont textFont = (drawWord.zenFontFlg) ? zenFont : hanFont;
                //行高さ

                drawWord.width = drawWord.width * (textFont.textFont.Size / textFont.calcFont.Size);
                // The measured size is scaled from the measuring font to the real font, then from
                // display DPI to target DPI, then to twips.
                drawWord.hight = drawWord.hight * (textFont.textFont.Size / textFont.calcFont.Size);

                drawWord.width = drawWord.width * graphics2.DpiX / graphics.DpiX;
                drawWord.hight = drawWord.hight * graphics2.DpiY / graphics.DpiY;
                
                drawWord.width = calc.PixelToTwipsX(drawWord.width);
                drawWord.hight = calc.PixelToTwipsX(drawWord.hight);

                // maxWidth spans all rows of the layout, because Init resets it only once per
                // layout.
                if (this.maxWidth < drawWord.width)
                {
                    this.maxWidth = drawWord.width;
                }
                
                        
                // The character is added before the overflow check, so a character that overflows
                // is on the list and is removed again below.
                drawWordList.Add(drawWord);
                //描画用DrawWordListに新規ワードを先に追加しているため、GetTotalWidght計算に支障が出ないかを確認しておくこと。
                

                realListWidth += GetWordWidht(this.cxText, drawWord);

                // Wrapping starts only when the running width exceeds the box. The line then backs
                // off: first over characters in the kinsoku list, then (with word wrap) back to
                // the last space, hyphen or full-width character.
                if (wrapFlg && (this.textRect.Width < realListWidth))
                {	// 文字列出力エリアを超えた。
                //一旦超えたワードを消しておく
                    int deleteWordCount = 1;
                    // deletePos walks back from the overflowing character, and deleteWordCount
                    // counts how many characters at the end of the row will move to the next line.
                    int deletePos = i;
                    // For example, with word wrap and "abc def" overflowing at 'f', the walk
                    // passes 'e' and 'd' and stops at the space. Three characters move, leaving
                    // "abc " on this row and "def" for the next.
                    while (0 < deletePos)
                    {
                        if (this.CheckKinsoku(kin, word))
                        {
                            ++deleteWordCount;
                            --deletePos;
                            drawWord = drawWordList[deletePos];
                            word = drawWord.word;				
                        }
                        else if (wordWrapFlg && !this.CheckWordlap(drawWord))
                        {	
                            --deletePos;
                            drawWord = drawWordList[deletePos];
                            word = drawWord.word;

                            if (this.CheckWordlap(drawWord))					// 検索ペア文字（none、半角ｽﾍﾟｰｽ、
                            {
                                word = drawWord.word;	// '-（ﾊｲﾌﾝ）の場合はそこでOKとする。
                                break;
                            }
                            ++deleteWordCount;
                        }
                        else
                        {
                            break;	// ｴﾘｱを超えた一番最後、又は、半角で直前に半角ｽﾍﾟｰｽが存在する場所まで戻った。
                        }
                    }
                    
                    // If backing off would empty the line, only the overflowing character and any
                    // kinsoku characters at the end are removed.
                    if (drawWordList.Count <= deleteWordCount)
                    {
                        // The fallback keeps every character that still fits, moving only the
                        // overflowing one plus any kinsoku characters directly before it.
                        deleteWordCount = 1;
                        for (int d = drawWordList.Count - 1; 0 <= d; --d)
                        {
                            if (!this.CheckKinsoku(kin, drawWordList[d].word))
                            {
                                break;
                            }
                            ++deleteWordCount;
                        }
                    }

                    // Characters are always removed from the end, so the row keeps its leading
                    // part in original order.
                    for (int j = 0; j < deleteWordCount; j++)
                    {
                        // At least one character always stays on the line, so a single character
                        // wider than the box cannot make the wrap loop forever.
                        if (drawWordList.Count == 1)
                        {
                            break;
                        }
                        drawWordList.RemoveAt(drawWordList.Count - 1);
                    }
                    //ループを抜けて、渡されたlineDataに対して、後ろから処理しきれなかった文字列を再生成し返却				
                    this.drawWordArray.Add(drawWordList);

                    // The remainder starts at the first element not kept. A single character wider
                    // than the box stays alone on its row and returns an empty remainder.
                    StringInfo lineDatas = new StringInfo(lineData);
                    // The remainder is cut by text elements, matching the DrawWord count, so
                    // surrogate pairs are not split. It is returned for the next line.
                    if (drawWordList.Count < lineDatas.LengthInTextElements)
                    {
                        return lineDatas.SubstringByTextElements(drawWordList.Count);
                    }
                    else
                    {
                        return "";
                    }
                }
            }

            this.drawWordArray.Add(drawWordList);
            return "";		// 最後まで作りきれたので、作りきれなかった文字列は ""
        }

        /// <summary>
        /// ダミーデータを返します
        /// </summary>
        /// <param name="data">渡されたデータ</param>
        /// <returns>ダミーデータ</returns>
        private string DummyTextData(string data)
        {
            // Label fields preview their own name, with "TextField" on a second line.
            if (this.cxText is CxLabelField)
            {
                // The field's real text is ignored for labels.
                data = this.cxText.Name + "\nTextField";
            }
            else if ((this.cxText is CxData) || (this.cxText is CxDataField))
            {
                CxData cxData = (CxData)this.cxText;
                // Dummy data runs the format with digits in place of Z and B. Then it swaps them
                // back, so the preview shows the format's own placeholders.
                this.cxText.Text = cxData.Format;
                this.cxText.Text = this.cxText.Text.Replace("Z", "3");
                this.cxText.Text = this.cxText.Text.Replace("B", "2");
                textFormat.SetTextFormat((CxData)this.cxText);
                this.textFormat.NullBlank = false;

                // The field's text is set back to the original data before GetFormat runs, so it
                // ends unchanged.
                this.cxText.Text = data;
                data = textFormat.GetFormat();

                data = data.Replace("2", "B");
                data = data.Replace("3", "Z");
            }

            return data;
        }

        private void CreateDrawWordArray(Graphics graphics)
        {
            // Builds every row for the current field into drawWordArray, creating the fonts first,
            // and leaves the rows empty when the display text is empty.
            string[] textArray = null;
            string text = this.cxText.Text;

            // ダミーデータ印字時のフォーマット差し替え
            if (this.Dummy)
            {
                // In dummy mode the dummy text replaces real formatting for every field type.
                text = this.DummyTextData(text);
            }
            else if ((this.cxText is CxData) || (this.cxText is CxDataField))
            {
                // Zはスペースに置き換える
                CxData cxData = (CxData)this.cxText;
                // Data fields are formatted first, so wrapping and measuring work on the formatted
                // text, not on the raw value.
                textFormat.SetTextFormat(cxData);
                this.textFormat.Reverse = cxData.Reverse;
                switch (cxData.NullBlank)
                {
                    // JobUse takes the value set on this drawer through NullBlank. True and False
                    // override it for this field only.
                    case EmNullBlankType.JobUse:
                        this.textFormat.NullBlank = this.nullBlank;
                        break;
                    case EmNullBlankType.True:
                        this.textFormat.NullBlank = true;
                        break;
                    case EmNullBlankType.False:
                        this.textFormat.NullBlank = false;
                        break;
                }
                text = textFormat.GetFormat();
            }

            // An empty result returns before CreateFont, so Draw sees no rows and stops early.
            if (text.Length == 0)
            {
                return;
            }

            // 改行はとりあえず\r\nは\nに置き換える。
            // そのあと\nで分解して、最終行が改行の場合で\nで終わっていると余分な改行がとられてしまう
            // 改行で終わっていたら最後の\nを削除しておく
            text = text.Replace("\r\n", "\n");
            // A single trailing newline is dropped so Split does not add an empty last line. Blank
            // lines in the middle are kept.
            if (0 < text.Length)
            {
                if (text[text.Length - 1] == '\n')
                {
                    text = text.Remove(text.Length - 1, 1);
                }
            }
            // For example, "A\nB\n" becomes ["A", "B"], while "A\n\n" becomes ["A", ""], whose
            // empty second row still takes a row's height.
            textArray = text.Split('\n');

            // Fonts must exist before any line is measured. CreateWordLine reads the real and
            // measuring fonts of both width classes.
            this.CreateFont(this.dspGraphics, graphics, this.calc.Scale);

            string textTmp;
            // Each source line starts a new row, and long lines add further rows through the loop
            // below.
            foreach (string lineData in textArray)
            {
                textTmp = this.CreateWordLine(lineData, this.dspGraphics, graphics);
                // Each call fills one line and returns the overflow; empty means the source line
                // is finished.
                while (textTmp.Length != 0)
                {
                    textTmp = this.CreateWordLine(textTmp, this.dspGraphics, graphics);
                }
            }

            // Reverse flips the order of characters within each line after wrapping, so line
            // breaks do not move.
            if (this.cxText.Reverse)
            {
                // The decoration coordinates were already set from the unreversed rows and are not
                // changed here.
                foreach (List<DrawWord> list in this.drawWordArray)
                {
                    list.Reverse();
                }
            }
        }
        #endregion

        // 下線、取消線の座標変更
        #region 下線、取消線の座標変更
        protected void SetDrawLineX(int stX, int edX, int lineNo)
        {
            // 下線
            if (this.cxText.UnderLine != EmDecorateLine.None)
            {
                // lineNo is a row index. CalcStringPosition adds one entry per row before
                // alignment runs, so it stays in range.
                DrawLine underLine = this.drawUnderLine[lineNo];
                underLine.startPos.X = stX;
                underLine.endPos.X = edX;
                this.drawUnderLine[lineNo] = underLine;
            }
            // 取消線
            if (this.cxText.DeleteLine != EmDecorateLine.None)
            {
                DrawLine deleteLine = this.drawDeleteLine[lineNo];
                deleteLine.startPos.X = stX;
                deleteLine.endPos.X = edX;
                this.drawDeleteLine[lineNo] = deleteLine;
            }

        }

        /// <summary>
        /// Sets the vertical position of a row's decorations from the row's top y and its height,
        /// all in twips.
        /// </summary>
        protected void SetDrawLineY(int y, int hight, int lineNo)
        {
            // 下線
            if (this.cxText.UnderLine != EmDecorateLine.None)
            {
                DrawLine underLine = this.drawUnderLine[lineNo];
                // The underline sits at the bottom of the row; the strike-through sits at half its
                // height.
                underLine.startPos.Y = y + hight;
                // For example, a row at y 1000 with height 300 puts the underline at 1300 and the
                // strike-through at 1150.
                underLine.endPos.Y = underLine.startPos.Y;
                this.drawUnderLine[lineNo] = underLine;
            }
            // 取消線
            if (this.cxText.DeleteLine != EmDecorateLine.None)
            {
                DrawLine deleteLine = this.drawDeleteLine[lineNo];
                deleteLine.startPos.Y = y + (hight / 2);
                deleteLine.endPos.Y = deleteLine.startPos.Y;
                this.drawDeleteLine[lineNo] = deleteLine;
            }

        }
        #endregion

        // 文字列横揃え処理
        #region 文字列横揃え処理
        protected void SetAlignment(CxText text)
        {
            // Every alignment sets each character's x in twips and the row's decoration start and
            // end.
            switch (text.Alignment)
            {
                case EmAlignment.Right:
                    this.SetAlignRight(text);
                    break;
                case EmAlignment.Center:
                    this.SetAlignCenter(text);
                    break;
                case EmAlignment.Even: // 文字配置=均等割付
                    if (text.DefaultPitch) // 文字間隔=自動
                    {
                        this.SetAlignEven(text);
                    }
                    else
                    {
                        this.SetAlignLeft(text);
                    }
                    break;
                case EmAlignment.Left:
                default:
                    this.SetAlignLeft(text);
                    break;
            }
        }

        /// <summary>
        /// Returns the length of a row in twips along its reading direction. For example, with
        /// pitches 200 and 100, a row of one full-width and two half-width characters measures 400.
        /// </summary>
        protected virtual float GetTotalWidth(CxText text, List<DrawWord> drawWordList)
        {
            float width = 0;
            if (text.DefaultPitch)
            {
                if ((text.Angle == EmAngle.Angle0) || 
                    (text.Angle == EmAngle.Angle180))
                {
                    for (int i = 0; i < drawWordList.Count; i++) // 1行の横幅={各文字の横幅}の合計
                    {
                        width += drawWordList[i].width;
                    }
                }
                else
                {
                    for (int i = 0; i < drawWordList.Count; i++) // 1行の横幅={各文字の横幅}の合計
                    {
                        width += drawWordList[i].hight;
                    }
                }
            }
            else
            {
                for (int i = 0; i < drawWordList.Count; i++) // 1行の横幅={各文字の横幅}の合計
                {
                    width += drawWordList[i].zenFontFlg ? text.ZenFontPitch :
                                                          text.HanFontPitch;
                }
            }
            return width;
        }

        protected virtual void SetAlignLeft(CxText text)
        {
            for (int i = 0; i < this.drawWordArray.Count; i++)
            {
                List<DrawWord> drawWordList = this.drawWordArray[i];
                if (drawWordList.Count == 0)
                {
                    continue;
                }
                // Each row starts at the box's left edge, and the characters follow each other
                // without gaps.
                float realScreenX = this.textRect.X;
                this.realCalc.TwipsToPixelX(realScreenX);
                this.realCalc.TwipsToPixel(this.textRect);
                // The decoration runs from the row's start to its end.
                this.SetDrawLineX((int)realScreenX,
                    (int)(realScreenX + this.GetTotalWidth(text, drawWordList)),
                    i);
                for (int nDrawWord = 0; nDrawWord < drawWordList.Count; nDrawWord++)
                {
                    DrawWord drawWord = drawWordList[nDrawWord];
                    drawWord.x = realScreenX;
                    if (text.DefaultPitch)
                    {
                        switch (text.Angle)
                        {
                            case EmAngle.Angle0:
                            case EmAngle.Angle180:
                                realScreenX += drawWord.width;
                                break;
                            case EmAngle.Angle90:
                            case EmAngle.Angle270:
                                realScreenX += drawWord.hight;
                                break;
                        }
                    }
                    else
                    {
                        realScreenX += drawWord.zenFontFlg ? text.ZenFontPitch :
                                                             text.HanFontPitch;
                    }
                    drawWordList[nDrawWord] = drawWord;
                }
            }
        }

        protected virtual void SetAlignRight(CxText text)
        {
            for (int i = 0; i < this.drawWordArray.Count; i++)
            {
                List<DrawWord> drawWordList = this.drawWordArray[i];
                if (drawWordList.Count == 0)
                {
                    continue;
                }
                // Characters are placed from the right edge backwards. For example, with a right
                // edge of 5000 and widths 300 then 200, the second character starts at 4800 and
                // the first at 4500.
                float realScreenX = this.textRect.Right;
                this.SetDrawLineX((int)realScreenX,
                    (int)(realScreenX - this.GetTotalWidth(text, drawWordList)),
                    i);
                // The decoration here starts at the right edge and ends at the row's left end.
                for (int nDrawWord = drawWordList.Count - 1; nDrawWord >= 0; nDrawWord--)
                {
                    DrawWord drawWord = drawWordList[nDrawWord];
                    if (text.DefaultPitch)
                    {
                        switch (text.Angle)
                        {
                            case EmAngle.Angle0:
                            case EmAngle.Angle180:
                                realScreenX -= drawWord.width;
                                break;
                            case EmAngle.Angle90:
                            case EmAngle.Angle270:
                                realScreenX -= drawWord.hight;
                                break;
                        }
                    }
                    else
                    {
                        realScreenX -= drawWord.zenFontFlg ? text.ZenFontPitch :
                                                             text.HanFontPitch;
                    }
                    drawWord.x = realScreenX;
                    drawWordList[nDrawWord] = drawWord;
                }
            }
        }

        protected virtual void SetAlignCenter(CxText text)
        {
            for (int i = 0; i < this.drawWordArray.Count; i++)
            {
                List<DrawWord> drawWordList = this.drawWordArray[i];
                if (drawWordList.Count == 0)
                {
                    continue;
                }
                float realLineWidth = this.GetTotalWidth(text, drawWordList);
                // For example, a box 5000 wide and a row 1000 long leave 2000 on each side, added
                // to the box's X.
                float realScreenX = (this.textRect.Width - realLineWidth) / 2f;
                realScreenX += this.textRect.X;
                this.SetDrawLineX((int)realScreenX,
                    (int)(realScreenX + realLineWidth),
                    i);
                for (int nDrawWord = 0; nDrawWord < drawWordList.Count; nDrawWord++)
                {
                    DrawWord drawWord = drawWordList[nDrawWord];
                    drawWord.x = realScreenX;
                    if (text.DefaultPitch)
                    {
                        switch (text.Angle)
                        {
                            case EmAngle.Angle0:
                            case EmAngle.Angle180:
                                realScreenX += drawWord.width;
                                break;
                            case EmAngle.Angle90:
                            case EmAngle.Angle270:
                                realScreenX += drawWord.hight;
                                break;
                        }
                    }
                    else
                    {
                        realScreenX += drawWord.zenFontFlg ? text.ZenFontPitch :
                                                             text.HanFontPitch;
                    }
                    drawWordList[nDrawWord] = drawWord;
                }
            }
        }

        protected virtual void SetAlignEven(CxText text)
        {
            for (int lineIndex = 0; lineIndex < this.drawWordArray.Count; lineIndex++)
            {
                List<DrawWord> drawWordList = this.drawWordArray[lineIndex];
                if (drawWordList.Count == 0)
                {
                    continue;
                }
                // For example, a box 1000 wide with three characters totalling 400 leaves 600
                // spread over two gaps of 300.
                float spaceWidth = this.GetTotalWidth(text, drawWordList);
                // Leftover width is spread evenly over the gaps between characters, so the first
                // and last characters touch the box edges.
                spaceWidth = (this.textRect.Width - spaceWidth) / (drawWordList.Count - 1);
                float realScreenX = this.textRect.X;
                // The decoration covers the full box width, because evenly spread rows touch both
                // edges.
                this.SetDrawLineX(this.textRect.X, this.textRect.Right, lineIndex);
                for (int nDrawWord = 0; nDrawWord < drawWordList.Count; nDrawWord++)
                {
                    DrawWord drawWord = drawWordList[nDrawWord];
                    drawWord.x = realScreenX;
                    switch (text.Angle)
                    {
                        case EmAngle.Angle0:
                        case EmAngle.Angle180:
                            realScreenX += drawWord.width + spaceWidth;
                            break;
                        case EmAngle.Angle90:
                        case EmAngle.Angle270:
                            realScreenX += drawWord.hight + spaceWidth;
                            break;
                    }
                    drawWordList[nDrawWord] = drawWord;
                }
            }
        }

        /// <summary>
        /// 渡された文字列の最大の高さを返します
        /// </summary>
        /// <param name="drawWordList"></param>
        /// <returns></returns>
        private float GetMaxFontWidth(List<DrawWord> drawWordList)
        {
            // Returns the largest character width in the row, or 0 for an empty row.
            float maxHeight = 0;
            foreach (DrawWord word in drawWordList)
            {
                if (maxHeight < word.width)
                {
                    maxHeight = word.width;
                }
            }
            return maxHeight;
        }
        #endregion

        // 文字列縦揃え処理
        #region 文字列縦揃え処理
        private void SetVerticalAlignment(CxText text)
        {
            // 初期値
            float baseRealScreenY = 0;
            // Sets every character's y and every row's decoration height in twips. It uses the row
            // count and row thickness, so it must run after the rows are built.
            float realListWidth = 0;
            float realLineWidth = 0;
            float dobuleLineAreaHieght = 0;
            float tabSpace = 0;
            EmVerAlign vertAlign = text.VerticalAlignment;		//垂直方向位置揃え

            // 全体の横幅を求める(横書きの場合の)
            if (((text.Angle == EmAngle.Angle0)) || 
                (text.Angle == EmAngle.Angle180))
            {
                // Rows at 0 and 180 degrees are as thick as the line height. Rows at 90 and 270
                // degrees use the widest character found during wrapping.
                realLineWidth = this.maxHight;      // 1行の横幅={各桁の中で最大文字高さの合計}
            }
            else
            {
                realLineWidth = this.maxWidth;
            }

            realListWidth = this.drawWordArray.Count * realLineWidth;	// 全体の横幅

            // With a fixed line pitch, the extra space beyond the natural line height is split by
            // angle: none for 0 degrees, all above for 180, half each for 90 and 270.
            if (!text.DefaultPitch)
            {
                // For example, a line pitch of 400 with a natural row of 300 leaves 100 of extra
                // space per row.
                tabSpace = text.LinePitch - realLineWidth;
                dobuleLineAreaHieght += tabSpace;
                realLineWidth = text.LinePitch;
                realListWidth = this.drawWordArray.Count * realLineWidth;
                switch (text.Angle)
                {
                    case EmAngle.Angle0:
                        dobuleLineAreaHieght = 0;
                        break;
                    case EmAngle.Angle180:
                        baseRealScreenY -= dobuleLineAreaHieght;
                        break;
                    case EmAngle.Angle90:
                        dobuleLineAreaHieght = dobuleLineAreaHieght / 2;
                        baseRealScreenY -= dobuleLineAreaHieght;
                        break;
                    case EmAngle.Angle270:
                        dobuleLineAreaHieght = dobuleLineAreaHieght / 2;
                        break;
                }
            }
            else if ((text.Angle == EmAngle.Angle90) || 
                (text.Angle == EmAngle.Angle270))
            {
                // With automatic pitch at 90 or 270 degrees the text block is the sum of each
                // row's widest character, and the first row's width sets the initial thickness.
                for (int i = 0; i < this.drawWordArray.Count; i++)
                {
                    List<DrawWord> drawWordList = this.drawWordArray[i];
                    if (i == 0)
                    {
                        realLineWidth = GetMaxFontWidth(drawWordList);
                        realListWidth = realLineWidth;    // 1行の横幅={各文字の横幅}の合計
                    }
                    else
                    {
                        realListWidth += GetMaxFontWidth(drawWordList);
                    }
                }
            }
            #region 座標補正

            // Vertical placement of the block reserves room for the underline, so decorations
            // below the last row stay inside the box.
            long underSpace = this.GetUnderLineHeight(this.zenFontVert, this.hanFontVert);
            //縦中揃え
            switch (vertAlign)
            {
                case EmVerAlign.Center:
                    // Centering and bottom alignment also reserve the underline height, so a
                    // double underline stays inside the box.
                    baseRealScreenY = baseRealScreenY + this.textRect.Y + ((this.textRect.Height - realListWidth) / 2);
                    baseRealScreenY = baseRealScreenY - (underSpace / 2);
                    break;
                case EmVerAlign.Bottom:
                    // For example, a bottom edge of 1000 with a block of 600 and an underline of
                    // 100 starts the block at 300.
                    baseRealScreenY = baseRealScreenY + this.textRect.Bottom;
                    baseRealScreenY = baseRealScreenY - realListWidth;
                    baseRealScreenY = baseRealScreenY - underSpace;
                    break;
                case EmVerAlign.Top:
                case EmVerAlign.Even:
                default:
                    baseRealScreenY = baseRealScreenY + this.textRect.Y;
                    break;
            }

            // Combined with the per-angle step above, the first row starts 1 tabSpace lower at 0
            // degrees, half of it lower at 90 degrees, all of it lower at 270 degrees, and at the
            // aligned position at 180 degrees, where the two cancel.
            if (!text.DefaultPitch)
            {
                baseRealScreenY += tabSpace;
            }


            #endregion

            //文字列のY座標を算出する
            for (int nDrawWordList = 0; nDrawWordList < this.drawWordArray.Count; nDrawWordList++)
            {
                //ワード描画データリストを取得
                List<DrawWord> drawWordList = this.drawWordArray[nDrawWordList];
                 
                if (0 < drawWordList.Count)
                {
                    //一行分の文字列を作成する
                    if (text.DefaultPitch)
                    {
                        if ((text.Angle == EmAngle.Angle90) ||
                            (text.Angle == EmAngle.Angle270))
                        {
                            // Each rotated row uses its own widest character, so narrow rows
                            // advance less than wide ones.
                            realLineWidth = GetMaxFontWidth(drawWordList);
                        }
                    }

                    //1行分の文字列のY座標を求める
                    for (int nDrawWord = 0; nDrawWord < drawWordList.Count; nDrawWord++)
                    {
                        DrawWord drawWord = drawWordList[nDrawWord];
                        // Every character of a row gets the same base y, then an angle-specific
                        // adjustment.
                        drawWord.y = baseRealScreenY;

                        switch (text.Angle)
                        {
                            case EmAngle.Angle0:
                                // At 0 degrees each character is lowered by its own offset, which
                                // lines up the two width classes on one baseline.
                                drawWord.y += drawWord.offset;
                                break;
                            case EmAngle.Angle180:
                                // At 180 degrees the glyph is drawn rotated about its anchor, so
                                // the anchor is placed one row lower to keep the glyph inside its
                                // row.
                                drawWord.y += realLineWidth;
                                break;
                            case EmAngle.Angle90:
                                drawWord.y += realLineWidth;
                                // 幅の小さい文字が中央に来るように、行の幅との差の半分だけずらす
                                drawWord.y -= (realLineWidth - drawWord.width) / 2;
                                break;
                            case EmAngle.Angle270:
                                // Narrow characters are centred across the row's thickness. For
                                // example, a row 300 thick holding a 200-wide character moves it
                                // by 50.
                                drawWord.y += (realLineWidth - drawWord.width) / 2;
                                break;
                        }

                        drawWordList[nDrawWord] = drawWord;
                    }
                }
                // 下線、取消線を求める。
                if (text.DefaultPitch)
                {
                    // With automatic pitch the decorations use the current row's thickness. With a
                    // fixed pitch they use the layout's natural size and not the pitch.
                    SetDrawLineY((int)(baseRealScreenY + dobuleLineAreaHieght), (int)realLineWidth, nDrawWordList);
                }
                else
                {
                    if ((text.Angle == EmAngle.Angle0) || 
                        (text.Angle == EmAngle.Angle180))
                    {
                        SetDrawLineY((int)(baseRealScreenY + dobuleLineAreaHieght), (int)this.maxHight, nDrawWordList);
                    }
                    else
                    {
                        SetDrawLineY((int)(baseRealScreenY + dobuleLineAreaHieght), (int)this.maxWidth, nDrawWordList);
                    }
                }
                if (vertAlign == EmVerAlign.Even) //均等割付は最下行が真下に位置する為、その対策
                {
                    // Even distributes rows so the last row sits on the bottom edge. For example,
                    // a height of 1000 with 3 rows of 200 gives gaps of 400 / 2 = 200.
                    float currentPitch = (this.textRect.Height - realListWidth) / (this.drawWordArray.Count - 1);
                    baseRealScreenY += realLineWidth + currentPitch;
                }
                else
                {
                    baseRealScreenY += realLineWidth;
                }
            }
        }

        private long GetUnderLineHeight(long ZenFontVert, long HanFontVert)
        {
            // Font size times 200 gives the line height in twips used for decorations. For
            // example, vert 10 gives 2000. A single line is 5% (100), bold is 10% (200), and
            // double is 2 * 100 + 2 * 300 = 800.
            float fontMax = Math.Max(ZenFontVert, HanFontVert) * 200;

            //下線、取消線の指定がない場合は加算しない
            if (this.cxText.UnderLine == EmDecorateLine.None)
            {
                return 0;
            }

            // Returns 0 when no underline is set, even if a strike-through is set, because a
            // strike-through stays inside its row.
            long hight = (long)(fontMax * (this.cxText.UnderLine == EmDecorateLine.Bold ? DECORATE_LINE_BOLD : DECORATE_LINE_PERCENT) / 100f);
            if (this.cxText.UnderLine == EmDecorateLine.Double) //文字高さ分、ふくめる
            {
                float doubleLineDistance = fontMax * DECORATE_LINE_SEPARATE / 100f;
                hight = hight * 2 + (long)doubleLineDistance;
                hight += (long)doubleLineDistance;
            }
            return hight;
        }
        #endregion

        // CxTextのプロパティに従って文字列を描画する
        #region 下線，取消線描画
        private void DrawDeleteLine(float fontHight, float doubleLineDistance)
        {
            // Draws each row's strike-through in output pixels, using the pen style, thickness and
            // colour chosen by the field.
            if (this.cxText.DeleteLine == EmDecorateLine.None)
            {
                return;
            }
            long penWidth = this.realCalc.TwipsToPixelX((long)(fontHight * (this.cxText.DeleteLine == EmDecorateLine.Bold ? DECORATE_LINE_BOLD : DECORATE_LINE_PERCENT) / 100f));
            this.drawPen.SetPen(this.cxText.DeleteLine, penWidth, this.cxText.DeleteLineColor);
            foreach (DrawLine pos in this.drawDeleteLine)
            {
                Point start = this.realCalc.TwipsToPixel(pos.startPos);
                Point end = this.realCalc.TwipsToPixel(pos.endPos);

                // A double strike-through is split evenly around the row's middle, half the gap
                // above and half below.
                if (this.cxText.DeleteLine == EmDecorateLine.Double)
                {
                    this.g.DrawLine(this.drawPen.Pen,
                        new Point(start.X, (int)(start.Y - (doubleLineDistance / 2f))),
                        new Point(end.X, (int)(end.Y - (doubleLineDistance / 2f))));
                    this.g.DrawLine(this.drawPen.Pen,
                        new Point(start.X, (int)(start.Y + (doubleLineDistance / 2f))),
                        new Point(end.X, (int)(end.Y + (doubleLineDistance / 2f))));
                }
                else
                {
                    this.g.DrawLine(this.drawPen.Pen, start, end);
                }
            }
        }

        private void DrawDeleteLineLv2(float fontHight, float doubleLineDistance)
        {
            if (this.cxText.DeleteLine == EmDecorateLine.None)
            {
                return;
            }
            // Same as DrawDeleteLine, but points stay in floating point for Level2 drawing.
            long penWidth = this.realCalc.TwipsToPixelX((long)(fontHight * (this.cxText.DeleteLine == EmDecorateLine.Bold ? DECORATE_LINE_BOLD : DECORATE_LINE_PERCENT) / 100f));
            this.drawPen.SetPen(this.cxText.DeleteLine, penWidth, this.cxText.DeleteLineColor);
            foreach (DrawLine pos in this.drawDeleteLine)
            {
                PointF start = this.realCalc.TwipsToPixel((PointF)pos.startPos);
                PointF end = this.realCalc.TwipsToPixel((PointF)pos.endPos);

                if (this.cxText.DeleteLine == EmDecorateLine.Double)
                {
                    this.g.DrawLine(this.drawPen.Pen,
                        new PointF(start.X, (float)(start.Y - (doubleLineDistance / 2f))),
                        new PointF(end.X, (float)(end.Y - (doubleLineDistance / 2f))));
                    this.g.DrawLine(this.drawPen.Pen,
                        new PointF(start.X, (float)(start.Y + (doubleLineDistance / 2f))),
                        new PointF(end.X, (float)(end.Y + (doubleLineDistance / 2f))));
                }
                else
                {
                    this.g.DrawLine(this.drawPen.Pen, start, end);
                }
            }
        }

        private void DrawUnderLine(float fontHight, float doubleLineDistance)
        {
            if (this.cxText.UnderLine == EmDecorateLine.None)
            {
                return;
            }
            // Thickness follows the same percentages as the strike-through but uses the
            // underline's own style and colour.
            long penWidth = this.realCalc.TwipsToPixelX((long)(fontHight * (this.cxText.UnderLine == EmDecorateLine.Bold ? DECORATE_LINE_BOLD : DECORATE_LINE_PERCENT) / 100f));
            this.drawPen.SetPen(this.cxText.UnderLine, penWidth, this.cxText.UnderLineColor);
            foreach (DrawLine pos in this.drawUnderLine)
            {
                Point start = this.realCalc.TwipsToPixel(pos.startPos);
                Point end = this.realCalc.TwipsToPixel(pos.endPos);
                // The first line always sits at the row's bottom. A double underline adds a second
                // line one gap below it, not split around it.
                this.g.DrawLine(this.drawPen.Pen, start, end);
                // 二重線の場合、二重線用のラインを間隔分ずらして描画する
                if (this.cxText.UnderLine == EmDecorateLine.Double)
                {
                    this.g.DrawLine(this.drawPen.Pen,
                        new Point(start.X, (int)(start.Y + doubleLineDistance)),
                        new Point(end.X, (int)(end.Y + doubleLineDistance)));
                }
            }

        }

        private void DrawUnderLineLv2(float fontHight, float doubleLineDistance)
        {
            if (this.cxText.UnderLine == EmDecorateLine.None)
            {
                return;
            }
            // Same as DrawUnderLine, but points stay in floating point for Level2 drawing.
            long penWidth = this.realCalc.TwipsToPixelX((long)(fontHight * (this.cxText.UnderLine == EmDecorateLine.Bold ? DECORATE_LINE_BOLD : DECORATE_LINE_PERCENT) / 100f));
            this.drawPen.SetPen(this.cxText.UnderLine, penWidth, this.cxText.UnderLineColor);
            foreach (DrawLine pos in this.drawUnderLine)
            {
                PointF start = this.realCalc.TwipsToPixel((PointF)pos.startPos);
                PointF end = this.realCalc.TwipsToPixel((PointF)pos.endPos);
                this.g.DrawLine(this.drawPen.Pen, start, end);

                if (this.cxText.UnderLine == EmDecorateLine.Double)
                {
                    this.g.DrawLine(this.drawPen.Pen,
                        new PointF(start.X, (float)(start.Y + doubleLineDistance)),
                        new PointF(end.X, (float)(end.Y + doubleLineDistance)));
                }
            }

        }
        #endregion

        // CxTextのプロパティに従って文字列を描画する
        #region 文字列描画処理
        /// <summary>
        /// 文字を描画する処理
        /// </summary>
        private void DrawString()
        {
            // Paints every character of every row under the rotation set by Draw. searchCount
            // counts characters across the whole field, and searchFlg stays on from the first
            // highlighted character until the selection ends.
            bool searchFlg = false;
            int searchCount = 0;
            long angle = 0;

            // The text colour is set once per field. Highlighting changes the brush only briefly
            // and puts the colour back.
            this.brush.Color = this.cxText.TextColor;

            for (int nDrawWordList = 0; nDrawWordList < this.drawWordArray.Count; nDrawWordList++)
            {
                List<DrawWord> drawWordList = this.drawWordArray[nDrawWordList];
                if (drawWordList.Count == 0)
                {
                    continue;
                }

                // Each character gets its own format, so the vertical flag and the Far alignments
                // set for one character never carry over to the next.
                for (int nWord = 0; nWord < drawWordList.Count; ++nWord)
                {
                    // 文字ごとに書式を作り直す
                    stringFormat = (StringFormat)StringFormat.GenericTypographic.Clone();
                    
                    bool rotate = false;		// 90度回転して表示する物については文字位置の補正を行う
                    //描画用ワード構造体配列を取得
                    DrawWord drawWord = drawWordList[nWord];

                    // 文字列の出力位置を補正し、文字列の回転処理を行う
                    drawWord.x = realCalc.TwipsToPixelX(drawWord.x);
                    // Together with the x conversion above, the character's position and size move
                    // from twips to output pixels from here on.
                    drawWord.width = realCalc.TwipsToPixelX(drawWord.width);
                    drawWord.y = realCalc.TwipsToPixelY(drawWord.y);
                    drawWord.hight = realCalc.TwipsToPixelY(drawWord.hight);
                    // Each character starts with no rotation and with the field's own angle,
                    // before any vertical-font adjustment.
                    angle = 0;
                    EmAngle beforeAngle = this.cxText.Angle;

                    // 文字列出力位置の縦書き実装時の対応
                    if (drawWord.zenFontFlg && this.zenFont.verticalFont && !drawWord.extCharFlg)
                    {
                        rotate = true;
                        // A full-width character in a vertical font is treated as turned one
                        // quarter further. Its anchor moves by its width or height so the turned
                        // glyph stays in its cell, while custom glyphs keep the field's angle.
                        switch (beforeAngle)
                        {
                            case EmAngle.Angle0:
                                beforeAngle = EmAngle.Angle90;
                                drawWord.y += drawWord.hight;
                                break;
                            case EmAngle.Angle90:
                                beforeAngle = EmAngle.Angle180;
                                drawWord.y -= drawWord.width;
                                drawWord.x += drawWord.hight;
                                break;
                            case EmAngle.Angle180:
                                beforeAngle = EmAngle.Angle270;
                                drawWord.x += drawWord.width;
                                break;
                            case EmAngle.Angle270:
                                beforeAngle = EmAngle.Angle0;
                                break;
                        }

                        this.stringFormat.FormatFlags |= StringFormatFlags.DirectionVertical;
                    }

                    //描画時のAngle変更処理
                    switch (beforeAngle)
                    {
                        // Layout angles map to GDI+ rotation: 90 becomes 270 and 270 becomes 90,
                        // because a positive GDI+ angle turns clockwise on screen.
                        case EmAngle.Angle90:
                            angle = 270;
                            break;
                        case EmAngle.Angle180:
                            // At 180 and 270 degrees the stored position marks the far edge of the
                            // character, so the string is aligned Far rather than moved by its
                            // width.
                            this.stringFormat.Alignment = StringAlignment.Far;	//右詰更新時に180°の場合は座標に文字幅分の位置を持っていないため
                            angle = 180;
                            break;
                        case EmAngle.Angle270:
                            angle = 90;
                            this.stringFormat.LineAlignment = StringAlignment.Far;	//右詰更新時に270°の場合は座標に文字幅分の位置を持っていないため
                            break;
                        default:
                            angle = 0;
                            break;
                    }
                    #region 座標計算処理
                    // This is the gap between the line height's ascent and the baseline, minus 12%
                    // of the line height, converted to pixels. For example, maxHight 300 and
                    // maxAscent 240 give 300 - 240 - 36 = 24 twips before conversion.
                    float space = maxHight - maxAscent - (maxHight * 0.12f);	//maxAscentはBaseLineOffsetの下方向の数値(0に近い程ベースの方向に近付く(位置が大きくなる))
                    // The same shift, converted to pixels, is applied to every character, along
                    // the axis that is vertical for its angle.
                    space = realCalc.TwipsToPixelX(space);


                    switch (beforeAngle)
                    {
                        case EmAngle.Angle0:
                            drawWord.y += space;
                            break;
                        case EmAngle.Angle90:
                            // For rotated text, the shift is scaled by this character's height
                            // relative to the line height, so smaller glyphs move proportionally
                            // less.
                            drawWord.x += space*(drawWord.hight / realCalc.TwipsToPixelX(maxHight));
                            break;
                        case EmAngle.Angle180:
                            drawWord.y -= space;
                            break;
                        case EmAngle.Angle270:
                            drawWord.x -= space * (drawWord.hight / realCalc.TwipsToPixelX(maxHight));
                            break;
                    }

                    #endregion

                    // 上書き前のGraphicsの行列を保存する
                    Matrix befMatrix = this.g.Transform.Clone();

                    // 文字列描画前の回転
                    float calcWidthScaling = (drawWord.zenFontFlg ? this.zenFont.widthScale : this.hanFont.widthScale);
                    // The rotation is added to the transform that Draw already set for the field's
                    // direction.
                    Matrix newMatrix = this.g.Transform;
                    // The character rotates about its own anchor, so rotated glyphs stay at their
                    // laid-out positions.
                    newMatrix.RotateAt(angle, new PointF(drawWord.x, drawWord.y));
                    this.g.Transform = newMatrix;

                    // Highlighting starts when this field, this page and this character index all
                    // match the search data.
                    if (!searchFlg 
                        && (this.searchData != null)
                        && (cxText.ObjectID == this.searchData.Object.ObjectID)
                        && (this.searchData.StartPos == searchCount)
                        && (this.searchData.PageIndex == cxText.Layer.Page.FedObject.Index))
                    {
                        searchFlg = true;
                    }

                    if (searchFlg)
                    {
                        // XOR with 0xFFFFFF inverts the RGB channels and keeps alpha. For example,
                        // the gray 195,195,195 becomes 60,60,60. The two shade colors are restored
                        // to their fixed values after each highlighted character.
                        this.kageColor1 = Color.FromArgb(kageColor1.ToArgb()^0xFFFFFF);
                        // Only the colour channels are inverted, and alpha stays as it was.
                        this.kageColor2 = Color.FromArgb(kageColor2.ToArgb()^0xFFFFFF);
                        Color beforeColor = this.brush.Color;
                        int color = Color.White.ToArgb();
                        // The highlight box is the inverse of the field's fill colour, or the
                        // inverse of white (black) when there is no fill, so it always contrasts
                        // with the background.
                        if (this.cxText.FillPattern != EmFillPattern.None)
                        {
                            this.drawBrush.SetBrush(this.cxText.FillPattern, this.cxText.FillColor, this.cxText.BackColor, this.cxText.GetRectangle(), this.cxText.Transparent);
                            color = drawBrush.BrushColor.ToArgb();
                        }
                        // For example, a white background becomes a black box, and a fill of
                        // 255,255,0 becomes a box of 0,0,255.
                        color^=0xFFFFFF;
                        this.brush.Color = Color.FromArgb(color);

                        // The highlight rectangle is anchored to the same corner that the rotated
                        // string uses at 180 and 270 degrees. Otherwise it would sit beside the
                        // glyph instead of under it.
                        switch (beforeAngle)
                        {
                            // The box is aligned the same way as the glyph for its angle, so it
                            // covers the character instead of sitting beside it.
                            case EmAngle.Angle180:
                                if (rotate)
                                {
                                    this.g.FillRectangle(this.brush, drawWord.x, drawWord.y - drawWord.hight, drawWord.width, drawWord.hight);
                                }
                                else
                                {
                                    this.g.FillRectangle(this.brush, drawWord.x - drawWord.width, drawWord.y, drawWord.width, drawWord.hight);
                                }
                                break;
                            case EmAngle.Angle270:
                                if (rotate)
                                {
                                    this.g.FillRectangle(this.brush, drawWord.x - drawWord.hight, drawWord.y, drawWord.width, drawWord.hight);
                                }
                                else
                                {
                                    this.g.FillRectangle(this.brush, drawWord.x, drawWord.y - drawWord.hight, drawWord.width, drawWord.hight);
                                }
                                break;
                            default:
                                this.g.FillRectangle(this.brush, drawWord.x, drawWord.y, drawWord.width, drawWord.hight);
                                break;
                        }
                        // The text colour returns before the glyph is drawn.
                        this.brush.Color = beforeColor;
                    }

                    // 表示に対する縦横表示補正
                    if (drawWord.zenFontFlg && this.zenFont.verticalFont)
                    {
                        // The stretch is applied after the highlight box, so the box keeps the
                        // unstretched cell size. For example, with x 100 and a scale of 0.8,
                        // translating by 25 and then scaling maps x 100 to (100 + 25) * 0.8 = 100,
                        // so the anchor stays in place.
                        newMatrix.Scale(1, calcWidthScaling);
                        newMatrix.Translate(0, drawWord.y / calcWidthScaling - drawWord.y);
                    }
                    else
                    {
                        newMatrix.Scale(calcWidthScaling, 1);
                        newMatrix.Translate(drawWord.x / calcWidthScaling - drawWord.x, 0);
                    }
                    this.g.Transform = newMatrix;
                    // Effects draw extra copies before the main glyph. The main glyph is drawn
                    // afterwards, in the second switch below.
                    if (this.cxText.Effects != EmTextEffects.None)
                    {
                        // 文字列の擬似装飾表示時のオフセットを求める
                        float designScaleFactor = this.realCalc.PointToPixelY(
                            (drawWord.zenFontFlg ? (float)(this.zenFontVert / 21d) : (float)(this.hanFontVert / 21d)));
					
                        // フォントサイズが非常に小さいとオフセットが0になって
                        // Effectが見えなくなるので、その対策。
                        if (designScaleFactor == 0)
                        {
                            // The shadow offset comes from the character's own class size, so
                            // full-width and half-width characters in one row can have different
                            // shadow offsets.
                            designScaleFactor = 1;
                        }

                        // The same offset is used on both axes, so the shadow falls diagonally.
                        PointF offset = new PointF(designScaleFactor, designScaleFactor);

                        // embossTwips holds the printed offset in twips before conversion.
                        PointF embossTwips = PointF.Empty;
                        PointF embossOffset = new PointF(1, 1);
                        // When printing, the emboss offset is 15000 twips converted at the calc
                        // scale, with 1 pixel as the minimum. Otherwise the offset is always 1
                        // pixel.
                        if (this.printing)
                        {
                            embossTwips.X = 15000;
                            embossTwips.Y = 15000;
                            embossOffset.X = calc.TwipsToPixelX(embossTwips.X);
                            embossOffset.Y = calc.TwipsToPixelY(embossTwips.Y);
                        }
                        if (embossOffset.X < 1)
                        {
                            embossOffset.X = 1;
                        }

                        if (embossOffset.Y < 1)
                        {
                            embossOffset.Y = 1;
                        }
                        // 設定されている角度によって、加減算方向を決定する
                        switch (beforeAngle)
                        {
                            // The signs are flipped per angle so the shadow and emboss copies keep
                            // the same on-page side after the glyph is rotated.
                            case EmAngle.Angle90:
                                offset.X = -offset.X;
                                embossOffset.X = -embossOffset.X;

                                break;
                            case EmAngle.Angle180:
                                offset.X = -offset.X;
                                embossOffset.X = -embossOffset.X;
                                offset.Y = -offset.Y;
                                embossOffset.Y = -embossOffset.Y;
                                break;
                            case EmAngle.Angle270:
                                offset.Y = -offset.Y;
                                embossOffset.Y = -embossOffset.Y;
                                break;
                        }

                        switch (this.cxText.Effects)
                        {
                            // The shadow is drawn first in the lighter grey. The main text drawn
                            // later in the second switch lands on top of it.
                            case EmTextEffects.Shadow:
                            case EmTextEffects.ShadowAndOutline:
                                //基本的に描画時に同一グラフィックス内でグレーと黒が通常発生しない為、かまわず突っ込む。
                                this.SelectDrawString(drawWord, new SolidBrush(this.kageColor1), (float)(drawWord.x + offset.X), (float)(drawWord.y + offset.Y));
                                break;
                        
                            case EmTextEffects.Emboss:
                            case EmTextEffects.Engrave:
                            {
                                // Emboss draws the dark copy down-right and the light copy
                                // up-left, and Engrave draws them the other way round. While
                                // highlighted, the light copy is black so it contrasts with the
                                // inverted box.
                                float X, Y;
                                if (this.cxText.Effects == EmTextEffects.Emboss)
                                {
                                    X = drawWord.x + embossOffset.X;
                                    Y = drawWord.y + embossOffset.Y;
                                }
                                else
                                {
                                    X = drawWord.x - embossOffset.X;
                                    Y = drawWord.y - embossOffset.Y;
                                }
                                this.SelectDrawString(drawWord, new SolidBrush(this.kageColor2), X, Y);
                    
                                if (this.cxText.Effects == EmTextEffects.Emboss)
                                {//反対に
                                    X = drawWord.x - embossOffset.X;
                                    Y = drawWord.y - embossOffset.Y;
                                }
                                else
                                {
                                    X = drawWord.x + embossOffset.X;
                                    Y = drawWord.y + embossOffset.Y;
                                } 
                                if (searchFlg)
                                {
                                    this.SelectDrawString(drawWord, new SolidBrush(Color.Black), X, Y);
                                }
                                else
                                {
                                    this.SelectDrawString(drawWord, new SolidBrush(Color.White), X, Y);
                                }
                                break;
                            }
                        }
                    }
                    // The shade colours go back to their fixed values so the next character starts
                    // from them.
                    if (searchFlg)
                    {
                        kageColor1 = Color.FromArgb(195, 195, 195);
                        kageColor2 = Color.FromArgb(155, 155, 155);
                    }

                    // Plain, shadow, emboss and engrave all finish with a normal glyph. Outline
                    // and shadow-with-outline draw a path instead, without any normal glyph.
                    switch (this.cxText.Effects)
                    {
                        case EmTextEffects.None:
                        case EmTextEffects.Shadow:
                        case EmTextEffects.Emboss:
                        case EmTextEffects.Engrave:
                            this.SelectDrawString(drawWord, this.brush, drawWord.x, drawWord.y);
                            // For highlighted text, the glyph is drawn again in the inverse of the
                            // text colour over the first draw, so it stays readable on the
                            // inverted box.
                            if (searchFlg)
                            {
                                Color beforeColor = this.brush.Color;
                                int color = this.cxText.TextColor.ToArgb()^0xFFFFFF;
                                this.brush.Color = Color.FromArgb(color);
                                this.SelectDrawString(drawWord, this.brush, drawWord.x, drawWord.y);
                                this.brush.Color = beforeColor;
                            }
                            break;
                        case EmTextEffects.Outline:
                        case EmTextEffects.ShadowAndOutline:
                            GraphicsPath path;
                            // Custom glyphs take their outline from the stored glyph data. Other
                            // characters take it from the font through AddString at the
                            // character's rounded anchor.
                            if (drawWord.extCharFlg)
                            {
                                path = this.GetExtStringPath(drawWord, new PointF(drawWord.x, drawWord.y), this.cxText.Angle, this.cxText.Direction);
                            }
                            else
                            {
                                path = new GraphicsPath();
                                path.AddString(
                                    drawWord.word,
                                    drawWord.font.FontFamily,
                                    (int)drawWord.font.Style,
                                    drawWord.font.Height,
                                    new Point((int)drawWord.x, (int)drawWord.y),
                                    stringFormat);
                            }

                            // The path is filled before it is outlined, so the outline stays
                            // visible over the fill.
                            if (this.cxText.Effects == EmTextEffects.ShadowAndOutline)
                            {
                                if (searchFlg)
                                {
                                    this.g.FillPath(new SolidBrush(Color.Black), path);
                                }
                                else
                                {
                                    this.g.FillPath(new SolidBrush(Color.White), path);
                                }
                            }
                            // The outline pen is one unit wide, in the field's text colour or its
                            // inverse while highlighted.
                            if (searchFlg)
                            {
                                this.drawPen.SetPen(EmLineStyle.Solid, 1, Color.FromArgb(this.cxText.TextColor.ToArgb()^0xFFFFFF));
                            }
                            else
                            {
                                this.drawPen.SetPen(EmLineStyle.Solid, 1, this.cxText.TextColor);
                            }
                            this.g.DrawPath(this.drawPen.Pen, path);
                            path.Dispose();
                            break;
                    }

                    // The transform goes back to the per-field rotation, so each character's
                    // rotation and stretch stay separate.
                    this.g.Transform = befMatrix;
                    // For example, StartPos 2 with Lenght 3 highlights characters 2, 3 and 4.
                    // After character 4 is drawn searchCount is 5, and 2 + 3 < 6 turns
                    // highlighting off.
                    ++searchCount;
                    // Highlighting covers searchCount values StartPos through StartPos + Lenght -
                    // 1. searchCount counts characters across all lines of the field, not per
                    // line.
                    if (searchFlg && (searchData.StartPos+searchData.Lenght < (searchCount+1)))
                    {
                        searchFlg = false;
                    }

                    newMatrix.Dispose();					

                    // The word and font references are cleared after drawing. DrawWord objects are
                    // pooled in drawWordHold and get new values on the next layout.
                    drawWord.word = null;
                    drawWord.font = null;

                }
            }
        }

        private void SelectDrawString(DrawWord drawWord, Brush brush, float x, float y)
        {
            // A custom glyph is drawn from its outline. If no usable outline exists, normal text
            // drawing is used instead.
            if (drawWord.extCharFlg && this.DrawExtString(drawWord, brush, x, y, this.cxText.Angle, this.cxText.Direction))
            {
                // The outline was drawn, so the font path below is skipped.
                return;
            }

            // Level2 keeps fractional pixel positions for the font glyph as well.
            EmDrawLevel type = this.drawLevel;
            if (type == EmDrawLevel.Level2)
            {
                // Level2 draws at fractional positions; other levels round to whole pixels.
                this.g.DrawString(drawWord.word, drawWord.font, brush, x, y, stringFormat);
            }
            else
            {
                this.g.DrawString(drawWord.word, drawWord.font, brush, (int)x, (int)y, stringFormat);
            }
        }

        private void DrawString(string text, DrawWord drawWord, Brush brush, float x, float y)
        {
            EmDrawLevel type = this.drawLevel;
            if (type == EmDrawLevel.Level2)
            {
                this.g.DrawString(text, drawWord.font, brush, x, y, stringFormat);
            }
            else
            {
                this.g.DrawString(text, drawWord.font, brush, (int)x, (int)y, stringFormat);
            }
        }

        #region 外字対応の描画用クラス
        /// <summary>
        /// Returns false when no manager is set or its list is empty. Otherwise the manager decides
        /// from the character code.
        /// </summary>
        private bool IsExtChar(uint code)
        {
            if ((this.extCharMng != null)
                && (this.extCharMng.GetExtCharList.Count > 0))
            {
                if (this.extCharMng.IsExtChar(code))
                {
                    return true;
                }
            }
            return false;
        }

        // 座標やフォント値を再計算する時点からグラフィックパスを作成して渡すように変更
        private bool DrawExtString(DrawWord drawWord, Brush brush, float x, float y, EmAngle angle, EmDirection direction)
        {
            // GetExtStringPath replaces the transform, so it is saved here and restored after the
            // fill. Level2 passes a floating-point anchor; other levels round it to whole pixels.
            Matrix origianl = this.g.Transform.Clone();
            GraphicsPath path;
            EmDrawLevel type = this.drawLevel;
            if (type == EmDrawLevel.Level2)
            {
                path = this.GetExtStringPath(drawWord, new PointF(x, y), angle, direction);
            }
            else
            {
                path = this.GetExtStringPath(drawWord, new Point((int)x, (int)y), angle, direction);
            }

            // Every null return from GetExtStringPath happens before it changes the transform, so
            // nothing needs restoring here.
            if (path == null)
            {
                return false;
            }
            if (0 < path.PointCount)
            {
                this.g.FillPath(brush, path);
            }
            path.Dispose();
            // An empty path still counts as drawn, so the caller does not fall back to the font.
            this.g.Transform = origianl;
            return true;
        }

        /// <summary>
        /// 外字のグラフィックパスを再作成し、返却する
        /// </summary>
        /// <param name="drawWord"></param>
        /// <param name="wordBase"></param>
        /// <param name="angle"></param>
        /// <param name="direction"></param>
        /// <returns></returns>
        private GraphicsPath GetExtStringPath(DrawWord drawWord, PointF wordBase, EmAngle angle, EmDirection direction)
        {
            // Builds the outline path of a custom glyph and sets the graphics transform to scale
            // and place it. Callers must restore the transform afterwards. Returns null when there
            // is no glyph, no data or a format other than 3.
            if (drawWord.Equals(null))
            {
                return null;
            }

            // 外字フォント名、ＴＭＰ描画フラグを再作成
            // 外字コレクションから該当する外字フォント名を含むバイナリデータを取得
            uint code = drawWord.code;
            // The glyph is looked up by the drawing font's name, with the vertical prefix added
            // for full-width characters in a vertical font.
            string name = drawWord.font.Name;
            if (drawWord.zenFontFlg && zenFont.verticalFont)
            {
                name = "@" + name;
            }
            
            // The style key combines italic and bold, so the lookup can find a style-specific
            // glyph.
            int style = this.extCharMng.GetExtCharStyle(drawWord.font.Italic, drawWord.font.Bold);
            // 最初がバイト長でなければ、ハンドリング出来ないフォーマットのデータと判断する
            Glyph glyph = this.extCharMng.GetExtCharList.GetGlyph(code, style, name);
            if ((glyph == null) || (glyph.Data.Length == 0))
            {
                return null;
            }

            if (glyph.Format != 3)
            {
                return null;
            }

            // The buffer reads the glyph data in order. Position tells how many bytes have been
            // consumed.
            ConvBinBuffer buf = new ConvBinBuffer(glyph.Data);
            int nDataLength = glyph.Data.Length; //データの長さを獲得

            // This is a copy of the current transform, including the field rotation, per-character
            // rotation and stretch.
            Matrix defautMatrix = this.g.Transform;

            // Scales the glyph from its design grid to the measured character cell. The width
            // scale is divided back out because the caller's transform has already applied the
            // horizontal stretch.
            float textWidth = drawWord.width / glyph.GlyphSize.Width; // 外字データに対応する文字の幅を取得
            float textHeight = drawWord.hight / glyph.GlyphSize.Height;
            textWidth /= (drawWord.zenFontFlg ? this.zenFont.widthScale : this.hanFont.widthScale);

            // The current transform offset is pre-compensated by (1 - scale). This keeps the
            // offset from being scaled a second time when the scale is appended after it.
            PointF offsetSize = new PointF(defautMatrix.OffsetX * (1f - textWidth), defautMatrix.OffsetY * (1f - textHeight));
            PointF basePoint = this.ExtCharBaseOffset(drawWord, offsetSize, wordBase, angle, direction);

            // Append order matters here: scale first, then move to the computed base point, so the
            // translation is not shrunk by the glyph scale.
            defautMatrix.Scale(textWidth, textHeight, MatrixOrder.Append); // 外字１文字の倍率を合成
            defautMatrix.Translate(basePoint.X, basePoint.Y, MatrixOrder.Append);
            // From here on, path coordinates in glyph design units come out scaled and placed on
            // the character's cell.
            this.g.Transform = defautMatrix;

            GraphicsPath path = new GraphicsPath(FillMode.Alternate);

            // ポリゴン数
            buf.ReadInt();
            // ポリゴン種別
            buf.ReadInt();

            // This start point is replaced by each polygon's own start below.
            int bufInt1 = buf.ReadInt();
            int bufInt2 = buf.ReadInt();
            Point start = new Point(bufInt1, bufInt2); // 始点

            buf.ReadShort();
            buf.ReadShort();

            // The remaining byte count after the header drives the polygon loop below.
            nDataLength = glyph.Data.Length - buf.Position;
            Point last;
            // Sized for the worst case, where every remaining 8-byte point is a curve control
            // point, plus one third extra. For example, 240 remaining bytes give 30 + 10 = 40
            // slots. The buffer is reused for each run of curve points and is flushed by
            // DrawBezier.
            Point[] bezierPoints = new Point[nDataLength / DrawText.SIZE_POINTFX + (nDataLength / DrawText.SIZE_POINTFX / 3)];

            while (nDataLength > 0)
            {
                // 外字データ読み込み
                uint sizeRegataPath = buf.ReadUInt();
                // The polygon type is read past and not used.
                buf.ReadUInt();

                // ポリゴンの開始点座標の読み込み
                Point[] potitions = new Point[2];
                // Each coordinate is stored as a 16-bit fraction followed by a 16-bit signed
                // integer part. Only the integer part is kept, so glyph points land on whole
                // design units.
                int bufShort1 = buf.ReadUShort();
                int bufShort2 = buf.ReadShort();
                potitions[0] = new Point(bufShort1, bufShort2);
                bufShort1 = buf.ReadUShort();
                bufShort2 = buf.ReadShort();
                potitions[1] = new Point(bufShort1, bufShort2);

                // A zero record size ends parsing, so a truncated or padded buffer cannot loop
                // forever on an empty polygon.
                if (sizeRegataPath <= 0)
                {
                    break;
                }

                // The header of each polygon is taken from the remaining byte count; nLenPolyData
                // then counts the bytes of its curve records.
                nDataLength -= DrawText.SIZE_TTPOLYGONHEADER;
                int nLenPolyData = Convert.ToInt32(sizeRegataPath) - DrawText.SIZE_TTPOLYGONHEADER;
                // Y is negated because outline Y grows upward, while GDI+ Y grows downward. The
                // same flip is applied to every point below.
                start = new Point(potitions[0].Y, -potitions[1].Y);

                // last tracks the current pen position, from which the next line or curve starts.
                last = start;

                // Counts buffered curve points. They are flushed as Bézier segments when a line
                // record arrives or the polygon ends.
                int cpfx = 0; // 保持している制御点の数

                // Each polygon starts a new figure, so the alternate fill mode can cut holes where
                // polygons overlap.
                path.StartFigure();

                while (nLenPolyData > 0)
                {
                    // The record type decides how its points are used: type 1 adds straight lines,
                    // and any other type buffers curve points.
                    int wType = buf.ReadShort();
                    int cpfx2 = buf.ReadShort();
                    // pointfxの読み込み
                    for (short nApFx = 0; nApFx < cpfx2; nApFx++)
                    {
                        buf.ReadUShort();
                        int px = buf.ReadShort();
                        buf.ReadUShort();
                        int py = buf.ReadShort();

                        Point pos = new Point(px, -py);
                        // ライン描画
                        if (wType == 1)
                        {
                            // Pending curve points are drawn first so the line starts where the
                            // curve ended.
                            if (0 < cpfx)
                            {
                                last = this.DrawBezier(path, last, bezierPoints, cpfx);
                            }
                            cpfx = 0;
                            path.AddLine(last, pos);
                            last = pos;
                        }
                        // ベジェ曲線のために、一旦保存
                        else
                        {
                            // The buffer is sized from the whole glyph, so a long run of curve
                            // points fits.
                            bezierPoints[cpfx] = pos;
                            cpfx++;
                        }
                    }

                    // Consumed size of one curve record: the 12-byte header already contains the
                    // first point, so only cpfx2 - 1 further points are added. For example, 3
                    // points give 12 + 8 * 2 = 28 bytes.
                    uint tmp = Convert.ToUInt32(DrawText.SIZE_TTPOLYCURVE + DrawText.SIZE_POINTFX * (cpfx2 - 1));
                    // Both the glyph's and the polygon's remaining counts drop by the bytes this
                    // record used.
                    nDataLength -= Convert.ToInt32(tmp);
                    nLenPolyData -= Convert.ToInt32(tmp);
                }
                // Curve points still buffered at the end of a polygon are drawn before it is
                // closed.
                if (0 < cpfx)
                {
                    last = this.DrawBezier(path, last, bezierPoints, cpfx);
                }
                // Each polygon is closed back to its own start point, because the outline format
                // does not repeat the start point at the end.
                path.AddLine(last, start);
                cpfx = 0;
            }
            return path;
        }

        /// <summary>
        /// Returns startBase plus the glyph's offset, rotated to match the field direction and text
        /// angle and multiplied by the object scale.
        /// </summary>
        private PointF ExtCharBaseOffset(DrawWord drawWord, PointF startBase, PointF wordBase, EmAngle angle, EmDirection direction)
        {
            if (drawWord.Equals(null))
            {
                return startBase;
            }
            // startBase already holds the pre-compensated transform offset, so only the glyph's
            // own offset is added to it.
            PointF returnPoint = startBase;
            PointF extCharAdjust = wordBase;
            // The glyph is dropped by the ascent, scaled to this character's height relative to
            // the line height. This puts its top on the same baseline as the surrounding text.
            PointF adjust = new PointF(0, this.maxAscent);
            // The anchor's x is multiplied by the width scale to match the horizontal stretch
            // already in the transform.
            extCharAdjust.X = extCharAdjust.X * (drawWord.zenFontFlg ?zenFont.widthScale : this.hanFont.widthScale);
            // For example, an ascent of 240 with a character height of 150 and a line height of
            // 300 gives a drop of 120.
            adjust.Y = adjust.Y * (drawWord.hight / this.maxHight);

            // At 180 degrees the offset moves back by the character's width, and at 270 degrees up
            // by its height, matching the Far alignments used for those angles.
            switch (angle)
            {
                case EmAngle.Angle180:
                    adjust.X -= drawWord.width;
                    break;
                case EmAngle.Angle270:
                    adjust.Y -= drawWord.hight;
                    break;
            }

            // The text angle is combined with the print angle. Then 90 and 270 (or 0 and 180) are
            // swapped, so the offset is rotated in the screen's coordinate sense rather than the
            // layout's.
            if ((angle == EmAngle.Angle0) || (angle == EmAngle.Angle180))
            {
                // The text angle and print angle are combined by ComputeAngle, whose code is not
                // in this class.
                angle = CxText.ComputeAngle(angle, this.printAngle);
                switch (angle)
                {
                    case EmAngle.Angle90:
                        angle = EmAngle.Angle270;
                        break;
                    case EmAngle.Angle270:
                        angle = EmAngle.Angle90;
                        break;
                }
            }
            else if ((angle == EmAngle.Angle90) || (angle == EmAngle.Angle270))
            {
                angle = CxText.ComputeAngle(angle, this.printAngle);
                switch (angle)
                {
                    case EmAngle.Angle0:
                        angle = EmAngle.Angle180;
                        break;
                    case EmAngle.Angle180:
                        angle = EmAngle.Angle0;
                        break;
                }

            }


            //（レイヤの回転がある場合の回転補正処理）
            int origDiffAngle = 0;
            // The table comes to the angle minus the direction's own turn: 0 for LeftToRight, 90
            // for UpToDown, 180 for RightToLeft and 270 for DownToUp, taken modulo 360.
            switch (direction)
            {
                case EmDirection.LeftToRight:
                    if (angle == EmAngle.Angle0)
                    {
                        origDiffAngle = 0;
                    }
                    else if (angle == EmAngle.Angle90)
                    {
                        origDiffAngle = 90;
                    }
                    else if (angle == EmAngle.Angle180)
                    {
                        origDiffAngle = 180;
                    }
                    else
                    {
                        origDiffAngle = 270;
                    }

                    break;
                case EmDirection.UpToDown:
                    if (angle == EmAngle.Angle0)
                    {
                        origDiffAngle = 270;
                    }
                    else if (angle == EmAngle.Angle90)
                    {
                        origDiffAngle = 0;
                    }
                    else if (angle == EmAngle.Angle180)
                    {
                        origDiffAngle = 90;
                    }
                    else
                    {
                        origDiffAngle = 180;
                    }

                    break;
                case EmDirection.RightToLeft:
                    if (angle == EmAngle.Angle0)
                    {
                        origDiffAngle = 180;
                    }
                    else if (angle == EmAngle.Angle90)
                    {
                        origDiffAngle = 270;
                    }
                    else if (angle == EmAngle.Angle180)
                    {
                        origDiffAngle = 0;
                    }
                    else
                    {
                        origDiffAngle = 90;
                    }

                    break;
                case EmDirection.DownToUp:
                    if (angle == EmAngle.Angle0)
                    {
                        origDiffAngle = 90;
                    }
                    else if (angle == EmAngle.Angle90)
                    {
                        origDiffAngle = 180;
                    }
                    else if (angle == EmAngle.Angle180)
                    {
                        origDiffAngle = 270;
                    }
                    else
                    {
                        origDiffAngle = 0;
                    }

                    break;
            }
            //（三角関数でレイヤの回転角と文字の回転角の組み合わせによってオフセットの修正を行う）
            double rad = PI * origDiffAngle / 180;
            // For example, at 180 degrees sin is 0 and cos is -1, so the offset (10, 20) becomes
            // (-10, -20).
            double sin = Math.Sin(rad);
            double cos = Math.Cos(rad);
            double offsetX = extCharAdjust.X + adjust.X;
            double offsetY = extCharAdjust.Y + adjust.Y;
            // This is a standard 2D rotation of the offset vector (offsetX, offsetY) by
            // origDiffAngle, rounded to whole units. At 90 degrees, x becomes offsetY and y
            // becomes -offsetX.
            float gw0x = (float)Math.Round(offsetY * sin + offsetX * cos);
            float gw0y = (float)Math.Round(offsetY * cos - offsetX * sin);
            // 外字登録が元図を使って作っているので、表示が小さくなる
            // 現象の補正処理
            gw0x *= (float)DrawBase.objectScale;
            // The rotated offset is multiplied by DrawBase.objectScale on both axes.
            gw0y *= (float)DrawBase.objectScale;

            returnPoint = new PointF(returnPoint.X + gw0x, returnPoint.Y + gw0y);

            return returnPoint;
        }

        /// <summary>
        /// Adds cubic Bézier segments from firstPoint through the buffered points. For example, a
        /// count of 3 gives 4 points, one cubic segment.
        /// </summary>
        private Point DrawBezier(GraphicsPath path, Point firstPoint, Point[] bezierPoint, int count)
        {
            // AddBeziers needs 3n + 1 points. This holds only when count is a multiple of 3; the
            // start point is prepended as the first anchor. The last control point is returned so
            // the next segment continues from it.
            PointF[] points = new PointF[count + 1];
            // The current pen position becomes the first anchor, so the curve continues the
            // outline without a gap.
            points[0] = (PointF)firstPoint;
            for (int i = 0; i < count; i++)
            {
                points[i+1] = (PointF)bezierPoint[i];
            }
            path.AddBeziers(points);// 完成

            // The last buffered point becomes the new pen position for the next record.
            return bezierPoint[count - 1];

        }

        /// <summary>
        /// Measures both samples with the given font on the given surface, limited to a width of
        /// twice the font height.
        /// </summary>
        public bool IsFixedPitch(Font font, Graphics graphics)
        {
            // Compares the widths of two full-width sample letters; equal widths are treated as
            // fixed pitch.
            SizeF sizeLower = graphics.MeasureString("ｉ", font, font.Height * 2);
            SizeF sizeUpper = graphics.MeasureString("ｍ", font, font.Height * 2);
            
            if (sizeLower.Width == sizeUpper.Width)
            {
                return true;
            }

            return false;
        }
        #endregion

        // CxTextのプロパティに従って文字列を描画する
        #region 下位クラスオーバーライド用メソッド
        protected virtual bool CheckSimplekDrawString()
        {
            // The base version returns false. It is virtual, so a derived drawer can return true.
            return false;
        }
        #endregion

        #endregion
    }
}
