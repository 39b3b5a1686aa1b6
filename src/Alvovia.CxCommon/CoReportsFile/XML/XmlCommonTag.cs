/*------------------------------------------------------------------*/
/*  タグ名の定数宣言                                                */
/*------------------------------------------------------------------*/
namespace Alvovia.CxCommon.CoReportsFile.XML
{
    /// <summary>
    /// 共通のタグの文字列を定義する。
    /// </summary>
    class XmlCommonTag
    {
        //----------------------------
        //  共通
        // --------------------------
        public const string     XML_TAG_NAME                    = "Name";
        /// <summary>
        /// "Width" is also the value of XML_ATTR_WIDTH further down. XML keeps element names and
        /// attribute names in separate spaces, so one string can name an element here and an
        /// attribute on another element without clashing. The caller picks the meaning by passing
        /// the constant to an element API or to an attribute API, not by its text.
        /// </summary>
        public const string     XML_TAG_WIDTH                   = "Width";
        /// <summary>
        /// Height pairs with XML_ATTR_HEIGHT in the same way as Width. Every member of this class
        /// is a const, so the compiler copies the literal into each place that uses it. Editing a
        /// value here changes the element name that all code built against it reads or writes.
        /// </summary>
        public const string     XML_TAG_HEIGHT                  = "Height";
        public const string     XML_TAG_TEXT                    = "Text";
        /// <summary>
        /// Row and Col are short forms. The attribute list below defines "Row" but "Column" rather
        /// than "Col", so XML_TAG_COL and XML_ATTR_COLUMN give different text even though both
        /// speak of a column.
        /// </summary>
        public const string     XML_TAG_ROW                     = "Row";
        public const string     XML_TAG_COL                     = "Col";
        /// <summary>
        /// Cols and Rows have the same values as XML_ATTR_COLS and XML_ATTR_ROWS. Either constant
        /// yields the same text, but whether it appears as an element or as an attribute depends
        /// only on how the caller writes it.
        /// </summary>
        public const string     XML_TAG_COLS                    = "Cols";
        public const string     XML_TAG_ROWS                    = "Rows";
        public const string     XML_TAG_FILE_NAME               = "FileName";
        public const string     XML_TAG_INVERT                  = "Invert";
        /// <summary>
        /// Count has the same value as XML_ATTR_COUNT. Longer names such as GuideCount,
        /// BarSizeCount, AllocCount and BlockCount are separate element names.
        /// </summary>
        public const string     XML_TAG_COUNT                   = "Count";
        /// <summary>
        /// "No" is also XML_ATTR_NO, and it ends FontNo, LayerNo, FormNo, FieldNo and SeqNo. XML
        /// compares whole names, so a test for "No" never matches "FontNo". Each of those longer
        /// names has to be tested on its own.
        /// </summary>
        public const string     XML_TAG_NO                      = "No";
        public const string     XML_TAG_KINSOKU                 = "Kinsoku";
        /// <summary>
        /// Orientation and PaperSize sit in the common group, apart from the printer names further
        /// down. Nothing but their place in this list groups them.
        /// </summary>
        public const string     XML_TAG_ORIENTATION             = "Orientation";
        public const string     XML_TAG_PAPER_SIZE              = "PaperSize";

