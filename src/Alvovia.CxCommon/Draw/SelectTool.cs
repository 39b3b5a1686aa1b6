/*
 * Keeps the set of selected drawing objects and finds what lies under a point or inside a
 * rectangle. Point searches walk pages, then layers, then objects from last to first, so later
 * entries take precedence. When reached from a page or document, layers are filtered by
 * design-time visibility, and objects are always filtered by visible and selectable flags. Before
 * each object rectangle test, the point, not the rectangle, is shifted by the page and layer
 * offsets. The selection list drives drill-through: with OnCtrlButton set, a click on the current
 * selected object returns the next hit beneath it, and the polygon region maps a point to a resize
 * handle.
 */
using System;
using System.Collections;
using System.Drawing;
using System.Runtime.CompilerServices;
using Alvovia.CxCommon.Fed;
using Alvovia.CxCommon.Control.Edit;
using Alvovia.CxCommon.Fed.Object;

namespace Alvovia.CxCommon.Draw
{
	public class SelectTool : IDisposable
	{
		/// <summary>
		/// Selection kept in the order objects were added; SelectObject keeps it free of
		/// duplicates.
		/// </summary>
		ArrayList list = new ArrayList();  // element type is CxObject
		/// <summary>
		/// Last object newly added by SelectObject; drill-through searches start below it, and it
		/// is cleared when that object is released or all objects are released.
		/// </summary>
		private CxObject currentObject;
        /// <summary>
        /// When true, the point overloads for a layer and for an object list skip past the current
        /// object, so repeated clicks reach objects under it.
        /// </summary>
        private bool onCtrlButton;

		public SelectTool()
		{
		}

		public void Dispose()
		{
			list.Clear();
		}
	
		public int Count
		{
			get{return list.Count;}
		}

        public bool OnCtrlButton
        {
            get { return onCtrlButton; }
            set { onCtrlButton = value; }
        }

        [IndexerName("Items")]
        public CxObject this [int index]
		{
			get{
			    CxObject retObj = null;
				// An index at or past Count yields null rather than an exception; a negative index
				// still reaches ArrayList, which throws.
				if(index < Count){
					retObj = (CxObject)list[index];
				}
				return retObj;
			}
		}

        [IndexerName("Items")]
        public CxObject this[string name]
        {
            get
            {
                // Linear search in selection order, so with duplicate names the earliest selected
                // object is returned; a null name throws on the Equals call.
                foreach (CxObject cxO in list)
                {
                    if (name.Equals(cxO.Name))
                    {
                        return cxO;
                    }
                }
                return null;
            }
        }

		public IEnumerator GetEnumerator()
		{
			return list.GetEnumerator();
		}

		public void SelectObject(CxObject cxObj)
		{
			// Selecting an object already in the list does nothing, so it does not become the
			// current object again.
			if(list.IndexOf(cxObj) < 0){
				list.Add(cxObj);
				currentObject = cxObj;
			}
		}

		public void ReleaseObject(CxObject cxObj)
		{
			if(list.IndexOf(cxObj) >= 0) {
				list.Remove(cxObj);
				// Only clears the current object; no remaining selected object is promoted to
				// current.
				if(currentObject == cxObj){
					currentObject = null;
				}
			}
		}

		public void ReleaseAll()
		{
			list.Clear();
			currentObject = null;
		}

		public CxObject ObjectAt(CxFedObject fedObj, Point point)
		{
			if(fedObj == null){
				return null;
			}
            CxObject cxObj = null;
			CxPageList pageList = fedObj.PageList;
			// Pages are scanned from last to first, and the first page that yields a hit ends the
			// search.
			for(int i = pageList.Count-1; i >= 0; i--){
				CxPage cxPage = pageList[i];
				cxObj = ObjectAt(cxPage, point);
				if(cxObj != null){
					return cxObj;
				}
			}
			return cxObj;
		}

