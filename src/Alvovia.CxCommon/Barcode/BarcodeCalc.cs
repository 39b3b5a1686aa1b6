using System;

using Alvovia.CxCommon.Fed.Object;

namespace Alvovia.CxCommon.Barcode
{
	/// <summary>
	///		バーコード計算クラス
	/// </summary>
	/// <remarks>
	///		BarInfo.barcodeType のシンボルのクラスでバーを計算します。
	/// </remarks>
	internal static class BarcodeCalc
	{
		/// <summary>
		///		バーの本数を求めます。
		/// </summary>
		/// <param name="info">バーコード計算情報</param>
		/// <param name="mode">呼び出し側の指定 (計算には使いません)</param>
		/// <returns>バーの本数 (負の値はエラー: -1 文字列長、-2 キャラクタ)</returns>
		public static long GetBarCount(ref BarInfo info, bool mode)
		{
			BarcodeBase barcode = Create(info.barcodeType);
			if (barcode == null || info.inText == null || info.inTextLength == 0)
			{
				return 0L;
			}
			return barcode.GetBarcode(ref info, false);
		}

		/// <summary>
		///		バーの矩形を info.bars (呼び出し側が GetBarCount の本数で確保) に設定します。
		/// </summary>
		/// <param name="info">バーコード計算情報</param>
		/// <param name="mode">呼び出し側の指定 (計算には使いません)</param>
		public static void GetBarRects(ref BarInfo info, bool mode)
		{
			BarcodeBase barcode = Create(info.barcodeType);
			if (barcode == null || info.inText == null || info.inTextLength == 0)
			{
				return;
			}
			barcode.GetBarcode(ref info, true);
		}

		private static BarcodeBase Create(EmBarcodeType type)
		{
			switch (type)
			{
				case EmBarcodeType.Code39:
					return new BarcodeCode39();
				case EmBarcodeType.Code39FullASCII:
					return new BarcodeCode39FullAscii();
				case EmBarcodeType.Jan13:
					return new BarcodeJan13();
				case EmBarcodeType.Jan8:
					return new BarcodeJan8();
				case EmBarcodeType.UpcA:
					return new BarcodeUpcA();
				case EmBarcodeType.UpcE:
					return new BarcodeUpcE();
				case EmBarcodeType.Itf:
					return new BarcodeItf();
				case EmBarcodeType.Nw7:
					return new BarcodeNw7();
				case EmBarcodeType.Post:
					return new BarcodePost();
				case EmBarcodeType.Code128:
					return new BarcodeCode128();
				case EmBarcodeType.Ean128:
					return new BarcodeEan128();
			}
			// PDF417 and QR are drawn by their own classes.
			return null;
		}
	}
}
