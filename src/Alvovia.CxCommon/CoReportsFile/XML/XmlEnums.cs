/*
 * Declares the XML output enums: the error codes returned to callers and the internal states
 * output moves through.
 */
namespace Alvovia.CxCommon.CoReportsFile.XML
{
	/// <summary>
	/// XMLエラー
	/// </summary>
	public enum EmXmlError
	{
		/// <summary>
		/// NoError is 0, so a default EmXmlError means success.
		/// </summary>
		NoError = 0,
		ErrMemoryAlloc = 1,
		ErrOpenFile = 2,
		ErrReadFile = 3,
		ErrWriteFile = 4,
		ErrNoPage = 5,
		ErrValueInjustice = 6,
		ErrNotStarted = 7,
		ErrAlreadyStarted = 8,
		ErrMakeTempfile = 9,
		ErrNotChangeObj = 10,
		ErrNotGroupList = 11,
		ErrNotTag = 12,
	}

	/// <summary>
	/// XML出力状態
	/// </summary>
	internal enum EmXmlStatus
	{
		/// <summary>
		/// XmlStatusNone is 0, so a fresh status field starts here.
		/// </summary>
		XmlStatusNone = 0,
		XmlStatusStart = 1,
		XmlStatusEnd = 2,
		XmlStatusFileOpen = 3,
		XmlStatusFileClose = 4,
		XmlStatusNotOutput = 5,
		XmlStatusOutput = 6,
		XmlStatusXmlHeader = 7,
		XmlStatusDocument = 8,
		XmlStatusDocumentHeader = 9,
		XmlStatusPrinterHeader = 10,
		XmlStatusPage = 11,
		XmlStatusForm = 12,
		XmlStatusFormInfo = 13,
		XmlStatusFormFonts = 14,
		XmlStatusLayers = 15,
		XmlStatusLayer = 16,
		XmlStatusObjects = 17,
		XmlStatusObject = 18,
		XmlStatusUpdate = 19,
		XmlStatusUpdatePrinter = 20,
		XmlStatusUpdateForm = 21,
		XmlStatusUpdateLayer = 22,
		XmlStatusUpdateObject = 23,
		XmlStatusAddObject = 24,
		XmlStatusFonts = 25,
		XmlStatusExtCharList = 26,
	}
}