		public CxObject ObjectAt(CxPage cxPage, Point point)
		{
			CxObject cxObj = null;
			CxLayerList layerList = cxPage.LayerList;
			// Last layer first; layers failing CheckObjectAt are skipped without testing their
			// objects.
			for(int i = layerList.Count-1; i >= 0; i--){
                CxLayer cxLayer = layerList[i];

                if (CheckObjectAt(cxLayer))
                {
                    cxObj = ObjectAt(cxLayer, point);
				    if(cxObj != null){
					    return cxObj;
				    }
                }
            }
			return cxObj;
		}

		public CxObject ObjectAt(CxLayer cxLayer, Point point)
		{
			CxObject cxObj = null;

            bool flg = false;
            // The current object is tested against the point shifted by its own layer offsets,
            // using its plain rectangle without the line widening applied in the object overload.
            if (onCtrlButton == true && this.currentObject != null) //論理グループのドリルスルー対応
            {
                CxLayer cxParentLayer = this.currentObject.layer;
                Point localPoint = point;
                if (cxParentLayer != null)
                {
                    // This offset is applied to a copy of the point used only for the current
                    // object test. Each object test applies its own layer offset to the original.
                    localPoint.Offset(-(int)(cxParentLayer.Page.OffsetX + cxParentLayer.OffsetX),
                        -(int)(cxParentLayer.Page.OffsetY + cxParentLayer.OffsetY));
                }
                if (this.currentObject.GetRectangle().Contains(localPoint) == true)
                {
                    cxObj = this.currentObject;
                }
            }

            CxObjectList objectList = cxLayer.ObjectList;
			for(int j = objectList.Count-1; j >= 0; j--){
				CxObject tmpObj = objectList[j];

                // While drilling, every object from the top down to and including the current one
                // is skipped; flg turns true once the current object is passed, and normal testing
                // resumes. Example: A, B, C with C last and B current under the point: C and B are
                // skipped, and A is returned if hit.
                if (cxObj != null && flg == false)
                {
                    if (cxObj == tmpObj)
                    {
                        flg = true;
                    }
                    continue;
                }

				// A list object is hit only through one of its cells, and that cell, not the list,
				// is returned.
				if(tmpObj is CxList){
					cxObj = ObjectAt((CxList)tmpObj, point);
					if(cxObj != null){
						return cxObj;
					}
				}
				else if(ObjectAt(tmpObj, point)){
					return tmpObj;
				}
			}
			// Also reached when only the current object was under the point, so drilling past the
			// lowest object yields null.
			return null;
		}

		public bool ObjectAt(CxObject cxObject, Point point)
		{
            // The object's layer and that layer's page must be non-null here, since the offset
            // below dereferences both.
            if (this.CheckObjectAt(cxObject) == true)
            {
                CxLayer targetLayer = cxObject.layer;
                // Point is a struct, so this offset changes only this call's copy and the caller's
                // point is unchanged.
                point.Offset(-(int)(targetLayer.Page.OffsetX + targetLayer.OffsetX),
                             -(int)(targetLayer.Page.OffsetY + targetLayer.OffsetY));
                Rectangle _rect = cxObject.GetRectangle();

//	high lightした時に直線の場合に@20が崩れるのを補正して対応
                if (cxObject is CxPolygon)
                {
                    // A purely vertical or horizontal line has a zero-width or zero-height box,
                    // which Contains never matches, so it is widened to the line width and centred
                    // on the line. Example: X 100, width 0, line width 20 gives X 90, width 20,
                    // matching x from 90 to 109.
                    if (_rect.Width == 0)
                    {
                        _rect.Width = (int)(cxObject as CxPolygon).LineWidth;
                        _rect.X -= (int)(cxObject as CxPolygon).LineWidth / 2;
                    }
                    if (_rect.Height == 0)
                    {
                        _rect.Height = (int)(cxObject as CxPolygon).LineWidth;
                        _rect.Y -= (int)(cxObject as CxPolygon).LineWidth / 2;
                    }
                }

                if (_rect.Contains(point) == true)
                {
                    return true;
                }
            }
            return false;
		}

		public CxObject ObjectAt(CxList cxList, Point point)
		{
			// Cells are scanned row by row, left to right, and the first cell containing the point
			// is returned; a list failing CheckObjectAt yields null without checking cells.
			if(CheckObjectAt(cxList) == true){
				for(short row = 0; row < cxList.Rows; row++){
					for(short col = 0; col < cxList.Columns; col++){
						CxDataField cxDataField = cxList.GetCellData(col, row);
						if(ObjectAt(cxDataField, point)){
							return cxDataField;
						}
					}
				}
			}
			return null;
		}

