/*
 * Translates property identifiers between a fixed integer numbering and the EmPropertyId enum, and
 * reports a value-type code for each integer id. The constructor loads the propTypes pair table
 * into the propertyList dictionary, which GetPropertyIdType then reads. IsColor, EnumToPropertId
 * and PropertIdToEnum are plain switches that read neither, so nothing links the table to the
 * switches. Each direction can need context: integer to enum looks at an EmBinaryUpdateType for
 * background color, and enum to integer looks at the runtime type of a CxBaseClass for names, text
 * and bar input data. The two directions are not exact inverses, so some ids come back as a
 * different number after a round trip.
 */
using System.Collections.Generic;
using Alvovia.CxCommon.CoReportsFile.Binary;
using Alvovia.CxCommon.Fed;
using Alvovia.CxCommon.Fed.Object;

namespace Alvovia.CxCommon.Change
{
    /// <summary>
    /// An instance holds only the dictionary built in its constructor, which is filled once and
    /// afterwards only read. Each instance builds its own copy from its own propTypes array, so
    /// creating one per lookup repeats the whole table load each time.
    /// </summary>
    public class ConvertPropertyId
    {

        /// <summary>
        /// Type codes stored as the second half of each propTypes pair and handed back by
        /// GetPropertyIdType. They do not form a dense range, since 4, 5 and 6 are not assigned
        /// here. CHANGE_TYPE_UNKNOWN (0) is distinct from the -1 that GetPropertyIdType returns for
        /// an id with no pair, and no pair in the table uses 0.
        /// </summary>
        public const int CHANGE_TYPE_UNKNOWN = 0; //unknown
        /// <summary>
        /// SHORT, LONG and INT (12) are three separate codes, and which one an id carries is fixed
        /// only by propTypes. For example, 123 and 124 (list columns and rows) are 1, 25 (font
        /// size) is 2 and 24 (font name) is 12.
        /// </summary>
        public const int CHANGE_TYPE_SHORT = 1; //16bit byte
        public const int CHANGE_TYPE_LONG = 2; //32bit byte
        public const int CHANGE_TYPE_STR = 3; //string
        /// <summary>
        /// BOOL and COLORREF share the value 2 with LONG, so an entry written with any of the three
        /// stores the same number. GetPropertyIdType(3) for the transparent flag and
        /// GetPropertyIdType(1) for text color both return 2, just as 4 for the start x does. Code
        /// that branches on the returned type cannot separate these three by value; IsColor is the
        /// separate test for the color ids.
        /// </summary>
        public const int CHANGE_TYPE_BOOL = 2; //bool
        public const int CHANGE_TYPE_COLORREF = 2; //color
        /// <summary>
        /// Ids 69 (CHANGE_FILENAME) and 1002 carry this image code, while 70 (CHANGE_TEMPFILENAME)
        /// is typed as a plain string, so a caller switching on the type treats 69 and 70
        /// differently.
        /// </summary>
        public const int CHANGE_TYPE_IMAGE = 7; //image
        /// <summary>
        /// There are two list-of-string codes. The only propTypes entries with a string-list type,
        /// 3120 and 3125, use CHANGE_TYPE_STRINGLIST_2 (11), so a type test against 8 will not pick
        /// up those two ids.
        /// </summary>
        public const int CHANGE_TYPE_STRINGLIST = 8; //string list
        /// <summary>
        /// The point codes are also split: 180 (CHANGE_POLY_POINT) is typed 9 and 182
        /// (CHANGE_POLY_POINTLIST) is typed 13. Only 182 has a case in EnumToPropertId, where it
        /// becomes PolygonPointList; 180 converts to None.
        /// </summary>
        public const int CHANGE_TYPE_POLYPOINT = 9; //point list
        /// <summary>
        /// Byte-array code for the two bar-data ids, 3050 and 3106. Every other id in propTypes is
        /// typed as a number, string, list or image.
        /// </summary>
        public const int CHANGE_TYPE_BYTEARRAY = 10; //byte array
        public const int CHANGE_TYPE_STRINGLIST_2 = 11; //string list
        public const int CHANGE_TYPE_INT = 12; //int
        public const int CHANGE_TYPE_POINTLIST = 13; //point list

