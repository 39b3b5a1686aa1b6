/*
 * Represents a text box drawn on a form, with font, decoration, alignment, margin and pitch
 * settings and two coordinate systems. In the default mode most properties pass straight through
 * ChangeProperty and GetProperty to the underlying object. In Lp mode, positions and sizes become
 * grid cells multiplied by gridX and gridY, and several text settings are held only in the in*
 * fields. Constructors build the object, set geometry and text, then call SetDrawObject to
 * snapshot current values into those fields; EnableLpMode, SetLayerMode and ChangeObjectToLp move
 * an object onto the grid, and DisableLpMode takes it off again. Font names map to numbers through
 * the owning form's font list when a layer exists, and through a lazily built local list
 * otherwise.
 */
using System;
using System.Drawing;

using Alvovia.CxCommon.Fed;
using Alvovia.CxCommon.Fed.Object;
using Alvovia.CxCommon.Change;
using Alvovia.CxCommon.Util;
using Alvovia.CnDraw;
using Alvovia.CnDraw.Constants;
using Alvovia.CnDraw.ExceptionInfo;

namespace Alvovia.CnDraw.Object
{
    public class CnText : CnGraphic, ILpMode
    {
        //デフォルトのフォント
        private const String DRAW_DEFAULT_FONTNAME = "ＭＳ 明朝";
        /// <summary>
        /// Second choice in CreateFontList when the default Japanese font cannot be created; if
        /// this also fails, the first font reported by CxSystemFont is used.
        /// </summary>
        private const String DRAW_DEFAULT_FONTNAME_EN = "Microsoft Sans Serif";

        /// <summary>
        /// Built on first use by CreateFontList and consulted only while the text has no layer;
        /// with a layer, font numbers are resolved through the form's own font list instead.
        /// </summary>
        private CxFontList fontList = null;
        /// <summary>
        /// The in* fields hold values that Lp mode keeps locally instead of on the underlying
        /// object; the Lp-mode getters of the matching properties return them directly, and
        /// SetDrawObject refreshes them from the getters.
        /// </summary>
        internal ConAlignment inAlignment;
        internal ConAngle inAngle;
        internal ConCharacterRatio inCharacterRatio;
        internal Boolean inDefaultPitch = true;
        internal long inHanCharacterPitch = 0;
        /// <summary>
        /// The 80 defaults for the font heights survive only on the parameterless constructor path,
        /// because every other constructor calls SetDrawObject, which overwrites them.
        /// </summary>
        internal long inHanFontHeight = 80;
        internal long inHanFontWidth = 0;

        internal long inZenCharacterPitch = 0;
        internal long inZenFontHeight = 80;
        internal long inZenFontWidth = 0;
        internal long inMarginTop = 0;
        internal long inMarginBottom = 0;
        internal long inMarginLeft = 0;
        internal long inMarginRight = 0;
        internal ConVerticalAlignment inVerticalAlignment;
        internal long inLinePitch = 0;
        internal Boolean inWordwrap = false;
        internal Boolean inKinsoku = false;
        internal Boolean inAutoLineFeed = false;
        internal ConDirection inDirection;
        /// <summary>
        /// Outside Lp mode StartX, StartY, Width and Height still write these as the raw value
        /// divided by the grid spacing, which with the default spacing of 1 is the raw value
        /// itself.
        /// </summary>
        internal long inStartColumn = 0;
        internal long inStartRow = 0;
        internal long inNumColumns = 0;
        internal long inNumRows = 0;
        internal long inEndColumn = 0;
        internal long inEndRow = 0;
        /// <summary>
        /// Used in place of the GraphicFrame property only when the object is a list cell.
        /// </summary>
        internal Boolean inFrame = true;
        internal Boolean inShrinkToFit = false;
        /// <summary>
        /// Reading the list forces CreateFontList, so the first access on a fresh object builds it
        /// with the default font already added.
        /// </summary>
        internal CxFontList FontList
        {
            get
            {
                CreateFontList();
                return fontList;
            }
        }

        //LPモード時座標
        private long gridX = 1;
        /// <summary>
        /// gridX and gridY start at 1, so cell and coordinate values coincide until SetLayerMode
        /// stores a real spacing.
        /// </summary>
        private long gridY = 1;

        /// <summary>
        /// Creates no drawing object and skips SetDrawObject, so the in* fields keep their initial
        /// values; a constructor log is written only when logging is already enabled.
        /// </summary>
        public CnText()
        {
            if (CoReports.Logger.outLogFlg) CoReports.WriteLogConstructor();
        }

        public CnText(long startX, long startY, long width, long height, String text)
        {
            // Null text is rejected before the log flag or the inner label is touched.
            CoReports.NullCheck(text);

            //必須 インナーオブジェクト用ログ制御
            CoReports.Logger.outLogFlg = false;

            //必須 インナーオブジェクト偽装    
            SetMember(cnLayer, new CxLabel());

            // Geometry must exist before Text is written and before SetDrawObject reads every
            // property back into the in* fields.
            CreateObject(startX, startY, width, height);
            Text = text;
            SetDrawObject();

            CoReports.WriteLogConstructor();
        }

        public CnText(long startColumn, long startRow, long numColumns, long numRows,
        String text, long gridSpacingX, long gridSpacingY)
        {
            CoReports.NullCheck(text);

            //必須 インナーオブジェクト用ログ制御
            CoReports.Logger.outLogFlg = false;

            //必須 インナーオブジェクト偽装  
            SetMember(cnLayer, new CxLabel());
            // SetLayerMode runs before the cell setters so they multiply by the given spacing
            // instead of 1; for example, startColumn 3 with gridSpacingX 100 gives inStartX 300.
            SetLayerMode(gridSpacingX, gridSpacingY);

            // There is no CreateObject call here: the four cell setters write ObjectStartX,
            // ObjectStartY, ObjectWidth and ObjectHeight themselves.
            StartColumn = startColumn;
            StartRow = startRow;
            NumColumns = numColumns;
            NumRows = numRows;
            Text = text;


            SetDrawObject();

            CoReports.WriteLogConstructor();
        }

