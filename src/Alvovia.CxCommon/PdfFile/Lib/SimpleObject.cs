/*
 * Writes an indirect PDF object whose body is a preset string: Body must be set before Write,
 * which puts the string between WriteStart and WriteEnd and ends it with an end-of-line.
 */
namespace Alvovia.CxCommon.PdfFile.Lib
{
	/// <summary>
	///		単純オブジェクトクラス
	/// </summary>
	/// <remarks>
	/// 本体の文字列をそのまま間接オブジェクトとして出力します (文字列リテラルを含まない辞書や配列に使います)。
	/// </remarks>
	internal class SimpleObject : PdfObject
	{
		private string body = "";

		public SimpleObject(PdfControl control) : base(control)
		{
		}

		/// <summary>
		/// オブジェクトの本体
		/// </summary>
		public string Body
		{
			set { body = value; }
		}

		public override EmPdfError Write()
		{
			WriteStart();
			writer.Write(body);
			writer.WriteEOL();
			return WriteEnd();
		}
	}
}
