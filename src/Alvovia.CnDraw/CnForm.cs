/*
 * Wraps one opened report form, giving access to its header properties, pages, layers and objects,
 * and hands printing and closing to the owning CnDraw. CnDraw constructs the form, then SetMember
 * binds the loaded form data, builds the pages, clones an original snapshot and gathers every
 * layer's objects into one flat list. Header properties are read and written through
 * PropertyControl on the live data, and each write is recorded in the renewal data collection.
 * Page-level properties delegate to the active page, which is the first page. Initialize rolls the
 * form back to the snapshot, and FormClose empties the lists and disposes both copies.
 */
using System;
using System.Collections;
using System.IO;
using Alvovia.CnDraw;
using Alvovia.CnDraw.Constants;
using Alvovia.CnDraw.ExceptionInfo;
using Alvovia.CnDraw.ExceptionInfo.Form;
using Alvovia.CxCommon.Change;
using Alvovia.CxCommon.Fed;
using Alvovia.CxCommon.Fed.Object;
using Alvovia.CxCommon.Util;

namespace Alvovia.CnDraw
{
    /// <summary>
    /// CnFormClass:
    /// offset左右は、今のところ取り扱わない
    /// </summary>

    public class CnForm
    {
        /// <summary>
        /// Flat list of every object on every layer of every page; SetMember fills it once and
        /// FormClose empties it.
        /// </summary>
        private CnObjects cnObjects;
        private CnDraw cnDraw;
        private CnPages cnPages;
        private CnPage activePage;
        /// <summary>
        /// Live form data that reads and writes act on; it stays null until SetMember runs.
        /// </summary>
        private CxFedObject fedObject;
        /// <summary>
        /// Snapshot cloned from fedObject in SetMember; Initialize copies it back into fedObject to
        /// discard edits.
        /// </summary>
        private CxFedObject fedObjectOrg;
        /// <summary>
        /// Changed only through the FormOpened property or by FormClose; CloseCheck reports
        /// CnFormAlreadyClosedException while it is false.
        /// </summary>
        private bool formOpened;
        /// <summary>
        /// Pending changes: ChangeProperty appends to its FormsList and SetDrawObjectsToRenewal
        /// fills its DrawObjectList; Initialize clears it.
        /// </summary>
        private RenewalData dataCollection;
        /// <summary>
        /// Initialize treats any value above zero as a changed layer order, restores the order
        /// through LayerDrawSeqChange and resets the counter to zero.
        /// </summary>
        internal int changeSeqLayer; //レイヤの表示順序が変更されているかどうか

        /// <summary>
        /// Above zero makes Initialize call ObjectDrawSeqChange on each layer of the active page
        /// and then reset the counter.
        /// </summary>
        internal int changeSeqObject; //オブジェクトの表示順序が変更されているかどうか

        /// <summary>
        /// Creates fonts by name when the form's own font list has no entry for that name.
        /// </summary>
        private CxFontList fontList;
        /// <summary>
        /// Holds the logger flag while a page property is read or written, so the wrappers below
        /// can restore it afterwards.
        /// </summary>
        private bool isLog = false;
        /// <summary>
        /// Boxed int; null means no scale has been set, which PrintScale reads as 100 and
        /// IsUsingPrintScale reports as false.
        /// </summary>
        private object printScale;

        /// <summary>
        /// The form starts closed and empty, with no form data until SetMember runs.
        /// </summary>
        internal CnForm(CnDraw value)
        {
            this.cnDraw = value;
            this.fedObject = null;
            this.fedObjectOrg = null;
            this.activePage = null;
            this.formOpened = false;
            this.dataCollection = new RenewalData();
            this.cnPages = new CnPages();
            this.changeSeqLayer = 0;
            this.changeSeqObject = 0;
            this.fontList = new CxFontList(new CxSystemFont());
            this.cnObjects = new CnObjects();
        }

        /// <summary>
        /// Author
        /// </summary>
        public string Author
        {
            get
            {
                // Header values come back as object and are cast here, so the stored value must
                // match the cast type.
                return (string)GetProperty(EmPropertyId.FormCreater);
            }
        }

        /// <summary>
        /// Contents
        /// </summary>
        public string Contents
        {
            get
            {
                return (string)GetProperty(EmPropertyId.FormContents);
            }
        }