        public CnText(Point start, Size size, String text)
        {
            CoReports.NullCheck(text);

            //必須 インナーオブジェクト用ログ制御
            CoReports.Logger.outLogFlg = false;

            //必須 インナーオブジェクト偽装    
            SetMember(cnLayer, new CxLabel());

            // Same sequence as the coordinate constructor, taking the values from a Point and a
            // Size.
            CreateObject(start.X, start.Y, size.Width, size.Height);
            Text = text;
            SetDrawObject();

            CoReports.WriteLogConstructor();
        }

        public CnText(Rectangle rect, String text)
        {
            CoReports.NullCheck(text);

            //必須 インナーオブジェクト用ログ制御
            CoReports.Logger.outLogFlg = false;

            //必須 インナーオブジェクト偽装    
            SetMember(cnLayer, new CxLabel());

            // Same sequence again, with position and size taken from the Rectangle.
            CreateObject(rect.X, rect.Y, rect.Width, rect.Height);
            Text = text;
            SetDrawObject();

            CoReports.WriteLogConstructor();
        }

        // コピーコンストラクタ
        public CnText(CnObject cnObject)
        {
            // C# chooses among the three copy constructors by the argument's static type, so a
            // CnText passed as a CnObject goes through CopyObject only.
            CoReports.NullCheck(cnObject);

            //必須 インナーオブジェクト用ログ制御
            CoReports.Logger.outLogFlg = false;

            //必須 インナーオブジェクト偽装    
            SetMember(cnLayer, new CxLabel());

            CopyObject(cnObject);
            SetDrawObject();

            CoReports.WriteLogConstructor();
        }

        // コピーコンストラクタ
        public CnText(CnGraphic cnGraphic)
        {
            CoReports.NullCheck(cnGraphic);

            //必須 インナーオブジェクト用ログ制御
            CoReports.Logger.outLogFlg = false;

            //必須 インナーオブジェクト偽装    
            SetMember(cnLayer, new CxLabel());
            
            CopyGraphic(cnGraphic);
            SetDrawObject();

            CoReports.WriteLogConstructor();
        }

        // コピーコンストラクタ
        public CnText(CnText cnText)
        {
            CoReports.NullCheck(cnText);

            //必須 インナーオブジェクト用ログ制御
            CoReports.Logger.outLogFlg = false;

            //必須 インナーオブジェクト偽装    
            SetMember(cnLayer, new CxLabel());

            // CopyText copies the Lp geometry, every text property and then the graphic settings,
            // so this form carries more state than the CnGraphic and CnObject forms.
            CopyText(cnText);
            SetDrawObject();

            CoReports.WriteLogConstructor();
        }

        /// <summary>
        /// In Lp mode Even is kept only in inAlignment and never reaches TextAlignment, so the
        /// underlying object keeps its previous alignment while the getter still reports Even;
        /// every other value is both stored and written.
        /// </summary>
        public ConAlignment Alignment
        {
            set
            {
                //LPモードで均等割付は不可
                if (isLpMode && (value == ConAlignment.Even))
                {
                    inAlignment = value;
                    return;
                }

                inAlignment = value;

                ChangeProperty(EmPropertyId.TextAlignment, (int)EnumConv.EnumToAlignment(value), value);
            }
            get
            {
                //LPモード均等割付は返却
                if (isLpMode && inAlignment == ConAlignment.Even) return inAlignment;

                return EnumConv.AlignmentToEnum(
                    (EmAlignment)this.GetProperty(EmPropertyId.TextAlignment));
            }
        }

        /// <summary>
        /// In Lp mode the angle lives only in inAngle and TextAngle is left unchanged; once Lp mode
        /// is left, the getter reports TextAngle again.
        /// </summary>
        public ConAngle Angle
        {
            get
            {
                //Lpモード時はAngle無し
                if (isLpMode) return inAngle;

                return EnumConv.AngleToEnum(
                    (EmAngle)this.GetProperty(EmPropertyId.TextAngle));
            }
            set
            {
                //Lpモード時はAngle無し
                if (isLpMode)
                {
                    inAngle = value;
                    return;
                }

                ChangeProperty(EmPropertyId.TextAngle, (int)EnumConv.EnumToAngle(value), value);        
            }
        }

        public Boolean Bold
        {
            get
            {                 
                return (Boolean)GetProperty(EmPropertyId.TextBold);
            }
            set
            {                
                ChangeProperty(EmPropertyId.TextBold, value);
            }
        }

        /// <summary>
        /// Unlike the other Lp-aware properties, this one writes TextCharacterRatio only in Lp mode
        /// and otherwise keeps the value in inCharacterRatio alone; the getter mirrors that split.
        /// </summary>
        public ConCharacterRatio CharacterRatio
        {
            set
            {
                if (isLpMode == true)
                {
                    ChangeProperty(EmPropertyId.TextCharacterRatio, (int)EnumConv.EnumToCharRatio(value), value);
                }
                else
                {
                    inCharacterRatio = value;
                }
            }
            get
            {
                if (isLpMode == true)
                {
                    return EnumConv.CharRatioToEnum(
                       (EmCharacterRatio)this.GetProperty(EmPropertyId.TextCharacterRatio));
                }
                return inCharacterRatio;
            }
        }

        public Boolean DefaultPitch
        {
            get
            {
                //Lpモード時は推奨値返却
                if (isLpMode) return inDefaultPitch;

                return (Boolean)GetProperty(EmPropertyId.TextDefaultPitch);
            }
            set
            {
                //Lpモード時は推奨値設定
                if (isLpMode == true)
                {
                    inDefaultPitch = value;
                    return;
                }

                ChangeProperty(EmPropertyId.TextDefaultPitch, value);
            }
        }

        public ConDecorateLine DeleteLine
        {
            set
            {
                ChangeProperty(EmPropertyId.TextDeleteLine, 
                    (int)EnumConv.EnumToDecorateLine(value), value);
            }
            get
            {
                return EnumConv.DecorateLineToEnum(
                    (EmDecorateLine)this.GetProperty(EmPropertyId.TextDeleteLine));
            }
        }

        public Color DeleteLineColor
        {
            set
            {
                ChangeProperty(EmPropertyId.TextDeleteLineColor, value);
            }
            get
            {
                return (Color)this.GetProperty(EmPropertyId.TextDeleteLineColor);
            }
        }

