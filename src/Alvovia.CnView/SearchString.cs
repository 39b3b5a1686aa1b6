/*
 * Wraps the shared search dialog for one CnView: after each step of the base Prev or Next search,
 * the view is asked to refresh its page info. SearchStringEN derives from it and swaps in English
 * captions, a list-entry word and the text shown while searching.
 */
using System.Drawing;
using System.Windows.Forms;
using System.ComponentModel;
using Alvovia.CxCommon.Control;

namespace Alvovia.CnView
{
	/// <summary>
	/// 指定した文字列を検索する画面
	/// </summary>
	internal class SearchString : SearchDialog
	{
		private System.ComponentModel.IContainer components = null;

		/// <summary>
		/// ViewControl
		/// </summary>
		protected CnView cnView;

		/// <summary>
		/// Constructor
		/// </summary>
		public SearchString()
		{
			InitializeComponent();
			// With no view, Prev and Next run only the base search and refresh nothing.
			cnView = null;
			SetSearchVisible(false);
		}
		public SearchString(CnView value)
		{
			InitializeComponent();
			cnView = value;
			SetSearchVisible(false);
		}

		/// <summary>
		/// 使用されているリソースに後処理を実行します。
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if (components != null) 
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		#region Windows フォーム デザイナで生成されたコード
		/// <summary>
		/// デザイナ サポートに必要なメソッドです。このメソッドの内容を
		/// コード エディタで変更しないでください。
		/// </summary>
		private void InitializeComponent()
		{
			this.SuspendLayout();
			// 
			// findWord
			// 
			this.findWord.Name = "findWord";
			// 
			// findChar
			// 
			this.findChar.Name = "findChar";
			// 
			// findString
			// 
			this.findString.Name = "findString";
			// 
			// label1
			// 
			this.label1.Name = "label1";
			// 
			// groupBox1
			// 
			this.groupBox1.Name = "groupBox1";
			// 
			// btCancel
			// 
			this.btCancel.Name = "btCancel";
			// 
			// btFindNext
			// 
			this.btFindNext.Name = "btFindNext";
			// 
			// btFindPrev
			// 
			this.btFindPrev.Name = "btFindPrev";
			// 
            // viewSearchAll
            // 
            this.viewSearchAll.Name = "viewSearchAll";
			// 
			// viewSearch
			// 
            this.viewSearch.Name = "viewSearch";
			// 
			// SearchString
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 12);
			this.ClientSize = new System.Drawing.Size(480, 110);
			this.Name = "SearchString";
			this.ShowInTaskbar = false;
			this.ResumeLayout(false);

		}
		#endregion

		/// <summary>
		/// 前を検索
		/// </summary>
		public override void Prev()
		{
			base.Prev();
			// The refresh follows the base call so the page info reflects where the search moved.
			if(cnView !=null)
			{
				cnView.UpdatePageInfo();
			}
		}

		/// <summary>
		/// 次を検索
		/// </summary>
		public override void Next()
		{
			base.Next();
			if(cnView !=null)
			{
				cnView.UpdatePageInfo();
			}
		}
	}

	/// <summary>
	/// 英語用
	/// </summary>
	internal class SearchStringEN : SearchString
	{
		/// <summary>
		/// Shadows the base field; each Dispose frees its own container, then calls the base.
		/// </summary>
		private System.ComponentModel.IContainer components = null;

		/// <summary>
		/// Constructor
		/// </summary>
		public SearchStringEN(CnView value)
		{
			// The implicit base constructor has already run SearchString's setup, so this second
			// pass only overwrites captions with English text.
			InitializeComponent();
			cnView = value;
			SetSearchVisible(false);
			// Addition の時に表示する文字列
			listPageString = "Page";
            // 検索中画面に表示する文字列
			searchingString = "Searching.....";
		}

		/// <summary>
		/// 使用されているリソースに後処理を実行します。
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if (components != null) 
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		#region Windows フォーム デザイナで生成されたコード
		/// <summary>
		/// デザイナ サポートに必要なメソッドです。このメソッドの内容を
		/// コード エディタで変更しないでください。
		/// </summary>
		private void InitializeComponent()
		{
			this.SuspendLayout();
			// 
			// findWord
			// 
			this.findWord.Text = "Match whole word only";
			// 
			// findChar
			// 
			this.findChar.Text = "&Case sensitive";
			// 
			// label1
			// 
			this.label1.Text = "&Search：";
			// 
			// groupBox1
			// 
			this.groupBox1.Text = "object";
			// 
			// btCancel
			// 
			this.btCancel.Text = "Cancel";
			// 
			// btFindNext
			// 
			this.btFindNext.Text = "&Next";
			// 
			// btFindPrev
			// 
			this.btFindPrev.Text = "&Prev";
			// 
			// viewSearchAll
			// 
            this.viewSearchAll.Text = "All open documents";
			// 
			// viewSearch
			// 
            this.viewSearch.Text = "Only the document currently displayed";
			//
			// pageNoCol
			//
			this.pageNoCol.Text = "PageNo";
			//
			// stringCol
			//
			this.stringCol.Text = "Text";
			// 
			// SearchStringEN
			// 
			this.Text = "Find";
			this.ResumeLayout(false);
		}
		#endregion
	}
}