        //--------------------------------
        //  ドキュメント
        // ------------------------------- 
        public const string     XML_TAG_CORS_FORM               = "CoRSForm";
        /// <summary>
        /// CoRSForm, ReportsStationForm and CoReportsForm, together with the two ...Document names
        /// that follow, are five distinct strings. Code that accepts more than one of them has to
        /// compare against each, because XML name matching is exact and case-sensitive.
        /// </summary>
        public const string     XML_TAG_RS_FORM                 = "ReportsStationForm";
        public const string     XML_TAG_CR_FORM                 = "CoReportsForm";
        public const string     XML_TAG_RS_DOCUMENT             = "ReportsStationDocument";
        public const string     XML_TAG_CR_DOCUMENT             = "CoReportsDocument";
        /// <summary>
        /// Document-Header is the only value in the class that contains a hyphen. A hyphen is legal
        /// inside an XML name as long as it is not the first character, so the string can be
        /// written as an element name exactly as it stands.
        /// </summary>
        public const string     XML_TAG_DOCUMENT_HEADER         = "Document-Header";
        public const string     XML_TAG_FLAG                    = "Flag";
        public const string     XML_TAG_KEYWORDS                = "Keywords";
        public const string     XML_TAG_APPLICATION             = "Application";
        public const string     XML_TAG_FORM                    = "Form";
        public const string     XML_TAG_AUTHOR                  = "Author";
        public const string     XML_TAG_CONTENTS                = "Contents";
        public const string     XML_TAG_CREATE_TIME             = "CreateTime";
        public const string     XML_TAG_UPDATE_TIME             = "UpdateTime";
        public const string     XML_TAG_UPDATE_REVISION         = "UpdateRevision";
        /// <summary>
        /// FormVersion is an element name. XML_ATTR_VERSION is the attribute "Version". They are
        /// separate strings, and reading one never yields the other.
        /// </summary>
        public const string     XML_TAG_FORM_VERSION            = "FormVersion";
        public const string     XML_TAG_PAPER_UNIT              = "PaperUnit";
        public const string     XML_TAG_OBJECT_UNIT             = "ObjectUnit";
        public const string     XML_TAG_PRODUCT                 = "Product";
        public const string     XML_TAG_INFORMATION             = "Information";
        public const string     XML_TAG_FORM_NO                 = "FormNo";
        /// <summary>
        /// FormSizeX and FormSizeY are two element names. The page group also defines a single Size
        /// element, and the attribute list has X and Y. These constants do not tie the two forms
        /// together, so the caller's choice of constant decides which form appears in the XML.
        /// </summary>
        public const string     XML_TAG_FORM_SIZE_X             = "FormSizeX";
        public const string     XML_TAG_FORM_SIZE_Y             = "FormSizeY";
        /// <summary>
        /// The four margins are here as four separate element names. The page group also has a
        /// single Margin element, and the attributes include Left, Top, Right and Bottom. The two
        /// forms produce differently shaped XML, and nothing in this class connects them.
        /// </summary>
        public const string     XML_TAG_MARGIN_LEFT             = "MarginLeft";
        public const string     XML_TAG_MARGIN_TOP              = "MarginTop";
        public const string     XML_TAG_MARGIN_RIGHT            = "MarginRight";
        public const string     XML_TAG_MARGIN_BOTTOM           = "MarginBottom";
        /// <summary>
        /// From PrinterHeader down to DirectPrint the names share no common prefix. Only their
        /// place in this list sets them apart from the document-header names above.
        /// </summary>
        public const string     XML_TAG_PRINTER_HEADER          = "PrinterHeader";
        public const string     XML_TAG_PRINTER_NAME            = "PrinterName";
        public const string     XML_TAG_DEVICE_NAME             = "DeviceName";
        public const string     XML_TAG_PAPER_LENGTH            = "PaperLength";
        public const string     XML_TAG_PAPER_WIDTH             = "PaperWidth";
        public const string     XML_TAG_PRINT_SCALE             = "PrintScale";
        public const string     XML_TAG_COPIES                  = "Copies";
        public const string     XML_TAG_PRINT_QUALITY           = "PrintQuality";
        public const string     XML_TAG_COLOR                   = "Color";
        public const string     XML_TAG_DUPLEX                  = "Duplex";
        /// <summary>
        /// XResolution and YResolution are printer-group names. The layer group has PrintDpi,
        /// PrintDpiX and PrintDpiY, and the picture group has ImageDpi. These are all different
        /// strings, and none of them is built from another.
        /// </summary>
        public const string     XML_TAG_X_RESOLUTION            = "XResolution";
        public const string     XML_TAG_Y_RESOLUTION            = "YResolution";
        public const string     XML_TAG_TT_OPTION               = "TTOption";
        public const string     XML_TAG_COLLATE                 = "Collate";
        public const string     XML_TAG_PAPER_NAME              = "PaperName";
        public const string     XML_TAG_DEFAULT_SOURCE          = "DefaultSource";
        public const string     XML_TAG_CHANGE_FLAG             = "ChangeFlag";
        public const string     XML_TAG_DIRECT_PRINT            = "DirectPrint";
        /// <summary>
        /// Fonts and Font follow the plural-then-singular pattern also used by Pages/Page,
        /// Layers/Layer and Objects/Object. AdjustList/Adjust, PointList/Point, Pdf417List/Pdf417
        /// and QRList/QR use a List suffix instead. The container and item names differ only as
        /// shown here.
        /// </summary>
        public const string     XML_TAG_FONTS                   = "Fonts";
        public const string     XML_TAG_FONT                    = "Font";
        public const string     XML_TAG_FONT_NO                 = "FontNo";
        public const string     XML_TAG_FONT_NAME               = "FontName";
        public const string     XML_TAG_EXTERN_FONT             = "ExternFont";
        public const string     XML_TAG_CHARACTER_SET           = "CharacterSet";
        public const string     XML_TAG_PITCH_AND_FAMILY        = "PitchAndFamily";
        /// <summary>
        /// FontType is an element name. Zenkaku and Hankaku at the end of the class are value
        /// strings for font type. FontHankaku and FontZenkaku in the text group are yet another
        /// pair of element names, so the four strings are not interchangeable.
        /// </summary>
        public const string     XML_TAG_FONT_TYPE               = "FontType";

        //------------------------------
        //  ページ情報
        // -----------------------------
        public const string     XML_TAG_PAGES                   = "Pages";
        /// <summary>
        /// Page is the singular of Pages above.
        /// </summary>
        public const string     XML_TAG_PAGE                    = "Page";
        /// <summary>
        /// Size has no prefix, unlike FormSizeX/FormSizeY, BitmapSize, CellSize, RoundSize,
        /// FontSize and ShrinkToFit. A search for "Size" as a whole name matches only this value.
        /// </summary>
        public const string     XML_TAG_SIZE                    = "Size";
        /// <summary>
        /// Margin is the single-element alternative to the four MarginLeft…MarginBottom names.
        /// </summary>
        public const string     XML_TAG_MARGIN                  = "Margin";

