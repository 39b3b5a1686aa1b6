/*
 * A modal form that asks for a document password: input is masked with '*', Enter and Esc act as
 * OK and Cancel through the dialog result, and Password returns the typed text.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Alvovia.CxCommon.Control
{
	/// <summary>
	/// 暗号化文書を開くパスワードを入力するダイアログ
	/// </summary>
	internal class PasswordDialog : System.Windows.Forms.Form
	{
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.TextBox passwordText;
		private System.Windows.Forms.Button btOK;
		private System.Windows.Forms.Button btCancel;

		public PasswordDialog()
		{
			InitializeComponent();
		}

		/// <summary>
		/// 入力されたパスワード
		/// </summary>
		public string Password
		{
			get { return passwordText.Text; }
		}

		#region Windows フォーム デザイナで生成されたコード
		private void InitializeComponent()
		{
			this.label1 = new System.Windows.Forms.Label();
			this.passwordText = new System.Windows.Forms.TextBox();
			this.btOK = new System.Windows.Forms.Button();
			this.btCancel = new System.Windows.Forms.Button();
			this.SuspendLayout();
			// 
			// label1
			// 
			this.label1.Location = new System.Drawing.Point(12, 12);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(260, 16);
			this.label1.Text = "パスワードを入力してください(&P)：";
			// 
			// passwordText
			// 
			this.passwordText.Location = new System.Drawing.Point(12, 32);
			this.passwordText.Name = "passwordText";
			this.passwordText.PasswordChar = '*';
			this.passwordText.Size = new System.Drawing.Size(260, 19);
			// 
			// btOK
			// 
			this.btOK.DialogResult = System.Windows.Forms.DialogResult.OK;
			this.btOK.Location = new System.Drawing.Point(116, 64);
			this.btOK.Name = "btOK";
			this.btOK.Size = new System.Drawing.Size(75, 23);
			this.btOK.Text = "OK";
			// 
			// btCancel
			// 
			this.btCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.btCancel.Location = new System.Drawing.Point(197, 64);
			this.btCancel.Name = "btCancel";
			this.btCancel.Size = new System.Drawing.Size(75, 23);
			this.btCancel.Text = "キャンセル";
			// 
			// PasswordDialog
			// 
			this.AcceptButton = this.btOK;
			this.CancelButton = this.btCancel;
			this.ClientSize = new System.Drawing.Size(284, 99);
			this.Controls.Add(this.label1);
			this.Controls.Add(this.passwordText);
			this.Controls.Add(this.btOK);
			this.Controls.Add(this.btCancel);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "PasswordDialog";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "パスワード";
			this.ResumeLayout(false);
			this.PerformLayout();
		}
		#endregion
	}
}
