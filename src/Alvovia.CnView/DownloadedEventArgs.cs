using System;
using System.ComponentModel;

namespace Alvovia.CnView
{
	/// <summary>
	/// Downloading is to provide information at the time of termination
	/// </summary>
	public class DownloadedEventArgs :EventArgs
	{
		/// <summary>
		/// The end status of Downloading
		/// </summary>
		public ConDownloadedStatus Status;

		/// <summary>
		/// Constructor
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public DownloadedEventArgs():base()
		{
			// Status starts as NoError; the public field is set afterwards by whoever raises the
			// event.
			Status =ConDownloadedStatus.NoError; 
		}
	}
}
