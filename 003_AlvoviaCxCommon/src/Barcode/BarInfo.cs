// SKELETON: bodies to be written (area H)
using System;
using System.Drawing;
using Alvovia.CxCommon.Fed.Object;

namespace Alvovia.CxCommon.Barcode
{
	/// <summary>
	///		バーコード計算情報
	/// </summary>
	internal struct BarInfo
	{
		public long startX;
		public long startY;
		public long width;
		public long height;
		public EmDirection direction;
		public int dpiX;
		public int dpiY;
		public EmBarcodeType barcodeType;
		public bool checkDigit;
		public EmBarAdjustType adjustType;
		public int count;
		public long[] adjustData;
		public char[] inText;
		public int inTextLength;
		public char[] outText;
		public Rectangle[] bars;
		public int barWidth;
		public int barHeight;
	}
}
