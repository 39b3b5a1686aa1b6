/*
 * Wraps one layout layer of a page: layer properties are read and written through PropertyControl
 * against the bound CxLayer, and every write is logged and recorded in the form's layer change
 * list. SetMember must run before almost anything else, because it binds the owning page, the
 * underlying layer, the object collection and a new draw list. Draw takes a visible CnObject that
 * is not attached to a layer, clones its underlying object, converts the clone's position and size
 * from the page unit (or from grid cells in LP mode) into stored values, and appends it to the
 * draw list. ClearAllFields empties field values and removes their recorded changes. Initialize
 * resets every object and empties the draw list, then either restores the layer from the form's
 * original copy or only drops the layer's recorded changes. MoveTop and MoveBottom stamp a
 * sequence number from the form and make the page reorder its layers.
 */
#define _CNDRAW_C_SHARP 

using System;
using System.Collections;
using Alvovia.CxCommon.Fed;
using Alvovia.CxCommon.Fed.Object;
using Alvovia.CnDraw.Constants;
using Alvovia.CnDraw.Object;
using Alvovia.CxCommon.Change;
using Alvovia.CxCommon.Util;
using System.Drawing;
using System.Drawing.Imaging;
using Alvovia.CnDraw.ExceptionInfo;




namespace Alvovia.CnDraw
{
    /// <summary>
    /// CnLayerオブジェクトです。
    /// サーバ管理ユーティリティで定義したレイアウトのレイヤを操作します。
    /// </summary>
    /// <remarks>
    /// データレコード数分繰り返して(表示して)ページを作成する場合にはデータレコード数回Draw()メソッドを呼出し表示させた後、Printer.EndDoc()し次ページに備えます。
    /// レイヤ上のオブジェクトの情報(値、属性など)を操作することにより、そのレイヤ上でオブジェクトが印刷される対象になり、印刷対象にするレイヤを選択することにより帳票がレイアウト設計時のようになるように編集されます。
    /// </remarks>
  	public class CnLayer
    {
        /// <summary>
        /// Scale factor for font sizes derived from the grid in LP mode; with a raw grid spacing of
        /// 2000, half-width fonts get 2000 / 200.0 * 0.9 = 9.0 and the full-width horizontal size
        /// is doubled to 18.0.
        /// </summary>
        private const double FONT_SIZE_CHANGE_LP = 0.9;    
        /// <summary>
        /// CnLayerクラスのコンストラクタです。CnObjectsオブジェクトを生成します。
        /// </summary>
        internal CnLayer()
        {
            // CnObjectsインスタンス
            this.cnObjects = new CnObjects();
        }

        /// <summary>
        /// 帳票上オブジェクトを取得します。
        /// </summary>
        /// <value>
        /// CnObjectオブジェクトのコレクションCnObjectsを参照します
        /// </value>
        public CnObjects CnObjects
        {
            get
            {
                // Every read of the collection writes a Level2 log entry; the collection is
                // created once in the constructor and bound to the layer's object list in
                // SetMember.
                CoReports.WriteLogProperty ((int) ConReportLogLevel.Level2, this.cnObjects);
                return this.cnObjects;
            }
        }

        /// <summary>
        /// 帳票フィールドを取得します。
        /// </summary>
        /// <value>
        /// CnFieldオブジェクトのコレクションCnFieldsを参照します
        /// </value>
        public CnFields CnFields
        {
            get
            {
                // The fields are served by the same object collection, so fields and objects share
                // one set of instances.
                return (cnObjects.CnFields);
            }
        }

        /// <summary>
        /// レイヤ名を取得します。
        /// </summary>
        /// <value>
        /// レイヤ名です
        /// </value>
        public string Name
        {
            get
            {
                // Like every property below, this reads from the CxLayer bound by SetMember.
                return ((string) GetProperty (EmPropertyId.BaseName));
            }
        }

        /// <summary>
        /// レイヤ配置モードを取得します。
        /// </summary>
       /// <value>
        /// ConLayerMode.
        /// ConLayerMode.Unitはmmかインチ。
        /// ConLayerMode.LpはLP（論理ピッチ）
        /// </value>
        public ConLayerMode LayerMode
        {
            get
            {
                // The stored EmLayerMode is mapped to the public ConLayerMode; DrawObjectSetting
                // chooses grid-cell placement or unit placement from this value.
                return (EnumConv.LayerModeToEnum ((EmLayerMode) GetProperty (EmPropertyId.LayerLayerMode)));
            }
        }

