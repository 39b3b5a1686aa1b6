/*
 * Writes one PDF page object that points at its parent page tree, the shared page resource
 * dictionary and every content stream created for the page. The paper size is held in internal
 * units and is converted to caller units for Width and Height and to points for the MediaBox.
 */
using System.Collections;

namespace Alvovia.CxCommon.PdfFile.Lib
{
	/// <summary>
	///		ページクラス
	/// </summary>
	internal class CPage : PdfObject
	{
		private PageTree parent;
		private ArrayList streams = new ArrayList();
		private long paperWidth;		// 用紙幅 (内部単位 1/1000 twip)
		private long paperHeight;		// 用紙高さ (内部単位 1/1000 twip)

		public CPage(PdfControl control, PageTree parent) : base(control)
		{
			this.parent = parent;
		}

		/// <summary>
		/// 用紙幅 (呼出し側の単位)
		/// </summary>
		public long Width
		{
			get { return control.In2out((int)paperWidth); }
		}

		/// <summary>
		/// 用紙高さ (呼出し側の単位)
		/// </summary>
		public long Height
		{
			get { return control.In2out((int)paperHeight); }
		}

		/// <summary>
		/// 用紙幅 (内部単位)
		/// </summary>
		internal long PaperWidth
		{
			get { return paperWidth; }
		}

		/// <summary>
		/// 用紙高さ (内部単位)
		/// </summary>
		internal long PaperHeight
		{
			get { return paperHeight; }
		}

		/// <summary>
		/// 用紙サイズ設定 (内部単位)
		/// </summary>
		internal void SetPaperSize(long width, long height)
		{
			paperWidth = width;
			paperHeight = height;
		}

		/// <summary>
		/// ページの内容ストリームを追加する (同じページに重ねて描く場合は複数になる)
		/// </summary>
		public PdfStream NewStream()
		{
			PdfStream stream = new PdfStream(control, this);
			streams.Add(stream);
			return stream;
		}

		public override EmPdfError Write()
		{
			WriteStart();
			// Each reference is written as "n 0 R", a PDF indirect reference with generation 0.
			writer.Write("<< /Type /Page");
			writer.WriteEOL();
			writer.Write("/Parent ");
			writer.Write(parent.GetObjectNo());
			writer.Write(" 0 R");
			writer.WriteEOL();
			writer.Write("/Resources ");
			writer.Write(control.PageResource.GetObjectNo());
			writer.Write(" 0 R");
			writer.WriteEOL();
			writer.Write("/MediaBox [0 0 ");
			writer.WriteFloat(In2Point((int)paperWidth));
			writer.WriteSpace();
			writer.WriteFloat(In2Point((int)paperHeight));
			writer.Write("]");
			writer.WriteEOL();
			writer.Write("/Contents [");
			// Streams are listed in the order NewStream created them. PDF treats the array as one
			// concatenated content, so later streams draw over earlier ones; with no streams the
			// array is empty.
			foreach (PdfStream stream in streams)
			{
				writer.Write(stream.GetObjectNo());
				writer.Write(" 0 R ");
			}
			writer.Write("]");
			writer.WriteEOL();
			writer.Write(">>");
			writer.WriteEOL();
			return WriteEnd();
		}
	}
}
