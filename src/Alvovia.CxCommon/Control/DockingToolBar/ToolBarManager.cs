using System.Collections;
using System.Drawing;
using System.Windows.Forms;

namespace Alvovia.CxCommon.Control.DockingToolBar
{
	/// <summary>
	/// ツールバーパネルをホストの辺にドッキングして並べる管理クラス
	/// </summary>
	/// <remarks>
	/// 辺ごとに帯（Panel）を一つ作り、その中にツールバーを行単位で左から並べます。
	/// </remarks>
	public class ToolBarManager
	{
		/// <summary>
		/// ツールバー一つ分の情報
		/// </summary>
		private class Entry
		{
			internal ToolBarPanel Panel;
			internal DockStyle Site;
			internal ArrayList Row;
			internal bool Shown = true;
		}

		private ScrollableControl host;
		private bool showContextEnable = true;

		/// <summary>辺（DockStyle）ごとの帯</summary>
		private Hashtable strips = new Hashtable();
		/// <summary>辺（DockStyle）ごとの行のリスト。行は Entry のリストです。</summary>
		private Hashtable rows = new Hashtable();
		/// <summary>追加した順の Entry</summary>
		private ArrayList entries = new ArrayList();

		/// <summary>
		/// コンストラクタ
		/// </summary>
		/// <param name="host">ツールバーをドッキングするコントロール</param>
		/// <param name="owner">コンテキストメニューを表示するコントロール（メニューは持たないので使いません）</param>
		public ToolBarManager(ScrollableControl host, System.Windows.Forms.Control owner)
		{
			this.host = host;
		}

		/// <summary>
		/// 帯を右クリックした時にツールバーの表示／非表示メニューを出すかどうか
		/// </summary>
		/// <remarks>その唯一の呼び出し元 CnView が false にするので、メニューは持ちません。</remarks>
		public bool ShowContextEnable
		{
			set { showContextEnable = value; }
		}

		/// <summary>
		/// ツールバーを上辺の新しい行に追加します。
		/// </summary>
		public void AddControl(ToolBarPanel panel)
		{
			AddControl(panel, DockStyle.Top, null, DockStyle.None);
		}

		/// <summary>
		/// ツールバーを指定の辺に追加します。
		/// </summary>
		/// <param name="panel">ツールバー</param>
		/// <param name="site">ドッキングする辺（Top または Bottom）</param>
		/// <param name="refControl">並べる基準のツールバー</param>
		/// <param name="refSite">基準のツールバーと同じ辺なら、その行の右隣に並べます。違えば新しい行にします。</param>
		public void AddControl(ToolBarPanel panel, DockStyle site, System.Windows.Forms.Control refControl, DockStyle refSite)
		{
			Entry entry = new Entry();
			entry.Panel = panel;
			entry.Site = site;

			Entry refEntry = Find(refControl);
			if (refEntry != null && refEntry.Site == site && refSite == site)
			{
				entry.Row = refEntry.Row;
				entry.Row.Insert(entry.Row.IndexOf(refEntry) + 1, entry);
			}
			else
			{
				entry.Row = new ArrayList();
				entry.Row.Add(entry);
				GetRows(site).Add(entry.Row);
			}
			entries.Add(entry);

			if (panel.Parent != null) panel.Parent.Controls.Remove(panel);
			panel.Dock = DockStyle.None;
			GetStrip(site).Controls.Add(panel);
			panel.Visible = true;
			LayoutStrip(site);
		}

		/// <summary>
		/// ツールバーの表示／非表示を切り替えます。
		/// </summary>
		/// <param name="panel">ツールバー</param>
		/// <param name="visible">表示するかどうか</param>
		/// <param name="inMenu">コンテキストメニューに載せるかどうか（メニューは持たないので使いません）</param>
		public void ShowControl(ToolBarPanel panel, bool visible, bool inMenu)
		{
			Entry entry = Find(panel);
			if (entry == null) return;
			entry.Shown = visible;
			panel.Visible = visible;
			LayoutStrip(entry.Site);
		}

		/// <summary>
		/// ツールバー上のボタンなどの表示／非表示を切り替え、ツールバーの幅を詰めます。
		/// </summary>
		public void SetControlVisible(System.Windows.Forms.Control control, bool visible)
		{
			Entry entry = Find(control.Parent);
			if (entry == null)
			{
				control.Visible = visible;
				return;
			}
			entry.Panel.Width = entry.Panel.SetControlVisible(control, visible);
			LayoutStrip(entry.Site);
		}

		/// <summary>
		/// 表示中で使用可能なツールバーのコントロールだけをタブで移動できるようにします。
		/// </summary>
		public void SetTabStop()
		{
			foreach (Entry entry in entries)
			{
				// Hidden buttons are skipped by the tab order anyway, so only the bar counts here.
				bool stop = entry.Shown && entry.Panel.Enabled;
				foreach (System.Windows.Forms.Control c in entry.Panel.Controls)
				{
					c.TabStop = stop;
				}
			}
		}

		/// <summary>
		/// 帯を破棄します。ツールバー自体は帯と一緒に破棄されます。
		/// </summary>
		public void Close()
		{
			foreach (Panel strip in strips.Values)
			{
				host.Controls.Remove(strip);
				strip.Dispose();
			}
			strips.Clear();
			rows.Clear();
			entries.Clear();
		}

		private Entry Find(System.Windows.Forms.Control panel)
		{
			foreach (Entry entry in entries)
			{
				if (entry.Panel == panel) return entry;
			}
			return null;
		}

		private ArrayList GetRows(DockStyle site)
		{
			if (!rows.ContainsKey(site)) rows[site] = new ArrayList();
			return (ArrayList)rows[site];
		}

		/// <summary>
		/// 辺の帯を返します。無ければ作ってホストに追加します。
		/// </summary>
		private Panel GetStrip(DockStyle site)
		{
			Panel strip = (Panel)strips[site];
			if (strip == null)
			{
				strip = new Panel();
				strip.Dock = site;
				// Added last, the strip docks before the host's other docked controls and so
				// spans the whole edge.
				host.Controls.Add(strip);
				strips[site] = strip;
			}
			return strip;
		}

		/// <summary>
		/// 帯の中のツールバーを行ごとに左から並べ、帯の高さを合わせます。
		/// </summary>
		private void LayoutStrip(DockStyle site)
		{
			Panel strip = GetStrip(site);
			int top = 0;
			foreach (ArrayList row in GetRows(site))
			{
				int left = 0;
				int height = 0;
				foreach (Entry entry in row)
				{
					if (!entry.Shown) continue;
					entry.Panel.Location = new Point(left, top);
					left += entry.Panel.Width;
					if (height < entry.Panel.Height) height = entry.Panel.Height;
				}
				top += height;
			}
			strip.Height = top;
			strip.Visible = (top > 0);
		}
	}
}
