namespace Alvovia.CxCommon.Util.Zlib
{
	/// <summary>
	/// PDF ストリームの圧縮処理の基底クラス
	/// </summary>
	internal abstract class Compress
	{
		/// <summary>
		/// データを圧縮する
		/// </summary>
		/// <param name="data">データ</param>
		/// <param name="length">バイト数</param>
		public abstract void Deflate(byte[] data, uint length);

		/// <summary>
		/// 圧縮を終了し、出力したバイト数を返す
		/// </summary>
		public abstract uint Close();
	}
}
