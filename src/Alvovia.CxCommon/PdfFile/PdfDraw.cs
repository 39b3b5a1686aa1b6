/*
 * Renders the first page of one or more form objects into a single PDF page stream. Init binds the
 * source object, page, writer and a new stream, and it must run before either Draw. Draw then
 * paints a background box and walks the visible layers from the topmost opaque one. Each visible
 * object goes to a per-type routine that sets line, fill, colour and font state on the shared
 * stream before it emits shapes, bars, QR modules, images, table cells or positioned words. Those
 * settings stay on the stream, so each routine sets what it draws with just before drawing, and
 * GraphicStack/GraphicPop pairs keep scale, clipping and rotation inside one layer or object. The
 * multi-object Draw swaps the source through the private Init while keeping the same stream, so
 * the listed objects are overlaid beneath this instance's own object.
 */
using System;
using System.IO;
using System.Drawing;
using System.Collections.Generic;
using System.Text;
using System.Windows.Forms;
using Alvovia.CxCommon.Fed;
using Alvovia.CxCommon.Fed.Object;
using Alvovia.CxCommon.Draw;
using Alvovia.CxCommon.Draw.Text;
using Alvovia.CxCommon.Barcode;
using Alvovia.CxCommon.Util;
using Alvovia.CxCommon.PdfFile.Lib;
using Alvovia.CxCommon.ExtChar;
using Alvovia.CxCommon.Control.Edit;

namespace Alvovia.CxCommon.PdfFile {
    /// <summary>
    /// PDF出力　オブジェクト描画クラス
    /// </summary>
    internal class PdfDraw {
    private const double POINT_ONE = 20000d;
    /// <summary>
    /// Number of samples taken per spline segment in DrawCxPoly. It also sets the per-point slot
    /// count of that method's point buffer, which is this value plus one.
    /// </summary>
    private const int POLY_SPLINE_HOKAN = 20;

    /// <summary>
    /// Print scale handed to DrawScale at the start of every layer. Each Init overwrites it from
    /// the first printer entry, so the initial 100 holds only until Init runs.
    /// </summary>
    private int scale = 100;
    /// <summary>
    /// Source of the pages and layers being drawn. Draw reads only its first page, and the
    /// multi-object Draw swaps it temporarily and then restores it.
    /// </summary>
    private CxFedObject fedObject = null;
    /// <summary>
    /// Target of every drawing call. The public Init creates it from cPage, and in the multi-object
    /// Draw it is shared by all object sources, which therefore draw into one page.
    /// </summary>
    private PdfStream stream = null;
    /// <summary>
    /// Output page. Its Width and Height size the background box, and it supplies the stream.
    /// </summary>
    private CPage cPage = null;
    /// <summary>
    /// Screen Graphics used for font metrics, line heights and fixed-pitch checks in DrawCxText. It
    /// is created in the constructor and disposed only by the finalizer.
    /// </summary>
    private Graphics graphics = null;
    /// <summary>
    /// Writer that supplies the DrawLevel for text layout and the external character tables used by
    /// IsExtChar and DrawExtChar.
    /// </summary>
    private PdfFileWriter pdfFileWriter = null;

    /// <summary>
    /// Shared by every framed image. DrawCxImage resets its direction, line settings, fill and
    /// rectangle before each use; its other fields carry over from earlier use.
    /// </summary>
    private Alvovia.CxCommon.Fed.Object.CxBox dummyBox = new CxBox();
    /// <summary>
    /// Pixel-to-twips converter built from the screen Graphics dpi. Text baselines, vertical glyph
    /// centring and external character offsets all convert through it.
    /// </summary>
    private Alvovia.CxCommon.Util.Calc calc = null;
    /// <summary>
    /// Two text layout engines. DrawCxText uses drawCalcTextLp for layers in Lp mode and
    /// drawCalcText for all others, and Init gives both the same NullBlank setting.
    /// </summary>
    private Alvovia.CxCommon.Draw.DrawText drawCalcText = new DrawText();
    private Alvovia.CxCommon.Draw.DrawText drawCalcTextLp = new DrawTextLp();
    /// <summary>
    /// Scratch box that receives a copy of each text object, so the text's frame and fill are drawn
    /// through DrawCxBox before the characters.
    /// </summary>
    private Alvovia.CxCommon.Fed.Object.CxBox txtBox = new CxBox();
    private bool productFlags = false;
    public bool ProductFlags { get { return productFlags; } set { productFlags = value; } }
    /// <summary>
    /// Descent of the current word's font in screen pixels. DrawCxText writes it for each word, and
    /// DrawExtChar reads it when placing search-font glyphs.
    /// </summary>
    private float descentPixel = 0f;

    // 罫線生成用定数
    private static int DECORATE_LINE_PERCENT = 5;
    /// <summary>
    /// Percentages of the base decoration width in DrawCxText. SEPARATE gives the gap between
    /// double lines and BOLD the width of a bold line; the plain width uses DECORATE_LINE_PERCENT.
    /// </summary>
    private static int DECORATE_LINE_SEPARATE = 15;
    private static int DECORATE_LINE_BOLD = 10;

    /// <summary>
    /// Style bits combined with | for SetFont. DrawCopyright passes BOLD | ITALIC, which is 3,
    /// while text words pass their own font style value.
    /// </summary>
    public static int PDF_FONT_STYLE_NORMAL = 0;
    public static int PDF_FONT_STYLE_BOLD   = 1;
    public static int PDF_FONT_STYLE_ITALIC = 2;

    /// <summary>
    /// Converts radians to hundredths of a degree, so pi gives 18000 and pi / 2 gives 9000.
    /// </summary>
    private int NORMAL_ANGLE(double r) { return (int)(r/3.1415926535*18000.0); }

    /// <summary>
    /// Single-bit masks indexed by bit position 0 to 7. GetModuleCell uses them to test one module
    /// inside a byte of a packed QR row.
    /// </summary>
    private static byte[] BitPos = 
	{
	    0x01, 				// 0 00000001
	    0x02, 				// 1 00000010
	    0x04, 				// 2 00000100
	    0x08, 				// 3 00001000
	    0x10, 				// 4 00010000
	    0x20, 				// 5 00100000
	    0x40, 				// 6 01000000
	    0x80				// 7 10000000
	};
    /// <summary>
    /// The form exists only to obtain a screen Graphics. The Graphics outlives the disposed form,
    /// and its dpi feeds Calc for pixel-to-twips conversion.
    /// </summary>
    public PdfDraw() {
        // The form is created only to obtain a screen Graphics and is disposed once that Graphics
        // has been taken.
        Form obj = new System.Windows.Forms.Form();
        this.graphics = obj.CreateGraphics();
        // Both layout engines are initialised with 100 and measure against the same screen
        // Graphics, so words laid out by either engine use the same device metrics as calc.
        this.drawCalcText.Init(graphics, 100);
        drawCalcText.SetDspGraphics(graphics);
        this.drawCalcTextLp.Init(graphics, 100);
        drawCalcTextLp.SetDspGraphics(graphics);
        obj.Dispose();
        // calc takes the dpi of that Graphics, for example 96 by 96 on a common screen, so
        // pixel-to-twips results depend on the display of the machine running the export.
        calc = new Alvovia.CxCommon.Util.Calc((long)graphics.DpiX, (long)graphics.DpiY, 100);
    }
    /// <summary>
    /// The screen Graphics is released only here.
    /// </summary>
    ~PdfDraw() {
        if ( this.graphics != null ) this.graphics.Dispose();
        this.graphics = null;
    }

    /// <summary>
    /// Takes a new stream from the page. The private overload below only switches the source object
    /// and keeps the current stream.
    /// </summary>
    public void Init(CxFedObject fedObj, PdfFileWriter fileWriter, CPage page, bool nullBlank) {
        // Init must run before Draw, because stream, cPage and pdfFileWriter stay null until it
        // does. Each call gets another stream from the page's NewStream.
        this.fedObject = fedObj;
        this.cPage = page;
        this.stream = cPage.NewStream();
        this.pdfFileWriter = fileWriter;
        this.drawCalcText.NullBlank = nullBlank;
        this.drawCalcTextLp.NullBlank = nullBlank;
        // The print scale is always taken from the first printer entry.
        this.scale = fedObj.PrinterList[0].PrintScale;
    }

    /// <summary>
    /// 用紙枚数に合うように、指定したFEDオブジェクトを初期化する
    /// </summary>
    /// <param name="fedObj"></param>
    /// <param name="nullBlank"></param>
    private void Init(CxFedObject fedObj, bool nullBlank) {
        // This overload leaves stream, cPage and pdfFileWriter untouched, which lets the
        // multi-object Draw change the source mid-page without starting a new stream.
        this.fedObject = fedObj;
        this.drawCalcText.NullBlank = nullBlank;
        this.drawCalcTextLp.NullBlank = nullBlank;
        this.scale = fedObj.PrinterList[0].PrintScale;
    }

    /// <summary>
    /// 透過しない先頭レイヤを取得。-1なら、この用紙枚数には描画オブジェクトなし。
    /// </summary>
    /// <param name="page"></param>
    /// <returns></returns>
    private int GetFirstDrawLayer(CxPage page) {
        // Hidden layers and visible transparent layers are skipped. For layers [opaque,
        // transparent, hidden], index 2 is hidden, index 1 is transparent and index 0 matches, so
        // the result is 0.
        int firstLayer = -1;
        // Scans from the last layer toward the first and stops at the first layer that is visible
        // and opaque; anything below it would be covered, so drawing starts there.
        for ( int i = page.LayerList.Count - 1; i >= 0; i-- ) {
            CxLayer layer = page.LayerList[i];
            if ( layer.VisibleAtPrint && layer.TransparentAtPrint == false ) {
                firstLayer = i;
                break;
            }
        }
        return firstLayer;
    }

    /// <summary>
    /// Pdfへの描画を行う
    /// </summary>
    public EmPdfError Draw() {
        EmPdfError err = EmPdfError.NoError;

        // Only the first page of the source is drawn, whatever the page count.
        CxPage page = fedObject.PageList[0];
        int firstLayer = GetFirstDrawLayer(page);
        // With no opaque layer, every layer is drawn from the first. A page without layers is
        // reported as NoPage.
        if ( firstLayer == -1 ) {
            if ( page.LayerList.Count == 0 ) {
                return EmPdfError.NoPage;
            }
            // 透過しないレイヤがない場合は、先頭レイヤから描画する。
            firstLayer = 0;
        }
        // BeginDraw opens drawing on the stream and is paired with EndDraw at the end. The NoPage
        // return for a layer-less page happens before it, so nothing is opened then.
        stream.BeginDraw(false);

        //---> 白色の背景の作成
        if ( page.LayerList[firstLayer].TransparentAtPrint == false &&
             page.LayerList[firstLayer].VisibleAtPrint ) {
            // The background takes the BackColor of the layer where drawing starts. For a page
            // 10000 wide, the box runs from -20000 to 30000 across.
            stream.SetBackColor(page.LayerList[firstLayer].BackColor);
            // Pattern 13 with the frame off is the same setting that every pre-fill in this class
            // uses before a shape's real pattern is drawn.
            stream.SetFillPattern(13);
            stream.SetFrame(false);
            // The background box is 20000 larger than the page on every side, so the page edges
            // are always covered.
            err = stream.DrawBox(-20000, -20000, (int)(cPage.Width + 40000), (int)(cPage.Height + 40000));
        }
        //<--- 白色の背景の作成

        //---> 各レイヤの描画
        for ( int j = firstLayer; j < fedObject.PageList[0].LayerList.Count; j++ ) {
            CxLayer layer = fedObject.PageList[0].LayerList[j];
            if ( !layer.VisibleAtPrint ) continue;
            //---> 実際の描画
            EmPdfError layerErr = this.Draw(layer);
            // A layer error is recorded only when no earlier step has failed, so the background
            // box's error takes precedence over any layer's error.
            if ( err == EmPdfError.NoError ) err = layerErr;
        }
        //<--- 各レイヤの描画
        if ( err != EmPdfError.NoError ) {
            return err;
        }

        //---> 著作権の描画
        if ( (((int)fedObject.Header.ProductFlags & 0x01) > 0) || productFlags ) {
            DrawCopyright();
        }
        //<--- 著作権の描画

        stream.EndDraw();
        return err;
    }

