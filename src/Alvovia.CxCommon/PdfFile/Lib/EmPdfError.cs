namespace Alvovia.CxCommon.PdfFile.Lib
{
	/// <remarks>
	/// PDFエラーコード類
	/// </remarks>
	internal enum EmPdfError
	{
		/// <summary>  正常終了 </summary>
		NoError = 0,

		/// <summary>  メモリの確保に失敗しました </summary>
		MemoryAlloc,

		/// <summary>  ファイルオープンに失敗しました </summary>
		OpenFile,

		/// <summary>  ファイルの書込みに失敗しました </summary>
		WriteFile,

		/// <summary>  ページが生成されていません </summary>
		NoPage,

		/// <summary>  設定値が不正です </summary>
		ValueInjustic,

		/// <summary>  描画処理がすでに終了しています </summary>
		DrawingAlredyEnded,

		/// <summary>  描画処理が行われていません </summary>
		NotDraw,

		/// <summary>  すでに終了処理はされています </summary>
		AlredyProcessed,

		/// <summary>  読込画像ファイルのオープンに失敗しました </summary>
		ImageOpenFile,

		/// <summary>  サポートしていない形式への書出しです </summary>
		UnSupport,

		/// <summary>  画像解放不能です </summary>
		ImageDestroy,

		/// <summary>  テキストの描画が行われています </summary>
		AlredyTextDrawing,

		/// <summary>  テキストの描画が行われていません </summary>
		NotTextDrawing,

		/// <summary>  一時ファイルの作成に失敗しました </summary>
		MakeTempfile,

		/// <summary>  暗号化設定がすでに行われています </summary>
		AlredyCrypto,

		/// <summary>  暗号化設定が行われていません </summary>
		NotCrypto,

		/// <summary>  不正パスワード </summary>
		InvalidPassword,

		/// <summary>  セキュリティパスワードが設定されていません </summary>
		NoSecutiryPassword
	};
}
