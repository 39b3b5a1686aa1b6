/*
 * Models one printed page as a list of layers plus paper metrics (paper number and name, width,
 * length, four margins, X/Y offsets), a title and an orientation. Callers can read and write these
 * through typed properties or through the ID-keyed ChangeProperty and GetProperty pair, which
 * hands IDs it does not recognise to CxBaseClass. Copy moves every field from another page, and
 * Clone builds a fresh page and fills it through Copy. GetPaperSize swaps width and length
 * according to orientation, so callers get the on-screen extents rather than the stored paper
 * dimensions.
 */
using System.Drawing;
using System.Windows.Forms;

using Alvovia.CxCommon;
using Alvovia.CxCommon.Change;

namespace Alvovia.CxCommon.Fed
{
	// ?y?[?W?N???X
	public class CxPage : CxBaseClass
	{
		// ?????o?[X?V?[?o
		private CxLayerList layerList;
		/// <summary>
		/// Starts null and has no other use in this class beyond storage; Copy takes the source's
		/// reference, so copied pages point at the same object.
		/// </summary>
		private CxFedObject fedObject;
		private string title;
		private EmOrientation orientation;
		private int paperNo;
		private string paperName;
		private long paperWidth;
		private long paperLength;
		private long leftMargin;
		private long topMargin;
		private long rightMargin;
		private long bottomMargin;
		private long offsetX;
		private long offsetY;
		//*********************************************
		//
		// Function: CxPage
		// Content: ?R???X?g???N?^
		// Param; void
		// Return: (none)
		//
		//*********************************************
		public CxPage()
		{
			// The layer list is built with this page as its argument and has no setter, so
			// LayerList never returns null for a constructed page.
			layerList = new CxLayerList(this);
			fedObject = null;
			title = "";
			// A new page defaults to Vertical with every size, margin and offset at zero, so
			// GetPaperSize returns 0 by 0 until paper values are set.
			orientation = EmOrientation.Vertical;
			paperNo = 0;
			paperName = "";
			paperWidth = 0;
			paperLength = 0;
			leftMargin = 0;
			topMargin = 0;
			rightMargin = 0;
			bottomMargin = 0;
			offsetX = 0;
			offsetY = 0;
		}

		// ?f?X?g???N?^
		~CxPage()
		{
		}