        /// <summary>
        /// Validation runs before the Lp check here, so an invalid pitch is reported even in Lp
        /// mode. The value goes to ChangeProperty together with the current Unit and
        /// EmUnit.Twip1000 as the target unit.
        /// </summary>
        public long HanCharacterPitch
        {
            set
            {
                //値チェック twips
                IsValidTwips(value, Unit);
                
                //Lpモード時はLPロジック
                if (isLpMode == true)
                {
                    inHanCharacterPitch = value;
                    return;
                }

                ChangeProperty(EmPropertyId.TextHanFontPitch, value, Unit, EmUnit.Twip1000);
            }
            get
            {
                //Lpモード時は推奨値返却
                if (isLpMode == true) return inHanCharacterPitch;

                return (long)this.GetProperty(EmPropertyId.TextHanFontPitch, 
                    Unit, EmUnit.Twip1000);
            }
        }

        /// <summary>
        /// Height and width share CheckValidFontSize, but height passes isWidth false, so a height
        /// of 0 is reported while a width of 0 is accepted.
        /// </summary>
        public long HanFontHeight
        {
            set
            {
                //Lpモード時は推奨値設定
                if (isLpMode == true)
                {
                    inHanFontHeight = value;
                    return;
                }

                //値チェック
                CheckValidFontSize(value, false, Unit);

                ChangeProperty(EmPropertyId.TextHanFontVert, value, Unit, EmUnit.Point100);
            }
            get
            {
                //Lpモード時は推奨値返却
                if (isLpMode == true) return inHanFontHeight;

                return
                    (long)this.GetProperty(EmPropertyId.TextHanFontVert, Unit, EmUnit.Point100);
            }
        }

        /// <summary>
        /// The getter and setter both use the form's font list when a layer exists and the local
        /// list otherwise, so a number is read back through the same list it was written with only
        /// if the layer state has not changed in between.
        /// </summary>
        public string HanFontName
        {
            get
            {
                //レイヤ存在
                if(cnLayer != null){ 
                    long i = (long)GetProperty(EmPropertyId.TextHanFontNo);
                    CxFont f = cnLayer.CnPage.CnForm.FedObject.FontList.GetCxFont(i);
                    return f.Name;
                }

                //フォントリスト作成
                CreateFontList();

                long no = (long)GetProperty(EmPropertyId.TextHanFontNo);
                CxFont font = this.fontList.GetCxFont(no);
                return font.Name;
            }
            // Without a layer, GetCnFontNo may append the font to the local list under a new
            // negative number; a name that cannot be created is logged and stored as font number
            // 0.
            set
            {
                CoReports.NullCheck(value);

                //レイヤ存在
                if(cnLayer != null){ 
                    long lp = cnLayer.CnPage.CnForm.GetCnFontNo(value);
                    ChangeProperty(EmPropertyId.TextHanFontNo, lp, value);
                    return;
                }

                //フォントNoを取得
                long l = GetCnFontNo(value);
                ChangeProperty(EmPropertyId.TextHanFontNo, l, value);
            }
        }

        public long HanFontWidth
        {
            set
            {
                //Lpモード時は推奨値設定
                if (isLpMode == true)
                {
                    inHanFontWidth = value;
                    return;
                }
                //値チェック
                CheckValidFontSize(value, true, Unit);

                ChangeProperty(EmPropertyId.TextHanFontHorz, value, Unit, EmUnit.Point100);
            }     
            get
            {
                //Lpモード時は推奨値返却
                if (isLpMode == true) return inHanFontWidth;

                return
                    (long)this.GetProperty(EmPropertyId.TextHanFontHorz, Unit, EmUnit.Point100);
            }
        }

        /// <summary>
        /// Here validation comes after the Lp check, so Lp mode stores the pitch unchecked.
        /// </summary>
        public long ZenCharacterPitch
        {
            set
            {
                //Lpモード時は推奨値設定
                if (isLpMode == true)
                {
                    inZenCharacterPitch = value;
                    return;
                }

                //値チェック twips
                IsValidTwips(value, Unit);

                ChangeProperty(EmPropertyId.TextZenFontPitch, 
                    value, Unit, EmUnit.Twip1000);
            }
            get
            {
                //Lpモード時は推奨値返却
                if (isLpMode == true) return inZenCharacterPitch;

                return (long)this.GetProperty(EmPropertyId.TextZenFontPitch, 
                    Unit, EmUnit.Twip1000);
            }
        }

        public long ZenFontHeight
        {
            set
            {
                //Lpモード時は推奨値設定
                if (isLpMode == true)
                {
                    inZenFontHeight = value;
                    return;
                }
                //値チェック
                CheckValidFontSize(value, false, Unit);

                ChangeProperty(EmPropertyId.TextZenFontVert, value, Unit, EmUnit.Point100);
            }
            get
            {
                //Lpモード時は推奨値返却
                if (isLpMode == true) return inZenFontHeight;

                return (long)this.GetProperty(EmPropertyId.TextZenFontVert, 
                    Unit, EmUnit.Point100);
            }
        }

        /// <summary>
        /// Same lookup rules as HanFontName, applied to TextZenFontNo.
        /// </summary>
        public string ZenFontName
        {
            get
            {
                //レイヤ存在
                if(cnLayer != null){ 
                    long i = (long)GetProperty(EmPropertyId.TextZenFontNo);
                    CxFont f = cnLayer.CnPage.CnForm.FedObject.FontList.GetCxFont(i);
                    return f.Name;
                }

                CreateFontList();

                long no = (long)GetProperty(EmPropertyId.TextZenFontNo);
                CxFont font = this.fontList.GetCxFont(no);
                return font.Name;
            }
            set
            {
                CoReports.NullCheck(value);

                //レイヤ存在
                if(cnLayer != null){ 
                    long lp = cnLayer.CnPage.CnForm.GetCnFontNo(value);
                    ChangeProperty(EmPropertyId.TextZenFontNo, lp, value);
                    return;
                }

                long l = GetCnFontNo(value);
                ChangeProperty(EmPropertyId.TextZenFontNo, l, value);
            }
        }

        public long ZenFontWidth
        {
            set
            {
                //Lpモード時は推奨値設定
                if (isLpMode == true)
                {
                    inZenFontWidth = value;
                    return;
                }
                //値チェック
                CheckValidFontSize(value, true, Unit);

                ChangeProperty(EmPropertyId.TextZenFontHorz, value, Unit, EmUnit.Point100);
            }
            get
            {
                //Lpモード時は推奨値返却
                if (isLpMode == true) return inZenFontWidth;

                return (long)this.GetProperty(EmPropertyId.TextZenFontHorz, 
                    Unit, EmUnit.Point100);
            }
        }

