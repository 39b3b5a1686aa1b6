/*
 * Paints the small filled squares that mark a selected drawing object, choosing their layout from
 * the object's type and the multi-select mode. Draw builds one square of side TRACKER_SIZE_TWIPS
 * at the object's top-left and hands it to a layout helper. The helpers move copies of it to
 * corners, edge midpoints, polygon points or the rounding handle. Every square is shifted by
 * Offset, then converted from twips to pixels in FillRectangle or DrawRectangle through the base
 * class's graphics, converter and draw level.
 */
namespace Alvovia.CxCommon.Draw
{
    using Alvovia.CxCommon.Control.Edit;
    using Alvovia.CxCommon.Fed.Object;
    using System.Drawing;

    internal class DrawTracker : DrawBase
    {
        private Brush brush = new SolidBrush(Color.Black);
        private Brush whiteBrush = new SolidBrush(Color.White);
        private System.Drawing.Point offset = System.Drawing.Point.Empty;
        /// <summary>
        /// Black outline for the white rounding handle, built from brush in the constructor.
        /// </summary>
        private System.Drawing.Pen pen;
        /// <summary>
        /// Side of each square handle, in the same twips units as the object rectangles; it is a
        /// mutable static, so a change affects every tracker at once.
        /// </summary>
        public static int TRACKER_SIZE_TWIPS = 0x186a0;
        private EmTrackerMode trackerMode;

        public DrawTracker()
        {
            this.pen = new System.Drawing.Pen(this.brush);
        }

        /// <summary>
        /// Places the handle inside each corner of the object's rectangle. For an object at (0,0)
        /// sized 1000 by 600 and handle side T, the squares start at (0,0), (1000-T,0),
        /// (1000-T,600-T) and (0,600-T), then all are shifted by offset. Rectangle is a struct
        /// passed by value, so shifting baseRect here does not move the caller's copy.
        /// </summary>
        private void DrawBase(CxObject obj, Rectangle baseRect)
        {
            Rectangle rectangle = obj.GetRectangle();
            rectangle.Offset(this.offset);
            baseRect.Offset(this.offset);
            this.FillRectangle(this.brush, baseRect);
            baseRect.X = rectangle.Right - baseRect.Width;
            this.FillRectangle(this.brush, baseRect);
            baseRect.Y = rectangle.Bottom - baseRect.Height;
            this.FillRectangle(this.brush, baseRect);
            baseRect.X = rectangle.X;
            this.FillRectangle(this.brush, baseRect);
        }

        /// <summary>
        /// Adds the four edge-midpoint handles after the corners. It offsets its own copy of
        /// baseRect again because DrawBase only shifted a copy.
        /// </summary>
        private void DrawBox(CxObject obj, Rectangle baseRect)
        {
            this.DrawBase(obj, baseRect);
            Rectangle rectangle = obj.GetRectangle();
            rectangle.Offset(this.offset);
            baseRect.Offset(this.offset);
            // Centres the handle vertically on the left edge: for height 600 it starts at Y + 300
            // - T/2.
            baseRect.Y += (rectangle.Height / 2) - (TRACKER_SIZE_TWIPS / 2);
            this.FillRectangle(this.brush, baseRect);
            baseRect.X = rectangle.Right - baseRect.Width;
            this.FillRectangle(this.brush, baseRect);
            baseRect.X = rectangle.X + ((rectangle.Width / 2) - (TRACKER_SIZE_TWIPS / 2));
            baseRect.Y = rectangle.Y;
            this.FillRectangle(this.brush, baseRect);
            baseRect.Y = rectangle.Bottom - baseRect.Height;
            this.FillRectangle(this.brush, baseRect);
        }

