/*
 * Models a node of the page tree. AddPage and AddPageTree create children that point back to this
 * node, and Write emits /Kids in insertion order with a /Count found by walking the subtree
 * recursively. Only the root, built with the public constructor, has no parent.
 */
using System.Collections;

namespace Alvovia.CxCommon.PdfFile.Lib
{
	/// <summary>
	///		ページツリークラス
	/// </summary>
	internal class PageTree : PdfObject
	{
		private PageTree parent;
		private ArrayList kids = new ArrayList();	// CPage / PageTree

		public PageTree(PdfControl control) : base(control)
		{
		}

		private PageTree(PdfControl control, PageTree parent) : base(control)
		{
			this.parent = parent;
		}

		/// <summary>
		/// ページ追加
		/// </summary>
		public CPage AddPage()
		{
			CPage page = new CPage(control, this);
			kids.Add(page);
			return page;
		}

		/// <summary>
		/// 子ページツリー追加
		/// </summary>
		public PageTree AddPageTree()
		{
			PageTree tree = new PageTree(control, this);
			kids.Add(tree);
			return tree;
		}

		/// <summary>
		/// 配下のページ数 (子ページツリーのページを含む)
		/// </summary>
		public int GetSize()
		{
			int size = 0;
			foreach (object kid in kids)
			{
				PageTree tree = kid as PageTree;
				// A nested tree counts its own pages and a page counts one. Example: two pages
				// plus a subtree holding three pages gives 5.
				size += (tree != null) ? tree.GetSize() : 1;
			}
			return size;
		}

		public override EmPdfError Write()
		{
			WriteStart();
			writer.Write("<< /Type /Pages");
			writer.WriteEOL();
			// The root node has no parent, so it omits /Parent.
			if (parent != null)
			{
				writer.Write("/Parent ");
				writer.Write(parent.GetObjectNo());
				writer.Write(" 0 R");
				writer.WriteEOL();
			}
			writer.Write("/Kids [");
			foreach (PdfObject kid in kids)
			{
				// Each child is referenced by its object number with generation 0.
				writer.Write(kid.GetObjectNo());
				writer.Write(" 0 R ");
			}
			writer.Write("]");
			writer.WriteEOL();
			writer.Write("/Count ");
			writer.Write(GetSize());
			writer.WriteEOL();
			writer.Write(">>");
			writer.WriteEOL();
			return WriteEnd();
		}
	}
}
