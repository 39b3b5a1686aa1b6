/*
 * Converts drawing and print settings, one value at a time, between the Em enums of the
 * Alvovia.CxCommon libraries and the Constants.Con enums exposed by this library. A method named
 * XToEnum takes the Em value and returns the Con value, and a method named EnumToX takes the Con
 * value and returns the Em value. Most setting kinds have both methods, and the fallbacks of each
 * pair are counterparts, so an unlisted value ends on the same fallback member whichever way it
 * starts. Unit goes only from Con to Em, while layer mode, QR model and QR mask go only from Em to
 * Con, and BarChangeIndexNumber turns a zero-based slot index into a change-property id. Every
 * member is static and keeps no state, so calls need no order.
 */
using System;
using Alvovia.CxCommon;
using Alvovia.CxCommon.Fed;
using Alvovia.CxCommon.Fed.Object;
using Alvovia.CxCommon.Fed.Printer;
using Util = Alvovia.CxCommon.Util;

namespace Alvovia.CnDraw {
    /// <summary>
    /// Maps each setting enum of the drawing control to the matching Constants value of the form
    /// library, and back. Each method switches case by case instead of casting, so the two enums
    /// never have to share numeric values. A C# enum can hold any integer of its base type through
    /// a cast, so every method ends with a fallback return for values not listed.
    /// </summary>
    internal class EnumConv {
        // ConUnit
        internal static Util.EmUnit EnumToUnit(Constants.ConUnit unit) {
            // Unit converts in one direction only, Con to Em; this class has no EmUnit-to-ConUnit
            // method. Seven units are matched, and each case returns at once, so the order of the
            // cases has no effect on the result. Example: ConUnit.Twips returns Util.EmUnit.Twips
            // through the Util alias for Alvovia.CxCommon.Util. An integer cast to ConUnit that
            // matches none of the seven members reaches the Mm100 fallback below.
            switch ( unit ) {
            case Constants.ConUnit.Mm:
                return Util.EmUnit.Mm;
            case Constants.ConUnit.Mm100:
                return Util.EmUnit.Mm100;
            case Constants.ConUnit.Point10:
                return Util.EmUnit.Point10;
            case Constants.ConUnit.Inch100:
                return Util.EmUnit.Inch100;
            case Constants.ConUnit.Twips:
                return Util.EmUnit.Twips;
            case Constants.ConUnit.Cpi10:
                return Util.EmUnit.Cpi10;
            case Constants.ConUnit.Lpi10:
                return Util.EmUnit.Lpi10;
            }
            // Mm100 is returned for any value outside the seven cases, so a new unit added to
            // ConUnit silently becomes Mm100 until a case is added.
            return Util.EmUnit.Mm100;
        }

        // EmOrientation
        internal static Constants.ConOrientation OrientToEnum(EmOrientation orient) {
            // Converts page orientation from Em to Con. Only the two members Horizontal and
            // Vertical are matched. Example: EmOrientation.Horizontal gives
            // ConOrientation.Horizontal.
            switch ( orient ) {
            case EmOrientation.Horizontal:
                return Constants.ConOrientation.Horizontal;
            case EmOrientation.Vertical:
                return Constants.ConOrientation.Vertical;
            }
            // The return after the switch is required because the compiler does not treat a switch
            // over enum members as covering every value an enum variable can hold. Without it the
            // method would not compile. The same holds for every method in this class.
            return Constants.ConOrientation.Vertical;
        }
        /// <summary>
        /// Vertical is the fallback, matching OrientToEnum.
        /// </summary>
        internal static EmOrientation EnumToOrientation(Constants.ConOrientation orient) {
            // Con to Em counterpart of OrientToEnum. Each of the two cases returns directly.
            // Example: ConOrientation.Vertical gives EmOrientation.Vertical.
            switch ( orient ) {
            case Constants.ConOrientation.Horizontal:
                return EmOrientation.Horizontal;
            case Constants.ConOrientation.Vertical:
                return EmOrientation.Vertical;
            }
            return EmOrientation.Vertical;
        }

        // EmLayerMode
        internal static Constants.ConLayerMode LayerModeToEnum(EmLayerMode layerMode) {
            // Layer mode converts from Em to Con only; this class has no reverse method for it. Ap
            // and Lp are the only matched members.
            switch ( layerMode ) {
            case EmLayerMode.Ap:
                return Constants.ConLayerMode.Ap;
            case EmLayerMode.Lp:
                return Constants.ConLayerMode.Lp;
            }
            // Ap is the fallback, the first listed member, which is the pattern most methods here
            // follow.
            return Constants.ConLayerMode.Ap;
        }

        // EmAngle
        internal static Constants.ConAngle AngleToEnum(EmAngle angle) {
            // Only the four right-angle members are matched. Any other value held by an EmAngle
            // variable returns the Angle0 fallback. Example: EmAngle.Angle90 gives
            // ConAngle.Angle90.
            switch ( angle ) {
            case EmAngle.Angle0:
                return Constants.ConAngle.Angle0;
            case EmAngle.Angle90:
                return Constants.ConAngle.Angle90;
            case EmAngle.Angle180:
                return Constants.ConAngle.Angle180;
            case EmAngle.Angle270:
                return Constants.ConAngle.Angle270;
            }
            return Constants.ConAngle.Angle0;
        }
        /// <summary>
        /// Any angle outside the four listed ones becomes Angle0, matching AngleToEnum.
        /// </summary>
        internal static EmAngle EnumToAngle(Constants.ConAngle angle) {
            // Con to Em direction. Each of the four cases returns the EmAngle member of the same
            // name. Example: ConAngle.Angle270 gives EmAngle.Angle270.
            switch ( angle ) {
            case Constants.ConAngle.Angle0:
                return EmAngle.Angle0;
            case Constants.ConAngle.Angle90:
                return EmAngle.Angle90;
            case Constants.ConAngle.Angle180:
                return EmAngle.Angle180;
            case Constants.ConAngle.Angle270:
                return EmAngle.Angle270;
            }
            return EmAngle.Angle0;
        }

