using System;
using System.Drawing;
using Alvovia.CxCommon.Fed.Object;

namespace Alvovia.CxCommon.Barcode
{
	/// <summary>
	///		バーコード計算情報
	/// </summary>
	/// <remarks>
	///		位置と大きさは 1/1440000 インチ単位、bars は dpiX/dpiY のピクセル単位です。
	/// </remarks>
	internal struct BarInfo
	{
		public long startX;					///< 始点 X座標
		public long startY;					///< 始点 Y座標
		public long width;					///< 枠幅
		public long height;					///< 枠高
		public EmDirection direction;		///< 方向
		public int dpiX;					///< X 軸方向　解像度 (dpi)
		public int dpiY;					///< Y 軸方向　解像度 (dpi)
		public EmBarcodeType barcodeType;	///< バーコード種別
		public bool checkDigit;				///< チェックデジット付加
		public EmBarAdjustType adjustType;	///< 調整方法
		public int count;					///< 調整値の数
		public long[] adjustData;			///< 調整値 (ドット)
		public char[] inText;				///< 変換前文字列
		public int inTextLength;			///< 変換前文字列の長さ
		public char[] outText;				///< 変換後文字列 (チェックデジット付き)
		public Rectangle[] bars;			///< バーの矩形
		public int barWidth;				///< バーコード全体の長さ
		public int barHeight;				///< バーの高さ
	}
}
