using Alvovia.CxCommon;
using Alvovia.CxCommon.Change;
using Alvovia.CxCommon.Fed;
using Alvovia.CxCommon.Fed.Printer;
using Alvovia.CxCommon.Util;
using Alvovia.CnDraw.Constants;
using System;
using System.Collections;

namespace Alvovia.CnDraw
{
	/// <summary>
	///     Page management class
	/// </summary>
	internal class CnPage
	{
		/// <summary>
		///     Parent Forms
		/// </summary>
		private CnForm cnForm;

		/// <summary>
		///     Layer Collection
		/// </summary>
		private CnLayers cnLayers;

		/// <summary>
		///     Active layer
		/// </summary>
		private CnLayer activeLayer;

		/// <summary>
		///     Page Object (Fed)
		/// </summary>
		private CxPage cxPage;

		/// <summary>
		///     Constructor
		/// </summary>
		internal CnPage()
		{
			// The page has no parent form until SetMember runs; Unit and UpdateDataList need that
			// form.
			cnForm = null;
			cnLayers = new CnLayers();
			activeLayer = null;
		}

		/// <summary>
		///     Layer Collection
		/// </summary>
		public CnLayers CnLayers
		{
			get
			{
				CoReports.WriteLogProperty(EmLogLevel.LIB_INFO, cnLayers, null);
				return cnLayers;
			}
		}

		/// <summary>
		///     Active layer
		/// </summary>
		public CnLayer ActiveLayer
		{
			get
			{
				CoReports.WriteLogProperty(EmLogLevel.LIB_INFO, activeLayer, null);
				return activeLayer;
			}

			set
			{
				CoReports.NullCheck(value);
				activeLayer = value;
				CoReports.WriteLogProperty(EmLogLevel.LIB_INFO, activeLayer, null);
			}
		}

		/// <summary>
		///     Page name
		/// </summary>
		public string Name
		{
			get
			{
				return (string)GetProperty(EmPropertyId.BaseName);
			}
		}

		/// <summary>
		///     Paper Size
		/// </summary>
		public ConPaperSize PaperSize
		{
			get
			{
				// The stored value is converted to int first and then to the enum, because a boxed
				// value cannot be unboxed straight to an enum.
				return EnumConv.PaperSizeToEnum((EmPaperSize)(int)GetProperty(EmPropertyId.PagePaperNo));
			}
		}

		/// <summary>
		///     Paper Length
		/// </summary>
		public long PaperLength
		{
			get
			{
				return (long)GetProperty(EmPropertyId.PagePaperLength, Unit, EmUnit.Twip1000);
			}
		}

		/// <summary>
		///     Paper Width
		/// </summary>
		public long PaperWidth
		{
			get
			{
				return (long)GetProperty(EmPropertyId.PagePaperWidth, Unit, EmUnit.Twip1000);
			}
		}

		/// <summary>
		///     Paper Direction
		/// </summary>
		public ConOrientation Orientation
		{
			get
			{
				return EnumConv.OrientToEnum((EmOrientation)(int)GetProperty(EmPropertyId.PageOrientation));
			}
		}

		/// <summary>
		///     Lower Margin
		/// </summary>
		public long MarginBottom
		{
			get
			{
				return (long)GetProperty(EmPropertyId.PageBottomMargin, Unit, EmUnit.Twip1000);
			}
		}

		/// <summary>
		///     Left margin
		/// </summary>
		public long MarginLeft
		{
			get
			{
				return (long)GetProperty(EmPropertyId.PageLeftMargin, Unit, EmUnit.Twip1000);
			}
		}

		/// <summary>
		///     Right margin
		/// </summary>
		public long MarginRight
		{
			get
			{
				return (long)GetProperty(EmPropertyId.PageRightMargin, Unit, EmUnit.Twip1000);
			}
		}

		/// <summary>
		///     Upper margin
		/// </summary>
		public long MarginTop
		{
			get
			{
				return (long)GetProperty(EmPropertyId.PageTopMargin, Unit, EmUnit.Twip1000);
			}
		}

		/// <summary>
		/// Offset X
		/// </summary>
		public long OffsetX
		{
			get
			{
				return (long)GetProperty(EmPropertyId.PageOffsetX, Unit, EmUnit.Twip1000);
			}
			set
			{
				// Offset changes are sent to the form's page change list, not only to the page
				// object.
				ChangeProperty(EmPropertyId.PageOffsetX, value, Unit, EmUnit.Twip1000);
			}
		}

		/// <summary>
		/// Offset Y
		/// </summary>
		public long OffsetY
		{
			get
			{
				return (long)GetProperty(EmPropertyId.PageOffsetY, Unit, EmUnit.Twip1000);
			}
			set
			{
				ChangeProperty(EmPropertyId.PageOffsetY, value, Unit, EmUnit.Twip1000);
			}
		}

