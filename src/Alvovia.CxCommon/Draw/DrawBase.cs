/*
 * Holds the state shared by the drawing classes: the Graphics target, a pen, a brush, a Calc unit
 * converter, the print, preview and dummy flags, a clipping rectangle and a scale. Init must run
 * before Draw so that g and calc are set. Subclasses call CheckDrawRect to skip objects that, once
 * scaled, fall outside drawRect.
 */
using System;
using System.Drawing;
using Alvovia.CxCommon.Fed.Object;
using Alvovia.CxCommon.Util;

namespace Alvovia.CxCommon.Draw
{
    /// <summary>
    /// 描画処理基底クラス
    /// </summary>
    internal abstract class DrawBase
    {
        protected Calc calc;
        protected Graphics g;
        protected DrawPen drawPen;
        protected DrawBrush drawBrush;
        /// <summary>
        /// printing, preview and dummy only change through their properties. preview is not set in
        /// the constructor, so it starts as false.
        /// </summary>
        protected Boolean printing;
        protected Boolean preview;
        protected Boolean dummy;
        protected Rectangle drawRect = Rectangle.Empty;
        protected EmDrawLevel drawLevel = EmDrawLevel.Level2;
        /// <summary>
        /// This field is static, so every drawing object shares one scale. Constructing any
        /// DrawBase resets it to 1 for all of them.
        /// </summary>
        protected static double objectScale = 1.0;

        /// <summary>
        /// コンストラクタ
        /// </summary>
        internal DrawBase()
        {
            drawPen = new DrawPen();
            drawBrush = new DrawBrush();
            calc = new Calc();
            printing = false;
            dummy = false;
            g = null;
            objectScale = 1;
        }

        /// <summary>
        /// 描画関数
        /// </summary>
        /// <param name="obj">オブジェクトクラス</param>
        internal abstract void Draw(CxObject obj);

        /// <summary>
        /// 初期化
        /// </summary>
        /// <param name="graphics">描画クラス</param>
        /// <param name="scale">拡大率</param>
        internal virtual void Init(Graphics graphics, int scale)
        {
            g = graphics;
            // calc receives the same Graphics and the percentage scale, so unit conversions in
            // subclasses follow this target.
            calc.Init(g, scale);
        }

        /// <summary>
        /// 印刷プロパティ
        /// </summary>
        internal virtual Boolean Printing
        {
            get
            {
                return printing;
            }
            set
            {
                printing = value;
            }
        }

        /// <summary>
        /// プレビュープロパティ
        /// </summary>
        internal virtual Boolean Preview
        {
            get
            {
                return preview;
            }
            set
            {
                preview = value;
            }
        }

        /// <summary>
        /// ダミーフラグ
        /// </summary>
        internal virtual Boolean Dummy
        {
            get
            {
                return dummy;
            }
            set
            {
                dummy = value;
            }
        }

        /// <summary>
        /// 領域指定
        /// </summary>
        internal virtual Rectangle DrawRect
        {
            get
            {
                return drawRect;
            }
            set
            {
                drawRect = value;
            }
        }

        /// <summary>
        /// 拡大率
        /// </summary>
        internal virtual int ObjectScale
        {
            get
            {
                // The value is stored as a factor but exposed as a percentage: setting 150 stores
                // 1.5, and reading gives back 150.
                return (int)(objectScale * 100);
            }
            set
            {
                // Float division keeps fractions: 50 becomes 0.5 rather than 0.
                objectScale = ((float)value / 100);
            }
        }

        /// <summary>
        /// 描画レベル
        /// </summary>
        internal virtual EmDrawLevel DrawLevel
        {
            get
            {
                return drawLevel;
            }

            set
            {
                drawLevel = value;
            }
        }

        /// <summary>
        /// 範囲チェック
        /// </summary>
        /// <param name="rect">対象矩形</param>
        /// <returns>描画対象範囲かどうか</returns>
        protected bool CheckDrawRect(Rectangle rect)
        {
            // A rectangle is rejected only when both its width and height are zero. A zero-width
            // but tall rectangle still goes on to the intersection test.
            if ((rect.Width == 0) &&
                (rect.Height == 0))
            {
                return false;
            }
            // An empty drawRect means no region was set, so every non-degenerate rectangle counts
            // as drawable.
            if (!drawRect.IsEmpty)
            {
                if (objectScale != 1.0)
                {
                    // rect is a struct copy, so scaling it here leaves the caller's value
                    // unchanged. Values are truncated: (100,100,50,50) at scale 1.5 becomes
                    // (150,150,75,75) before the intersection test.
                    rect.Width = (int)(rect.Width * objectScale);
                    rect.Height = (int)(rect.Height * objectScale);
                    rect.X = (int)(rect.X * objectScale);
                    rect.Y = (int)(rect.Y * objectScale);
                }
                if (!drawRect.IntersectsWith(rect))
                {
                	return false;
                }
            }
            return true;
        }
    }
}