        /// <summary>
        /// Same drill-through selection as the layer overload, over a bare object list. Only the
        /// current object test uses a shifted copy of the point; list items are tested with the
        /// original point.
        /// </summary>
        public CxObject ObjectAt(CxObjectList objectList, Point point)
        {
            CxObject cxObject = null;

            bool flg = false;
            if (onCtrlButton == true && this.currentObject != null) //論理グループのドリルスルー対応
            {
                CxLayer cxParentLayer = this.currentObject.layer;
                Point localPoint = point;
                if (cxParentLayer != null)
                {
                    localPoint.Offset(-(int)(cxParentLayer.Page.OffsetX + cxParentLayer.OffsetX),
                        -(int)(cxParentLayer.Page.OffsetY + cxParentLayer.OffsetY));
                }
                if (this.currentObject.GetRectangle().Contains(localPoint) == true)
                {
                    cxObject = this.currentObject;
                }
            }

            for(int i = objectList.Count-1; i >= 0; i--){
				CxObject tmpObj = objectList[i];

                if (cxObject != null && flg == false)
                {
                    if (cxObject == tmpObj)
                    {
                        flg = true;
                    }
                    continue;
                }

				if(tmpObj is CxList){
					// cxObject is overwritten here and becomes null when no cell is hit; this only
					// happens after the skip phase, so skipping does not restart.
					cxObject = ObjectAt((CxList)tmpObj, point);
					if(cxObject != null){
						return cxObject;
					}
				}
				else if(ObjectAt(tmpObj, point)){
					return tmpObj;
				}
			}
			return null;
		}

        /// <summary>
        /// Objects that are null, hidden or not selectable are never hit; subclasses can override
        /// this to change the filter.
        /// </summary>
        protected virtual bool CheckObjectAt(CxObject cxObject)
        {
            if (cxObject == null)
            {
                return false;
            }

            if (cxObject.Visible == false)
            {
                return false;
            }

            if (cxObject.Selectable == false)
            {
                return false;
            }

            return true;
        }

        /// <summary>
        /// Uses the design-time visibility flag, so layers hidden at design time are skipped by the
        /// page, document and layer-list searches.
        /// </summary>
        protected virtual bool CheckObjectAt(CxLayer cxLayer)
        {
            if (cxLayer == null)
            {
                return false;
            }

            if (cxLayer.VisibleAtDesign == false)
            {
                return false;
            }

            return true;
        }

        /// <summary>
        /// Collects every hit instead of the first, in the same last-to-first order across pages
        /// and layers; list objects are tested as whole rectangles rather than by cell, and
        /// drill-through is not applied. Returns an empty list, never null.
        /// </summary>
        public CxObjectList GetObjectAtList(CxFedObject fedObj, Point point)
        {
            CxObjectList objList = new CxObjectList(null);
            if (fedObj != null)
            {
                CxPageList pageList = fedObj.PageList;
                for (int i = pageList.Count - 1; i >= 0; i--)
                {   // page loop start
                    CxPage cxPage = pageList[i];
                    CxLayerList layerList = cxPage.LayerList;
                    for (int j = layerList.Count - 1; j >= 0; j--)
                    {   // layer loop start
                        CxLayer cxLayer = layerList[j];

                        if (CheckObjectAt(cxLayer))
                        {
                            CxObjectList objectList = cxLayer.ObjectList;
                            for (int k = objectList.Count - 1; k >= 0; k--)
                            {   // obj loop start
                                CxObject cxObj = objectList[k];
                                if (ObjectAt(cxObj, point))
                                {
                                    objList.Add(cxObj);
                                }
                            }   // obj loop end
                        }
                    }   // layer loop end
                }   // page loop end
            }
            return objList;
        }