        //----------------------------
        //  レイヤー情報
        // ---------------------------
        public const string     XML_TAG_LAYERS                  = "Layers";
        public const string     XML_TAG_LAYER                   = "Layer";
        /// <summary>
        /// LayerNo is an element name. XML_ATTR_LAYER_NAME, "LayerName", is an attribute, so a
        /// layer can be named by number as an element and by name as an attribute.
        /// </summary>
        public const string     XML_TAG_LAYER_NO                = "LayerNo";
        /// <summary>
        /// VisibleAtDesign, VisibleAtPrint, TransparentAtDesign and TransparentAtPrint make two
        /// design/print pairs. The object group also has plain Visible and Transparent, which are
        /// separate names with no suffix.
        /// </summary>
        public const string     XML_TAG_VISIBLE_AT_DESIGN       = "VisibleAtDesign";
        public const string     XML_TAG_VISIBLE_AT_PRINT        = "VisibleAtPrint";
        public const string     XML_TAG_TRANSPARENT_AT_DESIGN   = "TransparentAtDesign";
        public const string     XML_TAG_TRANSPARENT_AT_PRINT    = "TransparentAtPrint";
        public const string     XML_TAG_GRID_CPI                = "GridCPI";
        public const string     XML_TAG_GRID_LPI                = "GridLPI";
        /// <summary>
        /// PrintDpi stands alone here. PrintDpiX and PrintDpiY follow a few names later as two
        /// further element names. A reader that handles only one form will not see values written
        /// under the other.
        /// </summary>
        public const string     XML_TAG_PRINT_DPI               = "PrintDpi";
        public const string     XML_TAG_LAYER_MODE              = "LayerMode";
        public const string     XML_TAG_BACK_COLOR              = "BackColor";
        public const string     XML_TAG_GRID_COLOR              = "GridColor";
        public const string     XML_TAG_GRID_TYPE               = "GridType";
        public const string     XML_TAG_GRID_ATTACH             = "GridAttach";
        public const string     XML_TAG_GRID_UNIT               = "GridUnit";
        public const string     XML_TAG_PRINT_DPI_X             = "PrintDpiX";
        public const string     XML_TAG_PRINT_DPI_Y             = "PrintDpiY";
        /// <summary>
        /// The constant is named LAYER_GUIDE, but its value is just "Guide". Only the value appears
        /// in the XML, so GuideCount is the one related name that shares the prefix.
        /// </summary>
        public const string     XML_TAG_LAYER_GUIDE             = "Guide";
        public const string     XML_TAG_LAYER_GUIDE_COUNT       = "GuideCount";
        public const string     XML_TAG_GRID_SPACING_X          = "GridSpaceingX";
        public const string     XML_TAG_GRID_SPACING_Y          = "GridSpaceingY";

        //--------------------
        //  帳票オブジェクト
        // -------------------
        public const string     XML_TAG_OBJECTS                 = "Objects";
        /// <summary>
        /// Object is the singular of Objects. SeqNo and DrawSeq are two separate names that both
        /// carry "Seq".
        /// </summary>
        public const string     XML_TAG_OBJECT                  = "Object";
        public const string     XML_TAG_SEQ_NO                  = "SeqNo";
        /// <summary>
        /// Start pairs with StartX and StartY in the same way that End pairs with EndX and EndY in
        /// the line group. The bare and suffixed forms are different strings, so code must say
        /// which it means.
        /// </summary>
        public const string     XML_TAG_START                   = "Start";
        public const string     XML_TAG_START_X                 = "StartX";
        public const string     XML_TAG_START_Y                 = "StartY";
        public const string     XML_TAG_TRANSPARENT             = "Transparent";
        public const string     XML_TAG_DRAW_SEQ                = "DrawSeq";
        public const string     XML_TAG_VARIOUS                 = "Various";
        public const string     XML_TAG_VISIBLE                 = "Visible";
        public const string     XML_TAG_DIRECTION               = "Direction";
        /// <summary>
        /// DirectionAngle is separate from Direction and from the text group's Angle. A match on
        /// "Angle" never matches the other two, and StartAngle and EndAngle in the arc group are
        /// distinct again.
        /// </summary>
        public const string     XML_TAG_DIRECTION_ANGLE         = "DirectionAngle";
        public const string     XML_TAG_END_CAP                 = "EndCap";
        public const string     XML_TAG_JOIN                    = "Join";

        public const string     XML_TAG_FRAME                   = "Frame";
        public const string     XML_TAG_ARC                     = "Arc";
        public const string     XML_TAG_KIND                    = "Kind";
        public const string     XML_TAG_ARC_TYPE                = "ArcType";
        public const string     XML_TAG_START_ANGLE             = "StartAngle";
        public const string     XML_TAG_END_ANGLE               = "EndAngle";
        /// <summary>
        /// BAR_DATA has the value "Data", the same as XML_TAG_DATA. A C# switch that uses both as
        /// case labels fails to compile because of the duplicate label, and a dictionary keyed by
        /// these strings throws on the second Add. Code that tells the two apart has to use the
        /// enclosing element, not the name.
        /// </summary>
        public const string     XML_TAG_BAR_DATA                = "Data";
        public const string     XML_TAG_DATA_TYPE               = "DataType";
        public const string     XML_TAG_ADJUST_TYPE             = "AdjustType";
        public const string     XML_TAG_FIELD_FLAG              = "FieldFlag";
        public const string     XML_TAG_INPUT_DATA_LENGTH       = "InputDataLength";
        public const string     XML_TAG_INPUT_DATA_TYPE         = "InputDataType";
        public const string     XML_TAG_DUMMY_INPUT             = "DummyInput";
        public const string     XML_TAG_DUMMY_DATA_TYPE         = "DummyDataType";
        /// <summary>
        /// DummyData is also the value of XML_TAG_BARCODE_DUMMY_DATA. The two constants always
        /// yield the same text.
        /// </summary>
        public const string     XML_TAG_DUMMY_DATA              = "DummyData";
        public const string     XML_TAG_CHILD_LIST              = "ChildList";
        public const string     XML_TAG_CHILD_NAME              = "ChildName";
        public const string     XML_TAG_DUMMY_LENGTH            = "DummyLength";
        public const string     XML_TAG_DUMMY_CALC_SIZE         = "DummyCalcSize";
        public const string     XML_TAG_CORRECT_WIDTH           = "CorrectWidth";
        public const string     XML_TAG_CORRECT_HEIGHT          = "CorrectHeight";
        public const string     XML_TAG_RESERVED                = "Reserved";

