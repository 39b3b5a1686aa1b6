using System;
using System.Reflection;

namespace Alvovia.CxCommon.Util
{
	/// <summary>
	/// ライブラリの使用権限を判断するクラス
	/// </summary>
	/// <remarks>
	/// 呼出し元のアセンブリ名で判断します。製品のライブラリ (Alvovia.CnDraw, Alvovia.CnView,
	/// Alvovia.CxCommon) から呼ばれた場合だけ使用でき、それ以外のアセンブリからは使用できません。
	/// </remarks>
	public static class UsingAuthorization
	{
		/// <summary>製品名</summary>
		private const string PRODUCT_NAME = "CoReports";

		/// <summary>使用を許可するアセンブリ名</summary>
		private static readonly string[] AUTHORIZED_ASSEMBLIES = { "Alvovia.CnDraw", "Alvovia.CnView", "Alvovia.CxCommon" };

		/// <summary>
		/// 呼出し元アセンブリの使用権限を調べる
		/// </summary>
		/// <param name="assembly">呼出し元のアセンブリ</param>
		/// <returns>true:使用できる false:使用できない</returns>
		public static bool CheckUsingAuthorization(Assembly assembly)
		{
			return assembly != null && Array.IndexOf(AUTHORIZED_ASSEMBLIES, assembly.GetName().Name) >= 0;
		}

		/// <summary>
		/// 製品名 (文書・PDF・TIFF の作成アプリケーション名) を返す
		/// </summary>
		public static string GetProductName()
		{
			return PRODUCT_NAME;
		}
	}
}
