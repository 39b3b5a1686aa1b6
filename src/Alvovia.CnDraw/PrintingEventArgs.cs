using Alvovia.CnDraw.ExceptionInfo;

namespace Alvovia.CnDraw
{
    /// <summary>
    ///   Printingイベントのイベントデータを提供します。
    /// </summary>
    /// <remarks>
    ///   <see cref="CnPrintOutJob"/>.<see cref="CnPrintOutJob.Printing">Printingイベント</see>が発生すると ハンドラにこの引数が渡されます。
    ///   このPrintingEventArgsのプロパティにセットされた値が cnPrinter<see cref="CnPrinter.Print()"/>メソッドまたは
    ///   <see cref="CnPrinter.Print(ConPrintScope)"/>メソッドの引数としてセットされます。
    /// </remarks>
    public class PrintingEventArgs
    {
        private bool cancel = false;
        public long page;
        private CnPrinter cnPrinter = null;

        /// <summary>
        ///   Printingイベントをキャンセルするかどうかを示す値を取得または設定します。
        /// </summary>
        /// <value>
        ///   イベントがキャンセルされる場合は<see langword="true"/>。それ以外の場合は、<see langword="false"/>。
        /// </value>
        public bool Cancel
        {
            get { return cancel; }
            set
            {
                // Setting Cancel to true also cancels the associated printer at once; setting it
                // back to false does not resume printing.
                cancel = value;
                //CnPrinterも中断する
                if (cancel && cnPrinter != null)
                {
                    cnPrinter.PrintCancel();
                }
            }
        }

        /// <summary>
        ///   印刷開始ページを取得します。
        /// </summary>
        /// <value>
        ///   印刷開始ページ
        /// </value>
        public long Page
        {
            get { return page; }
        }

        /// <summary>
        /// pageNo is the start page shown to Printing handlers through Page.
        /// </summary>
        internal PrintingEventArgs(bool cancelFlg, long pageNo, CnPrinter printer)
        {
            cancel = cancelFlg;
            page = pageNo;
            cnPrinter = printer;
        }
    }
}