    /// <summary>
    /// 複数のFEDオブジェクトによるPdfへの並行描画を行う。
    /// 編集・印刷の各ボックスが切り替わる時、この関数が使われる。
    /// </summary>
    public EmPdfError Draw(List<CxFedObject> fedObjList, List<bool> nullBlankList) {
        // The opaque-layer search starts with this instance's own object, which is drawn last and
        // so lies on top. The listed objects are searched from the last back only if the own
        // object has no opaque layer.
        EmPdfError err = EmPdfError.NoError;

        // 下送り時の、白色ボックスやページ印刷レイヤなどは、最終用紙で決める必要あり。
        int fedObjectIndex = -1;
        int firstLayer = GetFirstDrawLayer(fedObject.PageList[0]);
        CxLayer layer = null;
        if ( firstLayer == -1 ) {
            // fedObjectIndex is the first listed object to draw. When the opaque layer belongs to
            // the own object, it is set to Count, so the loop over the list draws nothing.
            fedObjectIndex = fedObjList.Count - 1;
            for ( ; fedObjectIndex >= 0; fedObjectIndex-- ) {
                firstLayer = GetFirstDrawLayer(fedObjList[fedObjectIndex].PageList[0]);
                if ( firstLayer > -1 ) {
                    break;
                }
            }
            // When no object has an opaque layer, every listed object and the own object are drawn
            // from their layer 0, and the background test uses the first listed object's layer 0.
            if ( firstLayer == -1 ) {
                fedObjectIndex = 0;
                firstLayer = 0;
            }
            layer = fedObjList[fedObjectIndex].PageList[0].LayerList[firstLayer];
        } else {
            layer = fedObject.PageList[0].LayerList[firstLayer];
            fedObjectIndex = fedObjList.Count;
        }
        stream.BeginDraw(false);

        //---> 白色の背景の作成
        if ( layer.TransparentAtPrint == false && layer.VisibleAtPrint ) {
            stream.SetBackColor(layer.BackColor);
            stream.SetFillPattern(13);
            stream.SetFrame(false);
            err = stream.DrawBox(-20000, -20000, (int)(cPage.Width + 40000), (int)(cPage.Height + 40000));
        }
        //<--- 白色の背景の作成

        //---> 各レイヤの描画
        CxFedObject orgFedObject = fedObject;
        // Only drawCalcText's NullBlank is saved. The private Init later writes it back into both
        // engines along with the original source.
        bool orgNullBlank = drawCalcText.NullBlank;
        // Example: with three listed objects and the opaque layer at index 2 of object 1, object 0
        // is skipped, object 1 draws layers 2 onward, and object 2 draws from layer 0. Then,
        // because firstLayer was reset to 0, the own object also draws from layer 0.
        for ( int i = fedObjectIndex; i < fedObjList.Count; i++ ) {
            CxFedObject fedObj = fedObjList[i];
            // Swaps the source object and blank mode without creating a new stream, so every
            // object draws into the same page.
            this.Init(fedObj, nullBlankList[i]);
            for ( int j = firstLayer; j < fedObj.PageList[0].LayerList.Count; j++ ) {
                CxLayer localLayer = fedObj.PageList[0].LayerList[j];
                if ( !localLayer.VisibleAtPrint ) continue;
                //---> 実際の描画
                EmPdfError layerErr = this.Draw(localLayer);
                if ( err == EmPdfError.NoError ) err = layerErr;
            }
            // Only the object where the opaque layer was found starts partway; the ones after it
            // are drawn from layer 0.
            firstLayer = 0;
        }
        // 元のFEDオブジェクトに戻す。
        Init(orgFedObject, orgNullBlank);
        //<--- 各レイヤの描画
        for ( int i = firstLayer; i < fedObject.PageList[0].LayerList.Count; i++ ) {
            // firstLayer still holds the opaque index here only when the list loop never ran,
            // which is the case where the opaque layer belongs to this object.
            CxLayer localLayer = fedObject.PageList[0].LayerList[i];
            if ( !localLayer.VisibleAtPrint )
                continue;
            EmPdfError layerErr = this.Draw(localLayer);
            if ( err == EmPdfError.NoError ) err = layerErr;
        }

        // As in the single Draw, any error returns before the stamp and EndDraw.
        if ( err != EmPdfError.NoError ) {
            return err;
        }

        //---> 著作権の描画
        if ( (((int)fedObject.Header.ProductFlags & 0x01) > 0) || productFlags ) {
            DrawCopyright();
        }
        //<--- 著作権の描画

        stream.EndDraw();
        return err;
    }

    private void DrawCopyright() {
        // Paired with GraphicPop at the end of the method. The unit is also saved and restored by
        // hand, because it is set on the stream's control rather than in the graphics state.
        stream.GraphicStack();

        Alvovia.CxCommon.Util.EmUnit orgUnit = stream.GetControl().Unit;
        // The stamp is positioned in 1/100 mm, so 700 is 7 mm; the caller's unit is restored
        // afterwards.
        stream.GetControl().Unit = Alvovia.CxCommon.Util.EmUnit.Mm100;
        stream.SetRenderingMode(EmPdfTextRendering.Fill);
        string fontName1 = "ＭＳ ゴシック";
        string fontName2 = "ＭＳ 明朝";
        string fontName3 = "Arial";
        string fontName4 = "Arial Black";
        string fontName5 = "Segoe Condensed";
        string fontName6 = "FixedSys";
        string[] fonts = new string[] { fontName1, fontName2, fontName3, fontName4, fontName5, fontName6 };
        // The first font name not yet in the embedding table is chosen. If all of them are already
        // there, the loop never breaks and index 0 is used.
        int fontIndex = 0;
        for ( int i = 0; i < fonts.Length; i++ ) {
            if ( stream.GetControl().EmbeddingFontTable.ContainsKey(fonts[i]) == false ) {
                fontIndex = i;
                break;
            }
        }
        // Size is given in 1/100 point, so 10 * 100 is 10 pt.
        stream.SetFont(fonts[fontIndex], PDF_FONT_STYLE_BOLD | PDF_FONT_STYLE_ITALIC, 10 * 100, false);
        stream.SetTextColor(Color.FromArgb(0, 0, 0));
        // Both strings come from the resource table. The third line adds the current local time
        // from DateTime.Now.ToString, so its format follows the machine's culture.
        StringTable stringTable = new StringTable();
        string copyRight = stringTable.GetString("Alvovia.CxCommon.Copyright");
        string versionText = stringTable.GetString("Alvovia.CxCommon.Version");
        // Each line steps 3.5 mm right and 7 mm down, placing the three lines at (7, 7), (10.5,
        // 14) and (14, 21) mm.
        stream.DrawText(700, 700, copyRight);
        stream.DrawText(1050, 1400, versionText);
        stream.DrawText(1400, 2100, "Data-Time:" + DateTime.Now.ToString());
        stream.GetControl().Unit = orgUnit;

        stream.GraphicPop();
    }

    /// <summary>
    /// 各レイヤの描画
    /// </summary>
    /// <param name="layer"></param>
    /// <returns></returns>
    private EmPdfError Draw(CxLayer layer) {
        // The first object error is returned, after the graphics state pushed below has been
        // restored.
        EmPdfError ret = EmPdfError.NoError;

        CxPage page = layer.Page;

        //---> スケール値設定
        stream.GraphicStack();
        // The push just above saves the state before DrawScale, and the final GraphicPop restores
        // it, so the scale, clipping and offsets stay within this one layer.
        stream.DrawScale(scale);
        //<--- スケール値設定
        //---> クリッピング設定
        bool useClip = (page.LeftMargin != 0)
                    || (page.TopMargin != 0)
                    || (page.RightMargin != 0)
                    || (page.BottomMargin != 0);
        // Clipping is used only when at least one margin is non-zero. A page with all margins at
        // zero draws unclipped and pushes no second state.
        if ( useClip ) {
            // In landscape, paper width and length swap before the printable area inside the
            // margins is computed.
            long pw = (page.Orientation == EmOrientation.Vertical ? page.PaperWidth : page.PaperLength);
            long pl = (page.Orientation == EmOrientation.Vertical ? page.PaperLength : page.PaperWidth);
            // Example: portrait paper 11906 by 16838 with margins of 500 on every side clips to
            // origin (500, 500) with size 10906 by 15838.
            stream.DrawClippingRect(
                (int)page.LeftMargin,
                (int)page.TopMargin,
                (int)(pw - page.LeftMargin - page.RightMargin),
                (int)(pl - page.TopMargin - page.BottomMargin));
            // This second push is undone by the GraphicPop under useClip below, and the outer pop
            // follows it, so the two pops mirror the two pushes.
            stream.GraphicStack();
        }
        //<--- クリッピング設定

        //---> オフセット値を設定
        if ( page.OffsetX != 0 || page.OffsetY != 0 ) {
            // The page offset is set first and then the layer offset. Each is skipped when both of
            // its coordinates are zero.
            stream.SetOffset(page.OffsetX, page.OffsetY);
        }
        if ( layer.OffsetX != 0 || layer.OffsetY != 0 ) {
            stream.SetOffset(layer.OffsetX, layer.OffsetY);
        }
        //<--- オフセット値を設定

        //--->各オブジェクトの描画
        foreach ( CxObject obj in layer.ObjectList ) {
            // Hidden objects are skipped without touching ret. A hidden group is skipped as a
            // whole, because its children are reached only through DrawCxGroup.
            if ( !obj.Visible ) continue;
            // Stops at the first object that fails, but still pops the graphics state below.
            if ( ret == EmPdfError.NoError ) {
                ret = Draw(obj);
            }
            if ( ret != EmPdfError.NoError ) {
                break;
            }
        }
        //<--- 各オブジェクトの描画

        //---> クリッピング復元
        if ( useClip ) {
            stream.GraphicPop();
        }
        //<--- クリッピング復元

        stream.GraphicPop();
        return ret;
    }


    /// <summary>
    /// オブジェクトの種類に合ったDRAW
    /// </summary>
    /// <param name="obj"></param>
    /// <returns></returns>
    private EmPdfError Draw(CxObject obj) {
        EmPdfError ret = EmPdfError.NoError;

        // Any type not listed falls to default and draws nothing, returning NoError. Line and Poly
        // share CxPolygon but differ: Line draws the first two points with arrow heads, while Poly
        // draws the whole outline.
        switch ( obj.ObjectType ) {
            case EmObjectType.RoundBox:
                return DrawCxRoundBox((CxRoundBox)obj);
            case EmObjectType.Circle:
                return DrawCxCircle((CxCircle)obj);
            case EmObjectType.Arc:
                return DrawCxArc((CxArc)obj);
            case EmObjectType.Poly:
                return DrawCxPoly((CxPolygon)obj);
            case EmObjectType.Line:
                return DrawCxLine((CxPolygon)obj);
            case EmObjectType.Barcode:
            case EmObjectType.BarcodeField:
                return DrawCxBarcode((CxBarcode)obj);
            case EmObjectType.QR:
            case EmObjectType.QRField:
                return DrawCxQr((CxQR)obj);
            case EmObjectType.Text:
            case EmObjectType.Label:
            case EmObjectType.LabelField:
            case EmObjectType.Data:
            case EmObjectType.DataField:
                return DrawCxText((CxText)obj);
            case EmObjectType.Image:
            case EmObjectType.ImageField:
                return DrawCxImage((CxImage)obj);
            case EmObjectType.List:
                return DrawCxList((CxList)obj);
            case EmObjectType.Group:
                return DrawCxGroup((CxGroup)obj);
            default:
                break;
        }

        return ret;
    }

    private EmPdfError DrawCxRoundBox(CxRoundBox obj) {
        // RoundSize becomes the corner radius handed to DrawBox, while a plain box passes 0 and so
        // gets square corners and, for solid lines, a miter join.
        return DrawCxBox((CxBox)obj, obj.RoundSize);
    }

    private EmPdfError DrawCxBox(CxBox obj) {
        return DrawCxBox(obj, 0);
    }

    /// <summary>
    /// Every box-like object ends here: text frames, list cell fills, image frames and table
    /// outlines. An optional pre-fill is followed by the real draw, and the state set here stays on
    /// the stream afterwards.
    /// </summary>
    private EmPdfError DrawCxBox(CxBox obj, long roundSize) {

        stream.SetLineJoin(1); // para join style
        // A miter join is used only for solid square corners; dashed or rounded boxes keep the
        // round join set above.
        if ( obj.LineStyle == EmLineStyle.Solid && roundSize == 0 ) {
            stream.SetLineJoin(0); // miter join style
        }
        stream.SetLineCap(1); // Round squared cap style

        // ConvertFillPattern maps the object's pattern onto the stream's numeric codes, and those
        // codes decide whether a pre-fill is drawn.
        int fillPattern = PdfStream.ConvertFillPattern(obj.FillPattern);
        bool draw = false;
        // Gray patterns 2 to 7 are first underlaid with the back colour unless Transparent is 100,
        // and patterns 8 to 12 always are, so the pattern drawn next lies over the object's own
        // background.
        switch ( fillPattern ) {
            case 2:// FillPattern.Gray10
            case 3:// FillPattern.Gray20
            case 4:// FillPattern.Gray30
            case 5:// FillPattern.Gray40
            case 6:// FillPattern.Gray50
            case 7:// FillPattern.Gray60
                if ( obj.Transparent != 100 ) {	// 背景色との割合が 100％　以下なら
                    draw = true;			// 塗り潰しのために矩形を描く
                }
                break;
            case 8:
            case 9:
            case 10:
            case 11:
            case 12:
                draw = true;
                break;
            default:
                break;
        }
        // This pre-fill has no frame and uses the same rectangle and rounding as the final draw.
        if ( draw ) {
            stream.SetBackColor(obj.BackColor);
            stream.SetFrame(false);
            stream.SetFillPattern(13);
            stream.DrawBox((int)obj.StartX, (int)obj.StartY, (int)obj.Width, (int)obj.Height, (uint)roundSize);
        }

        // All line, fill and colour state is set again, because a pre-fill has already changed the
        // back colour, frame and pattern.
        stream.SetLineWidth((int)obj.LineWidth);
        stream.SetLineStyle(obj.LineStyle);
        stream.SetLineColor(obj.LineColor);
        stream.SetFillPattern(fillPattern);
        stream.SetBackColor(obj.BackColor);
        stream.SetForeColor(obj.FillColor);
        stream.SetFrame(obj.Frame);
        return stream.DrawBox((int)obj.StartX, (int)obj.StartY, (int)obj.Width, (int)obj.Height, (uint)roundSize);
    }

    private EmPdfError DrawCxCircle(CxCircle obj) {

        stream.SetLineJoin(1); // para join style
        stream.SetLineCap(1); // round cap style

        // Each radius is the distance from the start corner to the centre, and the centre handed
        // to the stream is start plus radius. Example: start (100, 200) and centre (400, 350) give
        // radii 300 and 150 and a centre of (400, 350).
        long radiusX = Math.Abs(obj.CenterX - obj.StartX);
        long radiusY = Math.Abs(obj.CenterY - obj.StartY);

        int fillPattern = PdfStream.ConvertFillPattern(obj.FillPattern);
        bool draw = false;
        // The pre-fill rule is the same as in DrawCxBox: patterns 2 to 7 need Transparent other
        // than 100, and 8 to 12 are always pre-filled.
        switch ( fillPattern ) {
            case 2:
            case 3:
            case 4:
            case 5:
            case 6:
            case 7:
                if ( obj.Transparent != 100 ) {
                    draw = true;
                }
                break;
            case 8:
            case 9:
            case 10:
            case 11:
            case 12:
                draw = true;
                break;
            default:
                break;
        }
        if ( draw ) {
            stream.SetBackColor(obj.BackColor);
            stream.SetFrame(false);
            stream.SetFillPattern(13); // white brush
            stream.DrawCircle((int)(obj.StartX + radiusX), (int)(obj.StartY + radiusY), (int)radiusX, (int)radiusY);
        }
        stream.SetLineWidth((int)obj.LineWidth);
        stream.SetLineStyle(obj.LineStyle);
        stream.SetLineColor(obj.LineColor);
        stream.SetFillPattern(fillPattern);
        stream.SetBackColor(obj.BackColor);
        stream.SetForeColor(obj.FillColor);
        stream.SetFrame(obj.Frame);
        return stream.DrawCircle((int)(obj.StartX + radiusX), (int)(obj.StartY + radiusY), (int)radiusX, (int)radiusY);
    }

