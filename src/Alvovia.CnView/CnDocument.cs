/*
 * Gives callers per-page settings of an opened report: the page count, each page's X and Y offset,
 * and whether each page prints. Public page numbers start at 1 and are checked by PageCheck, then
 * reduced by one for GetPageInfo.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;

namespace Alvovia.CnView {
	public class CnDocument {
		private Alvovia.CxCommon.CoReportsFile.DocumentIO documentIO = null;
		private CnView view = null;

		/// <summary>
		/// Internal, so only this assembly creates instances; the view supplies unit conversion,
		/// the current page number and repainting.
		/// </summary>
		internal CnDocument(CnView cnView, Alvovia.CxCommon.CoReportsFile.DocumentIO value) {
			this.view = cnView;
			this.documentIO = value;
		}

		public int AllPages {
			get { return this.documentIO.AllPages; }
		}

        [ EditorBrowsable(EditorBrowsableState.Never) ]
        [ Obsolete("今後はCnView.DocumentNameを使用してください。", false) ]
        public string DocumentName {
			get { return documentIO.DocumentName; }
		}

		/// <summary>
		/// Offsets are read and written through the view's viewCtl.DocumentIO, while the print
		/// flags below use the documentIO given to the constructor.
		/// </summary>
		public long GetOffsetX(int page) {
			PageCheck(page);

			return this.view.ConvTwipsToUnit( this.view.viewCtl.DocumentIO.GetPageInfo(page -1).offset.X );
		}
		public void SetOffsetX(int page, long x) {
			PageCheck(page);

			this.view.viewCtl.DocumentIO.GetPageInfo(page -1).offset.X = (int)this.view.ConvUnitToTwips(x);

			// Only the page on screen is repainted; setting another page's offset just stores the
			// new value.
			if(page == this.view.Page) {
				this.view.viewCtl.Refresh();
			}
		}

		public long GetOffsetY(int page) {
			PageCheck(page);

			return this.view.ConvTwipsToUnit( this.view.viewCtl.DocumentIO.GetPageInfo(page -1).offset.Y );
		}
		public void SetOffsetY(int page, long y) {
			PageCheck(page);

			this.view.viewCtl.DocumentIO.GetPageInfo(page -1).offset.Y = (int)this.view.ConvUnitToTwips(y);

			if(page == this.view.Page) {
				this.view.viewCtl.Refresh();
			}
		}

		public bool GetPrintPage(int page) {
			PageCheck(page);

			return documentIO.GetPageInfo(page -1).printOut;
		}
		public void SetPrintPage(int page, bool print) {
			PageCheck(page);

			documentIO.GetPageInfo(page -1).printOut = print;
		}

		private void PageCheck(int page) {
			// Accepts 1 through AllPages, so when AllPages is 0 every page number is rejected.
			if(page < 1 || page > this.AllPages) {
				CnView.ThrowError("Alvovia.CnView.Error.NotPage");
			}
		}
	}
}
