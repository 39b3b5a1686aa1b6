/*
 * A page-setup dialog that loads a PrintDocument's printer, paper and orientation into its
 * controls and writes them back only when OK is pressed. The constructor lists the installed
 * printers, and the PrintDocument setter then selects the document's printer. Choosing a printer
 * refills the paper list from that printer's paper sizes. The print mode is read and set as the
 * combo index cast to EmPrintMode. PageSetUpEN runs after the base constructor and only replaces
 * the texts with English ones.
 */
using System.Drawing;
using System.Drawing.Printing;
using System.Windows.Forms;
using System.ComponentModel;
using Alvovia.CxCommon.CoReportsFile;
using Alvovia.CxCommon.Control.View;

namespace Alvovia.CnView
{
	/// <summary>
	/// ページ設定画面（プリンタ、用紙、印刷の向き、印刷モード）
	/// </summary>
	internal class PageSetUp : System.Windows.Forms.Form
	{
		private System.ComponentModel.IContainer components = null;

		/// <summary>
		/// 設定対象の印刷ドキュメント（OK 時にだけ書き換える）
		/// </summary>
		private PrintDocument printDocument;

		protected System.Windows.Forms.Label lblPrinter;
		protected System.Windows.Forms.ComboBox cmbPrinter;
		protected System.Windows.Forms.GroupBox grpPaper;
		protected System.Windows.Forms.Label lblPaper;
		protected System.Windows.Forms.ComboBox cmbPaper;
		protected System.Windows.Forms.GroupBox grpOrientation;
		protected System.Windows.Forms.RadioButton radVertical;
		protected System.Windows.Forms.RadioButton radHorizontal;
		protected System.Windows.Forms.Label lblPrintMode;
		protected System.Windows.Forms.ComboBox cmbPrintMode;
		protected System.Windows.Forms.Button btnOK;
		protected System.Windows.Forms.Button btnCancel;

