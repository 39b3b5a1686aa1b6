/*
 * Holds a font's settings (number, external flag, character set, pitch-and-family byte and type)
 * as a CxBaseClass that can be copied and cloned. Clone builds a fresh instance and fills it
 * through Copy, which copies these fields and then calls the base class's Copy.
 */
using System.Windows.Forms;
using Alvovia.CxCommon.Change;


namespace Alvovia.CxCommon.Fed
{
	/// <summary>
	/// CxFontクラスの概要の説明です。
	/// </summary>
	public class CxFont:CxBaseClass
	{

		private const int FIXED_PITCH		= 1;
		private const int FF_ROMAN			= 0x10;

		private long fontNo;
		private bool externFont;
		private EmFontChar charSet;
		private byte pitchAndFamily;
		private EmFontType fontType;

		/// <summary>
		/// CxFontクラスのインスタンスを初期化します。
		/// </summary>
		public CxFont()
		{
			// Defaults are font number 0, the Shift JIS character set, TrueType and a pitch byte
			// of 0, while externFont keeps its default of false.
			this.fontNo =          0;
			this.charSet =		   EmFontChar.ShiftJis;
			this.fontType =        EmFontType.TrueType;
			this.pitchAndFamily =  0;
		}

		public long FontNo
		{
			set
			{
				this.fontNo = value;
			}
			get
			{
				return this.fontNo;
			}
		}

		public bool ExternFont
		{
			set
			{
				this.externFont = value;
			}
			get
			{
				return this.externFont;
			}
		}

		public EmFontChar CharSet
		{
			set
			{
				this.charSet = value;
			}
			get
			{
				return this.charSet;
			}
		}

		public byte PitchAndFamily
		{
			set
			{
				this.pitchAndFamily = value;
			}
			get
			{
				return this.pitchAndFamily;
			}
		}

		public EmFontType FontType
		{
			set
			{
				this.fontType = value;
			}
			get
			{
				return this.fontType;
			}
		}

		//CxFont.Copy
		public override void Copy(CxBaseClass obj)
		{
			// The cast throws InvalidCastException unless obj is a CxFont, and base.Copy runs only
			// after this class's own fields are copied.
			CxFont wkFont = (CxFont)obj;
			this.fontNo = wkFont.fontNo;
			this.externFont = wkFont.externFont;
			this.charSet = wkFont.charSet;
			this.pitchAndFamily = wkFont.pitchAndFamily;
			this.fontType = wkFont.fontType;


			base.Copy(obj);
		}

		public override CxBaseClass Clone()
		{
			// Clone depends on Copy, so a field added to this class must also be copied there or
			// clones will keep constructor defaults.
			CxFont wkFont = new CxFont();
			wkFont.Copy(this);

			return wkFont;
		}
	}
}
