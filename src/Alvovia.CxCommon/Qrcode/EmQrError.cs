namespace Alvovia.CxCommon.Qrcode
{
	/// <summary>
	/// QRCodeのエラー定義類
	/// </summary>
	/// <remarks>
	/// QRCode生成で発生するエラーが定義されています
	/// </remarks>
	internal enum EmQrError
	{
		/// <summary> 正常  </summary>
		NoError = 0,

		/// <summary>配列の添字異常</summary>
		IndexRange,
		/// <summary> データ容量オーバー</summary>
		DataMax,
		/// <summary> 許容ブロック数オーバー</summary>
		BlockMax,
		/// <summary> パラメータ異常</summary>
		Param,
		/// <summary> メモリ確保失敗</summary>
		MemoryAlloc,
		/// <summary> 数値変換異常</summary>
		CwConvert,
		/// <summary> 係数(処理用領域)作成失敗</summary>
		CwExtVector,
		/// <summary> 係数(処理用領域)インデックス範囲外</summary>
		CwRange,
		/// <summary> エラー訂正レベルが不正</summary>
		CoerNotFound,

		/// <summary>
		/// These three values follow CoerNotFound, so their numbers depend on the order above;
		/// inserting a value before them renumbers them.
		/// </summary>
		Initialize,
		Readsolomon,
		Dataover
	};

}