        /// <summary>
        /// The barcode group begins here. BarcodeType, BarcodeBarSize, BarcodeText and BarcodeField
        /// all start with "Barcode", but matching is by whole name, so none of them matches this
        /// element.
        /// </summary>
        public const string     XML_TAG_BARCODE                 = "Barcode";
        public const string     XML_TAG_BARCODE_TYPE            = "BarcodeType";
        /// <summary>
        /// BARCODE_FILL_COLOR has the value "FillColor", the same as XML_TAG_FILL_COLOR in the
        /// graphic group. They are one name in the XML, and the duplicate-case and duplicate-key
        /// limits described for "Data" apply here too.
        /// </summary>
        public const string     XML_TAG_BARCODE_FILL_COLOR      = "FillColor";
        public const string     XML_TAG_CHECK_DIGIT             = "CheckDigit";
        public const string     XML_TAG_BAR_WIDTH               = "BarWidth";
        public const string     XML_TAG_BAR_ADJUST              = "BarAdjust";
        public const string     XML_TAG_SUPPOSE_LENGTH          = "SupposeLength";
        public const string     XML_TAG_ADJUST_LIST             = "AdjustList";
        public const string     XML_TAG_ADJUST                  = "Adjust";
        public const string     XML_TAG_INPUT_DATA              = "InputData";
        public const string     XML_TAG_BARCODE_DUMMY_DATA      = "DummyData";

        /// <summary>
        /// StandardSize, BarSizeCount and BarSize are three names. BarSizeCount is a count name
        /// like GuideCount, and BarcodeBarSize further down is a fourth, different string.
        /// </summary>
        public const string     XML_TAG_STANDARD_SIZE           = "StandardSize";
        public const string     XML_TAG_BAR_SIZE_COUNT          = "BarSizeCount";
        public const string     XML_TAG_BAR_SIZE                = "BarSize";
        /// <summary>
        /// The constant name says BAR_VISIBLE_TEXT, but the value is just "VisibleText". The Bar
        /// prefix appears only in the C# name.
        /// </summary>
        public const string     XML_TAG_BAR_VISIBLE_TEXT        = "VisibleText";
        public const string     XML_TAG_BARCODE_BAR_SIZE        = "BarcodeBarSize";
        public const string     XML_TAG_BARCODE_TEXT            = "BarcodeText";
        public const string     XML_TAG_BARCODE_FIELD           = "BarcodeField";

        public const string     XML_TAG_BORDER                  = "Border";
        /// <summary>
        /// Each side of the border uses five names built the same way: Edge plus the side, then
        /// LineFrame, LineStyle, LineWidth and LineColor. BorderTop through BorderRight below are a
        /// separate set of four. Every value is spelled out in full rather than built at run time,
        /// so each string must be kept as written.
        /// </summary>
        public const string     XML_TAG_EDGETOP                 = "EdgeTop";
        public const string     XML_TAG_EDGEBOTTOM              = "EdgeBottom";
        public const string     XML_TAG_EDGELEFT                = "EdgeLeft";
        public const string     XML_TAG_EDGERIGHT               = "EdgeRight";
        public const string     XML_TAG_EDGETOP_LINE_FRAME      = "EdgeTopLineFrame";
        public const string     XML_TAG_EDGEBOTTOM_LINE_FRAME   = "EdgeBottomLineFrame";
        public const string     XML_TAG_EDGELEFT_LINE_FRAME     = "EdgeLeftLineFrame";
        public const string     XML_TAG_EDGERIGHT_LINE_FRAME    = "EdgeRightLineFrame";
        public const string     XML_TAG_EDGETOP_LINE_STYLE      = "EdgeTopLineStyle";
        public const string     XML_TAG_EDGEBOTTOM_LINE_STYLE   = "EdgeBottomLineStyle";
        public const string     XML_TAG_EDGELEFT_LINE_STYLE     = "EdgeLeftineStyle";
        public const string     XML_TAG_EDGERIGHT_LINE_STYLE    = "EdgeRightLineStyle";
        public const string     XML_TAG_EDGETOP_LINE_WIDTH      = "EdgeTopLineWidth";
        public const string     XML_TAG_EDGEBOTTOM_LINE_WIDTH   = "EdgeBottomLineWidth";
        public const string     XML_TAG_EDGELEFT_LINE_WIDTH     = "EdgeLeftLineWidth";
        public const string     XML_TAG_EDGERIGHT_LINE_WIDTH    = "EdgeRightLineWidth";
        public const string     XML_TAG_EDGETOP_LINE_COLOR      = "EdgeTopLineColor";
        public const string     XML_TAG_EDGEBOTTOM_LINE_COLOR   = "EdgeBottomLineColor";
        public const string     XML_TAG_EDGELEFT_LINE_COLOR     = "EdgeLeftLineColor";
        public const string     XML_TAG_EDGERIGHT_LINE_COLOR    = "EdgeRightLineColor";
        /// <summary>
        /// BorderTop, BorderBottom, BorderLeft and BorderRight differ from EdgeTop…EdgeRight only
        /// in their first word. Both sets exist side by side, and each set has to be handled on its
        /// own.
        /// </summary>
        public const string     XML_TAG_BORDER_TOP              = "BorderTop";
        public const string     XML_TAG_BORDER_BOTTOM           = "BorderBottom";
        public const string     XML_TAG_BORDER_LEFT             = "BorderLeft";
        public const string     XML_TAG_BORDER_RIGHT            = "BorderRight";

        public const string     XML_TAG_CIRCLE                  = "Circle";
        /// <summary>
        /// Radius stands alone. RadiusX and RadiusY follow as two further names, and CenterX and
        /// CenterY give the centre point as separate elements rather than as X and Y attributes.
        /// </summary>
        public const string     XML_TAG_RADIUS                  = "Radius";
        public const string     XML_TAG_RADIUS_X                = "RadiusX";
        public const string     XML_TAG_RADIUS_Y                = "RadiusY";
        public const string     XML_TAG_CENTER_X                = "CenterX";
        public const string     XML_TAG_CENTER_Y                = "CenterY";

