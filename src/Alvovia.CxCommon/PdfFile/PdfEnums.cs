/*
 * Declares the PDF permission bits and encryption methods.
 */
namespace Alvovia.CxCommon.PdfFile
{
	/// <summary>
	/// PDFアクセス権限
	/// </summary>
	internal enum EmPdfAccess
	{
		NoPermission = 0,
		/// <summary>
		/// Each permission is one bit, so permissions combine with OR: Printing|TextGraphicsCopy is
		/// 5.
		/// </summary>
		Printing = 1,
		DocChange = 2,
		TextGraphicsCopy = 4,
		NotesFormfieldChange = 8,
		FormfieldAndSigning = 16,
		ContentExtraction = 32,
		DocumentAssembly = 64,
		LowResolutionPrinting = 128,
	}

	/// <summary>
	/// PDF暗号化方式
	/// </summary>
	internal enum EmPdfCrypto
	{
		Bit40 = 0,
		Bit128 = 1,
		Aes128bit = 2,
		Aes256bit = 3,
	}
}