        public Boolean Italic
        {
            get
            {
                return (Boolean)GetProperty(EmPropertyId.TextItalic);
            }
            set
            {                
                ChangeProperty(EmPropertyId.TextItalic,value);
            }
        }

        /// <summary>
        /// The four margins share one pattern: Lp mode stores the value only, and otherwise it is
        /// checked with IsValidTwips and written with Twip1000 as the target unit.
        /// </summary>
        public long MarginTop
        {
            set
            {
                //Lpモード時は推奨値設定
                if (isLpMode == true)
                {
                    inMarginTop = value;
                    return;
                }

                //値チェック twips
                IsValidTwips(value, Unit);

                ChangeProperty(EmPropertyId.TextOffsetTop, value, Unit, EmUnit.Twip1000);
            }
            get
            {
                //Lpモード時は推奨値返却
                if (isLpMode == true) return inMarginTop;

                return (long)GetProperty(EmPropertyId.TextOffsetTop, Unit, EmUnit.Twip1000);
            }
        }

        public long MarginBottom
        {
            set
            {
                //Lpモード時は推奨値設定
                if (isLpMode == true)
                {
                    inMarginBottom = value;
                    return;
                }

                //値チェック twips
                IsValidTwips(value, Unit);

                ChangeProperty(EmPropertyId.TextOffsetBottom, value, Unit, EmUnit.Twip1000);
            }
            get
            {
                //Lpモード時は推奨値返却
                if (isLpMode == true) return inMarginBottom;

                return (long)GetProperty(EmPropertyId.TextOffsetBottom, 
                    Unit, EmUnit.Twip1000);
            }
        }

        public long MarginLeft
        {
            set
            {
                //Lpモード時は推奨値設定
                if (isLpMode == true)
                {
                    inMarginLeft = value;
                    return;
                }

                //値チェック twips
                IsValidTwips(value, Unit);

                ChangeProperty(EmPropertyId.TextOffsetLeft, value, Unit, EmUnit.Twip1000);
            }
            get
            {
                //Lpモード時は推奨値返却
                if (isLpMode == true) return inMarginLeft;

                return (long)GetProperty(EmPropertyId.TextOffsetLeft,
                    Unit, EmUnit.Twip1000);
            }
        }

        public long MarginRight
        {
            set
            {
                //Lpモード時は推奨値設定
                if (isLpMode == true)
                {
                    inMarginRight = value; 
                    return;
                }

                //値チェック twips
                IsValidTwips(value, Unit);

                ChangeProperty(EmPropertyId.TextOffsetRight, value, Unit, EmUnit.Twip1000);
            }
            get
            {
                //Lpモード時は推奨値返却
                if (isLpMode == true) return inMarginRight;

                return (long)GetProperty(EmPropertyId.TextOffsetRight,
                    Unit, EmUnit.Twip1000);
            }
        }

        public Boolean Reverse
        {
            get
            {
                return (Boolean)GetProperty(EmPropertyId.TextReverse);
            }
            set
            {                
                ChangeProperty(EmPropertyId.TextReverse,value);
            }
        }

        public Color TextColor
        {
            get
            {
                return (Color)GetProperty(EmPropertyId.TextColor);
            }
            set
            {                
                ChangeProperty(EmPropertyId.TextColor,value);
            }
        }

        /// <summary>
        /// Unlike DeleteLine and UnderLine, only the converted int is passed to ChangeProperty,
        /// without the public enum value.
        /// </summary>
        public ConTextEffects TextEffects
        {
            set
            {
                ChangeProperty(
                    EmPropertyId.TextEffects, (int)EnumConv.EnumToTextEffects(value));
            }
            get
            {
                return EnumConv.TextEffectsToEnum(
                    (EmTextEffects)this.GetProperty(EmPropertyId.TextEffects));
            }
        }

        public ConDecorateLine UnderLine
        {
            set
            {
                ChangeProperty(
                    EmPropertyId.TextUnderLine, (int)EnumConv.EnumToDecorateLine(value), value);
            }
            get
            {
                return EnumConv.DecorateLineToEnum(
                    (EmDecorateLine)this.GetProperty(EmPropertyId.TextUnderLine));
            }
        }

        public Color UnderLineColor
        {
            set
            {
                ChangeProperty(EmPropertyId.TextUnderLineColor, value);
            }
            get
            {
                return (Color)GetProperty(EmPropertyId.TextUnderLineColor);
            }
        }

        /// <summary>
        /// Mirrors Alignment: in Lp mode Center is only remembered, and the getter reports it from
        /// inVerticalAlignment while TextVerticalAlignment keeps its prior value.
        /// </summary>
        public ConVerticalAlignment VerticalAlignment
        {
            set
            {
                //LPモードで高さ中央は不可
                if (isLpMode && (value == ConVerticalAlignment.Center))
                {
                    inVerticalAlignment = value;
                    return;
                }

                inVerticalAlignment = value;

                ChangeProperty(EmPropertyId.TextVerticalAlignment,
                     (int)EnumConv.EnumToVerAlign(value), value);
            }
            get
            {
                //LPモード高さ中央は返却
                if (isLpMode && inVerticalAlignment == ConVerticalAlignment.Center) return inVerticalAlignment;

                return EnumConv.VerAlignToEnum(
                    (EmVerAlign)this.GetProperty(EmPropertyId.TextVerticalAlignment));
            }
        }

        public long LinePitch
        {
            set
            {
                //Lpモード時は推奨値設定
                if (isLpMode == true)
                {
                    inLinePitch = value;
                    return;
                }

                //値チェック twips
                IsValidTwips(value, Unit);

                ChangeProperty(EmPropertyId.TextLinePitch, value, Unit, EmUnit.Twip1000);
            }
            get
            {
                //Lpモード時は推奨値返却
                if (isLpMode == true) return inLinePitch;

                return (long)GetProperty(EmPropertyId.TextLinePitch, Unit, EmUnit.Twip1000);
            }
        }