        /// <summary>
        /// "Data" here is the same text as BAR_DATA in the object group. DataType, DataField,
        /// DataMap, DataSize and DataDivide are all separate whole names.
        /// </summary>
        public const string     XML_TAG_DATA                    = "Data";
        public const string     XML_TAG_FORMAT                  = "Format";
        public const string     XML_TAG_REPLACE_CHARACTER       = "ReplaceCharacter";
        public const string     XML_TAG_BEFORE_STRING           = "BeforeString";
        public const string     XML_TAG_AFTER_STRING            = "AfterString";
        public const string     XML_TAG_COMMA                   = "Comma";
        /// <summary>
        /// NullBlank, Comma, BeforeString and AfterString sit with Format and ReplaceCharacter in
        /// the data group. Only their place in this list groups them.
        /// </summary>
        public const string     XML_TAG_NULL_BLANK              = "NullBlank";
        public const string     XML_TAG_DATA_FIELD              = "DataField";
        public const string     XML_TAG_FIELD                   = "Field";
        public const string     XML_TAG_FIELD_NO                = "FieldNo";

        /// <summary>
        /// URL is all upper case. XML names are case-sensitive, so "Url" or "url" in a file would
        /// not match this constant.
        /// </summary>
        public const string     XML_TAG_URL                     = "URL";
        public const string     XML_TAG_EXPIRE                  = "Expire";

        public const string     XML_TAG_GRAPHIC                 = "Graphic";
        public const string     XML_TAG_FILL_PATTERN            = "FillPattern";
        /// <summary>
        /// FillColor here is the same string as BARCODE_FILL_COLOR. LineStyle, LineWidth and
        /// LineColor are separate from the EdgeTopLineStyle-style names in the border group.
        /// </summary>
        public const string     XML_TAG_FILL_COLOR              = "FillColor";
        public const string     XML_TAG_LINE_STYLE              = "LineStyle";
        public const string     XML_TAG_LINE_WIDTH              = "LineWidth";
        public const string     XML_TAG_LINE_COLOR              = "LineColor";

        public const string     XML_TAG_PICTURE                 = "Picture";
        /// <summary>
        /// Image has the same value as XML_TAG_IMAGE_DATA. OleImage further down is a different
        /// name because matching is by whole name.
        /// </summary>
        public const string     XML_TAG_IMAGE                   = "Image";
        public const string     XML_TAG_EMBED                   = "Embed";
        public const string     XML_TAG_BITMAP_SIZE             = "BitmapSize";
        public const string     XML_TAG_KEEP_RATIO              = "KeepRatio";
        public const string     XML_TAG_BITMAP_TYPE             = "BitmapType";
        public const string     XML_TAG_BITMAP_DATA             = "BitmapData";
        public const string     XML_TAG_IMAGE_ADJUST            = "ImageAdjust";
        /// <summary>
        /// ImageDpi is distinct from PrintDpi, PrintDpiX and PrintDpiY in the layer group, and from
        /// XResolution and YResolution in the printer group.
        /// </summary>
        public const string     XML_TAG_IMAGE_DPI               = "ImageDpi";
        public const string     XML_TAG_DOCUMENT_FLAG           = "DocumentFlag";
        public const string     XML_TAG_BITMAP_WIDTH            = "BitmapWidth";
        public const string     XML_TAG_BITMAP_HEIGHT           = "BitmapHeight";
        public const string     XML_TAG_DATA_SIZE               = "DataSize";
        public const string     XML_TAG_IMAGE_DATA              = "Image";
        public const string     XML_TAG_TEMP_FILE               = "TempFile";
        public const string     XML_TAG_IMAGE_FIELD             = "ImageField";

        public const string     XML_TAG_LABEL                   = "Label";
        /// <summary>
        /// The value is "Wordwrap", with only the first letter upper case. Because matching is
        /// exact, "WordWrap" would be a different element.
        /// </summary>
        public const string     XML_TAG_WORD_WRAP               = "Wordwrap";
        public const string     XML_TAG_AUTO_LINE_FEED          = "AutoLineFeed";
        public const string     XML_TAG_LABEL_FIELD             = "LabelField";
        /// <summary>
        /// LabelField and TextField are two names. The other ...Field names in this class
        /// (BarcodeField, ImageField, ListField, Pdf417Field, QRField, DataField) each end the same
        /// way but are separate strings.
        /// </summary>
        public const string     XML_TAG_TEXT_FIELD              = "TextField";

        public const string     XML_TAG_LIST                    = "List";
        public const string     XML_TAG_LIST_FIELD              = "ListField";
        public const string     XML_TAG_LIST_CELL               = "ListCell";
        public const string     XML_TAG_COLUMNS                 = "Columns";
        /// <summary>
        /// DataMap and ListText sit in the list group along with Columns. VisibleColumns and
        /// VisibleRows below are element names, unlike the Cols, Rows and Column attributes.
        /// </summary>
        public const string     XML_TAG_DATA_MAP                = "DataMap";
        public const string     XML_TAG_LIST_TEXT               = "ListText";
        public const string     XML_TAG_LIST_VISIBLECOLUMNS     = "VisibleColumns";
        public const string     XML_TAG_LIST_VISIBLEROWS        = "VisibleRows";

        /// <summary>
        /// MergeCell takes its range from StartColumn, StartRow, EndColumn and EndRow, which are
        /// element names here, not attributes. ReleaseMergeCell is a separate name.
        /// </summary>
        public const string     XML_TAG_MERGECELL               = "MergeCell";
        public const string     XML_TAG_START_COLUMN            = "StartColumn";
        public const string     XML_TAG_START_ROW               = "StartRow";
        public const string     XML_TAG_END_COLUMN              = "EndColumn";
        public const string     XML_TAG_END_ROW                 = "EndRow";
        public const string     XML_TAG_RELEASE_MERGECELL       = "ReleaseMergeCell";