        /// <summary>
        /// Private property ids matched by value in IsColor and in both switches. propTypes repeats
        /// these values as bare numbers rather than naming the constants. Changing a value here
        /// therefore changes what the switches match but leaves the type table keyed on the old
        /// number, so both places have to change together.
        /// </summary>
        private const int CHANGE_TEXTCOLOR = 1;
        private const int CHANGE_BACKCOLOR = 2;
        private const int CHANGE_TRANSPARENT = 3;
        private const int CHANGE_STARTX = 4;
        private const int CHANGE_STARTY = 5;
        private const int CHANGE_NAME = 6;
        private const int CHANGE_FILLCOLOR = 7;
        private const int CHANGE_FILLPATTERN = 8;
        private const int CHANGE_LINEWIDTH = 9;
        private const int CHANGE_LINESTYLE = 10;
        private const int CHANGE_LINECOLOR = 11;
        private const int CHANGE_WAKUSEN = 12;
        private const int CHANGE_WIDTH = 13;
        private const int CHANGE_HEIGHT = 14;
        private const int CHANGE_ROUNDSIZE = 15;
        /// <summary>
        /// CHANGE_PAPER (19) has neither a propTypes pair nor a case in any switch, so
        /// GetPropertyIdType(19) returns -1 and EnumToPropertId(19, ...) returns EmPropertyId.None.
        /// Ids 16 to 18 are not declared at all and behave the same way.
        /// </summary>
        private const int CHANGE_PAPER = 19;
        private const int CHANGE_BOLD = 20;
        private const int CHANGE_ITALIC = 21;
        private const int CHANGE_STRIKE = 22;
        private const int CHANGE_UNDERLINE = 23;
        /// <summary>
        /// Font name (24) and font size (25) are typed INT and LONG in propTypes but have no case
        /// in EnumToPropertId, so either id converts to EmPropertyId.None.
        /// </summary>
        private const int CHANGE_FONTNAME = 24;
        private const int CHANGE_FONTSIZE = 25;
        private const int CHANGE_ARRANGEMENT = 26;
        private const int CHANGE_ARC = 27;
        private const int CHANGE_BARCODEKIND = 28;
        private const int CHANGE_BARCODECHECKDIGIT = 29;
        private const int CHANGE_POLY = 30;
        private const int CHANGE_DIRECTION = 31;
        private const int CHANGE_ENDX = 33;
        private const int CHANGE_ENDY = 34;
        private const int CHANGE_TEXT = 35;
        private const int CHANGE_REPLACE = 36;
        /// <summary>
        /// CHANGE_MACRO (37) is typed as a string but no switch case names it, so it converts to
        /// None. Its neighbours 36 and 38 map to DataReplace and DataFormat.
        /// </summary>
        private const int CHANGE_MACRO = 37;
        private const int CHANGE_HENSYU = 38;
        private const int CHANGE_STARTANGLE = 39;
        private const int CHANGE_ENDANGLE = 40;
        private const int CHANGE_TEXTANGLE = 41;
        private const int CHANGE_WORDLAP = 42;
        private const int CHANGE_KINSOKU = 43;
        private const int CHANGE_UNDERLINECOLOR = 44;
        private const int CHANGE_STRIKECOLOR = 45;
        private const int CHANGE_REVERSE = 46;
        private const int CHANGE_AUTOLINEFEED = 47;
        private const int CHANGE_DEFAULTPITCH = 48;
        private const int CHANGE_OFFSETX = 49;
        private const int CHANGE_OFFSETY = 50;
        private const int CHANGE_ZENFONTPITCH = 51;
        private const int CHANGE_HANFONTPITCH = 52;
        private const int CHANGE_LINEPITCH = 53;
        private const int CHANGE_ZENFONTNO = 54;
        private const int CHANGE_HANFONTNO = 55;
        private const int CHANGE_HANFONTHORZ = 56;
        private const int CHANGE_HANFONTVERT = 57;
        private const int CHANGE_ZENFONTHORZ = 58;
        private const int CHANGE_ZENFONTVERT = 59;
        private const int CHANGE_EMBED = 60;
        private const int CHANGE_KEEPRATIO = 61;
        private const int CHANGE_BITMAPTYPE = 62;
        private const int CHANGE_BITMAPHEIGHT = 63;
        private const int CHANGE_BITMAPWIDTH = 64;
        /// <summary>
        /// CHANGE_DATASIZE (65) is the reverse case: it converts both ways (65 to ImageDataSize and
        /// back) but has no propTypes pair. The id that PropertIdToEnum returns for ImageDataSize
        /// therefore gives -1 from GetPropertyIdType.
        /// </summary>
        private const int CHANGE_DATASIZE = 65;
        /// <summary>
        /// Ids 66 to 68 are typed long in propTypes and have no switch case, so they convert to
        /// None. The printer DPI pair 79 and 80 further down does convert, to LayerPrintDpiX and
        /// LayerPrintDpiY.
        /// </summary>
        private const int CHANGE_DPIX = 66;
        private const int CHANGE_DPIY = 67;
        private const int CHANGE_VERSION = 68;
        private const int CHANGE_FILENAME = 69;
        private const int CHANGE_TEMPFILENAME = 70;
        private const int CHANGE_LAYERNO = 71;
        private const int CHANGE_LAYERNAME = 72;
        private const int CHANGE_VISIBLEDESIGN = 73;
        private const int CHANGE_VISIBLEPRINT = 74;
        private const int CHANGE_TRANSPARENTDESIGN = 75;
        private const int CHANGE_TRANSPARENTPRINT = 76;
        private const int CHANGE_GRIDCPI = 77;
        private const int CHANGE_GRIDLPI = 78;
        private const int CHANGE_PRINTDPIX = 79;
        private const int CHANGE_PRINTDPIY = 80;
        private const int CHANGE_LAYERMODE = 81;
        /// <summary>
        /// CHANGE_COLORMODE (82) and the unit ids 101 to 103 are typed int but have no switch case,
        /// so they become None. Color mode at form level is converted under its own id, 520.
        /// </summary>
        private const int CHANGE_COLORMODE = 82;
        private const int CHANGE_GRIDCOLOR = 83;
        private const int CHANGE_GRIDMODE = 84;
        private const int CHANGE_GRIDATTACH = 85;
        private const int CHANGE_HIRITU = 91;
        private const int CHANGE_BARCODEADJUSTTYPE = 92;
        private const int CHANGE_DIRECTION_FROMBAR = 93;
        private const int CHANGE_LENGTH = 94;
        private const int CHANGE_DRAWSEQ = 95;
        private const int CHANGE_BEFORESTRING = 96;
        private const int CHANGE_AFTERSTRING = 97;
        private const int CHANGE_OFFSETRIGHT = 98;
        private const int CHANGE_OFFSETBOTTOM = 99;
        private const int CHANGE_ALIGNVERTICAL = 100;
        private const int CHANGE_PAPERUNIT = 101;
        private const int CHANGE_GRIDUNIT = 102;
        private const int CHANGE_OBJECTNIT = 103;
        private const int CHANGE_COMMAFLAG = 104;
        private const int CHANGE_BARWIDTH = 105;
        private const int CHANGE_BARADJUST = 106;
        private const int CHANGE_BARSTDSIZE = 107;
        private const int CHANGE_BARADJUSTCOUNT = 108;
        private const int CHANGE_BARADJUSTDATA1 = 109;
        private const int CHANGE_BARADJUSTDATA2 = 110;
        private const int CHANGE_BARADJUSTDATA3 = 111;
        private const int CHANGE_BARADJUSTDATA4 = 112;
        private const int CHANGE_BARADJUSTDATA5 = 113;
        private const int CHANGE_BARADJUSTDATA6 = 114;
        private const int CHANGE_BARADJUSTDATA7 = 115;
        private const int CHANGE_BARADJUSTDATA8 = 116;
        private const int CHANGE_CENTERX = 117;
        private const int CHANGE_CENTERY = 118;
        private const int CHANGE_RADIUSX = 119;
        private const int CHANGE_RADIUSY = 120;
        /// <summary>
        /// CHANGE_POLYCOUNT (121) and CHANGE_POLY_COUNT (181) are two ids for one count.
        /// EnumToPropertId sends both to PolygonCount, and PropertIdToEnum always answers 181, so
        /// 121 becomes PolygonCount and then 181.
        /// </summary>
        private const int CHANGE_POLYCOUNT = 121;
        /// <summary>
        /// List column and row counts are typed short, as are 3130 and 3131, the visible column and
        /// row positions; all four convert to List members in both directions.
        /// </summary>
        private const int CHANGE_LISTCOLUMNS = 123;
        private const int CHANGE_LISTROWS = 124;
        private const int CHANGE_LISTDATA = 125;
        /// <summary>
        /// Form-level ids in the 500 range. FORM_PAPERUNIT (521) and FORM_OBJECTUNIT (522) are
        /// typed int in propTypes but have no switch case in either direction, so they convert to
        /// None.
        /// </summary>
        private const int CHANGE_FORM_NAME = 500;
        private const int CHANGE_FORM_FORMNO = 501;
        private const int CHANGE_FORM_SIZEX = 502;
        private const int CHANGE_FORM_SIZEY = 503;
        private const int CHANGE_FORM_MARGINX = 504;
        private const int CHANGE_FORM_MARGINY = 505;
        private const int CHANGE_FORM_RIGHTMARGIN = 506;
        private const int CHANGE_FORM_BOTTOMMARGIN = 507;
        private const int CHANGE_FORM_ORIENTATION = 510;
        private const int CHANGE_FORM_CREATER = 511;
        private const int CHANGE_FORM_CONTENTS = 512;
        private const int CHANGE_FORM_CREATETIME = 513;
        private const int CHANGE_FORM_UPDATETIME = 514;
        private const int CHANGE_FORM_UPDATEREVISION = 515;
        private const int CHANGE_FORM_VERSION = 516;
        private const int CHANGE_FORM_KINSOKU = 517;
        private const int CHANGE_FORM_COLORMODE = 520;
        private const int CHANGE_FORM_PAPERUNIT = 521;
        private const int CHANGE_FORM_OBJECTUNIT = 522;
        private const int CHANGE_FORM_OFFSETX = 523;
        private const int CHANGE_FORM_OFFSETY = 524;
        /// <summary>
        /// Declared out of numeric order (129, 130, 182, then the arrow ids, then 128, 214 and
        /// 180). Only the values matter, since the switches match by value and the dictionary
        /// lookup ignores insertion order. ENDCAP (129) and JOIN (130) are typed long but have no
        /// switch case, so they convert to None.
        /// </summary>
        private const int CHANGE_ENDCAP = 129;
        private const int CHANGE_JOIN = 130;
        private const int CHANGE_POLY_POINTLIST = 182;
        private const int CHANGE_START_ARROW_EXTENT = 205;
        private const int CHANGE_END_ARROW_EXTENT = 206;
        private const int CHANGE_START_ARROW_LENGTH = 207;
        private const int CHANGE_END_ARROW_LENGTH = 208;
        private const int CHANGE_START_ARROW_TYPE = 209;
        private const int CHANGE_END_ARROW_TYPE = 210;
        /// <summary>
        /// Typed int and mapped to TextEffects in both directions; it is declared after the arrow
        /// ids although its value is the lowest of this group.
        /// </summary>
        private const int CHANGE_KAGEHUKURO = 128;
        private const int CHANGE_SHRINKTOFIT = 214;
        private const int CHANGE_IMAGEADJUST = 215;
        private const int CHANGE_IMAGEDPI = 216;
        private const int CHANGE_POLY_POINT = 180;
        private const int CHANGE_POLY_COUNT = 181;
        /// <summary>
        /// The list insert ids 212 and 213 are typed short in propTypes and have no switch case, so
        /// each converts to None.
        /// </summary>
        private const int CHANGE_LIST_INSERT_COLUMN = 212;
        private const int CHANGE_LIST_INSERT_ROW  = 213;
        /// <summary>
        /// Ids from 1000 up. CHANGE_DATA (1001) is the text id that PropertIdToEnum picks for
        /// data-bearing field types. CHANGE_OLEEMFFILE (1002) converts to ImageFileName, which
        /// converts back to 69, not 1002.
        /// </summary>
        private const int CHANGE_VISIBLE = 1000;
        private const int CHANGE_DATA = 1001;
        private const int CHANGE_OLEEMFFILE = 1002;
        private const int CHANGE_LAYER_TOP = 1003;
        private const int CHANGE_LAYER_BOTTOM = 1004;
        private const int CHANGE_OBJECT_TOP = 1005;
        private const int CHANGE_OBJECT_BOTTOM = 1006;
        /// <summary>
        /// Printer ids 1500 to 1514, followed by two layer shift ids. TTOPTION (1510) and
        /// DIRECTPRINT (1514) have a type in propTypes but no case in either switch. The shift ids
        /// convert to LayerOffsetX and LayerOffsetY.
        /// </summary>
        private const int CHANGE_PRN_ORIENTATION = 1500;
        private const int CHANGE_PRN_PAPERSIZE = 1501;
        private const int CHANGE_PRN_HEIGHT = 1502;
        private const int CHANGE_PRN_WIDTH = 1503;
        private const int CHANGE_PRN_SCALE = 1504;
        private const int CHANGE_PRN_COPIES = 1505;
        private const int CHANGE_PRN_PRINTQUALITY = 1506;
        private const int CHANGE_PRN_COLOR = 1507;
        private const int CHANGE_PRN_DUPLEX = 1508;
        private const int CHANGE_PRN_YRESOLUTION = 1509;
        private const int CHANGE_PRN_TTOPTION = 1510;
        private const int CHANGE_PRN_COLLATE = 1511;
        private const int CHANGE_PRN_PAPERNAME = 1512;
        private const int CHANGE_PRN_DEFAULTSOURCE = 1513;
        private const int CHANGE_PRN_DIRECTPRINT = 1514;
        private const int CHANGE_SHIFTPOSITIONX = 1515;
        private const int CHANGE_SHIFTPOSITIONY = 1516;
        private const int CHANGE_BYTE_DATA = 3050;
        /// <summary>
        /// QR ids 3100 to 3125. DATALENGTH, DATATYPE, DUMMYDATATYPE, DUMMYDATA, DUMMYINPUT,
        /// CHILDCOUNT and DUMMYDATALENGTH are typed in propTypes but have no case in
        /// EnumToPropertId, so each converts to None. The rest map to Qrcode members, BarInputData
        /// or BarAdjustType.
        /// </summary>
        private const int CHANGE_QR_MODEL = 3100;
        private const int CHANGE_QR_ERRLEVEL = 3101;
        private const int CHANGE_QR_MASK = 3102;
        private const int CHANGE_QR_VERSION = 3103;
        private const int CHANGE_QR_DATALENGTH = 3104;
        private const int CHANGE_QR_DATATYPE = 3105;
        private const int CHANGE_QR_DATA = 3106;
        private const int CHANGE_QR_DUMMYDATATYPE = 3107;
        private const int CHANGE_QR_DUMMYDATA = 3108;
        private const int CHANGE_QR_DUMMYINPUT = 3109;
        private const int CHANGE_QR_CELLWIDTH = 3110;
        private const int CHANGE_QR_CELLHEIGHT = 3111;
        private const int CHANGE_QR_CORRECTWIDTH = 3112;
        private const int CHANGE_QR_CORRECTHEIGHT = 3113;
        private const int CHANGE_QR_ADJUSTTYPE = 3114;
        private const int CHANGE_QR_FIXEDCELL = 3115;
        private const int CHANGE_QR_RESERVED = 3116;
        private const int CHANGE_QR_DUMMYCALCSIZE = 3117;
        private const int CHANGE_QR_PARENTNAME = 3118;
        private const int CHANGE_QR_DATADIVIDE = 3119;
        private const int CHANGE_QR_CHILDQR = 3120;
        private const int CHANGE_QR_CHILDCOUNT = 3121;
        private const int CHANGE_QR_CHILDNAME = 3122;
        private const int CHANGE_QR_DUMMYDATALENGTH = 3123;
        private const int CHANGE_QR_TYPE = 3124;
        private const int CHANGE_QR_CHILDNAME_RSX = 3125;
        /// <summary>
        /// Ids 3126 to 3129 and 3132 (the two form-edit file names, form-edit keep-ratio, lock and
        /// merge object id) are typed in propTypes but have no switch case, so they convert to
        /// None. The neighbouring list ids 3130, 3131, 3133 and 3134 do convert.
        /// </summary>
        private const int CHANGE_FORMEDIT_FILENAME = 3126;
        private const int CHANGE_FORMEDIT_FILENAME_UNDO = 3127;
        private const int CHANGE_FORMEDIT_KEEPRATIO = 3128;
        private const int CHANGE_LOCK = 3129;
        private const int CHANGE_LIST_VISIBLECOLUMNS = 3130;
        private const int CHANGE_LIST_VISIBLEROWS = 3131;
        private const int CHANGE_MERGE_OBJECTID = 3132;
        private const int CHANGE_LIST_MERGECELL = 3133;
        private const int CHANGE_LIST_RELEASE_MERGECELL = 3134;
        /// <summary>
        /// Typed int and converted to DataNullBlank in both directions. The merge and release-merge
        /// ids next to it are typed as strings.
        /// </summary>
        private const int CHANGE_DATA_NULL_BLANK = 3135;
        private const int CHANGE_SHADOWCOLOR = 3136;
        private const int CHANGE_OUTLINEFILLCOLOR = 3137;
        /// <summary>
        /// Converts to ObjectAnnotation, but PropertIdToEnum has no ObjectAnnotation case, so that
        /// member goes back to 0 rather than 3138.
        /// </summary>
        private const int CHANGE_ANNOTATION = 3138;