        /// <summary>
        /// CreationTime
        /// </summary>
        public DateTime CreationTime
        {
            get
            {
                // The time is stored as a string; GetDateTime falls back to the current time when
                // it cannot be parsed.
                return GetDateTime((string)GetProperty(EmPropertyId.FormCreateTime));
            }
        }

        /// <summary>
        /// UpdateTime
        /// </summary>
        public DateTime UpdateTime
        {
            get
            {
                return GetDateTime((string)GetProperty(EmPropertyId.FormUpdateTime));
            }
        }

        /// <summary>
        /// UpdateRevision
        /// </summary>
        public long UpdateRevision
        {
            get
            {
                return (long)GetProperty(EmPropertyId.FormUpdateRevision);
            }
        }

        /// <summary>
        /// EditorVersion
        /// </summary>
        public string EditorVersion
        {
            get
            {
                return (string)GetProperty(EmPropertyId.FormEditorVersion);
            }
        }

        /// <summary>
        /// KinsokuString
        /// </summary>
        public string KinsokuString
        {
            get
            {
                return (string)GetProperty(EmPropertyId.FormKinsoku);
            }
            set
            {
                CoReports.NullCheck(value);
                // Goes through ChangeProperty, so the edit is also recorded in the pending update
                // list.
                ChangeProperty(EmPropertyId.FormKinsoku, value);
            }
        }

        /// <summary>
        /// Name
        /// </summary>
        public string Name
        {
            get
            {
                return (string)GetProperty(EmPropertyId.BaseName);
            }
        }
        /// <summary>
        /// Object
        /// </summary>
        public CnObjects CnObjects
        {
            get
            {
                CoReports.WriteLogProperty(1,this.cnObjects);
                return this.cnObjects;
            }
        }

        /// <summary>
        /// Fields
        /// </summary>
        public CnFields CnFields
        {
            get
            {
                // The fields come from the flat object list, so they cover every page, not only
                // the active one.
                return this.cnObjects.CnFields;
            }
        }

        public int PrintScale
        {
            get
            {
                if (this.printScale == null)
                {
                    // Default when no scale is set; setting 100 explicitly gives the same reading
                    // but makes IsUsingPrintScale return true.
                    return 100;
                }
                return (int)this.printScale;
            }
            set
            {
                this.printScale = value;
            }
        }

        internal bool FormOpened
        {
            get
            {
                return this.formOpened;
            }
            set
            {
                this.formOpened = value;
            }
        }
        internal RenewalData DataCollection
        {
            get
            {
                return this.dataCollection;
            }
        }

        internal ConUnit Unit
        {
            get
            {
                return this.cnDraw.Unit;
            }
        }

        /// <summary>
        /// The list that ChangeProperty appends form header changes to.
        /// </summary>
        protected ArrayList UpdateDataList
        {
            get
            {
                return this.dataCollection.FormsList;
            }
        }

        internal CxFedObject FedObject
        {
            get
            {
                return this.fedObject;
            }
        }

        internal CxFedObject FedObjectOrg
        {
            get
            {
                return this.fedObjectOrg;
            }
        }

        internal CnDraw CnDraw
        {
            get
            {
                return this.cnDraw;
            }
        }

        public void Close()
        {
            // Public operations check that the form is still open, switch the logger flag off so
            // the nested calls do not log, and finish with a single method-level log entry.
            this.CloseCheck();
            CoReports.Logger.outLogFlg = false;
            // CnDraw performs the close; FormClose below is the form's own release step.
            this.cnDraw.CloseForm(this);
            CoReports.WriteLogMethod(1);
        }

        public void PrintOut()
        {
            this.CloseCheck();
            CoReports.Logger.outLogFlg = false;
            // The drawer does the printing, with this form as its argument.
            this.cnDraw.PrintOut(this);
            CoReports.WriteLogMethod(1);
        }


        public void OverlappedPrintOut(bool pageBreak)
        {
            {
                // Here the logger flag is switched off before CloseCheck runs, so the open check
                // itself runs with logging off.
                CoReports.Logger.outLogFlg = false;
                this.CloseCheck();
                this.cnDraw.OverlappedPrintOut(this, pageBreak);
                CoReports.WriteLogMethod(1);
            }
        }