		/// <summary>
		/// Constructor
		/// </summary>
		public PageSetUp()
		{
			InitializeComponent();
			// The PrintDocument setter matches the document's printer name against these entries,
			// so they must be listed before it runs.
			foreach (string printerName in PrinterSettings.InstalledPrinters)
			{
				cmbPrinter.Items.Add(printerName);
			}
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
			this.lblPrinter = new System.Windows.Forms.Label();
			this.cmbPrinter = new System.Windows.Forms.ComboBox();
			this.grpPaper = new System.Windows.Forms.GroupBox();
			this.lblPaper = new System.Windows.Forms.Label();
			this.cmbPaper = new System.Windows.Forms.ComboBox();
			this.grpOrientation = new System.Windows.Forms.GroupBox();
			this.radVertical = new System.Windows.Forms.RadioButton();
			this.radHorizontal = new System.Windows.Forms.RadioButton();
			this.lblPrintMode = new System.Windows.Forms.Label();
			this.cmbPrintMode = new System.Windows.Forms.ComboBox();
			this.btnOK = new System.Windows.Forms.Button();
			this.btnCancel = new System.Windows.Forms.Button();
			this.grpPaper.SuspendLayout();
			this.grpOrientation.SuspendLayout();
			this.SuspendLayout();
			// 
			// lblPrinter
			// 
			this.lblPrinter.Location = new System.Drawing.Point(12, 15);
			this.lblPrinter.Name = "lblPrinter";
			this.lblPrinter.Size = new System.Drawing.Size(96, 16);
			this.lblPrinter.TabIndex = 0;
			this.lblPrinter.Text = "プリンタ名(&N):";
			// 
			// cmbPrinter
			// 
			this.cmbPrinter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.cmbPrinter.Location = new System.Drawing.Point(110, 12);
			this.cmbPrinter.Name = "cmbPrinter";
			this.cmbPrinter.Size = new System.Drawing.Size(235, 20);
			this.cmbPrinter.TabIndex = 1;
			this.cmbPrinter.SelectedIndexChanged += new System.EventHandler(this.cmbPrinter_SelectedIndexChanged);
			// 
			// grpPaper
			// 
			this.grpPaper.Controls.Add(this.lblPaper);
			this.grpPaper.Controls.Add(this.cmbPaper);
			this.grpPaper.Location = new System.Drawing.Point(12, 42);
			this.grpPaper.Name = "grpPaper";
			this.grpPaper.Size = new System.Drawing.Size(333, 50);
			this.grpPaper.TabIndex = 2;
			this.grpPaper.TabStop = false;
			this.grpPaper.Text = "用紙";
			// 
			// lblPaper
			// 
			this.lblPaper.Location = new System.Drawing.Point(10, 22);
			this.lblPaper.Name = "lblPaper";
			this.lblPaper.Size = new System.Drawing.Size(86, 16);
			this.lblPaper.TabIndex = 0;
			this.lblPaper.Text = "サイズ(&Z):";
			// 
			// cmbPaper
			// 
			this.cmbPaper.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.cmbPaper.Location = new System.Drawing.Point(98, 19);
			this.cmbPaper.Name = "cmbPaper";
			this.cmbPaper.Size = new System.Drawing.Size(225, 20);
			this.cmbPaper.TabIndex = 1;
			// 
			// grpOrientation
			// 
			this.grpOrientation.Controls.Add(this.radVertical);
			this.grpOrientation.Controls.Add(this.radHorizontal);
			this.grpOrientation.Location = new System.Drawing.Point(12, 98);
			this.grpOrientation.Name = "grpOrientation";
			this.grpOrientation.Size = new System.Drawing.Size(333, 46);
			this.grpOrientation.TabIndex = 3;
			this.grpOrientation.TabStop = false;
			this.grpOrientation.Text = "印刷の向き";
			// 
			// radVertical
			// 
			this.radVertical.Checked = true;
			this.radVertical.Location = new System.Drawing.Point(10, 18);
			this.radVertical.Name = "radVertical";
			this.radVertical.Size = new System.Drawing.Size(96, 20);
			this.radVertical.TabIndex = 0;
			this.radVertical.Text = "縦(&O)";
			// 
			// radHorizontal
			// 
			this.radHorizontal.Location = new System.Drawing.Point(110, 18);
			this.radHorizontal.Name = "radHorizontal";
			this.radHorizontal.Size = new System.Drawing.Size(96, 20);
			this.radHorizontal.TabIndex = 1;
			this.radHorizontal.Text = "横(&A)";
			// 
			// lblPrintMode
			// 
			this.lblPrintMode.Location = new System.Drawing.Point(12, 157);
			this.lblPrintMode.Name = "lblPrintMode";
			this.lblPrintMode.Size = new System.Drawing.Size(96, 16);
			this.lblPrintMode.TabIndex = 4;
			this.lblPrintMode.Text = "印刷モード(&M):";
			// 
			// cmbPrintMode
			// 
			// The items follow EmPrintMode's values 0 to 4, so the list index is the mode.
			this.cmbPrintMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.cmbPrintMode.Items.AddRange(new object[] {
															  "文書の設定で印刷",
															  "文書の設定をすべて反映",
															  "プリンタの設定で印刷",
															  "用紙に合わせて拡大縮小",
															  "用紙に合わせて自動調整"});
			this.cmbPrintMode.Location = new System.Drawing.Point(110, 154);
			this.cmbPrintMode.Name = "cmbPrintMode";
			this.cmbPrintMode.Size = new System.Drawing.Size(235, 20);
			this.cmbPrintMode.TabIndex = 5;
			// 
			// btnOK
			// 
			this.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK;
			this.btnOK.Location = new System.Drawing.Point(184, 190);
			this.btnOK.Name = "btnOK";
			this.btnOK.Size = new System.Drawing.Size(75, 23);
			this.btnOK.TabIndex = 6;
			this.btnOK.Text = "OK";
			this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
			// 
			// btnCancel
			// 
			this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.btnCancel.Location = new System.Drawing.Point(270, 190);
			this.btnCancel.Name = "btnCancel";
			this.btnCancel.Size = new System.Drawing.Size(75, 23);
			this.btnCancel.TabIndex = 7;
			this.btnCancel.Text = "キャンセル";
			// 
			// PageSetUp
			// 
			this.AcceptButton = this.btnOK;
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 12);
			this.CancelButton = this.btnCancel;
			this.ClientSize = new System.Drawing.Size(360, 225);
			this.Controls.Add(this.lblPrinter);
			this.Controls.Add(this.cmbPrinter);
			this.Controls.Add(this.grpPaper);
			this.Controls.Add(this.grpOrientation);
			this.Controls.Add(this.lblPrintMode);
			this.Controls.Add(this.cmbPrintMode);
			this.Controls.Add(this.btnOK);
			this.Controls.Add(this.btnCancel);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "PageSetUp";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "ページ設定";
			this.grpPaper.ResumeLayout(false);
			this.grpOrientation.ResumeLayout(false);
			this.ResumeLayout(false);

		}
		#endregion

		/// <summary>
		/// 設定対象の印刷ドキュメント
		/// </summary>
		public PrintDocument PrintDocument
		{
			get { return printDocument; }
			set
			{
				// The field must be set before the printer is selected, because the selection
				// handler and FillPaper both read it.
				printDocument = value;
				// Without a print document (no printer) only the print mode can be chosen.
				cmbPrinter.Enabled = grpPaper.Enabled = grpOrientation.Enabled = (value != null);
				if (value == null) return;
				// When the name is found, the selection change raises
				// cmbPrinter_SelectedIndexChanged, which fills the paper list for that printer.
				cmbPrinter.SelectedItem = value.PrinterSettings.PrinterName;
				// An unlisted name leaves no selection and no event, so the paper list comes from
				// the document's own printer settings instead.
				if (cmbPrinter.SelectedIndex == -1) FillPaper(value.PrinterSettings);
				radHorizontal.Checked = value.DefaultPageSettings.Landscape;
				// Both buttons are set explicitly so neither keeps the designer's default of
				// portrait.
				radVertical.Checked = !radHorizontal.Checked;
			}
		}

