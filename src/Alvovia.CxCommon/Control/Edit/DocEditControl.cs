/*
 * Adds annotation editing on top of the page viewer: in annotation mode the mouse handlers run a
 * small state machine over SelectMode (New, Select, NetSelect, Move, Size), and outside it they
 * hand events to the base control. Edited objects live in per-page edit lists obtained from
 * DocumentIO through GetEditList, which creates a list when a page has none. DrawPage paints those
 * lists and then, on screen only, the preview of a shape being drawn, the trackers of selected
 * objects and the rubber band. Mouse drags change objects live; MouseUp puts each one back to the
 * state saved at mouse down and applies the final value through ChangeProperty. Arrow keys move or
 * resize the selection one screen pixel at a time, text is typed in an overlaid TextBox that is
 * committed by TexstEdit_Leave, and cut, copy and paste go through ClipboardControl.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

using Rectangle = System.Drawing.Rectangle;
using Alvovia.CxCommon.Fed;
using Alvovia.CxCommon.Fed.Object;
using Alvovia.CxCommon.Draw;
using Alvovia.CxCommon.CoReportsFile;
using Alvovia.CxCommon.CoReportsFile.Binary.Writer;
using Alvovia.CxCommon.PdfFile;
using Alvovia.CxCommon.TiffFile;
using Alvovia.CxCommon.Change;

using Alvovia.CxCommon.Control.View;

namespace Alvovia.CxCommon.Control.Edit
{
    /// <summary>
    /// Docの編集コントロール
    /// </summary>
    public partial class DocEditControl : ViewControl
    {
        /// <summary>
        /// Mouseボタンが押されたときのイベントハンドラ
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        public new delegate void MouseDownEventHandler(object sender, MouseEventArgs e);
        /// <summary>
        /// Mouseボタンが離されたときのイベントハンドラ
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        public new delegate void MouseUpEventHandler(object sender, MouseEventArgs e);
        /// <summary>
        /// 選択を変更したときのイベントハンドラ
        /// </summary>
        public event EventHandler SelectObjectsChanged;
        /// <summary>
        /// 追加オブジェクトを追加したときのイベントハンドラ
        /// </summary>
        public event EventHandler EditObjectsAdded;
        /// <summary>
        /// 追加オブジェクトが削除されたときのイベントハンドラ
        /// </summary>
        public event EventHandler EditObjectsDeleted;

        #region 定数
        //--定数定義-------------------------------------------

        /// <summary>
        /// 線を引く場合の太さ
        /// </summary>
        private const int LINE_WIGHT = 16000;
        /// <summary>
        /// 太線の場合の太さ
        /// </summary>
        private const int LINE_WIGHT_BOLD = 32000;

        /// <summary>
        /// カーソル
        /// </summary>
        private const string CURSOR_CROSS = "Alvovia.CxCommon.Control.res.Cursor.Cross.cur";
        /// <summary>
        /// カーソル
        /// </summary>
        private const string CURSOR_ROUND = "Alvovia.CxCommon.Control.res.Cursor.CrossRound.cur";

        #region 移動定義

        /// <summary>
        /// 移動キー定義
        /// </summary>
        private const Keys SHIFT_UP = Keys.RButton | Keys.MButton | Keys.Space | Keys.Shift;
        /// <summary>
        /// 移動キー定義
        /// </summary>
        private const Keys SHIFT_DOWN = Keys.Back | Keys.Space | Keys.Shift;
        /// <summary>
        /// 移動キー定義
        /// </summary>
        private const Keys SHIFT_LEFT = Keys.LButton | Keys.MButton | Keys.Space | Keys.Shift;
        /// <summary>
        /// 移動キー定義
        /// </summary>
        private const Keys SHIFT_RIGHT = Keys.LButton | Keys.RButton | Keys.MButton | Keys.Space | Keys.Shift;

        #endregion

        #region Undoキー定義

        /// <summary>
        /// 復活
        /// </summary>
        private const Keys CTRL_Z = Keys.Z | Keys.Control;
        /// <summary>
        /// 再実行
        /// </summary>
        private const Keys CTRL_Y = Keys.Y | Keys.Control;

        #endregion

        #region クリップボード

        /// <summary>
        /// すべて選択
        /// </summary>
        private const Keys CTRL_A = Keys.A | Keys.Control;

        #endregion

        #endregion

        #region 独自プロパティ

        /// <summary>
        /// どのモードかを格納する
        /// </summary>
        private EmSelectMode selectMode = EmSelectMode.Select;
        /// <summary>
        /// 注釈モードかどうかを表示する
        /// </summary>
        private bool annotationMode;
        /// <summary>
        /// 新規に描画するオブジェクトの種類
        /// </summary>
        private EmObjectType newObjectType;
        /// <summary>
        /// 新規に描画中のオブジェクト
        /// </summary>
        private CxObject drawNewObject;
        /// <summary>
        /// カーソルの下にあるトラッカー
        /// </summary>
        private EmTrackerHandle trackerHandle;
        /// <summary>
        /// ダミーの新しい箱
        /// </summary>
        private CxBox dummyNewObject = new CxBox();
        /// <summary>
        /// デフォルト丸角の四角
        /// </summary>
        private CxRoundBox defaultBox = new CxRoundBox();
        /// <summary>
        /// デフォルトText
        /// </summary>
        private CxText defaultText = new CxLabel();
        /// <summary>
        /// デフォルトFreehand
        /// </summary>
        private CxPolygon defaultFreehand = new CxPolygon();
        /// <summary>
        /// デフォルトLine
        /// </summary>
        private CxPolygon defaultLine = new CxPolygon(EmObjectType.Line);
        /// <summary>
        /// デフォルトCircle
        /// </summary>
        private CxCircle defaultCircle = new CxCircle();
        /// <summary>
        /// デフォルトImage
        /// </summary>
        private CxImage defaultImage = new CxImage();
        /// <summary>
        /// ネットで選択された長方形
        /// </summary>
        private CxBox netSelectBox = new CxBox();
        /// <summary>
        /// 新規目印でマウスを押したときの座標
        /// </summary>
        private Point stPos = Point.Empty;
        /// <summary>
        /// 選択された一群のオブジェクト
        /// </summary>
        private SelectTool selectTool = new SelectTool();
        /// <summary>
        /// 新規を作るて、Mouseが動かす過程で、考えられた座標
        /// </summary>
        private List<Point> pointList = new List<Point>();
        /// <summary>
        /// 選択ツールに入っている一群のオブジェクトの移動するときの、一回目の開始位置情報
        /// </summary>
        private List<long> startXList = new List<long>();
        /// <summary>
        /// 選択ツールに入っている一群のオブジェクトの移動するときの、一回目の開始位置情報
        /// </summary>
        private List<long> startYList = new List<long>();
        /// <summary>
        /// クリップボード編集を扱う対象
        /// </summary>
        private ClipboardControl clipboardControl = new ClipboardControl();
        /// <summary>
        /// サイズ変更するときの、もとオブジェクトの座標
        /// </summary>
        private List<Rectangle> rectList = new List<Rectangle>();
        /// <summary>
        /// 丸角のサイズを変更する前の、オブジェクトの座標
        /// </summary>
        private long undoRoundSize = -1;
        /// <summary>
        /// 頂点を移動するときに、開始座標
        /// </summary>
        private Point undoPoint = Point.Empty;
        /// <summary>
        /// 頂点の何番目を移動したのかを表示する
        /// </summary>
        private int undoPointIndex = -1;

        #endregion

        #region 追加オブジェクト操作

        /// <summary>
        /// イメージファイル選択
        /// </summary>
        private OpenFileDialog openFileDialog1;

        /// <summary>
        /// Mouseを放すときに、常にTrackerモードに入るかどうか
        /// </summary>
        private bool freeCursorAfterOnDraw;

        #endregion

        #region 編集用テキスト

        /// <summary>
        /// テキスト編集
        /// </summary>
        private TextBox textEdit;

        /// <summary>
        /// テキスト編集中のシグネチャ
        /// </summary>
        private CxText textEditing;

        #endregion

        #region カーソル

        /// <summary>
        /// 十字カーソル
        /// </summary>
        protected Cursor crossCursor;

        /// <summary>
        /// 十字以外マークつきのカーソル
        /// </summary>
        protected Cursor roundCursor;

        #endregion

        #region オブジェクトサイズ変更

        /// <summary>
        /// マウスで動かすとき、もとの角丸のサイズを一時間保存する
        /// </summary>
        private long bkRoundSize = 0;

        #endregion

        #region コンストラクタ
        /// <summary>
        /// コンストラクタ
        /// </summary>
        /// <param name="mode">[印刷/プレビュー]モード</param>
        public DocEditControl(EmPrintMode mode)
            : base(mode)
        {
            //--プロパティの初期化-----------------------------
            // プロパティ初期化
            this.defaultText.LineWidth = LINE_WIGHT;
            // Text got the thin width just above; the four drawn shapes start with the bold width.
            // defaultImage gets no width here, and DefaultLineWidth is the only member of this
            // control that sets it.
            this.defaultBox.LineWidth = LINE_WIGHT_BOLD;
            this.defaultFreehand.LineWidth = LINE_WIGHT_BOLD;
            this.defaultLine.LineWidth = LINE_WIGHT_BOLD;
            this.defaultCircle.LineWidth = LINE_WIGHT_BOLD;

            // Every default starts solid. DefaultLineStyle later overwrites five of them but never
            // defaultText, so the text style set here stays in effect for the life of the control.
            this.defaultBox.LineStyle = EmLineStyle.Solid;
            this.defaultText.LineStyle = EmLineStyle.Solid;
            this.defaultFreehand.LineStyle = EmLineStyle.Solid;
            this.defaultLine.LineStyle = EmLineStyle.Solid;
            this.defaultCircle.LineStyle = EmLineStyle.Solid;
            this.defaultImage.LineStyle = EmLineStyle.Solid;

            // New objects are clones of these defaults, so each one starts with an empty back
            // colour. The drag preview in DrawPage ignores BackColor; it looks only at Frame,
            // LineStyle and FillPattern.
            this.defaultBox.BackColor = System.Drawing.Color.Empty;
            this.defaultFreehand.BackColor = System.Drawing.Color.Empty;
            this.defaultLine.BackColor = System.Drawing.Color.Empty;
            this.defaultCircle.BackColor = System.Drawing.Color.Empty;
            this.defaultText.BackColor = System.Drawing.Color.Empty;
            this.defaultImage.BackColor = System.Drawing.Color.Empty;
            // Lines as the poly type means a freehand stroke is kept as a chain of segments built
            // from every point collected during the drag.
            this.defaultFreehand.PolyType = EmPolyType.Lines;

            // The rubber band is thin and dotted. DrawPage draws it only in NetSelect mode and
            // only while it has a positive width and height.
            this.netSelectBox.LineWidth = LINE_WIGHT;
            this.netSelectBox.LineStyle = EmLineStyle.Dot;

            // These vertical font sizes are cloned into each new text. The edit box font is
            // computed from ZenFontVert alone, scaled by GetScale; HanFontVert is not used for it.
            this.defaultText.ZenFontVert = 1200;
            this.defaultText.HanFontVert = 1200;

            // 画像は KeepRatio と 位置調整の為の Frame を true で作ります。
            this.defaultImage.KeepRatio = true;
            // DefaultLineColor reads this Frame flag when it decides whether to recolour the
            // default text. With the flag left true, as set here, text follows the same line
            // colour as the shapes.
            this.defaultImage.Frame = true;
            // ダミー追加オブジェクトを作ります
            this.dummyNewObject.Frame = true;
            this.dummyNewObject.LineColor = System.Drawing.Color.Black;
            this.dummyNewObject.LineStyle = EmLineStyle.Dot;

            //--ハンドカーソルの読み込み-----------------------
            System.Reflection.Assembly asm = System.Reflection.Assembly.GetExecutingAssembly();
            // The names must match the embedded resource names in this assembly exactly.
            // GetManifestResourceStream returns null when no resource of that name exists.
            System.IO.Stream stream = asm.GetManifestResourceStream(CURSOR_CROSS);
            this.crossCursor = new Cursor(stream);

            // The cross cursor is shown while drawing a new shape. The round cursor marks the
            // round-corner tracker, and MouseDown compares Cursor against it to enter Size mode,
            // so the two must stay separate instances.
            stream = asm.GetManifestResourceStream(CURSOR_ROUND);
            this.roundCursor = new Cursor(stream);

            //--テキスト編集用メンバの初期化-------------------
            this.textEdit = new TextBox();
            // One multiline TextBox is reused for every text edit, both for new text and for a
            // double-clicked existing text. It stays hidden and disabled between edits.
            this.textEdit.Multiline = true;
            this.textEdit.BorderStyle = BorderStyle.Fixed3D;
            this.textEdit.Margin = Padding.Empty;
            this.Controls.Add(this.textEdit);
            // Index 0 places the edit box in front of other child controls.
            this.Controls.SetChildIndex(this.textEdit, 0);
            // Losing focus commits the edit. Scroll and Resize call the same handler, so any
            // interruption to the layout also ends editing.
            this.textEdit.Leave += this.TexstEdit_Leave;
            this.textEdit.Visible = false;
            // HandCursor comes from the base control and is the cursor used whenever annotation
            // mode is off.
            this.Cursor = this.HandCursor;
        }
        #endregion

        #region 外部公開プロパティ

        /// <summary>
        /// デストラクタ
        /// </summary>
        /// <param name="disposing"></param>
        protected override void Dispose(bool disposing)
        {
            // The cursors were loaded from resource streams in the constructor and are disposed
            // only with the control.
            if (disposing)
            {
                // Both cursors are created once in the constructor and are used by the mouse
                // handlers until the control itself is disposed.
                this.crossCursor.Dispose();
                this.roundCursor.Dispose();
            }
            base.Dispose(disposing);
        }
        /// <summary>
        /// 使用するフォント情報を取得する
        /// </summary>
        /// <param name="fontName">strFont</param>
        /// <returns>cxFont</returns>
        public CxFont GetEditCxFont(string fontName)
        {
            // Font lookup is left to DocumentIO. The same lookup is used when new text is created,
            // so the font name shown in the edit box matches the one registered for the page.
            return this.DocumentIO.GetEditCxFont(fontName);
        }

        /// <summary>
        /// 注釈操作が可能かどうかを格納する
        /// </summary>
        public bool AnnotationMode
        {
            // Annotation mode gates almost every editing member. CanCut, CanPaste, the mouse
            // handlers, ProcessDialogKey and SelectObjectMoveKeyDown all check it.
            get { return this.annotationMode; }
            set
            {
                // Setting the same value does nothing and keeps the current selection.
                if (this.annotationMode == value) return;

                // The field is written before SelectMode is set. The SelectMode setter reads
                // annotationMode, so reversing the order would make turning the mode on fall into
                // the forced-Select branch with the hand cursor.
                this.annotationMode = value;
                if (!this.annotationMode)
                {
                    this.Cursor = this.HandCursor;
                }
                else
                {
                    this.SelectMode = EmSelectMode.Select;
                }
                // The selection is dropped in both directions. Objects chosen in one mode
                // therefore never carry over, and SelectObjectsChanged fires when anything was
                // selected.
                this.SelectReleaseAll();
            }
        }

        #region デフォルト定義

        /// <summary>
        /// デフォルト丸角の四角.
        /// 指定の外部からの指定しか入れない場合は、このプロパティを利用しないでください
        /// </summary>
        public CxRoundBox DefaultBox
        {
            // This returns the live default, not a copy. Changes made by a caller alter every box
            // drawn afterwards, and SetNewObjectPosition overwrites its position and size during
            // each drawing drag.
            get { return this.defaultBox; }
        }
        /// <summary>
        /// デフォルトText.
        /// 指定の外部からの指定しか入れない場合は、このプロパティを利用しないでください
        /// </summary>
        public CxText DefaultText
        {
            get { return this.defaultText; }
        }
        /// <summary>
        /// デフォルトFreehand.
        /// 指定の外部からの指定しか入れない場合は、このプロパティを利用しないでください
        /// </summary>
        public CxPolygon DefaultFreehand
        {
            get { return this.defaultFreehand; }
        }
        /// <summary>
        /// デフォルトLine.
        /// 指定の外部からの指定しか入れない場合は、このプロパティを利用しないでください
        /// </summary>
        public CxPolygon DefaultLine
        {
            get { return this.defaultLine; }
        }
        /// <summary>
        /// デフォルトCircle.
        /// 指定の外部からの指定しか入れない場合は、このプロパティを利用しないでください
        /// </summary>
        public CxCircle DefaultCircle
        {
            get { return this.defaultCircle; }
        }
        /// <summary>
        /// デフォルトImage.
        /// 指定の外部からの指定しか入れない場合は、このプロパティを利用しないでください
        /// </summary>
        public CxImage DefaultImage
        {
            get { return this.defaultImage; }
        }
        /// <summary>
        /// Mouseで編集するオブジェクトの線の既定色
        /// </summary>
        public System.Drawing.Color DefaultLineColor
        {
            // Box, freehand, line and circle always take the new colour. Text takes it only while
            // defaultImage.Frame is true, and the image default is never recoloured here.
            set {
                this.defaultBox.LineColor = value;
                this.defaultFreehand.LineColor = value;
                this.defaultLine.LineColor = value;
                this.defaultCircle.LineColor = value;
                if (this.defaultImage.Frame == true) 
                {
                    this.defaultText.LineColor = value;
                }
            }
        }
        /// <summary>
        /// Mouseで編集するオブジェクトの線の既定太さ
        /// </summary>
        public long DefaultLineWidth
        {
            // All six defaults, including text and image, receive the same width. The setter
            // writes the value as given, with no range check.
            set
            {
                this.defaultBox.LineWidth = value;
                this.defaultFreehand.LineWidth = value;
                this.defaultLine.LineWidth = value;
                this.defaultCircle.LineWidth = value;
                this.defaultText.LineWidth = value;
                this.defaultImage.LineWidth = value;
            }
        }
        /// <summary>
        /// Mouseで編集するオブジェクトの線スタイルの既定太さ
        /// </summary>
        public EmLineStyle DefaultLineStyle
        {
            // Five defaults receive the style, but defaultText does not, so text keeps the solid
            // style from the constructor. A new freehand shape is also forced to solid in MouseUp
            // whatever is set here.
            set
            {
                this.defaultBox.LineStyle = value;
                this.defaultFreehand.LineStyle = value;
                this.defaultLine.LineStyle = value;
                this.defaultCircle.LineStyle = value;
                this.defaultImage.LineStyle = value;
            }
        }
        /// <summary>
        /// Mouseで編集するオブジェクトのフォント既定太さ
        /// </summary>
        public long DefaultFontSize
        {
            // Only the horizontal sizes change. The vertical sizes stay at the constructor's 1200,
            // and the edit box font is derived from ZenFontVert, not from the value set here.
            set
            {
                this.defaultText.ZenFontHorz = value;
                this.defaultText.HanFontHorz = value;
            }
        }

        /// <summary>
        /// Mouseで編集するオブジェクトのフォント名
        /// この属性は外部に開放されます・ が、実際に動くことはありません
        /// </summary>
        public string DefaultFontName
        {
            // The setter body is empty, so any assignment is ignored and the default text keeps
            // its font numbers.
            set
            {
            }
        }

        #endregion

        /// <summary>
        /// 描画を行った後、自由にマウスカーソルを動かすことができるかどうかを格納する
        /// </summary>
        public bool FreeCursorAfterOnDraw
        {
            // UIAddNewObject and TexstEdit_Leave read this flag. When it is true, finishing a
            // shape returns to Select mode and selects the new object; when false, the control
            // stays in drawing mode for the next shape.
            get { return this.freeCursorAfterOnDraw; }
            set { this.freeCursorAfterOnDraw = value; }
        }

        #region 無名状態

        /// <summary>
        /// 切り取りができるかどうかを格納する
        /// </summary>
        public bool CanCut
        {
            get
            {
                // Outside annotation mode every editing action reports unavailable, whatever is
                // selected.
                if (!this.annotationMode)
                {
                    return false;
                }
                // Any selected object at all allows cutting; the kind of object is not checked.
                if (this.selectTool.Count > 0)
                {
                    return true;
                }
                return false;
            }
        }
        /// <summary>
        /// コピーができるかどうかを格納する
        /// </summary>
        public bool CanCopy
        {
            get
            {
                if (!this.annotationMode)
                {
                    return false;
                }
                // Copy has the same rule as cut; the extra annotation check here repeats the one
                // inside CanCut.
                return this.CanCut;
            }
        }
        /// <summary>
        /// 削除ができるかどうかを格納する
        /// </summary>
        public bool CanDelete
        {
            get
            {
                if (!this.annotationMode)
                {
                    return false;
                }
                // Deleting follows the same rule as cut and copy.
                return this.CanCut;
            }
        }
        /// <summary>
        /// ペーストのメニューが使えられるかどうかをアドバイスします
        /// </summary>
        public bool CanPaste
        {
            get
            {
                if (!this.annotationMode)
                {
                    return false;
                }
                // Pasting depends only on ClipboardControl having something to paste, not on the
                // current selection.
                return this.clipboardControl.CanPast;
            }
        }
        #endregion
        #endregion

        #region 内部プロパティ

        /// <summary>
        /// 選択モードを格納する
        /// </summary>
        private EmSelectMode SelectMode
        {
            get { return this.selectMode; }
            // Setting the property also sets the cursor. Several places assign the selectMode
            // field directly instead, such as MouseDown entering Size, Move or NetSelect, so the
            // cursor set on hover is kept during those drags.
            set
            {
                // Outside annotation mode the mode is always forced back to Select with the hand
                // cursor.
                if (!this.annotationMode){
                    this.Cursor = this.HandCursor;
                    this.selectMode = EmSelectMode.Select;
                    return;
                }
                this.selectMode = value;
                // EmSelectMode.New has no case here, so the cursor stays as it was.
                // OnDrawNewObject sets the cross cursor right after assigning New.
                switch (this.SelectMode)
                {
                    case EmSelectMode.Move:
                        this.Cursor = Cursors.Cross;
                        break;
                    case EmSelectMode.None:
                    case EmSelectMode.NetSelect:
                    case EmSelectMode.Size:
                    case EmSelectMode.TextInput:
                    case EmSelectMode.Select:
                        this.Cursor = Cursors.Arrow;
                        break;
                }
            }
        }
        #endregion

        #region 新規データの処理

        /// <summary>
        /// 描画メニューをクリックされた時の処理です。
        /// </summary>
        /// <param name="objectType">objectType</param>
        public void OnDrawNewObject(EmObjectType objectType)
        {
            if (!this.annotationMode)
            {
                return;
            }
            // Releasing the selection first means a drawing session always starts with nothing
            // selected, and the trackers disappear before the cross cursor appears.
            this.SelectReleaseAll();
            // The chosen type steers SetNewObjectPosition, the creation switch in MouseUp, and the
            // extra width rule in Invalidate.
            this.newObjectType = objectType;
            this.SelectMode = EmSelectMode.New;
            this.Cursor = this.crossCursor;
            // Focus lets arrow keys and the text box behave as expected once drawing starts.
            this.Focus();
        }
        /// <summary>
        /// 新規描画オブジェクトを追加する.
        /// DocumentIO ㋔ 直接作業するため,Willにこう書かれていてもFedObjectにこのデータを入れないようにしない
        /// ViewControlにそのデータを編集させる
        /// </summary>
        /// <param name="pageIndex">pageIndex</param>
        /// <param name="cxObject">オブジェクト</param>
        private void AddDrawNewObject(int pageIndex, CxObject cxObject)
        {
            // GetEditList creates and registers a list when the page has none, so this always
            // receives a usable list for any page index DocumentIO knows.
            CxObjectList objectList = this.GetEditList(pageIndex);
            objectList.Add(cxObject);
            if (cxObject is CxText)
            {
                // A text needs its fonts registered on the same page so the page can later draw
                // it. The Han font is registered a second time only when it differs from the Zen
                // font.
                CxFont cxFont = this.DocumentIO.GetEditCxFont(((CxText)cxObject).ZenFontNo);
                DocumentIO.AddEditCxFont(pageIndex, cxFont);
                if (((CxText)cxObject).ZenFontNo != ((CxText)cxObject).HanFontNo)
                {
                    cxFont = this.DocumentIO.GetEditCxFont(((CxText)cxObject).HanFontNo);
                    DocumentIO.AddEditCxFont(pageIndex, cxFont);
                }
            }
            else if (cxObject is CxImage)
            {
                ((CxImage)cxObject).SetKeepRatioRectangle(cxObject.GetRectangle());
            }
            else if (cxObject is CxRoundBox)
            {
                CxRoundBox CxRoundBox = (CxRoundBox)cxObject;
                // The corner size is clamped to what the box size allows.
                if (CxRoundBox.RoundSize > CxRoundBox.GetMaxRoundSize())
                {
                    CxRoundBox.RoundSize = CxRoundBox.GetMaxRoundSize();
                }
            }
            // Only the displayed page needs repainting.
            if (pageIndex == this.ViewIndex)
            {
                this.Invalidate(cxObject);
            }
        }
        /// <summary>
        /// 新規描画オブジェクトを追加する.
        /// DocumentIO ㋔ 直接作業するため,Willにこう書かれていてもFedObjectにこのデータを入れないようにしない
        /// ViewControlにそのデータを編集させる
        /// </summary>
        /// <param name="pageIndex">pageIndex</param>
        /// <param name="newObj">オブジェクト</param>
        /// <returns>最終の描画オブジェクト</returns>
        public CxObject DrawNewObject(int pageIndex, CxObject newObj)
        {
            // A clone is added, so the caller's object is never inserted itself. The clone is
            // marked not selectable.
            CxObject drawObj = (CxObject)newObj.Clone();
            // The clone gets its own CreateObjectID call, as every creation path in this control
            // does before an object is added.
            drawObj.CreateObjectID();
            drawObj.Annotation = true;
            // 描画設定
            drawObj.Selectable = false;
            // オブジェクトにイハベント令浸けて、ページをまたいでドロップの処理時、
            // 問題が出たので、イハベント令浸けることはない
            // オブジェクトに追加
            this.AddDrawNewObject(pageIndex, drawObj);
            // The clone is returned so the caller can later pass exactly this instance to
            // DeleteDrawObject; removing it by the original object would not match.
            return drawObj;
        }

        /// <summary>
        /// 新規描画オブジェクトを削除する.
        /// DocumentIO ㋔ 直接作業するため,Willにこう書かれていてもFedObjectにこのデータを入れないようにしない
        /// ViewControlにそのデータを編集させる
        /// </summary>
        /// <param name="pageIndex">pageIndex</param>
        /// <param name="cxObject">cxObject</param>
        public void DeleteDrawObject(int pageIndex, CxObject cxObject)
        {
            CxObjectList objectList = this.GetEditList(pageIndex);
            // The object is removed from the list of the given page, not the displayed one, so
            // pageIndex must be the page it was added to.
            objectList.Remove(cxObject);

            if (pageIndex == this.ViewIndex)
            {
                // The area is repainted before the layer is cleared, while the object still
                // reports its old rectangle.
                this.Invalidate(cxObject);
            }
            // The removed object is detached from its layer.
            cxObject.layer = null;
        }

        /// <summary>
        /// フォーカスするとき、選択モードに戻る
        /// </summary>
        public new void OnSelect()
        {
            // Outside annotation mode nothing happens. Save and the convert methods call this, so
            // they keep any state there unchanged.
            if (!this.annotationMode)
            {
                return;
            }
            // 選択モードに戻る.
            this.SelectMode = EmSelectMode.Select;
            // 選択状態を解除します.
            this.SelectReleaseAll();

            this.Focus();
        }
        /// <summary>
        /// 新規描画オブジェクトを追加する
        /// DocumentIO ㋔ 直接作業するため,Willにこう書かれていてもFedObjectにこのデータを入れないようにしない
        /// ViewControlにそのデータを編集させる
        /// </summary>
        /// <param name="cxObject">cxObject</param>
        private void UIAddNewObject(CxObject cxObject)
        {
            // Every shape drawn with the mouse except text comes through here. Text is added
            // directly in MouseUp and announced later from TexstEdit_Leave.
            CxObjectList objectList = this.GetEditList();
            objectList.Add(cxObject);
            if (this.annotationMode)
            {
                // The mode is switched back before EditObjectsAdded, and the new object is
                // selected after it.
                if (this.freeCursorAfterOnDraw)
                {
                    this.SelectMode = EmSelectMode.Select;
                }
                if (this.EditObjectsAdded != null)
                {
                    // Listeners of EditObjectsAdded see the object already in the page list, and
                    // the selection still empty.
                    this.EditObjectsAdded(this, new EventArgs());
                }
                if (this.freeCursorAfterOnDraw)
                {
                    // The new object becomes the only selection, because MouseUp released any
                    // earlier selection before creating the shape.
                    this.selectTool.SelectObject(cxObject);
                    if (this.SelectObjectsChanged != null)
                    {
                        this.SelectObjectsChanged(this, new EventArgs());
                    }
                }
            }
        }
        #endregion

        #region 選択データの処理

        /// <summary>
        /// 選択されているオブジェクトの選択を解除する
        /// </summary>
        private void SelectReleaseAll()
        {
            // This overload always refreshes. Callers that repaint afterwards themselves use the
            // bool overload with false.
            this.SelectReleaseAll(true);
        }

        /// <summary>
        /// 選択されているオブジェクトの選択を解除する
        /// </summary>
        /// <param name="refresh">refresh</param>
        private void SelectReleaseAll(bool refresh)
        {
            // With nothing selected the call does nothing at all: no repaint and no
            // SelectObjectsChanged.
            if (this.selectTool.Count > 0)
            {
                #region 選択を解除する度に、下からWindowsMsgを書くために、そのコードを修正


                // Objects are released one by one, last first, before the final ReleaseAll.
                for (int i = this.selectTool.Count - 1; i >= 0; i--)
                {
                    CxObject selectObject = this.selectTool[i];
                    this.selectTool.ReleaseObject(selectObject);
                }
                #endregion
                this.selectTool.ReleaseAll();

                // Callers pass false when they refresh later themselves.
                if (refresh == true){
                this.Refresh();
                }

                // The event fires once per call, after the repaint, so listeners see an empty
                // selection.
                if (this.SelectObjectsChanged != null)
                {
                    this.SelectObjectsChanged(this, new EventArgs());
                }
            }
        }
        /// <summary>
        /// オブジェクトが有効範囲を再描画.
        /// </summary>
        /// <param name="cxObject">cxObject</param>
        protected virtual void Invalidate(CxObject cxObject)
        {
            // The single-argument form repaints at once by calling Update.
            this.Invalidate(cxObject, true);
        }
        /// <summary>
        /// オブジェクトが有効範囲を再描画.
        /// </summary>
        /// <param name="cxObject">cxObject</param>
        /// <param name="updateFlg">是否马上再描画</param>
        protected virtual void Invalidate(CxObject cxObject, bool updateFlg)
        {
            // Without Calc there is no scale to convert twips to pixels, so nothing can be
            // invalidated yet.
            if (this.Calc == null)
            {
                return;
            }
            // The object's rectangle is in page-relative twips, unlike the drag preview and band,
            // which are already in view coordinates.
            Rectangle rectTwips = cxObject.GetRectangle();
            if(cxObject.ObjectType == EmObjectType.Text || cxObject.ObjectType == EmObjectType.RoundBox){
                // Text and rounded boxes are widened by one tracker size so the handle drawn at
                // their right side is repainted too.
                rectTwips.Width += DrawTracker.TRACKER_SIZE_TWIPS;
            }
            // Objects being drawn and the selection band are already in view coordinates. Other
            // objects need the page offset added.
            if (this.SelectMode != EmSelectMode.New && this.SelectMode != EmSelectMode.NetSelect)
            {
                rectTwips.Offset(this.DocumentIO.GetPageInfo(this.ViewIndex).offset);
            }
            // The rectangle grows by half the line width on each side, because a stroke is drawn
            // centred on the edge. The cast requires every object passed here to be a CxGraphic.
            rectTwips.Inflate((int)((CxGraphic)cxObject).LineWidth / 2, (int)((CxGraphic)cxObject).LineWidth / 2);
            Rectangle rect = this.Calc.TwipsToPixel(rectTwips);
            // The margin is 4 scaled pixels, never less than 1.
            int wid = (int)(4 * this.Calc.Scale);
            if (wid == 0)
            {
                wid = 1;
            }
            Rectangle updateRect = Rectangle.Empty;
            // Adding AutoScrollPosition, which is zero or negative, and moveSize turns document
            // pixels into client pixels. Example: rect.X 200, scroll -50, moveSize 10 and wid 4
            // give 200 - 50 + 10 - 4 = 156.
            updateRect.X = this.AutoScrollPosition.X + this.moveSize.Width + rect.X - wid;
            updateRect.Y = this.AutoScrollPosition.Y + this.moveSize.Height + rect.Y - wid;
            updateRect.Width = rect.Width + wid * 2;
            updateRect.Height = rect.Height + wid * 2;

            //문자의 경우는 밖에 오른쪽에 그려주기 때문에, 오른쪽부터 그림을 갱신해야 한다.
            // 2013.06.11 문자의 선을 grid 가장자리에 맞게 했을 때 오른쪽에 갱신이 남는 문제가 있어서 새로고침 사이즈 판독 수정
            if(this.newObjectType == EmObjectType.Text || this.newObjectType == EmObjectType.RoundBox){
                updateRect.Width = rect.Width + wid * 2;
            }

            // Passing true also invalidates child controls, which covers the text box when it lies
            // over the area.
            this.Invalidate(updateRect, true);
            if (updateFlg == true)
            {
                // Update forces the paint now instead of waiting for the message queue, so a drag
                // shows each step.
                this.Update();
            }
        }

        /// <summary>
        /// オブジェクトの太い幅を計算して再描画する
        /// 
        /// 今は、一種のオブジェクトのみ処理する状態です
        /// </summary>
        /// <param name="tectTwips1">更新領域の左上</param>
        /// <param name="tectTwips2">更新領域の右下</param>
        /// <param name="lineWidth">オブジェクトの都線の太さ</param>
        /// <param name="updateFlg">すぐに再描画するかどうか</param>
        protected virtual void Invalidate(Rectangle tectTwips1, Rectangle tectTwips2, long lineWidth, bool updateFlg)
        {
            if (this.Calc == null)
            {
                return;
            }
            // The union of the old and new rectangles covers both the place an object left and the
            // place it reached, so one invalidation erases the old image and draws the new one.
            Rectangle rectTwips = Rectangle.Union(tectTwips1, tectTwips2);
            // The width gets two tracker sizes so handles on both sides are covered.
            rectTwips.Width += DrawTracker.TRACKER_SIZE_TWIPS * 2;

            if (this.SelectMode != EmSelectMode.New && this.SelectMode != EmSelectMode.NetSelect)
            {
                rectTwips.Offset(this.DocumentIO.GetPageInfo(this.ViewIndex).offset);
            }
            // As in the object overload, half the line width is added on every side. Callers pass
            // 100 for the band and the drawing preview.
            rectTwips.Inflate((int)lineWidth / 2, (int)lineWidth / 2);
            Rectangle rect = this.Calc.TwipsToPixel(rectTwips);
            // Example: at a scale of 0.2, 4 x 0.2 = 0.8 truncates to 0 and the margin becomes 1
            // pixel.
            int wid = (int)(4 * this.Calc.Scale);
            if (wid == 0)
            {
                wid = 1;
            }
            Rectangle updateRect = Rectangle.Empty;
            updateRect.X = this.AutoScrollPosition.X + this.moveSize.Width + rect.X - wid;
            updateRect.Y = this.AutoScrollPosition.Y + this.moveSize.Height + rect.Y - wid;
            updateRect.Width = rect.Width + wid * 2;
            updateRect.Height = rect.Height + wid * 2;
            // Together these move the area 3 pixels left and up and extend it 1 pixel right and
            // down.
            updateRect.Offset(-1, -1);
            updateRect.Inflate(2, 2);
            // Callers that move several objects pass false for updateFlg and call Update once
            // after their loop.
            this.Invalidate(updateRect, true);
            if (updateFlg == true)
            {
                this.Update();
            }
        }

        /// <summary>
        /// 指定オブジェクトの領域内で再描画することを強制する。 
        /// </summary>
        /// <param name="cxObject">対象オブジェクト</param>
        public void Redraw(CxObject cxObject)
        {
            // Redraw is the public entry for forcing a repaint of one object's area, and it
            // repaints immediately.
            this.Invalidate(cxObject);
        }

        /// <summary>
        /// 指定オブジェクトの領域内で再描画することを強制する。 
        /// </summary>
        /// <param name="tectTwips1">更新領域の左上</param>
        /// <param name="tectTwips2">更新領域の右下</param>
        /// <param name="lineWidth">オブジェクトの都線の太さ</param>
        public void Redraw(Rectangle tectTwips1, Rectangle tectTwips2, long lineWidth)
        {
            // This repaints the union of two twips rectangles at once, using the same margins as
            // the drag handlers.
            this.Invalidate(tectTwips1, tectTwips2, lineWidth, true);
        }

        /// <summary>
        /// 指定オブジェクトで指定した座標の下のレンダーを返す
        /// </summary>
        /// <param name="cxObject">cxObject</param>
        /// <param name="point">point</param>
        /// <returns>下のレンダー</returns>
        private EmTrackerHandle ObjectTrackerAt(CxObject cxObject, Point point)
        {
            // The page offset is removed before the tracker hit test, since trackers are tested in
            // page-relative twips.
            Point offsetPoint = this.Calc.TwipsToPixel(this.DocumentIO.GetPageInfo(this.ViewIndex).offset);
            point.Offset(-offsetPoint.X, -offsetPoint.Y);
            // The handle found here is stored by MouseMove in trackerHandle and drives the Size
            // branches of MouseMove and MouseUp.
            return this.selectTool.ObjectTrackerAt(cxObject, this.Calc.PixelToTwips(point));
        }
        /// <summary>
        /// 注釈リストを調べて、指定の位置にあるオブジェクトを探す
        /// 
        /// 見つからなかったら、nullを返す
        /// </summary>
        /// <param name="point">point</param>
        /// <returns>指定の位置にあるオブジェクト</returns>
        private CxObject ObjectAt(Point point)
        {
            #region 選択対象が空っぽの場合、ObjecAt操作がぬけ


            // Without edit objects on this page, no hit test is done and null is returned.
            if (this.GetEditObjectsCount() > 0)
            {
                #endregion

                // The hit test is limited to the displayed page's edit list, so objects on other
                // pages are never hit.
                CxObjectList objectList = this.GetEditList();
                if (objectList != null)
                {
                    // The point passed in is already corrected for scrolling and moveSize, so only
                    // the page offset remains to be removed.
                    Point offsetPoint = this.Calc.TwipsToPixel(this.DocumentIO.GetPageInfo(this.ViewIndex).offset);
                    point.Offset(-offsetPoint.X, -offsetPoint.Y);
                    // SelectTool performs the hit test on the list and returns the object found
                    // there, or null.
                    return this.selectTool.ObjectAt(objectList, this.Calc.PixelToTwips(point));
                }
            }
            return null;
        }

        #endregion

        /// <summary>
        /// マウス押上のイベント
        /// </summary>
        /// <param name="sender">sender</param>
        /// <param name="e">e</param>
        protected override void ViewControl_MouseUp(object sender, MouseEventArgs e)
        {
            // 注釈モードでない場合は以外のイベントはすっ飛ばす
            if (!this.annotationMode)
            {
                // Outside annotation mode the base viewer handles the button release, for example
                // its own scrolling behaviour.
                base.ViewControl_MouseUp(sender, e);
                return;
            }
            // -----------------------------
            if (this.FedObject == null)
            {
                return;
            }

            // ドラッグ完了
            if (selectMode == EmSelectMode.New)
            {
                // 新規追加シグネチャデータ対象
                CxObjectList objectList = this.GetEditList();

                // More than one point means the mouse moved while the button was down. A plain
                // click records only the point from MouseDown and creates nothing.
                if (this.pointList.Count > 1)
                {
                    if (this.selectTool.Count > 0)
                    {
                        this.SelectReleaseAll();
                        if (this.SelectObjectsChanged != null)
                        {
                            this.SelectObjectsChanged(this, new EventArgs());
                        }
                    }

                    // The collected points include the page offset, so new objects are shifted
                    // back by it to be stored page-relative.
                    Point offset = this.DocumentIO.GetPageInfo(this.ViewIndex).offset;
                    offset.X *= -1;
                    offset.Y *= -1;

                    switch (this.newObjectType)
                    {
                        // Arc is accepted as a type but creates nothing.
                        case EmObjectType.Arc:
                            break;
                        case EmObjectType.Line:
                            // The defaults hold the shape last positioned by SetNewObjectPosition,
                            // which DrawPage calls while the mode is New, so each new object is a
                            // clone of what the preview showed.
                            CxPolygon l = (CxPolygon)this.defaultLine.Clone();
                            l.CreateObjectID();
                            l.Offset(offset);
                            l.Annotation = true;
                            // The start of a line is kept equal to its first point.
                            l.StartX = l.PointArray[0].X;
                            l.StartY = l.PointArray[0].Y;
                            this.UIAddNewObject(l);
                            // Repainting the default's area removes the dotted or solid preview
                            // left from the drag.
                            this.Invalidate(this.defaultLine);
                            break;
                        case EmObjectType.Circle:
                            CxCircle cl = (CxCircle)this.defaultCircle.Clone();
                            cl.CreateObjectID();
                            cl.Offset(offset);
                            cl.Annotation = true;
                            this.UIAddNewObject(cl);
                            this.Invalidate(this.defaultCircle);
                            break;
                        case EmObjectType.RoundBox:
                            CxRoundBox b = (CxRoundBox)this.defaultBox.Clone();
                            b.CreateObjectID();
                            b.Offset(offset);
                            // This is the same clamp as in AddDrawNewObject, applied before the
                            // box is added so an oversized corner never reaches the page.
                            if (b.RoundSize > b.GetMaxRoundSize())
                            {
                                b.RoundSize = b.GetMaxRoundSize();
                            }
                            b.Annotation = true;
                            this.UIAddNewObject(b);
                            this.Invalidate(this.defaultBox);
                            break;
                        case EmObjectType.Image:
                            // The dialog is created on first use and then reused, so its settings
                            // persist between image drops.
                            if (this.openFileDialog1 == null)
                            {
                                this.openFileDialog1 = new OpenFileDialog();
                                this.openFileDialog1.Filter = "イメージファイル(*.bmp;*.jpg)|*.bmp;*.jpg|すべてのファイル(*.*)|*.*";
                                // The initial folder is a fixed subfolder of the process's current
                                // directory, so it depends on where the program was started.
                                this.openFileDialog1.InitialDirectory = System.IO.Directory.GetCurrentDirectory() + "\\印鑑";
                               
                            }
                            // The dialog is modal. The drag has already ended, and the image
                            // rectangle is the one drawn just before.
                            if (this.openFileDialog1.ShowDialog(this) == DialogResult.OK)
                            {
                                try
                                {
                                 
                                    // The bitmap is opened only to check that the file loads. Any
                                    // failure skips adding the image, and the points are cleared
                                    // in every case.
                                    Bitmap bmp = new Bitmap(this.openFileDialog1.FileName);
                                    bmp.Dispose();
                                    CxImage imageData = (CxImage)this.defaultImage.Clone(); // default data
                                    imageData.CreateObjectID();
                                    imageData.Offset(offset);
                                    imageData.Annotation = true;
                                    imageData.FileName = this.openFileDialog1.FileName;
                                    // GetImageData loads the picture into the object, and
                                    // SetKeepRatioRectangle then fits the drawn rectangle to the
                                    // image's aspect ratio.
                                    imageData.GetImageData(); // read image data
                                    imageData.SetKeepRatioRectangle(imageData.GetRectangle());
                                    this.UIAddNewObject(imageData);
                                }
                                catch
                                {
                                }
                                finally
                                {
                                    this.pointList.Clear();
                                }
                            }
                            else
                            {
                                this.pointList.Clear();
                            }
                            this.Invalidate(this.defaultImage);
                            break;
                        case EmObjectType.Text:
                            CxText text = (CxText)this.defaultText.Clone();
                            text.CreateObjectID();
                            text.Offset(offset);
                            text.Annotation = true;

                            // Both fonts of the default text are registered for the current page.
                            // The new text then uses the Han font's number for both.
                            CxFont cxFont = this.DocumentIO.GetEditCxFont(this.defaultText.ZenFontNo);
                            // Registering the fonts for ViewIndex ties them to the page the text
                            // is added to.
                            this.DocumentIO.AddEditCxFont(this.ViewIndex, cxFont);
                            cxFont = this.DocumentIO.GetEditCxFont(this.defaultText.HanFontNo);
                            this.DocumentIO.AddEditCxFont(this.ViewIndex, cxFont);
                            text.ZenFontNo = cxFont.FontNo;
                            text.HanFontNo = cxFont.FontNo;
                            // Text is added directly, not through UIAddNewObject. Events and
                            // selection follow when editing ends in TexstEdit_Leave.
                            objectList.Add(text);
                            
                            // The preview is erased before the edit box appears.
                            this.Invalidate(this.defaultText);
                            if (this.textEdit != null)
                            {
                                // textEditing marks the object the box belongs to. selectMode is
                                // still New here, and TexstEdit_Leave uses both to choose the add
                                // path instead of the property-change path.
                                this.textEditing = text;
                                Rectangle rect = text.GetRectangle();
                                rect.Offset(this.DocumentIO.GetPageInfo(this.ViewIndex).offset);
                                rect = this.Calc.TwipsToPixel(rect);
                                // The location adds the same scroll and moveSize correction as
                                // Invalidate, plus the box margin, which the constructor sets to
                                // zero.
                                this.textEdit.Location = new Point(rect.X + this.AutoScrollPosition.X + this.moveSize.Width + this.textEdit.Margin.Left,
                                                                   rect.Y + this.AutoScrollPosition.Y + this.moveSize.Height + this.textEdit.Margin.Top);
                                // The box is made 4 pixels larger and shifted 1 pixel up and left
                                // so its border stays around the text area.
                                this.textEdit.Width = rect.Width + 4;
                                this.textEdit.Height = rect.Height + 4;
                                this.textEdit.Top -= 1;
                                this.textEdit.Left -= 1;
                                // IME is switched on so text can be composed straight away.
                                // Wrapping follows the text object's AutoLineFeed setting, so the
                                // box breaks lines the way the drawn text does.
                                this.textEdit.ImeMode = ImeMode.On;
                                this.textEdit.WordWrap = text.AutoLineFeed;

                                // The size divides by 100 twice: ZenFontVert 1200 at scale 100
                                // gives 12.
                                this.textEdit.Font = new Font(cxFont.Name, ((float)text.ZenFontVert) / 100 * this.GetScale() / 100);

                                this.textEdit.Enabled = true;
                                this.textEdit.Visible = true;
                                // Focusing the box is what later lets leaving it trigger
                                // TexstEdit_Leave and commit the text.
                                this.textEdit.Focus();
                            }
                            break;
                        case EmObjectType.Poly:
                            // The freehand default is rebuilt from every collected point here,
                            // because SetNewObjectPosition fills it only from three points on; a
                            // two-point stroke still becomes a shape.
                            this.defaultFreehand.DeleteAll();
                            foreach (Point pt in this.pointList)
                            {
                                this.defaultFreehand.AddPoint(pt);
                            }
                            CxPolygon cxPolygon = (CxPolygon)this.defaultFreehand.Clone();
                            cxPolygon.CreateObjectID();
                            cxPolygon.Offset(offset);
                            cxPolygon.Annotation = true;
                            // A finished freehand shape is always solid, whatever DefaultLineStyle
                            // set on the default.
                            cxPolygon.LineStyle = EmLineStyle.Solid;
                            // StartX and StartY track the first point, the same rule the Size
                            // handler keeps for polygons.
                            cxPolygon.StartX = cxPolygon.PointArray[0].X;
                            cxPolygon.StartY = cxPolygon.PointArray[0].Y;
                            this.UIAddNewObject(cxPolygon);
                            this.Invalidate(this.defaultFreehand);
                            break;
                    }
                }
                if (e.Button == MouseButtons.Left)
                {
                    // A click without a drag leaves drawing mode and clears the selection.
                    if (selectMode == EmSelectMode.New && this.pointList.Count < 2)
                    {
                        this.SelectMode = EmSelectMode.Select;
                        if (this.selectTool.Count > 0)
                        {
                            this.SelectReleaseAll();
                            if (this.SelectObjectsChanged != null)
                            {
                                this.SelectObjectsChanged(this, new EventArgs());
                            }
                        }
                    }
                }
                // The points are cleared on every release in New mode, so the next press starts a
                // fresh shape.
                this.pointList.Clear();
            }
            else if (selectMode == EmSelectMode.NetSelect)
            {
                // The mode goes back to Select before the hit test, so the band stops being drawn
                // on the refresh below.
                this.SelectMode = EmSelectMode.Select;
                bool isChanged = false;

                // Without Shift the rubber band replaces the selection; with Shift it adds to it.
                if (System.Windows.Forms.Control.ModifierKeys != Keys.Shift && this.selectTool.Count > 0)
                {
                    this.selectTool.ReleaseAll();
                    isChanged = true;
                }
                // The band is kept in view twips including the page offset, so the offset is
                // removed to compare it with page-relative object rectangles.
                Rectangle rect = this.netSelectBox.GetRectangle();
                Point pageOffset = this.DocumentIO.GetPageInfo(this.ViewIndex).offset;
                rect.Offset(-pageOffset.X, -pageOffset.Y);
                // A click without a drag leaves the band at zero size, and nothing is selected.
                if (rect.Height > 0 && rect.Width > 0)
                {
                    CxObjectList objectList = this.GetEditList();
                    if (objectList != null)
                    {
                        // Objects are visited from last to first, so the objects added last are
                        // added to the selection first.
                        for (int i = objectList.Count - 1; i >= 0; i--)
                        {
                            CxObject cxObject = objectList[i];

                            // Only selectable objects whose rectangle intersects the band are
                            // selected.
                            if (cxObject.Selectable && rect.IntersectsWith(cxObject.GetRectangle()))
                            {
                                this.selectTool.SelectObject(cxObject);
                                isChanged = true;
                            }
                        }
                    }
                }
                if (this.SelectObjectsChanged != null)
                {
                    // The event fires only when the selection was released or something was added.
                    if (isChanged)
                    {
                        this.SelectObjectsChanged(this, new EventArgs());
                    }
                }
                // Refresh repaints the whole control, which erases the band and draws the new
                // trackers.
                this.Refresh();

            }
            else if (this.selectMode == EmSelectMode.Move)
            {
                int moveCount = 0;
                Hashtable ht = new Hashtable();
                // startXList and startYList were filled at mouse down in selectTool order, so
                // index i here must still refer to the same object.
                for (int i = 0; i < this.selectTool.Count; i++)
                {
                    CxObject obj = this.selectTool[i];
                    // The table is reused for each object and holds at most the two properties
                    // recorded for that object.
                    ht.Clear();

                    if (obj is CxPolygon)
                    {
                        CxPolygon polyObj = (CxPolygon)obj;
                        // The drag has already moved the polygon on screen. This measures the
                        // total shift from the first point's X at mouse down, moves the shape back
                        // by that amount, and then re-applies it as SlidePointX through
                        // ChangeProperty. Example: start 1000, now 1300 gives shiftX 300, an Offset
                        // of -300, and a slide of 300.
                        if (polyObj.PointArray[0].X - (int)this.startXList[i] != 0)
                        {
                            int shiftX = polyObj.PointArray[0].X - (int)this.startXList[i];
                            ht.Add(EmPropertyId.SlidePointX, shiftX);
                            polyObj.Offset(new Point(shiftX * -1, 0));
                        }
                        // The same restore-then-reapply step for the vertical shift, recorded as
                        // SlidePointY.
                        if (polyObj.PointArray[0].Y - (int)this.startYList[i] != 0)
                        {
                            int shiftY = polyObj.PointArray[0].Y - (int)this.startYList[i];
                            ht.Add(EmPropertyId.SlidePointY, shiftY);
                            polyObj.Offset(new Point(0, shiftY * -1));
                        }
                    }
                    else
                    {
                        // Non-polygons keep their new start in ht, are put back at the recorded
                        // start, and then ChangeProperty sets the new value. The final position
                        // only comes from the property change path.
                        if (obj.StartX != this.startXList[i] || obj.StartY != this.startYList[i])
                        {
                            ht.Add(EmPropertyId.ObjectStartX, obj.StartX);
                            ht.Add(EmPropertyId.ObjectStartY, obj.StartY);
                            obj.StartX = this.startXList[i];
                            obj.StartY = this.startYList[i];
                        }
                        else
                        {
                            // Objects that did not move are skipped, so ChangeProperty is called
                            // only for real moves.
                            continue;
                        }
                    }
                    if (ht.Count != 0)
                    {
                        // The property-change path carries the final position, because the lines
                        // above have put the object back to its starting place.
                        this.ChangeProperty(obj, ht);
                        moveCount++;
                    }
                }

                // Clearing both start lists ensures the next drag records fresh start positions at
                // its own mouse down.
                this.SelectMode = EmSelectMode.Select;
                this.startXList.Clear();
                this.startYList.Clear();

            }
            else if (this.selectMode == EmSelectMode.Size)
            {
                // A round-corner drag only happens with exactly one selected box, because
                // MouseMove picks a tracker only when one object is selected.
                if (this.trackerHandle == EmTrackerHandle.RoundCorner)
                {
                    CxRoundBox cxRoundBox = (CxRoundBox)this.selectTool[0];
                    // The corner was resized live. The new size is kept in newSize, the old size
                    // is restored, and ChangeProperty then sets newSize again.
                    if (this.undoRoundSize != cxRoundBox.RoundSize)
                    {
                        long newSize = cxRoundBox.RoundSize;
                        cxRoundBox.RoundSize = this.undoRoundSize;
                        // The change goes through ChangeProperty, as the other completed gestures
                        // do, rather than keeping the value written during the drag.
                        this.ChangeProperty(cxRoundBox, EmPropertyId.RoundBoxRoundSize, newSize);
                    }
                    // -1 means no corner size is recorded for the next gesture.
                    this.undoRoundSize = -1;

                }
                // The Point handle is stored for vertex drags of a line.
                if (this.trackerHandle == EmTrackerHandle.Point)
                {
                    CxPolygon cxPolygon = (CxPolygon)this.selectTool[0];
                    // The vertex was dragged live. It is put back at its original position and the
                    // new point is re-applied through ChangeProperty.
                    if (this.undoPointIndex >= 0 && !cxPolygon.PointArray[this.undoPointIndex].Equals(this.undoPoint))
                    {
                        Point chgPoint = cxPolygon.PointArray[this.undoPointIndex];
                        cxPolygon.PointArray[this.undoPointIndex] = this.undoPoint;
                        // Index 0 is reported as the object start; any other index is reported as
                        // the end point.
                        if (this.undoPointIndex == 0)
                        {
                            // The X and Y parts are applied as two separate property changes.
                            this.ChangeProperty(cxPolygon, EmPropertyId.ObjectStartX, chgPoint.X);
                            this.ChangeProperty(cxPolygon, EmPropertyId.ObjectStartY, chgPoint.Y);
                        }
                        else
                        {
                            this.ChangeProperty(cxPolygon, EmPropertyId.ObjectEndX, chgPoint.X);
                            this.ChangeProperty(cxPolygon, EmPropertyId.ObjectEndY, chgPoint.Y);
                        }
                    }
                    // Resetting to -1 lets the next point drag record a fresh original vertex on
                    // its first move.
                    this.undoPointIndex = -1;
                    this.undoPoint = Point.Empty;
                }
                else
                {
                    // This branch runs for every handle except Point, including after a
                    // round-corner drag, so a box resized live is also put back and reapplied
                    // here.
                    int sizeCount = 0;
                    for (int i = 0; i < this.selectTool.Count; i++)
                    {
                        CxObject cxObject = this.selectTool[i];
                        if (!(cxObject is CxPolygon))
                        {
                            // rectList was captured at mouse down in the same order as selectTool.
                            // Polygons are skipped because their shape comes from points, not a
                            // rectangle.
                            Rectangle rectangle = this.rectList[i];
                            // An unchanged rectangle produces no property change, so a click on a
                            // tracker without a drag leaves the object alone.
                            if (!rectangle.Equals(cxObject.GetRectangle()))
                            {
                                Rectangle newRect = cxObject.GetRectangle();
                                cxObject.SetRectangle(rectangle);
                                this.ChangeProperty(cxObject, EmPropertyId.ObjectRectAngle, newRect);
                                sizeCount++;
                            }
                        }
                    }

                }

                // rectList is cleared because it only matches selectTool for the gesture that
                // filled it.
                this.SelectMode = EmSelectMode.Select;
                this.rectList.Clear();
            }

            if (e.Button == MouseButtons.Left)
            {
                // movePos is cleared so the next press starts a new delta.
                this.movePos = System.Drawing.Point.Empty;
            }
        }

        /// <summary>
        /// マウス押下のイベント
        /// </summary>
        /// <param name="sender">sender</param>
        /// <param name="e">e</param>
        protected override void ViewControl_MouseDown(object sender, MouseEventArgs e)
        {
            // Select makes this control the active control on every press, so key handling follows
            // the click even outside annotation mode.
            this.Select();
            if (!this.annotationMode){
                base.ViewControl_MouseDown(sender, e);
                return;
            }
            if (this.FedObject == null){
                return;
            }

            // Only the left button starts drawing, selecting, moving or sizing; other buttons
            // return without changes.
            if (e.Button == MouseButtons.Left)
            {
                // movePos records the press position. MouseMove ignores events at the same
                // position and measures Move and Size deltas from it.
                this.movePos.X = e.X;
                this.movePos.Y = e.Y;
                // 描画モードの場合
                if (selectMode == EmSelectMode.New)
                {
                    Point point = new Point();
                    // Mouse pixels are made document-relative by removing the scroll position and
                    // moveSize before converting to twips.
                    point.Y = e.Y - this.AutoScrollPosition.Y - this.moveSize.Height;
                    point.X = e.X - this.AutoScrollPosition.X - this.moveSize.Width;
                    this.pointList.Add(this.Calc.PixelToTwips(point));

                }
                else if (this.selectMode == EmSelectMode.Select)
                {
                    // トラッカーを選択して処理
                    // 2008/10/6 Annotation判定 --->
                    if (this.Cursor == Cursors.SizeNWSE
                        || this.Cursor == Cursors.SizeNESW
                        || this.Cursor == Cursors.SizeWE
                        || this.Cursor == Cursors.SizeNS
                        || this.Cursor == this.roundCursor)
                    {
                        // The field is set directly, so the sizing cursor stays during the drag.
                        selectMode = EmSelectMode.Size;
                        this.rectList.Clear();
                        // The rectangles saved here, in selectTool order, are what MouseUp
                        // restores before it applies the final size.
                        for (int i = 0; i < this.selectTool.Count; i++)
                        {
                            CxObject tmpObject = this.selectTool[i]; ;
                            this.rectList.Add(tmpObject.GetRectangle());
                        }
                        this.undoRoundSize = -1;
                        // A round size is only backed up when exactly one rounded box is selected.
                        if (this.selectTool.Count == 1 && this.selectTool[0] is CxRoundBox)
                        {
                            // bkRoundSize lets MouseMove hold the corner size steady while the box
                            // is resized by other handles. undoRoundSize is what MouseUp compares
                            // against after a corner drag.
                            this.bkRoundSize = ((CxRoundBox)this.selectTool[0]).RoundSize;
                            this.undoRoundSize = this.bkRoundSize;
                        }
                        // The vertex backup is reset so the first MouseMove of this drag records
                        // the original vertex.
                        this.undoPointIndex = -1;
                        this.undoPoint = Point.Empty;
                        // Returning here keeps the selection and skips the hit test.
                        return;
                    }
                    // <---

                    // 座標を選択
                    // 画面位置を取得
                    Point point = new Point();
                    point.Y = e.Y - this.AutoScrollPosition.Y - this.moveSize.Height;
                    point.X = e.X - this.AutoScrollPosition.X - this.moveSize.Width;

                    // The point passed here is document pixels. ObjectAt removes the page offset
                    // before hit testing.
                    CxObject moveObj = this.ObjectAt(point);
                    if (moveObj == null)
                    {
                        // SHIFTを押して複数選択の場合は、選択の状態を解放しない
                        if (System.Windows.Forms.Control.ModifierKeys != Keys.Shift)
                        {
                            // 選択解除
                            this.SelectReleaseAll();
                        }

                    }
                    else if (!this.selectTool.IndexOf(moveObj))
                    {
                        // SHIFTを押して複数選択の場合は、選択の状態を解放しない
                        if (System.Windows.Forms.Control.ModifierKeys != Keys.Shift)
                        {
                            // 選択解除
                            this.SelectReleaseAll();
                        }
                        this.selectTool.SelectObject(moveObj);
                        this.Invalidate(moveObj);
                        if (this.SelectObjectsChanged != null)
                        {
                            this.SelectObjectsChanged(this, new EventArgs());
                        }
                    }

                    // 選択されているツールがあり、移動対象が存在する場合、もしくは、SHIFT+選択中の場合
                    if (this.selectTool.Count > 0 && moveObj != null)
                    {
                        // The field is set directly, so the SizeAll cursor shown on hover stays
                        // while moving.
                        selectMode = EmSelectMode.Move;

                        // 移動用座標を作成.
                        this.startXList.Clear();
                        this.startYList.Clear();
                        for (int i = 0; i < this.selectTool.Count; i++)
                        {
                            CxObject tmpObject = this.selectTool[i];
                            // The start positions are saved in selectTool order, and MouseUp
                            // relies on the same order.
                            this.startXList.Add(tmpObject.StartX);
                            this.startYList.Add(tmpObject.StartY);
                        }
                    }
                    else
                    {
                        // A press on empty space starts a rubber-band selection from this point,
                        // with a zero-size box.
                        this.selectMode = EmSelectMode.NetSelect;
                        // stPos stays in document pixels, and MouseMove normalizes the band
                        // against it.
                        this.stPos = point;
                        // The band is stored in twips without the page offset removed; MouseUp
                        // subtracts that offset when it selects.
                        this.netSelectBox.StartX = this.Calc.PixelToTwipsX((long)stPos.X);
                        this.netSelectBox.StartY = this.Calc.PixelToTwipsY((long)stPos.Y);
                        this.netSelectBox.Width = 0;
                        this.netSelectBox.Height = 0;
                    }
                }
            }
        }
        /// <summary>
        /// マウス移動のイベント
        /// </summary>
        /// <param name="sender">sender</param>
        /// <param name="e">e</param>
        protected override void ViewControl_MouseMove(object sender, MouseEventArgs e)
        {
            // Outside annotation mode hovering and dragging are left to the base viewer.
            if (!this.annotationMode){
                base.ViewControl_MouseMove(sender, e);
                return;
            }

            //임시로 가장자리에서 주두거리는 것을 방지
            if (this.movePos.X == e.X && this.movePos.Y == e.Y)
                return;

            if (this.FedObject == null)
            {
                return;
            }

            // While the left button is held, the current mode decides what the move does. Without
            // a button, only the hover cursor is updated further down.
            if (e.Button == MouseButtons.Left)
            {
                switch (this.selectMode)
                {
                    case EmSelectMode.NetSelect:
                        {
                            Point point = Point.Empty;
                            point.Y = e.Y - this.AutoScrollPosition.Y - this.moveSize.Height;
                            point.X = e.X - this.AutoScrollPosition.X - this.moveSize.Width;

                            // The rectangle is normalized so any drag direction gives a positive
                            // width and height. Example: start (100,100), cursor (40,130) gives
                            // X=40, W=60, Y=100, H=30.
                            Rectangle rect = new Rectangle(stPos.X, stPos.Y, 0, 0);
                            if (point.X < stPos.X)
                            {
                                rect.X = point.X;
                                rect.Width = stPos.X - point.X;
                            }
                            else
                            {
                                rect.Width = point.X - stPos.X;
                            }
                            if (point.Y < stPos.Y)
                            {
                                rect.Y = point.Y;
                                rect.Height = stPos.Y - point.Y;
                            }
                            else
                            {
                                rect.Height = point.Y - stPos.Y;
                            }

                            Rectangle oldBox = this.netSelectBox.GetRectangle();
                            // The pixel rectangle is converted to twips before it is stored, and
                            // DrawPage draws it with an empty page offset.
                            this.netSelectBox.SetRectangle(this.Calc.PixelToTwips(rect));
                            // The band's old and new areas are repainted together with a fixed
                            // width of 100, so shrinking the band also erases its old edges.
                            this.Invalidate(this.netSelectBox.GetRectangle(), oldBox, 100, true);
                        }
                        break;
                    case EmSelectMode.New:

                        Point point1 = Point.Empty;
                        point1.Y = e.Y - this.AutoScrollPosition.Y - this.moveSize.Height;
                        point1.X = e.X - this.AutoScrollPosition.X - this.moveSize.Width;
                        // A point is added on every move event, so pointList grows with the length
                        // of the drag. Lines and boxes use only its first and last entries.
                        this.pointList.Add(this.Calc.PixelToTwips(point1));

                        // The redraw area is the bounding box of every collected point, which
                        // covers freehand strokes as well as two-point shapes.
                        if (point1 != Point.Empty)
                        {
                            point1 = this.pointList[0];
                            Point point2 = point1;
                            foreach (Point td in this.pointList)
                            {
                                if (td.X < point1.X)
                                {
                                    point1.X = td.X;
                                }
                                if (td.X > point2.X)
                                {
                                    point2.X = td.X;
                                }
                                if (td.Y < point1.Y)
                                {
                                    point1.Y = td.Y;
                                }
                                if (td.Y > point2.Y)
                                {
                                    point2.Y = td.Y;
                                }
                            }
                            Rectangle dragRect = new Rectangle(point1.X, point1.Y, point2.X - point1.X, point2.Y - point1.Y);
                            // 全体を独自方式で描画しているので、ここで描画する情報はありません
                            this.Invalidate(dragRect, dragRect, 100, true);
                        }
                        else
                        {
                            this.Refresh();
                        }

                        break;
                    case EmSelectMode.Move:
                        {
                            // アニメ
                            point1 = Point.Empty;
                            // The delta is taken from the previous move event, not from mouse
                            // down. movePos is updated at the end of each move, so the steps add
                            // up.
                            point1.X = e.X - this.movePos.X;
                            point1.Y = e.Y - this.movePos.Y;
                            // Example: a move of 3 pixels at a scale where one pixel is 15 twips
                            // shifts each selected object by 45 twips.
                            point1 = this.Calc.PixelToTwips(point1);

                            if (this.selectTool.Count > 0)
                            {
                                foreach (CxObject obj in this.selectTool)
                                {
                                    Rectangle oldRect = obj.GetRectangle();

                                    switch (obj.ObjectType)
                                    {
                                        case EmObjectType.Line:
                                        case EmObjectType.Poly:
                                            {
                                                CxPolygon polyData = (CxPolygon)obj;
                                                // Lines and freehand shapes move point by point.
                                                // Other objects move through their start position.
                                                polyData.Offset(point1);
                                            }
                                            break;
                                        default:
                                            obj.StartX = obj.StartX + point1.X;
                                            obj.StartY = obj.StartY + point1.Y;
                                            break;
                                    }
                                    
                                    // Each object invalidates its old and new area without
                                    // updating. The single Update after the loop repaints them all
                                    // in one pass.
                                    this.Invalidate(oldRect, obj.GetRectangle(), ((CxGraphic)obj).LineWidth, false);
                                }
                            }
                            this.Update();
                        }
                        break;
                    case EmSelectMode.Size:
                        {
                            // 距離の自係念
                            point1 = Point.Empty;
                            point1.X = e.X - this.movePos.X;
                            point1.Y = e.Y - this.movePos.Y;
                            // The delta from the last event drives the rectangle handles. Vertex
                            // dragging uses the absolute cursor position instead.
                            point1 = Calc.PixelToTwips(point1);

                            foreach (CxObject data in this.selectTool)
                            {
                                Rectangle oldRect = data.GetRectangle();
                                Rectangle newRect = oldRect;

                                //もし丸角のgraphicが選択されているなら、丸角のサイズを表示させる。
                                //不要的に呼び出さないように、丸角サイズを調整する時のみ表示。
                                if (!(this.trackerHandle == EmTrackerHandle.RoundCorner) && data is CxRoundBox)
                                {
                                    ((CxRoundBox)data).RoundSize = this.bkRoundSize;
                                }

                                switch (this.trackerHandle)
                                {
                                    // 座標を変更
                                    case EmTrackerHandle.Point:
                                        {
                                            CxPolygon polyData = (CxPolygon)data;
                                            if (this.undoPointIndex == -1)
                                            {
                                                // The original vertex is recorded only on the first
                                                // move of a drag, so MouseUp can restore it.
                                                this.undoPointIndex = this.selectTool.TrackerPoint;
                                                this.undoPoint = polyData.PointArray[this.selectTool.TrackerPoint];
                                            }
                                            // The vertex follows the absolute cursor position, not
                                            // the per-move delta, with scroll and moveSize removed
                                            // before converting to twips.
                                            polyData.PointArray[this.selectTool.TrackerPoint].Y = (int)this.Calc.PixelToTwipsY((long)e.Y - this.AutoScrollPosition.Y - this.moveSize.Height);
                                            polyData.PointArray[this.selectTool.TrackerPoint].X = (int)this.Calc.PixelToTwipsX((long)e.X - this.AutoScrollPosition.X - this.moveSize.Width);
                                            newRect = polyData.GetRectangle();
                                            // With Shift held, a Line snaps to horizontal or
                                            // vertical relative to its other end point. The axis
                                            // with the smaller extent is flattened.
                                            if ((System.Windows.Forms.Control.ModifierKeys & Keys.Shift) == Keys.Shift && polyData.ObjectType == EmObjectType.Line)
                                            {
                                                // The opposite end is index 1 when the dragged point
                                                // is 0, and index 0 otherwise. Example: dragged
                                                // (1500,1200) against (1000,1000) gives width 500
                                                // and height 200; the width is not smaller, so Y
                                                // snaps to 1000 and the line becomes horizontal.
                                                Point oppsitPt = polyData.PointArray[(this.selectTool.TrackerPoint == 0 ? 1 : 0)];
                                                if (newRect.Width < newRect.Height)
                                                {
                                                    polyData.PointArray[this.selectTool.TrackerPoint].X = oppsitPt.X;
                                                }
                                                else
                                                {
                                                    polyData.PointArray[this.selectTool.TrackerPoint].Y = oppsitPt.Y;
                                                }
                                                newRect = polyData.GetRectangle();

                                                // A flattened line has zero width or height, so the
                                                // redraw area is given at least the line width.
                                                if (newRect.Width == 0)
                                                {
                                                    newRect.Width = (int)polyData.LineWidth;
                                                }
                                                if (newRect.Height == 0)
                                                {
                                                    newRect.Height = (int)polyData.LineWidth;
                                                }

                                            }
                                            // The start of a polygon is kept equal to its first
                                            // point.
                                            polyData.StartX = polyData.PointArray[0].X;
                                            polyData.StartY = polyData.PointArray[0].Y;

                                            // The partial repaint here runs only when
                                            // GetPrintScaleByMode returns 100 for the document.
                                            if (this.GetPrintScaleByMode(this.FedObject) == 100)
                                            {
                                                this.Invalidate(oldRect, newRect, polyData.LineWidth, false);
                                            }

                                            // Point edits skip the rectangle logic below.
                                            continue;
                                        }
                                    // 範囲を変更
                                    case EmTrackerHandle.Right_Bottom:
                                        // Each handle moves only its own edges. Example: Left_Top
                                        // with a delta of (-30, 20) gives X -30, Y +20, Width +30
                                        // and Height -20, so the bottom-right corner stays where
                                        // it was.
                                        newRect.Width += point1.X;
                                        newRect.Height += point1.Y;
                                        break;
                                    case EmTrackerHandle.Left_Bottom:
                                        newRect.X += point1.X;
                                        newRect.Width -= point1.X;
                                        newRect.Height += point1.Y;
                                        break;
                                    case EmTrackerHandle.Right_Top:
                                        newRect.Y += point1.Y;
                                        newRect.Width += point1.X;
                                        newRect.Height -= point1.Y;
                                        break;
                                    case EmTrackerHandle.Left_Top:
                                        newRect.X += point1.X;
                                        newRect.Y += point1.Y;
                                        newRect.Width -= point1.X;
                                        newRect.Height -= point1.Y;
                                        break;
                                    case EmTrackerHandle.Left_Center:
                                        newRect.X += point1.X;
                                        newRect.Width -= point1.X;
                                        break;
                                    case EmTrackerHandle.Right_Center:
                                        newRect.Width += point1.X;
                                        break;
                                    case EmTrackerHandle.Center_Top:
                                        newRect.Y += point1.Y;
                                        newRect.Height -= point1.Y;
                                        break;
                                    case EmTrackerHandle.Center_Bottom:
                                        newRect.Height += point1.Y;
                                        break;
                                    //角丸numer
                                    case EmTrackerHandle.RoundCorner:
                                        // Only the vertical part of the delta changes the corner
                                        // size. Dragging down by 20 twips enlarges it by 20.
                                        if (data is CxRoundBox)
                                        {
                                            ((CxRoundBox)data).RoundSize += point1.Y;
                                        }
                                        break;
                                }
                                // Neither side may shrink below the tracker size. When clamped,
                                // the position is reset to the current one so the opposite edge
                                // does not slide.
                                int size = DrawTracker.TRACKER_SIZE_TWIPS;
                                // The clamp runs after every handle, including the corner handle,
                                // so it only changes rectangles that became too small.
                                if (newRect.Width < size)
                                {
                                    newRect.Width = size;
                                    Rectangle tempRect = data.GetRectangle();
                                    newRect.X = tempRect.X;
                                }
                                if (newRect.Height < size)
                                {
                                    newRect.Height = size;
                                    newRect.Y = data.GetRectangle().Y;
                                }

                                #region 画像をサイズ変更する場合, 比率保持属性の場合、
                                //           残りの値が小、大を入力しない場合は、場所を変更しない。
                                if (data.ObjectType == EmObjectType.Image)
                                {
                                    CxImage ext = (CxImage)data;
                                    switch (this.trackerHandle)
                                    {
                                        case EmTrackerHandle.Left_Top:
                                            // Dragging the top-left handle of a ratio-kept image
                                            // anchors the bottom-right corner. Example: before
                                            // X=1000, W=3000; new W=2400 gives StartX =
                                            // 1000+3000-2400 = 1600.
                                            Rectangle bef = ext.GetRectangle();
                                            ext.SetKeepRatioRectangle(newRect);
                                            newRect = ext.GetRectangle();

                                            data.StartX = bef.X + bef.Width - newRect.Width;
                                            data.StartY = bef.Y + bef.Height - newRect.Height;
                                            break;
                                        default:
                                            // For the other handles the rectangle is set first and
                                            // then fitted to the ratio, which keeps the top-left
                                            // corner as set.
                                            data.SetRectangle(newRect);
                                            ext.SetKeepRatioRectangle(newRect);
                                            break;
                                    }
                                    // The ratio adjustment may change the rectangle, so the real
                                    // bounds are read back for the redraw.
                                    newRect = ext.GetRectangle();
                                }
                                else
                                {
                                    // Non-images take the computed rectangle as it is.
                                    data.SetRectangle(newRect);
                                }
                                #endregion
                                this.Invalidate(oldRect, newRect, ((CxGraphic)data).LineWidth, false);
                            }
                            // As with moving, Update runs once after all selected objects are
                            // processed.
                            this.Update();
                        }
                        break;
                }

                // Remembering this position makes the next Move or Size delta relative to this
                // event.
                this.movePos.X = e.X;
                this.movePos.Y = e.Y;
                // The hover logic below is skipped while a button is held.
                return;
            }
            // tracker
            if (this.selectMode != EmSelectMode.Select)
            {
                return;
            }
            Point cursorPoint = new Point();
            cursorPoint.Y = e.Y - this.AutoScrollPosition.Y - this.moveSize.Height;
            cursorPoint.X = e.X - this.AutoScrollPosition.X - this.moveSize.Width;
            // サイズ変更
            if (this.selectTool.Count == 1 && this.selectTool[0].ObjectType != EmObjectType.Poly)
            {
                // The handle found here is what MouseDown and the Size branches act on, so it must
                // be set before a press.
                this.trackerHandle = this.ObjectTrackerAt(this.selectTool[0], cursorPoint);
                switch (this.trackerHandle)
                {
                    case EmTrackerHandle.Left_Top:
                    case EmTrackerHandle.Right_Bottom:
                    // A line vertex handle shares the diagonal cursor, which is enough for
                    // MouseDown to enter Size mode.
                    case EmTrackerHandle.Point:
                        this.Cursor = Cursors.SizeNWSE;
                        return;
                    case EmTrackerHandle.Right_Top:
                    case EmTrackerHandle.Left_Bottom:
                        this.Cursor = Cursors.SizeNESW;
                        return;
                    case EmTrackerHandle.Right_Center:
                    case EmTrackerHandle.Left_Center:
                        this.Cursor = Cursors.SizeWE;
                        return;
                    case EmTrackerHandle.Center_Top:
                    case EmTrackerHandle.Center_Bottom:
                        this.Cursor = Cursors.SizeNS;
                        return;
                    case EmTrackerHandle.RoundCorner:
                        this.Cursor = this.roundCursor;
                        return;
                }
            }
            // カーソルの下に、選択オブジェクトがあるかどうかを検索
            CxObject underObject = this.ObjectAt(cursorPoint);
            if (underObject != null)
            {
                this.Cursor = Cursors.SizeAll;
            }
            else
            {
                this.Cursor = Cursors.Default;
            }
        }
        /// <summary>
        /// 新しいオブジェクトの位置の設定
        /// </summary>
        private void SetNewObjectPosition()
        {
            // drawNewObject is cleared first, so with fewer than two points, or a freehand stroke
            // under three points, DrawPage previews nothing.
            this.drawNewObject = null;

            if (this.selectMode == EmSelectMode.New && this.pointList.Count > 1)
            {
                // ドラッグ中はトラッカーが出ないようにする
                if (this.newObjectType == EmObjectType.Line)
                {
                    // A line preview uses only the first and the most recent points; the points in
                    // between are ignored.
                    this.defaultLine.PointArray[0] = this.pointList[0];
                    this.defaultLine.PointArray[1] = this.pointList[this.pointList.Count - 1];
                    // ---
                    // ---4月6日増加情報
                    // SHIFTキーで垂直、水平のみに移動する
                    if ((System.Windows.Forms.Control.ModifierKeys & Keys.Shift) == Keys.Shift)
                    {
                        Rectangle checkRect = this.defaultLine.GetRectangle();
                        if (checkRect.Width < checkRect.Height)
                        {
                            this.defaultLine.PointArray[1].X = this.defaultLine.PointArray[0].X;
                        }
                        else
                        {
                            this.defaultLine.PointArray[1].Y = this.defaultLine.PointArray[0].Y;
                        }
                    }
                    //---
                    this.drawNewObject = this.defaultLine;
                }
                else if (this.newObjectType == EmObjectType.Poly)
                {
                    // A freehand preview appears only once three points exist.
                    if (this.pointList.Count >= 3)
                    {
                        this.defaultFreehand.DeleteAll();
                        // A freehand preview appears only from 3 points on.
                        foreach (Point point in pointList)
                        {
                            this.defaultFreehand.AddPoint(point);
                        }
                        this.drawNewObject = this.defaultFreehand;
                    }
                }
                else
                {
                    // 開始位置を求める
                    Point top = this.pointList[0];
                    // The box is normalized for any drag direction. Example: start (500,800) and
                    // end (200,900) give StartX 200, StartY 800, Width 300 and Height 100.
                    this.defaultBox.StartX = this.pointList[0].X;
                    this.defaultBox.StartY = this.pointList[0].Y;
                    // 矩形を求める
                    Point end = this.pointList[this.pointList.Count - 1];
                    if (end.X < top.X)
                    {
                        this.defaultBox.StartX = end.X;
                    }
                    if (end.Y < top.Y)
                    {
                        this.defaultBox.StartY = end.Y;
                    }
                    if (end.X < top.X)
                    {
                        this.defaultBox.Width = top.X - end.X;
                    }
                    else
                    {
                        this.defaultBox.Width = end.X - top.X;
                    }
                    if (end.Y < top.Y)
                    {
                        this.defaultBox.Height = top.Y - end.Y;
                    }
                    else
                    {
                        this.defaultBox.Height = end.Y - top.Y;
                    }
                    // 0点でもトラッカーを表示するために, 1点を設ける
                    if (this.defaultBox.Width == 0)
                    {
                        this.defaultBox.Width = 1;
                    }
                    if (this.defaultBox.Height == 0)
                    {
                        this.defaultBox.Height = 1;
                    }

                    // Text, circle and image copy the box's rectangle into their own default. A
                    // round box and any other type use defaultBox itself, and MouseUp clones it
                    // for RoundBox.
                    switch (this.newObjectType)
                    {
                        case EmObjectType.Text:
                            this.defaultText.SetRectangle(this.defaultBox.GetRectangle());
                            this.drawNewObject = this.defaultText;
                            break;
                        case EmObjectType.Circle:
                            this.defaultCircle.SetRectangle(this.defaultBox.GetRectangle());
                            this.drawNewObject = this.defaultCircle;
                            break;
                        case EmObjectType.Image:
                            this.defaultImage.SetRectangle(this.defaultBox.GetRectangle());
                            this.drawNewObject = this.defaultImage;
                            break;
                        default:
                            this.drawNewObject = this.defaultBox;
                            break;
                    }
                }
            }
        }

        /// <summary>
        /// ページ描画実行メソッド
        /// </summary>
        /// <param name="pageIndex">pageIndex</param>
        /// <param name="clearImageData">clearImageData</param>
        protected override void DrawPage(int pageIndex, bool clearImageData)
        {
            // The base draws the page content first, so edit objects, the preview and the trackers
            // are painted on top of it.
            base.DrawPage(pageIndex, clearImageData);

            if (this.FedObject == null)
            {
                return;
            }

            // 編集オブジェクトの描画は、印刷時にも見えるように、ここで行う
            CxObjectList objList = this.DocumentIO.GetEditObjectList(pageIndex);
            if (objList != null)
            {
                CoReportsFile.PageInfo pInfo = this.DocumentIO.GetPageInfo(pageIndex);
                // Edit objects are stored page-relative, so the page offset is applied while
                // drawing them.
                this.GdiDraw.ViewPageOffset = pInfo.offset;
                this.GdiDraw.DrawObjectList(objList, this.DocumentIO[pInfo.endIndex]);

                // Image data is freed after drawing only when the caller asks for it.
                if (clearImageData)
                {
                    // When the caller asks for it, image data is freed after drawing.
                    objList.ClearImageDatas();
                }
            }

            // ---
            // 新規追加の場合

            if (this.GdiDraw.Printing)
            {
                // During printing the method stops here, so previews, trackers and the band never
                // appear on paper.
                return;
            }

            // The drag preview is already in view twips, so no page offset is applied while it is
            // drawn.
            this.GdiDraw.ViewPageOffset = System.Drawing.Point.Empty;

            if (this.selectMode == EmSelectMode.New)
            {
                // The preview shape is recomputed from pointList on every paint while the mode is
                // New, and MouseUp later clones the default this leaves behind.
                this.SetNewObjectPosition();
                if (this.drawNewObject != null)
                {
                    CxGraphic graphic = (CxGraphic)this.drawNewObject;
                    // A shape with no visible frame and no fill is previewed as the dotted dummy
                    // box.
                    if ((!graphic.Frame || graphic.LineStyle == EmLineStyle.None) && graphic.FillPattern == EmFillPattern.None)
                    {
                        this.dummyNewObject.SetRectangle(this.drawNewObject.GetRectangle());
                        this.GdiDraw.DrawObject(this.dummyNewObject);
                    }
                    else
                    {
                        this.GdiDraw.DrawObject(this.drawNewObject);
                    }
                }
            }

            // ---
            // 選択オブジェクトトラッカー

            this.GdiDraw.ViewPageOffset = this.DocumentIO.GetPageInfo(this.ViewIndex).offset;
            // With more than one object selected, trackers are drawn in group mode.
            this.GdiDraw.TrackerMode = this.selectTool.Count > 1 ? EmTrackerMode.MultiSelect : EmTrackerMode.SingleSelect;
            foreach (CxObject selectObject in this.selectTool)
            {
                this.GdiDraw.DrawTracker(selectObject);
            }

            // The offset is cleared before the band, which is also kept in view twips.
            this.GdiDraw.ViewPageOffset = System.Drawing.Point.Empty;

            // 選択中のBOX表示 //

            if (this.selectMode == EmSelectMode.NetSelect && this.netSelectBox.Height > 0 && this.netSelectBox.Width > 0)
            {
                this.GdiDraw.DrawObject(this.netSelectBox);
            }

        }
        #region Designerが作りだしたコード
        /// <summary>
        /// デザイナ サポートに必要なメソッドです。このメソッドの内容を
        /// コード エディタで修正しないでください。
        /// </summary>
        private void InitializeComponent()
        {
            this.openFileDialog1 = new OpenFileDialog();
            this.SuspendLayout();
            // 
            // openFileDialog1
            // 
            this.openFileDialog1.FileName = "openFileDialog1";
            this.ResumeLayout(false);
        }
        #endregion

        #region 外部Interface
        /// <summary>
        /// 独自編集情報を保存する
        /// </summary>
        /// <param name="fileName">fileName</param>
        /// <param name="binaryWriter"></param>
        public void Save(string fileName, BinaryFileWriter binaryWriter)
        {
            // The selection is ended before saving or exporting.
            this.OnSelect();
            // DocumentIO receives the writer and file name unchanged.
            this.DocumentIO.Save(fileName, binaryWriter);
        }
        /// <summary>
        /// PDF形式に変更する
        /// </summary>
        /// <param name="fileName">fileName</param>
        /// <param name="password">password</param>
        /// <param name="pdfWriter"></param>
        /// <param name="cMap"></param>
        /// <param name="embedingFont"></param>
        public void ConvertToPdf(string fileName, string password, PdfFileWriter pdfWriter, Hashtable cMap, Hashtable embedingFont)
        {
            // As with saving, the selection ends first.
            this.OnSelect();
            // DocumentIO performs the conversion; this control only ends the selection first.
            this.DocumentIO.ConvertToPdf(fileName, password, pdfWriter, cMap, embedingFont);
        }
        /// <summary>
        /// TIFF形式に変更する
        /// </summary>
        /// <param name="fileName">fileName</param>
        /// <param name="password">password</param>
        /// <param name="tiffWriter"></param>
        public void ConvertToTiff(string fileName, string password, TiffFileWriter tiffWriter)
        {
            // TIFF export also ends the selection first, just as saving and PDF export do.
            this.OnSelect();
            this.DocumentIO.ConvertToTiff(fileName, password, tiffWriter);
        }

        #region テキスト読み込み対象

        /// <summary>
        /// 編集終了したら、情報を反映に更新
        /// </summary>
        /// <param name="sender">sender</param>
        /// <param name="e">e</param>
        private void TexstEdit_Leave(object sender, EventArgs e)
        {
            // These checks let Scroll and Resize call this handler at any time, even with no
            // document loaded or no edit in progress.
            if (this.DocumentIO == null)
            {
                return;
            }
            if (this.DocumentIO.AllPages == 0)
            {
                return;
            }
            if (this.textEditing == null)
            {
                return;
            }
            // The box is visible only during an edit, so a second call after the commit does
            // nothing.
            if (this.textEdit.Visible)
            {
                CxObjectList objectList = this.GetEditList();
                // An empty text removes a newly drawn text box. An existing text is left
                // unchanged.
                if (this.textEdit.Text == "")
                {
                    // The new-text path is chosen by selectMode still being New. A double-click
                    // edit runs in Select mode and takes the ChangeProperty branch.
                    if (this.selectMode == EmSelectMode.New)
                    {
                        // Only the new text is removed. Its fonts stay registered on the page.
                        objectList.Remove(this.textEditing);
                        if (this.freeCursorAfterOnDraw == true)
                        {
                            // With freeCursorAfterOnDraw false the mode stays New, so the next
                            // drag draws another text box.
                            this.SelectMode = EmSelectMode.Select;
                        }
                    }
                }
                else if (this.selectMode == EmSelectMode.New)
                {
                    // New text receives its content directly, because the object was only just
                    // added.
                    this.textEditing.Text = this.textEdit.Text;
                    if (this.freeCursorAfterOnDraw == true)
                    {
                        this.SelectMode = EmSelectMode.Select;
                    }
                    if (this.EditObjectsAdded != null)
                    {
                        this.EditObjectsAdded(this, new EventArgs());
                    }
                    if (this.freeCursorAfterOnDraw)
                    {
                        // The finished text becomes selected only in free-cursor mode, matching
                        // what UIAddNewObject does for shapes.
                        this.selectTool.SelectObject(this.textEditing);
                        if (this.SelectObjectsChanged != null)
                        {
                            this.SelectObjectsChanged(this, new EventArgs());
                        }
                    }
                }
                else
                {
                    // Edits to an existing text go through ChangeProperty.
                    this.ChangeProperty(this.textEditing, EmPropertyId.TextText, this.textEdit.Text);
                }
                // Clearing textEditing makes later calls return early until editing starts again.
                this.textEdit.Text = "";
                this.textEditing = null;
                this.textEdit.Enabled = false;
                this.textEdit.Visible = false;
                // Focus returns to the control so arrow keys and the delete shortcut apply to the
                // canvas again.
                this.Focus();
            }
        }
        #endregion

        /// <summary>
        /// ダブルクリックの場合で、編集モードに入る対象
        /// </summary>
        /// <param name="sender">sender</param>
        /// <param name="e">e</param>
        protected override void ViewControl_DoubleClick(object sender, EventArgs e)
        {
            // Double-clicking outside annotation mode does nothing, since the base handler is not
            // called.
            if (!this.annotationMode)
            {
                return;
            }
            // Editing starts only when exactly one text object is selected. A double-click with
            // several objects selected is ignored.
            if (this.selectTool.Count > 1)
            {
                return;
            }
            if (this.selectTool.Count == 1 && this.selectTool[0] is CxText)
            {
                if (this.textEdit != null)
                {
                    CxText obj = (CxText)this.selectTool[0];
                    // selectMode is Select at this point, so committing takes the ChangeProperty
                    // path in TexstEdit_Leave.
                    this.textEditing = obj;
                    Rectangle rect = obj.GetRectangle();
                    rect.Offset(this.DocumentIO.GetPageInfo(this.ViewIndex).offset);
                    rect = this.Calc.TwipsToPixel(rect);
                    this.textEdit.Location = new Point(rect.X + this.AutoScrollPosition.X + this.moveSize.Width + this.textEdit.Margin.Left,
                                                       rect.Y + this.AutoScrollPosition.Y + this.moveSize.Height + this.textEdit.Margin.Top);
                    this.textEdit.Width = rect.Width + 4;
                    this.textEdit.Height = rect.Height + 4;
                    this.textEdit.Top -= 1;
                    this.textEdit.Left -= 1;
                    this.textEdit.ImeMode = ImeMode.On;
                    this.textEdit.WordWrap = obj.AutoLineFeed;

                    // An existing text's font comes from FedObject.FontList, while new text looks
                    // its font up through DocumentIO.GetEditCxFont.
                    CxFont cxFont = this.FedObject.FontList.GetCxFont(obj.ZenFontNo);
                    this.textEdit.Font = new Font(cxFont.Name, ((float)obj.ZenFontVert) / 100 * this.GetScale() / 100);

                    // The box is preloaded with the current text. Clearing it and leaving the box
                    // keeps the old text, because the empty-text branch only removes new text.
                    this.textEdit.Text = obj.Text;
                    this.textEdit.Enabled = true;
                    this.textEdit.Visible = true;
                    this.textEdit.Focus();
                }
            }
        }
        /// <summary>
        /// スクロールバーが移動の時
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        protected override void ViewControl_Scroll(object sender, ScrollEventArgs e)
        {
            // Scrolling would leave the edit box at a stale position, so the edit is committed
            // first.
            this.TexstEdit_Leave(sender, e);
        }

        /// <summary>
        /// リサイズの時
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        protected override void ViewControl_Resize(object sender, EventArgs e)
        {
            // The edit is committed before the layout changes.
            this.TexstEdit_Leave(sender, e);

            // リサイズ処理
            base.ViewControl_Resize(sender, e);
        }

        /// <summary>
        /// 選択されているオブジェクト
        /// </summary>
        public List<CxObject> SelectObjects
        {
            get
            {
                // A new list is built on every call, so adding to or removing from it does not
                // change the selection.
                List<CxObject> objs = new List<CxObject>();
                foreach (CxObject item in this.selectTool)
                {
                    objs.Add(item);
                }
                return objs;
            }
        }

        /// <summary>
        /// 指定した対象削除する
        /// </summary>
        /// <param name="objs"></param>
        public void DeleteObject(List<CxObject> objs)
        {
            // The field is set directly, so the cursor is not updated here. The selection is
            // released without a refresh; the refresh comes after removal.
            this.selectMode = EmSelectMode.Select;
            // The selection is always released first, so even a call with an empty list clears it.
            this.SelectReleaseAll(false);
            if (objs.Count == 0)
            {
                return;
            }
            // オブジェクト削除
            CxObjectList objectList = this.GetEditList();
            foreach (CxObject obj in objs)
            {
                // Objects are removed only from the displayed page's list. An object that belongs
                // to another page stays where it is.
                objectList.Remove(obj);
            }
            this.Refresh();
            if (this.EditObjectsDeleted != null)
            {
                // EditObjectsDeleted fires whenever the list passed in was not empty, whether or
                // not its objects were found on the page.
                this.EditObjectsDeleted(this, new EventArgs());
            }
        }

        /// <summary>
        /// すべて選択する
        /// </summary>
        public void SelectAll()
        {
            // 描画が終わった両者を編集する
            CxObjectList objectList = this.GetEditList();
            // SelectAll does not check annotation mode and works whenever a document is loaded.
            this.selectMode = EmSelectMode.Select;
            this.SelectReleaseAll(false);
            foreach (CxObject cxObject in objectList)
            {
                // Objects marked not selectable, such as those added through DrawNewObject, are
                // skipped.
                if (cxObject.Selectable)
                {
                    this.selectTool.SelectObject(cxObject);
                }
            }
            this.Refresh();
            // The event fires even when nothing was selectable and the selection stays empty.
            if (this.SelectObjectsChanged != null)
            {
                this.SelectObjectsChanged(this, new EventArgs());
            }
        }

        #region オブジェクトのプロパティが変更した場合の情報を処理するためのもの
        /// <summary>
        /// オブジェクトのプロパティを変更する
        /// </summary>
        /// <param name="obj">obj</param>
        /// <param name="id">CxGraphic.PropertyId</param>
        /// <param name="data">値</param>
        /// <returns>true：変更完了 false：異常(例外発生・パーミッション不正等)</returns>
        public bool ChangeProperty(CxObject obj, EmPropertyId id, object data)
        {
            try
            {
                ChangeList changeList = null;
                // A null change list is passed. Any exception makes the method return false.
                obj.ChangeProperty(ref changeList, id, data);
                return true;
            }
            catch
            {
            }
            return false;
        }

        /// <summary>
        /// オブジェクトのプロパティを変更する
        /// </summary>
        /// <param name="obj">obj</param>
        /// <param name="chageproperties">CxGraphic.PropertyId と値の組</param>
        /// <returns>true：変更完了 false：異常(例外発生・パーミッション不正等)</returns>
        public bool ChangeProperty(CxObject obj, Hashtable chageproperties)
        {
            try
            {
                ChangeList changeList = null;
                // A null or empty table changes nothing and still returns true.
                if (chageproperties != null && chageproperties.Count > 0)
                {
                    // Hashtable enumeration has no fixed order, so properties are applied in an
                    // unspecified order. An exception partway through leaves earlier properties
                    // applied and returns false.
                    foreach (EmPropertyId id in chageproperties.Keys)
                    {
                        obj.ChangeProperty(ref changeList, id, chageproperties[id]);
                    }
                }
                return true;
            }
            catch
            {
            }
            return false;
        }
        #endregion
        /// <summary>
        /// Page changes in the viewer go through this override, so selections cannot follow an
        /// object to another page.
        /// </summary>
        public override int ViewIndex
        {
            get
            {
                return base.ViewIndex;
            }
            set
            {
                // Switching pages drops the selection, because selected objects belong to the old
                // page.
                if (this.ViewIndex != value)
                {
                    // The field is set directly, so the current cursor stays. The selection is
                    // released before the base switches pages, so its repaint still shows the old
                    // page.
                    this.selectMode = EmSelectMode.Select;
                    this.SelectReleaseAll();
                }
                base.ViewIndex = value;
            }
        }

        /// <summary>
        /// テキスト編集用のテキストボックス
        /// </summary>
        public TextBox TextEdit
        {
            get { return this.textEdit; }
            // The setter is empty, so assignments leave the control's own box in place.
            set { }
        }
        #endregion

        #region クリップボード操作
        /// <summary>
        /// 移動キーで選択しているオブジェクトを移動する.
        /// </summary>
        /// <param name="keyData">keyData</param>
        /// <param name="shift">Shiftキーが押されているかどうか</param>
        public void SelectObjectMoveKeyDown(Keys keyData, bool shift)
        {
            // 注釈モードでない場合は以外のイベントはすっ飛ばす
            if (!this.annotationMode)
            {
                // Like the other editing entry points, this does nothing outside annotation mode.
                return;
            }
            if (this.selectTool.Count == 0)
            {
                return;
            }
            // One screen pixel in twips is the step for each key press.
            int moveSize = (int)this.Calc.PixelToTwipsX(1);
            // Changes are made only when shift is true.
            if (shift)
            {
                foreach (CxObject cxObject in this.selectTool)
                {
                    //サイズを変更する 
                    Rectangle rect = cxObject.GetRectangle();
                    if (shift)
                    {
                        // 多角形変更不可能
                        if (cxObject.ObjectType == EmObjectType.Poly)
                        {
                            // Freehand shapes are not resized; lines are resized through their
                            // width and height here.
                            continue;
                        }

                        switch (keyData)
                        {
                            case Keys.Up:
                                // Unlike ProcessDialogKey, this path applies no minimum size, so
                                // repeated presses can reduce height or width below four steps.
                                this.ChangeProperty(cxObject, EmPropertyId.ObjectHeight, cxObject.Height - moveSize);
                                break;
                            case Keys.Down:
                                this.ChangeProperty(cxObject, EmPropertyId.ObjectHeight, cxObject.Height + moveSize);
                                break;
                            case Keys.Left:
                                this.ChangeProperty(cxObject, EmPropertyId.ObjectWidth, cxObject.Width - moveSize);
                                break;
                            case Keys.Right:
                                this.ChangeProperty(cxObject, EmPropertyId.ObjectWidth, cxObject.Width + moveSize);
                                break;
                        }
                    }
                    else
                    {//座標位置変更
                        if (cxObject is CxPolygon)
                        {
                            switch (keyData)
                            {
                                case Keys.Right:
                                    this.ChangeProperty(cxObject, EmPropertyId.SlidePointX, moveSize);
                                    break;
                                case Keys.Left:
                                    this.ChangeProperty(cxObject, EmPropertyId.SlidePointX, moveSize * -1);
                                    break;
                                case Keys.Up:
                                    this.ChangeProperty(cxObject, EmPropertyId.SlidePointY, moveSize * -1);
                                    break;
                                case Keys.Down:
                                    this.ChangeProperty(cxObject, EmPropertyId.SlidePointY, moveSize);
                                    break;
                            }
                        }
                        else
                        {
                            switch (keyData)
                            {
                                case Keys.Right:
                                    this.ChangeProperty(cxObject, EmPropertyId.ObjectStartX, cxObject.StartX + moveSize);
                                    break;
                                case Keys.Left:
                                    this.ChangeProperty(cxObject, EmPropertyId.ObjectStartX, cxObject.StartX - moveSize);
                                    break;
                                case Keys.Up:
                                    this.ChangeProperty(cxObject, EmPropertyId.ObjectStartY, cxObject.StartY - moveSize);
                                    break;
                                case Keys.Down:
                                    this.ChangeProperty(cxObject, EmPropertyId.ObjectStartY, cxObject.StartY + moveSize);
                                    break;
                            }
                        }


                    }
                    #region リフレッシュ 中にスクロールバーの状態を変更したら、アニメーションが下手になる
                    // The old rectangle is taken before the change and the new one after, so the
                    // union covers both.
                    this.Invalidate(rect, cxObject.GetRectangle(), ((CxGraphic)cxObject).LineWidth, false);
                    #endregion
                }
                //More frequent flushing if necessary.
                this.Update();
            }
        }
        /// <summary>
        /// キー押下処理
        /// </summary>
        /// <param name="keyData">keyData</param>
        /// <returns>処理結果</returns>
        protected override bool ProcessDialogKey(Keys keyData)
        {
            // Keys that fail CheckKeyAssign go straight to the base handling.
            if (!this.CheckKeyAssign(keyData)) return base.ProcessDialogKey(keyData);

            // 注釈モードでない場合は以外のイベントはすっ飛ばす
            if (this.annotationMode && this.selectTool.Count > 0)
            {
                // The step is one screen pixel in twips, so at higher zoom each press moves the
                // selection a shorter distance on the page.
                int moveSize = (int)this.Calc.PixelToTwipsX(1);
                // サイズを変更する
                switch (keyData)
                {
                    // サイズを変更する
                    case SHIFT_UP:
                    case SHIFT_DOWN:
                    case SHIFT_LEFT:
                    case SHIFT_RIGHT:
                        // Polygons are excluded from keyboard resizing.
                        List<CxObject> copylist = new List<CxObject>();
                        #region

                        // Freehand shapes are filtered into a separate list first, so only the
                        // remaining objects are changed.
                        foreach (CxObject cxObject in this.selectTool)
                        {
                            if (cxObject.ObjectType != EmObjectType.Poly)
                            {
                                copylist.Add(cxObject);
                            }
                        }

                        foreach (CxObject cxObject in copylist)
                        {
                            #endregion

                            Rectangle rect = cxObject.GetRectangle();
                            switch (cxObject.ObjectType)
                            {
                                // A line is changed by moving its second point; its first point
                                // stays fixed.
                                case EmObjectType.Line:
                                    switch (keyData)
                                    {
                                        case SHIFT_UP:
                                            // For a line, Shift+arrow moves its end point instead
                                            // of resizing.
                                            this.ChangeProperty(cxObject, EmPropertyId.ObjectEndY, ((CxPolygon)cxObject).PointArray[1].Y - moveSize);
                                            break;
                                        case SHIFT_DOWN:
                                            this.ChangeProperty(cxObject, EmPropertyId.ObjectEndY, ((CxPolygon)cxObject).PointArray[1].Y + moveSize);
                                            break;
                                        case SHIFT_LEFT:
                                            this.ChangeProperty(cxObject, EmPropertyId.ObjectEndX, ((CxPolygon)cxObject).PointArray[1].X - moveSize);
                                            break;
                                        case SHIFT_RIGHT:
                                            this.ChangeProperty(cxObject, EmPropertyId.ObjectEndX, ((CxPolygon)cxObject).PointArray[1].X + moveSize);
                                            break;
                                    }
                                    break;
                                default:
                                    switch (keyData)
                                    {
                                        case SHIFT_UP:
                                            // Shrinking stops once the size is no more than four
                                            // steps.
                                            if (cxObject.Height > (moveSize * 4))
                                            {
                                                this.ChangeProperty(cxObject, EmPropertyId.ObjectHeight, cxObject.Height - moveSize);
                                            }
                                            break;
                                        case SHIFT_DOWN:
                                            this.ChangeProperty(cxObject, EmPropertyId.ObjectHeight, cxObject.Height + moveSize);
                                            break;
                                        case SHIFT_LEFT:
                                            if (cxObject.Width > (moveSize * 4))
                                            {
                                                this.ChangeProperty(cxObject, EmPropertyId.ObjectWidth, cxObject.Width - moveSize);
                                            }
                                            break;
                                        case SHIFT_RIGHT:
                                            this.ChangeProperty(cxObject, EmPropertyId.ObjectWidth, cxObject.Width + moveSize);
                                            break;
                                    }
                                    break;
                            }
                            #region リフレッシュ 中にスクロールバーの状態を変更したら、アニメーションが下手になる
                            // Only the old and new areas are invalidated; one Update after the
                            // loop repaints them all.
                            this.Invalidate(rect, cxObject.GetRectangle(), ((CxGraphic)cxObject).LineWidth, false);
                            #endregion
                        }
                        copylist.Clear();
                        //More frequent flushing if necessary.
                        this.Update();
                        // Returning true marks the key as handled, so the base does not also use
                        // it for focus navigation.
                        return true;
                    // アニメ
                    case Keys.Left:
                    case Keys.Up:
                    case Keys.Right:
                    case Keys.Down:
                        foreach (CxObject cxObject in this.selectTool)
                        {
                            #region アニメーションのためのコード
                            Rectangle rect = cxObject.GetRectangle();
                            #endregion
                            // Polygons move through SlidePoint properties, which shift every
                            // point. Other objects change their start position.
                            if (cxObject is CxPolygon)
                            {
                                switch (keyData)
                                {
                                    case Keys.Right:
                                        this.ChangeProperty(cxObject, EmPropertyId.SlidePointX, moveSize);
                                        break;
                                    case Keys.Left:
                                        this.ChangeProperty(cxObject, EmPropertyId.SlidePointX, moveSize * -1);
                                        break;
                                    case Keys.Up:
                                        this.ChangeProperty(cxObject, EmPropertyId.SlidePointY, moveSize * -1);
                                        break;
                                    case Keys.Down:
                                        this.ChangeProperty(cxObject, EmPropertyId.SlidePointY, moveSize);
                                        break;
                                }
                            }
                            else
                            {
                                switch (keyData)
                                {
                                    case Keys.Right:
                                        this.ChangeProperty(cxObject, EmPropertyId.ObjectStartX, cxObject.StartX + moveSize);
                                        break;
                                    case Keys.Left:
                                        this.ChangeProperty(cxObject, EmPropertyId.ObjectStartX, cxObject.StartX - moveSize);
                                        break;
                                    case Keys.Up:
                                        this.ChangeProperty(cxObject, EmPropertyId.ObjectStartY, cxObject.StartY - moveSize);
                                        break;
                                    case Keys.Down:
                                        this.ChangeProperty(cxObject, EmPropertyId.ObjectStartY, cxObject.StartY + moveSize);
                                        break;
                                }
                            }

                            #region リフレッシュ 中にスクロールバーの状態を変更したら、アニメーションが下手になる
                            this.Invalidate(rect, cxObject.GetRectangle(), ((CxGraphic)cxObject).LineWidth, false);
                            #endregion
                        }
                        //More frequent flushing if necessary.
                        this.Update();
                        return true;
                }
            }
            // Keys that pass CheckKeyAssign but are not handled above, or any key while nothing is
            // selected or outside annotation mode, go to the base handling.
            return base.ProcessDialogKey(keyData);
        }

        /// <summary>
        /// 選択した全体の数値を表示する.
        /// </summary>
        /// <returns>すべて選択している値</returns>
        private int GetEditObjectsCount()
        {
            // The count comes from DocumentIO for the displayed page, and ObjectAt skips its hit
            // test when it is zero.
            return this.DocumentIO.GetEditObjectsCount(this.ViewIndex);
        }

        /// <summary>
        /// 画面に表示するオブジェクトのリストを取得して返す
        /// 존재하지 않을시 그 표시되는 객체를 리스트를 만들어서
        /// </summary>
        /// <returns>표시는 객체 리스트</returns>
        public CxObjectList GetEditList()
        {
            // The displayed page's list is returned, and it is created on first use.
            return GetEditList(this.ViewIndex);
        }

        /// <summary>
        /// 図面のオブジェクトリストを取得して返す
        /// 존재하지 않을시 그 표시되는 객체를 리스트를 만들어서
        /// </summary>
        /// <param name="pageIndex">pageIndex</param>
        /// <returns>표시는 객체 리스트</returns>
        private CxObjectList GetEditList(int pageIndex)
        {
            // DocumentIO returns null for a page that has no edit list yet.
            CxObjectList objectList = this.DocumentIO.GetEditObjectList(pageIndex);
            // A page without an edit list gets a new one on a fresh layer, and it is registered so
            // later calls return the same list.
            if (objectList == null)
            {
                //没有底纹
                this.DocumentIO.GetPageInfo(pageIndex);

                //Layer 레이어 추가
                CxPage imageData = new CxPage();
                // A CxPage is built only to supply a layer, and the new list is attached to that
                // layer.
                imageData.LayerList.Add(new CxLayer()); // 보정 null
                // デフォルト値で新規のものを作成
                objectList = new CxObjectList(imageData.LayerList[0]);
                // Once registered, later calls and DrawPage find this same list for the page.
                this.DocumentIO.AddEditObjectList(pageIndex, objectList);
            }
            return objectList;
        }
        #region メニュー処理

        /// <summary>
        /// カットメニューをクリックされた時の処理です。
        /// </summary>
        public void OnCut()
        {
            // 描画選択チェック
            if (!this.CanCut) return;

            // 画面の編集リスト
            List<CxObject> objs = this.SelectObjects;
            // Cut copies with an empty offset; Copy and Paste pass 200000,200000.
            this.clipboardControl.Copy(objs, Point.Empty);
            // オブジェクトの削除
            this.DeleteObject(objs);
        }

        /// <summary>
        /// 画面の編集リスト
        /// </summary>
        public void OnCopy()
        {
            // 描画選択チェック
            if (!this.CanCopy) return;
            // 画面の編集リスト
            List<CxObject> objs = this.SelectObjects;
            // The selection is only copied and stays on the page. The offset passed is the same
            // one OnPaste uses when it stores objects again.
            this.clipboardControl.Copy(objs, new Point(200000, 200000));
        }

        /// <summary>
        /// ペーストのメニューを処理する
        /// </summary>
        public void OnPaste()
        {
            // 描画選択チェック
            if (!this.CanPaste) return;

            // Going back to Select through the property also sets the arrow cursor and ends any
            // drawing session.
            this.SelectMode = EmSelectMode.Select;// 選択モードに戻る.
            // ReleaseAll clears the selection without the per-object release, repaint or event,
            // because the Refresh below repaints everything.
            this.selectTool.ReleaseAll();
            // 現在の画面の編集リスト
            CxObjectList objectlist = this.GetEditList();
            // The clipboard builds the objects for the target page's layer, so the pasted objects
            // belong to the displayed page.
            List<CxObject> objs = this.clipboardControl.Past(objectlist.Layer);
            // This count is taken after ReleaseAll, so the events fire only when something was
            // pasted.
            int oldCount = this.selectTool.Count;// 新規追加後、追加分が通知出来るかどうかを判定する為、登録前数を保持する
            foreach (CxObject cxObject in objs)
            {
                CxObject tmpObject;
                // The clipboard's objects are cloned, so the copies added to the page stay
                // separate from those kept in clipboardControl.
                tmpObject= (CxObject)cxObject.Clone();
                // Each pasted copy is added to the page and selected, so after pasting the
                // selection is exactly the pasted objects.
                objectlist.Add(tmpObject);
                selectTool.SelectObject(tmpObject);
            }
            // One Refresh draws all pasted objects and their trackers together.
            this.Refresh();
            if (this.EditObjectsAdded != null && oldCount != this.selectTool.Count)
            {
                this.EditObjectsAdded(this, new EventArgs());
            }
            if (this.SelectObjectsChanged != null && oldCount != this.selectTool.Count)
            {
                this.SelectObjectsChanged(this, new EventArgs());
            }
            // The pasted objects are stored again with the same offset OnCopy uses, for the next
            // paste.
            this.clipboardControl.Copy(objs, new Point(200000, 200000));
        }
        #endregion
        #endregion
    }
}
