using System;
using System.ComponentModel;
using System.Runtime.InteropServices;
using System.Drawing.Printing;
using Alvovia.CxCommon.Fed.Printer;
using Alvovia.CxCommon.Change;
using Alvovia.CxCommon.Fed;

namespace Alvovia.CnView
{
	/// <summary>
	/// Printer
	/// </summary>
	public class CnPrinter
	{
		/// <summary>
		/// PrintDocument object
		/// </summary>
		private PrintDocument printDoc;


		/// <summary>
		/// ViewControl object
		/// </summary>
		CnView view;


		/// <summary>
		/// CxPrinter object
		/// </summary>
		CxPrinter cxPrinter = new CxPrinter();

		#region ctor
		/// <summary>
		/// Constructor
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		internal CnPrinter()
		{
			view = null;
			printDoc = null;
		}

		/// <summary>
		/// Destructor
		/// </summary>
		~CnPrinter()
		{
			// The finalizer releases the document if DeletePrintDocument was not called. A second
			// call does nothing because the field is nulled after Dispose.
			DeletePrintDocument();
		}

		internal void DeletePrintDocument()
		{
			if (printDoc != null)
			{
				printDoc.Dispose();
				// Nulling the field lets CreatePrintDocument build a fresh document on the next
				// access.
				printDoc = null;
			}
		}


		/// <summary>
		/// Generating CreatePrintDocument object (PrintDoc property is a get accessor )
		/// </summary>
		internal void CreatePrintDocument()
		{
			// The document is created lazily and only once, until DeletePrintDocument or PrintDoc
			// = null clears it.
			if (printDoc == null)
			{
				try
				{
					printDoc = new PrintDocument();
					// The name comes from cxPrinter, so SetMember must run before first access.
					// Otherwise the CxPrinter from the field initializer supplies it.
					printDoc.PrinterSettings.PrinterName = PrinterName;
					cxPrinter.PrintDoc = printDoc;

					IntPtr hDevMode = IntPtr.Zero;
					IntPtr hDevName = IntPtr.Zero;
					try
					{
						// GetHdevmode and GetHdevnames return new global memory copies that the
						// caller must free with GlobalFree. The Set calls copy them, so the
						// handles are freed in finally whether or not the copy succeeded.
						hDevMode = printDoc.PrinterSettings.GetHdevmode();
						hDevName = printDoc.PrinterSettings.GetHdevnames();
						// This pushes the driver's current DEVMODE and DEVNAMES into both page and
						// printer settings. A failure here is swallowed, and the document is kept
						// with its own defaults.
						printDoc.DefaultPageSettings.SetHdevmode(hDevMode);
						printDoc.DefaultPageSettings.PrinterSettings.SetHdevnames(hDevName);
						printDoc.PrinterSettings.SetHdevmode(hDevMode);
						printDoc.PrinterSettings.SetHdevnames(hDevName);
					} 
					catch
					{
					}
					finally
					{
						if (hDevMode != IntPtr.Zero)
						{
							GlobalFree(hDevMode);
						}
						if (hDevName != IntPtr.Zero)
						{
							GlobalFree(hDevName);
						}
					}
				}
				catch
				{
					// If creating the document or setting its name throws, the printer is marked
					// dummy and PrintDoc stays null. Every setter checks for this. Because the
					// field stays null, the next access tries again.
					printDoc = null;
					cxPrinter.DummyPrinter = true;
				}
			}
		}
		#endregion

		#region methods
		[DllImport("kernel32.dll")]
		static extern IntPtr GlobalFree(IntPtr hMem);

		/// <summary>
		/// ViewControl,CxPrinter of objects set the
		/// </summary>
		/// <param name="cnView">  ViewControl </param>
		/// <param name="printer">  cxPrinter </param> 
		internal void SetMember(CnView cnView, CxPrinter printer)
		{
			view = cnView;
			// This replaces the CxPrinter from the field initializer. PrinterName and every
			// property read through this one.
			cxPrinter = printer;
		}
		#endregion