        public void ClearAllFields()
        {
            CoReports.Logger.outLogFlg = false;
            this.CloseCheck();
            // Each page is cleared on its own, so an exception on one page does not stop the
            // remaining pages.
            foreach (CnPage cnPage in this.cnPages)
            {
                try
                {
                    cnPage.ClearAllFields();
                }
                catch
                {
                    //このエラーは要するに空オブジェクトをクリアしようとした結果なので無視して平気。
                }
            }
            CoReports.WriteLogMethod(1);
        }

        /// <summary>
        /// Static entry point; the drawer loads the file and returns the form it built.
        /// </summary>
        public static CnForm Open(CnDraw drawer, string formFileName)
        {
            CoReports.NullCheck(drawer);
            CoReports.NullCheck(formFileName);
            CoReports.Logger.outLogFlg = false;
            CnForm newCnForm = drawer.OpenForm(formFileName);
            CoReports.WriteLogMethod(1);
            return newCnForm;
        }

        /// <summary>
        /// Same as the file-name overload, but the drawer reads the form from a stream the caller
        /// has already opened.
        /// </summary>
        public static CnForm Open(CnDraw drawer, Stream stream)
        {
            CoReports.NullCheck(drawer);
            CoReports.NullCheck(stream);
            CoReports.Logger.outLogFlg = false;
            CnForm newCnForm = drawer.OpenForm(stream);            
            CoReports.WriteLogMethod(1);
            return newCnForm;
        }

        public void Draw(CnObject cnObject)
        {
            this.CloseCheck();
            CoReports.NullCheck(cnObject);
            CoReports.Logger.outLogFlg = false;
            // Draws onto whichever layer is currently active on the active page.
            this.activePage.ActiveLayer.Draw(cnObject);
            CoReports.WriteLogMethod(1);

        }

        /// <summary>
        /// Discards every edit made since loading: pending changes, header and page data, draw
        /// order and print scale; it does not call CloseCheck.
        /// </summary>
        public void Initialize()
        {
            CoReports.Logger.outLogFlg = false;
            // Pending changes are cleared first, so nothing recorded before the rollback survives
            // it.
            this.dataCollection.Clear();
            // Copies into the existing instance instead of replacing the reference, so fedObject
            // stays the instance whose PageList the pages were built from in SetMember.
            this.fedObject.Copy(this.fedObjectOrg);
            if (this.changeSeqLayer > 0)
            {
                this.CnLayers.LayerDrawSeqChange();
                this.changeSeqLayer = 0;
            }
            if (this.changeSeqObject > 0)
            {
                foreach (CnLayer cnLayer in this.CnLayers)
                {
                    cnLayer.CnObjects.ObjectDrawSeqChange();
                }
                this.changeSeqObject = 0;
            }
            // Back to unset, so PrintScale reads 100 and IsUsingPrintScale returns false.
            this.printScale = null;
            CoReports.WriteLogMethod(1);
        }

        /// <summary>
        /// registerフィールドのデータの設定（seial)
        /// </summary>
        public void SetDummyData()
        {
            // Delegates to the field collection, which holds fields from all pages.
            this.CnFields.SetDummyData();
            CoReports.WriteLogMethod(1);
        }

        public CnObjects GetCnObjects<T>() where T : class
        {
            // This overload always includes subclasses of T.
            CnObjects outList = this.cnObjects.GetObjectList<T>(true);
            CoReports.WriteLogMethod(1, outList);
            return outList;
        }

        public CnObjects GetCnObjects<T>(bool asSubClass) where T : class
        {
            CnObjects outList = this.cnObjects.GetObjectList<T>(asSubClass);
            CoReports.WriteLogMethod(1, outList);
            return outList;
        }

        /// <summary>
        /// Must run before any property access, because GetProperty, ChangeProperty and the page
        /// delegates all read the data bound here.
        /// </summary>
        internal void SetMember(CxFedObject fedObj)
        {
            this.fedObject = fedObj;
            this.cnPages.SetMember(this, this.fedObject.PageList);
            // The snapshot is taken after the pages are built; Initialize later copies it back to
            // restore this state.
            this.fedObjectOrg = this.fedObject.Clone();
            
            // With no pages, activePage stays null and the flat object list stays empty.
            if (this.cnPages.Count > 0)
            {
                // The first page becomes the active page, and nothing in this class changes it
                // afterwards.
                this.activePage = this.cnPages.Item(0);

                //「CNObject」のオブジェクトリストを作成

                foreach (CnPage cnPage in this.cnPages)
                {
                    foreach (CnLayer cnLayer in cnPage.CnLayers)
                    {
                        foreach (CnObject cnObject in cnLayer.CnObjects)
                        {
                            // Example: two pages, each with one layer of three objects, give six
                            // entries in page, then layer, then object order.
                            this.cnObjects.Add(cnObject);
                        }
                    }
                }
            }
        }