        /// <summary>
        /// グリッドの横幅を取得します。
        /// </summary>
        public long GridSpacingX
        {
            get
            {
                // Returned in the page's Unit, converted from Twip1000; DrawObjectSetting passes
                // this converted value to EnableLpMode but uses the raw, unconverted grid value
                // for its multiplications.
                return ((long) GetProperty (EmPropertyId.LayerGridCpi, Unit, EmUnit.Twip1000));
            }
        }

        /// <summary>
        /// グリッドの縦幅を取得します。
        /// </summary>
        public long GridSpacingY
        {
            get
            {
                // Vertical counterpart of GridSpacingX, converted the same way from Twip1000 into
                // the page's Unit.
                return ((long) GetProperty (EmPropertyId.LayerGridLpi, Unit, EmUnit.Twip1000));
            }
        }

        /// <summary>
        /// レイヤが印刷されるDPI(印刷解像度:横)を取得します。
        /// </summary>
        public long PrintDpiX
        {
            get
            {
                // DPI values are returned as stored, with no unit conversion.
                return ((long) GetProperty (EmPropertyId.LayerPrintDpiX));
            }
        }

        /// <summary>
        /// レイヤが印刷されるDPI(印刷解像度:縦)を取得します。
        /// </summary>
        public long PrintDpiY
        {
            get
            {
                return ((long) GetProperty (EmPropertyId.LayerPrintDpiY));
            }
        }

        /// <summary>
        /// 帳票表示時の透過モード(1:透過する、0:透過しない)を取得します。
        /// </summary>
        public bool TransparentAtDesign
        {
            get
            {
                // Read-only; unlike the print-time flag there is no setter.
                return ((bool) GetProperty (EmPropertyId.LayerTransparentAtDesing));
            }
        }

        /// <summary>
        /// 帳票印刷時の透過モード(1:透過する、0:透過しない)を取得または設定します。
        /// LayerModifyメソッド実行時はTrueまたはFalseに指定可能です。
        /// </summary>
        public bool TransparentAtPrint
        {
            get
            {
                return ((bool) GetProperty (EmPropertyId.LayerTransparentAtPrint));
            }
            set
            {
                // Writes go through ChangeProperty, which also records the change in
                // UpdateDataList, so Initialize can later delete it again.
                ChangeProperty (EmPropertyId.LayerTransparentAtPrint, value);
            }
        }

        /// <summary>
        /// 帳票表示する(1:表示する、0:表示しない)取得します。
        /// </summary>
        public bool VisibleAtDesign
        {
            get
            {
                return ((bool) GetProperty (EmPropertyId.LayerVisibleAtDesing));
            }
        }

        /// <summary>
        /// 帳票印刷する(1:印刷する、0:印刷しない)を取得または設定します。
        /// LayerModifyメソッド実行時はTrueまたはFalseに指定可能です。
        /// </summary>
        public bool VisibleAtPrint
        {
            get
            {
                // Read-only getter for the print flag; a false value stays stored on the layer
                // until set again or reset by Initialize.
                return ((bool) GetProperty (EmPropertyId.LayerVisibleAtPrint));
            }
            set
            {
                ChangeProperty (EmPropertyId.LayerVisibleAtPrint, value);
            }
        }


        /// <summary>
        /// 帳票上のObjectが配置されている基準位置からレイヤの印刷を紙全面への印刷とした場合のオフセットX座標を取得または設定します。
        /// </summary>
        public long OffsetX
        {
            get
            {
                // Stored in Twip1000 and converted into the page's Unit on read.
                return ((long) GetProperty (EmPropertyId.LayerOffsetX, Unit, EmUnit.Twip1000));
            }
            set
            {
                // The value is taken in the page's Unit and converted to Twip1000 before it is
                // stored and recorded.
                ChangeProperty (EmPropertyId.LayerOffsetX, value, Unit, EmUnit.Twip1000);
            }
        }

        /// <summary>
        /// 帳票上のObjectが配置されている基準位置からレイヤの印刷を紙全面への印刷とした場合のオフセットY座標を取得または設定します。
        /// </summary>
        public long OffsetY
        {
            get
            {
                return ((long) GetProperty (EmPropertyId.LayerOffsetY, Unit, EmUnit.Twip1000));
            }
            set
            {
                // Same conversion as OffsetX: page Unit in, Twip1000 stored, change recorded in
                // the layer change list.
                ChangeProperty (EmPropertyId.LayerOffsetY, value, Unit, EmUnit.Twip1000);
            }
        }


        /// <summary>
        /// レイヤ背景色を取得あるいは設定します。
       /// <example>
        /// ActiveLayerの背景色を白に設定する場合、以下のように記述します。
        /// <code>
        /// LayActive.BackColor = System.Drawing.Color.White;
        /// </code>
        /// </example>
        /// </summary>
        public Color BackColor
        {
            get
            {
                return ((Color) GetProperty (EmPropertyId.LayerBackColor));
            }
            set
            {
                // Colors are stored and recorded as given, with no unit conversion.
                ChangeProperty (EmPropertyId.LayerBackColor, value);
            }
        }