		#region properties
		/// <summary>
		/// Printer object
		/// </summary>
		/// < remarks >
		/// Get	Set	Settings of Printer
		/// You and can be modified if you specify the correct Attachment.
		/// </ remarks >
		internal PrintDocument PrintDoc
		{
			set
			{
				// Only a null assignment disposes the current document.
				if (value == null && printDoc != null)
				{
					printDoc.Dispose();
				}
				printDoc = value;
			}

			get
			{
				// Reading PrintDoc returns null only when creation failed.
				CreatePrintDocument();
				return printDoc;
			}
		}

		/// <summary>
		/// Printer name (installed printer name).
		/// </summary>
		public string PrinterName
		{
			get	{	return cxPrinter.Name;	}
		}

		/// <summary>
		/// Paper bin name
		/// </summary>
		public string BinName
		{
			get 
			{
				// The initial value is what gets converted if CxPrinter does not overwrite it
				// through the ref argument.
				object o = string.Empty;
				GetProperty(EmPropertyId.PrinterBinName, ref o);
				return Convert.ToString(o); 
			}
		}

		/// <summary>
		/// Collating
		/// </summary>
		public ConCollate Collate
		{
			get	
			{
				object o = 0;
				GetProperty(EmPropertyId.PrinterCollate, ref o);
				return EnumConv.CollateToEnum((EmCollate)o);
			}
			set	
			{
				// CxPrinter is updated first and the PrintDocument mirrors it afterwards. The view
				// re-reads only when this is its current printer, matched by name. view must
				// already be set by SetMember.
				ChangeProperty(EmPropertyId.PrinterCollate, EnumConv.EnumToCollate(value));
				if (this.PrintDoc != null)
				{
					EmCollate tv = EnumConv.EnumToCollate(value);
					this.PrintDoc.PrinterSettings.Collate = cxPrinter.CovPrinter.GetPageSettingCollate(tv);
					if (this.view.Printer.PrinterName == this.PrinterName)
					{
						this.view.SetPrintProp();
					}
				}
			}
		}

		/// <summary>
		/// Color settings
		/// </summary>
		public ConColorMode Color
		{
			get	
			{
				object o = 0;
				GetProperty(EmPropertyId.PrinterColorMode, ref o);
				return EnumConv.ColorModeToEnum((EmColorMode)o);
			}
			set	
			{
				ChangeProperty(EmPropertyId.PrinterColorMode, EnumConv.EnumToColorMode(value));
				if (this.PrintDoc != null)
				{
					// The colour is read back from cxPrinter.ColorMode rather than from value, so
					// what CxPrinter stored is what is applied, and CheckPrinter may then adjust
					// it.
					this.PrintDoc.DefaultPageSettings.Color = cxPrinter.CovPrinter.GetPageSettingsColor(cxPrinter.ColorMode);
					CheckPrinter(EmPropertyId.PrinterColorMode);
					if (this.view.Printer.PrinterName == this.PrinterName)
					{
						this.view.SetPrintProp();
					}
				}
			}
		}

		/// <summary>
		/// Default Source
		/// </summary>
		/// <remarks>
		/// The arguments that can be specified by printer ability.
		/// When specified the arguments that can not be set, is set to a value that returns the value of this property.
		/// </ remarks >
		public int DefaultSource
		{
			get	
			{
				object o = 0;
				GetProperty(EmPropertyId.PrinterDefaultSource, ref o);
				return Convert.ToInt32(o);
			}
			set	
			{
				ChangeProperty(EmPropertyId.PrinterDefaultSource, value);
				if (this.PrintDoc != null)
				{
					this.PrintDoc.DefaultPageSettings.PaperSource = cxPrinter.CovPrinter.GetPaperSource(value, this.PrintDoc.PrinterSettings);
					CheckPrinter(EmPropertyId.PrinterDefaultSource);
					// BinName is taken after CheckPrinter so it names the source actually left on
					// the page settings.
					cxPrinter.BinName = this.PrintDoc.DefaultPageSettings.PaperSource.SourceName;
					if (this.view.Printer.PrinterName == this.PrinterName)
					{
						this.view.SetPrintProp();
					}
				}
			}
		}