        /// <summary>
        /// Wordwrap, Kinsoku and AutoLineFeed use Label property ids rather than Text ones, and in
        /// Lp mode each is held only in its in* field.
        /// </summary>
        public Boolean Wordwrap
        {
            get
            {
                //Lpモード時は推奨値返却
                if (isLpMode) return inWordwrap;
                return (Boolean)GetProperty(EmPropertyId.LabelWordwrap);
            }
            set
            {
                //Lpモード時は推奨値設定  
                if (isLpMode)
                {
                    inWordwrap = value;
                    return;
                }
                
                ChangeProperty(EmPropertyId.LabelWordwrap, value);
            }
        }

        public Boolean Kinsoku
        {
            get
            {
                //Lpモード時は推奨値返却
                if (isLpMode) return inKinsoku;

                return (Boolean)GetProperty(EmPropertyId.LabelKinsoku);
            }
            set
            {
                //Lpモード時は推奨値設定
                if (isLpMode)
                {
                    inKinsoku = value;
                    return;
                }
                
                ChangeProperty(EmPropertyId.LabelKinsoku, value);
            }
        }

        public Boolean AutoLineFeed
        {
            get
            {
                //Lpモード時は推奨値返却
                if (isLpMode) return inAutoLineFeed;

                return (Boolean)GetProperty(EmPropertyId.LabelAutoLineFeed);
            }
            set
            {
                //Lpモード時は推奨値設定
                if (isLpMode)
                {
                    inAutoLineFeed = value;
                    return;
                }
                
                ChangeProperty(EmPropertyId.LabelAutoLineFeed, value);
            }
        }

        /// <summary>
        /// List cells ignore the value and CnListField objects only remember it. Elsewhere the
        /// direction is written together with a new start point that cxObject computes from the
        /// current width and height, so changing direction also moves the object. In Lp mode the
        /// value is also kept in inDirection, and the underlying properties are still written.
        /// </summary>
        public ConDirection Direction
        {
            set
            {
                //ListCellは設定なし
                if (isListCell) return;

                //ListObjectは保持のみ
                if (this is CnListField)
                {
                    inDirection = value;
                    return;
                }

                if (isLpMode) inDirection = value;

                Point p = cxObject.GetPosAtChangeDirection(EnumConv.EnumToDirection(value),
                            cxObject.Width, cxObject.Height);

                ChangeProperty(EmPropertyId.ObjectDirection ,(int)EnumConv.EnumToDirection(value));
                ChangeProperty(EmPropertyId.ObjectStartX ,(long)p.X);
                ChangeProperty(EmPropertyId.ObjectStartY ,(long)p.Y);
            }
            // List fields and list cells report inDirection, which the setter never updates for
            // list cells; other objects report it only in Lp mode.
            get
            {
                //ListObject及びisListCell以外
                if (!(this is CnListField) && !isListCell)
                {
                    if (isLpMode) return inDirection;

                    return EnumConv.DirectionToEnum(
                            (EmDirection)this.GetProperty(EmPropertyId.ObjectDirection));
                }

                return inDirection;
            }
        }

        public Boolean Frame
        {
            get
            {
                if (isListCell == true) return inFrame;
                return (Boolean)GetProperty(EmPropertyId.GraphicFrame);
            }
            set
            {
                if (isListCell == true)
                {
                    inFrame = value;
                    return;
                }

                ChangeProperty(EmPropertyId.GraphicFrame, value);
            }
        }

        public virtual String Text
        {
            get
            {
                return (String)GetProperty(EmPropertyId.TextText);
            }
            set
            {
                CoReports.NullCheck(value);

                ChangeProperty(EmPropertyId.TextText, value);
            }
        }

        /// <summary>
        /// For anything but a list cell, the value is turned into a column by dividing by gridX and
        /// rounding; for example, 930 with gridX 100 gives column 9. In Lp mode the snapped 900 is
        /// stored and written; otherwise the raw 930 is kept. base.StartX then receives the same
        /// inStartX.
        /// </summary>
        public override long StartX
        {
            set
            {
                if (isListCell) return;

                inStartColumn = UnitConv.dRound(Convert.ToDouble(value) / gridX);
                if (isLpMode)
                {
                    inStartX = inStartColumn * gridX;
                    ChangeProperty(EmPropertyId.ObjectStartX, inStartX, value, Unit, EmUnit.Twip1000);
                }
                else
                {
                    inStartX = value;
                }

                base.StartX = inStartX;
            }
            // In Lp mode the result is rebuilt from the column, so it lands on a grid line.
            get
            {
                if (isLpMode)
                {
                    return inStartColumn * gridX;
                }
                return base.StartX;
            }
        }

        /// <summary>
        /// Same snapping as StartX, using gridY and inStartRow.
        /// </summary>
        public override long StartY
        {
            set
            {
                if (isListCell) return;

                inStartRow = UnitConv.dRound(Convert.ToDouble(value) / gridY);
                if (isLpMode)
                {
                    inStartY = inStartRow * gridY;
                    ChangeProperty(EmPropertyId.ObjectStartY, inStartY, value, Unit, EmUnit.Twip1000);
                }
                else
                {
                    inStartY = value;
                }

                base.StartY = inStartY;
            }

            get
            {
                if (isLpMode) return inStartRow * gridY;
                return base.StartY;
            }
        }

        /// <summary>
        /// Width snaps to whole columns; for example, 340 with gridX 100 gives 3.4, rounded to 3,
        /// so the Lp-mode width becomes 300.
        /// </summary>
        public override long Width
        {
            set
            {
                if (isListCell) return;

                inNumColumns = UnitConv.dRound(Convert.ToDouble(value) / gridX);

                if (isLpMode)
                {
                    inWidth = inNumColumns * gridX;
                    ChangeProperty(EmPropertyId.ObjectWidth, inWidth, value, Unit, EmUnit.Twip1000);

                }
                else
                {
                    inWidth = value;
                }

                base.Width = inWidth;
            }
            get
            {
                if (isLpMode) return inNumColumns * gridX;
                return base.Width;
            }

        }

        /// <summary>
        /// Snapped to whole rows with gridY, in the same way as Width.
        /// </summary>
        public override long Height
        {
            set
            {
                if (isListCell) return;

                inNumRows = UnitConv.dRound(Convert.ToDouble(value) / gridY);

                if (isLpMode)
                {
                    inHeight = inNumRows * gridY;
                    ChangeProperty(EmPropertyId.ObjectHeight, inHeight, value, Unit, EmUnit.Twip1000);
                }
                else
                {
                    inHeight = value;
                }


                base.Height = inHeight;
            }
            get
            {
                if (isLpMode) return inNumRows * gridY;
                return base.Height;
            }
        }

