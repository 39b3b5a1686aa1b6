/*
 * A printer error for the case where a printer cannot be found. It is a CnPrinterException whose
 * constructor runs the base constructor and then sets its error message to the
 * Alvovia.CnDraw.Error.PrinterNotFound identifier.
 */
namespace Alvovia.CnDraw.ExceptionInfo.Printer
{

	//******************************************************************
	// <summary>プリンタが見つからないエラーを扱うクラスです。</summary>
	// <remarks>印刷時にプリンタがなかった場合のエラーを扱います。</remarks>
	//******************************************************************
	public class CnPrinterNotFoundException : CnPrinterException 
	{
        //******************************************************************
        // <summary>プリンタが見つからないエラーを扱うクラスのコンストラクタです。</summary>
        //******************************************************************
        public CnPrinterNotFoundException() : base()
		{
			SetErrorMassage("Alvovia.CnDraw.Error.PrinterNotFound");
		}
	}
}