        /// <summary>
        /// レイヤを最背面にします。
        /// </summary>
        /// <example>
        /// mCnPage（CnPage型の変数)で使われている帳票上のレイヤを最背面にするには、以下のように記述します。
        /// <code>
        /// layer.MoveBottom();
        /// </code>
        /// </example>
        public void MoveBottom()
        {
            // The form-wide counter is post-incremented, so each move takes the current value and
            // later moves get larger ones (counter 3 stamps 3 and becomes 4); LayerDrawSeqChange
            // then reorders the page's layers from these stamps.
            ChangeProperty (EmPropertyId.LayerPositionBottom, cnPage.CnForm.changeSeqLayer++);
            cnPage.CnLayers.LayerDrawSeqChange ();
        }


        /// <summary>
        /// レイヤを最前面にします。
        /// </summary>
        /// <example>
        /// mCnPage（CnPage型の変数)で使われている帳票上のレイヤを最前面にするには、以下のように記述します。
        /// <code>
        /// layer.MoveTop();
        /// </code>
        /// </example>
        public void MoveTop()
        {
            // Same sequencing as MoveBottom, using the top-position property with the same shared
            // counter.
            ChangeProperty (EmPropertyId.LayerPositionTop, cnPage.CnForm.changeSeqLayer++);
            cnPage.CnLayers.LayerDrawSeqChange ();
        }


        /// <summary>
        /// Draw対象に追加。
        /// </summary>
        public void Draw (CnObject cnObj)
        {
            // The null check runs before any member of cnObj is touched.
            CoReports.NullCheck (cnObj);

            if (cnObj.cxObject == null)
            {
                cnObj.Visible = true;  // cxObjectが未作成の場合は、Visibleが初期化されていないので初期化を行なう
            }
            // Invisible objects add nothing to the draw list.
            if (! cnObj.Visible)
            {
                return;
            }

            // Only an object whose underlying object has no layer is cloned and queued; one
            // already attached to a layer adds nothing here.
            if (cnObj.cxObject.Layer == null)
            {
                // Each call appends a new clone, so calling Draw once per data record adds one
                // entry per record while the same CnObject is refilled between calls.
                CxBaseClass obj = cnObj.cxObject.Clone ();
                obj.Name = string.Empty;
                // Coordinates, sizes, fonts and line widths are written onto the clone, never onto
                // the source object.
                DrawObjectSetting (cnObj, obj);

                // drawObjList exists only after SetMember has run.
                drawObjList.Add ((CxObject) (obj));
            }
            // DrawObjectSetting switches the logging flag off and back on, so after a clone this
            // check sees it enabled again.
            if (CoReports.Logger.outLogFlg)
            {
                CoReports.WriteLogMethod ((int) ConReportLogLevel.Level2);
            }
        }

