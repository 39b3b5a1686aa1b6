using Alvovia.CxCommon;
using Alvovia.CxCommon.Change;
using Alvovia.CxCommon.CoReportsFile;
using Alvovia.CxCommon.CoReportsFile.Binary.Writer;
using Alvovia.CxCommon.Fed;
using Alvovia.CxCommon.Fed.Object;
using Alvovia.CxCommon.Fed.Printer;
using Alvovia.CxCommon.Util;
using Alvovia.CnDraw.Constants;
using Alvovia.CnDraw.Document;
using Alvovia.CnDraw.ExceptionInfo;
using Alvovia.CnDraw.ExceptionInfo.Document;
using Alvovia.CnDraw.ExceptionInfo.Printer;
using System.Collections.Generic;
using System.IO;
using System;

namespace Alvovia.CnDraw
{
	/// <summary>
	///     Class to perform printer output
	/// </summary>
	public class CnPrintOutJob
		: CnJob
	{
		/// <summary>
		///     Printer Name
		/// </summary>
		private string printername = "";

		/// <summary>
		///     Page information list
		/// </summary>
		private PreviewPageList pageList;

		/// <summary>
		///     Page Break Designation List
		/// </summary>
		private List<bool> pageBreakList;

		/// <summary>
		///     Print processing method
		/// </summary>
		private ConPrintProcess printProcess;

		/// <summary>
		///     File output method
		/// </summary>
		private BinaryFileWriter binaryWriter = null;

		/// <summary>
		///     Internal work image file
		/// </summary>
		private WorkFile workImageFile = new WorkFile("");
		/// <summary>
		/// Maps a source image path to its work copy, so an image shared by several pages is copied
		/// only once.
		/// </summary>
		private Dictionary<string, string> imageFileList = new Dictionary<string, string>();
		/// <summary>
		/// Temporary file name
		/// </summary>
		private string tempFileName = string.Empty;
		/// <summary>
		/// Output form
		/// </summary>
		private List<CnForm> outputForm = new List<CnForm>();

		/// <summary>
		///     Constructor
		/// </summary>
		public CnPrintOutJob()
		{
		}

		/// <summary>
		///     Constructor
		/// </summary>		
		/// <param name="printerName">Printer Name</param>
		public CnPrintOutJob(string printerName)
		{
			CoReports.NullCheck(printerName);
			printername = printerName;
			CoReports.WriteLogConstructor();
		}

		/// <summary>
		///     Constructor
		/// </summary>
		/// <param name="printer">ObjectPrinter</param>
		public CnPrintOutJob(CnPrinter printer)
		{
			CoReports.NullCheck(printer);
			printername = printer.PrinterName;
			cnPrinter = printer;
			CoReports.WriteLogConstructor();
		}

		/// <summary>
		/// The finalizer removes the work image files in case EndJob or AbortJob never ran.
		/// </summary>
		~CnPrintOutJob()
		{
			workImageFile.Dispose();
			imageFileList.Clear();
		}

		/// <summary>
		///     Printername
		/// </summary>
		public string PrinterName
		{
			get
			{
				// An attached printer object wins over the stored name.
				if (cnPrinter != null)
				{
					return cnPrinter.PrinterName;
				}
				CoReports.WriteLogProperty(EmLogLevel.LIB_INFO, printername, null);
				return printername;
			}

			set
			{
				CoReports.NullCheck(value);
				printername = value;
				CoReports.WriteLogProperty(EmLogLevel.LIB_INFO, printername, null);
			}
		}

		/// <summary>
		///     Printing method
		/// </summary>
		public ConPrintProcess PrintProcess
		{
			get
			{
				CoReports.WriteLogProperty(EmLogLevel.LIB_INFO, printProcess, null);
				return printProcess;
			}

			set
			{
				// The print method cannot be changed while the job is running; the value is
				// ignored silently.
				if (this.Status == ConJobStatus.Start)
				{
					return;
				}
				printProcess = value;
				CoReports.WriteLogProperty(EmLogLevel.LIB_INFO, printProcess, null);
			}
		}
		#region Function
		/// <summary>
		///     Output processing to printer
		/// </summary>
		/// <param name="outForm">Output form information</param>
		/// <param name="pageBreak">Page break</param>
		private int OutputPrinter(CnForm outForm, bool pageBreak)
		{
			// Returns -1 when no printer is attached; the callers ignore the return value.
			if (cnPrinter == null)
			{
				return -1;
			}

			// Binary document settings
			CnBinaryDocument cnBinaryDocument = new CnBinaryDocument(this);
			// URLs are embedded in the form before either output method reads it.
			cnBinaryDocument.URLEmbed(outForm);

			if (printProcess == ConPrintProcess.TemporaryFile)
			{
				// Work file method
				OverlappedPrintOutOffMemory(outForm, pageBreak);
				return 0;
			}
			else
			{
				// In-memory method

				// Copy FedObject to work
				CxFedObject tmpFedObject = outForm.FedObject.Clone();
				tmpFedObject.PrinterList.Add((CxPrinter)cnPrinter.CxPrinter.Clone());

				foreach (int index in outForm.DataCollection.DrawObjectList.Keys)
				{
					CxObjectList objects = (CxObjectList)outForm.DataCollection.DrawObjectList[index];
					// Objects go only into the first page, into the layer whose Index matches the
					// collection key; keys without a matching layer are dropped.
					foreach (CxLayer layer in tmpFedObject.PageList[0].LayerList)
					{
						if (layer.Index == index)
						{
							foreach (CxObject obj in objects)
							{
								layer.ObjectList.Add((CxObject)obj.Clone());
							}
							break;
						}
					}
				}

				foreach (CxPage cxPage in tmpFedObject.PageList)
				{
					foreach (CxLayer cxLayer in cxPage.LayerList)
					{
						foreach (CxObject obj in cxLayer.ObjectList)
						{
							//image copy to Work
							if (obj is CxImage)
							{
								CxImage image = (CxImage)obj;
								string filename = image.FileName;
								//is a file name set?
								if (filename.Length > 0)
								{
									// A temp file, if one is set, is the real image source and
									// takes the place of the file name.
									if (image.TempFile.Length > 0)
									{
										filename = image.TempFile;
									}

									string workFileName = string.Empty;

									if (!imageFileList.ContainsKey(filename))
									{
										workFileName = workImageFile.GetTemporaryFileName(cnDraw.WorkPath);
										// The image is copied into the work path so that the print
										// stays valid even if the source file changes or goes away
										// before EndJob.
										System.IO.File.Copy(filename, workFileName, true);
										imageFileList.Add(filename, workFileName);
									}
									else
									{
										workFileName = imageFileList[filename];
									}

									//Change FedObject image file path
									((CxImage)obj).FileName = workFileName;
									// The temp file name is cleared so the printer reads only the
									// work copy.
									image.TempFile = "";
								}
							}
						}
					}
				}

				// Page information storage
				pageList.DocumentName = OutputName;
				pageList.NullBlank = OutputNullBlank;
				pageList.ExtCharMng = extCharMng;

				pageList.Add(tmpFedObject);
				return 0;
			}
		}
		#endregion

		#region Internal member
		/// <summary>
		///     Start Job
		/// </summary>
		/// <param name="draw">CnDraw object</param>
		/// <param name="outputName">Output document name</param>
		/// <param name="workPath">Work path</param>
		internal override void StartJob(CnDraw draw, string outputName, string workPath)
		{
			// Check for presence or absence of installed printers
			if (CxPrinterList.GetInstalledPrintersCount() == 0)
			{
				// With no printers installed the job is aborted and the problem logged, but the
				// code below still runs.
				draw.AbortJob();
				CoReports.WriteLogMethod(EmLogLevel.LIB_DEBUG, "", new CnNoPrinterException());
			}
			try
			{
				// Get printer
				if (cnPrinter != null)
				{
					printername = cnPrinter.PrinterName;
				}
				// An empty name selects the draw's active (default) printer without building a new
				// print document.
				if (printername.Length == 0)
				{
					// If printer name is empty, generate ObjectPrinter that is set as default
					cnPrinter = draw.activePrinter;
				}
				else
				{
					// Generate ObjectPrinter
					cnPrinter = draw.CnPrinters[printername];
					cnPrinter.CreatePrintDocument();
					// Printer settings are synced only when the printer asks for it.
					if (cnPrinter.Synchronizing)
					{
						cnPrinter.Synchronize();
					}
				}
				cnPrinter.PrintDoc.DocumentName = OutputName;
				// Work path setting
				workImageFile.WorkPath = workPath;
				base.StartJob(draw, outputName, workPath);
				if (printProcess == ConPrintProcess.TemporaryFile)
				{
					// Work file method
					StartJobOffMemory();
				}
			}
			catch (CnException ce)
			{
				// Library exceptions are passed to the caller; any other exception is only logged,
				// and the list setup below still runs.
				throw ce;
			}
			catch (Exception e)
			{
				CoReports.WriteLogMethod(EmLogLevel.LIB_INFO, "", e);
			}
			// Create page information list
			pageList = new PreviewPageList();
			pageBreakList = new List<bool>();
		}

		/// <summary>
		///     End Job
		/// </summary>
		internal override void EndJob()
		{
			if (printProcess == ConPrintProcess.TemporaryFile)
			{
				// Work file method
				EndJobOffMemory();
			}
			else
			{
				if (pageList.Count > 0)
				{
					// Page break
					if (pageBreakList.Count > 0 && !pageBreakList[pageBreakList.Count - 1])
					{
						pageBreakList.RemoveAt(pageBreakList.Count - 1);
						pageBreakList.Add(true);
					}
					cnPrinter.Print(pageList, ConPrintMode.AllReflecting, pageBreakList);
				}
				pageList.Dispose();
				WorkImageDelete();
			}
			base.EndJob();
		}

		/// <summary>
		///     Stop Job
		/// </summary>
		internal override void AbortJob()
		{
			if (printProcess == ConPrintProcess.TemporaryFile)
			{
				// Work file method
				AbortJobOffMemory();
			}
			else
			{
				// A null check is needed because an abort can come before StartJob has created the
				// list.
				if (pageList != null)
				{
					pageList.Dispose();
					pageList = null;
				}
				WorkImageDelete();
			}
			base.AbortJob();
		}

		/// <summary>
		///     Create Print page
		/// </summary>
		/// <param name="outForm">Format information for output</param>
		internal override void PrintOut(CnForm outForm)
		{
			base.PrintOut(outForm);
			OutputPrinter(outForm, true);
			pageBreakList.Add(true);
		}

		/// <summary>
		/// Generate print page
		/// </summary>
		/// <param name="outForm">Format information for output</param>
		/// <param name="pageBreak">Page break</param>
		internal override void OverlappedPrintOut(CnForm outForm, bool pageBreak)
		{
			// Calls the base PrintOut overload with the break flag, and that flag is then recorded
			// for EndJob.
			base.PrintOut(outForm, pageBreak);
			OutputPrinter(outForm, pageBreak);
			pageBreakList.Add(pageBreak);
		}
		#endregion
		#region private method

		/// <summary>
		///     Delete work image files
		/// </summary>
		private void WorkImageDelete()
		{
			foreach (string key in imageFileList.Keys)
			{
				workImageFile.RemoveAtWorkFile(imageFileList[key]);
			}
			imageFileList.Clear();
		}
		#endregion

		#region Job off memory(work file)

		/// <summary>
		/// Start Job off memory
		/// </summary>
		private void StartJobOffMemory()
		{
			// Output file management
			if (binaryWriter == null)
			{
				binaryWriter = new BinaryFileWriter();
				// The work file is written uncompressed.
				binaryWriter.Compress = false;
			}
			// Initialization
			outputForm.Clear();
			// Standard file name
			tempFileName = cnDraw.WorkFile.GetTemporaryFileName(cnDraw.WorkPath);
			binaryWriter.StartJob(tempFileName, cnPrinter.PrintDoc.DocumentName, cnDraw.WorkPath);
		}

		/// <summary>
		/// Abort the job off memory
		/// </summary>
		private void AbortJobOffMemory()
		{
			try
			{
				binaryWriter.AbortJob();
			}
			catch
			{
			}
			finally
			{
				// Delete arrayList
				outputForm.Clear();
				// Delete temporary file
				cnDraw.WorkFile.RemoveWorkFile(tempFileName);
				tempFileName = string.Empty;
			}
		}

		/// <summary>
		/// Perform the output process off memory with vertical attitude.
		/// </summary>
		/// <param name="outForm">Format information for output</param>
		/// <param name="pageBreak">Page break</param>
		private void OverlappedPrintOutOffMemory(CnForm outForm, bool pageBreak)
		{
			try
			{
				// Output flag
				long outputFlag = (OutputNullBlank) ? 16L : 0L;
				if (extCharMng != null && extCharMng.IsExtCharFile())
				{
					outputFlag |= 256L;
				}

				// The printer changes are cleared and added again for every page, so each page
				// carries only the current printer settings.
				outForm.DataCollection.PrintersList.Clear();
				// Updating printer set information
				if (cnPrinter != null)
				{
					foreach (PropChange printerSettingData in cnPrinter.UpdateDataList)
					{
						outForm.DataCollection.PrintersList.Add(printerSettingData);
					}
				}
				// Printer settings
				CxPrinter tmpPrinter = cnPrinter.CxPrinter;
				
				// Output processing
				bool flg = this.outputForm.Contains(outForm);
				binaryWriter.PageOut(outForm.FedObjectOrg, tmpPrinter.DefaultPrinter, outputFlag, outForm.DataCollection, outForm.CnDraw.AddFontList, flg, extCharMng, pageBreak);
				if (!flg)
				{
					this.outputForm.Add(outForm);
				}
			}
			catch (Exception e)
			{
				// Abort the job
				Abort();
				CoReports.WriteLogMethod(EmLogLevel.LIB_DEBUG, "", new CnWriteDocumentException(e));
			}
		}
		
		/// <summary>
		///     End Job
		/// </summary>
		private void EndJobOffMemory()
		{
			try
			{
				//Close output file
				binaryWriter.EndJob();
				cnPrinter.PrintDocument(tempFileName, "", ConPrintMode.AllReflecting, false);
			}
			catch (Exception e)
			{
				// Abort the job
				Abort();
				// Only library exceptions are rethrown after the abort; the finally block still
				// removes the temp file.
				if (e is CnException)
				{
					throw e;
				}
				else
				{
					CoReports.WriteLogMethod(EmLogLevel.LIB_INFO, "", e);
				}
			}
			finally
			{
				// Deleting output form information
				outputForm.Clear();
				// Delete temporary file
				cnDraw.WorkFile.RemoveWorkFile(tempFileName);
				// Cleared so that a later abort does not try to remove the same file a second
				// time.
				tempFileName = string.Empty;
			}
		}
		#endregion
	}
}