        /// <summary>
        /// Flat pair table read two entries at a time: a property id, then its type code. For
        /// example, the pair 6, CHANGE_TYPE_STR records that id 6 has type 3. Order is free because
        /// the constructor copies the pairs into a dictionary, but each id may appear only once and
        /// the total length must stay even, or the constructor throws. The ids are bare literals,
        /// so a new CHANGE_ constant needs its number added here too before GetPropertyIdType will
        /// know it.
        /// </summary>
        private int[] propTypes = {
                            1, CHANGE_TYPE_LONG,
                            2, CHANGE_TYPE_LONG,
                            3, CHANGE_TYPE_BOOL,
                            4, CHANGE_TYPE_LONG,
                            5, CHANGE_TYPE_LONG,
                            6, CHANGE_TYPE_STR,
                            7, CHANGE_TYPE_LONG,
                            8, CHANGE_TYPE_SHORT,
                            9, CHANGE_TYPE_LONG,
                            10, CHANGE_TYPE_SHORT,
                            11, CHANGE_TYPE_LONG,
                            12, CHANGE_TYPE_BOOL,
                            13, CHANGE_TYPE_LONG,
                            14, CHANGE_TYPE_LONG,
                            15, CHANGE_TYPE_LONG,
                            20, CHANGE_TYPE_BOOL,
                            21, CHANGE_TYPE_BOOL,
                            22, CHANGE_TYPE_INT,
                            23, CHANGE_TYPE_INT,
                            24, CHANGE_TYPE_INT,
                            25, CHANGE_TYPE_LONG,
                            26, CHANGE_TYPE_INT,
                            27, CHANGE_TYPE_INT,
                            28, CHANGE_TYPE_INT,
                            29, CHANGE_TYPE_LONG,
                            30, CHANGE_TYPE_INT,
                            31, CHANGE_TYPE_INT,
                            33, CHANGE_TYPE_LONG,
                            34, CHANGE_TYPE_LONG,
                            35, CHANGE_TYPE_STR,
                            36, CHANGE_TYPE_STR,
                            37, CHANGE_TYPE_STR,
                            38, CHANGE_TYPE_STR,
                            39, CHANGE_TYPE_LONG,
                            40, CHANGE_TYPE_LONG,
                            41, CHANGE_TYPE_LONG,
                            42, CHANGE_TYPE_LONG,
                            43, CHANGE_TYPE_LONG,
                            44, CHANGE_TYPE_LONG,
                            45, CHANGE_TYPE_LONG,
                            46, CHANGE_TYPE_LONG,
                            47, CHANGE_TYPE_LONG,
                            48, CHANGE_TYPE_LONG,
                            49, CHANGE_TYPE_LONG,
                            50, CHANGE_TYPE_LONG,
                            51, CHANGE_TYPE_LONG,
                            52, CHANGE_TYPE_LONG,
                            53, CHANGE_TYPE_LONG,
                            54, CHANGE_TYPE_LONG,
                            55, CHANGE_TYPE_LONG,
                            56, CHANGE_TYPE_LONG,
                            57, CHANGE_TYPE_LONG,
                            58, CHANGE_TYPE_LONG,
                            59, CHANGE_TYPE_LONG,
                            60, CHANGE_TYPE_LONG,
                            61, CHANGE_TYPE_LONG,
                            62, CHANGE_TYPE_INT,
                            63, CHANGE_TYPE_LONG,
                            64, CHANGE_TYPE_LONG,
                            66, CHANGE_TYPE_LONG,
                            67, CHANGE_TYPE_LONG,
                            68, CHANGE_TYPE_LONG,
                            69, CHANGE_TYPE_IMAGE,
                            70, CHANGE_TYPE_STR,
                            71, CHANGE_TYPE_LONG,
                            72, CHANGE_TYPE_STR,
                            73, CHANGE_TYPE_LONG,
                            74, CHANGE_TYPE_LONG,
                            75, CHANGE_TYPE_LONG,
                            76, CHANGE_TYPE_LONG,
                            77, CHANGE_TYPE_LONG,
                            78, CHANGE_TYPE_LONG,
                            79, CHANGE_TYPE_LONG,
                            80, CHANGE_TYPE_LONG,
                            81, CHANGE_TYPE_INT,
                            82, CHANGE_TYPE_INT,
                            83, CHANGE_TYPE_LONG,
                            84, CHANGE_TYPE_INT,
                            85, CHANGE_TYPE_INT,
                            91, CHANGE_TYPE_LONG,
                            92, CHANGE_TYPE_INT,
                            93, CHANGE_TYPE_INT,
                            94, CHANGE_TYPE_LONG,
                            95, CHANGE_TYPE_LONG,
                            96, CHANGE_TYPE_STR,
                            97, CHANGE_TYPE_STR,
                            98, CHANGE_TYPE_LONG,
                            99, CHANGE_TYPE_LONG,
                            100, CHANGE_TYPE_INT,
                            101, CHANGE_TYPE_INT,
                            102, CHANGE_TYPE_INT,
                            103, CHANGE_TYPE_INT,
                            104, CHANGE_TYPE_LONG,
                            105, CHANGE_TYPE_LONG,
                            106, CHANGE_TYPE_LONG,
                            107, CHANGE_TYPE_LONG,
                            108, CHANGE_TYPE_INT,
                            109, CHANGE_TYPE_LONG,
                            110, CHANGE_TYPE_LONG,
                            111, CHANGE_TYPE_LONG,
                            112, CHANGE_TYPE_LONG,
                            113, CHANGE_TYPE_LONG,
                            114, CHANGE_TYPE_LONG,
                            115, CHANGE_TYPE_LONG,
                            116, CHANGE_TYPE_LONG,
                            117, CHANGE_TYPE_LONG,
                            118, CHANGE_TYPE_LONG,
                            119, CHANGE_TYPE_LONG,
                            120, CHANGE_TYPE_LONG,
                            121, CHANGE_TYPE_LONG,
                            123, CHANGE_TYPE_SHORT,
                            124, CHANGE_TYPE_SHORT,
                            125, CHANGE_TYPE_STR,
                            500, CHANGE_TYPE_STR,
                            501, CHANGE_TYPE_INT,
                            502, CHANGE_TYPE_LONG,
                            503, CHANGE_TYPE_LONG,
                            504, CHANGE_TYPE_LONG,
                            505, CHANGE_TYPE_LONG,
                            506, CHANGE_TYPE_LONG,
                            507, CHANGE_TYPE_LONG,
                            510, CHANGE_TYPE_INT,
                            511, CHANGE_TYPE_STR,
                            512, CHANGE_TYPE_STR,
                            515, CHANGE_TYPE_LONG,
                            516, CHANGE_TYPE_STR,
                            517, CHANGE_TYPE_STR,
                            520, CHANGE_TYPE_INT,
                            521, CHANGE_TYPE_INT,
                            522, CHANGE_TYPE_INT,
                            523, CHANGE_TYPE_LONG,
                            524, CHANGE_TYPE_LONG,
                            129, CHANGE_TYPE_LONG,
                            130, CHANGE_TYPE_LONG,
                            182, CHANGE_TYPE_POINTLIST,
                            205, CHANGE_TYPE_INT,
                            206, CHANGE_TYPE_INT,
                            207, CHANGE_TYPE_INT,
                            208, CHANGE_TYPE_INT,
                            209, CHANGE_TYPE_INT,
                            210, CHANGE_TYPE_INT,
                            128, CHANGE_TYPE_INT,
                            214, CHANGE_TYPE_LONG,
                            215, CHANGE_TYPE_LONG,
                            216, CHANGE_TYPE_LONG,
                            180, CHANGE_TYPE_POLYPOINT,
                            181, CHANGE_TYPE_LONG,
                            212, CHANGE_TYPE_SHORT,
                            213, CHANGE_TYPE_SHORT,
                            1000, CHANGE_TYPE_LONG,
                            1001, CHANGE_TYPE_STR,
                            1002, CHANGE_TYPE_IMAGE, //未設定：OLEオブジェクト用。今後の拡張に備えて存在はさせておく
                            1003, CHANGE_TYPE_LONG,
                            1004, CHANGE_TYPE_LONG,
                            1005, CHANGE_TYPE_LONG,
                            1006, CHANGE_TYPE_LONG,
                            1500, CHANGE_TYPE_INT,
                            1501, CHANGE_TYPE_INT,
                            1502, CHANGE_TYPE_SHORT,
                            1503, CHANGE_TYPE_SHORT,
                            1504, CHANGE_TYPE_SHORT,
                            1505, CHANGE_TYPE_SHORT,
                            1506, CHANGE_TYPE_SHORT,
                            1507, CHANGE_TYPE_SHORT,
                            1508, CHANGE_TYPE_SHORT,
                            1509, CHANGE_TYPE_SHORT,
                            1510, CHANGE_TYPE_SHORT,
                            1511, CHANGE_TYPE_INT,
                            1512, CHANGE_TYPE_STR,
                            1513, CHANGE_TYPE_SHORT,
                            1514, CHANGE_TYPE_LONG,
                            1515, CHANGE_TYPE_LONG,
                            1516, CHANGE_TYPE_LONG,
                            3050, CHANGE_TYPE_BYTEARRAY,
                            3124, CHANGE_TYPE_LONG,
                            3100, CHANGE_TYPE_INT,
                            3101, CHANGE_TYPE_INT,
                            3102, CHANGE_TYPE_INT,
                            3103, CHANGE_TYPE_INT,
                            3104, CHANGE_TYPE_INT,
                            3105, CHANGE_TYPE_INT,
                            3106, CHANGE_TYPE_BYTEARRAY,
                            3107, CHANGE_TYPE_INT,
                            3108, CHANGE_TYPE_STR,
                            3109, CHANGE_TYPE_LONG,                             
                            3110, CHANGE_TYPE_INT,  
                            3111, CHANGE_TYPE_INT,  
                            3112, CHANGE_TYPE_INT,  
                            3113, CHANGE_TYPE_INT,  
                            3114, CHANGE_TYPE_INT,  
                            3115, CHANGE_TYPE_INT, 
                            3116, CHANGE_TYPE_INT,
                            3117, CHANGE_TYPE_LONG,
                            3118, CHANGE_TYPE_STR,
                            3119, CHANGE_TYPE_INT,
                            3120, CHANGE_TYPE_STRINGLIST_2,
                            3121, CHANGE_TYPE_INT,
                            3122, CHANGE_TYPE_STR,
                            3123, CHANGE_TYPE_INT,
                            3125, CHANGE_TYPE_STRINGLIST_2,
                            3126, CHANGE_TYPE_STR,
                            3127, CHANGE_TYPE_STR,
                            3128, CHANGE_TYPE_LONG,
                            3129, CHANGE_TYPE_LONG,         // 追加、ロック状態
                            3130, CHANGE_TYPE_SHORT,        // 表示列位置
                            3131, CHANGE_TYPE_SHORT,        // 表示行位置
                            3136, CHANGE_TYPE_LONG,         // 影・袋文字色（影を作る場合はテキスト色に対する比率を指定）
                            3137, CHANGE_TYPE_LONG,         // 袋文字色内色
                            3135, CHANGE_TYPE_INT, // データ文字数に満たない場合処理
                            3132, CHANGE_TYPE_LONG, // オブジェクトID? とりあえず
                            3133, CHANGE_TYPE_STR, // セル結合
                            3134, CHANGE_TYPE_STR, // セル結合解除
                            3138, CHANGE_TYPE_LONG, //注釈印字項目
                        };