		public CxObjectList GetObjectAtList(CxPage cxPage, Point point)
		{
			CxObjectList objList = new CxObjectList(null);
			if(cxPage != null) {
				CxLayerList layerList = cxPage.LayerList;
				for(int j = layerList.Count-1; j >= 0; j--){
					CxLayer cxLayer = layerList[j];

                    if (CheckObjectAt(cxLayer))
                    {
                        CxObjectList objectList = cxLayer.ObjectList;
                        for (int k = objectList.Count - 1; k >= 0; k--)
                        {	// obj loop start
                            CxObject cxObj = objectList[k];
                            if (ObjectAt(cxObj, point))
                            {
                                objList.Add(cxObj);
                            }
                        }	// obj loop end
                    }
				}	// layer loop end
			}
			return objList;
		}

		public CxObjectList GetObjectAtList(CxLayer cxLayer, Point point)
		{
			CxObjectList objList = new CxObjectList(null);
			// A null layer and a layer failing the check both give an empty list.
			if(cxLayer != null && CheckObjectAt(cxLayer)) {
				CxObjectList objectList = cxLayer.ObjectList;
				for(int k = objectList.Count-1; k >= 0; k--){
					// obj loop start
					CxObject cxObj = objectList[k];
					if(ObjectAt(cxObj, point)){
						objList.Add(cxObj);
					}
				}	// obj loop end
			}
			return objList;
		}

		/// <summary>
		/// Area counterpart: any object whose rectangle overlaps rect is included, not only objects
		/// lying fully inside it.
		/// </summary>
		public CxObjectList GetObjectAtList(CxLayer cxLayer, Rectangle rect)
		{
			CxObjectList objList = new CxObjectList(null);
			if(cxLayer != null && CheckObjectAt(cxLayer)) {
				CxObjectList objectList = cxLayer.ObjectList;
				for(int k = objectList.Count-1; k >= 0; k--){	// obj loop start
					CxObject cxObj = objectList[k];
					if(ObjectAt(cxObj, rect)){
						objList.Add(cxObj);
					}
				}
			}
			return objList;
		}

		public bool ObjectAt(CxObject cxObject, Rectangle rect)
		{
            if (CheckObjectAt(cxObject) == true)
            {
                // rect is compared to GetRectangle as is; unlike the point test, no page or layer
                // offset and no line widening are applied.
                Rectangle _rect = cxObject.GetRectangle();
                if (rect.IntersectsWith(_rect) == true)
                {
                    return true;
                }
            }
            return false;
		}

		/// <summary>
		/// Membership test: true when the object is in the selection, with no position returned.
		/// </summary>
		public bool IndexOf(CxObject cxObject)
		{
			int index = list.IndexOf(cxObject);
			if(index < 0){
				return false;
			}
			return true;
		}

		#region POLYGON
        
        /// <summary>
        /// When set, any polygon gets per-vertex handles instead of the bounding-box handles.
        /// </summary>
        private bool polygonMode;
		public bool PolygonMode{
			get{return polygonMode;}
			set{polygonMode = value;}
		}

		/// <summary>
		/// Index into PointArray of the vertex last matched by the vertex handle test; it keeps its
		/// old value when no vertex is hit.
		/// </summary>
		private int trackerPoint;
		public int TrackerPoint{get{return trackerPoint;}}

