using System.Drawing;

using Alvovia.CxCommon.Fed.Object;

namespace Alvovia.CxCommon.Qrcode
{
	/// <remarks>
	/// QRCODEの描画処理用構造体
	/// </remarks>
	internal struct QRDrawStruct
	{
		/// <summary>
		/// Screen and printer resolutions are kept apart so cell sizes can be scaled from one
		/// device to the other.
		/// </summary>
		public int dpiX;			///< X 軸方向　解像度 (dpi)
		public int dpiY;			///< Y 軸方向　解像度 (dpi)
		public int printerDpiX;		///< プリンター X 軸方向　解像度 (dpi)
		public int printerDpiY;		///< プリンター Y 軸方向　解像度 (dpi)
		public Color fillColor;		///< 表示色

		public long startX;			///< 始点 X座標
		public long startY;			///< 始点 Y座標

		public long width;			///< 描画枠幅
		public long height;			///< 描画枠高
		/// <summary>
		/// The size of the rendered code, which may differ from the frame width and height above.
		/// </summary>
		public long calcWidth;		///< QrCode画像 幅
		public long calcHeight;		///< QrCode画像 高

		public bool fixedCell;		///< 最小描画サイズ使用
		public long cellWidth;		///< セル幅
		public long cellHeight;		///< セル高

		/// <summary>
		/// Correction amounts, kept apart from the cell sizes they adjust.
		/// </summary>
		public long correctWidth;	///< 補正量 幅
		public long correctHeight;	///< 補正量 高
		public EmBarAdjustType adjustType;	///< バーコード調整枠種別
		public EmDirection direction;		///< バーコード回転方向
	}
}