        // ----------------------------------CnFormクラスのprivateメソッド

        internal void CloseCheck()
        {
            // A closed form is reported through the logging helper, which is passed a
            // CnFormAlreadyClosedException.
            if (!this.formOpened)
            {
                CoReports.WriteLogMethod(2, string.Empty, new CnFormAlreadyClosedException());
            }
        }

        internal object GetProperty(EmPropertyId changeId)
        {
            object getProp = null;
            // Reads from the header of the live data, so it shows edits made through
            // ChangeProperty until Initialize restores the snapshot.
            getProp = PropertyControl.GetProperty(this.fedObject.Header, changeId);
            CoReports.WriteLogProperty(2, getProp);
            return getProp;
        }

        internal void ChangeProperty(EmPropertyId changeId, object data)
        {
            // Writes the header value and records the change in the form's update list for later
            // renewal.
            PropertyControl.ChangeProperty(this.fedObject.Header, changeId, data, this.UpdateDataList);
            CoReports.WriteLogProperty(2, data);

        }

        
        /// <summary>
        /// Collects the pending draw list of each layer on the active page into the renewal data,
        /// keyed by the layer's index; layers with nothing drawn are skipped.
        /// </summary>
        internal void SetDrawObjectsToRenewal()
        {
            for (int listCnt = 0; listCnt < this.CnLayers.Count; listCnt++)
            {
                CnLayer cnLayer = this.CnLayers[listCnt];
                if (cnLayer.DrawObjList.Count != 0)
                {
                    this.dataCollection.DrawObjectList.Add(cnLayer.cxLayer.Index, cnLayer.DrawObjList);
                }
            }
        }

        internal void ClearDrawObjectsToRenewal()
        {
            // Empties each collected draw list first, then clears the collection itself.
            for (int listCnt = 0; listCnt < this.dataCollection.DrawObjectList.Count; listCnt++)
            {
                ((CxObjectList)(this.dataCollection.DrawObjectList.GetByIndex(listCnt))).Clear();
            }
            this.dataCollection.DrawObjectList.Clear();
        }

        /// <summary>
        /// Returns the font number for a name, reusing the form's entry when there is one and
        /// otherwise creating a font and registering it.
        /// </summary>
        internal long GetCnFontNo(string fontName)
        {
            long cnt = this.FedObject.FontList.Count;
            CxFont drawFont = this.FedObject.FontList[fontName];
            if (drawFont == null)
            {
                drawFont = this.fontList.CreateCxFont(fontName);
                if (drawFont == null)
                {
                    CoReports.WriteLogMethod(2, fontName, new CnException("Alvovia.CnDraw.Error.InvalIdFontName"));
                }
                
                // While the form is open, a new name is numbered negatively by AddFontList size:
                // with two fonts already there it gets -3. A name already in AddFontList reuses
                // that entry's number.
                if (this.formOpened)
                {
                    CxFont hasFont = this.CnDraw.AddFontList[drawFont.Name];
                    if (hasFont == null)
                    {
                        drawFont.FontNo = (this.CnDraw.AddFontList.Count + 1) * -1;
                        this.CnDraw.AddFontList.Add(drawFont);
                    }
                    else
                    {
                        drawFont.FontNo = hasFont.FontNo;
                    }
                }

                // Caching the font in the form's own list lets the next lookup of this name return
                // at once, without creating it again.
                this.FedObject.FontList.Add(drawFont);
            }
            return drawFont.FontNo;
        }