		/// <summary>
		/// Gets or sets whether the duplex.
		/// </summary>
		public ConDuplex Duplex
		{
			get	
			{
				object o = 0;
				GetProperty(EmPropertyId.PrinterDuplex, ref o);
				return EnumConv.DuplexToEnum((EmDuplex)o);
			}
			set	
			{
				ChangeProperty(EmPropertyId.PrinterDuplex, EnumConv.EnumToDuplex(value));
				if (this.PrintDoc != null)
				{
					this.PrintDoc.PrinterSettings.Duplex = cxPrinter.CovPrinter.GetDuplex(cxPrinter.Duplex);
					CheckPrinter(EmPropertyId.PrinterDuplex);
					if (this.view.Printer.PrinterName == this.PrinterName)
					{
						this.view.SetPrintProp();
					}
				}
			}
		}

		/// <summary>
		/// Orientation
		/// </summary>
		public ConOrientation Orientation
		{
			get	
			{
				object o = 0;
				GetProperty(EmPropertyId.PrinterOrientation, ref o);
				return EnumConv.OrientToEnum((EmOrientation)o);
			}
			set	
			{
				ChangeProperty(EmPropertyId.PrinterOrientation, EnumConv.EnumToOrientation(value));
				if (this.PrintDoc != null)
				{
					// Orientation skips CheckPrinter, unlike Color, Duplex and DefaultSource.
					bool isLand = cxPrinter.CovPrinter.GetLandscape(EnumConv.EnumToOrientation(value));
					this.PrintDoc.DefaultPageSettings.Landscape = isLand;
					if (this.view.Printer.PrinterName == this.PrinterName)
					{
						this.view.SetPrintProp();
					}
				}
			}
		}

		/// <summary> 
		///<summary xml:lang = "ja">
		/// Page Length ( The unit specified by UnitMode)
		/// </summary>
		///<summary xml:lang="en">
		/// Paper Length ( Based on Unit)
		///</summary>
		public Int64 PaperLength
		{
			get	
			{
				object o = 0;
				GetProperty(EmPropertyId.PrinterPaperLength, ref o);
				// CxPrinter stores lengths in mm10; they are converted to the view's unit here.
				return view.ConvMm10ToUnit(Convert.ToInt64(o));
			}
		} 

		/// <summary> 
		///<summary xml:lang = "ja">
		/// Page Width ( The unit specified by UnitMode)
		/// </summary>
		///<summary xml:lang="en">
		/// Paper Width ( Based on Unit)
		///</summary>
		public Int64 PaperWidth
		{
			get	
			{
				object o = 0;
				GetProperty(EmPropertyId.PrinterPaperWidth, ref o);
                return view.ConvMm10ToUnit(Convert.ToInt64(o));
			}
		}


		/// <summary>
		/// The name of the paper size
		/// </summary>
		/// <remarks>
		/// Paper size name is obtained that correspond to the current settings.
		/// Because it never public settings values of these properties, and can not be specified.
		/// </ remarks >
		public string PaperName
		{
			get	
			{
				object o = 0;
				GetProperty(EmPropertyId.PrinterPaperName, ref o);
				return Convert.ToString(o);
			}
		}