    private EmPdfError DrawCxArc(CxArc obj) {

        // 開始角度と、終了角度が同じ場合、0が代入されている（0～360が描画される）。
        if (obj.StartAngle == obj.EndAngle) {
            // Equal angles draw a full ellipse through DrawCxCircle, whatever the ArcType is, so a
            // pie or chord with equal angles has no straight sides.
            return DrawCxCircle((CxCircle)obj);
        }

        // Angles are in hundredths of a degree. Adding 2250 before dividing by 4500 rounds to the
        // nearest 45 degrees: 4600 gives 6850 / 4500 = 1, which is 4500, while 9000 gives 11250 /
        // 4500 = 2, which is 9000 again.
        long start = ((obj.StartAngle + 2250) % 36000) / 4500; // ４５度単位で切り捨て
        long end = ((obj.EndAngle + 2250) % 36000) / 4500;
        start *= 4500;
        end *= 4500;
        // Only when both angles already sit exactly on a 45-degree step does the Bezier path in
        // DrawCxArcOld get used; any other angle goes through the polygon outline below.
        if ( start == obj.StartAngle && end == obj.EndAngle ) {
            // キリが良い時は、ベジェ曲線
            return DrawCxArcOld(obj);
        } else {
            // The path, polygon and pen are disposed when the using block ends, which is after
            // DrawCxPoly has drawn the outline.
            using ( System.Drawing.Drawing2D.GraphicsPath path = new System.Drawing.Drawing2D.GraphicsPath() )
            using ( CxPolygon oval = new CxPolygon() )
            using ( System.Drawing.Pen pen = new Pen(Color.Black, 1.0f) ) {
                //
                // ベジェ曲線（DrawCxArcOld　参照）では、任意の角度を指定できない。
                // そのため、Widen を使用し、指定した角度での多角形を作成して描画する。
                //
                float end_f = (float)(obj.EndAngle) / 100.0f;
                // The sweep runs from the end angle to the start angle. With start 90 and end 45
                // it is 45; with start 45 and end 90 it wraps to 360 - 90 + 45 = 315.
                float spn = (float)(obj.StartAngle) / 100.0f;
                if ( spn <= end_f ) {
                    spn = 360.0f - end_f + spn;
                } else {
                    spn -= end_f;
                }
                // The arc is laid out in pixels at a fixed 600 dpi so that Widen works on a fine
                // grid, and the points are converted back to twips when they are added.
                int customScale = 600;
                Calc arcCalc = new Calc((long)customScale, (long)customScale, 200);
                Rectangle rect = obj.GetRectangle();
                // AddArc takes degrees, starting at end_f and sweeping spn in GDI+ angle order.
                // The twips rectangle is converted to 600 dpi pixels first, so the path is built
                // on that grid.
                path.AddArc(arcCalc.TwipsToPixel(rect), end_f, spn);

                // Widen replaces the arc with the outline of a one-pixel pen stroke. The polygon
                // therefore runs along the stroke's edge instead of being a bare centre line.
                path.Widen(pen);
                PointF[] pts = path.PathData.Points;
                // Widen yields a closed outline that comes back near its beginning. The loop stops
                // once the next point lies within one pixel of the current one on both axes, so
                // only the first run of outline points is kept.
                for ( int i=0; i < pts.Length; i++ ) {
                    // Point.Ceiling rounds each coordinate up before the point goes back to twips.
                    // The same rounding is used for the nearness test, so stopping depends on
                    // whole pixels.
                    oval.AddPoint(arcCalc.PixelToTwips(Point.Ceiling(pts[i])));
                    if ( i + 1 == pts.Length ) break;
                    Point p1 = Point.Ceiling(pts[i]);
                    Point p2 = Point.Ceiling(pts[i + 1]);
                    if ((p1.X == p2.X || p1.X == p2.X - 1 || p1.X == p2.X + 1)
                            && (p1.Y == p2.Y || p1.Y == p2.Y -1 || p1.Y == p2.Y + 1)) {
                        break;
                    }
                }
                // Arc keeps the points as an open line and Chord closes them as a polygon. Any
                // other ArcType leaves PolyType at the polygon's default.
                switch ( obj.ArcType ) {
                    case EmArcType.Arc:
                        oval.PolyType = EmPolyType.Lines;
                        break;
                    case EmArcType.Chord:
                        oval.PolyType = EmPolyType.Polygon;
                        break;
                    case EmArcType.Pie:
                        // A pie closes through the centre of the bounding rectangle, while a chord
                        // closes straight between its two ends.
                        oval.AddPoint(new Point(rect.X + rect.Width / 2, rect.Y + rect.Height / 2));
                        oval.PolyType = EmPolyType.Polygon;
                        break;
                }

                // The outline takes the arc's line, fill, back colour and frame settings before
                // DrawCxPoly applies its own pre-fill rule and draw.
                oval.LineColor = obj.LineColor;
                oval.LineStyle = obj.LineStyle;
                oval.LineWidth = obj.LineWidth;
                oval.FillPattern = obj.FillPattern;
                oval.FillColor = obj.FillColor;
                oval.BackColor = obj.BackColor;
                oval.Frame = obj.Frame;
                return this.DrawCxPoly(oval);
            }
        }
    }

    /// <summary>
    /// Reached only when both angles are multiples of 45 degrees. The original angles are handed to
    /// DrawArc along with the centre and radii, computed as in DrawCxCircle.
    /// </summary>
    private EmPdfError DrawCxArcOld(CxArc obj) {


        stream.SetLineJoin(1); // round join style
        stream.SetLineCap(1); // projecting cap style
        // The arc type is set before both DrawArc calls, so the pre-fill and the outline close in
        // the same way.
        stream.SetArcType(obj.ArcType);

        long radiusX = Math.Abs(obj.CenterX - obj.StartX);
        long radiusY = Math.Abs(obj.CenterY - obj.StartY);

        int fillPattern = PdfStream.ConvertFillPattern(obj.FillPattern);
        bool draw = false;
        switch ( fillPattern ) {
            case 2:
            case 3:
            case 4:
            case 5:
            case 6:
            case 7:
                if ( obj.Transparent != 100 ) {
                    draw = true;
                }
                break;
            case 8:
            case 9:
            case 10:
            case 11:
            case 12:
                draw = true;
                break;
            default:
                break;
        }
        if ( draw ) {
            stream.SetBackColor(obj.BackColor);
            stream.SetFrame(false);
            stream.SetFillPattern(13); // white brush
            stream.DrawArc((int)(obj.StartX + radiusX), (int)(obj.StartY + radiusY), (int)radiusX, (int)radiusY, (int)obj.StartAngle, (int)obj.EndAngle);
        }

        stream.SetLineWidth((int)obj.LineWidth);
        stream.SetLineStyle(obj.LineStyle);
        stream.SetLineColor(obj.LineColor);
        stream.SetFillPattern(fillPattern);
        stream.SetBackColor(obj.BackColor);
        stream.SetForeColor(obj.FillColor);
        stream.SetFrame(obj.Frame);
        return stream.DrawArc((int)(obj.StartX + radiusX), (int)(obj.StartY + radiusY), (int)radiusX, (int)radiusY, (int)obj.StartAngle, (int)obj.EndAngle);
    }

    private EmPdfError DrawCxPoly(CxPolygon obj) {
        if ( !obj.Visible ) {
            return EmPdfError.NoError;
        }
        EmPdfError ret = EmPdfError.NoError;

        // ポイント配列の倍率（曲線はスプライン補間分）
        long pointScale = 0;
        // For a PolyType outside these four, pointScale stays 0, the buffer is empty, and neither
        // draw switch below emits anything, so the result is NoError.
        switch ( obj.PolyType ) {
            case EmPolyType.Lines:
            case EmPolyType.Polygon:
                pointScale = 1;
                break;
            case EmPolyType.Curve:
            case EmPolyType.CloseCurve:
                pointScale = POLY_SPLINE_HOKAN + 1;
                break;
        }
        // Curves reserve POLY_SPLINE_HOKAN + 1 = 21 slots per source point; for example, 3 points
        // of a curve make (3 + 1) * 21 = 84 slots.
        Point[] points = new Point[(obj.Count + 1) * pointScale];
        long realCount = 0;		// スプライン近似して描画する点数

        switch ( obj.PolyType ) {
            case EmPolyType.Lines:
            case EmPolyType.Polygon:
                // Lines and Polygon copy the points one to one and later draw obj.Count of them;
                // realCount is left at 0 and is not used for them.
                for ( int j = 0; j < obj.Count; j++ ) {
                    points[j] = obj.PointArray[j];
                }
                break;
            case EmPolyType.Curve:
            case EmPolyType.CloseCurve:
            {
                // ptList has one spare slot, used only by a CloseCurve for its repeated first
                // point.
                Point[] ptList = new Point[obj.Count + 1];

                long ptCo = obj.Count;
                for ( int j = 0; j < obj.Count; j++ ) {
                    ptList[j] = obj.PointArray[j];
                }
                // A closed curve repeats its first point at the end so that the spline returns to
                // where it started.
                if ( obj.PolyType == EmPolyType.CloseCurve ) {
                    ptList[obj.Count] = obj.PointArray[0];
                    ptCo++;
                }
                // Spline receives ptCo points, which is one more than Count for a closed curve.
                // The sampling below uses the segment count returned by GetNum.
                Spline spline = new Spline(ref ptList, (int)ptCo);
                long num = spline.GetNum();
                Point pt = Point.Empty;
                //  pt_count==2(始点と終点）なら補間しない
                if ( num <= 2 ) {
                    // When GetNum gives 2 or less, the original points are drawn as straight
                    // segments and only obj.Count of them are used.
                    for ( int j = 0; j < obj.Count; j++ ) {
                        points[j] = obj.PointArray[j];
                    }
                    realCount = obj.Count;
                } else {
                    // Each spline segment is sampled 20 times, and the loop includes the final
                    // parameter value of 1.0, so num * 20 + 1 points are drawn.
                    for ( long j = 0; j <= num * POLY_SPLINE_HOKAN; j++ ) {
                        // Example: with num 3 there are 61 samples at parameters 0, 1/60, 2/60 and
                        // so on up to 1. They fit the buffer, which holds at least (Count + 1) *
                        // 21 slots.
                        spline.GetPt((double)j / (double)(num * POLY_SPLINE_HOKAN), ref pt);
                        points[j] = pt;
                    }
                    realCount = num * POLY_SPLINE_HOKAN + 1;
                }
                break;
            }
        }

        // The join, cap and poly type are set once here and serve both passes below.
        stream.SetLineJoin(1);          // para join style
        stream.SetLineCap(1);           // Round squared cap style
        stream.SetPolyType(obj.PolyType);

        int fillPattern = PdfStream.ConvertFillPattern(obj.FillPattern);
        bool draw = false;
        switch ( fillPattern ) {
            case 2:
            case 3:
            case 4:
            case 5:
            case 6:
            case 7:
                if ( obj.Transparent != 100 ) {
                    draw = true;
                }
                break;
            case 8:
            case 9:
            case 10:
            case 11:
            case 12:
                draw = true;
                break;
            default:
                break;
        }
        // Unlike DrawCxBox, this first pass sets the line attributes and turns the frame on rather
        // than off, and it does not set a fill pattern.
        if ( draw ) {
            stream.SetLineWidth((int)obj.LineWidth);
            stream.SetLineStyle(obj.LineStyle);
            stream.SetLineColor(obj.LineColor);
            stream.SetBackColor(obj.BackColor);
            stream.SetFrame(true);
            switch ( obj.PolyType ) {
                case EmPolyType.Lines:
                case EmPolyType.Polygon:
                    ret = stream.DrawPolygon(points, obj.Count);
                    break;
                case EmPolyType.Curve:
                case EmPolyType.CloseCurve:
                    ret = stream.DrawPolygon(points, realCount);
                    break;
            }
        }

        stream.SetLineWidth((int)obj.LineWidth);
        stream.SetLineStyle(obj.LineStyle);
        stream.SetLineColor(obj.LineColor);
        stream.SetFillPattern(fillPattern);
        stream.SetBackColor(obj.BackColor);
        stream.SetForeColor(obj.FillColor);
        stream.SetFrame(obj.Frame);
        // The second pass applies the real pattern and frame setting, and ret ends up holding this
        // pass's result.
        switch ( obj.PolyType ) {
            case EmPolyType.Lines:
            case EmPolyType.Polygon:
                ret = stream.DrawPolygon(points, obj.Count);
                break;
            case EmPolyType.Curve:
            case EmPolyType.CloseCurve:
                ret = stream.DrawPolygon(points, realCount);
                break;
        }
        return ret;
    }

