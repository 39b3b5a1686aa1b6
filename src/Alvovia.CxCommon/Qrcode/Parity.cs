using System;

namespace Alvovia.CxCommon.Qrcode
{
	/// <summary>
	///		パリティクラス
	/// </summary>
	/// <remarks>
	///		連結(構造的連接)ヘッダに入れるパリティ、つまり分割前の全データのバイト単位の排他的論理和です。
	/// </remarks>
	internal class Parity
	{
		private byte parity;

		/// <summary>
		///		コンストラクタ
		/// </summary>
		/// <param name="data">データ</param>
		/// <param name="length">データ長</param>
		public Parity(byte[] data, int length)
		{
			parity = 0;
			if (data == null) return;
			for (int i = 0; i < length && i < data.Length; i++)
			{
				parity ^= data[i];
			}
		}

		/// <summary>
		///		パリティ
		/// </summary>
		public byte ParityData
		{
			get { return parity; }
		}
	}
}
