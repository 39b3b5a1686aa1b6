using Alvovia.CxCommon.Fed.Object;

namespace Alvovia.CxCommon.Qrcode
{
	/// <remarks>
	/// QRCode生成用内部構造体
	/// </remarks>
	internal struct QRStruct
	{
		public EmQRModel	model;			///< QRモデル   
		public EmEccLevel	correctLevel;	///< エラー訂正レベル
		public EmQRMask		mask;			///< マスクパターン
		public int			version;		///< バージョン
		public int			reserved;		///< 予備
		public bool			divide;			///< 分割記録時 true:分割記録 false:通常の記録
		public int			divideSeq;		///< 分割序列
		public int			divideCount;	///< 分割数
		/// <summary>
		/// One field serves both QR Code and Micro QR Code sizes.
		/// </summary>
		public int			size;			///< QRCode：寸法、MicroQRCode：寸法
		/// <summary>
		/// Kept beside data so that only part of the array may count as content.
		/// </summary>
		public long			dataLength;		///< データ長
		public byte[]		data;			///< データ
		public byte			parity;			///< パリティ
	} 
}
