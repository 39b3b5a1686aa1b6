using System;
using System.ComponentModel;

namespace Alvovia.CnView
{
	/// <summary>
	/// Provides information at the time of printing progress
	/// </summary>
	public class PrintingEventArgs
	{
		/// <summary>
		/// Cancel flag
		/// </summary>
		private bool cancel;

		/// <summary>
		/// Printing status
		/// </summary>
		public ConPrintingStatus status;

		/// <summary>
		/// Page number being printed
		///  < remarks >
		/// Because the sequential printing, there is a possibility that you may differ from the number of pages that are OperateDocumentPages value,It is enabled.
		/// </ remarks >
		public Int64 page;

		/// <summary>
		/// ViewControl object
		/// </summary>
		private CnView cnView;

		/// <summary>
		/// set a Cancel
		/// </summary>
		public bool Cancel
		{
			get
			{
				return cancel;
			}
			set
			{
				cancel = value;
				// Setting true forwards the cancel to the view at once. The parameterless
				// constructor leaves cnView null, so there the flag is only recorded. Setting it
				// back to false does not resume anything.
				if (cancel && cnView != null)
				{
					cnView.viewCtl.PrintCancel();
				}
			}
		}

		/// <summary>
		/// Gets print status
		/// </summary>
		public ConPrintingStatus Status
		{
			get { return status; }
		}

		/// <summary>
		/// Page number being printed
		///  < remarks >
		/// If you sequential printing does not follow the value of OperateDocumentPages,May not correspond to the number of pages you can get here pages you are printing.
		/// </ remarks >
		public Int64 Page
		{
			get { return page; }
		}

		/// <summary>
		/// Constructor
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public PrintingEventArgs()
		{
			// Defaults for an instance built without a view: not cancelled, NoError, page 0.
			cancel = false;
			status = ConPrintingStatus.NoError;
			page = 0;
		}

		/// <summary>
		/// Constructor
		/// </summary>
		/// <param name="cancelFlg">Cancellation flag</param>
		/// <param name="printingStatus">The printing status</param>
		/// <param name="pageNo">The page number being printed</param>
		/// <param name="view">ViewControl object</param>
		internal PrintingEventArgs(bool cancelFlg, ConPrintingStatus printingStatus, Int64 pageNo, CnView view)
		{
			cancel = cancelFlg;
			status = printingStatus;
			page = pageNo;
			// view may be null, in which case Cancel only stores the flag.
			cnView = view;
		}
	}
}