		/// <summary>
		/// Paper size
		/// </summary>
		/// <remarks>
		/// <see cref="ConPaperSize"/> The size can specify.
		/// If you specify the size of the appropriate printer print ability that does not exist to the like appropriate paper size for the default size of the printer.
		/// </ remarks >
		public ConPaperSize PaperSize
		{
			get	
			{
				object o = 0;
				GetProperty(EmPropertyId.PrinterPaperSize, ref o);
				return EnumConv.PaperSizeToEnum((EmPaperSize)o);
			}
			set	
			{
				ChangeProperty(EmPropertyId.PrinterPaperSize, EnumConv.EnumToPaperSize(value));
				// kind is resolved before the PrintDoc check so the path without a document can
				// still look up a size.
				PaperKind kind = cxPrinter.CovPrinter.GetPaperKind(EnumConv.EnumToPaperSize(value));
				System.Drawing.Printing.PaperSize paperSize = null;
				if (this.PrintDoc != null)
				{
					paperSize = cxPrinter.CovPrinter.GetPaperSize(kind, this.PrintDoc.PrinterSettings);
					this.PrintDoc.DefaultPageSettings.PaperSize = paperSize;
				}
				else
				{
					paperSize = cxPrinter.CovPrinter.GetPaperSize(kind, null);
				}

				// Width, length and name are stored from the size actually chosen, which may
				// differ from the requested one.
				long paperWidth = cxPrinter.CovPrinter.UnitConvert.GetUnitToUnit(Alvovia.CxCommon.Util.EmUnit.Mm10, paperSize.Width, Alvovia.CxCommon.Util.EmUnit.Point, true);
				long paperLength = cxPrinter.CovPrinter.UnitConvert.GetUnitToUnit(Alvovia.CxCommon.Util.EmUnit.Mm10, paperSize.Height, Alvovia.CxCommon.Util.EmUnit.Point, true);
				this.ChangeProperty(EmPropertyId.PrinterPaperWidth, paperWidth);
				this.ChangeProperty(EmPropertyId.PrinterPaperLength, paperLength);
				this.ChangeProperty(EmPropertyId.PrinterPaperName, paperSize.PaperName);
				if (this.view.Printer.PrinterName == this.PrinterName)
				{
					this.view.SetPrintProp();
				}
			}
		}


		/// <summary>
		/// Print quality (dpi)
		/// </summary>
		/// <remarks
		/// When set the printing quality that the printer is not supported, Select the value closest to the resolution that print them.
		/// For example, if you specify the 240, 200 is set when you select the printing of a printer does not have the set from 240 to 200.
		/// </ remarks >
		public int PrintQuality
		{
			get	
			{
				object o = 0;
				GetProperty(EmPropertyId.PrinterPrintQuality, ref o);
				return Convert.ToInt32(o);
			}
			set	
			{
				ChangeProperty(EmPropertyId.PrinterPrintQuality, value);
				if (this.PrintDoc != null)
				{
                    // The page settings change only when a listed resolution has exactly this X
                    // dpi, and the search stops at the first match.
                    if (this.PrintDoc.DefaultPageSettings.PrinterResolution.X != value)
                    {
                        for (int i = 0; i < this.PrintDoc.PrinterSettings.PrinterResolutions.Count; i++)
                        {
                            if (this.PrintDoc.PrinterSettings.PrinterResolutions[i].X == value)
                            {
                                this.PrintDoc.DefaultPageSettings.PrinterResolution = this.PrintDoc.PrinterSettings.PrinterResolutions[i];
                                break;
                            }
                        }
                    }


					if (this.view.Printer.PrinterName == this.PrinterName)
					{
						this.view.SetPrintProp();
					}
				}
			}
		}

		/// <summary>
		/// (Dpi) (No matter this property because it is always the same as YRESOLUTION PrintQuality)
		/// </summary>
		public Int64 YResolution
		{
			get	
			{
				object o = 0;
				GetProperty(EmPropertyId.PrinterYResolution, ref o);
				return System.Convert.ToInt64(o);
			}
		}

		/// <summary>
		/// The number of copies
		/// </summary>
		/// <remarks>
		/// The maximum number of print that the number of copies that are specified the property value
		/// Print the number of non-sorted that are specified in the PageMakeCopy method
		/// </ remarks >
		public int Copies
		{
			get	
			{
				object o = 0;
				GetProperty(EmPropertyId.PrinterCopies, ref o);
				return Convert.ToInt32(o);
			}
			set	
			{
				ChangeProperty(EmPropertyId.PrinterCopies, value);
				if (this.PrintDoc != null)
				{
					// Here CheckPrinter runs before the assignment. The cast to short truncates
					// values above 32767.
					CheckPrinter(EmPropertyId.PrinterCopies);
					this.PrintDoc.PrinterSettings.Copies = (short)value;
					if (this.view.Printer.PrinterName == this.PrinterName)
					{
						this.view.SetPrintProp();
					}
				}
			}
		}