        // EmAlignment
        internal static Constants.ConAlignment AlignmentToEnum(EmAlignment alignment) {
            // Converts horizontal text alignment from Em to Con for four members: Left, Right,
            // Center and Even. Example: EmAlignment.Even gives ConAlignment.Even.
            switch ( alignment ) {
            case EmAlignment.Left:
                return Constants.ConAlignment.Left;
            case EmAlignment.Right:
                return Constants.ConAlignment.Right;
            case EmAlignment.Center:
                return Constants.ConAlignment.Center;
            case EmAlignment.Even:
                return Constants.ConAlignment.Even;
            }
            // Left is the fallback. EnumToAlignment also uses Left, so the pair stays consistent
            // for unlisted values.
            return Constants.ConAlignment.Left;
        }
        internal static EmAlignment EnumToAlignment(Constants.ConAlignment alignment) {
            // Con to Em counterpart of AlignmentToEnum, with the same four members in the same
            // order. Example: ConAlignment.Center gives EmAlignment.Center.
            switch ( alignment ) {
            case Constants.ConAlignment.Left:
                return EmAlignment.Left;
            case Constants.ConAlignment.Right:
                return EmAlignment.Right;
            case Constants.ConAlignment.Center:
                return EmAlignment.Center;
            case Constants.ConAlignment.Even:
                return EmAlignment.Even;
            }
            return EmAlignment.Left;
        }
        // EmArcType
        internal static Constants.ConArcType ArcTypeToEnum(EmArcType arcType) {
            // Three arc shapes are matched: Arc, Chord and Pie. Example: EmArcType.Pie gives
            // ConArcType.Pie.
            switch ( arcType ) {
            case EmArcType.Arc:
                return Constants.ConArcType.Arc;
            case EmArcType.Chord:
                return Constants.ConArcType.Chord;
            case EmArcType.Pie:
                return Constants.ConArcType.Pie;
            }
            // An unlisted arc type becomes Arc, and EnumToArcType also returns Arc for unlisted
            // input.
            return Constants.ConArcType.Arc;
        }
        internal static EmArcType EnumToArcType(Constants.ConArcType arcType) {
            // Con to Em counterpart of ArcTypeToEnum. Each member maps to the Em member of the
            // same name. Example: ConArcType.Chord gives EmArcType.Chord.
            switch ( arcType ) {
            case Constants.ConArcType.Arc:
                return EmArcType.Arc;
            case Constants.ConArcType.Chord:
                return EmArcType.Chord;
            case Constants.ConArcType.Pie:
                return EmArcType.Pie;
            }
            return EmArcType.Arc;
        }
        // EmDecorateLine
        internal static Constants.ConDecorateLine DecorateLineToEnum(EmDecorateLine
                decorateLine) {
            // Eight line decorations are matched, from None through Double. This enum carries Bold
            // and Double beside the dash and dot styles, while LineStyleToEnum further down
            // matches only six styles, from None to DashDotDot. The two kinds use separate enums,
            // and neither is converted into the other here.
            switch ( decorateLine ) {
            case EmDecorateLine.None:
                return Constants.ConDecorateLine.None;
            case EmDecorateLine.Solid:
                return Constants.ConDecorateLine.Solid;
            case EmDecorateLine.Dash:
                return Constants.ConDecorateLine.Dash;
            case EmDecorateLine.Dot:
                return Constants.ConDecorateLine.Dot;
            case EmDecorateLine.DashDot:
                return Constants.ConDecorateLine.DashDot;
            case EmDecorateLine.DashDotDot:
                return Constants.ConDecorateLine.DashDotDot;
            case EmDecorateLine.Bold:
                return Constants.ConDecorateLine.Bold;
            case EmDecorateLine.Double:
                return Constants.ConDecorateLine.Double;
            }
            // None is the fallback, so an unlisted decoration becomes None rather than Solid.
            return Constants.ConDecorateLine.None;
        }
        internal static EmDecorateLine EnumToDecorateLine(Constants.ConDecorateLine
                decorateLine) {
            // Con to Em counterpart of DecorateLineToEnum. Example: ConDecorateLine.DashDotDot
            // gives EmDecorateLine.DashDotDot, and an unlisted value gives None.
            switch ( decorateLine ) {
            case Constants.ConDecorateLine.None:
                return EmDecorateLine.None;
            case Constants.ConDecorateLine.Solid:
                return EmDecorateLine.Solid;
            case Constants.ConDecorateLine.Dash:
                return EmDecorateLine.Dash;
            case Constants.ConDecorateLine.Dot:
                return EmDecorateLine.Dot;
            case Constants.ConDecorateLine.DashDot:
                return EmDecorateLine.DashDot;
            case Constants.ConDecorateLine.DashDotDot:
                return EmDecorateLine.DashDotDot;
            case Constants.ConDecorateLine.Bold:
                return EmDecorateLine.Bold;
            case Constants.ConDecorateLine.Double:
                return EmDecorateLine.Double;
            }
            return EmDecorateLine.None;
        }
        // EmDirection
        internal static Constants.ConDirection DirectionToEnum(EmDirection direction) {
            // Four flow directions are matched, and each keeps its name. Example:
            // EmDirection.UpToDown gives ConDirection.UpToDown.
            switch ( direction ) {
            case EmDirection.LeftToRight:
                return Constants.ConDirection.LeftToRight;
            case EmDirection.RightToLeft:
                return Constants.ConDirection.RightToLeft;
            case EmDirection.UpToDown:
                return Constants.ConDirection.UpToDown;
            case EmDirection.DownToUp:
                return Constants.ConDirection.DownToUp;
            }
            // LeftToRight is the fallback, the same member EnumToDirection returns for unlisted
            // input.
            return Constants.ConDirection.LeftToRight;
        }
        internal static EmDirection EnumToDirection(Constants.ConDirection direction) {
            // Con to Em counterpart of DirectionToEnum, with identical member names on both sides.
            // Example: ConDirection.DownToUp gives EmDirection.DownToUp.
            switch ( direction ) {
            case Constants.ConDirection.LeftToRight:
                return EmDirection.LeftToRight;
            case Constants.ConDirection.RightToLeft:
                return EmDirection.RightToLeft;
            case Constants.ConDirection.UpToDown:
                return EmDirection.UpToDown;
            case Constants.ConDirection.DownToUp:
                return EmDirection.DownToUp;
            }
            return EmDirection.LeftToRight;
        }
        // EmArrowExtent
        internal static Constants.ConArrowExtent ArrowExtentToEnum(EmArrowExtent
                arrowExtent) {
            // Arrow extent has three matched members: Low, Middle and High. Example:
            // EmArrowExtent.Low gives ConArrowExtent.Low.
            switch ( arrowExtent ) {
            case EmArrowExtent.Low:
                return Constants.ConArrowExtent.Low;
            case EmArrowExtent.Middle:
                return Constants.ConArrowExtent.Middle;
            case EmArrowExtent.High:
                return Constants.ConArrowExtent.High;
            }
            // Middle is the fallback for unlisted values. It also appears in EnumToArrowExtent, so
            // a round trip is stable.
            return Constants.ConArrowExtent.Middle;
        }
        internal static EmArrowExtent EnumToArrowExtent(Constants.ConArrowExtent
                arrowExtent) {
            // Con to Em direction. Example: ConArrowExtent.High gives EmArrowExtent.High.
            switch ( arrowExtent ) {
            case Constants.ConArrowExtent.Low:
                return EmArrowExtent.Low;
            case Constants.ConArrowExtent.Middle:
                return EmArrowExtent.Middle;
            case Constants.ConArrowExtent.High:
                return EmArrowExtent.High;
            }
            return EmArrowExtent.Middle;
        }
        // EmArrowLength
        internal static Constants.ConArrowLength ArrowLengthToEnum(EmArrowLength
                arrowLength) {
            // Arrow length has the same Low, Middle and High shape as arrow extent, but it uses
            // its own pair of enums, so each kind needs its own method. Example:
            // EmArrowLength.High gives ConArrowLength.High.
            switch ( arrowLength ) {
            case EmArrowLength.Low:
                return Constants.ConArrowLength.Low;
            case EmArrowLength.Middle:
                return Constants.ConArrowLength.Middle;
            case EmArrowLength.High:
                return Constants.ConArrowLength.High;
            }
            // Middle is the fallback. Most methods here fall back to the first listed member, but
            // this one does not. EnumToArrowLength also uses Middle.
            return Constants.ConArrowLength.Middle;
        }
        internal static EmArrowLength EnumToArrowLength(Constants.ConArrowLength
                arrowLength) {
            // Con to Em counterpart of ArrowLengthToEnum. Example: ConArrowLength.Low gives
            // EmArrowLength.Low, and an unlisted value gives Middle.
            switch ( arrowLength ) {
            case Constants.ConArrowLength.Low:
                return EmArrowLength.Low;
            case Constants.ConArrowLength.Middle:
                return EmArrowLength.Middle;
            case Constants.ConArrowLength.High:
                return EmArrowLength.High;
            }
            return EmArrowLength.Middle;
        }
        // EmArrowType
        internal static Constants.ConArrowType ArrowTypeToEnum(EmArrowType arrowType) {
            // Member names differ between the two sides. NoArrow maps to None, and OpenArrow,
            // StealthArrow, DiamondArrow and OvalArrow map to Open, Stealth, Diamond and Oval.
            // Only Arrow keeps its name, so matching by name alone would miss five of the six
            // members.
            switch ( arrowType ) {
            case EmArrowType.NoArrow:
                return Constants.ConArrowType.None;
            case EmArrowType.Arrow:
                return Constants.ConArrowType.Arrow;
            case EmArrowType.OpenArrow:
                return Constants.ConArrowType.Open;
            case EmArrowType.StealthArrow:
                return Constants.ConArrowType.Stealth;
            case EmArrowType.DiamondArrow:
                return Constants.ConArrowType.Diamond;
            case EmArrowType.OvalArrow:
                return Constants.ConArrowType.Oval;
            }
            // An unlisted arrow type becomes None. Its counterpart, NoArrow, is what
            // EnumToArrowType returns for unlisted input.
            return Constants.ConArrowType.None;
        }
        internal static EmArrowType EnumToArrowType(Constants.ConArrowType arrowType) {
            // Con to Em counterpart, with the same renaming reversed. Example:
            // ConArrowType.Stealth gives EmArrowType.StealthArrow, and ConArrowType.None gives
            // EmArrowType.NoArrow.
            switch ( arrowType ) {
            case Constants.ConArrowType.None:
                return EmArrowType.NoArrow;
            case Constants.ConArrowType.Arrow:
                return EmArrowType.Arrow;
            case Constants.ConArrowType.Open:
                return EmArrowType.OpenArrow;
            case Constants.ConArrowType.Stealth:
                return EmArrowType.StealthArrow;
            case Constants.ConArrowType.Diamond:
                return EmArrowType.DiamondArrow;
            case Constants.ConArrowType.Oval:
                return EmArrowType.OvalArrow;
            }
            return EmArrowType.NoArrow;
        }
        // EmFillPattern
        internal static Constants.ConFillPattern FillPatternToEnum(EmFillPattern
                fillPattern) {
            // Thirty-six fill patterns are matched: None and Solid, six numbered patterns, six
            // line patterns from Horizontal to Diagcross, and twenty-two gradations. The
            // gradations come in groups of four for vertical, horizontal, diagonal up, diagonal
            // down and corner box, plus two center-box ones. Each maps to the Con member of the
            // same name.
            switch ( fillPattern ) {
            case EmFillPattern.None:
                return Constants.ConFillPattern.None;
            case EmFillPattern.Solid:
                return Constants.ConFillPattern.Solid;
            case EmFillPattern.Pattern1:
                return Constants.ConFillPattern.Pattern1;
            case EmFillPattern.Pattern2:
                return Constants.ConFillPattern.Pattern2;
            case EmFillPattern.Pattern3:
                return Constants.ConFillPattern.Pattern3;
            case EmFillPattern.Pattern4:
                return Constants.ConFillPattern.Pattern4;
            case EmFillPattern.Pattern5:
                return Constants.ConFillPattern.Pattern5;
            case EmFillPattern.Pattern6:
                return Constants.ConFillPattern.Pattern6;
            case EmFillPattern.Horizontal:
                return Constants.ConFillPattern.Horizontal;
            case EmFillPattern.Vertical:
                return Constants.ConFillPattern.Vertical;
            case EmFillPattern.Fdiagonal:
                return Constants.ConFillPattern.Fdiagonal;
            case EmFillPattern.Bdiagonal:
                return Constants.ConFillPattern.Bdiagonal;
            case EmFillPattern.Cross:
                return Constants.ConFillPattern.Cross;
            case EmFillPattern.Diagcross:
                return Constants.ConFillPattern.Diagcross;
            case EmFillPattern.GradationVertical1:
                return Constants.ConFillPattern.GradationVertical1;
            case EmFillPattern.GradationVertical2:
                return Constants.ConFillPattern.GradationVertical2;
            case EmFillPattern.GradationVertical3:
                return Constants.ConFillPattern.GradationVertical3;
            case EmFillPattern.GradationVertical4:
                return Constants.ConFillPattern.GradationVertical4;
            case EmFillPattern.GradationHorizontal1:
                return Constants.ConFillPattern.GradationHorizontal1;
            case EmFillPattern.GradationHorizontal2:
                return Constants.ConFillPattern.GradationHorizontal2;
            case EmFillPattern.GradationHorizontal3:
                return Constants.ConFillPattern.GradationHorizontal3;
            case EmFillPattern.GradationHorizontal4:
                return Constants.ConFillPattern.GradationHorizontal4;
            case EmFillPattern.GradationDiagonalUp1:
                return Constants.ConFillPattern.GradationDiagonalUp1;
            case EmFillPattern.GradationDiagonalUp2:
                return Constants.ConFillPattern.GradationDiagonalUp2;
            case EmFillPattern.GradationDiagonalUp3:
                return Constants.ConFillPattern.GradationDiagonalUp3;
            case EmFillPattern.GradationDiagonalUp4:
                return Constants.ConFillPattern.GradationDiagonalUp4;
            case EmFillPattern.GradationDiagonalDown1:
                return Constants.ConFillPattern.GradationDiagonalDown1;
            case EmFillPattern.GradationDiagonalDown2:
                return Constants.ConFillPattern.GradationDiagonalDown2;
            case EmFillPattern.GradationDiagonalDown3:
                return Constants.ConFillPattern.GradationDiagonalDown3;
            case EmFillPattern.GradationDiagonalDown4:
                return Constants.ConFillPattern.GradationDiagonalDown4;
            case EmFillPattern.GradationCornerBox1:
                return Constants.ConFillPattern.GradationCornerBox1;
            case EmFillPattern.GradationCornerBox2:
                return Constants.ConFillPattern.GradationCornerBox2;
            case EmFillPattern.GradationCornerBox3:
                return Constants.ConFillPattern.GradationCornerBox3;
            case EmFillPattern.GradationCornerBox4:
                return Constants.ConFillPattern.GradationCornerBox4;
            case EmFillPattern.GradationCenterBox1:
                return Constants.ConFillPattern.GradationCenterBox1;
            case EmFillPattern.GradationCenterBox2:
                return Constants.ConFillPattern.GradationCenterBox2;
            }
            // An unlisted pattern becomes None. Example: EmFillPattern.GradationCornerBox3 gives
            // ConFillPattern.GradationCornerBox3, but an integer cast to EmFillPattern that
            // matches no member gives None.
            return Constants.ConFillPattern.None;
        }
        /// <summary>
        /// Mirrors FillPatternToEnum. An unlisted pattern falls back to None.
        /// </summary>
        internal static EmFillPattern EnumToFillPattern(Constants.ConFillPattern
                fillPattern) {
            // Con to Em counterpart of FillPatternToEnum, with the same thirty-six members. A
            // member added to one enum needs a case in both methods, or it falls to None in the
            // direction that lacks it.
            switch ( fillPattern ) {
            case Constants.ConFillPattern.None:
                return EmFillPattern.None;
            case Constants.ConFillPattern.Solid:
                return EmFillPattern.Solid;
            case Constants.ConFillPattern.Pattern1:
                return EmFillPattern.Pattern1;
            case Constants.ConFillPattern.Pattern2:
                return EmFillPattern.Pattern2;
            case Constants.ConFillPattern.Pattern3:
                return EmFillPattern.Pattern3;
            case Constants.ConFillPattern.Pattern4:
                return EmFillPattern.Pattern4;
            case Constants.ConFillPattern.Pattern5:
                return EmFillPattern.Pattern5;
            case Constants.ConFillPattern.Pattern6:
                return EmFillPattern.Pattern6;
            case Constants.ConFillPattern.Horizontal:
                return EmFillPattern.Horizontal;
            case Constants.ConFillPattern.Vertical:
                return EmFillPattern.Vertical;
            case Constants.ConFillPattern.Fdiagonal:
                return EmFillPattern.Fdiagonal;
            case Constants.ConFillPattern.Bdiagonal:
                return EmFillPattern.Bdiagonal;
            case Constants.ConFillPattern.Cross:
                return EmFillPattern.Cross;
            case Constants.ConFillPattern.Diagcross:
                return EmFillPattern.Diagcross;
            case Constants.ConFillPattern.GradationVertical1:
                return EmFillPattern.GradationVertical1;
            case Constants.ConFillPattern.GradationVertical2:
                return EmFillPattern.GradationVertical2;
            case Constants.ConFillPattern.GradationVertical3:
                return EmFillPattern.GradationVertical3;
            case Constants.ConFillPattern.GradationVertical4:
                return EmFillPattern.GradationVertical4;
            case Constants.ConFillPattern.GradationHorizontal1:
                return EmFillPattern.GradationHorizontal1;
            case Constants.ConFillPattern.GradationHorizontal2:
                return EmFillPattern.GradationHorizontal2;
            case Constants.ConFillPattern.GradationHorizontal3:
                return EmFillPattern.GradationHorizontal3;
            case Constants.ConFillPattern.GradationHorizontal4:
                return EmFillPattern.GradationHorizontal4;
            case Constants.ConFillPattern.GradationDiagonalUp1:
                return EmFillPattern.GradationDiagonalUp1;
            case Constants.ConFillPattern.GradationDiagonalUp2:
                return EmFillPattern.GradationDiagonalUp2;
            case Constants.ConFillPattern.GradationDiagonalUp3:
                return EmFillPattern.GradationDiagonalUp3;
            case Constants.ConFillPattern.GradationDiagonalUp4:
                return EmFillPattern.GradationDiagonalUp4;
            case Constants.ConFillPattern.GradationDiagonalDown1:
                return EmFillPattern.GradationDiagonalDown1;
            case Constants.ConFillPattern.GradationDiagonalDown2:
                return EmFillPattern.GradationDiagonalDown2;
            case Constants.ConFillPattern.GradationDiagonalDown3:
                return EmFillPattern.GradationDiagonalDown3;
            case Constants.ConFillPattern.GradationDiagonalDown4:
                return EmFillPattern.GradationDiagonalDown4;
            case Constants.ConFillPattern.GradationCornerBox1:
                return EmFillPattern.GradationCornerBox1;
            case Constants.ConFillPattern.GradationCornerBox2:
                return EmFillPattern.GradationCornerBox2;
            case Constants.ConFillPattern.GradationCornerBox3:
                return EmFillPattern.GradationCornerBox3;
            case Constants.ConFillPattern.GradationCornerBox4:
                return EmFillPattern.GradationCornerBox4;
            case Constants.ConFillPattern.GradationCenterBox1:
                return EmFillPattern.GradationCenterBox1;
            case Constants.ConFillPattern.GradationCenterBox2:
                return EmFillPattern.GradationCenterBox2;
            }
            return EmFillPattern.None;
        }
        // EmLineStyle
        internal static Constants.ConLineStyle LineStyleToEnum(EmLineStyle lineStyle) {
            // Six line styles are matched, from None to DashDotDot. Example: EmLineStyle.Dot gives
            // ConLineStyle.Dot.
            switch ( lineStyle ) {
            case EmLineStyle.None:
                return Constants.ConLineStyle.None;
            case EmLineStyle.Solid:
                return Constants.ConLineStyle.Solid;
            case EmLineStyle.Dash:
                return Constants.ConLineStyle.Dash;
            case EmLineStyle.Dot:
                return Constants.ConLineStyle.Dot;
            case EmLineStyle.DashDot:
                return Constants.ConLineStyle.DashDot;
            case EmLineStyle.DashDotDot:
                return Constants.ConLineStyle.DashDotDot;
            }
            // None is the fallback in both this method and EnumToLineStyle.
            return Constants.ConLineStyle.None;
        }
        internal static EmLineStyle EnumToLineStyle(Constants.ConLineStyle lineStyle) {
            // Con to Em counterpart of LineStyleToEnum. Each member keeps its name. Example:
            // ConLineStyle.DashDot gives EmLineStyle.DashDot.
            switch ( lineStyle ) {
            case Constants.ConLineStyle.None:
                return EmLineStyle.None;
            case Constants.ConLineStyle.Solid:
                return EmLineStyle.Solid;
            case Constants.ConLineStyle.Dash:
                return EmLineStyle.Dash;
            case Constants.ConLineStyle.Dot:
                return EmLineStyle.Dot;
            case Constants.ConLineStyle.DashDot:
                return EmLineStyle.DashDot;
            case Constants.ConLineStyle.DashDotDot:
                return EmLineStyle.DashDotDot;
            }
            return EmLineStyle.None;
        }
        // EmPolyType
        internal static Constants.ConPolyType PolyTypeToEnum(EmPolyType polyType) {
            // Four polyline kinds are matched. The names differ in one place:
            // EmPolyType.CloseCurve maps to ConPolyType.ClosedCurve.
            switch ( polyType ) {
            case EmPolyType.Polygon:
                return Constants.ConPolyType.Polygon;
            case EmPolyType.Lines:
                return Constants.ConPolyType.Lines;
            case EmPolyType.Curve:
                return Constants.ConPolyType.Curve;
            case EmPolyType.CloseCurve:
                return Constants.ConPolyType.ClosedCurve;
            }
            // Polygon is the fallback, the same member EnumToPolyType returns for unlisted input.
            return Constants.ConPolyType.Polygon;
        }
        internal static EmPolyType EnumToPolyType(Constants.ConPolyType polyType) {
            // Con to Em counterpart. ConPolyType.ClosedCurve goes back to EmPolyType.CloseCurve,
            // so the name change is undone on the round trip.
            switch ( polyType ) {
            case Constants.ConPolyType.Polygon:
                return EmPolyType.Polygon;
            case Constants.ConPolyType.Lines:
                return EmPolyType.Lines;
            case Constants.ConPolyType.Curve:
                return EmPolyType.Curve;
            case Constants.ConPolyType.ClosedCurve:
                return EmPolyType.CloseCurve;
            }
            return EmPolyType.Polygon;
        }
        // EmTextEffects
        internal static Constants.ConTextEffects TextEffectsToEnum(EmTextEffects
                textEffects) {
            // Six text effects are matched. ShadowAndOutline is a member of its own on both sides,
            // so the switch maps it directly and does not combine Shadow and Outline.
            switch ( textEffects ) {
            case EmTextEffects.None:
                return Constants.ConTextEffects.None;
            case EmTextEffects.Shadow:
                return Constants.ConTextEffects.Shadow;
            case EmTextEffects.Outline:
                return Constants.ConTextEffects.Outline;
            case EmTextEffects.ShadowAndOutline:
                return Constants.ConTextEffects.ShadowAndOutline;
            case EmTextEffects.Emboss:
                return Constants.ConTextEffects.Emboss;
            case EmTextEffects.Engrave:
                return Constants.ConTextEffects.Engrave;
            }
            // None is the fallback, and EnumToTextEffects uses None as well.
            return Constants.ConTextEffects.None;
        }
        internal static EmTextEffects EnumToTextEffects(Constants.ConTextEffects
                textEffects) {
            // Con to Em counterpart of TextEffectsToEnum. Example: ConTextEffects.Engrave gives
            // EmTextEffects.Engrave.
            switch ( textEffects ) {
            case Constants.ConTextEffects.None:
                return EmTextEffects.None;
            case Constants.ConTextEffects.Shadow:
                return EmTextEffects.Shadow;
            case Constants.ConTextEffects.Outline:
                return EmTextEffects.Outline;
            case Constants.ConTextEffects.ShadowAndOutline:
                return EmTextEffects.ShadowAndOutline;
            case Constants.ConTextEffects.Emboss:
                return EmTextEffects.Emboss;
            case Constants.ConTextEffects.Engrave:
                return EmTextEffects.Engrave;
            }
            return EmTextEffects.None;
        }
        // EmVerAlign
        internal static Constants.ConVerticalAlignment VerAlignToEnum(EmVerAlign
                verAlign) {
            // Converts vertical alignment from EmVerAlign to the Con enum named
            // ConVerticalAlignment. The member names Top, Center and Bottom match on both sides.
            switch ( verAlign ) {
            case EmVerAlign.Top:
                return Constants.ConVerticalAlignment.Top;
            case EmVerAlign.Center:
                return Constants.ConVerticalAlignment.Center;
            case EmVerAlign.Bottom:
                return Constants.ConVerticalAlignment.Bottom;
            }
            // Top is the fallback in both directions.
            return Constants.ConVerticalAlignment.Top;
        }
        internal static EmVerAlign EnumToVerAlign(Constants.ConVerticalAlignment
                verAlign) {
            // Con to Em counterpart. Example: ConVerticalAlignment.Bottom gives EmVerAlign.Bottom.
            switch ( verAlign ) {
            case Constants.ConVerticalAlignment.Top:
                return EmVerAlign.Top;
            case Constants.ConVerticalAlignment.Center:
                return EmVerAlign.Center;
            case Constants.ConVerticalAlignment.Bottom:
                return EmVerAlign.Bottom;
            }
            return EmVerAlign.Top;
        }
        // EmPaperSize
        internal static Constants.ConPaperSize PaperSizeToEnum(EmPaperSize paperSize) {
            // Each paper size maps to the Con member of the same name, from Letter through
            // PostCard, with User last. Example: EmPaperSize.A4 gives ConPaperSize.A4, and
            // EmPaperSize.EnvC65 gives ConPaperSize.EnvC65.
            switch ( paperSize ) {
            case EmPaperSize.Letter:
                return Constants.ConPaperSize.Letter;
            case EmPaperSize.LetterSmall:
                return Constants.ConPaperSize.LetterSmall;
            case EmPaperSize.Tabloid:
                return Constants.ConPaperSize.Tabloid;
            case EmPaperSize.Ledger:
                return Constants.ConPaperSize.Ledger;
            case EmPaperSize.Legal:
                return Constants.ConPaperSize.Legal;
            case EmPaperSize.Statement:
                return Constants.ConPaperSize.Statement;
            case EmPaperSize.Executive:
                return Constants.ConPaperSize.Executive;
            case EmPaperSize.A3:
                return Constants.ConPaperSize.A3;
            case EmPaperSize.A4:
                return Constants.ConPaperSize.A4;
            case EmPaperSize.A4Small:
                return Constants.ConPaperSize.A4Small;
            case EmPaperSize.A5:
                return Constants.ConPaperSize.A5;
            case EmPaperSize.B4:
                return Constants.ConPaperSize.B4;
            case EmPaperSize.B5:
                return Constants.ConPaperSize.B5;
            case EmPaperSize.Folio:
                return Constants.ConPaperSize.Folio;
            case EmPaperSize.Quarto:
                return Constants.ConPaperSize.Quarto;
            case EmPaperSize.Sheet10X14:
                return Constants.ConPaperSize.Sheet10X14;
            case EmPaperSize.Sheet11X17:
                return Constants.ConPaperSize.Sheet11X17;
            case EmPaperSize.Note:
                return Constants.ConPaperSize.Note;
            case EmPaperSize.Env9:
                return Constants.ConPaperSize.Env9;
            case EmPaperSize.Env10:
                return Constants.ConPaperSize.Env10;
            case EmPaperSize.Env11:
                return Constants.ConPaperSize.Env11;
            case EmPaperSize.Env12:
                return Constants.ConPaperSize.Env12;
            case EmPaperSize.Env14:
                return Constants.ConPaperSize.Env14;
            case EmPaperSize.CSheet:
                return Constants.ConPaperSize.CSheet;
            case EmPaperSize.DSheet:
                return Constants.ConPaperSize.DSheet;
            case EmPaperSize.ESheet:
                return Constants.ConPaperSize.ESheet;
            case EmPaperSize.EnvDL:
                return Constants.ConPaperSize.EnvDL;
            case EmPaperSize.EnvC5:
                return Constants.ConPaperSize.EnvC5;
            case EmPaperSize.EnvC3:
                return Constants.ConPaperSize.EnvC3;
            case EmPaperSize.EnvC4:
                return Constants.ConPaperSize.EnvC4;
            case EmPaperSize.EnvC6:
                return Constants.ConPaperSize.EnvC6;
            case EmPaperSize.EnvC65:
                return Constants.ConPaperSize.EnvC65;
            case EmPaperSize.EnvB4:
                return Constants.ConPaperSize.EnvB4;
            case EmPaperSize.EnvB5:
                return Constants.ConPaperSize.EnvB5;
            case EmPaperSize.EnvB6:
                return Constants.ConPaperSize.EnvB6;
            case EmPaperSize.EnvItaly:
                return Constants.ConPaperSize.EnvItaly;
            case EmPaperSize.EnvMonarch:
                return Constants.ConPaperSize.EnvMonarch;
            case EmPaperSize.EnvPersonal:
                return Constants.ConPaperSize.EnvPersonal;
            case EmPaperSize.FanfoldUS:
                return Constants.ConPaperSize.FanfoldUS;
            case EmPaperSize.FanfoldStdGerman:
                return Constants.ConPaperSize.FanfoldStdGerman;
            case EmPaperSize.FanfoldLglGerman:
                return Constants.ConPaperSize.FanfoldLglGerman;
            case EmPaperSize.PostCard:
                return Constants.ConPaperSize.PostCard;
            case EmPaperSize.User:
                return Constants.ConPaperSize.User;
            }
            // Unknown paper sizes become User. The library then reads a user-defined size rather
            // than a fixed standard one.
            return Constants.ConPaperSize.User;
        }
        internal static EmPaperSize EnumToPaperSize(Constants.ConPaperSize paperSize) {
            // Con to Em counterpart of PaperSizeToEnum, with the cases in the same order. A size
            // added to only one of the two switches converts one way and falls to User the other
            // way.
            switch ( paperSize ) {
            case Constants.ConPaperSize.Letter:
                return EmPaperSize.Letter;
            case Constants.ConPaperSize.LetterSmall:
                return EmPaperSize.LetterSmall;
            case Constants.ConPaperSize.Tabloid:
                return EmPaperSize.Tabloid;
            case Constants.ConPaperSize.Ledger:
                return EmPaperSize.Ledger;
            case Constants.ConPaperSize.Legal:
                return EmPaperSize.Legal;
            case Constants.ConPaperSize.Statement:
                return EmPaperSize.Statement;
            case Constants.ConPaperSize.Executive:
                return EmPaperSize.Executive;
            case Constants.ConPaperSize.A3:
                return EmPaperSize.A3;
            case Constants.ConPaperSize.A4:
                return EmPaperSize.A4;
            case Constants.ConPaperSize.A4Small:
                return EmPaperSize.A4Small;
            case Constants.ConPaperSize.A5:
                return EmPaperSize.A5;
            case Constants.ConPaperSize.B4:
                return EmPaperSize.B4;
            case Constants.ConPaperSize.B5:
                return EmPaperSize.B5;
            case Constants.ConPaperSize.Folio:
                return EmPaperSize.Folio;
            case Constants.ConPaperSize.Quarto:
                return EmPaperSize.Quarto;
            case Constants.ConPaperSize.Sheet10X14:
                return EmPaperSize.Sheet10X14;
            case Constants.ConPaperSize.Sheet11X17:
                return EmPaperSize.Sheet11X17;
            case Constants.ConPaperSize.Note:
                return EmPaperSize.Note;
            case Constants.ConPaperSize.Env9:
                return EmPaperSize.Env9;
            case Constants.ConPaperSize.Env10:
                return EmPaperSize.Env10;
            case Constants.ConPaperSize.Env11:
                return EmPaperSize.Env11;
            case Constants.ConPaperSize.Env12:
                return EmPaperSize.Env12;
            case Constants.ConPaperSize.Env14:
                return EmPaperSize.Env14;
            case Constants.ConPaperSize.CSheet:
                return EmPaperSize.CSheet;
            case Constants.ConPaperSize.DSheet:
                return EmPaperSize.DSheet;
            case Constants.ConPaperSize.ESheet:
                return EmPaperSize.ESheet;
            case Constants.ConPaperSize.EnvDL:
                return EmPaperSize.EnvDL;
            case Constants.ConPaperSize.EnvC5:
                return EmPaperSize.EnvC5;
            case Constants.ConPaperSize.EnvC3:
                return EmPaperSize.EnvC3;
            case Constants.ConPaperSize.EnvC4:
                return EmPaperSize.EnvC4;
            case Constants.ConPaperSize.EnvC6:
                return EmPaperSize.EnvC6;
            case Constants.ConPaperSize.EnvC65:
                return EmPaperSize.EnvC65;
            case Constants.ConPaperSize.EnvB4:
                return EmPaperSize.EnvB4;
            case Constants.ConPaperSize.EnvB5:
                return EmPaperSize.EnvB5;
            case Constants.ConPaperSize.EnvB6:
                return EmPaperSize.EnvB6;
            case Constants.ConPaperSize.EnvItaly:
                return EmPaperSize.EnvItaly;
            case Constants.ConPaperSize.EnvMonarch:
                return EmPaperSize.EnvMonarch;
            case Constants.ConPaperSize.EnvPersonal:
                return EmPaperSize.EnvPersonal;
            case Constants.ConPaperSize.FanfoldUS:
                return EmPaperSize.FanfoldUS;
            case Constants.ConPaperSize.FanfoldStdGerman:
                return EmPaperSize.FanfoldStdGerman;
            case Constants.ConPaperSize.FanfoldLglGerman:
                return EmPaperSize.FanfoldLglGerman;
            case Constants.ConPaperSize.PostCard:
                return EmPaperSize.PostCard;
            case Constants.ConPaperSize.User:
                return EmPaperSize.User;
            }
            // Falls back to User, matching PaperSizeToEnum, so both directions treat unknown sizes
            // alike.
            return EmPaperSize.User;
        }
        // EmCharacterRatio
        internal static Constants.ConCharacterRatio CharRatioToEnum(EmCharacterRatio
            charRatio) {
            // Two character ratios are matched: CharacterRatio2to1 and CharacterRatio3to2.
            // Example: EmCharacterRatio.CharacterRatio3to2 gives
            // ConCharacterRatio.CharacterRatio3to2.
            switch ( charRatio ) {
            case EmCharacterRatio.CharacterRatio2to1:
                return Constants.ConCharacterRatio.CharacterRatio2to1;
            case EmCharacterRatio.CharacterRatio3to2:
                return Constants.ConCharacterRatio.CharacterRatio3to2;
            }
            // CharacterRatio2to1 is the fallback, and EnumToCharRatio uses the same one.
            return Constants.ConCharacterRatio.CharacterRatio2to1;
        }
        internal static EmCharacterRatio EnumToCharRatio(Constants.ConCharacterRatio
            charRatio) {
            // Con to Em counterpart of CharRatioToEnum. Example:
            // ConCharacterRatio.CharacterRatio2to1 gives EmCharacterRatio.CharacterRatio2to1.
            switch ( charRatio ) {
            case Constants.ConCharacterRatio.CharacterRatio2to1:
                return EmCharacterRatio.CharacterRatio2to1;
            case Constants.ConCharacterRatio.CharacterRatio3to2:
                return EmCharacterRatio.CharacterRatio3to2;
            }
            return EmCharacterRatio.CharacterRatio2to1;
        }
        // EmCollate
        internal static Constants.ConCollate CollateToEnum(EmCollate collate) {
            // Collate is an enum with False and True members, not a bool, so it goes through a
            // switch like every other setting. Example: EmCollate.True gives ConCollate.True.
            switch ( collate ) {
            case EmCollate.False:
                return Constants.ConCollate.False;
            case EmCollate.True:
                return Constants.ConCollate.True;
            }
            // An unlisted collate value becomes False, the same as in EnumToCollate.
            return Constants.ConCollate.False;
        }
        internal static EmCollate EnumToCollate(Constants.ConCollate collate) {
            // Con to Em counterpart of CollateToEnum. Example: ConCollate.False gives
            // EmCollate.False.
            switch ( collate ) {
            case Constants.ConCollate.False:
                return EmCollate.False;
            case Constants.ConCollate.True:
                return EmCollate.True;
            }
            return EmCollate.False;
        }
        // EmColorMode
        internal static Constants.ConColorMode ColorModeToEnum(EmColorMode colorMode) {
            // The member names differ only in letter case: EmColorMode.MonoChrome maps to
            // ConColorMode.Monochrome. Example: EmColorMode.Color gives ConColorMode.Color.
            switch (colorMode) {
            case EmColorMode.Color:
                return Constants.ConColorMode.Color;
            case EmColorMode.MonoChrome:
                return Constants.ConColorMode.Monochrome;
            }

            // Color is the fallback in both directions, so an unlisted mode becomes Color and not
            // Monochrome.
            return Constants.ConColorMode.Color;
        }
        internal static EmColorMode EnumToColorMode(Constants.ConColorMode colorMode) {
            // Con to Em counterpart. ConColorMode.Monochrome goes back to EmColorMode.MonoChrome.
            switch (colorMode) {
            case Constants.ConColorMode.Color:
                return EmColorMode.Color;
            case Constants.ConColorMode.Monochrome:
                return EmColorMode.MonoChrome;
            }

            return EmColorMode.Color;
        }
        // EmDuplex
        internal static Constants.ConDuplex DuplexToEnum(EmDuplex duplex){
            // Three duplex settings are matched. EmDuplex.Horizonal maps to ConDuplex.Horizontal,
            // and the other two keep their names.
            switch (duplex){
                case EmDuplex.Simplex:
                    return Constants.ConDuplex.Simplex;
                case EmDuplex.Vertical:
                    return Constants.ConDuplex.Vertical;
                case EmDuplex.Horizonal:
                    return Constants.ConDuplex.Horizontal;
            }
            // An unlisted duplex value becomes Simplex, and EnumToDuplex falls back to Simplex
            // too.
            return Constants.ConDuplex.Simplex;

        }
        internal static EmDuplex EnumToDuplex(Constants.ConDuplex duplex){
            // Con to Em counterpart. ConDuplex.Horizontal goes back to EmDuplex.Horizonal.
            // Example: ConDuplex.Vertical gives EmDuplex.Vertical.
            switch (duplex){
                case Constants.ConDuplex.Simplex :
                    return EmDuplex.Simplex;
                case Constants.ConDuplex.Vertical:
                    return EmDuplex.Vertical;
                case Constants.ConDuplex.Horizontal:
                    return EmDuplex.Horizonal;
            }
            return EmDuplex.Simplex;
        }
        // EmPrintQuality
        internal static Constants.ConPrintQuality PrintQualityToEnum(EmPrintQuality
                printQuality) {
            // Four quality levels are matched: High, Medium, Low and Draft. Example:
            // EmPrintQuality.Draft gives ConPrintQuality.Draft.
            switch ( printQuality ) {
            case EmPrintQuality.High:
                return Constants.ConPrintQuality.High;
            case EmPrintQuality.Medium:
                return Constants.ConPrintQuality.Medium;
            case EmPrintQuality.Low:
                return Constants.ConPrintQuality.Low;
            case EmPrintQuality.Draft:
                return Constants.ConPrintQuality.Draft;
            }
            // High is the fallback and the first listed member. EnumToPrintQuality also returns
            // High for unlisted input.
            return Constants.ConPrintQuality.High;
        }
        internal static EmPrintQuality EnumToPrintQuality(Constants.ConPrintQuality
                printQuality) {
            // Con to Em counterpart of PrintQualityToEnum. Example: ConPrintQuality.Medium gives
            // EmPrintQuality.Medium.
            switch ( printQuality ) {
            case Constants.ConPrintQuality.High:
                return EmPrintQuality.High;
            case Constants.ConPrintQuality.Medium:
                return EmPrintQuality.Medium;
            case Constants.ConPrintQuality.Low:
                return EmPrintQuality.Low;
            case Constants.ConPrintQuality.Draft:
                return EmPrintQuality.Draft;
            }
            return EmPrintQuality.High;
        }
        