    private EmPdfError DrawCxLine(CxPolygon obj) {
        Point stPos = Point.Empty;
        Point lBaseStPos, lBaseEdPos, lLeftStPos, lLeftEdPos, lRightStPos, lRightEdPos;
        lBaseStPos = lBaseEdPos = lLeftStPos = lLeftEdPos = lRightStPos = lRightEdPos = stPos;
        Point[] ptList = new Point[4];
        int baseAngle = 0;

        // LineStyle None skips both the shaft and the arrow heads.
        if(obj.LineStyle == EmLineStyle.None){
            return EmPdfError.NoError;
        }
        stream.SetLineJoin(0); // miter join style
        stream.SetLineCap(1); // Round squared cap style
        stream.SetLineColor(obj.LineColor);

        //---> 始点
        {
            // GetArrowPoint(1, ...) fills the head geometry for the start point. lRightStPos is
            // never passed to it and stays at Point.Empty.
            obj.GetArrowPoint(1,ref lBaseStPos, ref lBaseEdPos, ref lLeftStPos, ref lLeftEdPos, ref lRightEdPos);
            // Filled heads use a solid style, the default line width, fill pattern 1 and the line
            // colour as fore colour. The open arrow instead strokes two lines at the object's own
            // width.
            switch ( obj.StartArrowStyle ) {
                case EmArrowType.Arrow:{
                    // 矢印打ち
                    stream.SetLineStyle(EmLineStyle.Solid);
                    stream.SetDefaultLineWidth();
                    stream.SetFrame(true);
                    stream.SetForeColor(obj.LineColor);
                    stream.SetFillPattern(1);
                    stream.SetPolyType(EmPolyType.Polygon);
                    // The arrow triangle joins lBaseEdPos, the tip at the first point, and
                    // lLeftStPos.
                    ptList[0] = lBaseEdPos;
                    ptList[1] = new Point(obj.PointArray[0].X, obj.PointArray[0].Y);
                    ptList[2] = lLeftStPos;
                    stream.DrawPolygon(ptList, 3L);
                    break;
                }
                case EmArrowType.OpenArrow:{
                    // 矢印描く
                    stream.SetLineWidth((int)obj.LineWidth);
                    stream.SetLineStyle(EmLineStyle.Solid);
                    stream.DrawLine(
                        lBaseEdPos.X, lBaseEdPos.Y,
                        obj.PointArray[0].X, obj.PointArray[0].Y);
                    stream.DrawLine(
                        lLeftStPos.X, lLeftStPos.Y,
                        obj.PointArray[0].X, obj.PointArray[0].Y);
                    break;
                }
                case EmArrowType.StealthArrow:{
                    // ステルス打ち
                    stream.SetLineStyle(EmLineStyle.Solid);
                    stream.SetDefaultLineWidth();
                    stream.SetFrame(true);
                    stream.SetForeColor(obj.LineColor);
                    stream.SetFillPattern(1);
                    stream.SetPolyType(EmPolyType.Polygon);
                    // The stealth head adds lBaseStPos as a fourth corner ahead of the three used
                    // by the plain arrow.
                    ptList[0] = lBaseStPos;
                    ptList[1] = lBaseEdPos;
                    ptList[2] = new Point(obj.PointArray[0].X, obj.PointArray[0].Y);
                    ptList[3] = lLeftStPos;
                    stream.DrawPolygon(ptList, 4L);
                    break;
                }
                case EmArrowType.DiamondArrow:{
                    // 菱形打ち
                    stream.SetLineStyle(EmLineStyle.Solid);
                    stream.SetDefaultLineWidth();
                    stream.SetFrame(true);
                    stream.SetForeColor(obj.LineColor);
                    stream.SetFillPattern(1);
                    stream.SetPolyType(EmPolyType.Polygon);
                    // The diamond runs from the base through the tip to lLeftStPos and closes
                    // through lLeftEdPos.
                    ptList[0] = lBaseEdPos;
                    ptList[1] = new Point(obj.PointArray[0].X, obj.PointArray[0].Y);
                    ptList[2] = lLeftStPos;
                    ptList[3] = lLeftEdPos;
                    stream.DrawPolygon(ptList, 4L);
                    break;
                }
                case EmArrowType.OvalArrow:{
                    // 円打ち
                    stream.SetLineStyle(EmLineStyle.Solid);
                    stream.SetDefaultLineWidth();
                    stream.SetFrame(true);
                    stream.SetForeColor(obj.LineColor);
                    stream.SetFillPattern(1);
                    // Atan2 is given dx before dy, and 90 degrees is added, to turn the line
                    // direction into the rotation of the oval head.
                    baseAngle = NORMAL_ANGLE( 
                        Math.Atan2(
                            (double)(obj.PointArray[1].X - obj.PointArray[0].X),
                            (double)(obj.PointArray[1].Y - obj.PointArray[0].Y)))
                        + 9000;
                    // lBaseStPos is the centre, and lRightEdPos.X and .Y fill the same argument
                    // slots that the radii take in DrawCxCircle. Example: dx 0 and dy 100 give
                    // NORMAL_ANGLE(0) + 9000 = 9000, while dx 100 and dy 0 give 9000 + 9000 =
                    // 18000.
                    stream.DrawCircle(lBaseStPos.X, lBaseStPos.Y, lRightEdPos.X, lRightEdPos.Y, baseAngle);
                    break;
                }
            }
        }
        //<--- 始点

        //---> 終点
        stPos = ( (int)obj.StartArrowStyle == (int)EmArrowType.NoArrow ) ? new Point(obj.PointArray[0].X,obj.PointArray[0].Y) : new Point(lBaseStPos.X,lBaseStPos.Y);
        // GetArrowPoint overwrites all the ref points, which is why stPos is taken from the
        // start-arrow values before this call.
        obj.GetArrowPoint(2, ref lBaseStPos, ref lBaseEdPos, ref lLeftStPos, ref lLeftEdPos, ref lRightEdPos);
        // The end heads repeat the start cases, but their tip is the second point. The oval head
        // uses the same first-to-second direction as at the start.
        switch(obj.EndArrowStyle){
            case EmArrowType.Arrow:{
                    // 矢印打ち
                    stream.SetLineStyle(EmLineStyle.Solid);
                    stream.SetDefaultLineWidth();
                    stream.SetFrame(true);
                    stream.SetForeColor(obj.LineColor);
                    stream.SetFillPattern(1);
                    stream.SetPolyType(EmPolyType.Polygon);
                    ptList[0] = lBaseEdPos;
                    ptList[1] = new Point(obj.PointArray[1].X, obj.PointArray[1].Y);
                    ptList[2] = lLeftStPos;
                    stream.DrawPolygon(ptList, 3L);
                    break;
                }
            case EmArrowType.OpenArrow:{
                    // 矢印描く
                    stream.SetLineWidth((int)obj.LineWidth);
                    stream.SetLineStyle(EmLineStyle.Solid);
                    stream.SetLineStyle(EmLineStyle.Solid);
                    stream.DrawLine(lBaseEdPos.X , lBaseEdPos.Y ,obj.PointArray[1].X, obj.PointArray[1].Y);
                    stream.DrawLine(lLeftStPos.X , lLeftStPos.Y , obj.PointArray[1].X, obj.PointArray[1].Y);
                    break;
                }
            case EmArrowType.StealthArrow:{
                    // ステルス打ち
                    stream.SetLineStyle(EmLineStyle.Solid);
                    stream.SetDefaultLineWidth();
                    stream.SetFrame(true);
                    stream.SetForeColor(obj.LineColor);
                    stream.SetFillPattern(1);
                    stream.SetPolyType(EmPolyType.Polygon);
                    ptList[0] = lBaseStPos;
                    ptList[1] = lBaseEdPos;
                    ptList[2] = new Point(obj.PointArray[1].X, obj.PointArray[1].Y);
                    ptList[3] = lLeftStPos;
                    stream.DrawPolygon(ptList, 4L);
                    break;
                }
            case EmArrowType.DiamondArrow:{
                    // 菱形打ち
                    stream.SetLineStyle(EmLineStyle.Solid);
                    stream.SetDefaultLineWidth();
                    stream.SetFrame(true);
                    stream.SetForeColor(obj.LineColor);
                    stream.SetFillPattern(1);
                    stream.SetPolyType(EmPolyType.Polygon);
                    ptList[0] = lBaseEdPos;
                    ptList[1] = new Point(obj.PointArray[1].X, obj.PointArray[1].Y);
                    ptList[2] = lLeftStPos;
                    ptList[3] = lLeftEdPos;
                    stream.DrawPolygon(ptList, 4L);
                    break;
                }
            case EmArrowType.OvalArrow:{
                    // 円打ち
                    stream.SetLineStyle(EmLineStyle.Solid);
                    stream.SetDefaultLineWidth();
                    stream.SetFrame(true);
                    stream.SetForeColor(obj.LineColor);
                    stream.SetFillPattern(1);
                    baseAngle = NORMAL_ANGLE(
                        Math.Atan2(
                            (double)(obj.PointArray[1].X - obj.PointArray[0].X),
                            (double)(obj.PointArray[1].Y - obj.PointArray[0].Y)))
                        + 9000;
                    stream.DrawCircle(lBaseStPos.X, lBaseStPos.Y, lRightEdPos.X, lRightEdPos.Y, baseAngle);
                    break;
                }
        }
        // The same applies at the end, using the base returned for point 2.
        Point edPos = (int)obj.EndArrowStyle == (int)EmArrowType.NoArrow ? new Point(obj.PointArray[1].X,obj.PointArray[1].Y) : new Point(lBaseStPos.X,lBaseStPos.Y);
        //<--- 終点

        stream.SetLineJoin(1); // round join style
        // The shaft runs from stPos to edPos. At an arrowed end it stops at the head's base point
        // instead of the tip, and line style, width and colour are reset after the heads changed
        // them.
        stream.SetLineCap(1); // projecting cap style
        stream.SetLineWidth((int)obj.LineWidth);
        stream.SetLineStyle( obj.LineStyle );
        stream.SetLineColor( obj.LineColor );
        return stream.DrawLine( stPos, edPos );
    }

    private EmPdfError DrawCxBarcode(CxBarcode obj) {
        EmPdfError ret = EmPdfError.NoError;

        // Hidden barcodes and those with an input length of zero draw nothing and return NoError.
        if ( !obj.Visible || obj.InputDataLength == 0 ) {
            return ret;
        }
        stream.SetLineStyle(EmLineStyle.Solid);
        stream.SetLineWidth(0);
        stream.DrawLine(0, 0, 0, 0);

        // バー計算用の解像度
        Size dpi = Size.Empty;
        // OutputDpi computes bars directly at 1440000 on both axes, the same figure that the
        // rescale below targets, so those bars need no conversion.
        if ( obj.AdjustType == EmBarAdjustType.OutputDpi ) {
            dpi.Width = 1440000;
            dpi.Height = 1440000;
        } else {
            dpi.Width = (int)obj.layer.PrintDpiX;
            dpi.Height = (int)obj.layer.PrintDpiY;
        }
        // The BarInfo returned for this dpi receives the input text below and is then passed by
        // ref to both BarcodeCalc calls.
        BarInfo barInfo = obj.GetBarinfo(dpi);
        if ( obj.InputData == null ) {
            // Null input is drawn as empty data.
            barInfo.inTextLength = 0;
        } else {
            // The input is copied into a new array, and inTextLength takes InputDataLength rather
            // than the array's length.
            barInfo.inText = new char[obj.InputData.Length];
            obj.InputData.CopyTo(barInfo.inText, 0);
            barInfo.inTextLength = obj.InputDataLength;
        }

        // The count is taken first so the rectangle array can be sized before GetBarRects fills
        // it.
        long barCount = BarcodeCalc.GetBarCount(ref barInfo, false);
        // A count of zero or less draws nothing and returns NoError.
        if ( barCount > 0 ) {
            stream.SetLineStyle(EmLineStyle.Solid);
            stream.SetFillPattern(1);
            stream.SetForeColor(obj.BarcodeColor);
            stream.SetFrame(false);
            barInfo.bars = new Rectangle[barCount];
            BarcodeCalc.GetBarRects(ref barInfo, false);
            for ( int i = 0; i < barCount; i++ ) {
                Rectangle bar = barInfo.bars[i];
                if ( obj.AdjustType != EmBarAdjustType.OutputDpi ) {
                    // When AdjustType is not OutputDpi, bars are computed at the layer's print dpi
                    // and rescaled to the 1440000-per-inch grid that OutputDpi uses directly; for
                    // example, at 600 dpi an x of 6 becomes 6 * 1440000 / 600 = 14400.
                    bar.X = (int)UnitConv.dRound(bar.X * 1440000.0 / dpi.Width);
                    bar.Y = (int)UnitConv.dRound(bar.Y * 1440000.0 / dpi.Height);
                    bar.Width = (int)UnitConv.dRound(bar.Width * 1440000.0 / dpi.Width);
                    bar.Height = (int)UnitConv.dRound(bar.Height * 1440000.0 / dpi.Height);
                }
                // Drawing stops at the first bar that DrawBox rejects, and that error is returned.
                ret = stream.DrawBox(bar);
                if ( ret != EmPdfError.NoError ) {
                    break;
                }
            }
        }
        return ret;
    }