        /// <summary>
        /// Map from id to type code, filled in the constructor and read only by GetPropertyIdType;
        /// the switch methods never consult it.
        /// </summary>
        private Dictionary<int, int> propertyList = new Dictionary<int, int>();

        /// <summary>
        /// Copies every pair from propTypes into propertyList in one pass. Any exception from the
        /// copy escapes the constructor. An edit to the table that repeats an id or leaves an odd
        /// length therefore makes the class impossible to create, rather than failing on a later
        /// lookup.
        /// </summary>
        public ConvertPropertyId()
        {
            // Stepping by 2 keeps i on an id and i + 1 on its type: i runs 0, 2, 4 and so on,
            // stopping at Length − 2 when the length is even. With an odd length, the last i
            // equals Length − 1 and propTypes[i + 1] throws IndexOutOfRangeException.
            for (int i = 0; i < propTypes.Length; i += 2)
            {
                // Dictionary.Add throws ArgumentException on a key already present. A repeated id
                // therefore fails here instead of letting a later pair overwrite an earlier type,
                // as the indexer setter would.
                propertyList.Add(propTypes[i], propTypes[i + 1]);
            }
        }

        /// <summary>
        /// Returns the type code for a property id, or -1 when the id has no pair. -1 lies outside
        /// every CHANGE_TYPE_ value, so it reads as "not listed" rather than CHANGE_TYPE_UNKNOWN.
        /// Examples: 35 gives 3, 180 gives 9, 182 gives 13, 12 gives 2 (bool shares the long code)
        /// and 65 gives -1.
        /// </summary>
        public int GetPropertyIdType(int key)
        {
            // The check comes first because the dictionary indexer throws KeyNotFoundException for
            // an absent key. An id such as 19 therefore returns -1 instead of throwing.
            if (propertyList.ContainsKey(key))
            {
                return propertyList[key];
            }
            return -1;
        }

        /// <summary>
        /// True for exactly nine ids: text, back, fill, line, underline, strike, grid, shadow and
        /// outline-fill color; false for any other number, declared or not. It tests only the
        /// number, so 2 is a color whether it stands for a layer or a graphic background. All nine
        /// are typed long in propTypes, so this is the only place in the class that marks them as
        /// colors.
        /// </summary>
        public bool IsColor(int id)
        {

            switch (id)
            {
                case CHANGE_TEXTCOLOR:
                case CHANGE_BACKCOLOR:
                case CHANGE_FILLCOLOR:
                case CHANGE_LINECOLOR:
                case CHANGE_UNDERLINECOLOR:
                case CHANGE_STRIKECOLOR:
                case CHANGE_GRIDCOLOR:
                case CHANGE_SHADOWCOLOR:
                case CHANGE_OUTLINEFILLCOLOR:
                    return true;
                default:
                    return false;
            }
        }

