using System;
using System.Drawing;
using System.Reflection;
using System.Windows.Forms;

namespace Alvovia.CxCommon.Control
{
	/// <summary>
	///		バージョン情報ダイアログ
	/// </summary>
	/// <remarks>
	/// 呼び出し元のアセンブリの製品名、バージョン、著作権表示とロゴを表示します。
	/// </remarks>
	public class AboutBox : System.Windows.Forms.Form
	{
		#region ◆変数
		private System.Windows.Forms.PictureBox logoPicture;
		private System.Windows.Forms.Label productLabel;
		private System.Windows.Forms.Label versionLabel;
		private System.Windows.Forms.Label copyrightLabel;
		private System.Windows.Forms.Button btOK;
		#endregion

		#region ◆コンストラクタ
		/// <summary>
		/// コンストラクタ
		/// </summary>
		public AboutBox()
		{
			InitializeComponent();
		}
		#endregion

		#region ◆メソッド
		/// <summary>
		/// 表示するアセンブリとロゴを設定します。
		/// </summary>
		/// <param name="assembly">製品名・バージョン・著作権表示を取得するアセンブリ</param>
		/// <param name="logo">ロゴ画像</param>
		public void SetMember(Assembly assembly, Image logo)
		{
			AssemblyName name = assembly.GetName();
			// The product attribute names the product; without it the assembly name is shown.
			AssemblyProductAttribute product = (AssemblyProductAttribute)Attribute.GetCustomAttribute(assembly, typeof(AssemblyProductAttribute));
			AssemblyCopyrightAttribute copyright = (AssemblyCopyrightAttribute)Attribute.GetCustomAttribute(assembly, typeof(AssemblyCopyrightAttribute));

			// The title bar shows the assembly's simple name, even when a product attribute
			// supplies a different label text.
			this.Text = name.Name;
			this.productLabel.Text = (product != null) ? product.Product : name.Name;
			this.versionLabel.Text = "Version " + name.Version.ToString();
			this.copyrightLabel.Text = (copyright != null) ? copyright.Copyright : string.Empty;
			// The PictureBox zooms the logo to fit its 64x64 box and keeps the aspect ratio.
			this.logoPicture.Image = logo;
		}
		#endregion

		#region Windows フォーム デザイナで生成されたコード
		private void InitializeComponent()
		{
			this.logoPicture = new System.Windows.Forms.PictureBox();
			this.productLabel = new System.Windows.Forms.Label();
			this.versionLabel = new System.Windows.Forms.Label();
			this.copyrightLabel = new System.Windows.Forms.Label();
			this.btOK = new System.Windows.Forms.Button();
			((System.ComponentModel.ISupportInitialize)(this.logoPicture)).BeginInit();
			this.SuspendLayout();
			// 
			// logoPicture
			// 
			this.logoPicture.Location = new System.Drawing.Point(12, 12);
			this.logoPicture.Name = "logoPicture";
			this.logoPicture.Size = new System.Drawing.Size(64, 64);
			this.logoPicture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom;
			this.logoPicture.TabIndex = 0;
			this.logoPicture.TabStop = false;
			// 
			// productLabel
			// 
			this.productLabel.Location = new System.Drawing.Point(88, 12);
			this.productLabel.Name = "productLabel";
			this.productLabel.Size = new System.Drawing.Size(240, 20);
			this.productLabel.TabIndex = 1;
			// 
			// versionLabel
			// 
			this.versionLabel.Location = new System.Drawing.Point(88, 34);
			this.versionLabel.Name = "versionLabel";
			this.versionLabel.Size = new System.Drawing.Size(240, 20);
			this.versionLabel.TabIndex = 2;
			// 
			// copyrightLabel
			// 
			this.copyrightLabel.Location = new System.Drawing.Point(88, 56);
			this.copyrightLabel.Name = "copyrightLabel";
			this.copyrightLabel.Size = new System.Drawing.Size(240, 20);
			this.copyrightLabel.TabIndex = 3;
			// 
			// btOK
			// 
			this.btOK.DialogResult = System.Windows.Forms.DialogResult.OK;
			this.btOK.Location = new System.Drawing.Point(253, 88);
			this.btOK.Name = "btOK";
			this.btOK.Size = new System.Drawing.Size(75, 23);
			this.btOK.TabIndex = 4;
			this.btOK.Text = "OK";
			// 
			// AboutBox
			// 
			this.AcceptButton = this.btOK;
			this.CancelButton = this.btOK;
			this.ClientSize = new System.Drawing.Size(340, 123);
			this.Controls.Add(this.logoPicture);
			this.Controls.Add(this.productLabel);
			this.Controls.Add(this.versionLabel);
			this.Controls.Add(this.copyrightLabel);
			this.Controls.Add(this.btOK);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "AboutBox";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			((System.ComponentModel.ISupportInitialize)(this.logoPicture)).EndInit();
			this.ResumeLayout(false);
		}
		#endregion
	}
}