        /// <summary>
        /// 内部データからすべてのフィールドを消去する
        /// </summary>
        public void ClearAllFields ()
        {
            // Per-property logging is switched off for the loop and this method leaves the flag
            // false on return.
            CoReports.Logger.outLogFlg = false;
            // The form's object change list; for every field cleared below, the recorded change of
            // the same property is deleted here too, so the history and the emptied value agree.
            ArrayList changeList = cnPage.CnForm.DataCollection.ObjectsList;
            foreach (CnObject cnObj in cnObjects)
            {
                try
                {
                    // Only objects flagged as fields are cleared; all others keep their values.
                    if (!cnObj.cxObject.IsFieldFlg)
                    { // フィールドでない場合
                        continue;
                    }
                    switch (cnObj.cxObject.ObjectType)
                    {
                        case EmObjectType.List:            // リストフィールド
                            CnListField cnList = (CnListField) cnObj;
                            // A list field is cleared cell by cell: every CnText in every column
                            // loses its text and its recorded text change.
                            foreach (CnText[] cnText in cnList.ListColumns)
                            {
                                foreach (CnText cnT in cnText)
                                {
                                    PropertyControl.DeleteChangeIdData ((long) cnT.cxObject.ObjectID, EmPropertyId.TextText, changeList);
                                    ((CxText) (cnT.cxObject)).Text = string.Empty;
                                }
                            }
                            break;
                        case EmObjectType.Text:                 // 文字列オブジェクト(依存フィールドクリア対象)
                        case EmObjectType.LabelField:             // 時刻オブジェクト  (依存フィールドクリア対象)
                        case EmObjectType.DataField:               // 定型文オブジェクト(依存フィールドクリア対象)
                            // These three field types hold their value as text, so they share one
                            // clearing path through the TextText property.
                            PropertyControl.DeleteChangeIdData ((long) cnObj.cxObject.ObjectID, EmPropertyId.TextText, changeList);
                            ((CxText) (cnObj.cxObject)).Text = string.Empty;
                            break;
                        case EmObjectType.Image:                // 依存フィールド画像　
                            // Image fields are cleared by emptying the file name and its recorded
                            // change.
                            PropertyControl.DeleteChangeIdData ((long) cnObj.cxObject.ObjectID, EmPropertyId.ImageFileName, changeList);
                            ((CxImage) (cnObj.cxObject)).FileName = string.Empty;
                            break;
                        case EmObjectType.Barcode:              // 依存フィールドバーコード
                        case EmObjectType.BarcodeField:
                            // Barcode data and its length are reset together so the length never
                            // describes data that is gone.
                            PropertyControl.DeleteChangeIdData ((long) cnObj.cxObject.ObjectID, EmPropertyId.BarInputData, changeList);
                            ((CxBarcode) (cnObj.cxObject)).InputData = null;
                            ((CxBarcode) (cnObj.cxObject)).InputDataLength = 0;
                            break;
                        case EmObjectType.QR:                   // 依存フィールドＱＲコード
                        case EmObjectType.QRField:
                            // QR fields are cleared like barcodes and also use the BarInputData
                            // property id for the recorded change.
                            PropertyControl.DeleteChangeIdData ((long) cnObj.cxObject.ObjectID, EmPropertyId.BarInputData, changeList);
                            ((CxQR) (cnObj.cxObject)).InputData = null;
                            ((CxQR) (cnObj.cxObject)).InputDataLength = 0;
                            break;
                        // Field types not listed keep their values.
                        default:
                            break;
                    }
                }
                catch (Exception ex)
                {
                    // Any exception for one object, such as a failed cast, is caught and discarded
                    // so the loop continues with the next object.
                    ex.ToString ();
                }
            }
            CoReports.WriteLogMethod ((int) ConReportLogLevel.Level2);
        }    
        
        /// <summary>
        /// CnLayer上のオブジェクトを初期化します
        /// 引数なしの場合はcopy =True
        /// </summary>
        public void Initialize ()
        {
            // The public overload always restores the layer from the form's original copy.
            Initialize (true);
        }

        /// <summary>
        /// フィールド文字列に「XXXのダミーデータ」を設定する
        /// </summary>
        public void SetDummyData ()
        {
            // Delegates to the field collection, then logs the call.
            CnFields.SetDummyData ();
            CoReports.WriteLogMethod ((int) ConReportLogLevel.Level2);
        }

        /// <summary>
        /// コレクションのオブジェクトのタイプを指定したリストを返します。
        /// </summary>
        /// <typeparam name="T">指定したオブジェクトタイプで構成されるコレクション要素を返します</typeparam>
        /// <returns>ネストも含むすべてのオブジェクトの子要素</returns>
        public CnObjects GetCnObjects<T> () where T : class
        {
            // Passes true, so objects of types derived from T are included as well.
            CnObjects cnObjs = cnObjects.GetObjectList<T> (true);
            CoReports.WriteLogMethod ((int) ConReportLogLevel.Level2, cnObjs);
            return (cnObjs);
        }

        /// <summary>
        /// コレクションのオブジェクトのタイプを指定したリストを返します。
        /// </summary>
        /// <typeparam name="T">指定したオブジェクトタイプで構成されるコレクション要素を返します</typeparam>
        /// <param name="asSubClass">true:指定したクラスの派生クラスの場合も含め、false:指定したクラスと一致(ネストも含む)</param>
        /// <returns>ネストも含むすべてのオブジェクトの子要素</returns>
        public CnObjects GetCnObjects<T> (bool asSubClass) where T : class
        {
            // The caller decides whether derived types count as matches.
            CnObjects cnObjs = cnObjects.GetObjectList<T> (asSubClass);
            CoReports.WriteLogMethod ((int) ConReportLogLevel.Level2, cnObjs);
            return (cnObjs);
        }

        /* private メンバー */
        private CnPage cnPage;
        /// <summary>
        /// Created in the constructor; bound to the layer's object list by SetMember.
        /// </summary>
        private CnObjects cnObjects;
        /// <summary>
        /// The underlying layer that every property read and write targets.
        /// </summary>
        internal CxLayer cxLayer;

        internal CnPage CnPage
        {
            get
            {
                return (cnPage);
            }
        }