		/// <summary>
		/// Handles are tried in a fixed order and the first containing square wins, so where
		/// squares overlap on a small object the corners take precedence over the side centres.
		/// </summary>
		public EmTrackerHandle ObjectTrackerAt(CxObject cxObject, Point point)
		{
			// 直線のポイント判定
			if(cxObject.ObjectType == EmObjectType.Line){
				return ObjectTrackerAt(cxObject as CxPolygon, point);
			}
			
			// 多角形のポリゴンモード
			if(polygonMode && cxObject is CxPolygon){
                return ObjectTrackerAt(cxObject as CxPolygon, point);
			}

			// The rectangle stays unshifted while the point is moved by the layer offsets,
			// matching the point hit test; with a null layer the point is used as given.
			Rectangle rect = cxObject.GetRectangle();
			CxLayer targetLayer = cxObject.layer;
			if(targetLayer != null){
				point.Offset(-(int)(targetLayer.Page.OffsetX + targetLayer.OffsetX), 
                             -(int)(targetLayer.Page.OffsetY + targetLayer.OffsetY));
			}

			Rectangle tracker = Rectangle.Empty;
			tracker.X = rect.X;
			tracker.Y = rect.Y;
			// Each corner square has TRACKER_SIZE_TWIPS sides and lies inside the rectangle at its
			// corner.
			tracker.Width = DrawTracker.TRACKER_SIZE_TWIPS;
			tracker.Height= DrawTracker.TRACKER_SIZE_TWIPS;
			if(tracker.Contains(point)){
				return EmTrackerHandle.Left_Top;
			}

			// 右上
			tracker.X = rect.Right - tracker.Width;
			if(tracker.Contains(point)){
				return EmTrackerHandle.Right_Top;
			}
			// 右下
			tracker.Y = rect.Bottom - tracker.Height;
			if(tracker.Contains(point)){
				return EmTrackerHandle.Right_Bottom;
			}
			// 左下
			tracker.X = rect.X;
			if(tracker.Contains(point)){
				return EmTrackerHandle.Left_Bottom;
			}

			// 直線、線矩形は、X, Y 方向、移動サイズ変更ができない
			// ダイレクト時、上記の３点ポイント以外は、ヒット処理しない
			if(this.Count > 1){
				return EmTrackerHandle.None;
			}

			if(cxObject.ObjectType == EmObjectType.Poly){
				return EmTrackerHandle.None;
			}

			// 左中
			tracker.Y -= rect.Height/2 - DrawTracker.TRACKER_SIZE_TWIPS/2;
			if(tracker.Contains(point)){
				return EmTrackerHandle.Left_Center;
			}
			// 右中
			tracker.X = rect.Right - tracker.Width;
			if(tracker.Contains(point)){
				return EmTrackerHandle.Right_Center;
			}
			// 中上
			tracker.X = rect.X + rect.Width/2 - DrawTracker.TRACKER_SIZE_TWIPS/2;
			tracker.Y = rect.Y;
			if(tracker.Contains(point)){
				return EmTrackerHandle.Center_Top;
			}
			// 中下
			tracker.Y = rect.Bottom - tracker.Height;
			if(tracker.Contains(point)){
				return EmTrackerHandle.Center_Bottom;
			}

			// 角丸
			if(cxObject is CxRoundBox){
			    // The round corner handle sits RoundSize in from the right edge and down from the
			    // top; fractional sizes are truncated by the int cast.
			    tracker.X = (int)(rect.Right - (cxObject as CxRoundBox).RoundSize);
			    tracker.Y = (int)(rect.Y + (cxObject as CxRoundBox).RoundSize);
			    tracker.Width = DrawTracker.TRACKER_SIZE_TWIPS;
			    tracker.Height= DrawTracker.TRACKER_SIZE_TWIPS;
				if(tracker.Contains(point)){
			        return EmTrackerHandle.RoundCorner;
				}
			}

			return EmTrackerHandle.None;
		}

		private EmTrackerHandle ObjectTrackerAt(CxPolygon poly, Point point)
		{
            CxLayer targetLayer = poly.layer;
            if (targetLayer != null)
            {
                point.Offset(-(int)(targetLayer.Page.OffsetX + targetLayer.OffsetX),
                    -(int)(targetLayer.Page.OffsetY + targetLayer.OffsetY));
            }

            Rectangle tracker = Rectangle.Empty;
            tracker.Width = DrawTracker.TRACKER_SIZE_TWIPS;
            tracker.Height = DrawTracker.TRACKER_SIZE_TWIPS;

            int i = 0;
            // Each vertex gets a square centred on it; vertices are tested in array order, and the
            // first hit records its index in trackerPoint.
            foreach (Point _pt in poly.PointArray)
            {
                tracker.X = _pt.X - DrawTracker.TRACKER_SIZE_TWIPS / 2;
                tracker.Y = _pt.Y - DrawTracker.TRACKER_SIZE_TWIPS / 2;
                if (tracker.Contains(point))
                {
                    this.trackerPoint = i;
                    return EmTrackerHandle.Point;
                }
                i++;
            }
			return EmTrackerHandle.None;
		}
        #endregion //POLYGON
    }
}