        public Boolean ShrinkToFit
        {
            get
            {
                if (isLpMode == true) return inShrinkToFit;

                return (Boolean)GetProperty(EmPropertyId.TextShrinkToFit);
            }
            set
            {
                if (isLpMode == true)
                {
                    inShrinkToFit = value;
                    return;
                }

                ChangeProperty(EmPropertyId.TextShrinkToFit, value);
            }
        }

        #region Lp規定のメソッド&プロパティ

        /// <summary>
        /// Setting a column outside Lp mode first calls EnableLpMode, which converts the current
        /// coordinates to cells; on that path the value is not copied into inStartColumn. In both
        /// cases inStartX becomes value times gridX; for example, 4 with gridX 150 gives 600.
        /// </summary>
        public long StartColumn
        {
            set
            {
                if (isListCell) return;

                inStartX = value * gridX;

                //Lpモード時のみ設定
                if (!isLpMode) EnableLpMode(gridX, gridY);
                else inStartColumn = value;

                
                // This runs after any EnableLpMode conversion, so ObjectStartX ends at value times
                // gridX whatever the conversion wrote.
                ChangeProperty(EmPropertyId.ObjectStartX, inStartX, value, Unit, EmUnit.Twip1000);
            }
            // Reading a column outside Lp mode calls EnableLpMode, so on an object without a layer
            // a plain read moves it onto the grid. In Lp mode the value comes from ObjectStartX
            // through the GetProperty overload that takes the grid spacing.
            get
            {
                //Lpモード時は長方形返却
                if (IsLpMode()) 
                    return (long)GetProperty(EmPropertyId.ObjectStartX,gridX, Unit, EmUnit.Twip1000);

                //ロジカルモードに変換
                EnableLpMode(gridX, gridY);
                
                return inStartColumn;
            }

        }

        /// <summary>
        /// Row counterpart of StartColumn, using gridY, inStartY and ObjectStartY.
        /// </summary>
        public long StartRow
        {
            set
            {
                if (isListCell) return;
                
                inStartY = value * gridY;

                //Lpモード時のみ設定
                if(!isLpMode) EnableLpMode(gridX, gridY);
                else inStartRow = value;  

                ChangeProperty(EmPropertyId.ObjectStartY, inStartY, value, Unit, EmUnit.Twip1000);
            }
            get
            {
                //Lpモード時は長方形返却
                if (IsLpMode()) 
                    return (long)GetProperty(EmPropertyId.ObjectStartY, gridY, Unit, EmUnit.Twip1000);

                //ロジカルモードに変換
                EnableLpMode(gridX, gridY);
                
                return inStartRow;
            }
        }

        /// <summary>
        /// Stored as a count, not as an end point: for example, StartColumn 3 and value 10 give
        /// NumColumns 7, and a value equal to StartColumn gives 0 columns. A value before
        /// StartColumn is logged as InvalIdEndColumn and leaves the size unchanged. Both accessors
        /// read StartColumn, which can switch the object to Lp mode.
        /// </summary>
        public long EndColumn
        {
            set
            {
                if (isListCell) return;

                if (StartColumn > value)
                {
                    // 作画座標の指定が不正です
                    CoReports.WriteLogProperty(1, value, new CnException("Alvovia.CnDraw.Error.InvalIdEndColumn"));
                    return;
                }

                NumColumns = value - StartColumn;
            }
            get
            {
                return StartColumn + NumColumns;
            }
        }

        /// <summary>
        /// Row counterpart of EndColumn; for example, StartRow 2 and value 2 set NumRows to 0.
        /// </summary>
        public long EndRow
        {
            set
            {
                if (isListCell) return;

                if (StartRow > value)
                {
                    // 作画座標の指定が不正です
                    CoReports.WriteLogProperty(1, value, new CnException("Alvovia.CnDraw.Error.InvalIdEndRow"));
                    return;
                }
                
                NumRows = value - StartRow;
            }
            get
            {
                return StartRow + NumRows;
            }
        }

        /// <summary>
        /// Negative counts are logged as InvalIdNumColumns and change nothing, while zero is
        /// accepted. For 0 or more, the width becomes value times gridX, and outside Lp mode
        /// EnableLpMode runs first.
        /// </summary>
        public long NumColumns
        {
            set
            {
                if (isListCell) return;

                if (0 <= value)
                {
                    inWidth = value * gridX;
                    //Lpモードで無い場合はLpモードに変更
                    if (!isLpMode) EnableLpMode(gridX, gridY);
                    else inNumColumns = value;


                    ChangeProperty(EmPropertyId.ObjectWidth, inWidth, value, Unit, EmUnit.Twip1000);
                    return;
                }

                // 作画座標の指定が不正です
                CoReports.WriteLogProperty(1, value, new CnException("Alvovia.CnDraw.Error.InvalIdNumColumns"));
            }
            get
            {
                //LpモードならTwips返却
                if (IsLpMode()) 
                    return (long)GetProperty(EmPropertyId.ObjectWidth, gridX, Unit, EmUnit.Twip1000);

                //ロジカルモードに変更
                EnableLpMode(gridX, gridY);
                
                return inNumColumns;
            }
        }

        /// <summary>
        /// Row counterpart of NumColumns, with the getter listed first; negative counts are logged
        /// as InvalIdNumRows.
        /// </summary>
        public long NumRows
        {
            get
            {
                if (IsLpMode()) 
                    return (long)GetProperty(EmPropertyId.ObjectHeight, gridY, Unit, EmUnit.Twip1000);

                EnableLpMode(gridX, gridY);
                
                return inNumRows;
            }
            set
            {
                if (isListCell) return;

                if (0 <= value)
                {
                    inHeight = value * gridY;

                    if (!isLpMode) EnableLpMode(gridX, gridY);
                    else inNumRows = value; 

                    ChangeProperty(EmPropertyId.ObjectHeight, inHeight, value, Unit, EmUnit.Twip1000);
                    return; 
                }

                // 作画座標の指定が不正です
                CoReports.WriteLogProperty(1, value, new CnException("Alvovia.CnDraw.Error.InvalIdNumRows"));
            }
        }

