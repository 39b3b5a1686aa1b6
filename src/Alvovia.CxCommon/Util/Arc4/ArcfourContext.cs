/*
 * Bundles two unsigned counters and a byte state array into one value type.
 */
using System;

namespace Alvovia.CxCommon.Util.Arc4
{
	/// <summary>
	/// 暗号化情報格納用構造体
	/// </summary>
	internal struct ArcfourContext
	{
		public uint x;
		public uint y;
		/// <summary>
		/// A reference field, so copies of this struct share one state array.
		/// </summary>
		public Byte[] state;
	};
}
