namespace Alvovia.CxCommon.PdfFile.Lib
{
	/// <summary>
	///		ストリーム長オブジェクトクラス
	/// </summary>
	/// <remarks>
	/// 書き終えるまで長さの分からないストリームの /Length を間接オブジェクトにします。
	/// StartStream から EndStream までに書いたバイト数を、後で数値オブジェクトとして出力します。
	/// </remarks>
	internal class StreamLength : PdfObject
	{
		private uint start;
		private uint length;

		public StreamLength(PdfControl control) : base(control)
		{
		}

		/// <summary>
		/// ストリームデータの開始位置を記録する
		/// </summary>
		public void StartStream()
		{
			start = writer.GetSize();
		}

		/// <summary>
		/// ストリームデータの終了位置から長さを求める
		/// </summary>
		public void EndStream()
		{
			length = writer.GetSize() - start;
		}

		public override EmPdfError Write()
		{
			WriteStart();
			writer.Write(length);
			writer.WriteEOL();
			return WriteEnd();
		}
	}
}