        internal ConUnit Unit
        {
            get
            {
                // Taken from the page on each access, so conversions follow the page's current
                // unit.
                return (cnPage.Unit);
            }
        }

        /// <summary>
        /// 更新履歴リスト
        /// </summary>
        protected ArrayList UpdateDataList
        {
            get
            {
                // Layer-level change list, separate from the object list that ClearAllFields
                // edits.
                return (cnPage.CnForm.DataCollection.LayersList);
            }
        }

        /// <summary>
        /// 印刷対象レイヤ用オブジェクトリスト
        /// </summary>
        private CxObjectList drawObjList;

        internal CxObjectList DrawObjList
        {
            get
            {
                return (drawObjList);
            }
        }

        /// <summary>
        /// メンバー変数に値をセット
        /// </summary>
        /// <param name="page"></param>
        /// <param name="layer"></param>
        internal void SetMember (CnPage page, CxLayer layer)
        {
            // The page and layer are stored before the collection is bound, because later members
            // read both.
            cxLayer = layer;
            cnPage = page;
            cnObjects.SetMember (this, layer.ObjectList);
            // A new list is created on each call, so entries queued by earlier Draw calls are
            // dropped.
            drawObjList = new CxObjectList (cxLayer);
        }

        private object GetProperty (EmPropertyId changeId)
        {
            object data = null;
            // Reads the raw stored value without unit conversion and logs it at Level3.
            data = PropertyControl.GetProperty (cxLayer, changeId);
            CoReports.WriteLogProperty ((int) ConReportLogLevel.Level3, data);
            return (data);
        }

        private object GetProperty (EmPropertyId changeId, ConUnit drawUnit, EmUnit emUnit)
        {
            object data = null;
            // Converts between the page unit drawUnit and the storage unit emUnit as part of the
            // read.
            data = PropertyControl.GetProperty (cxLayer, changeId, drawUnit, emUnit);
            CoReports.WriteLogProperty ((int) ConReportLogLevel.Level3, data);
            return (data);
        }

        private void ChangeProperty (EmPropertyId changeId, object data)
        {
            // Applies the value and records the change in the layer change list in one call.
            PropertyControl.ChangeProperty (cxLayer, changeId, data, UpdateDataList);
            CoReports.WriteLogProperty ((int) ConReportLogLevel.Level3, data);
        }

        private void ChangeProperty (EmPropertyId changeId, object data, ConUnit drawUnit, EmUnit emUnit)
        {
            // Converts the value from drawUnit to emUnit before it is applied and recorded.
            PropertyControl.ChangeProperty (cxLayer, changeId, data, UpdateDataList, drawUnit, emUnit);
            CoReports.WriteLogProperty ((int) ConReportLogLevel.Level3, data);
        }