        /// <summary>
        /// The MacroPdf group runs from here to Pdf417Field. FileId, FileSize, TimeStamp, SenderId,
        /// AddressId, CheckSum and BlockCount share no prefix, so only this block's position marks
        /// them as belonging together.
        /// </summary>
        public const string     XML_TAG_MACRO_PDF               = "MacroPdf";
        public const string     XML_TAG_FILE_ID                 = "FileId";
        public const string     XML_TAG_FILE_SIZE               = "FileSize";
        public const string     XML_TAG_TIME_STAMP              = "TimeStamp";
        public const string     XML_TAG_SENDER_ID               = "SenderId";
        public const string     XML_TAG_ADDRESS_ID              = "AddressId";
        public const string     XML_TAG_CHECK_SUM               = "CheckSum";
        public const string     XML_TAG_BLOCK_COUNT             = "BlockCount";
        public const string     XML_TAG_DATA_DIVIDE             = "DataDivide";
        public const string     XML_TAG_PDF417_LIST             = "Pdf417List";
        public const string     XML_TAG_PDF417                  = "Pdf417";
        /// <summary>
        /// FixedModule, AutoCols and AutoRows are separate element names. AutoCols and AutoRows do
        /// not reuse the Cols and Rows strings, so a match on "Cols" never matches them.
        /// </summary>
        public const string     XML_TAG_FIXED_MODULE            = "FixedModule";
        public const string     XML_TAG_AUTO_COLS               = "AutoCols";
        public const string     XML_TAG_AUTO_ROWS               = "AutoRows";
        public const string     XML_TAG_FIXED_ELEMENT           = "FixedElement";
        public const string     XML_TAG_ELEMENT_SIZE            = "ElementSize";
        /// <summary>
        /// ElementRatioSize and BarcodeRatioSize are the single-element forms.
        /// ElementWidth/ElementHeight, ElementRatioWidth/ElementRatioHeight and
        /// BarcodeRatioWidth/BarcodeRatioHeight below give each dimension its own element name.
        /// </summary>
        public const string     XML_TAG_ELEMENT_RATIO_SIZE      = "ElementRatioSize";
        public const string     XML_TAG_CORRECT_SIZE            = "CorrectSize";
        /// <summary>
        /// EccSelect, EccLevel and EccPercent are three separate names, each matched exactly.
        /// </summary>
        public const string     XML_TAG_ECC_SELECT              = "EccSelect";
        public const string     XML_TAG_ECC_LEVEL               = "EccLevel";
        public const string     XML_TAG_ECC_PERCENT             = "EccPercent";
        public const string     XML_TAG_FLIP                    = "Flip";
        public const string     XML_TAG_TRUNCATE                = "Truncate";
        public const string     XML_TAG_BARCODE_RATIO_SIZE      = "BarcodeRatioSize";
        public const string     XML_TAG_PARENT_MACRO_PDF        = "ParentMacroPdf";
        public const string     XML_TAG_ELEMENT_WIDTH           = "ElementWidth";
        public const string     XML_TAG_ELEMENT_HEIGHT          = "ElementHeight";
        public const string     XML_TAG_ELEMENT_RATIO_WIDTH     = "ElementRatioWidth";
        public const string     XML_TAG_ELEMENT_RATIO_HEIGHT    = "ElementRatioHeight";
        public const string     XML_TAG_BARCODE_RATIO_WIDTH     = "BarcodeRatioWidth";
        public const string     XML_TAG_BARCODE_RATIO_HEIGHT    = "BarcodeRatioHeight";
        public const string     XML_TAG_PDF_PATH                = "PdfPath";
        public const string     XML_TAG_PDF417_FIELD            = "Pdf417Field";

        public const string     XML_TAG_POLYGON                 = "Polygon";
        /// <summary>
        /// PolygonType and PolyType are two different element names, and a match on one never
        /// matches the other.
        /// </summary>
        public const string     XML_TAG_POLYGON_TYPE            = "PolygonType";
        public const string     XML_TAG_POLY_TYPE               = "PolyType";
        /// <summary>
        /// PointList holds Point elements by the List-suffix pattern. Px and Py are element names,
        /// separate from the X and Y attributes.
        /// </summary>
        public const string     XML_TAG_POINT_LIST              = "PointList";
        public const string     XML_TAG_POINT                   = "Point";
        public const string     XML_TAG_PX                      = "Px";
        public const string     XML_TAG_PY                      = "Py";
        /// <summary>
        /// AllocCount is a count name like the other ...Count names, and each is matched as a
        /// whole.
        /// </summary>
        public const string     XML_TAG_ALLOC_COUNT             = "AllocCount";

        public const string     XML_TAG_LINE                    = "Line";
        /// <summary>
        /// End, EndX and EndY mirror Start, StartX and StartY from the object group.
        /// </summary>
        public const string     XML_TAG_END                     = "End";
        public const string     XML_TAG_END_X                   = "EndX";
        public const string     XML_TAG_END_Y                   = "EndY";
        public const string     XML_TAG_START_ARROW_STYLE       = "StartArrowStyle";
        public const string     XML_TAG_END_ARROW_STYLE         = "EndtArrowStyle";
        public const string     XML_TAG_START_ARROW_EXTENT      = "StartArrowExtent";
        public const string     XML_TAG_END_ARROW_EXTENT        = "EndArrowExtent";
        public const string     XML_TAG_START_ARROW_LENGTH      = "StartArrowLength";
        public const string     XML_TAG_END_ARROW_LENGTH        = "EndArrowLength";
        /// <summary>
        /// StartArrow and EndArrow are separate from the ...ArrowStyle, ...ArrowExtent and
        /// ...ArrowLength names above, which each take a Start or End prefix.
        /// </summary>
        public const string     XML_TAG_START_ARROW             = "StartArrow";
        public const string     XML_TAG_END_ARROW               = "EndArrow";

