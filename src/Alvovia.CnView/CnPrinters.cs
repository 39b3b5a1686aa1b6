using System;
using System.Collections;
using System.Collections.Generic;
using Alvovia.CxCommon.Fed.Printer;
using System.Drawing.Printing;

namespace Alvovia.CnView
{
	/// <summary>
	/// Printer collection
	/// </summary>
	public class CnPrinters
	{
		/// <summary>
		/// printer collection
		/// </summary>
		private List<CnPrinter> printers = new List<CnPrinter>();

		/// <summary>
		/// Constructor
		/// </summary>
		internal CnPrinters()
		{
		}

		/// <summary>
		/// Set
		/// </summary>
		/// <param name="cnView"></param>
		internal void SetMember(CnView cnView)
		{
			try
			{
				// The count comes from CxPrinterList but entries come from
				// PrinterSettings.InstalledPrinters, so both must list printers in the same order.
				int count = CxPrinterList.GetInstalledPrintersCount();
				for (int i = 0; i < count; ++i)
				{
					try
					{
						CnPrinter printer = new CnPrinter();
						// Each printer gets its own CxPrinter. Its PrintDocument is not created
						// until first use.
						printer.SetMember(cnView, new CxPrinter(PrinterSettings.InstalledPrinters[i]));
						// A printer that throws is skipped, so indices here can differ from
						// InstalledPrinters. An error outside the loop leaves the list as far as
						// it got.
						printers.Add(printer);
					}
					catch
					{
					}
				}
			}
			catch
			{
			}
		}

		/// <summary>
		/// Gets the number
		/// </summary>
		public long Count
		{
			get { return printers.Count; }
		}

		/// <summary>
		/// specify the index,Get a CnPrinter object
		/// </summary>
		/// <param name="index"> Index value </param>
		/// <returns></returns>
		public CnPrinter Item(int index)
		{
			return this[index];
		}

		/// <summary>
		/// specified name,Get a CnPrinter object
		/// </summary>
		/// <param name="name"> Printer name </param>
		/// <returns></returns>
		public CnPrinter Item(string name)
		{
			return this[name];
		}

		#region indexer
		/// <summary>
		/// specify the index,CnPrinter object to be accessed by an indexer.
		/// </summary>
		/// <param name="index"> Index value </param>
		/// <returns></returns>
		[System.Runtime.CompilerServices.IndexerName("Items")]
		public CnPrinter this[int index]
		{
			get
			{
				// Only the upper bound is checked. A negative index reaches the List indexer,
				// which throws ArgumentOutOfRangeException.
				if (printers.Count <= index)
				{
					CnView.ThrowError("Alvovia.CnView.IndexError");
				}
				return printers[index];
			}
		}

		/// <summary>
		/// specified name,CnPrinter object to be accessed by an indexer.
		/// </summary>
		/// <param name="name"> Printer name </param>
		/// <returns>CnPrinter object</returns>
		[System.Runtime.CompilerServices.IndexerName("Items")]
		public CnPrinter this[string name]
		{
			get
			{
                // The comparison is exact and case-sensitive, and the first match wins.
                foreach (CnPrinter printer in printers)
				{
					if (printer.PrinterName == name)
					{
						return printer;
					}
				}
				CnView.ThrowError("Alvovia.CnView.IndexError");
				// This is reached only if ThrowError returns.
				return null;
			}
		}
		#endregion

		/// <summary>
		/// Returns an enumerator for the collection
		/// </summary>
		/// <returns> Iterator object </returns>
		public IEnumerator GetEnumerator()
		{
			// The enumerator is non-generic, so foreach yields object.
			return printers.GetEnumerator();
		}

		/// <summary>
		/// It is empty
		/// </summary>
		internal void Clear()
		{
			// Each document is disposed before the entries are dropped, so none is left for its
			// finalizer.
			foreach (CnPrinter printer in printers)
			{
				printer.DeletePrintDocument();
			}
			printers.Clear();
		}
	}
}