        /// <summary>
        /// モード判定の結果からサイズ設定用処理を呼び分け
        /// </summary>
        private void DrawObjectSetting (CnObject cnObj, CxBaseClass obj)
        {
            // Logging is off while the clone is edited and is switched back on at the end of this
            // method.
            CoReports.Logger.outLogFlg = false;
            UnitConv uConv = CnDraw.unitConvert;
            EmUnit unitType = EnumConv.EnumToUnit(Unit);
            // Raw grid spacing, not converted to the page unit; LP positions are cell counts times
            // these values.
            long gridSpacingX = (long) PropertyControl.GetProperty (cxLayer, EmPropertyId.LayerGridCpi);
            long gridSpacingY = (long) PropertyControl.GetProperty (cxLayer, EmPropertyId.LayerGridLpi);

            if (cnObj is CnBox)
            {
                CnBox cnObjBox = (CnBox) cnObj;
                // In LP mode, an object not yet in LP mode is switched using the unit-converted
                // spacing, then its cell counts are multiplied by the raw spacing: StartColumn 3
                // with spacing 1440 gives column 4320.
                if (LayerMode == ConLayerMode.Lp)
                {
                    if (! cnObjBox.IsLpMode())
                    {
                        cnObjBox.EnableLpMode (GridSpacingX, GridSpacingY);
                    }
                    PropertyControl.ChangeProperty (obj, EmPropertyId.ObjectColumn,  cnObjBox.StartColumn * gridSpacingX);
                    PropertyControl.ChangeProperty (obj, EmPropertyId.ObjectRow,     cnObjBox.StartRow * gridSpacingY);
                    PropertyControl.ChangeProperty (obj, EmPropertyId.ObjectColumnWidth,   cnObjBox.NumColumns * gridSpacingX);
                    PropertyControl.ChangeProperty (obj, EmPropertyId.ObjectRowHeight,      cnObjBox.NumRows * gridSpacingY);
                }
                else
                {
                    // In unit mode, each value is converted from the page unit to twips before it
                    // is set on the clone.
                    PropertyControl.ChangeProperty (obj, EmPropertyId.ObjectStartX, uConv.GetUnitToTwips (cnObjBox.StartX, unitType, false));
                    PropertyControl.ChangeProperty (obj, EmPropertyId.ObjectStartY, uConv.GetUnitToTwips (cnObjBox.StartY, unitType, false));
                    PropertyControl.ChangeProperty (obj, EmPropertyId.ObjectWidth, uConv.GetUnitToTwips (cnObjBox.Width, unitType, false));
                    PropertyControl.ChangeProperty (obj, EmPropertyId.ObjectHeight, uConv.GetUnitToTwips (cnObjBox.Height, unitType, false));
                }
            }
            else if (cnObj is CnLine)
            {
                CnLine cnLine = (CnLine) cnObj;
                if (LayerMode == ConLayerMode.Lp)
                {
                    if (! cnLine.IsLpMode())
                    {
                        cnLine.EnableLpMode (GridSpacingX, GridSpacingY);
                    }
                    PropertyControl.ChangeProperty (obj, EmPropertyId.ObjectColumn, cnLine.StartColumn * gridSpacingX);
                    PropertyControl.ChangeProperty (obj, EmPropertyId.ObjectRow, cnLine.StartRow * gridSpacingY);
                    PropertyControl.ChangeProperty (obj, EmPropertyId.ObjectEndColumn, cnLine.EndColumn * gridSpacingX);
                    // Lines store an end point rather than a size, so end column and end row are
                    // converted in the same way as the start.
                    PropertyControl.ChangeProperty (obj, EmPropertyId.ObjectEndRow, cnLine.EndRow * gridSpacingY);
                }
                else
                {
                    PropertyControl.ChangeProperty (obj, EmPropertyId.ObjectStartX, uConv.GetUnitToTwips (cnLine.StartX, unitType, false));
                    PropertyControl.ChangeProperty (obj, EmPropertyId.ObjectStartY, uConv.GetUnitToTwips (cnLine.StartY, unitType, false));
                    PropertyControl.ChangeProperty (obj, EmPropertyId.ObjectEndX, uConv.GetUnitToTwips (cnLine.EndX, unitType, false));
                    PropertyControl.ChangeProperty (obj, EmPropertyId.ObjectEndY, uConv.GetUnitToTwips (cnLine.EndY, unitType, false));
                }
            }
            else if (cnObj is CnText)
            {
                CnText cnObjText = (CnText) cnObj;
                if (LayerMode == ConLayerMode.Lp)
                {
                    if (! cnObjText.IsLpMode())
                    {
                        cnObjText.EnableLpMode (GridSpacingX, GridSpacingY);
                    }
                    PropertyControl.ChangeProperty (obj, EmPropertyId.ObjectColumn, cnObjText.StartColumn * gridSpacingX);
                    PropertyControl.ChangeProperty (obj, EmPropertyId.ObjectRow, cnObjText.StartRow * gridSpacingY);
                    PropertyControl.ChangeProperty (obj, EmPropertyId.ObjectColumnWidth, cnObjText.NumColumns * gridSpacingX);
                    PropertyControl.ChangeProperty (obj, EmPropertyId.ObjectRowHeight, cnObjText.NumRows * gridSpacingY);
                    // Font sizes in LP mode come from the grid, not from the object; full-width
                    // horizontal size is twice the half-width one, while both vertical sizes are
                    // equal.
                    PropertyControl.ChangeProperty (obj, EmPropertyId.TextHanFontHorz, gridSpacingX / 200.0 * FONT_SIZE_CHANGE_LP);
                    PropertyControl.ChangeProperty (obj, EmPropertyId.TextHanFontVert, gridSpacingY / 200.0 * FONT_SIZE_CHANGE_LP);
                    PropertyControl.ChangeProperty (obj, EmPropertyId.TextZenFontHorz, gridSpacingX / 200.0 * 2 * FONT_SIZE_CHANGE_LP);
                    PropertyControl.ChangeProperty (obj, EmPropertyId.TextZenFontVert, gridSpacingY / 200.0 * FONT_SIZE_CHANGE_LP);
                }
                else
                {
                    PropertyControl.ChangeProperty (obj, EmPropertyId.ObjectStartX, uConv.GetUnitToTwips (cnObjText.StartX, unitType, false));
                    PropertyControl.ChangeProperty (obj, EmPropertyId.ObjectStartY, uConv.GetUnitToTwips (cnObjText.StartY, unitType, false));
                    PropertyControl.ChangeProperty (obj, EmPropertyId.ObjectWidth, uConv.GetUnitToTwips (cnObjText.Width, unitType, false));
                    PropertyControl.ChangeProperty (obj, EmPropertyId.ObjectHeight, uConv.GetUnitToTwips (cnObjText.Height, unitType, false));
                    // In unit mode, font sizes come from the object and are converted from the
                    // page unit by ConvUnitToPoint100.
                    PropertyControl.ChangeProperty (obj, EmPropertyId.TextHanFontHorz, PropertyControl.ConvUnitToPoint100 (cnObjText.HanFontWidth, Unit));
                    PropertyControl.ChangeProperty (obj, EmPropertyId.TextHanFontVert, PropertyControl.ConvUnitToPoint100 (cnObjText.HanFontHeight, Unit));
                    PropertyControl.ChangeProperty (obj, EmPropertyId.TextZenFontHorz, PropertyControl.ConvUnitToPoint100 (cnObjText.ZenFontWidth, Unit));
                    PropertyControl.ChangeProperty (obj, EmPropertyId.TextZenFontVert, PropertyControl.ConvUnitToPoint100 (cnObjText.ZenFontHeight, Unit));

                }
                // フォントID（半角）
                long fontNo = (long) PropertyControl.GetProperty (obj, EmPropertyId.TextHanFontNo);
                // The clone's font number indexes the text object's own font list; it is replaced
                // by the form's number for the font with the same name.
                CxFont cxFont = cnObjText.FontList.GetCxFont (fontNo);
                long cnFontNo = cnPage.CnForm.GetCnFontNo (cxFont.Name);
                PropertyControl.ChangeProperty (obj, EmPropertyId.TextHanFontNo, cnFontNo);
                // フォントID（全角）
                fontNo = (long) PropertyControl.GetProperty (obj, EmPropertyId.TextZenFontNo);
                // The full-width font number is remapped the same way, through the font name.
                cxFont = cnObjText.FontList.GetCxFont (fontNo);
                cnFontNo = cnPage.CnForm.GetCnFontNo (cxFont.Name);
                PropertyControl.ChangeProperty (obj, EmPropertyId.TextZenFontNo, cnFontNo);
            }
            else if (cnObj is CnPolygon)
            {
                if (LayerMode == ConLayerMode.Lp)
                {
                    // LP mode has no grid placement for polygons: the mismatch is only logged and
                    // the unit conversion below still runs.
                    CoReports.WriteLogMethod ((int) ConReportLogLevel.Level3, cnObj.GetType(), new CnException ("Alvovia.CnDraw.Error.InvalActiveLayerLp"));
                }
                CnPolygon cnObjPolygon = (CnPolygon) cnObj;
                CxPolygon objPolygon = (CxPolygon) obj;
                // Each point of the clone is converted in place from the page unit.
                for (int i = 0; i < objPolygon.Count; i++)
                {
                    objPolygon.PointArray[i] = cnObjPolygon.ChangeToPointUnit (objPolygon.PointArray[i], unitType);
                }
            }
            else if (cnObj is CnCircle)
            {
                if (LayerMode == ConLayerMode.Lp)
                {
                    // Circles are logged in LP mode like polygons and then placed by unit
                    // conversion anyway.
                    CoReports.WriteLogMethod ((int) ConReportLogLevel.Level3, cnObj.GetType(), new CnException ("Alvovia.CnDraw.Error.InvalActiveLayerLp"));
                }
                CnCircle cnObjCircle = (CnCircle) cnObj;
                // Center and both radii are converted to twips from the page unit.
                PropertyControl.ChangeProperty (obj, EmPropertyId.CircleCenterX, uConv.GetUnitToTwips (cnObjCircle.CenterX, unitType, false));
                PropertyControl.ChangeProperty (obj, EmPropertyId.CircleCenterY, uConv.GetUnitToTwips (cnObjCircle.CenterY, unitType, false));
                PropertyControl.ChangeProperty (obj, EmPropertyId.CircleHankeiX, uConv.GetUnitToTwips (cnObjCircle.RadiusX, unitType, false));
                PropertyControl.ChangeProperty (obj, EmPropertyId.CircleHankeiY, uConv.GetUnitToTwips (cnObjCircle.RadiusY, unitType, false));
            }
            else
            {
                if (LayerMode == ConLayerMode.Lp)
                {
                    // Every other object type is logged in LP mode and still placed by its start
                    // point and size.
                    CoReports.WriteLogMethod ((int) ConReportLogLevel.Level3, cnObj.GetType(), new CnException ("Alvovia.CnDraw.Error.InvalActiveLayerLp"));
                }
                if (cnObj is CnImage)
                {
                    CxImage cxImg = (CxImage) obj;
                    // Embedded images skip the file lookup; others get their file resolved under
                    // the data path.
                    if (! cxImg.Embed)
                    {
                        if (cxImg.FileName == string.Empty)
                        {
                            // An empty file name is only logged; the lookup still runs.
                            CoReports.WriteLogMethod ((int) ConReportLogLevel.Level2, cxImg.FileName, new CnException ("Alvovia.CnDraw.Error.InvalIdPropertyNoFileName"));
                        }
                        string filePath = string.Empty;
                        GetFile file = new GetFile ();
                        long retValue = file.FindFile (ref filePath, cnPage.CnForm.CnDraw.DataPath, cxImg.FileName, true);
                        // A return value of -1 is logged as a missing data file and processing
                        // continues.
                        if (retValue == -1)
                        {
                            CoReports.WriteLogMethod ((int) ConReportLogLevel.Level2, cxImg.FileName, new CnException ("Alvovia.CnDraw.Error.NotDataFile"));
                        }
                        // The clone receives the path produced by FindFile instead of the name it
                        // carried.
                        cxImg.FileName = filePath;
                    }
                }

                /* 座標計算 */
                PropertyControl.ChangeProperty (obj, EmPropertyId.ObjectStartX, uConv.GetUnitToTwips (cnObj.StartX, unitType, false));
                PropertyControl.ChangeProperty (obj, EmPropertyId.ObjectStartY, uConv.GetUnitToTwips (cnObj.StartY, unitType, false));
                PropertyControl.ChangeProperty (obj, EmPropertyId.ObjectWidth, uConv.GetUnitToTwips (cnObj.Width, unitType, false));
                PropertyControl.ChangeProperty (obj, EmPropertyId.ObjectHeight, uConv.GetUnitToTwips (cnObj.Height, unitType, false));
            }
            // Every non-barcode object reaching this point is cast to CnGraphic and gets its line
            // width converted from the page unit.
            if (!(cnObj is CnBarcode))
            {
                CnGraphic cnGraph = (CnGraphic) cnObj;
                PropertyControl.ChangeProperty (obj, EmPropertyId.BorderLineWidth, uConv.GetUnitToTwips (cnGraph.LineWidth, unitType, false));
            }
            else
            {
                /* 線の太さは設定しないが、最小バーコード幅は設定する */
                CnBarcode cnBarcode = (CnBarcode) cnObj;
                // Barcodes get the minimum bar width instead of a line width, passed without unit
                // conversion.
                PropertyControl.ChangeProperty (obj, EmPropertyId.BarcodeBarWidth, cnBarcode.MinimumBarWidth);
            }
            CoReports.Logger.outLogFlg = true;
        }

