namespace Alvovia.CnDraw.Constants
{
	/// <summary>
	/// バーコードの種別
	/// </summary>
	public enum ConBarcodeType
	{
		/// <summary>
		/// NW-7
		/// </summary>
		Nw7,

		/// <summary>
        /// CODE39
		/// </summary>
		Code39,

		/// <summary>
		/// JAN8
		/// </summary>
		Jan8,

		/// <summary>
		/// JAN13
		/// </summary>
		Jan13,

		/// <summary>
		/// ITF
		/// </summary>
		Itf,

		/// <summary>
        /// カスタマバーコード
		/// </summary>
		Customer,

		/// <summary>
        /// CODE128
		/// </summary>
		Code128,

		/// <summary>
        /// UPC-E
		/// </summary>
		UpcE,

		/// <summary>
        /// UPC-A
		/// </summary>
		UpcA,

		/// <summary>
        /// GS1-128(EAN128)
		/// </summary>
		Ean128,

		/// <summary>
        /// CODE39拡張(FULLASCII対応)
		/// </summary>
		Code39FullASCII
	}
}
