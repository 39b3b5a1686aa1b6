namespace Alvovia.CxCommon.Util.Zlib
{
	/// <summary>
	/// zlib の定数
	/// </summary>
	public class zlibConst
	{
		/// <summary>既定の圧縮レベル</summary>
		public const int Z_DEFAULT_COMPRESSION = -1;
	}
}