		/// <summary>
		/// Print magnification
		/// </summary>
		/// < note type = "caution" >
		/// For internal use. Do not use.
		/// </ note >
		/// < see cref = " CnView.ViewScale " /> It has been inherited to the property.
		/// </ remarks >
		[EditorBrowsable(EditorBrowsableState.Never)]
		public int PrintScale
		{
			get
			{
				object o = 0;
				GetProperty(EmPropertyId.PrinterPrintScale, ref o);
				return Convert.ToInt32(o);
			}
			set
			{
				ChangeProperty(EmPropertyId.PrinterPrintScale, value);
				// PrintScale needs no PrintDocument; only the view is told, and only when one is
				// set.
				if (this.view != null)
				{
					view.SetPrintScale();	// method for internal only
				}
			}
		}

		/// <summary>
		/// Gets the CxPrinter object
		/// </summary>
		internal CxPrinter CxPrinter
		{
			get { return cxPrinter; }
		}

		#endregion

		/// <summary>
		/// Inspection of the acceptability of the printer settings (if a setting is invalid,change to a valid value if possible)
		/// </summary>
		/// <param name="propertyId">Setting items to be checked</param>
		void CheckPrinter(EmPropertyId propertyId)
		{
			// Validation runs only when the view's Flags include PrinterCheck; otherwise values
			// pass through as set.
			if ((this.view.Flags & ConFlags.PrinterCheck) == ConFlags.PrinterCheck)
			{
				PrinterSettings printer = this.PrintDoc.PrinterSettings;
				cxPrinter.CheckPrinter(propertyId, printer, true);
			}
		}

		/// <summary>
		/// Getting process
		/// </summary>
		/// <remarks>
		/// Gets the property value that you want to search
		/// When Ipropdingcapabilities, create the PrintDocument.
		/// </ remarks >
		/// <param name="id"> Property ID </param>
		/// <param name="value"> Property value returned </param>
		/// <returns></returns>
		object GetProperty(EmPropertyId id, ref object value)
		{
			// Every read except IPropCapabilities creates the PrintDocument first.
			if (id != EmPropertyId.IPropCapabilities)
			{
				CreatePrintDocument();
			}
			return cxPrinter.GetProperty(id, ref value);
		}

		/// <summary>
		/// Sets the value of the specified attribute ID
		/// </summary>
		/// <param name="id"> Property ID </param>
		/// <param name="value"> Property value </param>
		void ChangeProperty(EmPropertyId id, object value)
		{
			// A null change list is passed in; whatever CxPrinter fills in is dropped.
			ChangeList changer = null;
			cxPrinter.ChangeProperty(ref changer, id, value);
		}


		/// <summary>
		/// You can specify a custom size of the paper
		/// </summary>
		/// <param name="width"> Paper Width </param>
		/// <param name="length"> Paper height </param>
		/// <returns> Error processing result </returns>
		/// <remarks >
		/// <para >
		/// Specify the width of the paper or height larger than the possible value of the printer that shine,Setting they are any size within the limits of the printer.
		/// </ para >
		/// <para >
		/// Unit is in accordance with the unit for the CnView.
		/// </ para >
		/// </ remarks >
		public ConError SetCustomPaperSize(long width, long length)
		{
			try
			{
				// The view's unit is converted to mm10 and narrowed to int.
				int w = (int)view.ConvUnitToMm10(width);
				int l = (int)view.ConvUnitToMm10(length);

				// Any exception, including PrintDoc being null, returns ErrPrinterControl.
				// Properties already changed before it are not rolled back.
				PaperSize size = cxPrinter.CovPrinter.GetPaperSize(w, l, this.PrintDoc.PrinterSettings);
				this.PrintDoc.DefaultPageSettings.PaperSize = size;

				// The requested mm10 size is stored, while the name comes from the size the
				// printer returned.
				ChangeProperty(EmPropertyId.PrinterPaperWidth, w);
				ChangeProperty(EmPropertyId.PrinterPaperLength, l);
				ChangeProperty(EmPropertyId.PrinterPaperSize, EmPaperSize.User);
				ChangeProperty(EmPropertyId.PrinterPaperName, size.PaperName);
				// This compares by reference, unlike the name comparison the setters use.
				if (this.view != null && this.view.Printer == this)
				{
					this.view.SetPrintProp();
				}
			}
			catch
			{
				return ConError.ErrPrinterControl;
			}
			return ConError.NoError;
		}

	}
}
