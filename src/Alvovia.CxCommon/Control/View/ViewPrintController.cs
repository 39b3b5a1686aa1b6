/*
 * Wraps another PrintController in PrintControllerWithStatusDialog, which shows the printing
 * dialog, and records at the end of each job whether it was cancelled. Read IsCancel after
 * printing finishes.
 */
using System.Windows.Forms;
using System.Drawing.Printing;

namespace Alvovia.CxCommon.Control.View
{
	/// <summary>
	/// プリントコントローラ：印刷中ダイアログを制御
	/// </summary>
	public class ViewPrintController : PrintControllerWithStatusDialog 
	{
        //印刷キャンセル番号
        bool cancel;
        /// <summary>
        /// キャンセル状態取得
        /// </summary>
        public bool IsCancel()
        {
            // Stays false until the first OnEndPrint. After that it holds the cancel state of the
            // most recent job.
            return cancel;
        }
		/// <summary>
		/// コンストラクタ
		/// </summary>
		public ViewPrintController(PrintController controller)
			: base(controller)
		{
		}
		/// <summary>
		/// 印刷終了イベント
		/// </summary>
		public override void OnEndPrint(PrintDocument document, PrintEventArgs e)
		{
            //印刷キャンセル番号セット
            cancel = e.Cancel;

			// The cancel state is stored before the base end-of-print handling runs.
			base.OnEndPrint(document, e);
            
		}
	}
}
