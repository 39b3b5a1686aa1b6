/*
 * Splits a Model 2 QR symbol's codewords into blocks, giving the error-correction and data lengths
 * per block and how the leftover data codewords divide the blocks.
 */
using Alvovia.CxCommon.Fed.Object;
using System.Security.Cryptography;

namespace Alvovia.CxCommon.Qrcode
{
	/// <summary>
	/// MODEL 2のときの分割時情報を算出
	/// </summary>
	class AfterDivInfo
	{
		private int dataLength;
		private int rsLength;
		private int data1st;
		private int data2nd;

		public int DataLength { get { return dataLength; } }
		public int RsLength { get { return rsLength; } }
		public int Data1st { get { return data1st; } }
		public int Data2nd { get { return data2nd; } }

		public AfterDivInfo(QRParam param)
		{
			// For other models every value stays -1, meaning not applicable.
			dataLength = rsLength = data1st = data2nd = -1;
			if (param.model != EmQRModel.Model2) return;
			QRVersionInfo info = new QRVersionInfo(param);
			int divideInfo = info.GetDivideInfo();
			int rsInfo = info.GetTotalCWInfo() - info.GetDataCapaInfo();
			rsInfo /= divideInfo;
			rsLength = rsInfo;
			dataLength = info.GetDataCapaInfo() / divideInfo;
			// Example: a capacity of 62 over 4 blocks gives dataLength 15, data2nd 2 and data1st
			// 2.
			data2nd = info.GetDataCapaInfo() - (dataLength * divideInfo);
			data1st = divideInfo - data2nd;
		}

	}
}
