/*
 * Serializes a form design held in a CxFedObject into a binary stream through the BinaryWriter
 * kept by the WriteCommon base. FedObjectWrite drives the whole layout: an identifier string, a
 * form-information block, the font table, the layers of the first page with their objects, and the
 * product flags. Most blocks start with a size prefix from a matching GetXxxSize method, then the
 * nested block of the base type, then a version constant and the block's own fields. Each Write
 * method and its size method must therefore list the same fields in the same order. The
 * documentOutput flag, fixed at construction, blanks dummy text and embeds linked image files.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.IO;

using Alvovia.CxCommon.Fed;
using Alvovia.CxCommon.Fed.Object;
using Alvovia.CxCommon.Fed.Printer;

namespace Alvovia.CxCommon.CoReportsFile.Binary.Writer
{
    /// <summary>
    /// フォーム用バイナリライターです。
    /// </summary>
    internal class WriteForm : WriteCommon
    {
        /// <summary>
        /// Version number for each record type. Each XxxWrite method writes its constant after the
        /// size prefix and the nested base block. Changing a value changes the version the file
        /// declares for that record, but not the fields that follow it.
        /// </summary>
        private const int CRFORMINFO_OBJECT_VERSION_BIN = ( 2 ) ;
        private const int CRLAYER_OBJECT_VERSION_BIN = ( 2 ) ;
        private const int CROBJECT_OBJECT_VERSION_BIN = ( 3 ) ;
        private const int CRGRAPHIC_OBJECT_VERSION_BIN = ( 2 ) ;
        private const int CRROUNDBOX_OBJECT_VERSION_BIN = ( 2 ) ;
        private const int CRCIRCLE_OBJECT_VERSION_BIN = ( 2 ) ;
        private const int CRARC_OBJECT_VERSION_BIN = ( 2 ) ;
        private const int CRLINE_OBJECT_VERSION_BIN = ( 2 ) ;
        private const int CRPOLYGON_OBJECT_VERSION_BIN = ( 2 ) ;
        private const int CRIMAGE_OBJECT_VERSION_BIN = ( 3 ) ;
        private const int CRIMAGEFIELD_OBJECT_VERSION_BIN = ( 2 ) ;
        private const int CRBARCODE_OBJECT_VERSION_BIN = ( 2 ) ;
        private const int CRQR_OBJECT_VERSION_BIN = ( 2 ) ;
        private const int CRTEXT_OBJECT_VERSION_BIN = ( 3 ) ;
        private const int CRTEXTFIELD_OBJECT_VERSION_BIN = ( 2 ) ;
        private const int CRDATA_OBJECT_VERSION_BIN = ( 2 ) ;
        private const int CRLIST_OBJECT_VERSION_BIN = ( 3 ) ;
        private const int CRGROUP_OBJECT_VERSION_BIN = ( 0 ) ;

        /// <summary>
        /// FedObjectWrite writes this string first in the stream, before any size-prefixed block.
        /// </summary>
        private const string FORM_IDENTIFIER = "CoReports Form" ;

        /// <summary>
        /// ドキュメント出力フラグ
        /// </summary>
        bool documentOutput ;

        #region WriteForm

        /// <summary>
        /// コンストラクタ
        /// </summary>
        /// <param name="value">ライターオブジェクト</param>
        /// <param name="documentFlg">ドキュメント出力フラグ</param>
        public WriteForm( BinaryWriter value , bool documentFlg )
        {
            // The writer field lives in the WriteCommon base. ImageWrite writes raw image bytes
            // straight to it, so it must be set before FedObjectWrite is called.
            writer = value ;
            // This flag changes the output in three places. GetImageSize pulls linked image files
            // into the stream. Barcode dummy data is written as an empty string. The STRING of
            // non-label text objects is also written empty. Each size method checks the same flag,
            // so prefixes stay consistent with what is written.
            this.documentOutput = documentFlg ;
        }

        #endregion

        #region FedObjectWrite

        /// <summary>
        /// オブジェクトをファイルに書き出します。
        /// </summary>
        /// <param name="fedObject">オブジェクト</param>
        public void FedObjectWrite( CxFedObject fedObject )
        {
            // The order below is the order of the stream: identifier, form info, fonts, layers
            // with their objects, then product flags. None of these top-level parts has a size
            // prefix of its own.
            StringWrite( FORM_IDENTIFIER ) ;

            // The form-information block uses the header and the first page. It is written before
            // the fonts, so its paper settings come first in the stream.
            FormInfoWrite( fedObject ) ;
            FontInfoWrite( fedObject.FontList ) ;
            // Only the first page is serialized. FormInfoWrite also takes its paper size, margins
            // and orientation from this same page.
            LayerInfoWrite( fedObject.PageList[ 0 ] ) ;
            // The product flags are the last value of the stream. They come after every layer and
            // its nested objects.
            NumericWriteUint( ( int )fedObject.Header.ProductFlags ) ;
        }

        #endregion

        #region GetDateTime

        /// <summary>
        /// 文字列情報から日時を取得します。
        /// </summary>
        /// <returns order="0">日時情報</returns>
        /// <param name="szDateTime">日時情報</param>
        /// <since>2013/01/10</since>
        private DateTime GetDateTime( string szDateTime )
        {
            // Parses the stored text with a new CultureInfo built from the current thread
            // culture's name, so the text must match that culture's date format. Any exception,
            // including a null or badly formatted string, is caught and turned into a fallback
            // value, so saving never fails because of a timestamp.
            try
            {
                // A new CultureInfo is created on every call from the culture name. It is not
                // reused across calls.
                return ( DateTime.Parse( szDateTime , new System.Globalization.CultureInfo( System.Threading.Thread.CurrentThread.CurrentCulture.Name ) ) ) ;
            }
            catch
            {
                // The fallback means an unreadable create or update time is stored as the moment
                // the form was written.
                return ( DateTime.Now ) ;
            }
        }

        #endregion

        #region FormInfoWrite

        /// <summary>
        /// フォーマット情報をファイルに書き出します。
        /// </summary>
        /// <param name="fedObject">オブジェクト</param>
        private void FormInfoWrite( CxFedObject fedObject )
        {
            // オブジェクト全体のサイズ
            NumericWriteUint( GetFormInfoSize( fedObject ) ) ;

            // オブジェクトバージョン
            NumericWriteUint( CRFORMINFO_OBJECT_VERSION_BIN ) ;

            // フォーム名
            StringWrite( fedObject.Header.Name ) ;

            // ページ取得
            CxPage cxPage = fedObject.PageList[ 0 ] ;

            // 用紙サイズ(幅)
            NumericWriteUint( ( int )cxPage.PaperWidth ) ;

            // 用紙サイズ(高さ)
            NumericWriteUint( ( int )cxPage.PaperLength ) ;

            // 左マージン
            NumericWriteUint( ( int )cxPage.LeftMargin ) ;

            // 上マージン
            NumericWriteUint( ( int )cxPage.TopMargin ) ;

            // 右マージン
            NumericWriteUint( ( int )cxPage.RightMargin ) ;

            // 下マージン
            NumericWriteUint( ( int )cxPage.BottomMargin ) ;

            // 印刷方向
            NumericWriteUint( ( int )cxPage.Orientation ) ;

            // CREATER
            StringWrite( fedObject.Header.Creater ) ;

            // CONTENTS
            StringWrite( fedObject.Header.Contents ) ;

            // 作成日時
            GmtTime gmt = new GmtTime() ;
            // GmtTime.GetGmtTime converts the parsed DateTime and the result is multiplied by 1000
            // before it is written as an unsigned long; if GetGmtTime returned 7, 7000 is stored.
            // Update time goes through the same path. After the revision, editor version and
            // kinsoku text, EXTEND_PAPER maps PaperNo through BinaryCommon.GetBinaryPaperSize. Two
            // constant values follow, then the header lock flag as one byte. GetFormInfoSize must
            // list these same fields.
            NumericWriteULong( gmt.GetGmtTime( GetDateTime( fedObject.Header.CreateTime ) ) * 1000 ) ;

            // 更新日時
            NumericWriteULong( gmt.GetGmtTime( GetDateTime( fedObject.Header.UpdateTime ) ) * 1000 ) ;

            // 作成版数
            NumericWriteUint( ( int )fedObject.Header.UpdateRevision ) ;

            // EDITOR_VERSION
            StringWrite( fedObject.Header.EditorVersion ) ;

            // KINSOKU
            StringWrite( fedObject.Header.Kinsoku ) ;

            // EXTEND_PAPER
            NumericWriteUint( BinaryCommon.GetBinaryPaperSize( ( EmPaperSize )cxPage.PaperNo ) ) ;

            // ZERO FILL
            NumericWriteUint( 2 );

            // ZERO FILL
            NumericWriteUint( 2 );

            // ロック状態
            NumericWriteByte( BoolToByte( fedObject.Header.LockFlg ) ) ;
        }

        #endregion

        #region GetFormInfoSize

        /// <summary>
        /// フォーマット情報のサイズを取得します。
        /// </summary>
        /// <param name="fedObject">オブジェクト</param>
        /// <returns>サイズ</returns>
        private int GetFormInfoSize( CxFedObject fedObject )
        {
            // Adds up the field sizes of FormInfoWrite in the same order. The name, creator,
            // contents, editor version and kinsoku strings are the only parts whose size depends
            // on content, so only they need the header object.
            int nObjectSize = 0 ;

            // オブジェクト全体のサイズ
            nObjectSize += GetNumericUintSize() ;

            // フォーム名
            nObjectSize += GetStringSize( fedObject.Header.Name ) ;

            // 用紙サイズ(幅)
            nObjectSize += GetNumericUintSize() ;

            // 用紙サイズ(高さ)
            nObjectSize += GetNumericUintSize() ;

            // 左マージン
            nObjectSize += GetNumericUintSize() ;

            // 上マージン
            nObjectSize += GetNumericUintSize() ;

            // 右マージン
            nObjectSize += GetNumericUintSize() ;

            // 下マージン
            nObjectSize += GetNumericUintSize() ;

            // 印刷方向
            nObjectSize += GetNumericUintSize() ;

            // CREATER
            nObjectSize += GetStringSize( fedObject.Header.Creater ) ;

            // CONTENTS
            nObjectSize += GetStringSize( fedObject.Header.Contents ) ;

            // 作成日時
            nObjectSize += GetNumericDoubleSize() ;

            // 更新日時
            nObjectSize += GetNumericDoubleSize() ;

            // 作成版数
            nObjectSize += GetNumericUintSize() ;

            // EDITOR_VERSION
            nObjectSize += GetStringSize( fedObject.Header.EditorVersion ) ;

            // KINSOKU
            nObjectSize += GetStringSize( fedObject.Header.Kinsoku ) ;

            // EXTEND_PAPER
            nObjectSize += GetNumericUintSize() ;

            // ZERO FILL
            nObjectSize += GetNumericUintSize() ;

            // ZERO FILL
            nObjectSize += GetNumericUintSize() ;

            // ロック状態
            nObjectSize += GetNumericByteSize() ;

            // This total is the first value FormInfoWrite writes, and it includes that size field
            // itself.
            return ( nObjectSize ) ;
        }

        #endregion

        #region FontWrite

        /// <summary>
        /// フォント情報をファイルに書き出します。
        /// </summary>
        /// <param name="font">フォント情報</param>
        private void FontWrite( CxFont font )
        {
            // オブジェクト全体のサイズ
            NumericWriteUint( GetFontSize( font ) ) ;

            // ID
            NumericWriteUint( ( int )font.FontNo ) ;

            // EXTERN
            NumericWriteByte( BoolToByte( font.ExternFont ) ) ;

            // NAME
            StringWrite( font.Name ) ;

            // CHARSET
            NumericWriteByte( Convert.ToByte( font.CharSet ) ) ;

            // PITCH_AND_FAMILY
            NumericWriteByte( font.PitchAndFamily ) ;

            // FONT_TYPE
            NumericWriteUint( ( int )font.FontType ) ;
        }

        #endregion

        #region GetFontSize

        /// <summary>
        /// フォント情報のサイズを取得します。
        /// </summary>
        /// <param name="font">フォント情報</param>
        /// <returns>サイズ</returns>
        private int GetFontSize( CxFont font )
        {
            // Mirrors the fields of FontWrite: a size, an external-font byte, the name, a charset
            // byte, a pitch-and-family byte and a font type. Only the name changes the total from
            // one font to the next.
            int nObjectSize = 0 ;

            // オブジェクト全体のサイズ
            nObjectSize += GetNumericUintSize() ;

            // EXTERN
            nObjectSize += GetNumericByteSize() ;

            // NAME
            nObjectSize += GetStringSize( font.Name ) ;

            // CHARSET
            nObjectSize += GetNumericByteSize() ;

            // PITCH_AND_FAMILY
            nObjectSize += GetNumericByteSize() ;

            // FONT_TYPE
            nObjectSize += GetNumericUintSize() ;

            // FontWrite writes this value at the start of each font record, so every font in the
            // table has its own length prefix.
            return ( nObjectSize ) ;
        }

        #endregion

        #region FontInfoWrite

        /// <summary>
        /// フォント情報をファイルに書き出します。
        /// </summary>
        /// <param name="cxFontList">フォント情報</param>
        public void FontInfoWrite( CxFontList cxFontList )
        {
            // 使用フォント数
            NumericWriteUint( cxFontList.Count ) ;

            // 使用フォント情報
            foreach( CxFont cxFont in cxFontList )
            {
                // The font table is a count followed by one size-prefixed record per font. No font
                // is filtered out, so the count always equals the number of records. Each record
                // stores FontNo, the external flag as a byte, the name, CharSet converted with
                // Convert.ToByte, the pitch-and-family byte and the font type.
                FontWrite( cxFont ) ;
            }
        }

        #endregion

        #region LayerWrite

        /// <summary>
        /// レイヤーをファイルに書き出します。
        /// </summary>
        /// <param name="layer">レイヤー情報</param>
        private void LayerWrite( CxLayer layer )
        {
            // オブジェクト全体のサイズ
            NumericWriteUint( GetCrLayerSize( layer ) ) ;

            // INDEX
            NumericWriteUint( layer.Index ) ;

            // NAME
            StringWrite( layer.Name ) ;

            // VISIBLE_AT_DESIGN
            NumericWriteByte( BoolToByte( layer.VisibleAtDesign ) ) ;

            // VISIBLE_AT_PRINT
            NumericWriteByte( BoolToByte( layer.VisibleAtPrint ) ) ;

            // TRANSPARENT_AT_DESIGN
            NumericWriteByte( BoolToByte( layer.TransparentAtDesign ) ) ;

            // TRANSPARENT_AT_PRINT
            NumericWriteByte( BoolToByte( layer.TransparentAtPrint ) ) ;

            // GRID_CPI
            NumericWriteUint( (int)layer.GridCpi ) ;

            // GRID_LPI
            NumericWriteUint( (int)layer.GridLpi ) ;

            // PRINT_DPI_X
            NumericWriteUint( (int)layer.PrintDpiX ) ;

            // PRINT_DPI_Y
            NumericWriteUint( (int)layer.PrintDpiY ) ;

            // LAYER MODE
            NumericWriteUint( (int)layer.LayerMode ) ;

            // BACKCOLOR
            ColorWrite( layer.BackColor ) ;

            // OBJECT
            ObjectListWrite( layer.ObjectList ) ;

            // GRIDCOLOR
            ColorWrite( layer.GridColor ) ;

            // GRID_MODE
            NumericWriteUint( ( int )layer.GridMode ) ;

            // GRID_ATTACH
            NumericWriteUint( ( int )layer.GridAttach ) ;

            // DARK MODE
            NumericWriteUint( 7 ) ;

            // ロック状態
            NumericWriteByte( BoolToByte( layer.LockFlg ) ) ;
        }

        #endregion

        #region GetCrLayerSize

        /// <summary>
        /// レイヤー情報のサイズを取得します。
        /// </summary>
        /// <param name="layer">レイヤー情報</param>
        /// <returns>サイズ</returns>
        private int GetCrLayerSize( CxLayer layer )
        {
            // A layer's size includes its whole object list through GetObjectListSize, which walks
            // every object and every group child. For images in document mode it can open files
            // and change the image objects. This happens before any layer bytes are written, so
            // embedding is decided here.
            int nObjectSize = 0 ;

            // オブジェクト全体のサイズ
            nObjectSize += GetNumericUintSize() ;

            // NAME
            nObjectSize += GetStringSize( layer.Name ) ;

            // VISIBLE_AT_DESIGN
            nObjectSize += GetNumericByteSize() ;

            // VISIBLE_AT_PRINT
            nObjectSize += GetNumericByteSize() ;

            // TRANSPARENT_AT_DESIGN
            nObjectSize += GetNumericByteSize() ;

            // TRANSPARENT_AT_PRINT
            nObjectSize += GetNumericByteSize() ;

            // GRID_CPI
            nObjectSize += GetNumericUintSize() ;

            // GRID_LPI
            nObjectSize += GetNumericUintSize() ;

            // PRINT_DPI_X
            nObjectSize += GetNumericUintSize() ;

            // PRINT_DPI_Y
            nObjectSize += GetNumericUintSize() ;

            // LAYER MODE
            nObjectSize += GetNumericUintSize() ;

            // BACKCOLOR
            nObjectSize += GetColorSize() ;

            // OBJECT
            nObjectSize += GetObjectListSize( layer.ObjectList ) ;

            // GRIDCOLOR
            nObjectSize += GetColorSize() ;

            // GRID_MODE
            nObjectSize += GetNumericUintSize() ;
            
            // GRID_ATTACH
            nObjectSize += GetNumericUintSize() ;

            // DARK MODE
            nObjectSize += GetNumericUintSize() ;

            // ロック状態
            nObjectSize += GetNumericByteSize() ;

            // LayerWrite writes this total before INDEX. Because the object list sits in the
            // middle of the layer record, the total must cover the full nested tree.
            return ( nObjectSize ) ;
        }

        #endregion

        #region LayerInfoWrite

        /// <summary>
        /// レイヤー情報をファイルに書き出します。
        /// </summary>
        /// <param name="cxPage">ページ情報</param>
        private void LayerInfoWrite( CxPage cxPage )
        {
            // 使用レイヤー数
            NumericWriteUint( cxPage.LayerList.Count ) ;

            // RESOLUTION
            NumericWriteUint( 2 ) ;

            // 使用レイヤー情報
            foreach( CxLayer cxLayer in cxPage.LayerList )
            {
                // Each layer becomes one record. It holds the index, name, four visibility and
                // transparency bytes, grid and print resolutions, layer mode and back color. Then
                // come the layer's objects through ObjectListWrite, followed by grid color, grid
                // mode, grid attach, a constant for DARK MODE and the lock byte. A layer count and
                // a constant RESOLUTION value come before all the layer records.
                LayerWrite( cxLayer ) ;
            }
        }

        #endregion

        #region ObjectListWrite

        /// <summary>
        /// オブジェクト情報をファイルに書き出します。
        /// </summary>
        /// <param name="cxObjectList">オブジェクト情報</param>
        public void ObjectListWrite( CxObjectList cxObjectList )
        {
            // 使用オブジェクト数
            NumericWriteUint( GetObjectCount( cxObjectList ) ) ;

            // 使用オブジェクト情報
            foreach( CxObject cxObject in cxObjectList )
            {
                // Uses the same filter as GetObjectCount, so the count written just above matches
                // the number of records. Objects of any other type are skipped without a trace in
                // the stream.
                if( CheckObject( cxObject ) )
                {
                    // CxObjectWrite first writes a numeric type code and then the type-specific
                    // record, so each list entry is a code followed by a size-prefixed block.
                    CxObjectWrite( cxObject ) ;
                }
            }
        }

        #endregion

        #region GetObjectCount

        /// <summary>
        /// フォーム設計で出力対象となるオブジェクト数をカウントします。
        /// </summary>
        /// <param name="cxObjectList">リストオブジェクト</param>
        /// <returns>出力オブジェクト数</returns>
        private int GetObjectCount( CxObjectList cxObjectList )
        {
            // Counts only the objects that CheckObject accepts. ObjectListWrite writes this number
            // in front of the entries so the list length matches what follows.
            int nCount = 0 ;

            foreach( CxObject cxObject in cxObjectList )
            {
                if( CheckObject( cxObject ) )
                {
                    nCount += 1 ;
                }
            }

            // An empty list, or a list of only rejected types, yields 0, and the list is written
            // as just that count.
            return ( nCount ) ;
        }

        #endregion

        #region CheckObject

        /// <summary>
        /// フォーム設計で出力可能なオブジェクトであるか確認します。
        /// </summary>
        /// <param name="cxObject">印刷オブジェクト</param>
        /// <returns>true=出力可、false=出力不可</returns>
        private bool CheckObject( CxObject cxObject )
        {
            // Starts from true and clears it only in the default branch. Every type listed below
            // is accepted and every other ObjectType is rejected.
            bool bObjectResult = true ;

            // Adding a new type means adding a case here and a matching case in both
            // GetCxObjectSize and CxObjectWrite. Otherwise the count, the size and the records
            // would disagree.
            switch( cxObject.ObjectType )
            {
                case EmObjectType.Line :            // 直線
                case EmObjectType.RoundBox :        // 四角
                case EmObjectType.Circle :          // 楕円
                case EmObjectType.Arc :             // 円弧
                case EmObjectType.Label :           // テキストラベル
                case EmObjectType.LabelField :      // テキストラベルフィールド
                case EmObjectType.List :            // リスト
                case EmObjectType.DataField :       // データフィールド
                case EmObjectType.Poly :            // ポリゴン
                case EmObjectType.Image :           // 静止画
                case EmObjectType.ImageField :      // 静止画フィールド
                case EmObjectType.Group :           // グループ
                case EmObjectType.BarcodeField :    // バーコードフィールド
                case EmObjectType.QRField :         // QRコードフィールド
                    break ;
                // A rejected type is dropped from the count, the size and the written list alike.
                default :
                    bObjectResult = false ;
                    break ;
            }

            // GetObjectCount, ObjectListWrite and GetObjectListSize all call this method, which
            // keeps the three consistent.
            return ( bObjectResult ) ;
        }

        #endregion

        #region GetObjectListSize

        /// <summary>
        /// オブジェクトリストのデータサイズを取得します。
        /// </summary>
        /// <param name="cxObjectList">オブジェクトリスト</param>
        /// <returns>サイズ</returns>
        public int GetObjectListSize( CxObjectList cxObjectList )
        {
            // The list size starts with the count field, set here by assignment rather than added.
            int nObjectSize = 0 ;

            // 使用オブジェクト数
            nObjectSize = GetNumericUintSize() ;

            // 使用オブジェクト情報
            foreach( CxObject cxObject in cxObjectList )
            {
                // Uses the same CheckObject filter as ObjectListWrite, so only the objects that
                // are written are counted.
                if( CheckObject( cxObject ) )
                {
                    // オブジェクトタイプ
                    nObjectSize += GetNumericUintSize() ;

                    // データサイズ
                    nObjectSize += GetNumericUintSize() ;

                    // オブジェクト情報
                    nObjectSize += GetCxObjectSize( cxObject ) ;
                }
            }

            // For a group, this total goes into GetGroupSize, and through it into the size of
            // whatever list holds the group.
            return ( nObjectSize ) ;
        }

        #endregion

        #region GetCxObjectSize

        /// <summary>
        /// CxObjectのサイズを取得します。
        /// </summary>
        /// <param name="cxObject">オブジェクト</param>
        /// <returns>サイズ</returns>
        private int GetCxObjectSize( CxObject cxObject )
        {
            // Dispatches on ObjectType and casts to the matching class, so ObjectType must agree
            // with the object's real class or the cast throws. Line and Poly both arrive as
            // CxPolygon.
            int nObjectSize = 0 ;

            // Uses the same cases as CxObjectWrite, so each record's size comes from the method
            // that mirrors its writer.
            switch( cxObject.ObjectType )
            {
                case EmObjectType.Line :
                    // 直線
                    nObjectSize = GetLineSize( ( CxPolygon )cxObject ) ;
                    break ;
                case EmObjectType.RoundBox :
                    // 四角
                    nObjectSize = GetRoundBoxSize( ( CxRoundBox )cxObject ) ;
                    break ;
                case EmObjectType.Circle :
                    // 楕円
                    nObjectSize = GetCircleSize( ( CxCircle )cxObject ) ;
                    break ;
                case EmObjectType.Arc :
                    // 円弧
                    nObjectSize = GetArcSize( ( CxArc )cxObject ) ;
                    break ;
                case EmObjectType.Poly :
                    // ポリゴン
                    nObjectSize = GetPolygonSize( ( CxPolygon )cxObject ) ;
                    break ;
                case EmObjectType.Label :
                    // テキストラベル
                    nObjectSize = GetTextSize( ( CxText )cxObject ) ;
                    break ;
                case EmObjectType.DataField :
                    // データフィールド
                    nObjectSize = GetDataFieldSize( ( CxDataField )cxObject ) ;
                    break ;
                case EmObjectType.LabelField :
                    // テキストラベルフィールド
                    nObjectSize = GetTextFieldSize( ( CxLabelField )cxObject ) ;
                    break ;
                case EmObjectType.List :
                    // リスト
                    nObjectSize = GetListSize( ( CxList )cxObject ) ;
                    break ;
                case EmObjectType.Image :
                    // 静止画
                    nObjectSize = GetImageSize( ( CxImage )cxObject ) ;
                    break ;
                case EmObjectType.ImageField :
                    // 静止画フィールド
                    nObjectSize = GetImageFieldSize( ( CxImageField )cxObject ) ;
                    break ;
                case EmObjectType.BarcodeField :
                    // バーコードフィールド
                    nObjectSize = GetBarcodeFieldSize( ( CxBarcodeField )cxObject ) ;
                    break ;
                case EmObjectType.QRField :
                    // QRコードフィールド
                    nObjectSize = GetQRFieldSize( ( CxQRField )cxObject ) ;
                    break ;
                // A group's size includes its child list, so nested groups are sized recursively.
                case EmObjectType.Group :
                    nObjectSize = GetGroupSize( ( CxGroup )cxObject ) ;
                    break ;
                // Types without a case contribute 0. CheckObject already keeps them out of every
                // list.
                default :
                    break ;
            }

            // The result is the size of the type-specific record only, without the type code that
            // CxObjectWrite writes in front of it.
            return ( nObjectSize ) ;
        }

        #endregion

        #region CxObjectWrite

        /// <summary>
        /// オブジェクトをファイルに書き込みます。
        /// </summary>
        /// <param name="cxObject">印刷オブジェクト情報</param>
        private int CxObjectWrite( CxObject cxObject )
        {
            // Writes a numeric type code before each record, for example 2 for Line, 3 for
            // RoundBox and 105 for Group. The casts depend on ObjectType matching the runtime
            // class, as in GetCxObjectSize.
            int nObjectSize = 0 ;

            // A reader tells record kinds apart by these codes, so they must stay in step with the
            // cases in GetCxObjectSize.
            switch( cxObject.ObjectType )
            {
                case EmObjectType.Line :
                    // 直線
                    NumericWriteUint( 2 ) ;
                    // A line is written from a CxPolygon, the same class used for polygons. Only
                    // the type code and LineWrite's field layout distinguish the two.
                    LineWrite( ( CxPolygon )cxObject ) ;
                    break ;
                case EmObjectType.RoundBox :
                    // 四角
                    NumericWriteUint( 3 ) ;
                    RoundBoxWrite( ( CxRoundBox )cxObject ) ;
                    break ;
                case EmObjectType.Circle :
                    // 楕円
                    NumericWriteUint( 4 ) ;
                    CircleWrite( ( CxCircle )cxObject ) ;
                    break ;
                case EmObjectType.Arc :
                    // 円弧
                    NumericWriteUint( 5 ) ;
                    ArcWrite( ( CxArc )cxObject ) ;
                    break ;
                case EmObjectType.Poly :
                    // ポリゴン
                    NumericWriteUint( 6 ) ;
                    PolygonWrite( ( CxPolygon )cxObject ) ;
                    break ;
                case EmObjectType.Label :
                    // テキストラベル
                    NumericWriteUint( 1 ) ;
                    TextWrite( ( CxText )cxObject ) ;
                    break ;
                case EmObjectType.DataField :
                    // データフィールド
                    NumericWriteUint( 9 ) ;
                    DataFieldWrite( ( CxDataField )cxObject ) ;
                    break ;
                case EmObjectType.LabelField :
                    // テキストラベルフィールド
                    NumericWriteUint( 12 ) ;
                    TextFieldWrite( ( CxLabelField )cxObject ) ;
                    break ;
                case EmObjectType.List :
                    // リスト
                    NumericWriteUint( 10 ) ;
                    // A list record holds a data-field record for every cell, each with its own
                    // type code.
                    ListWrite( ( CxList )cxObject ) ;
                    break ;
                case EmObjectType.Image :
                    // 静止画
                    NumericWriteUint( 7 ) ;
                    ImageWrite( ( CxImage )cxObject ) ;
                    break ;
                case EmObjectType.ImageField :
                    // 静止画フィールド
                    NumericWriteUint( 11 ) ;
                    ImageFieldWrite( ( CxImageField )cxObject ) ;
                    break ;
                case EmObjectType.BarcodeField :
                    // バーコードフィールド
                    NumericWriteUint( 8 ) ;
                    BarcodeFieldWrite( ( CxBarcodeField )cxObject ) ;
                    break ;
                case EmObjectType.QRField :
                    // QRコードフィールド
                    NumericWriteUint( 102 ) ;
                    // The QR field code is written the same way as the others, just ahead of
                    // QRFieldWrite's size prefix.
                    QRFieldWrite( ( CxQRField )cxObject ) ;
                    break ;
                case EmObjectType.Group :
                    // グループ
                    NumericWriteUint( 105 ) ;
                    // GroupWrite calls ObjectListWrite again for the children, so groups nest to
                    // any depth.
                    GroupWrite( ( CxGroup )cxObject ) ;
                    break ;
                // Types without a case write nothing, not even a code. CheckObject keeps them out
                // of lists, so the list count never covers them.
                default :
                    break ;
            }

            // This return value is never assigned inside the method, and ObjectListWrite and
            // ListWrite do not use it.
            return ( nObjectSize ) ;
        }

        #endregion

        #region ObjectWrite

        /// <summary>
        /// オブジェクトをファイルに書き込みます。
        /// </summary>
        /// <param name="cxObject">オブジェクト情報</param>
        private void ObjectWrite( CxObject cxObject )
        {
            // オブジェクト全体のサイズ
            NumericWriteUint( GetObjectSize( cxObject ) ) ;

            // オブジェクトバージョン
            NumericWriteUint( CROBJECT_OBJECT_VERSION_BIN ) ;

            // NAME
            StringWrite( cxObject.Name ) ;

            // INDEX
            NumericWriteUint( cxObject.Index ) ;

            // START_POS x
            NumericWriteUint( ( int )cxObject.StartX ) ;

            // START_POS y
            NumericWriteUint( ( int )cxObject.StartY ) ;

            // 下地状態
            if( cxObject is CxGraphic )
            {
                // Graphic objects store their own transparency, converted with Convert.ToBoolean
                // and then to a byte, plus their back color. The other object types get fixed
                // values, so every object record keeps the same field layout.
                NumericWriteByte( BoolToByte( Convert.ToBoolean( ( ( CxGraphic )cxObject ).Transparent ) ) ) ;
                // The cast is repeated for the back color; both values come from the same
                // CxGraphic.
                ColorWrite( ( ( CxGraphic )cxObject ).BackColor ) ;
            }
            else
            {
                // Objects that are not CxGraphic, such as text, images, barcodes and groups,
                // always write 0 for transparency.
                NumericWriteByte( 0 ) ;
                // Color.Black fills the back-color slot so the layout stays fixed even without a
                // real color.
                ColorWrite( Color.Black ) ;
            }

            // DRAW_SEQ
            NumericWriteUint( ( int )cxObject.DrawSeq ) ;

            // FLAG
            byte bFlag = 0 ;
            // Only the annotation flag is stored in this byte. Every other bit stays clear.
            if( cxObject.Annotation )
            {
                // StoreBit takes the current flag byte and the EmObjectFlag.Annotation value, and
                // its result replaces bFlag.
                bFlag = StoreBit( bFlag , ( double )CxObject.EmObjectFlag.Annotation ) ;
            }
            // After the flag come three constant zero bytes for SIDE, EDGE_SIDE and padding, then
            // the visibility byte. Then the constant 1 is written for both ACTIONS and
            // ACTION_LIMITS, and the lock byte ends the record.
            NumericWriteByte( bFlag ) ;

            // SIDE
            NumericWriteByte( 0 ) ;

            // EDGE_SIDE
            NumericWriteByte( 0 ) ;

            // ZERO FILL
            NumericWriteByte( 0 ) ;

            // VISIBLE
            NumericWriteByte( BoolToByte( cxObject.Visible ) ) ;

            // ACTIONS
            NumericWriteUint( 1 ) ;

            // ACTION_LIMITS
            NumericWriteUint( 1 ) ;

            // ロック状態
            NumericWriteByte( BoolToByte( cxObject.LockFlg ) ) ;
        }

        #endregion

        #region GetObjectSize

        /// <summary>
        /// オブジェクトのサイズを取得します。
        /// </summary>
        /// <param name="cxObject">オブジェクト</param>
        /// <returns>サイズ</returns>
        private int GetObjectSize( CxObject cxObject )
        {
            // Mirrors the fields of ObjectWrite. The name is the only part whose size depends on
            // content, so the base record of any object has a fixed size plus its name.
            int nObjectSize = 0 ;

            // オブジェクト全体のサイズ
            nObjectSize += GetNumericUintSize() ;

            // NAME
            nObjectSize += GetStringSize( cxObject.Name ) ;

            // INDEX
            nObjectSize += GetNumericUintSize() ;

            // START_POS x
            nObjectSize += GetNumericUintSize() ;

            // START_POS y
            nObjectSize += GetNumericUintSize() ;

            // 下地色
            nObjectSize += GetNumericByteSize() ;
            // Transparency byte and color are both counted whether or not the object is a
            // CxGraphic, matching the fixed values written for the other types.
            nObjectSize += GetColorSize() ;

            // DRAW_SEQ
            nObjectSize += GetNumericUintSize() ;

            // FLAG
            nObjectSize += GetNumericUintSize() ;

            // VISIBLE
            nObjectSize += GetNumericByteSize() ;

            // ACTIONS
            nObjectSize += GetNumericUintSize() ;

            // ACTION_LIMITS
            nObjectSize += GetNumericUintSize() ;

            // ロック状態
            nObjectSize += GetNumericByteSize() ;

            // GetGraphicSize, GetImageSize, GetBarcodeFieldSize, GetQRFieldSize, GetTextSize and
            // GetGroupSize all add this total as their nested base.
            return ( nObjectSize ) ;
        }

        #endregion

        #region GraphicWrite

        /// <summary>
        /// オブジェクト(CxGraphic)をファイルに書き込みます。
        /// </summary>
        /// <param name="cxGraphic">オブジェクト(CxGraphic)情報</param>
        private void GraphicWrite( CxGraphic cxGraphic )
        {
            // オブジェクト全体のサイズ
            NumericWriteUint( GetGraphicSize( cxGraphic ) ) ;

            // 基本オブジェクト情報
            ObjectWrite( cxGraphic ) ;

            // オブジェクトバージョン
            NumericWriteUint( CRGRAPHIC_OBJECT_VERSION_BIN ) ;

            // PATTERN
            NumericWriteShort( ( int )cxGraphic.FillPattern ) ;

            // COLOR
            ColorWrite( cxGraphic.FillColor ) ;

            // STYLE
            NumericWriteShort( ( int )cxGraphic.LineStyle ) ;

            // WIDTH
            NumericWriteUint( ( int )cxGraphic.LineWidth ) ;

            // LINE COLOR
            ColorWrite( cxGraphic.LineColor ) ;
        }

        #endregion

        #region GetGraphicSize

        /// <summary>
        /// オブジェクト(CxGraphic)のサイズを取得します。
        /// </summary>
        /// <param name="cxGraphic">オブジェクト情報(CxGraphic)</param>
        /// <returns>サイズ</returns>
        private int GetGraphicSize( CxGraphic cxGraphic )
        {
            // A graphic record is a size, the full nested object record, a version, the fill
            // pattern as a short, the fill color, the line style as a short, the line width and
            // the line color. This method adds up those same pieces.
            int nObjectSize = 0 ;

            // オブジェクト全体のサイズ
            nObjectSize += GetNumericUintSize() ;

            // 基本オブジェクト情報
            nObjectSize += GetObjectSize( cxGraphic ) ;

            // オブジェクトバージョン
            nObjectSize += GetNumericUintSize() ;

            // PATTERN
            nObjectSize += GetNumericShortSize() ;

            // COLOR
            nObjectSize += GetColorSize() ;

            // STYLE
            nObjectSize += GetNumericShortSize() ;

            // WIDTH
            nObjectSize += GetNumericUintSize() ;

            // LINE COLOR
            nObjectSize += GetColorSize() ;

            // RoundBox, Circle, Line and Polygon sizes each add this total as their nested base.
            // Arc adds it through Circle.
            return ( nObjectSize ) ;
        }

        #endregion

        #region RoundBoxWrite

        /// <summary>
        /// オブジェクト(CxRoundBox)をファイルに書き込みます。
        /// </summary>
        /// <param name="cxRoundBox">オブジェクト(CxRoundBox)情報</param>
        private void RoundBoxWrite( CxRoundBox cxRoundBox )
        {
            // オブジェクト全体のサイズ
            NumericWriteUint( GetRoundBoxSize( cxRoundBox ) ) ;

            // 基本オブジェクト情報
            GraphicWrite( cxRoundBox ) ;

            // オブジェクトバージョン
            NumericWriteUint( CRROUNDBOX_OBJECT_VERSION_BIN ) ;

            // WIDTH
            NumericWriteUint( ( int )cxRoundBox.Width ) ;

            // HEIGHT
            NumericWriteUint( ( int )cxRoundBox.Height ) ;

            // ROUND_SIZE
            NumericWriteUint( ( int )cxRoundBox.RoundSize ) ;

            // FRAME
            NumericWriteByte( BoolToByte( cxRoundBox.Frame ) ) ;
        }

        #endregion

        #region GetRoundBoxSize

        /// <summary>
        /// オブジェクト(CxRoundBox)のサイズを取得します。
        /// </summary>
        /// <param name="cxRoundBox">オブジェクト情報(CxRoundBox)</param>
        /// <returns>サイズ</returns>
        private int GetRoundBoxSize( CxRoundBox cxRoundBox )
        {
            // RoundBoxWrite writes a size, the graphic record, a version, width, height and round
            // size as ints, and the frame flag as a byte. This method adds up the same fields.
            int nObjectSize = 0 ;

            // オブジェクト全体のサイズ
            nObjectSize += GetNumericUintSize() ;

            // 基本オブジェクト情報
            nObjectSize += GetGraphicSize( cxRoundBox ) ;

            // オブジェクトバージョン
            nObjectSize += GetNumericUintSize() ;

            // WIDTH
            nObjectSize += GetNumericUintSize() ;

            // HEIGHT
            nObjectSize += GetNumericUintSize() ;

            // ROUND_SIZE
            nObjectSize += GetNumericUintSize() ;

            // FRAME
            nObjectSize += GetNumericByteSize() ;

            // The round-box total includes two nested size prefixes, the graphic's and the
            // object's, on top of its own.
            return ( nObjectSize ) ;
        }

        #endregion

        #region CircleWrite

        /// <summary>
        /// オブジェクト(CxCircle)をファイルに書き込みます。
        /// </summary>
        /// <param name="cxCircle">オブジェクト(CxCircle)情報</param>
        private void CircleWrite( CxCircle cxCircle )
        {
            // オブジェクト全体のサイズ
            NumericWriteUint( GetCircleSize( cxCircle ) ) ;

            // 基本オブジェクト情報
            GraphicWrite( cxCircle ) ;

            // オブジェクトバージョン
            NumericWriteUint( CRCIRCLE_OBJECT_VERSION_BIN ) ;

            // WIDTH
            NumericWriteUint( ( int )( cxCircle.StartX + ( cxCircle.HankeiX * 2 ) ) ) ;

            // HEIGHT
            NumericWriteUint( ( int )( cxCircle.StartY + ( cxCircle.HankeiY * 2 ) ) ) ;

            // FRAME
            NumericWriteByte( BoolToByte( cxCircle.Frame ) ) ;
        }

        #endregion

        #region GetCircleSize

        /// <summary>
        /// オブジェクト(CxCircle)のサイズを取得します。
        /// </summary>
        /// <param name="cxCircle">オブジェクト情報(CxCircle)</param>
        /// <returns>サイズ</returns>
        private int GetCircleSize( CxCircle cxCircle )
        {
            // CircleWrite does not store a plain width and height. It writes StartX plus twice
            // HankeiX and StartY plus twice HankeiY, cast to int. For example StartX 100 with
            // HankeiX 40 gives 180. The frame flag follows as a byte. This method counts the same
            // fields.
            int nObjectSize = 0 ;

            // オブジェクト全体のサイズ
            nObjectSize += GetNumericUintSize() ;

            // 基本オブジェクト情報
            nObjectSize += GetGraphicSize( cxCircle ) ;

            // オブジェクトバージョン
            nObjectSize += GetNumericUintSize() ;

            // WIDTH
            nObjectSize += GetNumericUintSize() ;

            // HEIGHT
            nObjectSize += GetNumericUintSize() ;

            // FRAME
            nObjectSize += GetNumericByteSize() ;

            // ArcWrite nests the full circle record, so this total also goes into GetArcSize.
            return ( nObjectSize ) ;
        }

        #endregion

        #region ArcWrite

        /// <summary>
        /// オブジェクト(CxArc)をファイルに書き込みます。
        /// </summary>
        /// <param name="cxArc">オブジェクト(CxArc)情報</param>
        private void ArcWrite( CxArc cxArc )
        {
            // オブジェクト全体のサイズ
            NumericWriteUint( GetArcSize( cxArc ) ) ;

            // 基本オブジェクト情報
            CircleWrite( cxArc ) ;

            // オブジェクトバージョン
            NumericWriteUint( CRARC_OBJECT_VERSION_BIN ) ;

            // ARC_TYPE
            NumericWriteUint( ( int )cxArc.ArcType ) ;

            // START_ANGLE
            NumericWriteUint( ( int )cxArc.StartAngle ) ;

            // END_ANGLE
            NumericWriteUint( ( int )cxArc.EndAngle ) ;
        }

        #endregion

        #region GetArcSize

        /// <summary>
        /// オブジェクト(CxArc)のサイズを取得します。
        /// </summary>
        /// <param name="cxCircle">オブジェクト情報(CxArc)</param>
        /// <returns>サイズ</returns>
        private int GetArcSize( CxArc cxCircle )
        {
            // An arc record wraps a complete circle record, which wraps a graphic record, which
            // wraps an object record, so one arc carries four size prefixes. After the nested
            // circle come a version, the arc type and the start and end angles, each cast to int.
            int nObjectSize = 0 ;

            // オブジェクト全体のサイズ
            nObjectSize += GetNumericUintSize() ;

            // 基本オブジェクト情報
            nObjectSize += GetCircleSize( cxCircle ) ;

            // オブジェクトバージョン
            nObjectSize += GetNumericUintSize() ;

            // ARC_TYPE
            nObjectSize += GetNumericUintSize() ;

            // START_ANGLE
            nObjectSize += GetNumericUintSize() ;

            // END_ANGLE
            nObjectSize += GetNumericUintSize() ;

            // Two int fields plus the arc type and version are added on top of the circle total.
            return ( nObjectSize ) ;
        }

        #endregion

        #region LineWrite

        /// <summary>
        /// オブジェクト(CxLine)をファイルに書き込みます。
        /// </summary>
        /// <param name="cxPolygon">オブジェクト情報</param>
        private void LineWrite( CxPolygon cxPolygon )
        {
            // オブジェクト全体のサイズ
            NumericWriteUint( GetLineSize( cxPolygon ) ) ;

            // 基本オブジェクト情報
            GraphicWrite( cxPolygon ) ;

            // オブジェクトバージョン
            NumericWriteUint( CRLINE_OBJECT_VERSION_BIN ) ;

            // WIDTH
            NumericWriteUint( cxPolygon.PointArray[ 1 ].X ) ;

            // HEIGHT
            NumericWriteUint( cxPolygon.PointArray[ 1 ].Y ) ;

            // START_ARROW_STYLE
            NumericWriteUint( ( int )cxPolygon.StartArrowStyle ) ;

            // END_ARROW_STYLE
            NumericWriteUint( ( int )cxPolygon.EndArrowStyle ) ;

            // START_ARROW_EXTENT
            NumericWriteUint( ( int )cxPolygon.StartArrowExtent ) ;

            // END_ARROW_EXTENT
            NumericWriteUint( ( int )cxPolygon.EndArrowExtent ) ;

            // START_ARROW_LENGTH
            NumericWriteUint( ( int )cxPolygon.StartArrowLength ) ;

            // END_ARROW_LENGTH
            NumericWriteUint( ( int )cxPolygon.EndArrowLength ) ;
        }

        #endregion

        #region GetLineSize

        /// <summary>
        /// オブジェクト(CxLine)のサイズを取得します。
        /// </summary>
        /// <param name="cxPolygon">オブジェクト情報</param>
        /// <returns>サイズ</returns>
        private int GetLineSize( CxPolygon cxPolygon )
        {
            // LineWrite takes WIDTH and HEIGHT from PointArray[1], so a line's polygon must hold
            // at least two points. Start and end arrow style, extent and length follow as ints.
            // This method counts those eight values after the graphic base.
            int nObjectSize = 0 ;

            // オブジェクト全体のサイズ
            nObjectSize += GetNumericUintSize() ;

            // 基本オブジェクト情報
            nObjectSize += GetGraphicSize( cxPolygon ) ;

            // オブジェクトバージョン
            nObjectSize += GetNumericUintSize() ;

            // WIDTH
            nObjectSize += GetNumericUintSize() ;

            // HEIGHT
            nObjectSize += GetNumericUintSize() ;

            // START_ARROW_STYLE
            nObjectSize += GetNumericUintSize() ;

            // END_ARROW_STYLE
            nObjectSize += GetNumericUintSize() ;

            // START_ARROW_EXTENT
            nObjectSize += GetNumericUintSize() ;

            // END_ARROW_EXTENT
            nObjectSize += GetNumericUintSize() ;

            // START_ARROW_LENGTH
            nObjectSize += GetNumericUintSize() ;

            // END_ARROW_LENGTH
            nObjectSize += GetNumericUintSize() ;

            // A line's size does not depend on its point count, unlike a polygon's, because only
            // one point is stored.
            return ( nObjectSize ) ;
        }

        #endregion

        #region PolygonWrite

        /// <summary>
        /// オブジェクト(CxPolygon)をファイルに書き込みます。
        /// </summary>
        /// <param name="cxPolygon">オブジェクト情報</param>
        private void PolygonWrite( CxPolygon cxPolygon )
        {
            // オブジェクト全体のサイズ
            NumericWriteUint( GetPolygonSize( cxPolygon ) ) ;

            // 基本オブジェクト情報
            GraphicWrite( cxPolygon ) ;

            // オブジェクトバージョン
            NumericWriteUint( CRPOLYGON_OBJECT_VERSION_BIN ) ;

            // POLY_TYPE
            NumericWriteUint( ( int )cxPolygon.PolyType ) ;

            // POINT_COUNT
            NumericWriteUint( ( int )cxPolygon.Count ) ;

            // FRAME
            NumericWriteByte( BoolToByte( cxPolygon.Frame ) ) ;

            // POINT
            for( int i = 0 ; i < cxPolygon.Count ; i++ )
            {
                // Points are written as X then Y for each index from 0 to Count minus 1, so
                // PointArray must hold at least Count entries.
                NumericWriteUint( cxPolygon.PointArray[ i ].X ) ;
                // The point pairs are the last part of a polygon record. POLY_TYPE, POINT_COUNT
                // and FRAME come before them.
                NumericWriteUint( cxPolygon.PointArray[ i ].Y ) ;
            }
        }

        #endregion

        #region GetPolygonSize

        /// <summary>
        /// オブジェクト(CxPolygon)のサイズを取得します。
        /// </summary>
        /// <param name="cxPolygon">オブジェクト(CxPolygon)情報</param>
        /// <returns>サイズ</returns>
        private int GetPolygonSize( CxPolygon cxPolygon )
        {
            // A polygon's size is the graphic base plus fixed header fields plus two int values
            // per point.
            int nObjectSize = 0 ;

            // オブジェクト全体のサイズ
            nObjectSize += GetNumericUintSize() ;

            // 基本オブジェクト情報
            nObjectSize += GetGraphicSize( cxPolygon ) ;

            // オブジェクトバージョン
            nObjectSize += GetNumericUintSize() ;

            // POLY_TYPE
            nObjectSize += GetNumericUintSize() ;

            // POINT_COUNT
            nObjectSize += GetNumericUintSize() ;

            // FRAME
            nObjectSize += GetNumericByteSize() ;

            // POINT
            nObjectSize += ( int )( GetNumericUintSize() * cxPolygon.Count ) ;
            // The two lines add one int per point for X and one for Y. With Count 4, eight int
            // sizes are added.
            nObjectSize += ( int )( GetNumericUintSize() * cxPolygon.Count ) ;

            // PolygonWrite writes this total as the polygon's size prefix.
            return ( nObjectSize ) ;
        }

        #endregion

        #region ImageWrite

        /// <summary>
        /// オブジェクト(CxImage)をファイルに書き込みます。
        /// </summary>
        /// <param name="cxImage">オブジェクト(CxImage)情報</param>
        private void ImageWrite( CxImage cxImage )
        {
            // オブジェクト全体のサイズ
            NumericWriteUint( GetImageSize( cxImage ) ) ;

            // 基本オブジェクト情報
            ObjectWrite( cxImage ) ;

            // オブジェクトバージョン
            NumericWriteUint( CRIMAGE_OBJECT_VERSION_BIN ) ;

            // DOCUMENTFLAG
            NumericWriteByte( BoolToByte( cxImage.DocumentFlag ) ) ;

            // WIDTH
            NumericWriteUint( ( int )cxImage.Width ) ;

            // HEIGHT
            NumericWriteUint( ( int )cxImage.Height ) ;

            // FILE_NAME 
            StringWrite( cxImage.FileName ) ;

            // FRAME
            NumericWriteByte( BoolToByte( cxImage.Frame ) ) ;

            // PATTERN 
            NumericWriteShort( ( int )cxImage.LineStyle ) ;

            // PEN_WIDTH
            NumericWriteUint( ( int )cxImage.LineWidth ) ;

            // PEN_COLOR
            ColorWrite( cxImage.LineColor ) ;

            // EMBED_FLAG
            NumericWriteByte( BoolToByte( cxImage.Embed ) ) ;

            // IMAGE_WIDTH
            NumericWriteUint( ( int )cxImage.ImageWidth ) ;

            // IMAGE_HEIGHT
            NumericWriteUint( ( int )cxImage.ImageHeight ) ;

            // KEEP_RATIO
            NumericWriteByte( BoolToByte( cxImage.KeepRatio ) ) ;

            // IMAGE_TYPE
            NumericWriteUint( ( int )cxImage.ImageType ) ;

            // デザインフィルモード
            if( ( cxImage.Embed ) && ( 0 < cxImage.DataSize ) )
            {
                // DATA_SIZE
                NumericWriteUint( ( int )cxImage.DataSize ) ;

                // 一時ファイルからファイルストリーム
                FileStream fileStream = new FileStream( cxImage.TempFile , FileMode.Open , FileAccess.Read ) ;

                // 一時ファイルから読み込み
                byte[] bTemp = new byte[ cxImage.DataSize ] ;
                // Reads DataSize bytes from TempFile into one buffer sized by DataSize and writes
                // them as raw bytes right after DATA_SIZE. In document mode GetImageSize has
                // already set TempFile to the linked file and DataSize to its length, so the
                // linked image is copied into the stream. When the image is not embedded, or
                // DataSize is 0, DATA_SIZE is 0 and no bytes follow.
                fileStream.Read( bTemp , 0 , bTemp.Length ) ;

                // 静止画データ出力
                writer.Write( bTemp ) ;

                // 一時ファイルクローズ
                fileStream.Close() ;
            }
            else
            {
                // DATA_SIZE はデータ埋め込みなし
                NumericWriteUint( 0 ) ;
            }
            // DIRECTION, IMAGE_ABJUST and IMAGE_DPI come after the variable-length image data. A
            // reader must skip DATA_SIZE bytes to reach them.
            NumericWriteUint( ( int )cxImage.Direction ) ;
            // IMAGE_ABJUST is written as one byte.
            NumericWriteByte( BoolToByte( cxImage.ImageAbjust ) ) ;
            // IMAGE_DPI is cast to int.
            NumericWriteUint( ( int )cxImage.ImageDpi ) ;
        }

        #endregion

        #region GetImageSize

        /// <summary>
        /// オブジェクト(CxImage)のサイズを取得します。
        /// </summary>
        /// <param name="cxImage">オブジェクト(CxImage)情報</param>
        /// <returns>サイズ</returns>
        private int GetImageSize( CxImage cxImage )
        {
            // This size method changes the image object. In document mode, an object of type Image
            // that is not embedded gets Embed set to true, DataSize set to its file's length and
            // TempFile pointed at the file. Image fields have their own ObjectType, so they never
            // take this path. It runs during layer sizing, before ImageWrite checks Embed.
            if( ( this.documentOutput ) && ( cxImage.Embed == false ) && ( cxImage.ObjectType == EmObjectType.Image ) )
            {
                // ドキュメント出力の場合はファイルを埋め込む
                FileStream fileStream = new FileStream( cxImage.FileName , FileMode.Open , FileAccess.Read ) ;
                // The file length becomes DataSize. A missing file makes the FileStream
                // constructor throw, and the exception leaves this method.
                cxImage.DataSize = ( ulong )fileStream.Length ;
                // After this, the object counts as embedded. Later calls skip this branch, and
                // ImageWrite writes the bytes.
                cxImage.Embed = true ;
                // ImageWrite reads embedded data from TempFile, so pointing it at the linked file
                // is what makes the copy happen.
                cxImage.TempFile = cxImage.FileName ;
                // The stream is opened only to read its length and is closed right away.
                // ImageWrite opens the file again to read it.
                fileStream.Close() ;
            }

            // From here the method mirrors ImageWrite field by field, with the embedded bytes
            // counted by their DataSize.
            int nObjectSize = 0 ;

            // オブジェクト全体のサイズ
            nObjectSize += GetNumericUintSize() ;

            // 基本オブジェクト情報
            nObjectSize += GetObjectSize( cxImage ) ;

            // オブジェクトバージョン
            nObjectSize += GetNumericUintSize() ;

            // DOCUMENTFLAG
            nObjectSize += GetNumericByteSize() ;

            // WIDTH
            nObjectSize += GetNumericUintSize() ;

            // HEIGHT
            nObjectSize += GetNumericUintSize() ;

            // FILE_NAME 
            nObjectSize += GetStringSize( cxImage.FileName ) ;

            // FRAME
            nObjectSize += GetNumericByteSize() ;

            // PATTERN 
            nObjectSize += GetNumericShortSize() ;

            // PEN_WIDTH
            nObjectSize += GetNumericUintSize() ;

            // PEN_COLOR
            nObjectSize += GetColorSize() ;

            // EMBED_FLAG
            nObjectSize += GetNumericByteSize() ;

            // IMAGE_WIDTH
            nObjectSize += GetNumericUintSize() ;

            // IMAGE_HEIGHT
            nObjectSize += GetNumericUintSize() ;

            // KEEP_RATIO
            nObjectSize += GetNumericByteSize() ;

            // IMAGE_TYPE
            nObjectSize += GetNumericUintSize() ;

            // DATA_SIZE
            nObjectSize += GetNumericUintSize() ;

            // IMAGE_DATA
            if( cxImage.Embed )
            {
                // DATA_SIZE分の静止画データ
                nObjectSize += ( int )cxImage.DataSize ;
            }

            // DIRECTION
            nObjectSize += GetNumericUintSize() ;

            // IMAGE_ABJUST
            nObjectSize += GetNumericByteSize() ;

            // IMAGE_DPI
            nObjectSize += GetNumericUintSize() ;

            // When Embed is true, the total includes DataSize bytes of image data. A 2,000-byte
            // file adds 2,000 to the fixed fields.
            return ( nObjectSize ) ;
        }

        #endregion

        #region ImageFieldWrite

        /// <summary>
        /// オブジェクト(CxImageField)をファイルに書き込みます。
        /// </summary>
        /// <param name="cxImageField">オブジェクト(CxImageField)情報</param>
        private void ImageFieldWrite( CxImageField cxImageField )
        {
            // オブジェクト全体のサイズ
            NumericWriteUint( GetImageFieldSize( cxImageField ) ) ;

            // 基本オブジェクト情報
            ImageWrite( cxImageField ) ;

            // オブジェクトバージョン
            NumericWriteUint( CRIMAGEFIELD_OBJECT_VERSION_BIN ) ;

            // FIELD_NO
            NumericWriteUint( cxImageField.FieldNo ) ;

            // PATH
            StringWrite( cxImageField.Url ) ;

            // RESERVED
            NumericWriteULong( 0 ) ;
        }

        #endregion

        #region GetImageFieldSize

        /// <summary>
        /// オブジェクト(CxImageField)のサイズを取得します。
        /// </summary>
        /// <param name="cxImageField">オブジェクト(CxImageField)情報</param>
        /// <returns>サイズ</returns>
        private int GetImageFieldSize( CxImageField cxImageField )
        {
            // An image-field record wraps the full image record, including any embedded bytes, and
            // then adds a version, FIELD_NO, the URL string and a reserved long of 0.
            int nObjectSize = 0 ;

            // オブジェクト全体のサイズ
            nObjectSize += GetNumericUintSize() ;

            // 基本オブジェクト情報
            nObjectSize += GetImageSize( cxImageField ) ;

            // オブジェクトバージョン
            nObjectSize += GetNumericUintSize() ;

            // FIELD_NO
            nObjectSize += GetNumericUintSize() ;

            // PATH
            nObjectSize += GetStringSize( cxImageField.Url ) ;

            // RESERVED
            nObjectSize += GetNumericLongSize();

            // ImageFieldWrite writes this total before the nested image record.
            return ( nObjectSize ) ;
        }

        #endregion

        #region BarcodeFieldWrite

        /// <summary>
        /// オブジェクト(CxBarcodeField)をファイルに書き込みます。
        /// </summary>
        /// <param name="cxBarcodeField">オブジェクト(CxBarcodeField)情報</param>
        private void BarcodeFieldWrite( CxBarcodeField cxBarcodeField )
        {
            // オブジェクト全体のサイズ
            NumericWriteUint( GetBarcodeFieldSize( cxBarcodeField ) ) ;

            // 基本オブジェクト情報
            ObjectWrite( cxBarcodeField ) ;

            // オブジェクトバージョン
            NumericWriteUint( CRBARCODE_OBJECT_VERSION_BIN ) ;

            // IS_FIELD
            NumericWriteByte( BoolToByte( cxBarcodeField.IsField ) ) ;

            // WIDTH
            NumericWriteUint( ( int )cxBarcodeField.Width ) ;

            // HEIGHT
            NumericWriteUint( ( int )cxBarcodeField.Height ) ;

            // BARCODE_TYPE
            NumericWriteUint( ( int )cxBarcodeField.BarcodeType ) ;

            // BARCODE_COLOR
            ColorWrite( cxBarcodeField.BarcodeColor ) ;

            // CHECK_DIGIT
            NumericWriteByte( BoolToByte( cxBarcodeField.CheckDigit ) ) ;

            // DIRECTION
            NumericWriteUint( ( int )cxBarcodeField.Direction ) ;

            // ADJUST_TYPE
            NumericWriteUint( ( int )cxBarcodeField.AdjustType ) ;

            // BAR_WIDTH
            NumericWriteUint( ( int )cxBarcodeField.BarWidth ) ;

            // BAR_ADJUST
            NumericWriteUint( ( int )cxBarcodeField.BarAdjust ) ;

            // LENGTH
            NumericWriteUint( ( int )cxBarcodeField.Length ) ;

            // 調整データ数
            NumericWriteUint( cxBarcodeField.AdjustCount ) ;

            // 調整データ
            for( int i = 0 ; i < cxBarcodeField.AdjustCount ; i++ )
            {
                // Writes AdjustCount values, cast to int, from AdjustData, so AdjustData must hold
                // at least AdjustCount entries.
                NumericWriteUint( ( int )cxBarcodeField.AdjustData[ i ] ) ;
            }

            // 入力データ長さ
            NumericWriteUint( cxBarcodeField.InputDataLength ) ;

            // 入力データ
            if( cxBarcodeField.InputDataLength > 0 )
            {
                // InputDataLength bytes follow its length field, one byte each. With a length of 0
                // the loop does nothing and only the length is stored.
                for( int i = 0 ; i < cxBarcodeField.InputDataLength ; i++ )
                {
                    // Each input byte is written as a single numeric byte, so the size method
                    // counts InputDataLength directly.
                    NumericWriteByte( cxBarcodeField.InputData[ i ] ) ;
                }
            }

            // ダミーデータ
            if( this.documentOutput )
            {
                // In document mode the dummy data is replaced by an empty string.
                StringWrite( "" ) ;
            }
            else
            {
                // Otherwise the barcode's own DummyData is stored. GetBarcodeFieldSize makes the
                // same choice.
                StringWrite( cxBarcodeField.DummyData ) ;
            }

            // FIELD_NO
            NumericWriteUint( cxBarcodeField.FieldNo ) ;

            // FIXED_SIZE
            NumericWriteByte( BoolToByte( cxBarcodeField.StdSize ) ) ;

            // PATH
            StringWrite( cxBarcodeField.Url ) ;

            // RESERVED
            NumericWriteULong( 0 ) ;
        }

        #endregion

        #region GetBarcodeFieldSize

        /// <summary>
        /// オブジェクト(CxBarcodeField)のサイズを取得します。
        /// </summary>
        /// <param name="cxBarcodeField">オブジェクト(CxBarcodeField)情報</param>
        /// <returns>サイズ</returns>
        private int GetBarcodeFieldSize( CxBarcodeField cxBarcodeField )
        {
            // Mirrors BarcodeFieldWrite. The variable parts are the name in the base record,
            // AdjustCount int values, InputDataLength bytes, the dummy string and the URL. For
            // example, AdjustCount 3 adds three int sizes.
            int nObjectSize = 0 ;

            // オブジェクト全体のサイズ
            nObjectSize += GetNumericUintSize() ;

            // 基本オブジェクト情報
            nObjectSize += GetObjectSize( cxBarcodeField ) ;

            // オブジェクトバージョン
            nObjectSize += GetNumericUintSize() ;

            // IS_FIELD
            nObjectSize += GetNumericByteSize() ;

            // WIDTH
            nObjectSize += GetNumericUintSize() ;

            // HEIGHT
            nObjectSize += GetNumericUintSize() ;

            // BARCODE_TYPE
            nObjectSize += GetNumericUintSize() ;

            // BARCODE_COLOR
            nObjectSize += GetColorSize() ;

            // CHECK_DIGIT
            nObjectSize += GetNumericByteSize() ;

            // DIRECTION
            nObjectSize += GetNumericUintSize() ;

            // ADJUST_TYPE
            nObjectSize += GetNumericUintSize() ;

            // BAR_WIDTH
            nObjectSize += GetNumericUintSize() ;

            // BAR_ADJUST
            nObjectSize += GetNumericUintSize() ;

            // LENGTH
            nObjectSize += GetNumericUintSize() ;

            // 調整データ数
            nObjectSize += GetNumericUintSize() ;

            // 調整データ
            nObjectSize += ( GetNumericUintSize() * cxBarcodeField.AdjustCount ) ;

            // 入力データ長さ
            nObjectSize += GetNumericUintSize() ;

            // 入力データ
            nObjectSize += cxBarcodeField.InputDataLength ;

            // ダミーデータ
            if( this.documentOutput )
            {
                // Uses the same documentOutput check as BarcodeFieldWrite, so the size uses the
                // empty string whenever the writer does.
                nObjectSize += GetStringSize( "" ) ;
            }
            else
            {
                // The non-document case sizes the barcode's own DummyData.
                nObjectSize += GetStringSize( cxBarcodeField.DummyData ) ;
            }

            // FIELD_NO
            nObjectSize += GetNumericUintSize() ;

            // FIXED_SIZE
            nObjectSize += GetNumericByteSize() ;

            // PATH
            nObjectSize += GetStringSize( cxBarcodeField.Url ) ;

            // RESERVED
            nObjectSize += GetNumericLongSize();

            // BarcodeFieldWrite writes this total as the barcode's size prefix.
            return ( nObjectSize ) ;
        }

        #endregion

        #region QRFieldWrite

        /// <summary>
        /// オブジェクト(CxQRField)をファイルに書き込みます。
        /// </summary>
        /// <param name="cxQRField">オブジェクト(CxQRField)情報</param>
        private void QRFieldWrite( CxQRField cxQRField )
        {
            // オブジェクト全体のサイズ
            NumericWriteUint( GetQRFieldSize( cxQRField ) ) ;

            // 基本オブジェクト情報
            ObjectWrite( cxQRField ) ;

            // オブジェクトバージョン
            NumericWriteUint( CRQR_OBJECT_VERSION_BIN ) ;

            // IS_FIELD
            NumericWriteByte( BoolToByte( cxQRField.IsField ) ) ;

            // FIELD_NO
            NumericWriteUint( cxQRField.FieldNo ) ;

            // WIDTH
            NumericWriteUint( ( int )cxQRField.Width ) ;

            // HEIGHT
            NumericWriteUint( ( int )cxQRField.Height ) ;

            // BARCODE_COLOR
            ColorWrite( cxQRField.BarcodeColor ) ;

            // DIRECTION
            NumericWriteUint( ( int )cxQRField.Direction ) ;

            // DIVIDE
            NumericWriteByte( BoolToByte( cxQRField.Divide ) ) ;

            // MODEL
            NumericWriteUint( ( int )cxQRField.Model ) ;

            // ECC_LEVEL
            NumericWriteUint( ( int )cxQRField.EccLevel ) ;

            // MASK
            NumericWriteUint( ( int )cxQRField.Mask ) ;

            // VERSION
            NumericWriteUint( cxQRField.Version ) ;

            // INPUT_DATA
            NumericWriteUint( cxQRField.InputDataLength ) ;
            // The QR input data is a length followed by that many single bytes, taken from
            // InputData.
            for( int i = 0 ; i < cxQRField.InputDataLength ; i++ )
            {
                // InputData must hold at least InputDataLength entries.
                NumericWriteByte( cxQRField.InputData[ i ] ) ;
            }

            // INPUT_DATA_TYPE
            NumericWriteUint( ( int )cxQRField.InputDataType ) ;

            // DUMMY_INPUT
            NumericWriteByte( BoolToByte( cxQRField.DummyInput ) ) ;

            // DUMMY_DATA_TYPE
            NumericWriteUint( ( int )cxQRField.DummyDataType ) ;

            // DUMMY_DATA
            StringWrite( cxQRField.DummyData ) ;

            // DUMMY_LENGTH
            NumericWriteUint( cxQRField.DummyLength ) ;

            // ADJUST_TYPE
            NumericWriteUint( ( int )cxQRField.AdjustType ) ;

            // RESERVED
            NumericWriteUint( cxQRField.Reserved ) ;

            // CELL_WIDTH
            NumericWriteUint( ( int )cxQRField.CellWidth ) ;

            // CELL_HEIGHT
            NumericWriteUint( ( int )cxQRField.CellHeight ) ;

            // CORRECT_WIDTH
            NumericWriteUint( ( int )cxQRField.CorrectWidth ) ;

            // CORRECT_HEIGHT
            NumericWriteUint( ( int )cxQRField.CorrectHeight ) ;

            // FIXED_CELL
            NumericWriteUint( (cxQRField.FixedCell) ? 1 : 2 ) ;

            // DUMMY_CALC_SIZE
            NumericWriteByte( BoolToByte( cxQRField.DummyCalcSize ) ) ;

            // DATA_DIVIDE
            NumericWriteUint( ( int )cxQRField.DataDivide ) ;

            // PARENT_QR
            StringWrite( cxQRField.ParentQR ) ;

            // CHILD_LIST
            NumericWriteUint( cxQRField.ChildList.Count ) ;
            // CHILD_LIST is a count followed by one string per key. Before it, FIXED_CELL is
            // stored as 1 when FixedCell is true and 2 when it is false, not as a boolean byte.
            foreach( string szQRKey in cxQRField.ChildList )
            {
                // Each child key is a separate length-sized string, which is why GetQRFieldSize
                // adds them one by one.
                StringWrite( szQRKey ) ;
            }

            // PATH
            StringWrite( cxQRField.Url ) ;

            // RESERVED
            NumericWriteULong( 0 ) ;
        }

        #endregion

        #region GetQRFieldSize

        /// <summary>
        /// オブジェクト(CxQRField)のサイズを取得します。
        /// </summary>
        /// <param name="cxQRField">オブジェクト(CxQRField)情報</param>
        /// <returns>サイズ</returns>
        private int GetQRFieldSize( CxQRField cxQRField )
        {
            // Mirrors QRFieldWrite. The variable parts are the name, InputDataLength bytes, the
            // dummy data, the parent QR key, each child key and the URL. All other fields are
            // fixed-size.
            int nObjectSize = 0 ;

            // オブジェクト全体のサイズ
            nObjectSize += GetNumericUintSize() ;

            // 基本オブジェクト情報
            nObjectSize += GetObjectSize( cxQRField ) ;

            // オブジェクトバージョン
            nObjectSize += GetNumericUintSize() ;

            // IS_FIELD
            nObjectSize += GetNumericByteSize() ;

            // FIELD_NO
            nObjectSize += GetNumericUintSize() ;

            // WIDTH
            nObjectSize += GetNumericUintSize() ;

            // HEIGHT
            nObjectSize += GetNumericUintSize() ;

            // BARCODE_COLOR
            nObjectSize += GetColorSize() ;

            // DIRECTION
            nObjectSize += GetNumericUintSize() ;

            // DIVIDE
            nObjectSize += GetNumericByteSize() ;

            // MODEL
            nObjectSize += GetNumericUintSize() ;

            // ECC_LEVEL
            nObjectSize += GetNumericUintSize() ;

            // MASK
            nObjectSize += GetNumericUintSize() ;

            // VERSION
            nObjectSize += GetNumericUintSize() ;

            // INPUT_DATA
            nObjectSize += GetNumericUintSize() ;
            // Input bytes are counted one per element, matching the byte-by-byte loop in
            // QRFieldWrite.
            nObjectSize += cxQRField.InputDataLength ;

            // INPUT_DATA_TYPE
            nObjectSize += GetNumericUintSize() ;

            // DUMMY_INPUT
            nObjectSize += GetNumericByteSize() ;

            // DUMMY_DATA_TYPE
            nObjectSize += GetNumericUintSize() ;

            // DUMMY_DATA
            nObjectSize += GetStringSize( cxQRField.DummyData ) ;

            // DUMMY_LENGTH
            nObjectSize += GetNumericUintSize() ;

            // ADJUST_TYPE
            nObjectSize += GetNumericUintSize() ;

            // RESERVED
            nObjectSize += GetNumericUintSize() ;

            // CELL_WIDTH
            nObjectSize += GetNumericUintSize() ;

            // CELL_HEIGHT
            nObjectSize += GetNumericUintSize() ;

            // CORRECT_WIDTH
            nObjectSize += GetNumericUintSize() ;

            // CORRECT_HEIGHT
            nObjectSize += GetNumericUintSize() ;

            // FIXED_CELL
            nObjectSize += GetNumericUintSize() ;

            // DUMMY_CALC_SIZE
            nObjectSize += GetNumericByteSize() ;

            // DATA_DIVIDE
            nObjectSize += GetNumericUintSize() ;

            // PARENT_QR
            nObjectSize += GetStringSize( cxQRField.ParentQR ) ;

            // CHILD_LIST
            nObjectSize += GetNumericUintSize() ;
            // Walks ChildList in the same order as the writer. Each key adds its own string size.
            foreach( string szQRKey in cxQRField.ChildList )
            {
                // An empty child list adds nothing beyond its count field.
                nObjectSize += GetStringSize( szQRKey ) ;
            }

            // PATH
            nObjectSize += GetStringSize( cxQRField.Url ) ;

            // RESERVED
            nObjectSize += GetNumericLongSize() ;

            // QRFieldWrite writes this total as the QR record's size prefix.
            return ( nObjectSize ) ;
        }

        #endregion

        #region TextWrite

        /// <summary>
        /// オブジェクト(CxText)をファイルに書き込みます。
        /// </summary>
        /// <param name="cxText">オブジェクト情報</param>
        private void TextWrite( CxText cxText )
        {
            // オブジェクト全体のサイズ
            NumericWriteUint( GetTextSize( cxText ) ) ;

            // 基本オブジェクト情報
            ObjectWrite( cxText ) ;

            // オブジェクトバージョン
            NumericWriteUint( CRTEXT_OBJECT_VERSION_BIN ) ;

            // WIDTH
            NumericWriteUint( ( int )cxText.Width ) ;

            // HEIGHT
            NumericWriteUint( ( int )cxText.Height ) ;

            // DIRECTION
            NumericWriteUint( ( int )cxText.Direction ) ;

            // ANGLE_X100
            NumericWriteUint( ( int )( CxText.ConvEmAngleToNumber( cxText.Angle ) * 100 ) ) ;

            // ALIGNMENT
            NumericWriteUint( ( int )cxText.Alignment ) ;

            // LINE_PITCH
            NumericWriteUint( ( int )cxText.LinePitch ) ;

            // WORDWRAP
            NumericWriteByte( BoolToByte( cxText.Wordwrap ) ) ;

            // KINSOKU
            NumericWriteByte( BoolToByte( cxText.Kinsoku ) ) ;

            // FORMAT
            if( cxText is CxData )
            {
                // Only CxData objects store a real format string.
                StringWrite( ( ( CxData )cxText ).Format ) ;
            }
            else if( cxText is CxLabel )
            {
                // CxLabel writes an empty FORMAT. A CxText that is neither a CxData nor a CxLabel
                // writes nothing here.
                StringWrite( "" ) ;
            }

            // REPLACE
            if( cxText is CxData )
            {
                // REPLACE follows the same rule as FORMAT: the CxData value, an empty string for a
                // CxLabel, and nothing otherwise.
                StringWrite( ( ( CxData )cxText ).Replace ) ;
            }
            else if( cxText is CxLabel )
            {
                // Empty REPLACE for labels.
                StringWrite( "" ) ;
            }

            // HAN_FONT_NO
            NumericWriteUint( ( int )cxText.HanFontNo ) ;

            // HAN_FONT_HORZ
            NumericWriteUint( ( int )cxText.HanFontHorz ) ;

            // HAN_FONT_VERT
            NumericWriteUint( ( int )cxText.HanFontVert ) ;

            // HAN_FONT_PITCH
            NumericWriteUint( ( int )cxText.HanFontPitch ) ;

            // ZEN_FONT_NO
            NumericWriteUint( ( int )cxText.ZenFontNo ) ;

            // ZEN_FONT_HORZ
            NumericWriteUint( ( int )cxText.ZenFontHorz ) ;

            // ZEN_FONT_VERT
            NumericWriteUint( ( int )cxText.ZenFontVert ) ;

            // ZEN_FONT_PITCH
            NumericWriteUint( ( int )cxText.ZenFontPitch ) ;

            // CHARACTER_RATIO
            NumericWriteUint( ( int )cxText.CharacterRatio ) ;

            // BOLD
            NumericWriteByte( BoolToByte( cxText.Bold ) ) ;

            // ITALIC
            NumericWriteByte( BoolToByte( cxText.Italic ) ) ;

            // TEXT_COLOR
            ColorWrite( cxText.TextColor ) ;

            // UNDERLINE
            NumericWriteUint( ( int )cxText.UnderLine ) ;

            // UNDERLINE_COLOR
            ColorWrite( cxText.UnderLineColor ) ;

            // DELETE_LINE
            NumericWriteUint( ( int )cxText.DeleteLine ) ;

            // DELETE_LINE_COLOR
            ColorWrite( cxText.DeleteLineColor ) ;

            // FILL_PATTERN
            NumericWriteUint( ( int )cxText.FillPattern ) ;
            // The fill color follows FILL_PATTERN directly, with no field name of its own.
            ColorWrite( cxText.FillColor ) ;

            // LINE_STYLE
            NumericWriteUint( ( int )cxText.LineStyle ) ;

            // LINE_WIDTH
            NumericWriteUint( ( int )cxText.LineWidth ) ;

            // LINE_COLOR
            ColorWrite( cxText.LineColor ) ;

            // FRAME
            NumericWriteByte( BoolToByte( cxText.Frame ) ) ;

            // OFFSET_LEFT
            NumericWriteUint( ( int )cxText.OffsetLeft ) ;

            // OFFSET_TOP
            NumericWriteUint( ( int )cxText.OffsetTop ) ;

            // STRING
            if( ( cxText is CxLabel ) && ( !( cxText is CxLabelField ) ) )
            {
                // Only a CxLabel that is not a CxLabelField stores its own Text. Label fields,
                // data fields and lists store a dummy or empty string in this slot.
                StringWrite( cxText.Text ) ;
            }
            else if( this.documentOutput )
            {
                // In document mode, field-type text is written empty, so no dummy content reaches
                // the output.
                StringWrite( "" ) ;
            }
            else
            {
                // Otherwise the DummyData of the field-type text is stored. GetTextSize makes the
                // same three-way choice.
                StringWrite( cxText.DummyData ) ;
            }

            // DEFAULT_PITCH
            NumericWriteByte( BoolToByte( cxText.DefaultPitch ) ) ;

            // REVERSE
            NumericWriteByte( BoolToByte( cxText.Reverse ) ) ;

            // AUTOLINEFEED
            NumericWriteByte( BoolToByte( cxText.AutoLineFeed ) ) ;

            // OFFSET_RIGHT
            NumericWriteUint( ( int )cxText.OffsetRight ) ;

            // OFFSET_BOTTOM
            NumericWriteUint( ( int )cxText.OffsetBottom ) ;

            // VERTICAL_ALIGNMENT
            NumericWriteUint( ( int )cxText.VerticalAlignment ) ;

            // FRONT_UNIT
            if( cxText is CxData )
            {
                // FRONT_UNIT holds BeforeString only for CxData, and an empty string for every
                // other text type.
                StringWrite( ( ( CxData )cxText ).BeforeString ) ;
            }
            else
            {
                // Empty prefix for non-data text.
                StringWrite( "" ) ;
            }

            // BEHIND_UNIT
            if( cxText is CxData )
            {
                // BEHIND_UNIT follows the same rule with AfterString.
                StringWrite( ( ( CxData )cxText ).AfterString ) ;
            }
            else
            {
                // Empty suffix for non-data text.
                StringWrite( "" ) ;
            }

            // COMMA
            if( cxText is CxData )
            {
                // The comma flag comes from CxData. Every other text type writes 0.
                NumericWriteByte( BoolToByte( ( ( CxData )cxText ).CommaFlag ) ) ;
            }
            else
            {
                // The constant 0 keeps the byte present, so GetTextSize can count it for every
                // text type.
                NumericWriteByte( 0 ) ;
            }

            // EFFECTS
            NumericWriteUint( (int)cxText.Effects );

            // SHRINKTOFIT
            NumericWriteByte( BoolToByte( cxText.ShrinkToFit ) );

        }

        #endregion

        #region GetTextSize

        /// <summary>
        /// オブジェクト(CxText)のサイズを取得します。
        /// </summary>
        /// <param name="cxText">オブジェクト情報</param>
        /// <returns>サイズ</returns>
        private int GetTextSize( CxText cxText )
        {
            // Adds up the fields of TextWrite: the object base, fixed ints, bytes and colors, plus
            // the variable strings FORMAT, REPLACE, STRING, FRONT_UNIT and BEHIND_UNIT. The CxData
            // and documentOutput checks mirror the writer.
            int nObjectSize = 0 ;

            // オブジェクト全体のサイズ
            nObjectSize += GetNumericUintSize() ;

            // 基本オブジェクト情報
            nObjectSize += GetObjectSize( cxText ) ;

            // オブジェクトバージョン
            nObjectSize += GetNumericUintSize() ;

            // WIDTH
            nObjectSize += GetNumericUintSize() ;

            // HEIGHT
            nObjectSize += GetNumericUintSize() ;

            // DIRECTION
            nObjectSize += GetNumericUintSize() ;

            // ANGLE_X100
            nObjectSize += GetNumericUintSize() ;

            // ALIGNMENT
            nObjectSize += GetNumericUintSize() ;

            // LINE_PITCH
            nObjectSize += GetNumericUintSize() ;

            // WORDWRAP
            nObjectSize += GetNumericByteSize() ;

            // KINSOKU
            nObjectSize += GetNumericByteSize() ;

            // FORMAT
            if( cxText is CxData )
            {
                // A CxData adds the size of its Format.
                nObjectSize += GetStringSize( ( ( CxData )cxText ).Format ) ;
            }
            else
            {
                // Every other text type adds the size of an empty string.
                nObjectSize += GetStringSize( "" ) ;
            }

            // REPLACE
            if( cxText is CxData )
            {
                // A CxData adds the size of its Replace.
                nObjectSize += GetStringSize( ( ( CxData )cxText ).Replace ) ;
            }
            else
            {
                // Empty-string size for non-data text.
                nObjectSize += GetStringSize( "" ) ;
            }

            // HAN_FONT_NO
            nObjectSize += GetNumericUintSize() ;

            // HAN_FONT_HORZ
            nObjectSize += GetNumericUintSize() ;

            // HAN_FONT_VERT
            nObjectSize += GetNumericUintSize() ;

            // HAN_FONT_PITCH
            nObjectSize += GetNumericUintSize() ;

            // ZEN_FONT_NO
            nObjectSize += GetNumericUintSize() ;

            // ZEN_FONT_HORZ
            nObjectSize += GetNumericUintSize() ;

            // ZEN_FONT_VERT
            nObjectSize += GetNumericUintSize() ;

            // ZEN_FONT_PITCH
            nObjectSize += GetNumericUintSize() ;

            // CHARACTER_RATIO
            nObjectSize += GetNumericUintSize() ;

            // BOLD
            nObjectSize += GetNumericByteSize() ;

            // ITALIC
            nObjectSize += GetNumericByteSize() ;

            // TEXT_COLOR
            nObjectSize += GetColorSize() ;

            // UNDERLINE
            nObjectSize += GetNumericUintSize() ;

            // UNDERLINE_COLOR
            nObjectSize += GetColorSize() ;

            // DELETE_LINE
            nObjectSize += GetNumericUintSize() ;

            // DELETE_LINE_COLOR
            nObjectSize += GetColorSize() ;

            // FILL_PATTERN
            nObjectSize += GetNumericUintSize() ;
            // The fill color is counted right after FILL_PATTERN, matching the unnamed color write
            // in TextWrite.
            nObjectSize += GetColorSize() ;

            // LINE_STYLE
            nObjectSize += GetNumericUintSize() ;

            // LINE_WIDTH
            nObjectSize += GetNumericUintSize() ;

            // LINE_COLOR
            nObjectSize += GetColorSize() ;

            // FRAME
            nObjectSize += GetNumericByteSize() ;

            // OFFSET_LEFT
            nObjectSize += GetNumericUintSize() ;

            // OFFSET_TOP
            nObjectSize += GetNumericUintSize() ;

            // STRING
            if( ( cxText is CxLabel ) && ( !( cxText is CxLabelField ) ) )
            {
                // Plain labels add the size of their Text.
                nObjectSize += GetStringSize( cxText.Text ) ;
            }
            else if( this.documentOutput )
            {
                // Document mode sizes an empty string, matching TextWrite.
                nObjectSize += GetStringSize( "" ) ;
            }
            else
            {
                // Other field-type text adds the size of its DummyData.
                nObjectSize += GetStringSize( cxText.DummyData ) ;
            }

            // DEFAULT_PITCH
            nObjectSize += GetNumericByteSize() ;

            // REVERSE
            nObjectSize += GetNumericByteSize() ;

            // AUTOLINEFEED
            nObjectSize += GetNumericByteSize() ;

            // OFFSET_RIGHT
            nObjectSize += GetNumericUintSize() ;

            // OFFSET_BOTTOM
            nObjectSize += GetNumericUintSize() ;

            // VERTICAL_ALIGNMENT
            nObjectSize += GetNumericUintSize() ;

            // FRONT_UNIT
            if( cxText is CxData )
            {
                // The CxData prefix string is counted here.
                nObjectSize += GetStringSize( ( ( CxData )cxText ).BeforeString ) ;
            }
            else
            {
                // Empty-string size for non-data text.
                nObjectSize += GetStringSize( "" ) ;
            }

            // BEHIND_UNIT
            if( cxText is CxData )
            {
                // The CxData suffix string is counted here.
                nObjectSize += GetStringSize( ( ( CxData )cxText ).AfterString ) ;
            }
            else
            {
                // Empty-string size for non-data text.
                nObjectSize += GetStringSize( "" ) ;
            }

            // COMMA
            nObjectSize += GetNumericByteSize() ;

            // EFECTS
            nObjectSize += GetNumericUintSize();

            // SHRINKTOFIT
            nObjectSize += GetNumericByteSize();

            // TextField, DataField and List sizes all add this total as their nested base record.
            return ( nObjectSize ) ;
        }

        #endregion

        #region TextFieldWrite

        /// <summary>
        /// オブジェクト(CxLabelField)をファイルに書き込みます。
        /// </summary>
        /// <param name="cxLabelField">オブジェクト(CxLabelField)情報</param>
        private void TextFieldWrite( CxLabelField cxLabelField )
        {
            // オブジェクト全体のサイズ
            NumericWriteUint( GetTextFieldSize( cxLabelField ) ) ;

            // 基本オブジェクト情報
            TextWrite( cxLabelField ) ;

            // オブジェクトバージョン
            NumericWriteUint( CRTEXTFIELD_OBJECT_VERSION_BIN ) ;

            // FIELD_NO
            NumericWriteUint( cxLabelField.FieldNo ) ;

            // PATH
            StringWrite( cxLabelField.Url ) ;

            // RESERVED
            NumericWriteULong( 0 ) ;
        }

        #endregion

        #region GetTextFieldSize

        /// <summary>
        /// オブジェクト(CxLabelField)のサイズを取得します。
        /// </summary>
        /// <param name="cxLabelField">オブジェクト(CxLabelField)情報</param>
        /// <returns>サイズ</returns>
        private int GetTextFieldSize( CxLabelField cxLabelField )
        {
            // A label-field record is the full text record plus a version, FIELD_NO, the URL and a
            // reserved long of 0. This method mirrors TextFieldWrite.
            int nObjectSize = 0 ;

            // オブジェクト全体のサイズ
            nObjectSize += GetNumericUintSize() ;

            // 基本オブジェクト情報
            nObjectSize += GetTextSize( cxLabelField ) ;

            // オブジェクトバージョン
            nObjectSize += GetNumericUintSize() ;

            // FIELD_NO
            nObjectSize += GetNumericUintSize() ;

            // PATH
            nObjectSize += GetStringSize( cxLabelField.Url ) ;

            // RESERVED
            nObjectSize += GetNumericLongSize();

            // TextFieldWrite writes this total as the label field's size prefix.
            return ( nObjectSize ) ;
        }

        #endregion

        #region DataFieldWrite

        /// <summary>
        /// オブジェクト(CxDataField)をファイルに書き込みます。
        /// </summary>
        /// <param name="cxDataField">オブジェクト(CxDataField)情報</param>
        private void DataFieldWrite( CxDataField cxDataField )
        {
            // オブジェクト全体のサイズ
            NumericWriteUint( GetDataFieldSize( cxDataField ) ) ;

            // 基本オブジェクト情報
            TextWrite( cxDataField ) ;

            // オブジェクトバージョン
            NumericWriteUint( CRDATA_OBJECT_VERSION_BIN ) ;

            // FIELD_NO
            NumericWriteUint( cxDataField.FieldNo ) ;

            // PATH
            StringWrite( cxDataField.Url ) ;

            // RESERVED
            NumericWriteULong( 0 ) ;
        }

        #endregion

        #region GetDataFieldSize

        /// <summary>
        /// オブジェクト(CxDataField)のサイズを取得します。
        /// </summary>
        /// <param name="cxDataField">オブジェクト(CxDataField)情報</param>
        /// <returns>サイズ</returns>
        private int GetDataFieldSize( CxDataField cxDataField )
        {
            // A data-field record is the full text record plus a version, FIELD_NO, the URL and a
            // reserved long of 0. GetListSize calls this for every list cell.
            int nObjectSize = 0 ;

            // オブジェクト全体のサイズ
            nObjectSize += GetNumericUintSize() ;

            // 基本オブジェクト情報
            nObjectSize += GetTextSize( cxDataField ) ;

            // オブジェクトバージョン
            nObjectSize += GetNumericUintSize() ;

            // FIELD_NO
            nObjectSize += GetNumericUintSize() ;

            // PATH
            nObjectSize += GetStringSize( cxDataField.Url ) ;

            // RESERVED
            nObjectSize += GetNumericLongSize();

            // DataFieldWrite writes this total as the data field's size prefix.
            return ( nObjectSize ) ;
        }

        #endregion

        #region GetListSize

        /// <summary>
        /// オブジェクト(CxListc)サイズを取得します。
        /// </summary>
        /// <param name="cxList">オブジェクト(CxList)情報</param>
        /// <returns>オブジェクト全体のサイズ</returns>
        private int GetListSize( CxList cxList )
        {
            // A list record is its own text record, a version, column and row counts as shorts and
            // a field number, followed by one data-field entry per cell and a URL. After a
            // reserved long comes a count of distinct merge objects, each taking four short
            // values.
            int nObjectSize = 0 ;

            // オブジェクト全体のサイズ
            nObjectSize += GetNumericUintSize() ;

            // 基本オブジェクト情報
            nObjectSize += GetTextSize( cxList ) ;

            // リスト情報
            nObjectSize += GetNumericUintSize() ;
            // The column count is stored as a short.
            nObjectSize += GetNumericShortSize() ;
            // The row count is stored as a short.
            nObjectSize += GetNumericShortSize() ;
            // The list's field number.
            nObjectSize += GetNumericUintSize() ;

            // Collects the distinct MergeObj values seen in the cells. Only their count matters
            // for the size.
            ArrayList listMergeObj = new ArrayList() ;
            // Visits cells column by column, while ListWrite goes row by row. The order does not
            // change the sum or the number of distinct merges.
            for( short c = 0 ; c < cxList.Columns ; c++ )
            {
                // Every cell is counted. GetCellData must return a data field for each column and
                // row pair.
                for( short r = 0 ; r < cxList.Rows ; r++ )
                {
                    // The cell is sized like any other data field, plus the type code and size
                    // slots CxObjectWrite adds.
                    CxDataField cxdataField = cxList.GetCellData( c , r ) ;

                    // データフィールドサイズ
                    nObjectSize += GetNumericUintSize() ;

                    // データフィールドオブジェクトタイプ
                    nObjectSize += GetNumericUintSize() ;

                    // 静止画フィールドサイズ
                    nObjectSize += GetDataFieldSize( cxdataField ) ;

                    // すでに同じ結合を取得せで、追加する
                    if( cxdataField.MergeObj != null && listMergeObj.IndexOf( cxdataField.MergeObj ) < 0 )
                    {
                        // Each merge object is added once, found by IndexOf. Three cells sharing
                        // one merge object give a single entry.
                        listMergeObj.Add( cxdataField.MergeObj ) ;
                    }
                }
            }

            // The URL string comes after all the cells.
            nObjectSize += GetStringSize( cxList.Url ) ;
            // Reserved long, written as 0 by ListWrite.
            nObjectSize += GetNumericLongSize() ; //reserved
            // Count of merge entries.
            nObjectSize += GetNumericUintSize(); // オフセットに対するデータの数
            // Four short values per merge entry, so two distinct merges add eight short sizes.
            nObjectSize += GetNumericShortSize() * 4 * listMergeObj.Count ; // オフセットに対するデータ

            // ListWrite writes this total as the list's size prefix.
            return ( nObjectSize ) ;
        }

        #endregion

        #region ListWrite

        /// <summary>
        /// オブジェクト(CxList)をファイルに書き込みます。
        /// </summary>
        /// <param name="cxList">オブジェクト(CxList)情報</param>
        private void ListWrite( CxList cxList )
        {
            // オブジェクト全体のサイズ
            NumericWriteUint( GetListSize( cxList ) ) ;

            // 基本オブジェクト情報
            TextWrite( cxList ) ;

            // オブジェクトバージョン
            NumericWriteUint( CRLIST_OBJECT_VERSION_BIN ) ;

            // COLUMNS
            NumericWriteShort( cxList.Columns ) ;

            // ROWS
            NumericWriteShort( cxList.Rows ) ;

            // DATE_FIELD_NO
            NumericWriteUint( cxList.FieldNo ) ;

            // データフィールド
            ArrayList listMergeObj = new ArrayList() ;
            // Cells are written row by row, columns inside rows, so a reader gets them in that
            // order.
            short c, r ;
            CxDataField cxDataField ;
            // Row index runs over Rows.
            for( r = 0 ; r < cxList.Rows ; r++ )
            {
                // Column index runs over Columns.
                for( c = 0 ; c < cxList.Columns ; c++ )
                {
                    // GetCellData takes the column first and the row second.
                    cxDataField = cxList.GetCellData( c , r ) ;
                    // Each cell goes through CxObjectWrite, so it is stored with its own type code
                    // and a full data-field record.
                    CxObjectWrite( cxDataField ) ;

                    // すでに同じ結合を取得せで、追加する
                    if( cxDataField.MergeObj != null && listMergeObj.IndexOf( cxDataField.MergeObj ) < 0 )
                    {
                        // Distinct merge objects are kept in the order first met while scanning
                        // row by row. That order decides how the merge entries are written below.
                        listMergeObj.Add( cxDataField.MergeObj ) ;
                    }
                }
            }

            // The URL string and a reserved long of 0 follow the last cell.
            StringWrite( cxList.Url ) ;
            // Reserved long of 0.
            NumericWriteULong( 0 ) ;
            
            // オフセットに対するデータの数
            int nCount = listMergeObj.Count;
            // The number of distinct merge objects found while writing the cells.
            NumericWriteUint( nCount ) ;
            // Writes Column, Row, MergeColumn and MergeRow of each merge object as shorts. The
            // cast to CxDataField requires every MergeObj to be a data field.
            for( int i = 0 ; i < nCount ; i++ ) 
            {
                // The cast to CxDataField happens here, one merge object at a time.
                CxDataField obj = ( CxDataField )listMergeObj[i] ;
                NumericWriteShort( obj.Column ) ;
                NumericWriteShort( obj.Row ) ;
                NumericWriteShort( obj.MergeColumn ) ;
                // After the last merge entry the list record ends. The next thing in the stream is
                // the next list entry.
                NumericWriteShort( obj.MergeRow ) ;
            }
        }

        #endregion

        #region GroupWrite

        /// <summary>
        /// オブジェクト(CxGroup)をファイルに書き込みます。
        /// </summary>
        /// <param name="cxGroup">オブジェクト(CxGroup)情報</param>
        private void GroupWrite( CxGroup cxGroup )
        {
            // オブジェクト全体のサイズ
            NumericWriteUint( GetGroupSize( cxGroup ) ) ;

            // 基本オブジェクト情報
            ObjectWrite( cxGroup ) ;

            // オブジェクトバージョン
            NumericWriteUint( CRGROUP_OBJECT_VERSION_BIN ) ;

            // 所属オブジェクトリスト
            ObjectListWrite( cxGroup.ObjectList ) ;
        }

        #endregion

        #region GetGroupSize

        /// <summary>
        /// オブジェクト(CxGroup)のサイズを取得します。
        /// </summary>
        /// <param name="cxGroup">オブジェクト(CxGroup)情報</param>
        /// <returns>サイズ</returns>
        private int GetGroupSize( CxGroup cxGroup )
        {
            // A group record is the object base, a version and a complete nested object list. The
            // list is sized through GetObjectListSize, which recurses into child groups, so a
            // group's size includes every descendant.
            int nObjectSize = 0 ;

            // オブジェクト全体のサイズ
            nObjectSize += GetNumericUintSize() ;

            // 基本オブジェクト情報
            nObjectSize += GetObjectSize( cxGroup ) ;

            // オブジェクトバージョン
            nObjectSize += GetNumericUintSize() ;

            // 所属オブジェクトリスト
            nObjectSize += GetObjectListSize( cxGroup.ObjectList ) ;

            // GroupWrite writes this total before the nested object record and child list.
            return ( nObjectSize ) ;
        }

        #endregion
    }
}