        //EmBarcodeType
        internal static Constants.ConBarcodeType BarcodeTypeToEnum(EmBarcodeType
                barType) {
            // Eleven barcode types are matched. All keep their names except EmBarcodeType.Post,
            // which maps to ConBarcodeType.Customer. Example: EmBarcodeType.Jan13 gives
            // ConBarcodeType.Jan13.
            switch(barType){
                case EmBarcodeType.Nw7:
                    return Constants.ConBarcodeType.Nw7;
                case EmBarcodeType.Code39:
                    return Constants.ConBarcodeType.Code39;
                case EmBarcodeType.Jan8:
                    return Constants.ConBarcodeType.Jan8;
                case EmBarcodeType.Jan13:
                    return Constants.ConBarcodeType.Jan13;
                case EmBarcodeType.Itf:
                    return Constants.ConBarcodeType.Itf;
                case EmBarcodeType.Post:
                    return Constants.ConBarcodeType.Customer;
                case EmBarcodeType.Code128:
                    return Constants.ConBarcodeType.Code128;
                case EmBarcodeType.UpcE:
                    return Constants.ConBarcodeType.UpcE;
                case EmBarcodeType.UpcA:
                    return Constants.ConBarcodeType.UpcA;
                case EmBarcodeType.Ean128:
                    return Constants.ConBarcodeType.Ean128;
                case EmBarcodeType.Code39FullASCII:
                    return Constants.ConBarcodeType.Code39FullASCII;
            }
            // Code39 is the fallback in this direction, and EnumToBarcodeType uses the same
            // fallback.
            return Constants.ConBarcodeType.Code39;
        }
        internal static EmBarcodeType EnumToBarcodeType(Constants.ConBarcodeType
                barType){
            // Con to Em counterpart. ConBarcodeType.Customer goes back to EmBarcodeType.Post, the
            // one renamed pair. Example: ConBarcodeType.UpcE gives EmBarcodeType.UpcE.
            switch(barType){
                case Constants.ConBarcodeType.Nw7:
                    return EmBarcodeType.Nw7;
                case Constants.ConBarcodeType.Code39:
                    return EmBarcodeType.Code39;
                case Constants.ConBarcodeType.Jan8:
                    return EmBarcodeType.Jan8;
                case Constants.ConBarcodeType.Jan13:
                    return EmBarcodeType.Jan13;
                case Constants.ConBarcodeType.Itf:
                    return EmBarcodeType.Itf;
                case Constants.ConBarcodeType.Customer:
                    return EmBarcodeType.Post;
                case Constants.ConBarcodeType.Code128:
                    return EmBarcodeType.Code128;
                case Constants.ConBarcodeType.UpcE:
                    return EmBarcodeType.UpcE;
                case Constants.ConBarcodeType.UpcA:
                    return EmBarcodeType.UpcA;
                case Constants.ConBarcodeType.Ean128:
                    return EmBarcodeType.Ean128;
                case Constants.ConBarcodeType.Code39FullASCII:
                    return EmBarcodeType.Code39FullASCII;
            }
            // Code39 here matches BarcodeTypeToEnum, so an unknown type stays Code39 when
            // converted in either direction.
            return EmBarcodeType.Code39;
        }
        // EmBarAdjustType
        internal static Constants.ConAdjustType BarAdjustToEnum
                (EmBarAdjustType barAdjust){
            // Adjust types keep their names except EmBarAdjustType.Defalut, which maps to
            // ConAdjustType.Auto. The Con enum is named ConAdjustType, not after the Em enum.
            switch(barAdjust){
                case EmBarAdjustType.Defalut:
                    return Constants.ConAdjustType.Auto;
                case EmBarAdjustType.Easy:
                    return Constants.ConAdjustType.Easy;
                case EmBarAdjustType.Detail:
                    return Constants.ConAdjustType.Detail;
                case EmBarAdjustType.OutputDpi:
                    return Constants.ConAdjustType.OutputDpi;
            }
            // Auto is the fallback. EnumToBarAdjustType returns its counterpart, Defalut, for
            // unlisted input.
            return Constants.ConAdjustType.Auto;
        }
        internal static EmBarAdjustType EnumToBarAdjustType
                (Constants.ConAdjustType barAdjust){
            // Con to Em counterpart. ConAdjustType.Auto goes back to EmBarAdjustType.Defalut.
            // Example: ConAdjustType.OutputDpi gives EmBarAdjustType.OutputDpi.
            switch(barAdjust){
                case Constants.ConAdjustType.Auto:
                    return EmBarAdjustType.Defalut;
                case Constants.ConAdjustType.Easy:
                    return EmBarAdjustType.Easy;
                case Constants.ConAdjustType.Detail:
                    return EmBarAdjustType.Detail;
                case Constants.ConAdjustType.OutputDpi:
                    return EmBarAdjustType.OutputDpi;
            }
            return EmBarAdjustType.Defalut;
        }
        //Barcode
        internal static Alvovia.CxCommon.Change.EmPropertyId BarChangeIndexNumber(int
                index){
            // Turns a zero-based slot index into one of eight change-property ids. For indexes 0
            // to 7 the id number is the index plus one, so index 3 gives BarcodeAdjustData4. The
            // Alvovia.CxCommon.Change namespace is written out because it is not among this file's
            // using directives.
            switch(index){
                case 0:
                    return  Alvovia.CxCommon.Change.EmPropertyId.BarcodeAdjustData1;
                case 1:
                    return  Alvovia.CxCommon.Change.EmPropertyId.BarcodeAdjustData2;
                case 2:
                    return  Alvovia.CxCommon.Change.EmPropertyId.BarcodeAdjustData3;
                case 3:
                    return  Alvovia.CxCommon.Change.EmPropertyId.BarcodeAdjustData4;
                case 4:
                    return  Alvovia.CxCommon.Change.EmPropertyId.BarcodeAdjustData5;
                case 5:
                    return  Alvovia.CxCommon.Change.EmPropertyId.BarcodeAdjustData6;
                case 6:
                    return  Alvovia.CxCommon.Change.EmPropertyId.BarcodeAdjustData7;
                case 7:
                    return  Alvovia.CxCommon.Change.EmPropertyId.BarcodeAdjustData8;
            }
            // Falls back to the same id as index 0, so reordering the cases changes what
            // out-of-range input maps to.
            return Alvovia.CxCommon.Change.EmPropertyId.BarcodeAdjustData1;
        }
        //QR Code
        internal static Constants.ConQRModel QRModelToEnum(EmQRModel model){
            // QR model converts from Em to Con only; this class has no reverse method for it.
            // Model1 and Model2 are the matched members. Example: EmQRModel.Model1 gives
            // ConQRModel.Model1.
            switch(model){
                case EmQRModel.Model1:
                    return Constants.ConQRModel.Model1;
                case EmQRModel.Model2:
                    return Constants.ConQRModel.Model2;
            }
            // Model2 is the fallback here, unlike most methods in this class, where the fallback
            // is the first listed value.
            return Constants.ConQRModel.Model2;
        }
		/// <summary>
		/// EmQRMask.MaskAuto and None map to MaskAuto and MaskNone, whose names differ from their
		/// source names. Mask0 to Mask7 keep their own names.
		/// </summary>
		internal static Constants.ConQRMask QRMaskToEnum( EmQRMask mask ) {
			// Ten masks are matched, each to the Con member of the same name: MaskAuto, the eight
			// numbered masks Mask0 to Mask7, and MaskNone. Only this direction is defined in this
			// class. Example: EmQRMask.Mask5 gives ConQRMask.Mask5.
			switch ( mask ) {
			case EmQRMask.MaskAuto:
				return Constants.ConQRMask.MaskAuto;
			case EmQRMask.Mask0:
				return Constants.ConQRMask.Mask0;
			case EmQRMask.Mask1:
				return Constants.ConQRMask.Mask1;
			case EmQRMask.Mask2:
				return Constants.ConQRMask.Mask2;
			case EmQRMask.Mask3:
				return Constants.ConQRMask.Mask3;
			case EmQRMask.Mask4:
				return Constants.ConQRMask.Mask4;
			case EmQRMask.Mask5:
				return Constants.ConQRMask.Mask5;
			case EmQRMask.Mask6:
				return Constants.ConQRMask.Mask6;
			case EmQRMask.Mask7:
				return Constants.ConQRMask.Mask7;
			case EmQRMask.MaskNone:
				// MaskNone has its own case, so it stays MaskNone and never reaches the MaskAuto
				// fallback.
				return Constants.ConQRMask.MaskNone;
			}
			// An unlisted mask falls back to automatic selection, not to MaskNone.
			return Constants.ConQRMask.MaskAuto;
		}
		internal static Constants.ConQREccLevel QREccLevelToEnum( EmEccLevel errLevel ) {
			// Error-correction levels lose their Level prefix: EmEccLevel.LevelL maps to
			// ConQREccLevel.L, and M, Q and H follow the same pattern. The Em enum is named
			// EmEccLevel, with no QR in its name.
			switch ( errLevel ) {
			case EmEccLevel.LevelL:
				return Constants.ConQREccLevel.L;
			case EmEccLevel.LevelM:
				return Constants.ConQREccLevel.M;
			case EmEccLevel.LevelQ:
				return Constants.ConQREccLevel.Q;
			case EmEccLevel.LevelH:
				return Constants.ConQREccLevel.H;
			}
            // An unlisted error-correction level falls back to L.
            return Constants.ConQREccLevel.L;
		}
		internal static EmEccLevel EnumToQREccLevel( Constants.ConQREccLevel errLevel ) {
			// Con to Em counterpart. ConQREccLevel.H gives EmEccLevel.LevelH. An unlisted value
			// gives LevelL, the counterpart of the fallback in QREccLevelToEnum.
			switch ( errLevel ) {
			case Constants.ConQREccLevel.L:
				return EmEccLevel.LevelL;
			case Constants.ConQREccLevel.M:
				return EmEccLevel.LevelM;
			case Constants.ConQREccLevel.Q:
				return EmEccLevel.LevelQ;
			case Constants.ConQREccLevel.H:
				return EmEccLevel.LevelH;
			}
			return EmEccLevel.LevelL;
		}
		/// <summary>
		/// An unknown data-divide value falls back to Auto.
		/// </summary>
		internal static Constants.ConQRDataDivide QRDataDivideToEnum( EmDataDivide dataDivide ) {
            // Two data-divide modes are matched: Auto and OneByOne. Example: EmDataDivide.OneByOne
            // gives ConQRDataDivide.OneByOne.
            switch ( dataDivide ) {
			case EmDataDivide.Auto:
				return Constants.ConQRDataDivide.Auto;
			case EmDataDivide.OneByOne:
				return Constants.ConQRDataDivide.OneByOne;
			}
			return Constants.ConQRDataDivide.Auto;
		}
		internal static EmDataDivide EnumToQRDataDivide( Constants.ConQRDataDivide dataDivide ) {
			// Con to Em counterpart of QRDataDivideToEnum. An unlisted value returns Auto, as in
			// that method.
			switch ( dataDivide ) {
			case Constants.ConQRDataDivide.Auto:
			    return EmDataDivide.Auto;
			case Constants.ConQRDataDivide.OneByOne:
			    return EmDataDivide.OneByOne;
			}
			return EmDataDivide.Auto;
		}
        //EmNullBlankType
        internal static Constants.ConNullBlankType NullBlankTypeToEnum(EmNullBlankType
                nullBlankType) {
            // Three members are matched: JobUse, True and False. This is a three-way setting, not
            // a bool, so JobUse passes through as a member of its own and does not collapse into
            // True or False.
            switch(nullBlankType){
                case EmNullBlankType.JobUse:
                    return Constants.ConNullBlankType.JobUse;
                case EmNullBlankType.True:
                    return Constants.ConNullBlankType.True;
                case EmNullBlankType.False:
                    return Constants.ConNullBlankType.False;
            }
            // An unlisted value becomes JobUse rather than True or False.
            return Constants.ConNullBlankType.JobUse;
        }
        internal static EmNullBlankType EnumToNullBlankType(Constants.ConNullBlankType
                nullBlankType){
            // Con to Em counterpart of NullBlankTypeToEnum. Example: ConNullBlankType.False gives
            // EmNullBlankType.False.
            switch(nullBlankType){
                case Constants.ConNullBlankType.JobUse:
                    return EmNullBlankType.JobUse;
                case Constants.ConNullBlankType.True:
                    return EmNullBlankType.True;
                case Constants.ConNullBlankType.False:
                    return EmNullBlankType.False;  
            }
            // JobUse is the fallback, matching NullBlankTypeToEnum.
            return  EmNullBlankType.JobUse;  
        }
        //EmDrawLevel
        internal static Constants.ConDrawLevel DrawLevelToEnum(Alvovia.CxCommon.Draw.EmDrawLevel drawLevel){
            // Draw levels come from Alvovia.CxCommon.Draw, written out in full because that
            // namespace is not among this file's using directives. Three levels are matched.
            // Example: EmDrawLevel.Level3 gives ConDrawLevel.Level3.
            switch(drawLevel){
                case Alvovia.CxCommon.Draw.EmDrawLevel.Level1:
                    return Constants.ConDrawLevel.Level1;
                case Alvovia.CxCommon.Draw.EmDrawLevel.Level2:
                    return Constants.ConDrawLevel.Level2;
                case Alvovia.CxCommon.Draw.EmDrawLevel.Level3:
                    return Constants.ConDrawLevel.Level3;  
            }
            // Level2 is the fallback. Changing it here without changing EnumToDrawLevel would
            // break symmetry between the two directions.
            return Constants.ConDrawLevel.Level2;
        }
        internal static Alvovia.CxCommon.Draw.EmDrawLevel EnumToDrawLevel(Constants.ConDrawLevel
                drawLevel){
            // Con to Em counterpart of DrawLevelToEnum. Example: ConDrawLevel.Level1 gives
            // EmDrawLevel.Level1.
            switch(drawLevel){
                case Constants.ConDrawLevel.Level1:
                    return Alvovia.CxCommon.Draw.EmDrawLevel.Level1;
                case Constants.ConDrawLevel.Level2:
                    return Alvovia.CxCommon.Draw.EmDrawLevel.Level2;
                case Constants.ConDrawLevel.Level3:
                    return Alvovia.CxCommon.Draw.EmDrawLevel.Level3;
            }
            // Level2 mirrors the fallback of DrawLevelToEnum.
            return Alvovia.CxCommon.Draw.EmDrawLevel.Level2;
        }

    }
}