        /// <summary>
        /// Maps an integer property id to its EmPropertyId; any id without a case, declared or not,
        /// gives EmPropertyId.None, which callers have to treat as "no equivalent". UpdateType is
        /// read only for CHANGE_BACKCOLOR. The switch does not consult propertyList, so an id can
        /// convert here yet have no type (65, 513, 514), or have a type yet convert to None (24,
        /// 129, 3129).
        /// </summary>
        internal EmPropertyId EnumToPropertId(int propertId,
            EmBinaryUpdateType UpdateType)
        {
            switch (propertId)
            {
                case CHANGE_TEXTCOLOR:
                    return EmPropertyId.TextColor;
                case CHANGE_BACKCOLOR:
                    // Id 2 serves both layer and graphic background colors, and the update type
                    // picks one. (2, EmBinaryUpdateType.Layer) gives LayerBackColor; any other
                    // update type gives GraphicBackColor. PropertIdToEnum sends both members back
                    // to 2, so this is the only place the split is made.
                    if (UpdateType == EmBinaryUpdateType.Layer)
                    {
                        return EmPropertyId.LayerBackColor;
                    }
                    else
                    {
                        return EmPropertyId.GraphicBackColor;
                    }
                case CHANGE_TRANSPARENT:
                    return EmPropertyId.GraphicTransparent;
                case CHANGE_STARTX:
                    return EmPropertyId.ObjectStartX;
                case CHANGE_STARTY:
                    return EmPropertyId.ObjectStartY;
                // CHANGE_NAME (6) and CHANGE_LAYERNAME (72) both become BaseName. PropertIdToEnum
                // chooses between 6 and 72 by whether the object is a CxLayer, so a layer's name
                // comes back as 72 even if it arrived as 6.
                case CHANGE_NAME:
                    return EmPropertyId.BaseName;
                case CHANGE_FILLCOLOR:
                    return EmPropertyId.GraphicFillColor;
                case CHANGE_FILLPATTERN:
                    return EmPropertyId.GraphicFillPattern;
                case CHANGE_LINEWIDTH:
                    return EmPropertyId.BorderLineWidth;
                case CHANGE_LINESTYLE:
                    return EmPropertyId.BorderLineStyle;
                case CHANGE_LINECOLOR:
                    return EmPropertyId.BorderLineColor;
                case CHANGE_WAKUSEN:
                    return EmPropertyId.GraphicFrame;
                case CHANGE_WIDTH:
                    return EmPropertyId.ObjectWidth;
                case CHANGE_HEIGHT:
                    return EmPropertyId.ObjectHeight;
                case CHANGE_ROUNDSIZE:
                    return EmPropertyId.RoundBoxRoundSize;
                case CHANGE_BOLD:
                    return EmPropertyId.TextBold;
                case CHANGE_ITALIC:
                    return EmPropertyId.TextItalic;
                case CHANGE_STRIKE:
                    return EmPropertyId.TextDeleteLine;
                case CHANGE_UNDERLINE:
                    return EmPropertyId.TextUnderLine;
                case CHANGE_ARRANGEMENT:
                    return EmPropertyId.TextAlignment;
                case CHANGE_ARC:
                    return EmPropertyId.ArcArcType;
                case CHANGE_BARCODEKIND:
                    return EmPropertyId.BarcodeBarcodeType;
                case CHANGE_BARCODECHECKDIGIT:
                    return EmPropertyId.BarcodeCheckDigit;
                case CHANGE_POLY:
                    return EmPropertyId.PolygonPolyType;
                case CHANGE_DIRECTION:
                    return EmPropertyId.ObjectDirection;
                case CHANGE_ENDX:
                    return EmPropertyId.ObjectEndX;
                case CHANGE_ENDY:
                    return EmPropertyId.ObjectEndY;
                // CHANGE_TEXT (35) and CHANGE_DATA (1001) both become TextText; on the way back,
                // the object's type decides which id is produced.
                case CHANGE_TEXT:
                    return EmPropertyId.TextText;
                case CHANGE_REPLACE:
                    return EmPropertyId.DataReplace;
                case CHANGE_HENSYU:
                    return EmPropertyId.DataFormat;
                case CHANGE_STARTANGLE:
                    return EmPropertyId.ArcStartAngle;
                case CHANGE_ENDANGLE:
                    return EmPropertyId.ArcEndAngle;
                case CHANGE_TEXTANGLE:
                    return EmPropertyId.TextAngle;
                case CHANGE_WORDLAP:
                    return EmPropertyId.LabelWordwrap;
                case CHANGE_KINSOKU:
                    return EmPropertyId.LabelKinsoku;
                case CHANGE_UNDERLINECOLOR:
                    return EmPropertyId.TextUnderLineColor;
                case CHANGE_STRIKECOLOR:
                    return EmPropertyId.TextDeleteLineColor;
                case CHANGE_REVERSE:
                    return EmPropertyId.TextReverse;
                case CHANGE_AUTOLINEFEED:
                    return EmPropertyId.LabelAutoLineFeed;
                case CHANGE_DEFAULTPITCH:
                    return EmPropertyId.TextDefaultPitch;
                case CHANGE_OFFSETX:
                    return EmPropertyId.TextOffsetLeft;
                case CHANGE_OFFSETY:
                    return EmPropertyId.TextOffsetTop;
                case CHANGE_ZENFONTPITCH:
                    return EmPropertyId.TextZenFontPitch;
                case CHANGE_HANFONTPITCH:
                    return EmPropertyId.TextHanFontPitch;
                case CHANGE_LINEPITCH:
                    return EmPropertyId.TextLinePitch;
                case CHANGE_ZENFONTNO:
                    return EmPropertyId.TextZenFontNo;
                case CHANGE_HANFONTNO:
                    return EmPropertyId.TextHanFontNo;
                case CHANGE_HANFONTHORZ:
                    return EmPropertyId.TextHanFontHorz;
                case CHANGE_HANFONTVERT:
                    return EmPropertyId.TextHanFontVert;
                case CHANGE_ZENFONTHORZ:
                    return EmPropertyId.TextZenFontHorz;
                case CHANGE_ZENFONTVERT:
                    return EmPropertyId.TextZenFontVert;
                case CHANGE_EMBED:
                    return EmPropertyId.ImageEmbed;
                case CHANGE_KEEPRATIO:
                    return EmPropertyId.ImageKeepRatio;
                case CHANGE_BITMAPTYPE:
                    return EmPropertyId.ImageImageType;
                case CHANGE_BITMAPHEIGHT:
                    return EmPropertyId.ImageImageHeight;
                case CHANGE_BITMAPWIDTH:
                    return EmPropertyId.ImageImageWidth;
                case CHANGE_DATASIZE:
                    return EmPropertyId.ImageDataSize;
                case CHANGE_FILENAME:
                    return EmPropertyId.ImageFileName;
                case CHANGE_TEMPFILENAME:
                    return EmPropertyId.ImageTempFile;
                // The layer number becomes the general BaseIndex member. PropertIdToEnum returns
                // 71 for BaseIndex whatever the object is, layer or not.
                case CHANGE_LAYERNO:
                    return EmPropertyId.BaseIndex;
                case CHANGE_LAYERNAME:
                    return EmPropertyId.BaseName;
                case CHANGE_VISIBLEDESIGN:
                    return EmPropertyId.LayerVisibleAtDesing;
                case CHANGE_VISIBLEPRINT:
                    return EmPropertyId.LayerVisibleAtPrint;
                case CHANGE_TRANSPARENTDESIGN:
                    return EmPropertyId.LayerTransparentAtDesing;
                case CHANGE_TRANSPARENTPRINT:
                    return EmPropertyId.LayerTransparentAtPrint;
                case CHANGE_GRIDCPI:
                    return EmPropertyId.LayerGridCpi;
                case CHANGE_GRIDLPI:
                    return EmPropertyId.LayerGridLpi;
                case CHANGE_PRINTDPIX:
                    return EmPropertyId.LayerPrintDpiX;
                case CHANGE_PRINTDPIY:
                    return EmPropertyId.LayerPrintDpiY;
                case CHANGE_LAYERMODE:
                    return EmPropertyId.LayerLayerMode;
                case CHANGE_GRIDCOLOR:
                    return EmPropertyId.LayerGridColor;
                case CHANGE_GRIDMODE:
                    return EmPropertyId.LayerGridMode;
                case CHANGE_GRIDATTACH:
                    return EmPropertyId.LayerGridAttach;
                case CHANGE_HIRITU:
                    return EmPropertyId.TextCharacterRatio;
                case CHANGE_DRAWSEQ:
                    return EmPropertyId.ObjectDrawSeq;
                case CHANGE_BEFORESTRING:
                    return EmPropertyId.DataBeforeString;
                case CHANGE_AFTERSTRING:
                    return EmPropertyId.DataAfterString;
                case CHANGE_OFFSETRIGHT:
                    return EmPropertyId.TextOffsetRight;
                case CHANGE_OFFSETBOTTOM:
                    return EmPropertyId.TextOffsetBottom;
                case CHANGE_ALIGNVERTICAL:
                    return EmPropertyId.TextVerticalAlignment;
                case CHANGE_COMMAFLAG:
                    return EmPropertyId.DataCommaFlag;
                case CHANGE_BARWIDTH:
                    return EmPropertyId.BarcodeBarWidth;
                case CHANGE_BARADJUST:
                    return EmPropertyId.BarcodeBarAdjust;
                case CHANGE_BARSTDSIZE:
                    return EmPropertyId.BarcodeStdSize;
                case CHANGE_BARADJUSTCOUNT:
                    return EmPropertyId.BarcodeAdjustCount;
                case CHANGE_BARADJUSTDATA1:
                    return EmPropertyId.BarcodeAdjustData1;
                case CHANGE_BARADJUSTDATA2:
                    return EmPropertyId.BarcodeAdjustData2;
                case CHANGE_BARADJUSTDATA3:
                    return EmPropertyId.BarcodeAdjustData3;
                case CHANGE_BARADJUSTDATA4:
                    return EmPropertyId.BarcodeAdjustData4;
                case CHANGE_BARADJUSTDATA5:
                    return EmPropertyId.BarcodeAdjustData5;
                case CHANGE_BARADJUSTDATA6:
                    return EmPropertyId.BarcodeAdjustData6;
                case CHANGE_BARADJUSTDATA7:
                    return EmPropertyId.BarcodeAdjustData7;
                case CHANGE_BARADJUSTDATA8:
                    return EmPropertyId.BarcodeAdjustData8;
                // 125 becomes ListCellText, but PropertIdToEnum has no ListCellText case, so that
                // member converts back to 0, not 125.
                case CHANGE_LISTDATA:
                    return EmPropertyId.ListCellText;
                case CHANGE_CENTERX:
                    return EmPropertyId.CircleCenterX;
                case CHANGE_CENTERY:
                    return EmPropertyId.CircleCenterY;
                case CHANGE_RADIUSX:
                    return EmPropertyId.CircleHankeiX;
                case CHANGE_RADIUSY:
                    return EmPropertyId.CircleHankeiY;
                // One of two ids for PolygonCount. The other, 181, is the one PropertIdToEnum
                // returns, so this id does not survive a round trip.
                case CHANGE_POLYCOUNT:
                    return EmPropertyId.PolygonCount;
                case CHANGE_LISTCOLUMNS:
                    return EmPropertyId.ListColumns;
                case CHANGE_LISTROWS:
                    return EmPropertyId.ListRows;
                case CHANGE_FORM_NAME:
                    return EmPropertyId.PageTitle;
                case CHANGE_FORM_FORMNO:
                    return EmPropertyId.PagePaperNo;
                case CHANGE_FORM_SIZEX:
                    return EmPropertyId.PagePaperWidth;
                case CHANGE_FORM_SIZEY:
                    return EmPropertyId.PagePaperLength;
                case CHANGE_FORM_MARGINX:
                    return EmPropertyId.PageLeftMargin;
                case CHANGE_FORM_MARGINY:
                    return EmPropertyId.PageTopMargin;
                case CHANGE_FORM_RIGHTMARGIN:
                    return EmPropertyId.PageRightMargin;
                case CHANGE_FORM_BOTTOMMARGIN:
                    return EmPropertyId.PageBottomMargin;
                case CHANGE_FORM_ORIENTATION:
                    return EmPropertyId.PageOrientation;
                case CHANGE_FORM_CREATER:
                    return EmPropertyId.FormCreater;
                case CHANGE_FORM_CONTENTS:
                    return EmPropertyId.FormContents;
                // 513 and 514 convert in both directions yet have no propTypes pair, so their type
                // lookup gives -1.
                case CHANGE_FORM_CREATETIME:
                    return EmPropertyId.FormCreateTime;
                case CHANGE_FORM_UPDATETIME:
                    return EmPropertyId.FormUpdateTime;
                case CHANGE_FORM_UPDATEREVISION:
                    return EmPropertyId.FormUpdateRevision;
                case CHANGE_FORM_VERSION:
                    return EmPropertyId.FormEditorVersion;
                case CHANGE_FORM_KINSOKU:
                    return EmPropertyId.FormKinsoku;
                case CHANGE_FORM_COLORMODE:
                    return EmPropertyId.FormColorMode;
                case CHANGE_FORM_OFFSETX:
                    return EmPropertyId.PageOffsetX;
                case CHANGE_FORM_OFFSETY:
                    return EmPropertyId.PageOffsetY;
                case CHANGE_START_ARROW_EXTENT:
                    return EmPropertyId.StartArrowExtent;
                case CHANGE_END_ARROW_EXTENT:
                    return EmPropertyId.EndArrowExtent;
                case CHANGE_START_ARROW_LENGTH:
                    return EmPropertyId.StartArrowLength;
                case CHANGE_END_ARROW_LENGTH:
                    return EmPropertyId.EndArrowLength;
                case CHANGE_START_ARROW_TYPE:
                    return EmPropertyId.StartArrowStyle;
                case CHANGE_END_ARROW_TYPE:
                    return EmPropertyId.EndArrowStyle;
                case CHANGE_KAGEHUKURO:
                    return EmPropertyId.TextEffects;
                case CHANGE_SHRINKTOFIT:
                    return EmPropertyId.TextShrinkToFit;
                case CHANGE_IMAGEADJUST:
                    return EmPropertyId.ImageImageAbjust;
                case CHANGE_IMAGEDPI:
                    return EmPropertyId.ImageImageDpi;
                case CHANGE_POLY_COUNT:
                    return EmPropertyId.PolygonCount;
                case CHANGE_VISIBLE:
                    return EmPropertyId.ObjectVisible;
                // Same member as CHANGE_TEXT above; PropertIdToEnum returns 1001 only for label,
                // data, barcode and QR field objects.
                case CHANGE_DATA:
                    return EmPropertyId.TextText;
                case CHANGE_LAYER_TOP:
                    return EmPropertyId.LayerPositionTop;
                case CHANGE_LAYER_BOTTOM:
                    return EmPropertyId.LayerPositionBottom;
                case CHANGE_OBJECT_TOP:
                    return EmPropertyId.ObjectPositionTop;
                case CHANGE_OBJECT_BOTTOM:
                    return EmPropertyId.ObjectPositionBottom;
                case CHANGE_PRN_ORIENTATION:
                    return EmPropertyId.PrinterOrientation;
                case CHANGE_PRN_PAPERSIZE:
                    return EmPropertyId.PrinterPaperSize;
                case CHANGE_PRN_HEIGHT:
                    return EmPropertyId.PrinterPaperLength;
                case CHANGE_PRN_WIDTH:
                    return EmPropertyId.PrinterPaperWidth;
                case CHANGE_PRN_SCALE:
                    return EmPropertyId.PrinterPrintScale;
                case CHANGE_PRN_COPIES:
                    return EmPropertyId.PrinterCopies;
                case CHANGE_PRN_PRINTQUALITY:
                    return EmPropertyId.PrinterPrintQuality;
                case CHANGE_PRN_COLOR:
                    return EmPropertyId.PrinterColorMode;
                case CHANGE_PRN_DUPLEX:
                    return EmPropertyId.PrinterDuplex;
                case CHANGE_PRN_COLLATE:
                    return EmPropertyId.PrinterCollate;
                case CHANGE_PRN_PAPERNAME:
                    return EmPropertyId.PrinterPaperName;
                case CHANGE_PRN_DEFAULTSOURCE:
                    return EmPropertyId.PrinterDefaultSource;
                case CHANGE_PRN_YRESOLUTION:
                    return EmPropertyId.PrinterYResolution;
                case CHANGE_SHIFTPOSITIONX:
                    return EmPropertyId.LayerOffsetX;
                case CHANGE_SHIFTPOSITIONY:
                    return EmPropertyId.LayerOffsetY;
                // 94 becomes BarInputDataLength, and BarInputDataLength always goes back to 94,
                // even for a QR object. CHANGE_QR_DATALENGTH (3104) has no case in either switch.
                case CHANGE_LENGTH:
                    return EmPropertyId.BarInputDataLength;  //後で変換必要?
                // Both 3050 here and 3106 below become BarInputData. PropertIdToEnum restores 3106
                // only when the object is a CxQR, so 3106 on any other object type comes back as
                // 3050.
                case CHANGE_BYTE_DATA:
                    return EmPropertyId.BarInputData;
                case CHANGE_QR_MODEL:
                    return EmPropertyId.QrcodeModel;
                case CHANGE_QR_ERRLEVEL:
                    return EmPropertyId.QrcodeEccLevel;
                case CHANGE_QR_MASK:
                    return EmPropertyId.QrcodeMask;
                case CHANGE_QR_VERSION:
                    return EmPropertyId.QrcodeVersion;
                case CHANGE_QR_DATA:
                    return EmPropertyId.BarInputData;
                case CHANGE_QR_CELLWIDTH:
                    return EmPropertyId.QrcodeCellWidth;
                case CHANGE_QR_CELLHEIGHT:
                    return EmPropertyId.QrcodeCellHeight;
                case CHANGE_QR_CORRECTWIDTH:
                    return EmPropertyId.QrcodeCorrectWidth;
                case CHANGE_QR_CORRECTHEIGHT:
                    return EmPropertyId.QrcodeCorrectHeight;
                // The QR adjust type becomes the general BarAdjustType member, which goes back to
                // 3114. CHANGE_BARCODEADJUSTTYPE (92) has no case in either switch and converts to
                // None.
                case CHANGE_QR_ADJUSTTYPE:
                    return EmPropertyId.BarAdjustType;
                case CHANGE_QR_FIXEDCELL:
                    return EmPropertyId.QrcodeFixedCell;
                case CHANGE_QR_RESERVED:
                    return EmPropertyId.QrcodeReserved;
                case CHANGE_QR_DUMMYCALCSIZE:
                    return EmPropertyId.QrcodeDummyCalcSize;
                case CHANGE_QR_PARENTNAME:
                    return EmPropertyId.QrcodeParentQR;
                case CHANGE_QR_DATADIVIDE:
                    return EmPropertyId.QrcodeDataDivide;
                // 3120 and 3125 (CHANGE_QR_CHILDNAME_RSX) both become QrcodeChildList, and both
                // are typed CHANGE_TYPE_STRINGLIST_2. The reverse always returns 3120, so 3125
                // becomes QrcodeChildList and then 3120.
                case CHANGE_QR_CHILDQR:
                    return EmPropertyId.QrcodeChildList;
                case CHANGE_QR_CHILDNAME:
                    return EmPropertyId.QrcodeChildName;
                // 3124 maps to QrcodeDivide. It is typed long and sits out of order in propTypes,
                // just before 3100.
                case CHANGE_QR_TYPE:
                    return EmPropertyId.QrcodeDivide;
                case CHANGE_QR_CHILDNAME_RSX:
                    return EmPropertyId.QrcodeChildList;
                case CHANGE_POLY_POINTLIST:
                    return EmPropertyId.PolygonPointList;
                // The OLE file id shares ImageFileName with CHANGE_FILENAME (69). PropertIdToEnum
                // answers 69 for ImageFileName, so 1002 never comes back out. Its type code,
                // CHANGE_TYPE_IMAGE, matches 69's.
                case CHANGE_OLEEMFFILE:
                    return EmPropertyId.ImageFileName; // 変換は後で。独自処理系へ
                case CHANGE_LIST_VISIBLECOLUMNS:
                    return EmPropertyId.ListVisibleColumns;
                case CHANGE_LIST_VISIBLEROWS:
                    return EmPropertyId.ListVisibleRows;
                case CHANGE_SHADOWCOLOR:
                    return EmPropertyId.TextShadowColor;
                case CHANGE_OUTLINEFILLCOLOR:
                    return EmPropertyId.TextOutLineFillColor;
                case CHANGE_DATA_NULL_BLANK:
                    return EmPropertyId.DataNullBlank;
                case CHANGE_LIST_MERGECELL:
                    return EmPropertyId.ListMergeCell;
                case CHANGE_LIST_RELEASE_MERGECELL:
                    return EmPropertyId.ListReleaseMergeCell;
                case CHANGE_ANNOTATION:
                    return EmPropertyId.ObjectAnnotation;
                // Every id without a case lands here, including declared ones such as 19, 24 or
                // 3129.
                default:
                    return EmPropertyId.None;
            }
        }