        /// <summary>
        /// QR and Qr differ only by case. XML treats them as different names, so code that accepts
        /// both has to test both. QRList, ParentQR and QRField use the upper-case form, while
        /// QrVersion and QrPath use the mixed form.
        /// </summary>
        public const string     XML_TAG_QR                      = "QR";
        public const string     XML_TAG_QR_SMALL                = "Qr";
        /// <summary>
        /// Divide, DivideSeq and DataDivide are three separate names, and each must be matched on
        /// its own.
        /// </summary>
        public const string     XML_TAG_DIVIDE                  = "Divide";
        public const string     XML_TAG_MODEL                   = "Model";
        public const string     XML_TAG_MASK                    = "Mask";
        public const string     XML_TAG_QR_VERSION              = "QrVersion";
        public const string     XML_TAG_CELL_SIZE               = "CellSize";
        public const string     XML_TAG_FIXED_CELL              = "FixedCell";
        public const string     XML_TAG_PARENT_QR               = "ParentQR";
        public const string     XML_TAG_QR_LIST                 = "QRList";
        public const string     XML_TAG_CELL_WIDTH              = "CellWidth";
        public const string     XML_TAG_CELL_HEIGHT             = "CellHeight";
        public const string     XML_TAG_SET_DATA_FLAG           = "SetDataFlag";
        public const string     XML_TAG_DIVIDE_SEQ              = "DivideSeq";
        /// <summary>
        /// FixedData and the FixedDataLength name that follows are two separate names.
        /// </summary>
        public const string     XML_TAG_FIXED_DATA              = "FixedData";
        public const string     XML_TAG_FIXED_DATA_LEGNTH       = "FixedDataLength";
        public const string     XML_TAG_QR_PATH                 = "QrPath";
        public const string     XML_TAG_QR_FIELD                = "QRField";

        /// <summary>
        /// The constant is named ROUND_BOX, but its value is just "Box". RoundSize and RoundType
        /// are the names that carry "Round".
        /// </summary>
        public const string     XML_TAG_ROUND_BOX               = "Box";
        public const string     XML_TAG_ROUND_SIZE              = "RoundSize";
        public const string     XML_TAG_ROUND_TYPE              = "RoundType";
        
        /// <summary>
        /// Angle is the text-group name. DirectionAngle, StartAngle and EndAngle are separate
        /// strings.
        /// </summary>
        public const string     XML_TAG_ANGLE                   = "Angle";
        public const string     XML_TAG_ALIGNMENT               = "Alignment";
        public const string     XML_TAG_LINE_PITCH              = "LinePitch";
        /// <summary>
        /// FontHankaku and FontZenkaku are element names. The Hankaku and Zenkaku values at the end
        /// of the class are separate, shorter strings.
        /// </summary>
        public const string     XML_TAG_FONT_HANKAKU            = "FontHankaku";
        public const string     XML_TAG_FONT_ZENKAKU            = "FontZenkaku";
        public const string     XML_TAG_CHARACTER_RATIO         = "CharacterRatio";
        public const string     XML_TAG_BOLD                    = "Bold";
        public const string     XML_TAG_ITALIC                  = "Italic";
        public const string     XML_TAG_TEXT_COLOR              = "TextColor";
        public const string     XML_TAG_UNDER_LINE              = "UnderLine";
        public const string     XML_TAG_UNDER_LINE_COLOR        = "UnderLineColor";
        public const string     XML_TAG_DELETE_LINE             = "DeleteLine";
        public const string     XML_TAG_DELETE_LINE_COLOR       = "DeleteLineColor";
        public const string     XML_TAG_TEXT_DATA               = "TextData";
        public const string     XML_TAG_DEFAULT_PITCH           = "DefaultPitch";
        public const string     XML_TAG_REVERSE                 = "Reverse";
        public const string     XML_TAG_ALIGN_VERTICAL          = "AlignVertical";
        public const string     XML_TAG_TEXT_EFFECTS            = "TextEffects";
        public const string     XML_TAG_SHRINK_TO_FIT           = "ShrinkToFit";
        /// <summary>
        /// FontWidth, FontHeight, FontSize and FontPitch are four names, besides CharacterPitch,
        /// LinePitch and DefaultPitch. The Pitch names are not one element written with different
        /// prefixes.
        /// </summary>
        public const string     XML_TAG_FONT_WIDTH              = "FontWidth";
        public const string     XML_TAG_FONT_HEIGHT             = "FontHeight";
        public const string     XML_TAG_CHARACTER_PITCH         = "CharacterPitch";
        public const string     XML_TAG_CHARACTER_DECORATION    = "CharacterDecoration";
        /// <summary>
        /// Hukuro, HukuroTransparent and HukuroColor are three names that share a prefix, and each
        /// is matched whole.
        /// </summary>
        public const string     XML_TAG_HUKURO                  = "Hukuro";
        public const string     XML_TAG_SHADOW_COLOR            = "ShadowColor";
        public const string     XML_TAG_SHADOW_OFFSET           = "ShadowOffset";
        /// <summary>
        /// ShadowOffset has ShadowOffsetX and ShadowOffsetY as separate element names, just as
        /// Start has StartX and StartY.
        /// </summary>
        public const string     XML_TAG_SHADOW_OFFSET_X         = "ShadowOffsetX";
        public const string     XML_TAG_SHADOW_OFFSET_Y         = "ShadowOffsetY";
        public const string     XML_TAG_HUKURO_TRANSPARENT      = "HukuroTransparent";
        public const string     XML_TAG_HUKURO_COLOR            = "HukuroColor";
        public const string     XML_TAG_BAIKAKU                 = "Baikaku";
        public const string     XML_TAG_FONT_SIZE               = "FontSize";
        public const string     XML_TAG_FONT_PITCH              = "FontPitch";
        public const string     XML_TAG_OUTLINEFILL_COLOR       = "OutlineFillColor";
        /// <summary>
        /// Ole and OleImage are two separate names.
        /// </summary>
        public const string     XML_TAG_OLE                     = "Ole";
        public const string     XML_TAG_OLE_IMAGE               = "OleImage";
        public const string     XML_TAG_EXTCHAR_LIST            = "ExtCharList";