    private EmPdfError DrawCxQr(CxQR obj) {
        EmPdfError ret = EmPdfError.NoError;

        if ( !obj.Visible ) {
            return ret;
        }

        Alvovia.CxCommon.Qrcode.QRLib qrLib = new Alvovia.CxCommon.Qrcode.QRLib();

        CxQR qrObj;
        // 分割印刷のためのデータ設定処理
        if ( obj.Divide || obj.ParentQR.Length > 0 ) {
            // A divided symbol, or a child that names a parent, gets its data through the parent.
            // The split runs once, and SetDataFlg stops later objects from repeating it.
            qrObj = null;

            if ( true == obj.Divide ) {
                qrObj = obj;
            } else {
                // ParentQR is a name looked up in the ObjectList of the same layer.
                qrObj = (CxQR)obj.Layer.ObjectList[obj.ParentQR];
            }

            // 設定済でなければ設定を行う
            if ( true != qrObj.SetDataFlg ) {
                // Only Auto and OneByOne assign child data. Any other DataDivide value still marks
                // the object as set.
                switch ( qrObj.DataDivide ) {
                    case EmDataDivide.Auto:
                        // データの割り当て
                        qrLib.SetChildInfo(qrObj);
                        break;
                    case EmDataDivide.OneByOne:
                        // バイト割り当て
                        qrLib.SetChildInfoOneByOne(qrObj);
                        break;
                    default:
                        break;
                }

                // 設定済みにする
                qrObj.SetDataFlg = true;
            }
        } else {
            // 入力値・固定値指定・アクセスデータの準備
            obj.DivideCount = 0;
            // For an undivided symbol, the divide counters are cleared and FixedData is taken from
            // the file for FileName input, or copied from InputData otherwise.
            obj.DivideSeq = 0;
            obj.FixedDataLength = 0;

            if ( obj.InputDataType == EmDataType.FileName ) {
                // データ種別:ファイル
                obj.FixedData = obj.GetDataFromFile();
            } else if ( obj.InputData != null ) {
                // データ種別:文字列
                obj.FixedData = new byte[obj.InputData.Length];
                Array.Copy(obj.InputData, 0, obj.FixedData, 0, obj.FixedData.Length);
            }
            if ( obj.FixedData != null ) {
                obj.FixedDataLength = obj.FixedData.Length;
            }
        }
        // When there is no data, nothing is drawn and NoError is returned.
        if ( obj.FixedDataLength == 0 ) {
            return ret;
        }

        // ビットマップ配列生成
        Alvovia.CxCommon.Qrcode.QRStruct qrData = new Alvovia.CxCommon.Qrcode.QRStruct();
        // In the divided branch, FixedDataLength is whatever the split left on this object, so a
        // child with no share of the data returns at the check above.
        Alvovia.CxCommon.Qrcode.QRDrawStruct draw;
        draw = new Alvovia.CxCommon.Qrcode.QRDrawStruct();
        draw.dpiX = (int)obj.Layer.PrintDpiX;
        draw.dpiY = (int)obj.Layer.PrintDpiY;
        draw.printerDpiX = (int)obj.Layer.PrintDpiX;
        draw.printerDpiY = (int)obj.Layer.PrintDpiY;

        // SetQRStructData fills both structures from the object, and GetDrawMaskCell returns the
        // final module matrix that is read next.
        qrLib.SetQRStructData(obj, ref qrData, ref draw);
        Alvovia.CxCommon.Qrcode.QROut qrOut = new Alvovia.CxCommon.Qrcode.QROut();
        Alvovia.CxCommon.Qrcode.MaskCell cell = qrOut.GetDrawMaskCell(qrData);
        // The matrix is copied into a byte array of Row by Col, where each row packs eight modules
        // per byte in the order GetModuleCell reads them.
        byte[,] bitPattern = new byte[cell.Row, cell.Col];
        for ( int i=0; i<cell.Row; i++ ) {
            for ( int j=0; j<cell.Col; j++ ) {
                bitPattern[i,j] = cell.GetValue( i, j );
            }
        }


        stream.SetFillPattern(1);
        stream.SetForeColor(obj.BarcodeColor);
        stream.SetFrame(false);
        // Module size is the object width divided evenly by the module count, with integer
        // truncation. Both loops use cell.Row, so the symbol is drawn as Row by Row modules.
        int lMod = (int)(obj.Width / cell.Row);
        // Example for lMod: Width 14400 with 25 modules gives 576 per module and a symbol exactly
        // 14400 wide; Width 14410 still gives 576, leaving 10 unused.
        int startX = 0;
        int startY = 0;
        int limitPt, runPt;
        int xCo, yCo;
        limitPt = runPt = 0;
        switch ( obj.Direction ) {
            case EmDirection.LeftToRight:
                // limitPt holds the x where the current dark run starts, and it goes back to
                // startX at each new row.
                startX = limitPt = (int)(obj.StartX);
                startY = (int)(obj.StartY);
                break;
            case EmDirection.UpToDown:
                // For rotated directions the drawing origin moves back by the full symbol size, so
                // the rotated symbol keeps the same anchor corner.
                startX = limitPt = (int)(obj.StartX - lMod * cell.Row);
                startY = (int)(obj.StartY);
                break;
            case EmDirection.RightToLeft:
                startX = limitPt = (int)(obj.StartX - lMod * cell.Row);
                startY = (int)(obj.StartY - lMod * cell.Row);
                break;
            case EmDirection.DownToUp:
                startX = limitPt = (int)(obj.StartX);
                startY = (int)(obj.StartY - lMod * cell.Row);
                break;
        }
        // Output rows always advance down from startY. The direction only decides which bit of the
        // matrix each output position reads.
        for ( int i=0; i<cell.Row; i++ ) {
            // ブロック幅のリセット
            runPt = 0;
            for ( int j=0; j<cell.Row; j++ ) {
                xCo = yCo = 0;
                switch ( obj.Direction ) {
                    case EmDirection.LeftToRight:
                        xCo = j;
                        yCo = i;
                        break;
                    case EmDirection.UpToDown:
                        // Example for UpToDown: with 21 modules, the first output row (i = 0)
                        // reads column 0 from y = 20 up to y = 0.
                        xCo = i;
                        yCo = cell.Row - j - 1;
                        break;
                    case EmDirection.RightToLeft:
                        xCo = cell.Row - j - 1;
                        yCo = cell.Row - i - 1;
                        break;
                    case EmDirection.DownToUp:
                        xCo = cell.Row - i - 1;
                        yCo = j;
                        break;
                }
                // Dark modules next to each other in a row are merged into one box. A light module
                // flushes the pending run and moves the run start to the next module.
                if ( GetModuleCell(bitPattern, xCo, yCo) ) {
                    runPt = runPt + lMod;
                } else {
                    if ( runPt > 0 ) {
                        // Example with lMod 100 and modules dark, dark, light, dark: a box of
                        // width 200 is drawn at startX, limitPt moves to startX + 300, and the
                        // last run of 100 is flushed after the loop.
                        ret = stream.DrawBox( limitPt, startY, runPt, lMod );
                    }
                    limitPt = startX + lMod*(j+1);            // 現在のブロック描画位置を変更しておく
                    runPt = 0;                                // ブロック幅のリセット
                }
            }
            // Flushes a dark run that reaches the end of the row.
            if ( runPt > 0 ) {
                ret = stream.DrawBox( limitPt, startY, runPt, lMod );
            }
            limitPt = startX;
            startY = startY+lMod;
        }
        return ret;
    }
    private bool GetModuleCell( byte[,] pattan, int x, int y ) {
        // Each byte of a row packs eight modules, so column x is in byte x >> 3 under bit x & 7;
        // for example, x = 10 reads byte 1 with mask 0x04.
        return ( ( pattan[y , x >> 3] & BitPos[x & 7] ) == 0 ) ? false : true;
    }

    private EmPdfError DrawCxImage(CxImage obj) {
        EmPdfError ret = EmPdfError.NoError;

        // Embedded images are read from their temporary file.
        string fileName = obj.Embed ? obj.TempFile : obj.FileName;
        // An empty name draws nothing and returns NoError, while a named file that is missing
        // returns ImageDestroy.
        if ( fileName.Length == 0 ) {
            return ret;
        }
        // A file that is missing at draw time returns ImageDestroy, and no frame is drawn for it.
        FileInfo fileInfo = new FileInfo(fileName);
        if ( !fileInfo.Exists ) {
            return EmPdfError.ImageDestroy;
        }
        int width = (int)obj.Width;
        int height = (int)obj.Height;
        // Vertical directions swap width and height before drawing.
        if ( obj.Direction == EmDirection.UpToDown
            || obj.Direction == EmDirection.DownToUp ) {
            width = (int)obj.Height;
            height = (int)obj.Width;
        }

        //---> 縦横比固定
        if ( obj.KeepRatio ) {
            // The bitmap is opened only to read its pixel size. If loading or fitting throws,
            // width and height keep the values set above.
            int fileWidth = 0;
            int fileHeight = 0;
            System.Drawing.Bitmap bitmap = null;
            try {
                bitmap = new System.Drawing.Bitmap(fileName);
                fileWidth = bitmap.Width;
                fileHeight = bitmap.Height;
                Rectangle rect = obj.GetRectangle();
                // The bottom-right corner of the object is the fixed point, and together with the
                // handle and the bitmap size it decides where GetKeepRatioRect anchors the fitted
                // rectangle.
                Point fixedPos = new Point(rect.Right, rect.Bottom);

                // 縦方向の場合は、幅と高さを入れ替え、必要ならハンドルの位置を変更する。
                EmTrackerHandle handler = EmTrackerHandle.Right_Bottom;
                bool reset = false;
                if ( obj.Direction == EmDirection.UpToDown
                    || obj.Direction == EmDirection.DownToUp ) {
                    fileWidth = bitmap.Height;
                    fileHeight = bitmap.Width;
                    // For a vertical image wider than it is tall, the kept corner moves to the
                    // bottom left.
                    if ( rect.Width > rect.Height ) {
                        handler = EmTrackerHandle.Left_Bottom;
                        reset = true;
                    }
                }
                // Only the fitted width and height are used; the image is still placed at StartX
                // and StartY.
                rect = obj.GetKeepRatioRect(rect, fixedPos, new System.Drawing.Size(fileWidth, fileHeight), reset, ref handler);
                width = rect.Width;
                height = rect.Height;
            } catch {
                bitmap = null;
            }
            if ( bitmap != null ) {
                bitmap.Dispose();
            }
        }
        //<--- 縦横比固定

        if ( obj.Direction == EmDirection.LeftToRight ) {

            // Left-to-right images are drawn directly, with no change to the CTM.
            ret = stream.DrawImage(fileName,
                            (int)obj.StartX,
                            (int)obj.StartY,
                            width,height);

        } else {

            // For rotated images, the state is pushed, the CTM is rotated by an angle in
            // hundredths of a degree, and the image is drawn at coordinates mapped into the
            // rotated frame. The pop below restores the frame.
            stream.GraphicStack();

            long x = 0;
            long y = 0;
            switch ( obj.Direction ) {
                case EmDirection.RightToLeft:
                    x = (-obj.Width) - (obj.StartX - obj.Width);
                    y = stream.GetPaperHeight() + (stream.GetPaperHeight() - obj.StartY);
                    // RightToLeft turns by 180 degrees, and the coordinates reduce to x = -StartX
                    // and y = 2 * paper height - StartY.
                    stream.RotateCTM(18000);
                    ret = stream.DrawImage(fileName,
                                    (int)x,
                                    (int)y,
                                    width, height);
                    break;
                case EmDirection.UpToDown:
                    // For UpToDown, height and width are passed in swapped order, which undoes the
                    // earlier swap, so the image is drawn with the object's own width and height
                    // before rotation.
                    x = (-stream.GetPaperHeight()) + (obj.StartY);
                    y = stream.GetPaperHeight() - (obj.StartX);
                    stream.RotateCTM(27000);
                    ret = stream.DrawImage(fileName,
                                    (int)x,
                                    (int)y,
                                    height, width);
                    break;
                case EmDirection.DownToUp:
                    x = stream.GetPaperHeight() - (obj.StartY);
                    y = stream.GetPaperHeight() + (obj.StartX);
                    stream.RotateCTM(9000);
                    ret = stream.DrawImage(fileName,
                                    (int)x,
                                    (int)y,
                                    height, width);
                    break;
                default:
                    fileName = "";
                    stream.GraphicPop();
                    break;
            }

            stream.GraphicPop();
        }

        // The frame is drawn only after a successful image, as a box with no fill.
        if ( ret == EmPdfError.NoError && obj.Frame ) {
            dummyBox.Direction = EmDirection.LeftToRight;
            dummyBox.LineColor = obj.LineColor;
            dummyBox.LineStyle = obj.LineStyle;
            dummyBox.LineWidth = obj.LineWidth;
            dummyBox.FillPattern = EmFillPattern.None;
            // The frame uses the object's rectangle from GetRectangle and is drawn outside the
            // rotated state.
            dummyBox.SetRectangle(obj.GetRectangle());
            ret = DrawCxBox(dummyBox);
        }
        return ret;
    }