		/// <summary>
		///     parent form object
		/// </summary>
		public CnForm CnForm
		{
			get
			{
				return cnForm;
			}
		}

		/// <summary>
		///     Unit
		/// </summary>
		internal ConUnit Unit
		{
			get
			{
				return cnForm.Unit;
			}
		}

		/// <summary>
		///     Changed property list
		/// </summary>
		internal ArrayList UpdateDataList
		{
			get
			{
				return cnForm.DataCollection.PageList;
			}
		}

		/// <summary>
		///     Add member
		/// </summary>
		/// <param name="form">Add form</param>
		/// <param name="page">Page Object (Fed) </param>
		internal void SetMember(CnForm form, CxPage page)
		{
			cxPage = page;
			cnForm = form;
			cnLayers.SetMember(this, page.LayerList);
			// The last layer becomes the active one; an empty layer list leaves the active layer
			// null.
			if (cnLayers.Count > 0)
			{
				activeLayer = cnLayers.Item(Convert.ToInt32(cnLayers.Count - 1));
			}
		}

		/// <summary>
		///     To get property
		/// </summary>
		/// <param name="changeId">Property Change ID</param>
		/// <returns>Property value</returns>
		private object GetProperty(EmPropertyId changeId)
		{
			object prop = null;
			prop = PropertyControl.GetProperty(cxPage, changeId);
			CoReports.WriteLogProperty(EmLogLevel.LIB_DEBUG, prop, null);
			return prop;
		}

		/// <summary>
		///     To get property
		/// </summary>
		/// <param name="changeId">Property Change ID</param>
		/// <param name="drawUnit">Output unit</param>
		/// <param name="emUnit">Actual unit</param>
		/// <returns>Property value</returns>
		private object GetProperty(EmPropertyId changeId, ConUnit drawUnit, EmUnit emUnit)
		{
			object prop = null;
			prop = PropertyControl.GetProperty(cxPage, changeId, drawUnit, emUnit);
			CoReports.WriteLogProperty(EmLogLevel.LIB_DEBUG, prop, null);
			return prop;
		}

		/// <summary>
		///      Change property
		/// </summary>
		/// <param name="changeId">Property Change ID</param>
		/// <param name="data">properties</param>
		private void ChangeProperty(EmPropertyId changeId, object data)
		{
			PropertyControl.ChangeProperty(cxPage, changeId, data, UpdateDataList);
			CoReports.WriteLogProperty(EmLogLevel.LIB_DEBUG, data, null);
		}

		/// <summary>
		///     Change property
		/// </summary>
		/// <param name="changeId">Property Change ID</param>
		/// <param name="data">properties</param>
		/// <param name="drawUnit">Output unit</param>
		/// <param name="emUnit">Actual unit</param>
		private void ChangeProperty(EmPropertyId changeId, object data, ConUnit drawUnit, EmUnit emUnit)
		{
			PropertyControl.ChangeProperty(cxPage, changeId, data, UpdateDataList, drawUnit, emUnit);
			CoReports.WriteLogProperty(EmLogLevel.LIB_DEBUG, data, null);
		}

		/// <summary>
		///     Clear all items on a page
		/// </summary>
		internal void ClearAllFields()
		{
			CoReports.Logger.outLogFlg = false;
			foreach (CnLayer layer in cnLayers)
			{
				// One failing layer must not stop the rest of the layers from being cleared.
				try
				{
					layer.ClearAllFields();
				}
				catch
				{
				}
			}
			CoReports.WriteLogMethod(EmLogLevel.LIB_INFO, "", null);
		}

		/// <summary>
		///     Object Initialization
		/// </summary>
		internal void Initialize()
		{
			// A page that was never attached to a form has nothing to reset.
			if (cnForm == null)
			{
				return;
			}
			foreach (CnLayer layer in cnLayers)
			{
				layer.Initialize(false);
			}

			// Get the original page information
			// MoveChange information preservation
			PropChange moveChange = PropertyControl.GetMoveChangeData((long)cxPage.ObjectID, UpdateDataList);

			PropertyControl.DeleteChangeData((long)cxPage.ObjectID, UpdateDataList, moveChange);

			// The page is found in the original document by name; if the name is not there, the
			// page keeps its current values.
			CxPage orgPage = cnForm.FedObjectOrg.PageList[cxPage.Name];
			if (orgPage != null)
			{
				cxPage.Copy(orgPage);
				// The layer draw order is applied again only if it has been changed, since Copy
				// brings back the original order.
				if (cnForm.changeSeqLayer > 0)
				{
					CnLayers.LayerDrawSeqChange();
				}
			}
		}
	}
}