        /// <summary>
        /// Converts a free-positioned text to grid coordinates only when it has no layer and is not
        /// already in grid mode. Position and size are read before SetLayerMode because the getters
        /// change meaning once the grid spacing is set. Each value is rounded to the nearest cell,
        /// e.g. StartX 1450 with grid 200 gives column 7 (1450/200 = 7.25). The object stays in
        /// grid mode afterwards.
        /// </summary>
        public void EnableLpMode(long gridSpacingX, long gridSpacingY)
        {   
            // An object that already belongs to a layer is left as it is; only the method log is
            // written.
            if (cnLayer == null)
            {
                //メソッドログ無し
                CoReports.Logger.outLogFlg = false;

                //LPモード以外で実行
                if (!IsLpMode())
                {
                    long lx = StartX;
                    long ly = StartY;
                    long lWidth = Width;
                    long lHeight = Height;

                    SetLayerMode(gridSpacingX, gridSpacingY); //LPモードへ切り替え

                    // Each rounded cell value then goes through the cell setters, which write the
                    // snapped coordinate back to the underlying object.
                    StartColumn = UnitConv.dRound((Convert.ToDouble(lx) / gridX));
                    StartRow = UnitConv.dRound((Convert.ToDouble(ly) / gridY));
                    NumColumns = UnitConv.dRound((Convert.ToDouble(lWidth) / gridX));
                    NumRows = UnitConv.dRound((Convert.ToDouble(lHeight) / gridY));
                    // The object stays in grid mode after the conversion.
                    isLpMode = true; //LPモードを維持
                }
            }

            //正式メソッド用ログ制御
            CoReports.WriteLogMethod(1, "", null);

            return;
        }

        /// <summary>
        /// ロジカルモードにする
        /// </summary>
        public void DisableLpMode()
        {
            // Only layer-less objects leave Lp mode. The cell fields are zeroed but gridX and
            // gridY keep their spacing, so StartX, Width and the others fall back to the
            // base-class values.
            if (cnLayer == null)
            {
                //メソッドログ無し
                CoReports.Logger.outLogFlg = false;

                //InnerObjectの場合はレイヤのLpModeを参照
                if (cnLayer != null && cnLayer.LayerMode == ConLayerMode.Lp)
                {
                    isLpMode = true; 
                }
                else
                {
                    isLpMode = false;//ロジカルモードに変更   
                }

                inStartColumn = 0;
                inStartRow = 0;
                inNumColumns = 0;
                inNumRows = 0;
            }

            //正式メソッド用ログ制御
            CoReports.WriteLogMethod(1, "", null);

            return;
        }

        /// <summary>
        /// Each call writes a method log entry, and several getters and EnableLpMode call this
        /// rather than reading isLpMode directly.
        /// </summary>
        public Boolean IsLpMode()
        { 
            //正式メソッド用ログ制御
            CoReports.WriteLogMethod(1, isLpMode, null);
            return isLpMode;
        }

        #endregion

        /// <summary>
        /// The spacing is stored before the four cell getters are read, because in Lp mode those
        /// getters pass gridX and gridY to GetProperty; the results refresh the cached cell fields.
        /// Outside Lp mode those getters call EnableLpMode instead.
        /// </summary>
        internal override void SetLayerMode(long x, long y)
        {
            base.SetLayerMode(x, y);
            gridX = x;
            gridY = y;

            inStartColumn = StartColumn;
            inStartRow = StartRow;
            inNumColumns = NumColumns;
            inNumRows = NumRows;
        }

        /// <summary>
        /// Looks a font up by name in the local list. An unknown name is created and appended with
        /// a negative number derived from the list size; for example, with 2 fonts listed it gets
        /// -3. Known names return their existing FontNo, and a name that cannot be created is
        /// logged as InvalIdFontName and yields 0.
        /// </summary>
        private long GetCnFontNo(String fontName)
        {
            //フォントリスト作成
            CreateFontList();

            long lCount = fontList.Count;

            CxFont font = fontList[fontName];
            if (font == null)
            {
                font = fontList.CreateCxFont(fontName);
                if (font == null)
                {
                    CoReports.WriteLogMethod(2, fontName, new CnException("Alvovia.CnDraw.Error.InvalIdFontName"));
                    return 0;
                }

                // Count is read before Add, so after the one-entry default list, appended fonts
                // get -2, -3 and so on.
                font.FontNo = (fontList.Count + 1) * -1;
                fontList.Add(font);
            }
            return font.FontNo;
        }

        /// <summary>
        /// フォントリストを作成する
        /// </summary>
        private void CreateFontList()
        {
            // Runs once per object, since later calls see a non-null list. The default font falls
            // back from the Japanese default to the English one and then to the first name
            // CxSystemFont reports, and whichever is created becomes the list's first entry.
            if (fontList == null)
            {
                CxSystemFont systemFont = new CxSystemFont();
                fontList = new CxFontList(systemFont);

                //デフォルトのフォントテキストを生成する
                Alvovia.CxCommon.Fed.CxFont cxFont = 
                    fontList.CreateCxFont(DRAW_DEFAULT_FONTNAME);
                if (cxFont == null)
                { 
                    cxFont = fontList.CreateCxFont(DRAW_DEFAULT_FONTNAME_EN);
                    if (cxFont == null)
                        cxFont = fontList.CreateCxFont(systemFont.GetFontList()[0].Name);
                }
                fontList.Add(cxFont);
            }
        }


        /// <summary>
        /// プロパティから文字フォント名取得
        /// </summary>
        private String GetProperty(EmPropertyId changeId ,CxFont font)
        {
            // Resolves a font-number property to a name, from the form's font list when a layer
            // exists and from the local list otherwise; the font argument is replaced on success,
            // and in the catch block it is the value logged and returned.
            try{
                long l = (long)PropertyControl.GetProperty(cxObject,changeId);
                if (cnLayer != null)
                    font = cnLayer.CnPage.CnForm.FedObject.FontList.GetCxFont(l);
                else
                    font = fontList.GetCxFont(l);

                CoReports.WriteLogMethod(2,font.Name,null);
                return font.Name;
            }catch(Exception ex){
                CoReports.WriteLogMethod(2,font.Name,ex);
                return font.Name;     
            }
            
        }