        /// <summary>
        /// Reverse of EnumToPropertId: gives the integer id for an EmPropertyId and reads cxBase
        /// only where one member stands for more than one id (BaseName, TextText and BarInputData).
        /// Members without a case return 0, which no CHANGE_ constant uses. cxBase may be null for
        /// every member except TextText, because the is tests simply return false for null.
        /// </summary>
        public int PropertIdToEnum(
            EmPropertyId propertId, CxBaseClass cxBase)
        {
            switch (propertId)
            {
                case EmPropertyId.TextColor:
                    return CHANGE_TEXTCOLOR;
                case EmPropertyId.GraphicBackColor:
                    return CHANGE_BACKCOLOR;
                case EmPropertyId.GraphicTransparent:
                    return CHANGE_TRANSPARENT;
                case EmPropertyId.ObjectStartX:
                    return CHANGE_STARTX;
                case EmPropertyId.ObjectStartY:
                    return CHANGE_STARTY;
                // A CxLayer's name goes to 72, and any other object's, a null cxBase included,
                // goes to 6; both come back as BaseName.
                case EmPropertyId.BaseName:
                    if (cxBase is CxLayer)
                    {
                        return CHANGE_LAYERNAME;
                    }
                    else
                    {
                        return CHANGE_NAME;
                    }
                case EmPropertyId.GraphicFillColor:
                    return CHANGE_FILLCOLOR;
                case EmPropertyId.GraphicFillPattern:
                    return CHANGE_FILLPATTERN;
                case EmPropertyId.BorderLineWidth:
                    return CHANGE_LINEWIDTH;
                case EmPropertyId.BorderLineStyle:
                    return CHANGE_LINESTYLE;
                case EmPropertyId.BorderLineColor:
                    return CHANGE_LINECOLOR;
                case EmPropertyId.GraphicFrame:
                    return CHANGE_WAKUSEN;
                case EmPropertyId.ObjectWidth:
                    return CHANGE_WIDTH;
                case EmPropertyId.ObjectHeight:
                    return CHANGE_HEIGHT;

                case EmPropertyId.RoundBoxRoundSize:
                    return CHANGE_ROUNDSIZE;
                case EmPropertyId.TextBold:
                    return CHANGE_BOLD;
                case EmPropertyId.TextItalic:
                    return CHANGE_ITALIC;
                case EmPropertyId.TextDeleteLine:
                    return CHANGE_STRIKE;
                case EmPropertyId.TextUnderLine:
                    return CHANGE_UNDERLINE;
                case EmPropertyId.TextAlignment:
                    return CHANGE_ARRANGEMENT;
                case EmPropertyId.ArcArcType:
                    return CHANGE_ARC;
                case EmPropertyId.BarcodeBarcodeType:
                    return CHANGE_BARCODEKIND;
                case EmPropertyId.BarcodeCheckDigit:
                    return CHANGE_BARCODECHECKDIGIT;
                case EmPropertyId.PolygonPolyType:
                    return CHANGE_POLY;
                case EmPropertyId.ObjectDirection:
                    return CHANGE_DIRECTION;
                case EmPropertyId.ObjectEndX:
                    return CHANGE_ENDX;
                case EmPropertyId.ObjectEndY:
                    return CHANGE_ENDY;
                // The cast runs before ObjectType is read, so for TextText cxBase has to be a
                // CxObject. Any other CxBaseClass throws InvalidCastException, and null throws
                // NullReferenceException.
                case EmPropertyId.TextText:
                    //データ系は、データプロパティに
                    switch (((CxObject)cxBase).ObjectType)
                    {
                        // Label, data, barcode and QR fields take 1001; every other object type
                        // takes 35. Both ids are typed CHANGE_TYPE_STR, so the choice changes the
                        // id but not the value type.
                        case EmObjectType.LabelField:
                        case EmObjectType.DataField:
                        case EmObjectType.BarcodeField:
                        case EmObjectType.QRField:
                            return CHANGE_DATA;
                        default:
                            return CHANGE_TEXT;
                    }

                case EmPropertyId.DataReplace:
                    return CHANGE_REPLACE;
                case EmPropertyId.DataFormat:
                    return CHANGE_HENSYU;
                case EmPropertyId.ArcStartAngle:
                    return CHANGE_STARTANGLE;
                case EmPropertyId.ArcEndAngle:
                    return CHANGE_ENDANGLE;
                case EmPropertyId.TextAngle:
                    return CHANGE_TEXTANGLE;
                case EmPropertyId.LabelWordwrap:
                    return CHANGE_WORDLAP;
                case EmPropertyId.LabelKinsoku:
                    return CHANGE_KINSOKU;
                case EmPropertyId.TextUnderLineColor:
                    return CHANGE_UNDERLINECOLOR;
                case EmPropertyId.TextDeleteLineColor:
                    return CHANGE_STRIKECOLOR;
                case EmPropertyId.TextReverse:
                    return CHANGE_REVERSE;
                case EmPropertyId.LabelAutoLineFeed:
                    return CHANGE_AUTOLINEFEED;
                case EmPropertyId.TextDefaultPitch:
                    return CHANGE_DEFAULTPITCH;
                case EmPropertyId.TextOffsetLeft:
                    return CHANGE_OFFSETX;
                case EmPropertyId.TextOffsetTop:
                    return CHANGE_OFFSETY;
                case EmPropertyId.TextZenFontPitch:
                    return CHANGE_ZENFONTPITCH;
                case EmPropertyId.TextHanFontPitch:
                    return CHANGE_HANFONTPITCH;
                case EmPropertyId.TextLinePitch:
                    return CHANGE_LINEPITCH;
                case EmPropertyId.TextZenFontNo:
                    return CHANGE_ZENFONTNO;
                case EmPropertyId.TextHanFontNo:
                    return CHANGE_HANFONTNO;
                case EmPropertyId.TextHanFontHorz:
                    return CHANGE_HANFONTHORZ;
                case EmPropertyId.TextHanFontVert:
                    return CHANGE_HANFONTVERT;
                case EmPropertyId.TextZenFontHorz:
                    return CHANGE_ZENFONTHORZ;
                case EmPropertyId.TextZenFontVert:
                    return CHANGE_ZENFONTVERT;
                case EmPropertyId.ImageEmbed:
                    return CHANGE_EMBED;
                case EmPropertyId.ImageKeepRatio:
                    return CHANGE_KEEPRATIO;
                case EmPropertyId.ImageImageType:
                    return CHANGE_BITMAPTYPE;
                case EmPropertyId.ImageImageHeight:
                    return CHANGE_BITMAPHEIGHT;
                case EmPropertyId.ImageImageWidth:
                    return CHANGE_BITMAPWIDTH;
                case EmPropertyId.ImageDataSize:
                    return CHANGE_DATASIZE;
                case EmPropertyId.ImageFileName:
                    return CHANGE_FILENAME;
                case EmPropertyId.ImageTempFile:
                    return CHANGE_TEMPFILENAME;
                case EmPropertyId.BaseIndex:
                    return CHANGE_LAYERNO;
                case EmPropertyId.LayerVisibleAtDesing:
                    return CHANGE_VISIBLEDESIGN;
                case EmPropertyId.LayerVisibleAtPrint:
                    return CHANGE_VISIBLEPRINT;
                case EmPropertyId.LayerTransparentAtDesing:
                    return CHANGE_TRANSPARENTDESIGN;
                case EmPropertyId.LayerTransparentAtPrint:
                    return CHANGE_TRANSPARENTPRINT;
                case EmPropertyId.LayerGridCpi:
                    return CHANGE_GRIDCPI;
                case EmPropertyId.LayerGridLpi:
                    return CHANGE_GRIDLPI;
                case EmPropertyId.LayerPrintDpiX:
                    return CHANGE_PRINTDPIX;
                case EmPropertyId.LayerPrintDpiY:
                    return CHANGE_PRINTDPIY;
                case EmPropertyId.LayerLayerMode:
                    return CHANGE_LAYERMODE;
                case EmPropertyId.LayerGridColor:
                    return CHANGE_GRIDCOLOR;
                case EmPropertyId.LayerGridMode:
                    return CHANGE_GRIDMODE;
                case EmPropertyId.LayerGridAttach:
                    return CHANGE_GRIDATTACH;
                // Both background members give 2, so the layer/graphic distinction is lost on this
                // side; only EnumToPropertId's UpdateType can restore it.
                case EmPropertyId.LayerBackColor:
                    return CHANGE_BACKCOLOR;
                case EmPropertyId.TextCharacterRatio:
                    return CHANGE_HIRITU;
                case EmPropertyId.ObjectDrawSeq:
                    return CHANGE_DRAWSEQ;
                case EmPropertyId.DataBeforeString:
                    return CHANGE_BEFORESTRING;
                case EmPropertyId.DataAfterString:
                    return CHANGE_AFTERSTRING;
                case EmPropertyId.TextOffsetRight:
                    return CHANGE_OFFSETRIGHT;
                case EmPropertyId.TextOffsetBottom:
                    return CHANGE_OFFSETBOTTOM;
                case EmPropertyId.TextVerticalAlignment:
                    return CHANGE_ALIGNVERTICAL;
                case EmPropertyId.DataCommaFlag:
                    return CHANGE_COMMAFLAG;
                case EmPropertyId.BarcodeBarWidth:
                    return CHANGE_BARWIDTH;
                case EmPropertyId.BarcodeBarAdjust:
                    return CHANGE_BARADJUST;
                case EmPropertyId.BarcodeStdSize:
                    return CHANGE_BARSTDSIZE;
                case EmPropertyId.BarcodeAdjustCount:
                    return CHANGE_BARADJUSTCOUNT;
                case EmPropertyId.BarcodeAdjustData1:
                    return CHANGE_BARADJUSTDATA1;
                case EmPropertyId.BarcodeAdjustData2:
                    return CHANGE_BARADJUSTDATA2;
                case EmPropertyId.BarcodeAdjustData3:
                    return CHANGE_BARADJUSTDATA3;
                case EmPropertyId.BarcodeAdjustData4:
                    return CHANGE_BARADJUSTDATA4;
                case EmPropertyId.BarcodeAdjustData5:
                    return CHANGE_BARADJUSTDATA5;
                case EmPropertyId.BarcodeAdjustData6:
                    return CHANGE_BARADJUSTDATA6;
                case EmPropertyId.BarcodeAdjustData7:
                    return CHANGE_BARADJUSTDATA7;
                case EmPropertyId.BarcodeAdjustData8:
                    return CHANGE_BARADJUSTDATA8;
                case EmPropertyId.CircleCenterX:
                    return CHANGE_CENTERX;
                case EmPropertyId.CircleCenterY:
                    return CHANGE_CENTERY;
                case EmPropertyId.CircleHankeiX:
                    return CHANGE_RADIUSX;
                case EmPropertyId.CircleHankeiY:
                    return CHANGE_RADIUSY;
                // Returns 181, never 121. Both are typed long, so GetPropertyIdType gives 2 for
                // either.
                case EmPropertyId.PolygonCount:
                    return CHANGE_POLY_COUNT;
                case EmPropertyId.ListColumns:
                    return CHANGE_LISTCOLUMNS;
                case EmPropertyId.ListRows:
                    return CHANGE_LISTROWS;
                case EmPropertyId.PageTitle:
                    return CHANGE_FORM_NAME;
                case EmPropertyId.PagePaperNo:
                    return CHANGE_FORM_FORMNO;
                case EmPropertyId.PagePaperWidth:
                    return CHANGE_FORM_SIZEX;
                case EmPropertyId.PagePaperLength:
                    return CHANGE_FORM_SIZEY;
                case EmPropertyId.PageLeftMargin:
                    return CHANGE_FORM_MARGINX;
                case EmPropertyId.PageTopMargin:
                    return CHANGE_FORM_MARGINY;
                case EmPropertyId.PageRightMargin:
                    return CHANGE_FORM_RIGHTMARGIN;
                case EmPropertyId.PageBottomMargin:
                    return CHANGE_FORM_BOTTOMMARGIN;
                case EmPropertyId.PageOrientation:
                    return CHANGE_FORM_ORIENTATION;
                case EmPropertyId.FormCreater:
                    return CHANGE_FORM_CREATER;
                case EmPropertyId.FormContents:
                    return CHANGE_FORM_CONTENTS;
                case EmPropertyId.FormCreateTime:
                    return CHANGE_FORM_CREATETIME;
                case EmPropertyId.FormUpdateTime:
                    return CHANGE_FORM_UPDATETIME;
                case EmPropertyId.FormUpdateRevision:
                    return CHANGE_FORM_UPDATEREVISION;
                case EmPropertyId.FormEditorVersion:
                    return CHANGE_FORM_VERSION;
                case EmPropertyId.FormKinsoku:
                    return CHANGE_FORM_KINSOKU;
                case EmPropertyId.FormColorMode:
                    return CHANGE_FORM_COLORMODE;
                case EmPropertyId.PageOffsetX:
                    return CHANGE_FORM_OFFSETX;
                case EmPropertyId.PageOffsetY:
                    return CHANGE_FORM_OFFSETY;
                case EmPropertyId.StartArrowExtent:
                    return CHANGE_START_ARROW_EXTENT;
                case EmPropertyId.EndArrowExtent:
                    return CHANGE_END_ARROW_EXTENT;
                case EmPropertyId.StartArrowLength:
                    return CHANGE_START_ARROW_LENGTH;
                case EmPropertyId.EndArrowLength:
                    return CHANGE_END_ARROW_LENGTH;
                case EmPropertyId.StartArrowStyle:
                    return CHANGE_START_ARROW_TYPE;
                case EmPropertyId.EndArrowStyle:
                    return CHANGE_END_ARROW_TYPE;
                case EmPropertyId.ImageImageAbjust:
                    return CHANGE_IMAGEADJUST;
                case EmPropertyId.ImageImageDpi:
                    return CHANGE_IMAGEDPI;
                case EmPropertyId.TextEffects:
                    return CHANGE_KAGEHUKURO;
                case EmPropertyId.TextShrinkToFit:
                    return CHANGE_SHRINKTOFIT;
                case EmPropertyId.ObjectVisible:
                    return CHANGE_VISIBLE;
                case EmPropertyId.LayerPositionTop:
                    return CHANGE_LAYER_TOP;
                case EmPropertyId.LayerPositionBottom:
                    return CHANGE_LAYER_BOTTOM;
                case EmPropertyId.ObjectPositionTop:
                    return CHANGE_OBJECT_TOP;
                case EmPropertyId.ObjectPositionBottom:
                    return CHANGE_OBJECT_BOTTOM;
                case EmPropertyId.PrinterOrientation:
                    return CHANGE_PRN_ORIENTATION;
                case EmPropertyId.PrinterPaperSize:
                    return CHANGE_PRN_PAPERSIZE;
                case EmPropertyId.PrinterPaperLength:
                    return CHANGE_PRN_HEIGHT;
                case EmPropertyId.PrinterPaperWidth:
                    return CHANGE_PRN_WIDTH;
                case EmPropertyId.PrinterPrintScale:
                    return CHANGE_PRN_SCALE;
                case EmPropertyId.PrinterCopies:
                    return CHANGE_PRN_COPIES;
                case EmPropertyId.PrinterPrintQuality:
                    return CHANGE_PRN_PRINTQUALITY;
                case EmPropertyId.PrinterColorMode:
                    return CHANGE_PRN_COLOR;
                case EmPropertyId.PrinterDuplex:
                    return CHANGE_PRN_DUPLEX;
                case EmPropertyId.PrinterPaperName:
                    return CHANGE_PRN_PAPERNAME;
                case EmPropertyId.PrinterCollate:
                    return CHANGE_PRN_COLLATE;
                case EmPropertyId.PrinterDefaultSource:
                    return CHANGE_PRN_DEFAULTSOURCE;
                case EmPropertyId.PrinterYResolution:
                    return CHANGE_PRN_YRESOLUTION;
                case EmPropertyId.LayerOffsetX:
                    return CHANGE_SHIFTPOSITIONX;
                case EmPropertyId.LayerOffsetY:
                    return CHANGE_SHIFTPOSITIONY;
                case EmPropertyId.BarInputDataLength:
                    return CHANGE_LENGTH;
                case EmPropertyId.BarInputData:
                    // A CxQR gets 3106, and anything else, null included, gets 3050. Both convert
                    // back to BarInputData.
                    if (cxBase is CxQR)
                    {
                        return CHANGE_QR_DATA;
                    }
                    else
                    {
                        return CHANGE_BYTE_DATA;
                    }
                case EmPropertyId.QrcodeModel:
                    return CHANGE_QR_MODEL;
                case EmPropertyId.QrcodeEccLevel:
                    return CHANGE_QR_ERRLEVEL;
                case EmPropertyId.QrcodeMask:
                    return CHANGE_QR_MASK;
                case EmPropertyId.QrcodeVersion:
                    return CHANGE_QR_VERSION;
                case EmPropertyId.QrcodeCellWidth:
                    return CHANGE_QR_CELLWIDTH;
                case EmPropertyId.QrcodeCellHeight:
                    return CHANGE_QR_CELLHEIGHT;
                case EmPropertyId.QrcodeCorrectWidth:
                    return CHANGE_QR_CORRECTWIDTH;
                case EmPropertyId.QrcodeCorrectHeight:
                    return CHANGE_QR_CORRECTHEIGHT;
                // No object type check is made here, so a non-QR object asking for BarAdjustType
                // also receives the QR id 3114.
                case EmPropertyId.BarAdjustType:
                    return CHANGE_QR_ADJUSTTYPE;
                case EmPropertyId.QrcodeFixedCell:
                    return CHANGE_QR_FIXEDCELL;
                case EmPropertyId.QrcodeReserved:
                    return CHANGE_QR_RESERVED;
                case EmPropertyId.QrcodeDummyCalcSize:
                    return CHANGE_QR_DUMMYCALCSIZE;
                case EmPropertyId.QrcodeParentQR:
                    return CHANGE_QR_PARENTNAME;
                case EmPropertyId.QrcodeDataDivide:
                    return CHANGE_QR_DATADIVIDE;
                // QrcodeChildList gives 3120 for every object; 3125 is never produced here.
                case EmPropertyId.QrcodeChildList:
                    return CHANGE_QR_CHILDQR;
                case EmPropertyId.QrcodeChildName:
                    return CHANGE_QR_CHILDNAME;
                case EmPropertyId.QrcodeDivide:
                      return CHANGE_QR_TYPE;
                case EmPropertyId.PolygonPointList:
                    return CHANGE_POLY_POINTLIST;
                
                // BarBarcodeColor has no id of its own and borrows CHANGE_FILLCOLOR (7).
                // Converting 7 back gives GraphicFillColor, not BarBarcodeColor, and IsColor(7) is
                // true.
                case EmPropertyId.BarBarcodeColor: //バーコードもどきバーコードカラー(塗りつぶし色add)
                    return CHANGE_FILLCOLOR;
                case EmPropertyId.ListVisibleColumns:
                    return CHANGE_LIST_VISIBLECOLUMNS;
                case EmPropertyId.ListVisibleRows:
                    return CHANGE_LIST_VISIBLEROWS;
                case EmPropertyId.TextShadowColor:
                    return CHANGE_SHADOWCOLOR;
                case EmPropertyId.TextOutLineFillColor:
                    return CHANGE_OUTLINEFILLCOLOR;
                case EmPropertyId.DataNullBlank:
                    return CHANGE_DATA_NULL_BLANK;
                case EmPropertyId.ListMergeCell:
                    return CHANGE_LIST_MERGECELL;
                case EmPropertyId.ListReleaseMergeCell:
                    return CHANGE_LIST_RELEASE_MERGECELL;
                // Every member not listed, among them ListCellText and ObjectAnnotation, lands
                // here. 0 equals CHANGE_TYPE_UNKNOWN in value, but here it serves as a property
                // id: GetPropertyIdType(0) returns -1 and EnumToPropertId(0, ...) returns None.
                default:
                    return 0;
            }
        }
    }
}