        /// <summary>
        /// CnLayer上のオブジェクトを初期化
        /// copy=Falseの際、Objectを未作成の状態にする
        /// </summary>
        /// <param name="copy"></param>
        internal void Initialize (bool copy)
        {
            // Returns without effect until SetMember has bound a page.
            if (cnPage == null)
            {
                return;
            }

            // Each object is reset through its own Initialize(false) before the draw list is
            // emptied.
            foreach (CnObject cnObj in CnObjects)
            {
                cnObj.Initialize (false);
            }

            // The draw list is emptied in both modes.
            drawObjList.Clear ();
            if (copy)
            {
                // 座標の初期化
                PropChange propMove = PropertyControl.GetMoveChangeData ((long) cxLayer.ObjectID, UpdateDataList);

                // The layer's recorded move change is read first and passed to the delete call
                // together with the layer's id.
                PropertyControl.DeleteChangeData ((long) cxLayer.ObjectID, UpdateDataList, propMove);

                // Pages of the form's original copy are searched in order for a layer with this
                // layer's name; the first match is copied into this layer and the search stops.
                CxFedObject cxForm = cnPage.CnForm.FedObjectOrg;
                foreach (CxPage cxPage in cxForm.PageList)
                {
                    CxLayer cxLayer1 = cxPage.LayerList [this.cxLayer.Name];
                    if (cxLayer1 != null)
                    {
                        this.cxLayer.Copy (cxLayer1);
                        // The object draw order is reapplied only when the form's object sequence
                        // counter is above zero.
                        if (cnPage.CnForm.changeSeqObject > 0)
                        {
                            CnObjects.ObjectDrawSeqChange ();
                        }
                        break;
                    }
                }
            }
            else
            {
                // Without copy, only the layer's recorded changes are deleted; the layer's current
                // values are not restored.
                PropertyControl.DeleteChangeData ((long) cxLayer.ObjectID, UpdateDataList);
            }
        }
    }
}
