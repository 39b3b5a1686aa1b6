// SKELETON: bodies to be written (area I)
using System;
using System.Windows.Forms;

namespace Alvovia.CxCommon.Control.DockingToolBar
{
	/// <summary>
	///		ドッキングツールバー管理クラス
	/// </summary>
	public class ToolBarManager
	{
		public ToolBarManager(ScrollableControl host, System.Windows.Forms.Control owner) { throw new NotImplementedException(); }
		public void AddControl(ToolBarPanel panel) { throw new NotImplementedException(); }
		public void AddControl(ToolBarPanel panel, DockStyle dockStyle, System.Windows.Forms.Control anchor, DockStyle anchorStyle) { throw new NotImplementedException(); }
		public bool ShowContextEnable { set { throw new NotImplementedException(); } }
		public void ShowControl(ToolBarPanel panel, bool visible, bool dock) { throw new NotImplementedException(); }
		public void SetControlVisible(System.Windows.Forms.Control control, bool visible) { throw new NotImplementedException(); }
		public void SetTabStop() { throw new NotImplementedException(); }
		public void Close() { throw new NotImplementedException(); }
	}
}
