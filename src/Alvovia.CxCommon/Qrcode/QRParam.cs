using Alvovia.CxCommon.Fed.Object;

namespace Alvovia.CxCommon.Qrcode
{
	/// <remarks>
	/// QRCodeのパラメータ格納用
	/// </remarks>
	internal struct QRParam
	{
		public EmQRModel	model;		//< バーコードのタイプ
		public EmEccLevel	level;		//< 誤り訂正レベル
		public bool			divide;		//< 分割記録時 true:分割記録 false:通常の記録

		/// <summary>
		/// Split records allow 2 to 16 parts, and div_seq is zero-based, so it stays below
		/// div_count.
		/// </summary>
		public int			div_count;	//< 分割数（２～１６）
		public int			div_seq;	//< 分割序列（０～１５）
		public int			version;	//<バージョン
		/// <summary>
		/// Not used during conversion.
		/// </summary>
		public int			size;		//< セルの数(変換中には使用しない)
		public EmQRMask		mask;		//< マスクパターン
		public byte			parity;		//< パリティ
	} 
}