        /// <summary>
        /// The square starts at the object's top-left; each helper keeps its size and repositions
        /// it.
        /// </summary>
        internal override void Draw(CxObject obj)
        {
            Rectangle empty = Rectangle.Empty;
            empty.X = obj.GetRectangle().X;
            empty.Y = obj.GetRectangle().Y;
            empty.Width = TRACKER_SIZE_TWIPS;
            empty.Height = TRACKER_SIZE_TWIPS;
            // Multi-select shows only corner handles, except for lines, which keep one handle per
            // point.
            if (this.trackerMode == EmTrackerMode.MultiSelect)
            {
                EmObjectType objectType = obj.ObjectType;
                if (objectType == EmObjectType.Line)
                {
                    this.DrawPoly(obj, empty);
                }
                else
                {
                    this.DrawBase(obj, empty);
                }
            }
            else
            {
                switch (obj.ObjectType)
                {
                    case EmObjectType.Line:
                        this.DrawPoly(obj, empty);
                        return;

                    case EmObjectType.Poly:
                        this.DrawBase(obj, empty);
                        return;

                    case EmObjectType.RoundBox:
                        this.DrawRoundBox(obj, empty);
                        return;
                }
                // Any type not listed above, including plain boxes, gets eight handles.
                this.DrawBox(obj, empty);
            }
        }

        /// <summary>
        /// Centres a handle on each vertex, so the incoming position is ignored and only its size
        /// is kept. The object must be a CxPolygon or the cast throws.
        /// </summary>
        private void DrawPoly(CxObject obj, Rectangle baseRect)
        {
            foreach (System.Drawing.Point point in ((CxPolygon) obj).PointArray)
            {
                baseRect.X = point.X - (TRACKER_SIZE_TWIPS / 2);
                baseRect.Y = point.Y - (TRACKER_SIZE_TWIPS / 2);
                baseRect.Offset(this.offset);
                this.FillRectangle(this.brush, baseRect);
            }
        }

        /// <summary>
        /// Uses the same level rule as FillRectangle, passing the float rectangle as separate
        /// coordinates.
        /// </summary>
        private void DrawRectangle(System.Drawing.Pen pen, Rectangle rect)
        {
            if (base.drawLevel == EmDrawLevel.Level2)
            {
                RectangleF rectf = base.calc.TwipsToPixelF(rect);
                base.g.DrawRectangle(pen, rectf.X, rectf.Y, rectf.Width, rectf.Height);
            }
            else
            {
                base.g.DrawRectangle(pen, base.calc.TwipsToPixel(rect));
            }
        }

        /// <summary>
        /// Draws the box handles plus one extra square whose top-left sits RoundSize left of the
        /// right edge and RoundSize below the top, with RoundSize truncated to int. That square is
        /// filled white and then outlined with the black pen. An object that is not a CxRoundBox
        /// gets only the box handles.
        /// </summary>
        private void DrawRoundBox(CxObject obj, Rectangle baseRect)
        {
            this.DrawBox(obj, baseRect);
            if (obj is CxRoundBox)
            {
                Rectangle rectangle = obj.GetRectangle();
                baseRect.X = (int) (rectangle.Right - ((obj as CxRoundBox)).RoundSize);
                baseRect.Y = (int) (rectangle.Y + ((obj as CxRoundBox)).RoundSize);
                baseRect.Width = TRACKER_SIZE_TWIPS;
                baseRect.Height = TRACKER_SIZE_TWIPS;
                baseRect.Offset(this.offset);
                this.FillRectangle(this.whiteBrush, baseRect);
                this.DrawRectangle(this.pen, baseRect);
            }
        }

        /// <summary>
        /// Level2 converts to a float rectangle and keeps fractional pixel positions; other levels
        /// use the integer conversion.
        /// </summary>
        private void FillRectangle(Brush brush, Rectangle rect)
        {
            if (base.drawLevel == EmDrawLevel.Level2)
            {
                base.g.FillRectangle(brush, base.calc.TwipsToPixelF(rect));
            }
            else
            {
                base.g.FillRectangle(brush, base.calc.TwipsToPixel(rect));
            }
        }

        /// <summary>
        /// Shift, in twips, applied to every handle after it is placed.
        /// </summary>
        public System.Drawing.Point Offset
        {
            get
            {
                return this.offset;
            }
            set
            {
                this.offset = value;
            }
        }

        /// <summary>
        /// Read by Draw; MultiSelect reduces every non-line object to corner handles.
        /// </summary>
        public EmTrackerMode TrackerMode
        {
            get
            {
                return this.trackerMode;
            }
            set
            {
                this.trackerMode = value;
            }
        }
    }
}