    private EmPdfError DrawCxText(CxText obj) {
        EmPdfError ret = EmPdfError.NoError;

        //---->枠描画
        txtBox.Copy(obj);

        // txtBox takes a copy of the object, and its rectangle is then set explicitly from
        // GetRectangle before the frame and fill go through DrawCxBox.
        Rectangle objRect = obj.GetRectangle();
        txtBox.SetRectangle(objRect);
        // This frame result is what the method returns, unless decoration lines run later and
        // overwrite ret; character draws never change it.
        ret = DrawCxBox(txtBox);
        //<----枠描画

        //---->文字描画（複数行分）
        DrawText drawText = obj.layer.LayerMode == EmLayerMode.Lp ? drawCalcTextLp : drawCalcText;
        // DrawLevel is copied from the writer before layout, and the same value later decides
        // whether words get the extra vertical shift.
        drawText.DrawLevel = pdfFileWriter.DrawLevel;
        // Draw(obj, false) fills WordArrayList with lists of positioned words, and it also fills
        // the delete and under line lists used at the end.
        drawText.Draw(obj, false);
        // This return happens before GraphicStack, so no pop is owed here; the frame above has
        // already been drawn.
        if ( drawText.WordArrayList.Count == 0 ) {
            return ret;
        }
        stream.GraphicStack();

        long offset = 0;
        long offsetLeft = 0;
        long offsetTop = 0;
        long offsetRight = 0;
        long offsetBottom = 0;
        Point pos = Point.Empty;
        switch ( obj.Direction ) {
            case EmDirection.LeftToRight:
                offsetLeft = obj.OffsetLeft;
                offsetTop = obj.OffsetTop;
                offsetRight = obj.OffsetRight;
                offsetBottom = obj.OffsetBottom;
                break;
            case EmDirection.DownToUp:
                // For rotated directions the CTM is turned and shifted so that text is laid out as
                // left-to-right, and the four inner offsets are rotated to match.
                long x = (-obj.StartX) + (stream.GetPaperHeight() - obj.StartY);
                long y = ((-(stream.GetPaperHeight() - obj.StartY)) - obj.StartX);
                x += ((obj.OffsetBottom - obj.OffsetLeft));
                y += (-((obj.OffsetLeft - obj.OffsetRight - obj.OffsetTop)));
                // pos moves only the clip rectangle built below. Its X takes the negative of the
                // inset term added to x, and its Y takes the same term that was added to y.
                pos.X -= (int)((obj.OffsetBottom - obj.OffsetLeft));
                pos.Y += (int)((-(obj.OffsetLeft - obj.OffsetRight - obj.OffsetTop)));
                stream.RotateCTM(9000);
                stream.MoveCTM(x, y);
                offsetLeft = obj.OffsetBottom;
                offsetTop = obj.OffsetLeft;
                offsetRight = obj.OffsetTop;
                offsetBottom = obj.OffsetRight;
                break;
            case EmDirection.RightToLeft:
                // For RightToLeft, x simplifies to -2 * StartX and y to -2 * (paper height -
                // StartY) before the inset terms. The insets keep their sides and pos stays at
                // zero.
                x = (-obj.StartX) - obj.Width - (obj.StartX - obj.Width);
                y = (-(stream.GetPaperHeight() - obj.StartY)) * 2;
                x += (obj.OffsetRight - obj.OffsetLeft);
                y += (obj.OffsetTop - obj.OffsetBottom);
                stream.RotateCTM(18000);
                stream.MoveCTM(x, y);
                offsetLeft = obj.OffsetLeft;
                offsetTop = obj.OffsetTop;
                offsetRight = obj.OffsetRight;
                offsetBottom = obj.OffsetBottom;
                break;
            case EmDirection.UpToDown:
                // For UpToDown, x simplifies to StartY - StartX - paper height and y to StartX +
                // StartY - paper height before the inset terms.
                x = (-obj.StartX) - (stream.GetPaperHeight() - obj.StartY);
                y = (-(stream.GetPaperHeight() - obj.StartY)) + (obj.Height) + (obj.StartX - obj.Height);
                x += ((obj.OffsetTop - obj.OffsetLeft));
                y += ((obj.OffsetTop - obj.OffsetRight));
                pos.X -= (int)((obj.OffsetTop - obj.OffsetLeft));
                pos.Y += (int)((obj.OffsetTop - obj.OffsetRight));
                stream.RotateCTM(27000);
                stream.MoveCTM(x, y);
                offsetLeft = obj.OffsetTop;
                offsetTop = obj.OffsetRight;
                offsetRight = obj.OffsetBottom;
                offsetBottom = obj.OffsetLeft;
                break;
        }

        // The clip is the object rectangle less its four insets, moved by pos. Example left to
        // right: StartX 1000, width 5000, left inset 100 and right inset 200 give x 1100 and width
        // 4700.
        var offsetRect = new Rectangle {
            X = (int)(obj.StartX + offsetLeft + pos.X),
            Y = (int)(obj.StartY + offsetTop + pos.Y),
            Width = (int)(obj.Width - (offsetLeft + offsetRight)),
            Height = (int)(obj.Height - (offsetTop + offsetBottom))
        };

        // パーツなら、パーツリストの範囲を超えてはいけない
        if ( obj is CxData ) {
            // Example: a cell whose right edge is 9000 inside a list whose visible right edge is
            // 8000 has its clip narrowed by 1000, and the bottom edge is treated the same way.
            if ( ((CxData)obj).ParentList != null ) {
                CxList parentList = ((CxData)obj).ParentList;
                var visibleRect = parentList.GetVisibleRectangle();
                if ( visibleRect.Right < objRect.Right ) {
                    offsetRect.Width -= (objRect.Right - visibleRect.Right);
                }
                if ( visibleRect.Bottom < objRect.Bottom ) {
                    offsetRect.Height -= (objRect.Bottom - visibleRect.Bottom);
                }
            }
        }

        // This clip stays in force until the GraphicPop at the end of the method, so both the
        // characters and the decoration lines are clipped.
        stream.DrawClippingRect(offsetRect);

        // ltX and ltY are StartX and StartY. For rotated directions, words and lines are shifted
        // by how far these differ from GetRectangle's corner, which is zero when the two agree.
        int ltX = (int)obj.StartX;
        int ltY = (int)obj.StartY;
        string[] fontsName = new string[2];
        // HanFontNo and ZenFontNo give the half-width and full-width font names, and each word
        // takes one of them according to its zenFontFlg.
        fontsName[0] = obj.layer.Page.FedObject.FontList.GetCxFont(obj.HanFontNo).Name;
        fontsName[1] = obj.layer.Page.FedObject.FontList.GetCxFont(obj.ZenFontNo).Name;
        // The leading '@' is stripped from the half-width name only. The full-width name keeps it,
        // because DrawExtChar checks for '@' to choose the search placement.
        if ( fontsName[0][0] == '@' ) {
            fontsName[0] = fontsName[0].Remove(0, 1);
        }
        for ( int j = 0; j < drawText.WordArrayList.Count; j++ ) {
            List<DrawWord> wl = drawText.WordArrayList[j];
            if ( wl.Count == 0 ) continue;

            for ( int k = 0; k < wl.Count; k++ ) {
                DrawWord drawWord = wl[k];

                // The layout's per-word offset is applied along the text's vertical axis, with the
                // sign set by the angle: +y for 0, +x for 90, -y for 180 and -x for 270.
                switch ( obj.Angle ) {
                    case EmAngle.Angle0:
                        drawWord.y = drawWord.y + drawWord.offset;
                        break;
                    case EmAngle.Angle90:
                        drawWord.x = drawWord.x + drawWord.offset;
                        break;
                    case EmAngle.Angle180:
                        drawWord.y = drawWord.y - drawWord.offset;
                        break;
                    case EmAngle.Angle270:
                        drawWord.x = drawWord.x - drawWord.offset;
                        break;
                }
                // Left-to-right words need no shift, and UpToDown shifts only x.
                switch ( obj.Direction ) {
                    case EmDirection.RightToLeft:
                        drawWord.x = drawWord.x + (ltX - objRect.X);
                        drawWord.y = drawWord.y + (ltY - objRect.Y);
                        break;
                    case EmDirection.DownToUp:
                        drawWord.x = drawWord.x + (ltX - objRect.X);
                        drawWord.y = drawWord.y + (ltY - objRect.Y);
                        break;
                    case EmDirection.UpToDown:
                        drawWord.x = drawWord.x + (ltX - objRect.X);
                        break;
                }

                // Outside normal level, text is pushed by the height minus the ascent minus 12% of
                // the height. The offset is scaled to each word's height when rotated.
                if ( drawText.DrawLevel != EmDrawLevel.Level2 ) {
                    // 下線や取消し線 線を描くのに、X位置を調整しているのに、
                    // 文字だけをここで調整しているので、X 用の調整を緩めに。
                    float extraW = drawText.MaxHight - drawText.MaxAscent - (drawText.MaxHight * 0.12f);
                    // Example: MaxHight 1000 and MaxAscent 700 give extraW = 1000 - 700 - 120 =
                    // 180, and at 90 degrees a word 500 high moves 90.
                    switch ( obj.Angle ) {
                        case EmAngle.Angle0:
                            drawWord.y += extraW;
                            break;
                        case EmAngle.Angle90:
                            drawWord.x += extraW * (drawWord.hight / drawText.MaxHight);
                            break;
                        case EmAngle.Angle180:
                            drawWord.y -= extraW;
                            break;
                        case EmAngle.Angle270:
                            drawWord.x -= extraW * (drawWord.hight / drawText.MaxHight);
                            break;
                    }
                }

                bool fixedPitch = false;
                // A font already known to the stream keeps fixedPitch false when it is passed to
                // SetFont. Example: a word of 10.5 pt is passed to SetFont with size 1050.
                PdfFont font = stream.FindFont(drawWord.zenFontFlg ? fontsName[1] : fontsName[0], (int)drawWord.font.Style);
                // Fixed pitch is checked only when the font is not yet known to the stream.
                if ( font == null ) {
                    fixedPitch = drawText.IsFixedPitch(drawWord.zenFontFlg ? drawText.ZenFont.realFont : drawText.HanFont.realFont, graphics);
                }
                // The real font is sized in the screen's pixels; the PDF takes its size in 1/100 pt.
                stream.SetFont(drawWord.zenFontFlg ? fontsName[1] : fontsName[0]
                               , (int)drawWord.font.Style
                               , (int)(drawWord.font.SizeInPoints * 100.0)
                               , fixedPitch);
                // Colour, rendering mode and rotation are set again for every word, because the
                // effects below change the colour and the mode.
                stream.SetTextColor(obj.TextColor);
                stream.SetRenderingMode( EmPdfTextRendering.Fill );
                stream.SetTextRotate( obj.Angle );
                if ( drawWord.zenFontFlg ) {
                    // Vertical full-width fonts stretch along Y instead of X; scale 10000 means
                    // 100%.
                    if ( drawText.ZenFont.verticalFont ) {
                        stream.SetTextScaleX( 10000 );
                        stream.SetTextScaleY( (int)(drawText.ZenFont.widthScale*10000) );
                    } else {
                        stream.SetTextScaleX( (int)(drawText.ZenFont.widthScale*10000) );
                        stream.SetTextScaleY( 10000 );
                    }
                } else {
                    stream.SetTextScaleX( (int)(drawText.HanFont.widthScale*10000) );
                    stream.SetTextScaleY( 10000 );
                }

                if ( drawWord.zenFontFlg ) {
                    // The baseline offset is measured at text size and scaled to the real font
                    // size.
                    stream.SetBaseLine((int)(drawText.ZenFont.baseLineOffset * drawText.ZenFont.realFont.SizeInPoints / drawText.ZenFont.textFont.Size));
                } else {
                    stream.SetBaseLine((int)(drawText.HanFont.baseLineOffset * drawText.HanFont.realFont.SizeInPoints / drawText.HanFont.textFont.Size));
                }

                stream.SetLineStyle(EmLineStyle.Solid);

                TextFont fontInfo = drawWord.zenFontFlg ? drawText.ZenFont : drawText.HanFont;
                // height is the GDI+ line height in screen pixels, while ascent, descent and
                // lineSpacing are in design units. Example: height 20, ascent 880 and lineSpacing
                // 1100 give an ascent of 16 pixels.
                float height = fontInfo.realFont.GetHeight(graphics);
                int lineSpacing = fontInfo.realFont.FontFamily.GetLineSpacing(fontInfo.realFont.Style);
                int ascent = fontInfo.realFont.FontFamily.GetCellAscent(fontInfo.realFont.Style);
                int descent = fontInfo.realFont.FontFamily.GetCellDescent(fontInfo.realFont.Style);
                // Set per word and read by DrawExtChar, so it must be computed before any external
                // character is drawn.
                descentPixel = height * descent / lineSpacing - (fontInfo.realFont.Height - height);

                // Vertical full-width glyphs are centred on half their height and aligned to the
                // tallest word in the line.
                if ( drawWord.zenFontFlg && drawText.ZenFont.verticalFont ) {
                    // At 180 degrees, x also moves forward by the word width, as it does in the
                    // non-vertical case below.
                    switch ( obj.Angle ) {
                        case EmAngle.Angle0:
                            drawWord.y = drawWord.y + drawWord.hight / 2;
                            drawWord.y = drawWord.y - (drawText.MaxHight - drawWord.hight);
                            break;
                        case EmAngle.Angle180:
                            drawWord.y = drawWord.y - drawWord.hight / 2;
                            drawWord.y = drawWord.y + (drawText.MaxHight - drawWord.hight);
                            drawWord.x = drawWord.x + drawWord.width;
                            break;
                        case EmAngle.Angle270:
                            drawWord.x = drawWord.x + calc.PixelToTwipsX(height * ascent / lineSpacing / 2);
                            drawWord.x = drawWord.x + (drawText.MaxHight - drawWord.hight);
                            break;
                        case EmAngle.Angle90:
                            drawWord.x = drawWord.x + calc.PixelToTwipsX(height * ascent / lineSpacing / 2);
                            drawWord.x = drawWord.x - (drawText.MaxHight - drawWord.hight);
                            break;
                    }
                } else {
                    // Other words move from the top of their cell to the baseline by the ascent
                    // converted to twips. At 270 degrees the shift is the word height less that
                    // ascent.
                    switch ( obj.Angle ) {
                        case EmAngle.Angle0:
                            drawWord.y = drawWord.y + calc.PixelToTwipsX(height * ascent / lineSpacing);
                            break;
                        case EmAngle.Angle180:
                            drawWord.y = drawWord.y - calc.PixelToTwipsX(height * ascent / lineSpacing);
                            drawWord.x = drawWord.x + drawWord.width;
                            break;
                        case EmAngle.Angle270:
                            drawWord.x = drawWord.x + (drawWord.hight - calc.PixelToTwipsX(height * ascent / lineSpacing));
                            break;
                        case EmAngle.Angle90:
                            drawWord.x = drawWord.x + calc.PixelToTwipsX(height * ascent / lineSpacing);
                            break;
                    }
                }

                Point effectOffset = Point.Empty;
                // effectOffset starts at zero and effectOffset2 at (1, 1). Both are replaced only
                // when an effect is set.
                Point effectOffset2 = new Point(1, 1);
                if ( obj.Effects != EmTextEffects.None ) {
                    // The shadow offset is 1/21 of the font's vertical size; emboss and engrave
                    // use a fixed 15000.
                    int outlineOffset = Alvovia.CxCommon.PdfFile.Lib.UnitConvert.Point1002twip1000((int)(drawWord.zenFontFlg ? drawText.ZenFontVert / 21 : drawText.HanFontVert / 21));
                    int embossOffset = 15000;
                    // Each angle flips the signs of both offsets in the same way, and the default
                    // case matches Angle0.
                    switch ( obj.Angle ) {
                        case EmAngle.Angle0:
                            effectOffset = new Point(outlineOffset, outlineOffset);
                            effectOffset2 = new Point(embossOffset, embossOffset);
                            break;
                        case EmAngle.Angle90:
                            effectOffset = new Point(-outlineOffset, outlineOffset);
                            effectOffset2 = new Point(-embossOffset, embossOffset);
                            break;
                        case EmAngle.Angle180:
                            effectOffset = new Point(-outlineOffset, -outlineOffset);
                            effectOffset2 = new Point(-embossOffset, -embossOffset);
                            break;
                        case EmAngle.Angle270:
                            effectOffset = new Point(outlineOffset, -outlineOffset);
                            effectOffset2 = new Point(embossOffset, -embossOffset);
                            break;
                        default:
                            effectOffset = new Point(outlineOffset, outlineOffset);
                            effectOffset2 = new Point(embossOffset, embossOffset);
                            break;
                    }
                }

                // Only the first character of the word decides whether the whole word goes through
                // the external character path.
                bool bExtChar = IsExtChar(drawWord.word[0]);
                switch ( obj.Effects ) {
                    case EmTextEffects.None:
                        if ( bExtChar ) {
                            DrawExtChar( drawWord, calc, false, drawWord.zenFontFlg ? fontsName[1] : fontsName[0], obj.Angle, drawText );
                        } else {
                            stream.DrawChar((int)drawWord.x, (int)drawWord.y, drawWord.word);
                        }
                        break;
                    case EmTextEffects.Shadow:
                        // Shadow draws a grey copy shifted by effectOffset and then the text
                        // colour in place. The external path moves drawWord out and back, so it
                        // ends where it began.
                        stream.SetTextColor(Color.FromArgb(195, 195, 195));
                        if ( bExtChar ) {
                            drawWord.x += effectOffset.X;
                            drawWord.y += effectOffset.Y;
                            DrawExtChar( drawWord, calc, false, drawWord.zenFontFlg ? fontsName[1] : fontsName[0], obj.Angle, drawText );
                        } else {
                            stream.DrawChar((int)drawWord.x + effectOffset.X, (int)drawWord.y + effectOffset.Y, drawWord.word);
                        }
                        stream.SetTextColor(obj.TextColor);
                        if ( bExtChar ) {
                            drawWord.x -= effectOffset.X;
                            drawWord.y -= effectOffset.Y;
                            DrawExtChar( drawWord, calc, false, drawWord.zenFontFlg ? fontsName[1] : fontsName[0], obj.Angle, drawText );
                        } else {
                            stream.DrawChar((int)drawWord.x, (int)drawWord.y, drawWord.word);
                        }
                        break;
                    case EmTextEffects.Outline:
                        // Outline sets a white fill, a stroke in the text colour and a stroke
                        // width of 5000, and in Stroke mode only the outline of the glyphs is
                        // rendered.
                        stream.SetTextColor(Color.White);
                        stream.SetTextStrokeColor(obj.TextColor);
                        stream.SetLineWidth(5000);
                        stream.SetRenderingMode(EmPdfTextRendering.Stroke);
                        if ( bExtChar ) {
                            DrawExtChar( drawWord, calc, true, drawWord.zenFontFlg ? fontsName[1] : fontsName[0], obj.Angle, drawText );
                        } else {
                            stream.DrawChar((int)drawWord.x, (int)drawWord.y, drawWord.word);
                        }
                        break;
                    case EmTextEffects.ShadowAndOutline:
                        // The shadow is drawn first, then FillStroke renders the white fill inside
                        // the outline drawn in the text colour.
                        stream.SetTextColor(Color.FromArgb(195, 195, 195));
                        if ( bExtChar ) {
                            drawWord.x += effectOffset.X;
                            drawWord.y += effectOffset.Y;
                            DrawExtChar( drawWord, calc, false, drawWord.zenFontFlg ? fontsName[1] : fontsName[0], obj.Angle, drawText );
                        } else {
                            stream.DrawChar((int)drawWord.x + effectOffset.X, (int)drawWord.y + effectOffset.Y, drawWord.word);
                        }
                        stream.SetTextColor(Color.White);
                        stream.SetTextStrokeColor(obj.TextColor);
                        stream.SetLineWidth(5000);
                        stream.SetRenderingMode(EmPdfTextRendering.FillStroke);
                        if ( bExtChar ) {
                            drawWord.x -= effectOffset.X;
                            drawWord.y -= effectOffset.Y;
                            DrawExtChar( drawWord, calc, true, drawWord.zenFontFlg ? fontsName[1] : fontsName[0], obj.Angle, drawText );
                        } else {
                            stream.DrawChar((int)drawWord.x, (int)drawWord.y, drawWord.word);
                        }
                        break;
                    case EmTextEffects.Emboss:
                        // Emboss draws grey at +offset, white at -offset and the text colour in
                        // place.
                        stream.SetTextColor(Color.FromArgb(155, 155, 155));
                        if ( bExtChar ) {
                            // External characters move drawWord itself, so the steps are +offset,
                            // -2 * offset, +offset, which brings the word back to where it
                            // started.
                            drawWord.x += effectOffset2.X;
                            drawWord.y += effectOffset2.Y;
                            DrawExtChar( drawWord, calc, false, drawWord.zenFontFlg ? fontsName[1] : fontsName[0], obj.Angle, drawText );
                        } else {
                            stream.DrawChar((int)drawWord.x + effectOffset2.X, (int)drawWord.y + effectOffset2.Y, drawWord.word);
                        }
                        stream.SetTextColor(Color.White);
                        if ( bExtChar ) {
                            drawWord.x -= effectOffset2.X * 2;
                            drawWord.y -= effectOffset2.Y * 2;
                            DrawExtChar( drawWord, calc, false, drawWord.zenFontFlg ? fontsName[1] : fontsName[0], obj.Angle, drawText );
                        } else {
                            stream.DrawChar((int)drawWord.x - effectOffset2.X, (int)drawWord.y - effectOffset2.Y, drawWord.word);
                        }
                        stream.SetTextColor(obj.TextColor);
                        if ( bExtChar ) {
                            drawWord.x += effectOffset2.X;
                            drawWord.y += effectOffset2.Y;
                            DrawExtChar( drawWord, calc, false, drawWord.zenFontFlg ? fontsName[1] : fontsName[0], obj.Angle, drawText );
                        } else {
                            stream.DrawChar((int)drawWord.x, (int)drawWord.y, drawWord.word);
                        }
                        break;
                    case EmTextEffects.Engrave:
                        // Engrave mirrors Emboss: grey goes to -offset and white to +offset, and
                        // the final text-colour pass is again in place.
                        stream.SetTextColor(Color.FromArgb(155, 155, 155));
                        if ( bExtChar ) {
                            drawWord.x -= effectOffset2.X;
                            drawWord.y -= effectOffset2.Y;
                            DrawExtChar( drawWord, calc, false, drawWord.zenFontFlg ? fontsName[1] : fontsName[0], obj.Angle, drawText );
                        } else {
                            stream.DrawChar((int)drawWord.x - effectOffset2.X, (int)drawWord.y - effectOffset2.Y, drawWord.word);
                        }
                        stream.SetTextColor(Color.White);
                        if ( bExtChar ) {
                            drawWord.x += effectOffset2.X * 2;
                            drawWord.y += effectOffset2.Y * 2;
                            DrawExtChar( drawWord, calc, false, drawWord.zenFontFlg ? fontsName[1] : fontsName[0], obj.Angle, drawText );
                        } else {
                            stream.DrawChar((int)drawWord.x + effectOffset2.X, (int)drawWord.y + effectOffset2.Y, drawWord.word);
                        }
                        stream.SetTextColor(obj.TextColor);
                        if ( bExtChar ) {
                            drawWord.x -= effectOffset2.X;
                            drawWord.y -= effectOffset2.Y;
                            DrawExtChar( drawWord, calc, false, drawWord.zenFontFlg ? fontsName[1] : fontsName[0], obj.Angle, drawText );
                        } else {
                            stream.DrawChar((int)drawWord.x, (int)drawWord.y, drawWord.word);
                        }
                        break;
                    default:
                        stream.DrawChar((int)drawWord.x, (int)drawWord.y, drawWord.word);
                        break;
                }
                // Words are cleared as they are drawn and are not reused.
                drawWord.word = null;
                drawWord.font = null;
            }
        }

        //---->アンダー／打ち消し線描画
        if ( (obj.UnderLine != EmDecorateLine.None)
            || (obj.DeleteLine != EmDecorateLine.None) ) {

            // One Line polygon serves every decoration line, and its two points are overwritten
            // for each one. Through DrawCxLine, each line gets the arrow styles of a fresh Line
            // polygon.
            CxPolygon poly = new CxPolygon(EmObjectType.Line);

            float lineW = Math.Max(drawText.ZenFontVert, drawText.HanFontVert);
            // Decoration widths come from the larger font size times 200. For size 10 the line is
            // 2000, so a normal line is 100 wide (5%), a bold one 200 (10%), and double lines are
            // 300 apart (15%).
            lineW *= 200;
            // Example: lineW 2000 gives lineSp 300.
            float lineSp = lineW * (float)DECORATE_LINE_SEPARATE / 100.0f;
            // Delete lines are drawn before underlines, so an underline is drawn over any delete
            // line where the two meet.
            if ( obj.DeleteLine != EmDecorateLine.None ) {
                poly.LineStyle = GetLineStyle(obj.DeleteLine);
                poly.LineWidth = (long)(lineW * (obj.DeleteLine == EmDecorateLine.Bold ? DECORATE_LINE_BOLD : DECORATE_LINE_PERCENT) / 100.0f);
                poly.LineColor = obj.DeleteLineColor;
                for ( int i = 0; i < drawText.DeleteLineList.Count; i++ ) {
                    // アイテム格納変数に格納する
                    DrawLine drawLine = drawText.DeleteLineList[i];
                    // 方向の補正
                    switch ( obj.Direction ) {
                        case EmDirection.RightToLeft:
                        case EmDirection.DownToUp:
                            // Rotated directions shift decoration lines by the same amount the
                            // words were shifted.
                            drawLine.startPos.Offset((ltX - objRect.X), (ltY - objRect.Y));
                            drawLine.endPos.Offset((ltX - objRect.X), (ltY - objRect.Y));
                            break;
                        case EmDirection.UpToDown:
                            drawLine.startPos.X += ltX - objRect.X;
                            drawLine.endPos.X += ltX - objRect.X;
                            break;
                    }

                    // 座標値をセットする
                    poly.PointArray[0] = drawLine.startPos;
                    // A double delete line is split around its position: first moved up by half
                    // the spacing, then down by a full spacing. With lineSp 300 the pair sits at
                    // -150 and +150.
                    poly.PointArray[1] = drawLine.endPos;

                    //ダブル線だったらもう一本引く
                    if ( obj.DeleteLine == EmDecorateLine.Double ) {//2重線
                        //始終点をずらす
                        poly.PointArray[0].Y -= (int)lineSp / 2;
                        poly.PointArray[1].Y -= (int)lineSp / 2;
                        ret = DrawCxLine(poly);
                        poly.PointArray[0].Y += (int)lineSp;
                        poly.PointArray[1].Y += (int)lineSp;
                        ret = DrawCxLine(poly);
                    } else {//一本線
                        ret = DrawCxLine(poly);
                    }
                }
            }
            if ( obj.UnderLine != EmDecorateLine.None ) {
                poly.LineStyle = GetLineStyle(obj.UnderLine);
                poly.LineWidth = (long)(lineW * (obj.UnderLine == EmDecorateLine.Bold ? DECORATE_LINE_BOLD : DECORATE_LINE_PERCENT) / 100.0f);
                poly.LineColor = obj.UnderLineColor;
                for ( int i = 0; i < drawText.UnderLineList.Count; i++ ) {
                    // アイテム格納変数に格納する
                    DrawLine drawLine = drawText.UnderLineList[i];

                    // 方向の補正
                    switch ( obj.Direction ) {
                        case EmDirection.RightToLeft:
                        case EmDirection.DownToUp:
                            drawLine.startPos.Offset((ltX - objRect.X), (ltY - objRect.Y));
                            drawLine.endPos.Offset((ltX - objRect.X), (ltY - objRect.Y));
                            break;
                        case EmDirection.UpToDown:
                            drawLine.startPos.X += ltX - objRect.X;
                            drawLine.endPos.X += ltX - objRect.X;
                            break;
                    }

                    // 座標値をセットする
                    poly.PointArray[0] = drawLine.startPos;
                    poly.PointArray[1] = drawLine.endPos;

                    // A double underline keeps the first line in place and adds a second line
                    // lineSp below it, unlike the delete line, which is centred.
                    ret = DrawCxLine(poly);

                    //ダブル線だったらもう一本引く
                    if ( obj.UnderLine == EmDecorateLine.Double ) {//2重線
                        //始終点をずらす
                        poly.PointArray[0].Y += (int)lineSp;
                        poly.PointArray[1].Y += (int)lineSp;
                        ret = DrawCxLine(poly);
                    }
                }
            }
        }
        //<----アンダー／打ち消し線描画

        stream.GraphicPop();
        // ret is the frame result or, when decorations were drawn, the result of the last
        // DrawCxLine.
        return ret;
    }

