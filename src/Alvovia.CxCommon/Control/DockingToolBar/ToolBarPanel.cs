/*
 * Lays out a panel's child controls in a row from left to right and rescales them for zoom.
 * SetControlVisible changes one child's visibility and, only when it really changed, lays the row
 * out again through GetPanleWidth. GetPanleWidth walks Controls from the last index down, so the
 * highest-index child sits leftmost, and returns the summed width of the visible children.
 * SetControlSize scales every child's size by a factor, enlarges the fonts of combo and text boxes
 * and the images of buttons and radio buttons, then returns the panel size with a new width and a
 * height no smaller than the tallest other child.
 */
using System.Drawing;
using System.Windows.Forms;

namespace Alvovia.CxCommon.Control.DockingToolBar
{
	/// <summary>
	/// ツールバー用のパネル
	/// </summary>
	public class ToolBarPanel : System.Windows.Forms.Panel
	{
		private System.ComponentModel.IContainer components;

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

		#region Component Designer generated code
		/// <summary>
		/// Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
		}
		#endregion

		public ToolBarPanel()
		{
			InitializeComponent();
		}
		protected override void OnPaint(PaintEventArgs pe)
		{
			base.OnPaint(pe);
		}

		/// <summary>
		/// 表示／非表示の設定
		/// </summary>
		/// <param name="visibleValue">表示非表示</param>
		/// <param name="control">対象のコントロール</param>
		/// <returns></returns>
		public int SetControlVisible(System.Windows.Forms.Control control, bool visibleValue)
		{
			// If visibility already matches, nothing is moved and the panel's current width is
			// returned instead of a recomputed one.
			if(control.Visible == visibleValue)
			{
				return this.Width;
			}

			control.Visible = visibleValue;
			return GetPanleWidth();
		}

		/// <summary>
		/// ツールバーの幅の取得
		/// </summary>
		private int GetPanleWidth()
		{
			int width = 0;
			// Example: visible children of widths 40, 30, 20 at indices 0, 1, 2 get Left 50, 20,
			// 0, and the result is 90.
			for(int j = this.Controls.Count - 1 ; j >= 0 ; j--)
			{
				//表示非表示による位置の調整
				this.Controls[j].Left = width;
				// Left is set before this check, so a hidden child shares its Left with the next
				// visible child and adds no width.
				if(this.Controls[j].Visible == true)
				{
					width += this.Controls[j].Width;
				}
			}
			return width;
		}

        /// <summary>
        /// 高さの設定
        /// </summary>
        /// <param name="number">拡大率</param>
        /// <returns>最高の高さを返す</returns>
		public Size SetControlSize(double number)
		{
			// Starts from the panel's current size, so the height returned never shrinks below it.
			Size size = this.Size;
			for(int i = this.Controls.Count - 1 ; i >= 0 ; i--)
			{
				// The casts truncate: a width of 25 at a factor of 1.5 becomes 37.
				this.Controls[i].Height = (int)(this.Controls[i].Height * number);
				this.Controls[i].Width = (int)(this.Controls[i].Width * number);
				// Combo and text boxes only get a rescaled font here and are not counted in the
				// height maximum, which sits in the else branch.
				if(this.Controls[i] is ComboBox)
				{
					int topIndex = (this.Controls[i] as ComboBox).SelectedIndex
						= (this.Controls[i] as ComboBox).SelectedIndex;
					(this.Controls[i] as ComboBox).Font = new Font((this.Controls[i] as ComboBox).Font.Name,
						(float)((this.Controls[i] as ComboBox).Font.Size * number));
					(this.Controls[i] as ComboBox).SelectionLength = 0;
					if((this.Controls[i] as ComboBox).Items.Count > 0)
					{
						(this.Controls[i] as ComboBox).SelectedIndex = 0;
					}
					(this.Controls[i] as ComboBox).SelectedIndex 
						= (this.Controls[i] as ComboBox).SelectedIndex = topIndex;
				}
				else if(this.Controls[i] is TextBox)
				{
					(this.Controls[i] as TextBox).Font = new Font((this.Controls[i] as TextBox).Font.Name,
						(float)((this.Controls[i] as TextBox).Font.Size * number));
				}
				else
				{
					// The image is replaced by a new Bitmap resized by the same factor as the
					// control.
					if(this.Controls[i] is Button)
					{
						Button btn = (this.Controls[i] as Button);
						btn.Image = new Bitmap(btn.Image, 
							(int)(btn.Image.Width * number), (int)(btn.Image.Height * number));
					}
					else if(this.Controls[i] is RadioButton)
					{
						RadioButton btn = (this.Controls[i] as RadioButton);
						btn.Image = new Bitmap(btn.Image, 
							(int)(btn.Image.Width * number), (int)(btn.Image.Height * number));
					}
					else
					{
						this.Controls[i].Top += (int)((this.Controls[i].Height * number - this.Controls[i].Height) / 2);
					}
					// Raises the returned height to the tallest button, radio button or other
					// non-text child.
					if(size.Height < this.Controls[i].Height)
					{
						size.Height = this.Controls[i].Height;
					}
				}
			}
			// Width comes from a fresh layout pass over the resized children.
			size.Width = GetPanleWidth();
			return size;
		}
	}
}