        /// <summary>
        /// isLpMode is set first so the cell setters below take their Lp branch and store the cells
        /// directly. Each value is converted from emUnit to twips, divided by the given spacing and
        /// rounded; for example, a 1000-twip width with spacing 300 gives 3.33, so 3 columns.
        /// </summary>
        internal void ChangeObjectToLp(long gridSpacingX, long gridSpacingY,EmUnit emUnit)
        {
            isLpMode = true;
            StartColumn = UnitConv.dRound(
                Convert.ToDouble(CnDraw.unitConvert.GetUnitToTwips(StartX, emUnit,false)) / gridSpacingX);
            StartRow = UnitConv.dRound(
                Convert.ToDouble(CnDraw.unitConvert.GetUnitToTwips(StartY, emUnit, false)) / gridSpacingY);
            NumColumns = UnitConv.dRound(
                Convert.ToDouble(CnDraw.unitConvert.GetUnitToTwips(Width, emUnit,false)) / gridSpacingX);
            NumRows = UnitConv.dRound(
                Convert.ToDouble(CnDraw.unitConvert.GetUnitToTwips(Height, emUnit,false)) / gridSpacingY);
        }

        /// <summary>
        /// Snapshots every Lp-aware property into its in* field through the public getters, so a
        /// later switch to Lp mode starts from the object's current values. In Lp mode most getters
        /// return those fields already, making the assignments no-ops; CharacterRatio is the
        /// reverse and reads its field outside Lp mode.
        /// </summary>
        internal override void SetDrawObject()
        {
            base.SetDrawObject();
            inAlignment = Alignment;
            inAngle = Angle;
            inCharacterRatio = CharacterRatio;
            inDefaultPitch = DefaultPitch;
            inHanCharacterPitch = HanCharacterPitch;
            inHanFontHeight = HanFontHeight;
            inHanFontWidth = HanFontWidth;
            inZenCharacterPitch = ZenCharacterPitch;
            inZenFontHeight = ZenFontHeight;
            inZenFontWidth = ZenFontWidth;
            inMarginTop = MarginTop;
            inMarginBottom = MarginBottom;
            inMarginLeft = MarginLeft;
            inMarginRight = MarginRight;
            inVerticalAlignment = VerticalAlignment;
            inLinePitch = LinePitch;
            inWordwrap = Wordwrap;
            inKinsoku = Kinsoku;
            inAutoLineFeed = AutoLineFeed;
            // For list fields and list cells the Direction getter returns inDirection itself, so
            // this line keeps the earlier value for them.
            inDirection = Direction;
            inFrame = Frame;
            inShrinkToFit = ShrinkToFit;
        }

        // コピー
        protected virtual void CopyText(CnText cnText)
        {
            // Lp
            if (cnText.IsLpMode())
            {
                // A source in Lp mode hands over its grid spacing and cell geometry before any
                // text property is copied.
                SetLayerMode(cnText.gridX, cnText.gridY);
                StartColumn = cnText.StartColumn;
                StartRow = cnText.StartRow;
                NumColumns = cnText.NumColumns;
                NumRows = cnText.NumRows;
                CharacterRatio = cnText.CharacterRatio;
            }
            // Properties are copied through the public setters, so each follows the target's own
            // mode and validation. Font names are copied as names and resolved again to numbers in
            // the target's font list, and CopyGraphic runs last.
            Alignment = cnText.Alignment;
            Angle = cnText.Angle;
            Bold = cnText.Bold;
            CharacterRatio = cnText.CharacterRatio;
            DefaultPitch = cnText.DefaultPitch;
            DeleteLine = cnText.DeleteLine;
            DeleteLineColor = cnText.DeleteLineColor;
            HanCharacterPitch = cnText.HanCharacterPitch;
            HanFontName = cnText.HanFontName;
            HanFontWidth = cnText.HanFontWidth;
            Italic = cnText.Italic;
            MarginBottom = cnText.MarginBottom;
            MarginLeft = cnText.MarginLeft;
            MarginRight = cnText.MarginRight;
            MarginTop = cnText.MarginTop;
            Reverse = cnText.Reverse;
            TextColor = cnText.TextColor;
            TextEffects = cnText.TextEffects;
            UnderLine = cnText.UnderLine;
            UnderLineColor = cnText.UnderLineColor;
            VerticalAlignment = cnText.VerticalAlignment;
            ZenCharacterPitch = cnText.ZenCharacterPitch;
            ZenFontHeight = cnText.ZenFontHeight;
            ZenFontName = cnText.ZenFontName;
            ZenFontWidth = cnText.ZenFontWidth;
            Direction = cnText.Direction;
            LinePitch = cnText.LinePitch;
            Wordwrap = cnText.Wordwrap;
            Kinsoku = cnText.Kinsoku;
            AutoLineFeed = cnText.AutoLineFeed;
            Text = cnText.Text;
            Frame = cnText.Frame;
            HanFontHeight = cnText.HanFontHeight;
            ShrinkToFit = cnText.ShrinkToFit;

            //graphicの設定も行う
            CopyGraphic(cnText);
        }

        /// <summary>
        /// フォントサイズを指定した場合、最大値を超過するかそうでないかを判定するメソッド
        /// </summary>
        protected void CheckValidFontSize(long pointValue, Boolean isWidth, ConUnit drawUnit)
        {
            // The value is converted from drawUnit to hundredths of a point. Values from 1 to
            // 30000 pass, 0 passes only for a width, and anything else, such as 35000 or a height
            // of 0, is reported as InvalPropertyFontSize; for example, 12 points becomes 1200 and
            // passes.
            long lCheckFontSize;
            lCheckFontSize = PropertyControl.ConvUnitToPoint100(pointValue, drawUnit);

            //300ポイント(100倍値で30000)を超える場合はエラー
            if (lCheckFontSize >= 0)
                if (
                (lCheckFontSize == 0 && isWidth == true) || 
                (lCheckFontSize > 0 && lCheckFontSize <= 30000))
                    return;
            // The error goes through WriteLogMethod, and the calling setters continue to
            // ChangeProperty once this call returns.
            CoReports.WriteLogMethod(2, pointValue, new CnException("Alvovia.CnDraw.Error.InvalPropertyFontSize"));
        }
    }
}