        /// <summary>
        /// Looks up by the given font's name. On a miss it creates a font from that name, gives it
        /// the next negative number and adds it only to the drawer's AddFontList; it does not
        /// search that list for the name and does not add the font to the form's list.
        /// </summary>
        internal long GetCnFontNo(CxFont drawFont)
        {
            long cnt = this.FedObject.FontList.Count;
            CxFont hasFont = this.FedObject.FontList[drawFont.Name];
            if (hasFont == null)
            {
                hasFont = this.fontList.CreateCxFont(drawFont.Name);
                hasFont.FontNo = (this.CnDraw.AddFontList.Count + 1) * -1;
                this.CnDraw.AddFontList.Add(hasFont);
            }
            return hasFont.FontNo;
        }

        /// <summary>
        /// 文字列で渡されたDateTime表現のスペースを取り除きDateTimeに戻す
        /// </summary>
        /// <param name="szDateTime">DateTime表現の文字列</param>
        /// <returns>DateTimeに戻されたDateTime</returns>
        private DateTime GetDateTime(string szDateTime)
        {
            DateTime tm;
            try
            {
                // Parses with a new CultureInfo built from the current thread culture's name.
                tm = DateTime.Parse(szDateTime, new System.Globalization.CultureInfo(System.Threading.Thread.CurrentThread.CurrentCulture.Name));
            }
            catch
            {
                // Any parse failure, including a null string, yields the current time instead of
                // an exception.
                tm = DateTime.Now;
            }
            return tm;
        }

        public CnLayers CnLayers
        {
            get
            {
                // The page-level wrappers below share one pattern: save the logger flag, switch it
                // off while the active page is read or written, restore it, then log one property
                // entry for this call.
                this.isLog = CoReports.Logger.outLogFlg;
                CoReports.Logger.outLogFlg = false;
                CnLayers returnlayers = this.activePage.CnLayers;
                CoReports.Logger.outLogFlg = isLog;
                CoReports.WriteLogProperty(1, returnlayers);
                return returnlayers;
            }
        }

        public CnLayer ActiveLayer
        {
            get
            {
                this.isLog = CoReports.Logger.outLogFlg;
                CoReports.Logger.outLogFlg = false;
                CnLayer returnlayer = this.activePage.ActiveLayer;
                CoReports.Logger.outLogFlg = isLog;
                CoReports.WriteLogProperty(1, returnlayer);
                return returnlayer;
            }
            set
            {
                // Null is rejected before the active page is touched.
                CoReports.NullCheck(value);
                this.isLog = CoReports.Logger.outLogFlg;
                CoReports.Logger.outLogFlg = false;
                this.activePage.ActiveLayer = value;
                CoReports.Logger.outLogFlg = isLog;
                CoReports.WriteLogProperty(1, value);
            }
        }

        public ConPaperSize PaperSize
        {
            get
            {
                this.isLog = CoReports.Logger.outLogFlg;
                CoReports.Logger.outLogFlg = false;
                ConPaperSize returnobj = this.activePage.PaperSize;
                CoReports.Logger.outLogFlg = isLog;
                CoReports.WriteLogProperty(1, returnobj);
                return returnobj;
            }
        }

        /// <summary>
        /// PaperLength
        /// </summary>
        public long PaperLength
        {
            get
            {
                this.isLog = CoReports.Logger.outLogFlg;
                CoReports.Logger.outLogFlg = false;
                long returnobj = this.activePage.PaperLength;
                CoReports.Logger.outLogFlg = isLog;
                CoReports.WriteLogProperty(1, returnobj);
                return returnobj;
            }
        }

        /// <summary>
        /// PaperWidth
        /// </summary>
        public long PaperWidth
        {
            get
            {
                this.isLog = CoReports.Logger.outLogFlg;
                CoReports.Logger.outLogFlg = false;
                long returnobj = this.activePage.PaperWidth;
                CoReports.Logger.outLogFlg = isLog;
                CoReports.WriteLogProperty(1, returnobj);
                return returnobj;
            }
        }

        /// <summary>
        /// Orientation
        /// </summary>
        public ConOrientation Orientation
        {
            get
            {
                this.isLog = CoReports.Logger.outLogFlg;
                CoReports.Logger.outLogFlg = false;
                ConOrientation returnobj = this.activePage.Orientation;
                CoReports.Logger.outLogFlg = isLog;
                CoReports.WriteLogProperty(1, returnobj);
                return returnobj;
            }
        }