    /// <summary>
    /// 外字を描画
    /// </summary>
    /// <param name="drawWord"></param>
    /// <param name="calc"></param>
    /// <returns></returns>
    private bool DrawExtChar( DrawWord drawWord, Calc calc, bool extraction, string fontName, EmAngle angle, Alvovia.CxCommon.Draw.DrawText drawText) {

        //---> サーチを行うフォントかどうか
        bool isSearch = fontName[0] == '@' ? true : false;

        //---> ドロー
        uint code = drawWord.code;
        // GetExtCharStyle folds the word's italic and bold flags into the style key that is used
        // with the code and font name to look up the glyph.
        int extCharStyle = pdfFileWriter.ExtChar.GetExtCharStyle( drawWord.font.Italic, drawWord.font.Bold );

        Glyph glyph = pdfFileWriter.ExtChar.GetExtCharList.GetGlyph(code, extCharStyle, fontName);
        // Returns false without drawing when no glyph is found, when it is empty, or when its
        // format is not 3.
        if ( glyph == null || glyph.Data.Length == 0 ) {
            return false;
        }
        //---> ビットマップのみ対応
        if ( glyph.Format != 3 ) {
            return false;
        }
        //<--- ビットマップのみ対応

        Size size = new Size((int)drawWord.width, (int)drawWord.hight);
        // The size comes from the word's width and height in twips, and the position from its
        // coordinates after all the shifts applied in DrawCxText.
        Point pos = new Point((int)drawWord.x, (int)drawWord.y);

        if ( isSearch ) {
            // For search fonts, glyphs are placed half a height in, less the descent, along the
            // text's up direction for its angle.
            int adjustY = (int)(drawWord.hight / 2.0f - calc.PixelToTwipsX( descentPixel ));
            // Example: a word height of 400 and a descent of 40 twips give adjustY = 200 - 40 =
            // 160.
            switch ( drawText.CxText.Angle ) {
                case EmAngle.Angle90:
                    pos.X += adjustY;
                    break;
                case EmAngle.Angle270:
                    pos.X -= adjustY;
                    break;
                case EmAngle.Angle180:
                    pos.Y -= adjustY;
                    break;
                default:
                    pos.Y += adjustY;
                    break;
            } 
        } else {
            //半角を全角に合わせて出力する場合のオフセット処理（解像度が印刷時と表示時で違う時の為）
            // ↑全角高さ - 半角高さ
            if ( drawText.ZenFontVert < drawText.HanFontVert ) {
                // Otherwise, and only when the full-width vertical size is smaller than the
                // half-width one, the glyph moves against the text's up direction by the
                // difference in pixel heights, converted to twips.
                switch ( drawText.CxText.Angle ) {
                    case EmAngle.Angle90:
                        pos.X -= (int)calc.PixelToTwipsX((long)(drawText.HanFont.realFont.Height - drawText.ZenFont.realFont.Height));
                        break;
                    case EmAngle.Angle270:
                        pos.X += (int)calc.PixelToTwipsX((long)(drawText.HanFont.realFont.Height - drawText.ZenFont.realFont.Height));
                        break;
                    case EmAngle.Angle180:
                        pos.Y += (int)calc.PixelToTwipsX((long)(drawText.HanFont.realFont.Height - drawText.ZenFont.realFont.Height));
                        break;
                    default:
                        pos.Y -= (int)calc.PixelToTwipsX((long)(drawText.HanFont.realFont.Height - drawText.ZenFont.realFont.Height));
                        break;
                }
            }
        }

        // DrawExtChar on the stream receives the search flag and the extraction flag, which is
        // true only for the Outline and ShadowAndOutline effects.
        stream.DrawExtChar(pos, size, glyph, extraction, isSearch);
        return true;
    }