        //----------------------
        // オブジェクトグループ
        //----------------------
        public const string     XML_TAG_GROUP                   = "Group";

        //----------------------------
        //  各タグの属性
        // ---------------------------
        public const string     XML_ATTR_VERSION                = "Version";
        /// <summary>
        /// ID is all upper case, while ObjectId uses "Id". Because attribute names are
        /// case-sensitive, the two spellings are different strings.
        /// </summary>
        public const string     XML_ATTR_ID                     = "ID";
        public const string     XML_ATTR_NO                     = "No";
        /// <summary>
        /// Name is also the value of XML_TAG_NAME. Because attributes and elements are kept apart,
        /// the same text can be both the Name element and a Name attribute.
        /// </summary>
        public const string     XML_ATTR_NAME                   = "Name";
        public const string     XML_ATTR_TYPE                   = "Type";
        /// <summary>
        /// X and Y are attribute names. Px, Py, StartX, CenterX and the other ...X names are
        /// elements, so a value written as an X attribute is not found by looking for an element.
        /// </summary>
        public const string     XML_ATTR_X                      = "X";
        public const string     XML_ATTR_Y                      = "Y";
        /// <summary>
        /// Left, Top, Right and Bottom are attribute names, unlike the MarginLeft-style and
        /// BorderLeft-style element names.
        /// </summary>
        public const string     XML_ATTR_LEFT                   = "Left";
        public const string     XML_ATTR_TOP                    = "Top";
        public const string     XML_ATTR_RIGHT                  = "Right";
        public const string     XML_ATTR_BOTTOM                 = "Bottom";
        public const string     XML_ATTR_WIDTH                  = "Width";
        public const string     XML_ATTR_HEIGHT                 = "Height";
        /// <summary>
        /// Length is an attribute name. InputDataLength, DummyLength, SupposeLength and the arrow
        /// Length names are separate elements.
        /// </summary>
        public const string     XML_ATTR_LENGTH                 = "Length";
        public const string     XML_ATTR_COLS                   = "Cols";
        public const string     XML_ATTR_ROWS                   = "Rows";
        public const string     XML_ATTR_ROW                    = "Row";
        public const string     XML_ATTR_COLUMN                 = "Column";
        public const string     XML_ATTR_COUNT                  = "Count";
        /// <summary>
        /// ObjectId and Index are attributes. SeqNo and DrawSeq are elements, so an object can
        /// carry numbering in both forms.
        /// </summary>
        public const string     XML_ATTR_OBJECT_ID              = "ObjectId";
        public const string     XML_ATTR_INDEX                  = "Index";
        public const string     XML_ATTR_LAYER_NAME             = "LayerName";

        //----------------------------
        //  図形属性変更値
        // ---------------------------
        public const string     XML_TAG_UPDATE_PRINTER          = "UpdatePrinter";     // プリンタパラメータ
        public const string     XML_TAG_UPDATE_FORM             = "UpdateForm";        // 帳票情報
        public const string     XML_TAG_UPDATE_LAYER            = "UpdateLayer";       // レイヤ情報
        public const string     XML_TAG_UPDATE_OBJECT           = "UpdateObject";      // オブジェクト情報
        public const string     XML_TAG_ADD_OBJECTS             = "AddObjects";        // 図形追加
        public const string     XML_TAG_COLOR_MODE              = "ColorMode";         // カラーモード
        /// <summary>
        /// OffsetX and OffsetY are separate from ShadowOffsetX and ShadowOffsetY, because matching
        /// is by whole name.
        /// </summary>
        public const string     XML_TAG_OFFSET_X                = "OffsetX";           // X軸移動
        public const string     XML_TAG_OFFSET_Y                = "OffsetY";           // Y軸移動
        /// <summary>
        /// MoveTop and MoveBottom are element names, not values carried inside another element.
        /// </summary>
        public const string     XML_TAG_MOVE_TOP                = "MoveTop";           // 前面へ
        public const string     XML_TAG_MOVE_BOTTOM             = "MoveBottom";        // 背面へ

        //---------------------------
        //  フォント種別
        // --------------------------
        public const string     XML_FONT_TYPE_ZEN               = "Zenkaku";
        /// <summary>
        /// Hankaku and Zenkaku are text values rather than element names. They are matched as
        /// written, and they differ from the FontHankaku and FontZenkaku elements.
        /// </summary>
        public const string     XML_FONT_TYPE_HAN               = "Hankaku";

       //----------------------------
       //  XML情報
       // ---------------------------
       /// <summary>
       /// XML情報の出力形式。
       /// </summary>
        public const string XML_TAG_XML_HEADER = "<?xml version=\"%s\" encoding=\"%s\" ?>";
        /// <summary>
        /// XMLのバージョン
        /// </summary>
        public const string XML_XML_VERSION = "1.0";
        /// <summary>
        /// File coding. （UTF-16)
        /// </summary>
        public const string XML_XML_ENCODE = "UTF-16";
    }
}
