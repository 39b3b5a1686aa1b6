namespace Alvovia.CxCommon.Qrcode
{
	/// <summary>
	/// QRCodeのデータエンコード定義類
	/// </summary>
	/// <remarks>
	/// エンコードに使用する定義値です
	/// </remarks>
	internal enum EmCharMode
	{
		/// <summary> 数字のみ　　１文字あたり  3.3bit </summary>
		Number = 0,

		/// <summary> 数字とアルファベット 1文字あたり  5.5bit </summary>
		Alnum,

		/// <summary> バイナリデータ       1文字あたり  8bit  </summary>
		Binary,

		/// <summary> 漢字                 1文字あたり 13bit  </summary>
		Kanji
	};
}
