using System.Collections;
using System.Collections.Generic;
using System.Drawing.Printing;
using Alvovia.CnDraw.ExceptionInfo;
using Alvovia.CxCommon.Fed.Printer;

namespace Alvovia.CnDraw
{
    /// <summary>
    /// インストールされているプリンタのコレクションクラスです。
    /// </summary>
    /// <remarks>
    /// プリンタがインストールされていない場合は、ダミープリンタを1つだけ持ちます。
    /// </remarks>
    public class CnPrinters
    {
        /// <summary>プリンタのリスト</summary>
        private List<CnPrinter> printers = new List<CnPrinter>();

        /// <summary>
        /// Instances are created only by CnDraw.
        /// </summary>
        internal CnPrinters()
        {
        }

        /// <summary>
        /// インデクサです。
        /// </summary>
        /// <param name="index">取得するプリンタのインデックス</param>
        /// <returns>Indexに対応するプリンタ</returns>
        /// <exception cref="Alvovia.CnDraw.ExceptionInfo.CnException">
        /// 指定したインデックスに該当するプリンタが存在しない場合。
        /// </exception>
        [System.Runtime.CompilerServices.IndexerName("Items")]
        public CnPrinter this[int index]
        {
            get
            {
                if (index < 0 || index >= printers.Count)
                {
                    CoReports.WriteLogProperty(1, index, new CnException("Alvovia.CnDraw.Error.Index"));
                }
                return printers[index];
            }
        }

        /// <summary>
        /// インデクサです。
        /// </summary>
        /// <param name="name">プリンタ名</param>
        /// <returns>名前に対応するプリンタ。見つからない場合は null。</returns>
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
                return null;
            }
        }

        /// <summary>
        /// 名前によって、コレクション内のプリンタを返します。
        /// </summary>
        /// <param name="name">プリンタ名</param>
        /// <returns>名前に対応するプリンタ。見つからない場合は null。</returns>
        public CnPrinter Item(string name)
        {
            return this[name];
        }

        /// <summary>
        /// 指定したコレクションを反復処理する列挙子を返します。
        /// </summary>
        /// <returns>コレクションを反復処理する列挙子インスタンス。</returns>
        public IEnumerator GetEnumerator()
        {
            return printers.GetEnumerator();
        }

        /// <summary>
        /// One CnPrinter per installed printer. With none installed, the list holds one dummy
        /// printer, which prints nothing, so that CnDraw always has an active printer.
        /// </summary>
        internal void SetMember(CnDraw cnDraw)
        {
            int count = CxPrinterList.GetInstalledPrintersCount();
            for (int i = 0; i < count; ++i)
            {
                try
                {
                    CnPrinter printer = new CnPrinter();
                    printer.SetMember(cnDraw, new CxPrinter(PrinterSettings.InstalledPrinters[i]));
                    printers.Add(printer);
                }
                catch
                {
                    // A printer that cannot be read is left out of the list.
                }
            }
            if (printers.Count == 0)
            {
                CxPrinter dummy = new CxPrinter();
                dummy.DummyPrinter = true;
                CnPrinter printer = new CnPrinter();
                printer.SetMember(cnDraw, dummy);
                printers.Add(printer);
            }
        }

        /// <summary>
        /// Each print document is disposed before the entries are dropped.
        /// </summary>
        internal void Clear()
        {
            foreach (CnPrinter printer in printers)
            {
                printer.DeletePrintDocument();
            }
            printers.Clear();
        }
    }
}