		//*********************************************
		//
		// Function: Dispose
		// Content: ?????[?X
		// Param; void
		// Return: void
		//
		//*********************************************
		public override void Dispose()
		{
			// Releases base resources first and then the owned layer list.
			base.Dispose();
			layerList.Dispose();
		}
		//*********************************************
		//
		// Function: LayerList
		// Content: ?????e?i???X?p?v???p?e?B
		// Param; void
		// Return: void
		//
		//*********************************************
		public CxLayerList LayerList
		{
			get { return layerList; }
		}
		public CxFedObject FedObject
		{
			get { return fedObject; }
			set { fedObject = value; }
		}
		public string Title
		{
			get { return title; }
			set { title = value; }
		}
		public EmOrientation Orientation
		{
			get { return orientation; }
			set { orientation = value; }
		}
		public int PaperNo
		{
			get { return paperNo; }
			set { paperNo = value; }
		}
		public string PaperName
		{
			get { return paperName; }
			set { paperName = value; }
		}
		public long PaperWidth
		{
			get { return paperWidth; }
			set { paperWidth = value; }
		}
		public long PaperLength
		{
			get { return paperLength; }
			set { paperLength = value; }
		}
		public long LeftMargin
		{
			get { return leftMargin; }
			set { leftMargin = value; }
		}
		public long TopMargin
		{
			get { return topMargin; }
			set { topMargin = value; }
		}
		public long RightMargin
		{
			get { return rightMargin; }
			set { rightMargin = value; }
		}
		public long BottomMargin
		{
			get { return bottomMargin; }
			set { bottomMargin = value; }
		}
		public long OffsetX
		{
			get { return offsetX; }
			set { offsetX = value; }
		}
		public long OffsetY
		{
			get { return offsetY; }
			set { offsetY = value; }
		}
		//*********************************************
		//
		// Function: ChangeProperty
		// Content: ??^?v???p?e?B
		// Param; ref before		??^???X?g
		// Param; propertyId		???p?e?BID
		// Param; data				?f?[?^
		// Return: bool				TRUE:???AFALSE:?v???p?e?B??????
		//
		//*********************************************
		public override bool ChangeProperty(ref ChangeList before, EmPropertyId propertyId, object data)
		{
			int intData;
			switch(propertyId){
			case EmPropertyId.PageTitle:
				ChangeData.ChangeSub(ref before, propertyId, ref title, data);
				break;
			case EmPropertyId.PageOrientation:
				// The enum is copied into an int because a ref argument must match ChangeSub's
				// parameter type exactly; the result is cast back afterwards, so the field only
				// changes through this write-back.
				intData = (int)orientation;
				ChangeData.ChangeSub(ref before, propertyId, ref intData, data);
				orientation = (EmOrientation)intData;
				break;
			case EmPropertyId.PagePaperNo:
				ChangeData.ChangeSub(ref before, propertyId, ref paperNo, data);
				break;
			case EmPropertyId.PagePaperName:
				ChangeData.ChangeSub(ref before, propertyId, ref paperName, data);
				break;
			case EmPropertyId.PagePaperWidth:
				ChangeData.ChangeSub(ref before, propertyId, ref paperWidth, data);
				break;
			case EmPropertyId.PagePaperLength:
				ChangeData.ChangeSub(ref before, propertyId, ref paperLength, data);
				break;
			case EmPropertyId.PageLeftMargin:
				ChangeData.ChangeSub(ref before, propertyId, ref leftMargin, data);
				break;
			case EmPropertyId.PageTopMargin:
				ChangeData.ChangeSub(ref before, propertyId, ref topMargin, data);
				break;
			case EmPropertyId.PageRightMargin:
				ChangeData.ChangeSub(ref before, propertyId, ref rightMargin, data);
				break;
			case EmPropertyId.PageBottomMargin:
				ChangeData.ChangeSub(ref before, propertyId, ref bottomMargin, data);
				break;
			case EmPropertyId.PageOffsetX:
				ChangeData.ChangeSub(ref before, propertyId, ref offsetX, data);
				break;
			case EmPropertyId.PageOffsetY:
				ChangeData.ChangeSub(ref before, propertyId, ref offsetY, data);
				break;
			default:
				// IDs outside the page set return whatever the base class decides, while every
				// page ID falls through to the shared return true.
				return base.ChangeProperty(ref before, propertyId, data);
			}
			return true;
		}
		//*********************************************
		//
		// Function: GetProperty
		// Content: ??v???p?e?B?l???N???X???
		// Param; propertyId		???p?e?BID
		// Param; data				?f?[?^
		// Return: bool				TRUE:???AFALSE:?l??????
		//
		//*********************************************
		public override bool GetProperty(EmPropertyId propertyId, ref object data)
		{
			switch(propertyId){
			case EmPropertyId.PageTitle:
				data = title;
				break;
			case EmPropertyId.PageOrientation:
				// Orientation is boxed as the enum value, whereas ChangeProperty works on it as an
				// int, so readers unboxing data must use EmOrientation.
				data = orientation;
				break;
			case EmPropertyId.PagePaperNo:
				data = paperNo;
				break;
			case EmPropertyId.PagePaperName:
				data = paperName;
				break;
			case EmPropertyId.PagePaperWidth:
				data = paperWidth;
				break;
			case EmPropertyId.PagePaperLength:
				data = paperLength;
				break;
			case EmPropertyId.PageLeftMargin:
				data = leftMargin;
				break;
			case EmPropertyId.PageTopMargin:
				data = topMargin;
				break;
			case EmPropertyId.PageRightMargin:
				data = rightMargin;
				break;
			case EmPropertyId.PageBottomMargin:
				data = bottomMargin;
				break;
			case EmPropertyId.PageOffsetX:
				data = offsetX;
				break;
			case EmPropertyId.PageOffsetY:
				data = offsetY;
				break;
			default:
				return base.GetProperty(propertyId, ref data);
			}
			return true;
		}
		//*********************************************
		//
		// Function: Copy
		// Content: ?I?u?W?F?N?g?R?s?[
		// Param; obj				?R?s?[?I?u?W?F?N?g
		// Return: void
		//
		//*********************************************
		public override void Copy(CxBaseClass obj)
		{
			// The cast throws InvalidCastException if obj is not a CxPage, so Copy only accepts
			// another page.
			CxPage copyObj = (CxPage)obj;
			// The layers are copied through CxLayerList.Copy into this page's own list rather than
			// by taking the source's list reference.
			layerList.Copy(copyObj.LayerList);
			fedObject = copyObj.fedObject;
			title = copyObj.title;
			orientation = copyObj.orientation;
			paperNo = copyObj.paperNo;
			paperName = copyObj.paperName;
			paperWidth = copyObj.paperWidth;
			paperLength = copyObj.paperLength;
			leftMargin = copyObj.leftMargin;
			topMargin = copyObj.topMargin;
			rightMargin = copyObj.rightMargin;
			bottomMargin = copyObj.bottomMargin;
			offsetX = copyObj.offsetX;
			offsetY = copyObj.offsetY;
			// Base fields are copied last, after every page field.
			base.Copy(obj);
		}

		// ?????e?B?u??
		public override CxBaseClass Clone()
		{
			// A fresh page is made through the constructor so it gets its own layer list before
			// Copy fills it.
			CxPage clone = new CxPage();
			clone.Copy(this);
			return clone;
		}
		// ?p?[?X?T?C?Y???
		public Size GetPaperSize()
		{
			Size paperSize = new Size();
			// For example, width 210 and length 297 give a Size of 210 wide by 297 high when
			// Vertical, and 297 wide by 210 high in any other orientation; the long values are
			// cast to int, which wraps in an unchecked context if they exceed int range.
			paperSize.Height = (int)((Orientation == EmOrientation.Vertical) ? PaperLength : PaperWidth);
			paperSize.Width = (int)((Orientation == EmOrientation.Vertical) ? PaperWidth : PaperLength);
			return paperSize;
		}
	}
}
