/*
 * Find dialog that searches either one ViewControl's document or every MDI child of the form that
 * owns a TabControl, then steps through the hits. The hits live in wordSearch.SearchDataList, and
 * the field index marks the current one. Next and Prev call ChackNeedSearch to decide whether
 * StartSearch must rebuild that list, then move index by one. They hand the chosen hit to the view
 * through SearchData, write ResultMessage to the status bar and raise Searched. Searching is
 * raised before each rebuild. When the next hit lies in another tab, the tab is switched and the
 * search is run again before the hit is read.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.ComponentModel;
using Alvovia.CxCommon.WordSearch;
using Alvovia.CxCommon.Util;
using Alvovia.CxCommon.Control.View;

namespace Alvovia.CxCommon.Control
{
	/// <summary>
	/// 文字列検索ダイアログ
	/// </summary>
	public class SearchDialog : System.Windows.Forms.Form
	{
		#region 定数
		/// <summary>
		/// The designer's client area is 288 high, so this smaller height leaves the list view at y
		/// 104 and the status bar outside the visible form.
		/// </summary>
		private const int FORM_DEFAULTHEIGHT = 130;			// ダイアログの初期値の高さ
		#endregion
		#region ◆メンバ変数
		protected string listPageString = "ページ";
		protected string searchingString = "検索中・・・・・";
		#endregion
		
		#region ◆コンストラクタ／デストラクタ
		public SearchDialog()
		{

			// Windows フォーム デザイナ サポートに必要です。
			InitializeComponent();

			this.Height = FORM_DEFAULTHEIGHT;
			this.statusBar1.Visible = false;

			// 検索中イベントハンドラ登録
			wordSearch.Searching += new Alvovia.CxCommon.WordSearch.WordSearch.SearchingEventHandler(wordSearch_Searching);

		}

		/// <summary>
		/// 検索中のメッセージ処理
		/// </summary>
		private void wordSearch_Searching(object sender, System.EventArgs e)
		{
			Application.DoEvents();
		}

		/// <summary>
		/// ユーザー割当のクリーンアップ処理
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				//検索データのクリア
				wordSearch.SearchDataList.Clear();

				//コンポーネントのクリア
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}
		#endregion
		#region ◆変数

		private Alvovia.CxCommon.WordSearch.WordSearch wordSearch = new Alvovia.CxCommon.WordSearch.WordSearch();
		private Alvovia.CxCommon.WordSearch.SearchParameter parameter = new SearchParameter();
		/// <summary>
		/// Position of the current hit in SearchDataList, or -1 when there is none; Next moves it
		/// with a pre-increment and Prev with a pre-decrement.
		/// </summary>
		private int index = -1;
		/// <summary>
		/// Search-all state used by the last StartSearch, compared by ChackNeedSearch to detect a
		/// scope change.
		/// </summary>
		private bool bkSearchAll;
		protected System.Windows.Forms.CheckBox findWord;
		protected System.Windows.Forms.CheckBox findChar;
		private Alvovia.CxCommon.Util.StringTable stringTable = new StringTable();
		#endregion

		#region ◆インスタンス・プロパティ
		private TabControl tabControl = null;
		private System.Windows.Forms.StatusBar statusBar1;
		
		/// <summary>
		/// 親フォームを取得する
		/// </summary>
		/// <returns></returns>
		private Form GetParentForm(TabControl tabCon)
		{
			// Starts at the parent, so the tab control itself is skipped; returns null when no
			// Form is among its ancestors.
			System.Windows.Forms.Control ctl = tabCon.Parent;
			while(ctl != null)
			{
				if(ctl is Form)
				{
					return (Form)ctl;
				}
				ctl = ctl.Parent;
			}
			// 親フォームを見つけられなかった
			return null;
		}

		/// <summary>
		/// タブコントロールの設定
		/// </summary>
		/// <value></value>
		public TabControl TabControl
		{
			set
			{
				tabControl = value;
				if(tabControl != null)
				{
					Form form = GetParentForm(tabControl);
					if(form != null && form.MdiChildren.Length > 0)
					{
						// The view is the first control of the MDI child at the selected tab's
						// index, so tab order has to match MdiChildren order; the scope choice is
						// shown only with two or more tabs.
						View = (ViewControl)form.MdiChildren[tabControl.SelectedIndex].Controls[0];
						SetSearchVisible(tabControl.TabCount > 1);
					}
				}
			}
		}
		
		
		/// <summary>
		/// 対象の文章を取得／設定します
		/// </summary>
		public ViewControl View
		{
			get
			{
				return viewCtl;
			}
			set
			{
				// Assigning the same view does nothing; a new one loses its highlight and the hit
				// list is emptied, which makes ChackNeedSearch demand a new search.
				if(viewCtl != value)
				{
					viewCtl = value;
					if(viewCtl != null)
					{
						// 検索データのクリアー
						viewCtl.SearchData = null;
					}
					ClearSeachData();
				}
			}
		}		
		/// <summary>
		/// 検索文字列をクリアする
		/// </summary>
		private void ClearSeachData()
		{
			//検索文書のクリア
			wordSearch.SearchDataList.Clear();
		}
		#endregion

		#region ◆プロパティ
		/// <summary>
		/// 検索文字列の長さを取得する
		/// </summary>
		public int FindStringLength
		{
			get
			{
				return findString.Text.Length;
			}
		}

		#endregion

		#region ◆メソッド
        /// <summary>
        /// 検索処理の実行
        /// </summary>
		private int StartSearch()
		{
			if(Searching != null)
			{
				Searching(this, new EventArgs());
			}

			//検索文書のクリア
			wordSearch.SearchDataList.Clear();

			// An empty search string returns 0 after the list was already cleared, and Searching
			// has still been raised.
			if(findString.Text.Length == 0)
			{
				return 0;
			}
			
			try
			{
				btFindNext.Enabled = false;
				btFindPrev.Enabled = false;
				findString.Enabled = false;
				statusBar1.Text = this.searchingString;
				//検索条件の設定
				parameter.distinction = findChar.Checked;
				parameter.matchFull = findWord.Checked;
				parameter.serchWord = findString.Text;
				// 対象文章のすべて
				bkSearchAll = viewSearchAll.Checked;
				// In all-documents mode each MDI child is searched with its own child index, and
				// the hits of all children pile up in one list.
				if(viewSearchAll.Checked == true)
				{
					Form form = GetParentForm(tabControl);
					if(form.MdiChildren.Length == 0)
					{
						return 0;
					}
					wordSearch.Search(parameter, 
						((ViewControl)form.MdiChildren[0].Controls[0]).DocumentIO, 0);
					for(int i = 1; i < form.MdiChildren.Length; i++)
					{
						wordSearch.Search(parameter, 
							((ViewControl)form.MdiChildren[i].Controls[0]).DocumentIO, i);
					}
				}
				else
				{
					wordSearch.Search(parameter, viewCtl.DocumentIO, 0);
				}
				return wordSearch.SearchDataList.Count;
			}
			finally
			{
				// Runs on the early return, on the normal return and on exceptions; the status
				// text set above is not reset here.
				btFindNext.Enabled = true;
				btFindPrev.Enabled = true;
				findString.Enabled = true;
			}
		}
		/// <summary>
		/// 検索条件変更の無いかチェックする
		/// </summary>
		private bool ChackNeedSearch()
		{
			// 大文字／小文字
			if(parameter.distinction != findChar.Checked)
			{
				// A new search is needed when any option differs from the last run, when there are
				// no hits, or when the view has left the current hit's page, for example a hit on
				// page 3 while the view shows page 5.
				return true;
			}
			// 完全に一致する単語のみ
			if(parameter.matchFull != findWord.Checked)
			{
				return true;
			}
			// 検索文字列
			if(parameter.serchWord != findString.Text)
			{
				return true;
			}
			// 対象文章のすべて
			if(bkSearchAll != viewSearchAll.Checked)
			{
				return true;
			}
			// 検索ワードの有無調査
			if(wordSearch.SearchDataList.Count == 0)
			{
				return true;
			}
			// 画面が同一ページか判定
			SearchData data = wordSearch.SearchDataList[index];
			if(viewCtl.ViewIndex != data.PageNo)
			{
				return true;
			}
			return false;
		}


		/// <summary>
		/// 前へ検索Click
		/// </summary>
		private void btFindPrev_Click(object sender, System.EventArgs e)
		{
			Prev();
			this.btFindPrev.Focus();
		}
		/// <summary>
		/// 一つ前へ移動する
		/// </summary>
		public virtual void Prev()
		{
			// 検索文字の未入力はクリアする
			if(this.findString.Text.Length == 0)
			{
				// An empty string is stored as the last word and Stop is reset, so NothingFindData
				// clears the highlight and shows its message instead of returning early.
				parameter.serchWord = findString.Text;
				wordSearch.Stop = false;
				// 検索データのクリア
				ClearSeachData();
				NothingFindData();
				return;
			}

			SearchData data = null;
			// 同一検索条件のチェック
			if(ChackNeedSearch())
			{
				if(StartSearch() == 0)
				{
					index = -1;
					NothingFindData();
					return;
				}
				// Scans backward for the last hit in the selected tab on or before the view's
				// page. Example: hits on pages 1, 4, 7 with the view on page 5 stop at index 1; it
				// becomes 2 here, and the pre-decrement below selects page 4.
				index = wordSearch.SearchDataList.Count - 1;
				while(index >= 0)
				{
					data = wordSearch.SearchDataList[index];
					if(tabControl == null || tabControl.SelectedIndex == data.ViewIndex)
					{
						if(viewCtl.ViewIndex >= data.PageNo)
						{
							break;
						}
					}
					index--;
				}
				index++;
			}

			// Zero means there is no earlier hit; the search does not wrap around to the end.
			if(index <= 0)
			{
				NothingFindData();
				return;
			}

			data = wordSearch.SearchDataList[--index];
			// After switching tabs the search runs again, and the hit is read at the same index,
			// since the new list lines up with the old one.
			if(viewSearchAll.Checked == true && tabControl.SelectedIndex != data.ViewIndex)
			{
				tabControl.SelectedIndex = data.ViewIndex;
				StartSearch();
				data = wordSearch.SearchDataList[index];
				Form form = GetParentForm(tabControl);
				// The view is taken again from the active MDI child after the tab switch.
				viewCtl = (ViewControl)form.ActiveMdiChild.Controls[0];
			}
			// Giving the hit to the view's SearchData is what moves the visible highlight.
			viewCtl.SearchData = data;

			statusBar1.Text = ResultMessage;
			// ViewingTextBoxで検索の再ペイントが落ちるデバッグのためここから・・・
			if(Searched != null)
			{
				Searched(this, new EventArgs());
			}
			// ViewingTextBoxで検索の再ペイントが落ちるデバッグのためここまで・・・
		}
		/// <summary>
		/// 次へ検索Click
		/// </summary>
		private void btFindNext_Click(object sender, System.EventArgs e)
		{
			Next();
			this.btFindNext.Focus();
		}

        /// <summary>
        /// １つ後へ移動する
        /// </summary>
		public virtual void Next()
		{
			// 検索文字の未入力はクリアする
			if(this.findString.Text.Length == 0)
			{

				parameter.serchWord = findString.Text;
				wordSearch.Stop = false;
				// 検索データのクリア
				ClearSeachData();
				NothingFindData();
				return;
			}
			SearchData data = null;
			// 同一検索条件のチェック
			if(ChackNeedSearch())
			{
				if(StartSearch() == 0)
				{
					index = -1;
					NothingFindData();
					return;
				}
				// Scans forward for the first hit in the selected tab on or after the view's page.
				// Example: hits on pages 1, 4, 7 with the view on page 5 give i = 2, index 1, and
				// the pre-increment selects page 7; with no match, index ends at -1 and the first
				// hit is chosen.
				index = 0;
				for(int i = 0 ; i < wordSearch.SearchDataList.Count ; i ++)
				{
					data = wordSearch.SearchDataList[i];
					if(tabControl == null || tabControl.SelectedIndex == data.ViewIndex)
					{
						if(viewCtl.ViewIndex <= data.PageNo)
						{
							index = i;
							break;
						}
					}
				}
				index--;
			}
			// On the last hit there is no next one; the search does not wrap to the start.
			if(wordSearch.SearchDataList.Count - 1 == index )
			{
				NothingFindData();
				return;
			}
			data = wordSearch.SearchDataList[++index];
			if(viewSearchAll.Checked == true && tabControl.SelectedIndex != data.ViewIndex)
			{
				tabControl.SelectedIndex = data.ViewIndex;
				StartSearch();
				data = wordSearch.SearchDataList[index];
				Form form = GetParentForm(tabControl);
				viewCtl = (ViewControl)form.ActiveMdiChild.Controls[0];
			}
			viewCtl.SearchData = data;

			this.statusBar1.Text = ResultMessage;
			// ViewingTextBoxで検索の再ペイントが落ちるデバッグのためここから・・・
			if(Searched != null)
			{
				Searched(this, new EventArgs());
			}
			// ViewingTextBoxで検索の再ペイントが落ちるデバッグのためここまで・・・
		}

		/// <summary>
		/// コントロールの値が変更された
		/// </summary>
		private void Control_Changed(object sender, System.EventArgs e)
		{
		}
		/// <summary>
		/// キャンセルボタン
		/// </summary>
		private void btCancel_Click(object sender, System.EventArgs e)
		{
			// Setting Stop makes NothingFindData return silently until a later empty-string Next
			// or Prev resets it.
			wordSearch.Stop = true;
			//ハイライトデータを元に戻す
			ClearSeachData();
			DialogResult = DialogResult.Cancel;
			this.Close();
		}
		/// <summary>
		/// 検索文字列のキーダウン
		/// </summary>
		private void findString_KeyDown(object sender, System.Windows.Forms.KeyEventArgs e)
		{

			// Enter in the search box acts like the Next button.
			if(e.KeyCode.Equals(Keys.Return))
			{
				btFindNext.Focus();
				btFindNext_Click(sender, e);
			}

		}

		private void SearchDialog_Load(object sender, System.EventArgs e)
		{
			// タブコントロールが無い場合は非表示にしておく
			if(tabControl == null)
			{
				SetSearchVisible(false);
			}

			if(wordSearch.SearchDataList.Count == 0)
			{
				this.Height = FORM_DEFAULTHEIGHT;
				statusBar1.Text = "";
				return;
			}			
		}

		private void SearchDialog_Activated(object sender, System.EventArgs e)
		{
			// Each activation puts the last searched word back and selects it for overtyping.
			findString.Text = parameter.serchWord;
			findString.Focus();
			findString.SelectAll();
		}

		/// <summary>
		/// 対象文書の表示
		/// </summary>
		/// <param name="value"></param>
		protected void SetSearchVisible(bool value)
		{
			groupBox1.Visible = value;
			viewSearch.Visible = value;
			viewSearchAll.Visible = value;
		}

		/// <summary>
		/// 検索文字列なし処理
		/// </summary>
		private void NothingFindData()
		{
			// After Cancel, no message is shown and no event is raised.
			if(wordSearch.Stop == true)
			{
				// 検索中中断
				return;
			}
			if(viewCtl != null)
			{
				if(wordSearch.SearchDataList.Count == 0)
				{
					viewCtl.SearchData = null;
					statusBar1.Text = "";
					index = -1;
				}
				else
				{
					// When hits exist, the current hit at index is highlighted again, so the view
					// stays on it after the message.
					viewCtl.SearchData = wordSearch.SearchDataList[index];
				}
				viewCtl.Refresh();
			}
			MessageBox.Show(stringTable.GetString("Alvovia.CxCommon.Error.Find"),
				this.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
			// ViewingTextBoxで検索の再ペイントが落ちるデバッグのためここから・・・
			if(Searched != null)
			{
				Searched(this, new EventArgs());
			}
			// ViewingTextBoxで検索の再ペイントが落ちるデバッグのためここまで・・・
		}
		/// <summary>
		/// 結果表示用メッセージの取得
		/// </summary>
		public string ResultMessage
		{
			get
			{
				// The position is shown one-based, for example "2/5" for index 1 of five hits;
				// Japanese text puts the search word first, other languages put it last.
				string message = "";
				if(stringTable.IsJapanease() == true)
				{
					message = findString.Text + " ";
					message += stringTable.GetString("Alvovia.CxCommon.SeachMessage1") + " ";
					message += index + 1;
					message += "/" +  wordSearch.SearchDataList.Count + " ";
					message += stringTable.GetString("Alvovia.CxCommon.SeachMessage2");
				}
				else
				{
					message = stringTable.GetString("Alvovia.CxCommon.SeachMessage1") + " ";
					message += index + 1;
					message += "/" +  wordSearch.SearchDataList.Count + " ";
					message += stringTable.GetString("Alvovia.CxCommon.SeachMessage2") + " ";
					message += findString.Text;
				}
				return message;
			}
		}

		/// <summary>
		/// 検索中文字列取得
		/// </summary>
		public string SearchingMessage
		{
			get
			{
				return searchingString;
			}
		}		
		#endregion

		#region ◆デリゲート・イベントハンドラ
		// 新しいイベント ハンドラ デリゲートを定義します。
		public delegate void SearchedEventHandler(object sender, System.EventArgs e);
		/// <summary>新しい Searched イベントを定義します</summary>
		public event SearchedEventHandler Searched;

		// 新しいイベント ハンドラ デリゲートを定義します。
		public delegate void SearchingEventHandler(object sender, System.EventArgs e);
		/// <summary>新しい Searching イベントを定義します</summary>
		public event SearchingEventHandler Searching;

		#endregion


		#region Windows フォーム デザイナで生成されたコード 
		#region ◆メンバ
		protected System.Windows.Forms.TextBox findString;
		protected System.Windows.Forms.Label label1;
		protected System.Windows.Forms.GroupBox groupBox1;
		protected System.Windows.Forms.Button btCancel;
		protected System.Windows.Forms.Button btFindNext;
		protected System.Windows.Forms.Button btFindPrev;
		private System.Windows.Forms.ListView searchView;
		protected System.Windows.Forms.RadioButton viewSearchAll;
		protected System.Windows.Forms.RadioButton viewSearch;
		protected System.Windows.Forms.ColumnHeader pageNoCol;
		protected System.Windows.Forms.ColumnHeader stringCol;
		protected Alvovia.CxCommon.Control.View.ViewControl viewCtl;
		private System.ComponentModel.Container components;
		#endregion
		/// <summary>
		/// デザイナ サポートに必要なメソッドです。このメソッドの内容を
		/// コード エディタで変更しないでください。
		/// </summary>
		private void InitializeComponent()
		{
			this.findWord = new System.Windows.Forms.CheckBox();
			this.findChar = new System.Windows.Forms.CheckBox();
			this.findString = new System.Windows.Forms.TextBox();
			this.label1 = new System.Windows.Forms.Label();
			this.groupBox1 = new System.Windows.Forms.GroupBox();
			this.btCancel = new System.Windows.Forms.Button();
			this.btFindNext = new System.Windows.Forms.Button();
			this.btFindPrev = new System.Windows.Forms.Button();
			this.viewSearchAll = new System.Windows.Forms.RadioButton();
			this.viewSearch = new System.Windows.Forms.RadioButton();
			this.searchView = new System.Windows.Forms.ListView();
			this.pageNoCol = new System.Windows.Forms.ColumnHeader();
			this.stringCol = new System.Windows.Forms.ColumnHeader();
			this.statusBar1 = new System.Windows.Forms.StatusBar();
			this.SuspendLayout();
			// 
			// findWord
			// 
			this.findWord.Location = new System.Drawing.Point(16, 64);
			this.findWord.Name = "findWord";
			this.findWord.Size = new System.Drawing.Size(152, 21);
			this.findWord.TabIndex = 3;
			this.findWord.Text = "完全に一致する単語のみ";
			this.findWord.CheckedChanged += new System.EventHandler(this.Control_Changed);
			// 
			// findChar
			// 
			this.findChar.Location = new System.Drawing.Point(16, 40);
			this.findChar.Name = "findChar";
			this.findChar.Size = new System.Drawing.Size(144, 22);
			this.findChar.TabIndex = 2;
			this.findChar.Text = "大文字／小文字を区別";
			this.findChar.CheckedChanged += new System.EventHandler(this.Control_Changed);
			// 
			// findString
			// 
			this.findString.Location = new System.Drawing.Point(112, 8);
			this.findString.Name = "findString";
			this.findString.Size = new System.Drawing.Size(240, 19);
			this.findString.TabIndex = 1;
			this.findString.TextChanged += new System.EventHandler(this.Control_Changed);
			this.findString.KeyDown += new System.Windows.Forms.KeyEventHandler(this.findString_KeyDown);
			// 
			// label1
			// 
			this.label1.Location = new System.Drawing.Point(16, 8);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(88, 16);
			this.label1.TabIndex = 0;
			this.label1.Text = "検索文字列(&S)：";
			// 
			// groupBox1
			// 
			this.groupBox1.Location = new System.Drawing.Point(168, 32);
			this.groupBox1.Name = "groupBox1";
			this.groupBox1.Size = new System.Drawing.Size(176, 64);
			this.groupBox1.TabIndex = 7;
			this.groupBox1.TabStop = false;
			this.groupBox1.Text = "対象";
			// 
			// btCancel
			// 
			this.btCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.btCancel.Location = new System.Drawing.Point(360, 72);
			this.btCancel.Name = "btCancel";
			this.btCancel.Size = new System.Drawing.Size(104, 20);
			this.btCancel.TabIndex = 6;
			this.btCancel.Text = "キャンセル";
			this.btCancel.Click += new System.EventHandler(this.btCancel_Click);
			// 
			// btFindNext
			// 
			this.btFindNext.Location = new System.Drawing.Point(360, 40);
			this.btFindNext.Name = "btFindNext";
			this.btFindNext.Size = new System.Drawing.Size(104, 20);
			this.btFindNext.TabIndex = 5;
			this.btFindNext.Text = "次へ(&N)";
			this.btFindNext.Click += new System.EventHandler(this.btFindNext_Click);
			// 
			// btFindPrev
			// 
			this.btFindPrev.Location = new System.Drawing.Point(360, 8);
			this.btFindPrev.Name = "btFindPrev";
			this.btFindPrev.Size = new System.Drawing.Size(104, 20);
			this.btFindPrev.TabIndex = 4;
			this.btFindPrev.Text = "前へ(&P)";
			this.btFindPrev.Click += new System.EventHandler(this.btFindPrev_Click);
			// 
			// viewSearchAll
			// 
			this.viewSearchAll.Location = new System.Drawing.Point(176, 69);
			this.viewSearchAll.Name = "viewSearchAll";
			this.viewSearchAll.Size = new System.Drawing.Size(152, 16);
			this.viewSearchAll.TabIndex = 9;
			this.viewSearchAll.TabStop = true;
			this.viewSearchAll.Text = "開いているドキュメント全て";
			this.viewSearchAll.Click += new System.EventHandler(this.Control_Changed);
			// 
			// viewSearch
			// 
			this.viewSearch.Checked = true;
			this.viewSearch.Location = new System.Drawing.Point(176, 53);
			this.viewSearch.Name = "viewSearch";
			this.viewSearch.Size = new System.Drawing.Size(160, 16);
			this.viewSearch.TabIndex = 8;
			this.viewSearch.TabStop = true;
			this.viewSearch.Text = "表示しているドキュメントのみ";
			this.viewSearch.Click += new System.EventHandler(this.Control_Changed);
			// 
			// searchView
			// 
			this.searchView.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
																						 this.pageNoCol,
																						 this.stringCol});
			this.searchView.HideSelection = false;
			this.searchView.Location = new System.Drawing.Point(16, 104);
			this.searchView.MultiSelect = false;
			this.searchView.Name = "searchView";
			this.searchView.Size = new System.Drawing.Size(448, 184);
			this.searchView.TabIndex = 10;
			this.searchView.UseCompatibleStateImageBehavior = false;
			this.searchView.View = System.Windows.Forms.View.Details;
			this.searchView.SelectedIndexChanged += new System.EventHandler(this.searchView_SelectedIndexChanged);
			// 
			// pageNoCol
			// 
			this.pageNoCol.Text = "ページ番号";
			this.pageNoCol.Width = 80;
			// 
			// stringCol
			// 
			this.stringCol.Text = "文字列";
			this.stringCol.Width = 250;
			// 
			// statusBar1
			// 
			this.statusBar1.Location = new System.Drawing.Point(0, 272);
			this.statusBar1.Name = "statusBar1";
			this.statusBar1.Size = new System.Drawing.Size(480, 16);
			this.statusBar1.TabIndex = 11;
			// 
			// SearchDialog
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 12);
			this.CancelButton = this.btCancel;
			this.ClientSize = new System.Drawing.Size(480, 288);
			this.Controls.Add(this.statusBar1);
			this.Controls.Add(this.searchView);
			this.Controls.Add(this.viewSearchAll);
			this.Controls.Add(this.viewSearch);
			this.Controls.Add(this.findString);
			this.Controls.Add(this.btCancel);
			this.Controls.Add(this.btFindNext);
			this.Controls.Add(this.btFindPrev);
			this.Controls.Add(this.findWord);
			this.Controls.Add(this.findChar);
			this.Controls.Add(this.label1);
			this.Controls.Add(this.groupBox1);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "SearchDialog";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "文字列検索";
			this.Load += new System.EventHandler(this.SearchDialog_Load);
			this.Activated += new System.EventHandler(this.SearchDialog_Activated);
			this.ResumeLayout(false);
			this.PerformLayout();

		}
		#endregion

		/// <summary>
		/// オブジェクトの選択が完了した
		/// </summary>
		private void searchView_SelectedIndexChanged(object sender, System.EventArgs e)
		{
		
		}
	}
}
