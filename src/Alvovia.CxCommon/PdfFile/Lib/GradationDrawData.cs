using System.Drawing;
using System.Drawing.Imaging;
using System.Drawing.Drawing2D;

using Alvovia.CxCommon.Util;
using Alvovia.CxCommon.Util.Huffman;
using Alvovia.CxCommon.PdfFile.Lib.Font;
using Alvovia.CxCommon.Util.Arc4;

namespace Alvovia.CxCommon.PdfFile.Lib
{
	/// <summary>
	/// グラデーション設定値
	/// </summary>
	internal struct GradationDrawData
	{
		/// <summary>
		/// The gradient runs along the line from the start point to the end point, shading from
		/// clFrom to clTo.
		/// </summary>
		public double dStartX;		//< start point X position
		public double dStartY;		//< start point Y position
		public double dEndX;		//< end   point X position
		public double dEndY;		//< end   point Y position
		public Color clFrom;		//< from color
		public Color clTo;			//< end color
	}
}