        /// <summary>
        /// MarginBottom
        /// </summary>
        public long MarginBottom
        {
            get
            {
                this.isLog = CoReports.Logger.outLogFlg;
                CoReports.Logger.outLogFlg = false;
                long returnobj = this.activePage.MarginBottom;
                CoReports.Logger.outLogFlg = isLog;
                CoReports.WriteLogProperty(1, returnobj);
                return returnobj;
            }
        }

        /// <summary>
        /// MarginLeft
        /// </summary>
        public long MarginLeft
        {
            get
            {
                this.isLog = CoReports.Logger.outLogFlg;
                CoReports.Logger.outLogFlg = false;
                long returnobj = this.activePage.MarginLeft;
                CoReports.Logger.outLogFlg = isLog;
                CoReports.WriteLogProperty(1, returnobj);
                return returnobj;
            }
        }

        /// <summary>
        /// MarginRight
        /// </summary>
        public long MarginRight
        {
            get
            {
                this.isLog = CoReports.Logger.outLogFlg;
                CoReports.Logger.outLogFlg = false;
                long returnobj = this.activePage.MarginRight;
                CoReports.Logger.outLogFlg = isLog;
                CoReports.WriteLogProperty(1, returnobj);
                return returnobj;
            }
        }

        /// <summary>
        /// MarginTop
        /// </summary>
        public long MarginTop
        {
            get
            {
                this.isLog = CoReports.Logger.outLogFlg;
                CoReports.Logger.outLogFlg = false;
                long returnobj = this.activePage.MarginTop;
                CoReports.Logger.outLogFlg = isLog;
                CoReports.WriteLogProperty(1, returnobj);
                return returnobj;
            }
        }

        /// <summary>
        /// OffsetX
        /// </summary>
        public long OffsetX
        {
            get
            {
                this.isLog = CoReports.Logger.outLogFlg;
                CoReports.Logger.outLogFlg = false;
                long returnobj = this.activePage.OffsetX;
                CoReports.Logger.outLogFlg = isLog;
                CoReports.WriteLogProperty(1, returnobj);
                return returnobj;
            }
            set
            {
                this.isLog = CoReports.Logger.outLogFlg;
                CoReports.Logger.outLogFlg = false;
                this.activePage.OffsetX = value;
                CoReports.Logger.outLogFlg = isLog;
                CoReports.WriteLogProperty(1, value);
            }
        }

        /// <summary>
        /// OffsetY
        /// </summary>
        public long OffsetY
        {
            get
            {
                this.isLog = CoReports.Logger.outLogFlg;
                CoReports.Logger.outLogFlg = false;
                long returnobj = this.activePage.OffsetY;
                CoReports.Logger.outLogFlg = isLog;
                CoReports.WriteLogProperty(1, returnobj);
                return returnobj;
            }
            set
            {
                this.isLog = CoReports.Logger.outLogFlg;
                CoReports.Logger.outLogFlg = false;
                this.activePage.OffsetY = value;
                CoReports.Logger.outLogFlg = isLog;
                CoReports.WriteLogProperty(1, value);
            }
        }

        /// <summary>
        /// フォームクローズ　オブジェクトの解放
        /// </summary>
        internal void FormClose()
        {
            // Cleared first, so any later public call is reported by CloseCheck.
            this.formOpened = false;
            CnPage cnPage;
            
            // Inner lists are emptied before the containers that hold them: each layer's objects,
            // then each page's layers, then the pages and the flat object list.
            IEnumerator enm = this.cnPages.GetEnumerator();

            while (enm.MoveNext())
            {
                cnPage = (CnPage)enm.Current;
                
                foreach (CnLayer cnLayer in cnPage.CnLayers)
                {
                    cnLayer.CnObjects.ListClear();
                }
                cnPage.CnLayers.ListClear();
            }
            this.cnPages.ListClear();
            this.cnObjects.ListClear();
            // Either copy is null if SetMember never ran.
            if (this.fedObjectOrg != null)
            {
                this.fedObjectOrg.Dispose();
            }
            if (this.fedObject != null)
            {
                this.fedObject.Dispose();
            }
        }

        internal bool IsUsingPrintScale()
        {
            // Separates a scale set explicitly, even 100, from the unset default.
            if (this.printScale != null)
            {
                return true;
            }
            return false;
        }
    }
}
