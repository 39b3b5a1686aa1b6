/*
 * A printer error for the case where no printer exists. It is a CnPrinterException whose
 * constructor runs the base constructor and then sets its error message to the
 * Alvovia.CnDraw.Error.NoPrinter identifier.
 */
namespace Alvovia.CnDraw.ExceptionInfo.Printer
{
	//******************************************************************
	// <summary>プリンタが存在しないエラーを扱うクラスです。</summary>
	// <remarks>印刷時にプリンタがない場合のエラーを扱います。</remarks>
	//******************************************************************
	public class CnNoPrinterException : CnPrinterException 
	{

		//******************************************************************
		// <summary>プリンタが存在しないエラーを扱うクラスのコンストラクタです。</summary>
		//******************************************************************
		public CnNoPrinterException() : base()
		{
			SetErrorMassage("Alvovia.CnDraw.Error.NoPrinter");
		}

	}
}