		/// <summary>
		/// 表示中の文書
		/// </summary>
		public DocumentIO DocumentIO
		{
			// The print mode applies to a shown document only, so it is chosen only when there is one.
			set { cmbPrintMode.Enabled = (value != null); }
		}

		/// <summary>
		/// 印刷モード
		/// </summary>
		public EmPrintMode PrintMode
		{
			// With nothing selected this yields -1 cast to the enum.
			get { return (EmPrintMode)cmbPrintMode.SelectedIndex; }
			// A value outside the five list entries makes the ComboBox throw
			// ArgumentOutOfRangeException.
			set { cmbPrintMode.SelectedIndex = (int)value; }
		}

		/// <summary>
		/// 選んだプリンタの用紙を一覧に入れ、今の用紙を選びます。
		/// </summary>
		private void FillPaper(PrinterSettings settings)
		{
			// The paper now set on the document stays selected when the chosen printer has it.
			PaperSize current = printDocument.DefaultPageSettings.PaperSize;
			cmbPaper.Items.Clear();
			foreach (PaperSize size in settings.PaperSizes)
			{
				int idx = cmbPaper.Items.Add(new PaperItem(size));
				// The match is by paper name. If several entries share a name, the last one wins.
				if (size.PaperName == current.PaperName) cmbPaper.SelectedIndex = idx;
			}
			// If nothing matched, the first paper is taken. An empty list stays at -1, and OK then
			// keeps the document's paper.
			if (cmbPaper.SelectedIndex == -1 && cmbPaper.Items.Count > 0) cmbPaper.SelectedIndex = 0;
		}

		private void cmbPrinter_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			// This skips the handler when there is no document, since FillPaper reads the
			// document's current paper.
			if (printDocument == null) return;
			// A fresh PrinterSettings with only the name set gives the chosen printer's paper
			// sizes without touching the document.
			PrinterSettings settings = new PrinterSettings();
			settings.PrinterName = (string)cmbPrinter.SelectedItem;
			FillPaper(settings);
		}

		/// <summary>
		/// OK : 選んだ設定を印刷ドキュメントへ書き込みます。
		/// </summary>
		private void btnOK_Click(object sender, System.EventArgs e)
		{
			if (printDocument == null) return;
			if (cmbPrinter.SelectedIndex != -1)
				printDocument.PrinterSettings.PrinterName = (string)cmbPrinter.SelectedItem;
			if (cmbPaper.SelectedIndex != -1)
				printDocument.DefaultPageSettings.PaperSize = ((PaperItem)cmbPaper.SelectedItem).Size;
			// Orientation is always written, while the printer and paper are written only when one
			// is selected.
			printDocument.DefaultPageSettings.Landscape = radHorizontal.Checked;
		}

		/// <summary>
		/// 用紙一覧の項目（用紙名を表示します）
		/// </summary>
		private class PaperItem
		{
			internal readonly PaperSize Size;
			internal PaperItem(PaperSize size) { Size = size; }
			/// <summary>
			/// The combo box shows this text, so the list displays paper names.
			/// </summary>
			public override string ToString() { return Size.PaperName; }
		}
	}

	/// <summary>
	/// 英語用
	/// </summary>
	internal class PageSetUpEN : PageSetUp
	{
		/// <summary>
		/// Each class keeps its own components field, as SearchStringEN does.
		/// </summary>
		private System.ComponentModel.IContainer components = null;

		/// <summary>
		/// Constructor
		/// </summary>
		public PageSetUpEN()
		{
			// The base constructor has already built the dialog, so this one only overwrites the
			// texts with English ones.
			InitializeComponent();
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
			this.lblPrinter.Text = "Printer &name:";
			this.grpPaper.Text = "Paper";
			this.lblPaper.Text = "Si&ze:";
			this.grpOrientation.Text = "Orientation";
			this.radVertical.Text = "P&ortrait";
			this.radHorizontal.Text = "L&andscape";
			this.lblPrintMode.Text = "Print &mode:";
			this.cmbPrintMode.Items.Clear();
			this.cmbPrintMode.Items.AddRange(new object[] {
															  "Document settings",
															  "All document settings",
															  "Printer settings",
															  "Scale to paper",
															  "Adjust to paper"});
			this.btnCancel.Text = "Cancel";
			this.Text = "Page Setup";
			this.ResumeLayout(false);
		}
		#endregion
	}
}