    private EmLineStyle GetLineStyle(EmDecorateLine style) {
        EmLineStyle drawStyle = EmLineStyle.Solid;
        // Double and Bold map to Solid, because DrawCxText adds their extra line or width. Any
        // value not listed also falls back to Solid.
        switch ( style ) {
            case EmDecorateLine.Solid:			// 実線
                drawStyle = EmLineStyle.Solid;
                break;
            case EmDecorateLine.Dash:			// 破線
                drawStyle = EmLineStyle.Dash;
                break;
            case EmDecorateLine.Dot:			// 点線
                drawStyle = EmLineStyle.Dot;
                break;
            case EmDecorateLine.DashDot:		// 一点鎖線
                drawStyle = EmLineStyle.DashDot;
                break;
            case EmDecorateLine.DashDotDot:		// 二点鎖線
                drawStyle = EmLineStyle.DashDotDot;
                break;
            case EmDecorateLine.Double:			// ダブル実線
                drawStyle = EmLineStyle.Solid;
                break;
            case EmDecorateLine.Bold:			// 太実線
                drawStyle = EmLineStyle.Solid;
                break;
        }
        return drawStyle;
    }

    private bool IsExtChar(uint code) {
        // Returns false when the writer has no external character set or the set is empty, and the
        // && order means IsExtChar is not called in those cases.
        if ( pdfFileWriter.ExtChar != null && pdfFileWriter.ExtChar.GetExtCharList.Count > 0
            && pdfFileWriter.ExtChar.IsExtChar(code) ) {
            return true;
        } else {
            return false;
        }
    }

    private EmPdfError DrawCxList(CxList obj) {
        EmPdfError ret = EmPdfError.NoError;

        short x, y;
        CxData data = obj.GetCellData(0, 0);
        // cell is a scratch CxData reused for every fill and text draw, and Copy overwrites it
        // each time.
        CxData cell = new CxData();
        short columnCount = obj.VisibleColumns;
        short rowCount = obj.VisibleRows;

        //---> 塗り潰しビットマップの描画
        stream.GraphicStack();
        // The fills are clipped to the list's visible rectangle inside their own saved state,
        // which is popped before the rules are drawn.
        stream.DrawClippingRect(obj.GetVisibleRectangle());
        for ( x = 0; x < columnCount; x++ ) {
            for ( y = 0; y < rowCount; y++ ) {
                data = obj.GetCellData(x, y);
                // Cells with no fill pattern are skipped here but still get their text later.
                if ( data.FillPattern == EmFillPattern.None ) continue;
                // A merged block is drawn once, by its owning cell, over the merged rectangle; the
                // other cells of the block are skipped.
                if ( data.MergeObj != null ) {
                    if ( data != data.MergeObj ) {
                        continue;
                    }
                    cell.Copy(data);
                    cell.SetRectangle(data.GetMergeRectangle());
                } else {
                    cell.Copy(data);
                }
                // Cell outlines are turned off here because the rules are drawn separately.
                cell.LineStyle = EmLineStyle.None;
                ret = DrawCxBox(cell);
            }
        }
        stream.GraphicPop();
        //<--- 塗り潰しビットマップの描画

        //---> 四辺の罫線
        data = obj.GetCellData(0, 0);
        // The rules are drawn only when cell (0, 0) has Frame set.
        if ( data.Frame ) {
            // 四隅のセルの罫線取得
            data.GetBorder(0);
            data.GetBorder(2);
            data = obj.GetCellData((short)(columnCount - 1), (short)(rowCount - 1));
            data.GetBorder(1);
            data.GetBorder(3);
            // Inner rules start from index 1; the outer edge is drawn afterwards.
            for ( x = 1; x < columnCount; x++ ) {
                DrawListColumn(obj, x, rowCount);
            }
            for ( y = 1; y < rowCount; y++ ) {
                DrawListRow(obj, y, columnCount);
            }

            bool checkColumn = false;
            bool checkRow = false;
            // Breaks in the outer edge can occur only when some columns or rows are hidden.
            if ( obj.Columns != columnCount ) {
                checkColumn = CheckBreakLineColumn(obj, columnCount, rowCount);
            }
            if ( obj.Rows != rowCount ) {
                checkRow = CheckBreakLineRow(obj, rowCount, columnCount);
            }
            // Without merged cells crossing the visible edge, one box draws the whole outline.
            if ( checkColumn == false && checkRow == false ) {
                data = obj.GetCellData(0, 0);
                DrawBoxLine(obj.GetVisibleRectangle(), data.Border);
            } else {
                // The left and top edges are always drawn straight. The right and bottom edges go
                // through the break-aware routines only when columns or rows are hidden, using the
                // first hidden column or row, whose leading edge is the visible edge.
                var rect = obj.GetVisibleRectangle();

                //最左列の罫線を描く
                DrawLine(new Point(rect.Left, rect.Top), new Point(rect.Left, rect.Bottom), obj.Border);

                //最右列の罫線を描く
                if ( obj.Columns != columnCount ) {
                    DrawListColumn(obj, columnCount, rowCount);
                } else {
                    DrawLine(new Point(rect.Right, rect.Top), new Point(rect.Right, rect.Bottom), obj.Border);
                }

                //最上行の罫線を描く
                DrawLine(new Point(rect.Left, rect.Top), new Point(rect.Right, rect.Top), obj.Border);

                //最下行の罫線を描く
                if ( obj.Rows != rowCount ) {
                    DrawListRow(obj, rowCount, columnCount);
                } else {
                    DrawLine(new Point(rect.Left, rect.Bottom), new Point(rect.Right, rect.Bottom), obj.Border);
                }
            }
        }
        //<--- 四辺の罫線

        for ( x = 0; x < columnCount; x++ ) {
            // Text is drawn last, over the fills and rules, and each merged block gets its text
            // once, over the merged rectangle.
            for ( y = 0; y < rowCount; y++ ) {
                data = obj.GetCellData(x, y);
                if ( data.MergeObj != null ) {
                    if ( data != data.MergeObj ) {
                        continue;
                    }
                    cell.Copy(data);
                    cell.SetRectangle(data.GetMergeRectangle());
                } else {
                    cell.Copy(data);
                }
                // With no line style and no fill on the copy, the frame pass inside DrawCxText
                // leaves only the characters.
                cell.LineStyle = EmLineStyle.None;
                cell.FillPattern = EmFillPattern.None;
                ret = DrawCxText(cell);
            }
        }

        return ret;
    }

    /// <summary>
    /// Returns true when any row of the column holds a merged cell owned by another column, which
    /// means a merge spans this column's left edge.
    /// </summary>
    private bool CheckBreakLineColumn(CxList list, short column, short rows) {
        for ( short row = 0; row < rows; row++ ) {
            CxData cell = list.GetCellData(column, row);
            if ( cell.MergeObj != null && cell.MergeObj.Column != column ) {
                return true;
            }
        }
        return false;
    }

    private void DrawListColumn(CxList list, short column, short rows) {
        var visibleRect = list.GetVisibleRectangle();
        Point stPos, edPos;
        stPos = edPos = new Point();
        int top = visibleRect.Top;
        int bottom = visibleRect.Bottom;
        bool check = false;
        // Example for rows 0 to 3, where a merge from another column covers row 2: row 2 draws
        // from the top down to that cell's top, top becomes row 2's bottom, and row 3, the last,
        // draws on to the visible bottom.
        for ( short row = 0; row < rows; row++ ) {
            CxData cell = list.GetCellData(column, row);

            // A merged cell that starts in another column crosses this rule. The segment above it
            // is drawn, and drawing resumes below the cell.
            if ( cell.MergeObj != null && cell.MergeObj.Column != column ) {
                var rect = cell.GetRectangle();
                bottom = rect.Top;
                check = true;
            }
            // Segments are emitted only at a break or at the last row.
            if ( check == false && row != rows - 1 ) {
                continue;
            }
            check = false;
            // When top equals bottom, a zero-length piece is skipped, as happens when consecutive
            // rows both lie inside the merge.
            if ( top != bottom ) {
                var rect = cell.GetRectangle();
                stPos.X = edPos.X = rect.Left;
                stPos.Y = top;
                edPos.Y = bottom;
                DrawLine(stPos, edPos, list.Border);
            }
            top = cell.GetRectangle().Bottom;
            bottom = visibleRect.Bottom;
        }
    }

    /// <summary>
    /// Returns true when any column of the row holds a merged cell owned by another row.
    /// </summary>
    private bool CheckBreakLineRow(CxList list, short row, short columns) {
        for ( short column = 0; column < columns; column++ ) {
            CxData cell = list.GetCellData(column, row);
            if ( cell.MergeObj != null && cell.MergeObj.Row != row ) {
                return true;
            }
        }
        return false;
    }

    /// <summary>
    /// Walks left to right along one row, drawing the horizontal rule at each cell's top and
    /// breaking it around merges owned by another row.
    /// </summary>
    private void DrawListRow(CxList list, short row, short columns) {
        var visibleRect = list.GetVisibleRectangle();
        Point stPos, edPos;
        stPos = edPos = new Point();
        int left = visibleRect.Left;
        int right = visibleRect.Right;
        bool check = false;
        for ( short column = 0; column < columns; column++ ) {
            CxData cell = list.GetCellData(column, row);
            Rectangle rect;

            // Same break logic as DrawListColumn, applied along a row.
            if ( cell.MergeObj != null && cell.MergeObj.Row != row ) {
                cell.GetRectangle();
                rect = cell.GetRectangle();
                right = rect.Left;
                check = true;
            }
            if ( check == false && column != columns - 1 ) {
                continue;
            }
            check = false;
            if ( left != right ) {
                rect = cell.GetRectangle();
                stPos.Y = edPos.Y = rect.Top;
                stPos.X = left;
                edPos.X = right;
                DrawLine(stPos, edPos, list.Border);
            }
            left = cell.GetRectangle().Right;
            right = visibleRect.Right;
        }
    }

    /// <summary>
    /// Draws the outline of the rectangle through DrawCxBox using the border, and a None style
    /// draws nothing.
    /// </summary>
    private void DrawBoxLine(Rectangle rect, CxBorder border) {
        if ( border.LineStyle == EmLineStyle.None ) {
            return;
        }
        CxBox box = new CxBox();
        box.SetRectangle(rect);
        box.Border = border;
        DrawCxBox(box);
    }

    private void DrawLine(Point stPos, Point edPos, CxBorder border) {
        if ( border.LineStyle == EmLineStyle.None ) {
            return;
        }
        // Styles not listed leave the line cap as it was.
        switch ( border.LineStyle ) {
            case EmLineStyle.Dash:
            case EmLineStyle.Dot:
            case EmLineStyle.DashDot:
            case EmLineStyle.DashDotDot:
                // Dashed styles use cap 1 and solid uses cap 2.
                stream.SetLineCap(1);
                break;
            case EmLineStyle.Solid:
                stream.SetLineCap(2);
                break;
        }
        stream.SetLineWidth((int)border.LineWidth);
        stream.SetLineStyle(border.LineStyle);
        stream.SetLineColor(border.LineColor);
        stream.DrawLine(stPos, edPos);
    }

    /// <summary>
    /// Two borders match only when style, width and colour are all equal; a null border never
    /// matches.
    /// </summary>
    private bool ChackBorderStyle(CxBorder border1, CxBorder border2) {
        if ( border1 == null || border2 == null ) {
            return false;
        }
        if ( border1.LineStyle != border2.LineStyle ) {
            return false;
        }
        if ( border1.LineWidth != border2.LineWidth ) {
            return false;
        }
        if ( border1.LineColor != border2.LineColor ) {
            return false;
        }
        return true;
    }

    /// <summary>
    /// Every cell in the range is compared with the first one. A single cell or an empty range
    /// gives true, and an edge outside 0 to 3 gives false.
    /// </summary>
    private bool ChackBorderStyleColumn(CxList list, short start, short end, short row, int edge) {
        if ( edge < 0 || edge > 3 ) {
            return false;
        }
        CxData cell1 = null;
        for ( short column = start; column <= end; column++ ) {
            CxData cell2 = list.GetCellData(column, row);
            if ( cell1 == null ) {
                cell1 = cell2;
                continue;
            }
            if ( ChackBorderStyle(cell1.GetBorder(edge), cell2.GetBorder(edge)) == false ) {
                return false;
            }
        }
        return true;
    }

    /// <summary>
    /// Same comparison as ChackBorderStyleColumn, walking down one column.
    /// </summary>
    private bool ChackBorderStyleRow(CxList list, short start, short end, short col, int edge) {
        if ( edge < 0 || edge > 3 ) {
            return false;
        }
        CxData Cell1 = null;
        for ( short row = start; row <= end; row++ ) {
            CxData cell2 = list.GetCellData(col, row);
            if ( Cell1 == null ) {
                Cell1 = cell2;
                continue;
            }
            if ( ChackBorderStyle(Cell1.GetBorder(edge), cell2.GetBorder(edge)) == false ) {
                return false;
            }
        }
        return true;
    }

    private EmPdfError DrawCxGroup(CxGroup obj) {
        EmPdfError ret = EmPdfError.NoError;

        // Children go back through Draw(CxObject), so nested groups recurse, and hidden children
        // are skipped.
        foreach ( CxObject childObj in obj.ObjectList ) {
            if ( !childObj.Visible ) continue;
            if ( ret == EmPdfError.NoError ) {
                // A group stops at the first child that fails and returns that error.
                ret = Draw(childObj);
            }
            if ( ret != EmPdfError.NoError ) {
                return ret;
            }
        }

        return ret;
    }
}
}
