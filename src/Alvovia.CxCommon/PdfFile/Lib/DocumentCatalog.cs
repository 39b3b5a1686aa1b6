/*
 * Writes the PDF document catalog object: a dictionary with /Type /Catalog and a /Pages indirect
 * reference, generation 0, to the root page tree whose object number comes from the control.
 * WriteStart and WriteEnd wrap the dictionary, and WriteEnd's result is returned.
 */
using System;

namespace Alvovia.CxCommon.PdfFile.Lib
{
    /// <summary>
    /// クラス：ドキュメントカタログの管理です
    /// </summary>
    internal class DocumentCatalog : PdfObject
    {
        public DocumentCatalog(PdfControl pdfControl)
        {
            Init(pdfControl);
        }

        ~DocumentCatalog()
        {
        }

        /// <summary>
        /// ドキュメントカタログオブジェクトを登録
        /// </summary>
        /// <returns>正常:PDF_OK</returns>
        public override EmPdfError Write()
        {
            // ファイルオブジェクト開始
            WriteStart();

            // 辞書を記入
            writer.Write("<< /Type /Catalog");
            writer.WriteEOL();

            // Pages
            writer.Write("/Pages ");
            writer.Write(control.GetRootPageTreeID());
            writer.Write(" 0 R");
            writer.WriteEOL();

            // 辞書終了
            writer.Write(">>");
            writer.WriteEOL();

            // ファイルオブジェクト終了
            return WriteEnd();
        }
    }
}
